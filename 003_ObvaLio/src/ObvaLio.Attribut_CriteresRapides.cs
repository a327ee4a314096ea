/*
 * Attribute that carries one eTypesCriteresRapides value, stored as given by the constructor; the
 * property setter also lets a named attribute argument replace it.
 */
using System;

namespace ObvaLio;

public class Attribut_CriteresRapides : Attribute
{

    private eTypesCriteresRapides _TypesCriteresRapides;


   

    public Attribut_CriteresRapides(eTypesCriteresRapides p_TypesCriteresRapides)
    {
        _TypesCriteresRapides = p_TypesCriteresRapides;
    }

    public eTypesCriteresRapides TypesCriteresRapides
    {
        get
        {
            return _TypesCriteresRapides;
        }
        set
        {
            _TypesCriteresRapides=value;
        }
    }

}
