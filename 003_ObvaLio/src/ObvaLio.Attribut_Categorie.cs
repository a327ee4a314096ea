/*
 * Attribute that carries one integer category, fixed by the constructor and readable or
 * replaceable through Categorie.
 */
using System;

namespace ObvaLio;

public class Attribut_Categorie : Attribute
{

    private int _intCategorie;

   

    public Attribut_Categorie(int p_Categorie)
    {
        _intCategorie = p_Categorie;
    }

    public int Categorie
    {
        get
        {
            return _intCategorie;
        }
        set
        {
            _intCategorie=value;
        }
    }

}
