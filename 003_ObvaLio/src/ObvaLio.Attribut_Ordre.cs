/*
 * Attribute carrying one integer order value, stored unchanged by the constructor and exposed
 * through the read-write Ordre property.
 */
using System;

namespace ObvaLio;

public class Attribut_Ordre : Attribute
{

    private int _intOrdre;

   

    public Attribut_Ordre(int p_intOrdre)
    {
        _intOrdre = p_intOrdre;
    }

    public int Ordre
    {
        get
        {
            return _intOrdre;
        }
        set
        {
            _intOrdre=value;
        }
    }

}
