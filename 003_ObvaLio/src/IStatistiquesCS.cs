/*
 * Declares two contracts. ISelectionListe exposes the display text, value, sort order and family
 * label of a list entry. IStatistiques describes a statistics class identified by a Guid, a name
 * and an order. It is set up through Initialiser with a bag, a planning, a date range, an interval
 * and the selected needs, then driven by open, write, close, save and run calls, and it reports
 * through MsgEvent.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace ObvaLio
{
    #region "Interface pour les listes de combo"
    /// <summary>
    /// Les chargements de listes doivent avoir une méthode pour charger les listes.
    /// </summary>
    /// <remarks></remarks>

    public interface ISelectionListe
    {
        #region Fonctions
        string Affichage_Liste { get; }
        object Valeur_Liste { get; }
        Int32 Ordre_Liste { get; }
        string Libelle_Famille { get; }
        #endregion
    }
    #endregion
    #region "Interface des évenements pour les statistiques"
    /// <summary>
    /// Interface des evenements pour le calcul des statistiques
    /// </summary>
    /// <remarks></remarks>

    public interface IStatistiques
    {
        #region Revenements

        event MsgEventEventHandler MsgEvent;
        /// <summary>
        /// The delegate is nested in the interface, so implementers refer to it as
        /// IStatistiques.MsgEventEventHandler.
        /// </summary>
        public delegate void MsgEventEventHandler(object Sender, claMsgEvent Message);
        #endregion

        #region Fonctions

        Guid CodeClasse { get; }

        string NomClasse { get; }
        Int32 OrdreClasse { get; }
        bool Initialiser(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning, DateTime p_dteDateDeb, DateTime p_dteDateFin, eTypeInterval p_eInterval, List<claAppGestionBesoin> p_lstSelectionBesoins);
        bool Ouvrir();
        bool Ecrire();
        bool Fermer();
        bool Sauvegarder();
        /// <summary>
        /// [Optional] lets callers omit the parent form argument.
        /// </summary>
        void Run([Optional] object p_frmParent);
        void Close();
        #endregion
    }
    #endregion

}
