/*
 * Attribute carrying one integer, Numero, set by the constructor; any value, zero or negative
 * included, is kept.
 */
using System;

namespace ObvaLio;

public class Attribut_NumeroDataSelect : Attribute
{

    private int _Numero;

    public Attribut_NumeroDataSelect(int p_numero)
    {
        _Numero = p_numero;
    }

    public int Numero
    {
        get
        {
            return _Numero;
        }
        set
        {
            _Numero = value;
        }
    }

}
