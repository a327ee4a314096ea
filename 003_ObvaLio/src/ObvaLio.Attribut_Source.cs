/*
 * Attribute holding one string, Valeur, copied from the constructor argument and readable or
 * replaceable through its property.
 */
using System;

namespace ObvaLio;

public class Attribut_Source : Attribute
{

    private string _Valeur;

    public Attribut_Source(string p_valeur)
    {
        _Valeur = p_valeur;
    }

    public string Valeur
    {
        get
        {
            return _Valeur;
        }
        set
        {
            _Valeur = value;
        }
    }
}
