/*
 * Attribute that stores one string passed as p_strCode and returns it as CodeLocalisation; no
 * trimming or checking takes place.
 */
using System;

namespace ObvaLio;

public class Attribut_Localisation : Attribute
{

    private string _strLocalisation;

   

    public Attribut_Localisation(string p_strCode)
    {
        _strLocalisation = p_strCode;
    }

    public string CodeLocalisation
    {
        get
        {
            return _strLocalisation;
        }
        set
        {
            _strLocalisation=value;
        }
    }

}
