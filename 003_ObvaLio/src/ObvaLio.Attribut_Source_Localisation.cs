/*
 * Attribute that stores one string, received as p_strSourceCode and exposed as SourceLocalisation;
 * the value is kept exactly as passed, null included.
 */
using System;

namespace ObvaLio;

public class Attribut_Source_Localisation : Attribute
{

    private string _strSourceLocalisation;

   

    public Attribut_Source_Localisation(string p_strSourceCode)
    {
        _strSourceLocalisation = p_strSourceCode;
    }

    public string SourceLocalisation
    {
        get
        {
            return _strSourceLocalisation;
        }
        set
        {
            _strSourceLocalisation=value;
        }
    }

}
