/*
 * Attribute that describes a selection source: a Type plus five strings naming a table, a label
 * column, a code column, a select table and a relation. The constructor copies its six arguments
 * into the fields in parameter order without validation, so null or empty names are kept exactly
 * as given.
 */
using System;

namespace ObvaLio;

public class Attribut_Data_Select : Attribute
{

    private Type _Table;
    private string _NomTable;
    private string _NomColonneLabel;
    private string _NomColonneCode;
    private string _NomTableSelect;
    private string _NomRelation;

    /// <summary>
    /// Argument order matters: the five names are all plain strings, so swapping for instance the
    /// label and code columns still compiles and is stored silently.
    /// </summary>
    public Attribut_Data_Select(Type p_table, string p_nomTable, string p_nomColonneLabel, string p_nomColonneCode, string p_nomTableSelect, string p_nomRelation)
    {
        _Table = p_table;
        _NomTable = p_nomTable;
        _NomColonneLabel = p_nomColonneLabel;
        _NomColonneCode = p_nomColonneCode;
        _NomTableSelect = p_nomTableSelect;
        _NomRelation = p_nomRelation;
    }

    public Type Table
    {
        get
        {
            return _Table;
        }
        set
        {
            _Table = value;
        }
    }
    public string NomTable
    {
        get
        {
            return _NomTable;
        }
        set
        {
            _NomTable = value;
        }
    }
    public string NomColonneLabel
    {
        get
        {
            return _NomColonneLabel;
        }
        set
        {
            _NomColonneLabel = value;
        }
    }
    public string NomColonneCode
    {
        get
        {
            return _NomColonneCode;
        }
        set
        {
            _NomColonneCode = value;
        }
    }
    public string NomTableSelect
    {
        get
        {
            return _NomTableSelect;
        }
        set
        {
            _NomTableSelect = value;
        }
    }
    public string NomRelation
    {
        get
        {
            return _NomRelation;
        }
        set
        {
            _NomRelation = value;
        }
    }
}
