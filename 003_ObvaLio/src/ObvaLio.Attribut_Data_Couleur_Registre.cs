/*
 * Attribute that records three enum values, a chapter, a general sub-chapter and an alert key,
 * taken by the constructor in that order and stored unchanged.
 */
using System;

namespace ObvaLio;

/// <summary>
/// Spécifie les élément de registre correspond à cette couleur
/// </summary>

public class Attribut_Data_Couleur_Registre : Attribute
{

    /// <summary>
    /// The fields keep their enum types, so arguments must be members of eChapitreSysRegistre,
    /// eSousChapitreSysRegistre_General and eCleSysRegistre_Alertes; an integer cast to one of them
    /// is stored as it is, even outside the declared members.
    /// </summary>
    private eChapitreSysRegistre _Chapitre;
    private eSousChapitreSysRegistre_General _SousChapitre;
    private eCleSysRegistre_Alertes _CleRegistre;

    public Attribut_Data_Couleur_Registre( eChapitreSysRegistre p_chapitre, eSousChapitreSysRegistre_General p_sousChapitre, eCleSysRegistre_Alertes p_cleRegistre)
    {
        _Chapitre = p_chapitre;
        _SousChapitre = p_sousChapitre;
        _CleRegistre = p_cleRegistre;
    }

    public eChapitreSysRegistre Chapitre
    {
        get
        {
            return _Chapitre;
        }
        set
        {
            _Chapitre = value;
        }
    }
    public eSousChapitreSysRegistre_General SousChapitre
    {
        get
        {
            return _SousChapitre;
        }
        set
        {
            _SousChapitre = value;
        }
    }
    public eCleSysRegistre_Alertes CleRegistre
    {
        get
        {
            return _CleRegistre;
        }
        set
        {
            _CleRegistre = value;
        }
    }
}
