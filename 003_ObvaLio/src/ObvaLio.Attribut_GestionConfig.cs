/*
 * Attribute that holds a single Type reference, stored as given by the constructor, null included,
 * and exposed through ClaGestionConfig.
 */
using System;

namespace ObvaLio;

public class Attribut_GestionConfig : Attribute
{

    private Type _ClaGestionConfig;

    public Attribut_GestionConfig(Type p_claGestionConfig)
    {
        _ClaGestionConfig = p_claGestionConfig;
    }

    public Type ClaGestionConfig
    {
        get
        {
            return _ClaGestionConfig;
        }
        set
        {
            _ClaGestionConfig = value;
        }
    }

}
