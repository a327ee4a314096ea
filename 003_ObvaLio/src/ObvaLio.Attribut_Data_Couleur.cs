/*
 * Attribute that binds a target to a Type and two strings, a table name and a search value. The
 * constructor takes all three and stores them without checks. Each has a read-write property, so
 * named attribute arguments can override them.
 */
using System;

namespace ObvaLio;

public class Attribut_Data_Couleur : Attribute
{

    private Type _Dataset;
    private string _NomTable;
    private string _Recherche;

    public Attribut_Data_Couleur(Type p_dataset, string p_nomTable, string p_recherche)
    {
        _Dataset = p_dataset;
        _NomTable = p_nomTable;
        _Recherche = p_recherche;
    }

    public Type Dataset
    {
        get
        {
            return _Dataset;
        }
        set
        {
            _Dataset = value;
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
    public string Recherche
    {
        get
        {
            return _Recherche;
        }
        set
        {
            _Recherche = value;
        }
    }
}
