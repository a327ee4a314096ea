/*
 * Attribute carrying one boolean, Visible, set by the constructor and readable or replaceable
 * through its property.
 */
using System;

namespace ObvaLio;

public class Attribut_Visible : Attribute
{

    private bool _blnVisible;

   

    public Attribut_Visible(bool p_Visible)
    {
        _blnVisible = p_Visible;
    }

    public bool Visible
    {
        get
        {
            return _blnVisible;
        }
        set
        {
            _blnVisible=value;
        }
    }

}
