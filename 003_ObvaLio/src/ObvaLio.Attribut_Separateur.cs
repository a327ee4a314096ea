/*
 * Attribute carrying a single boolean flag, Separateur, fixed by the constructor argument and
 * changeable afterwards through its setter.
 */
using System;

namespace ObvaLio;

public class Attribut_Separateur : Attribute
{

    private bool _blnSeparateur;

   

    public Attribut_Separateur(bool p_blnSeparateur)
    {
        _blnSeparateur = p_blnSeparateur;
    }

    public bool Separateur
    {
        get
        {
            return _blnSeparateur;
        }
        set
        {
            _blnSeparateur=value;
        }
    }

}
