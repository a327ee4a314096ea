/*
 * Attribute holding one string, ImageCritere, set by the constructor and replaceable through its
 * property; the string is kept unchanged.
 */
using System;

namespace ObvaLio;

public class Attribut_Image : Attribute
{

    private string _ImageCritere;

   

    public Attribut_Image(string p_ImageCritere)
    {
        _ImageCritere = p_ImageCritere;
    }

    public string ImageCritere
    {
        get
        {
            return _ImageCritere;
        }
        set
        {
            _ImageCritere=value;
        }
    }

}
