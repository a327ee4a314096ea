/*
 * Keeps one secondary resource, a row of the planning's Ressource_Secondaire table, inside an edit
 * transaction, and computes its default availability by time slot. Charger finds the row, opens
 * BeginEdit and loads the family and availability objects. The property setters write into the row
 * and set _blnModifier when a value changes. Valider checks the record, or checks only for links
 * to needs when a deletion is pending. Enregistrer commits the row, saves availabilities, then
 * deletes it or adds it to the table and cache, and reopens editing. The static Factory shares
 * loaded instances through the planning's Collection_Ressources_Secondaires.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

using ObvaLio.AppLayer;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// Gestion d'une ressource secondaire.
    /// </summary>
    public class claAppGestionRessourceSecondaire : claAppGestionRoot, ISelectionListe
    {
        /// <summary>
        /// Pending-deletion flag: Supprimer sets it, Annuler clears it, Valider then checks for
        /// links to needs instead of the fields, and Enregistrer deletes the row instead of saving
        /// it.
        /// </summary>
        private bool _blnSupprimer;
        /// <summary>
        /// Family object, replaced through the Factory out parameter by Charger,
        /// f_Recharger_Famille and Identifiant_Famille; Libelle_Famille reads it.
        /// </summary>
        private claAppGestionFamilleRessourceSecondaire _oclaFamilleRessource;
        /// <summary>
        /// Availability data of this resource; its ClasseMaitre is set to this object before each
        /// Charger, and it follows this object through Annuler, Valider, Enregistrer and Supprimer.
        /// </summary>
        private claAppGestionDisponibilitesRessourcesSecondaire _oDisponibilite;
        /// <summary>
        /// Calendars of this resource keyed by their IdCal, rebuilt by each call to
        /// Charger_Calendriers and used when the row is deleted.
        /// </summary>
        private Dictionary<Int64, claAppGestionCalRs> _colCalendriers;

        /// <summary>
        /// Binds the base class to the Ressource_Secondaire table: ID_RS is the code field, LIB_RS
        /// the label, COULEUR_RS the color and ORDRE_RS the default sort. The family and
        /// availability objects are created empty here and are filled only by Charger or Ajouter.
        /// </summary>
        public claAppGestionRessourceSecondaire(claBag p_oBag, ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            _dtSource = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire;
            _strNomChampCouleur = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.COULEUR_RSColumn.ColumnName;
            _strNomChampCode = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.ID_RSColumn.ColumnName;
            _strNomChampLibelle = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.LIB_RSColumn.ColumnName;
            _strTriDefaut = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.ORDRE_RSColumn.ColumnName;
            // The title is localized only when a bag is given; otherwise it keeps whatever the
            // base set.
            if (_oBag != null)
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1855", "Contrôle de gestion des ressources secondaires");
            _oclaFamilleRessource = new claAppGestionFamilleRessourceSecondaire(p_oBag, p_oPlanning);
            _lstIDChampsNonAnnulable.Add(4);
            _lstIDChampsExclus.Add(16);
            _lstIDChampsExclus.Add(17);
            _oDisponibilite = new claAppGestionDisponibilitesRessourcesSecondaire(p_oBag, p_oPlanning);

        }

        /// <summary>
        /// Returns the cached instance for the ID, or creates and loads one and caches it. With
        /// p_blnEnregistre, a new instance is validated and then saved; if Valider fails,
        /// Enregistrer refuses and shows its message, but Factory still returns true. It returns
        /// false only when a new load fails. For a cached, loaded instance it commits pending row
        /// edits with EndEdit.
        /// </summary>
        public static bool Factory(ClaAppPlanning p_oPlanning, int p_IdRessourceSecondaire, out claAppGestionRessourceSecondaire p_claRS, bool p_blnEnregistre = true)
        {
            p_claRS = (claAppGestionRessourceSecondaire)p_oPlanning.Collection_Ressources_Secondaires[p_IdRessourceSecondaire];
            // A null lookup result means no instance for this ID is cached yet.
            if (p_claRS == null)
            {
                p_claRS = new claAppGestionRessourceSecondaire(p_oPlanning.Bag, p_oPlanning);
                if (p_claRS.Charger(p_IdRessourceSecondaire))
                {
                    // Any failure to add, such as the key already being present, is ignored, and
                    // the new instance is still returned.
                    try
                    {
                        p_oPlanning.Collection_Ressources_Secondaires.Add(p_IdRessourceSecondaire, p_claRS);
                    }
                    catch { }
                    if (p_blnEnregistre)
                    {
                        int lintCodeRetour = -1;
                        // The return code is not read; Valider only decides whether the next
                        // Enregistrer may proceed.
                        p_claRS.Valider(ref lintCodeRetour);
                        p_claRS.Enregistrer();
                    }
                    return true;
                }
                return false;
            }
            else if (p_claRS.EstCharger)
            {
                // Commits the row's proposed values so that readers of the cached instance see the
                // last edits.
                p_claRS.Enregistrement.EndEdit();
            }
            return true;

        }

        #region accesseurs
        /// <summary>
        /// Enregistrement encours.
        /// </summary>
        public dsRessourceSecondaire.Ressource_SecondaireRow Enregistrement
        {
            // Null when nothing is loaded, after DechargerInt, or after a deletion has been saved.
            get { return ((dsRessourceSecondaire.Ressource_SecondaireRow)_rowDetail); }
        }

        /// <summary>
        /// Getter: reads ID_RS up to twice and returns -1 when both attempts throw. For example,
        /// with no row loaded, Enregistrement is null, each read throws NullReferenceException and
        /// the result is -1. Valeur_Liste and the cache keys depend on this value.
        /// </summary>
        public int Identifiant
        {
            get
            {
                int lintNbMaxReessai = 0;
                while (lintNbMaxReessai < 2)
                {
                    try
                    {
                        return Enregistrement.ID_RS;
                    }
                    catch
                    {
                        lintNbMaxReessai++;
                    }
                }
                return -1;
            }
            set
            {
                if (Enregistrement.ID_RS != value)
                {
                    Enregistrement.ID_RS = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Gets or sets le libellé de la ressource secondaire.
        /// </summary>
        public string Libelle
        {
            get { return Enregistrement.LIB_RS; }
            set
            {
                // Null and empty compare equal, so setting null over "" (or the reverse) does not
                // mark the record as modified.
                if ((Enregistrement.LIB_RS ?? "") != (value ?? ""))
                {
                    Enregistrement.LIB_RS = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// The enum is stored as the integer TYPE_RS; setting a value equal to the current one does
        /// nothing.
        /// </summary>
        public eTypeRS Type
        {
            get { return (eTypeRS)Enregistrement.TYPE_RS; }
            set
            {
                if (Enregistrement.TYPE_RS != (int)value)
                {
                    Enregistrement.TYPE_RS = (int)value;
                    _blnModifier = true;
                }
            }
        }

        #region Ordre
        /// <summary>
        /// Gets or sets l'ordre de la ressource secondaire.
        /// </summary>
        public int Ordre
        {
            get { return Enregistrement.ORDRE_RS; }
            set
            {
                if (Enregistrement.ORDRE_RS != value)
                {
                    Enregistrement.ORDRE_RS = value;
                    _blnModifier = true;
                }
            }
        }
        #endregion

        #region Couleur
        /// <summary>
        /// Couleur de fond de la ressource secondaire.
        /// </summary>
        public Color Couleur
        {
            // The color is stored as a packed ARGB integer. The comparison in the setter uses
            // ToArgb, so a named color and an ARGB color with the same channels count as equal and
            // leave _blnModifier unchanged.
            get { return Color.FromArgb(Enregistrement.COULEUR_RS); }
            set
            {
                if (Enregistrement.COULEUR_RS != value.ToArgb())
                {
                    Enregistrement.COULEUR_RS = value.ToArgb();
                    _blnModifier = true;
                }
            }
        }
        #endregion




        /// <summary>
        /// getter/setter sur le flag factionJourActif de ressource secondaire
        /// </summary>
        public bool FlagFactionJourActif
        {
            // Day-faction flag: when it is true, getDisponibiliteParDefaut uses only QteDispoJour
            // and the day hours, and ignores the other three flags.
            get
            {
                return Enregistrement.FLAG_FACTION_JOUR_ACTIF;
            }

            set
            {
                if (Enregistrement.FLAG_FACTION_JOUR_ACTIF != value)
                {
                    Enregistrement.FLAG_FACTION_JOUR_ACTIF = value;
                    _blnModifier = true;
                }
            }

        }

        /// <summary>
        /// getter/setter sur le flag factionMatinActif de ressource secondaire
        /// </summary>
        public bool FlagFactionMatinActif
        {
            // Morning-faction flag: when the day faction is off, it lets QteDispoMatin apply to a
            // slot starting within the morning hours.
            get
            {
                return Enregistrement.FLAG_FACTION_MATIN_ACTIF;
            }

            set
            {
                if (Enregistrement.FLAG_FACTION_MATIN_ACTIF != value)
                {
                    Enregistrement.FLAG_FACTION_MATIN_ACTIF = value;
                    _blnModifier = true;
                }
            }

        }

        /// <summary>
        /// getter/setter sur le flag factionApremActif de ressource secondaire
        /// </summary>
        public bool FlagFactionApremActif
        {
            // Afternoon-faction flag, used the same way as the morning one with the afternoon
            // hours and QteDispoAprem.
            get
            {
                return Enregistrement.FLAG_FACTION_APREM_ACTIF;
            }

            set
            {
                if (Enregistrement.FLAG_FACTION_APREM_ACTIF != value)
                {
                    Enregistrement.FLAG_FACTION_APREM_ACTIF = value;
                    _blnModifier = true;
                }
            }

        }

        /// <summary>
        /// getter/setter sur le flag FactionNuitActif de ressource secondaire
        /// </summary>
        public bool FlagFactionNuitActif
        {
            // Night-faction flag, used with the night hours and QteDispoNuit; the night range
            // wraps past midnight.
            get
            {
                return Enregistrement.FLAG_FACTION_NUIT_ACTIF;
            }

            set
            {
                if (Enregistrement.FLAG_FACTION_NUIT_ACTIF != value)
                {
                    Enregistrement.FLAG_FACTION_NUIT_ACTIF = value;
                    _blnModifier = true;
                }
            }

        }


        /// <summary>
        /// getter/setter sur la quantité disponible en journée de ressource secondaire
        /// </summary>
        public double QteDispoJour
        {
            // Quantity returned by getDisponibiliteParDefaut whenever the day faction is active
            // and the slot matches the day hours.
            get
            {
                return Enregistrement.QTE_DISPO_JOUR;
            }

            set
            {
                // The values are compared exactly as doubles, so only a strictly different value
                // marks the record as modified.
                if (Enregistrement.QTE_DISPO_JOUR != value)
                {
                    Enregistrement.QTE_DISPO_JOUR = value;
                    _blnModifier = true;
                }
            }

        }


        /// <summary>
        /// getter/setter sur la quantité disponible le matin de ressource secondaire
        /// </summary>
        public double QteDispoMatin
        {
            // Morning quantity; it also takes part in the full-day minimum when the day faction is
            // off.
            get
            {
                return Enregistrement.QTE_DISPO_MATIN;
            }

            set
            {
                if (Enregistrement.QTE_DISPO_MATIN != value)
                {
                    Enregistrement.QTE_DISPO_MATIN = value;
                    _blnModifier = true;
                }
            }

        }

        /// <summary>
        /// getter/setter sur la quantité disponible l'après-midi de ressource secondaire
        /// </summary>
        public double QteDispoAprem
        {
            // Afternoon quantity; it also takes part in the full-day minimum.
            get
            {
                return Enregistrement.QTE_DISPO_APREM;
            }

            set
            {
                if (Enregistrement.QTE_DISPO_APREM != value)
                {
                    Enregistrement.QTE_DISPO_APREM = value;
                    _blnModifier = true;
                }
            }

        }

        /// <summary>
        /// getter/setter sur la quantité disponible la nuit de ressource secondaire
        /// </summary>
        public double QteDispoNuit
        {
            // Night quantity; it also takes part in the full-day minimum.
            get
            {
                return Enregistrement.QTE_DISPO_NUIT;
            }

            set
            {
                if (Enregistrement.QTE_DISPO_NUIT != value)
                {
                    Enregistrement.QTE_DISPO_NUIT = value;
                    _blnModifier = true;
                }
            }

        }

        #region ISelectionListe Membres

        /// <summary>
        /// Text shown in selection lists: the resource label.
        /// </summary>
        public string Affichage_Liste
        {
            get { return Libelle; }
        }

        /// <summary>
        /// Returns an empty string rather than a stale label when the family object is not loaded.
        /// </summary>
        public string Libelle_Famille
        {
            get
            {
                if (_oclaFamilleRessource.EstCharger)
                {
                    return _oclaFamilleRessource.Libelle;
                }
                else
                    return string.Empty;
            }
        }

        /// <summary>
        /// The list value is the resource ID, which is -1 when no row can be read.
        /// </summary>
        public object Valeur_Liste
        {
            get { return Identifiant; }
        }

        /// <summary>
        /// Lists sort on the same ORDRE_RS value that the constructor sets as the default sort.
        /// </summary>
        public Int32 Ordre_Liste
        {
            get { return this.Ordre; }
        }

        #endregion ISelectionListe Membres

        ///<summary> 
        /// Getter ou Setter sur l'Identifiant de la famille
        ///</summary> 
        public int Identifiant_Famille
        {
            get
            {
                return Enregistrement.ID_FAMILLE;
            }

            // Changing the family also reloads the family object and refreshes SUP_LIB_FAMILLE
            // from it, so the displayed family label follows the new ID straight away.
            set
            {
                if (Enregistrement.ID_FAMILLE != value)
                {
                    Enregistrement.ID_FAMILLE = value;
                    _blnModifier = true;
                    f_Recharger_Famille();
                }
            }
        }

        public claAppGestionFamilleRessourceSecondaire Famille
        {
            get { return _oclaFamilleRessource; }
        }

        ///<summary> 
        /// Getter ou Setter sur le libellé de la famille
        ///</summary> 
        public string Sup_Lib_Famille
        {
            // Cached family label kept in the row; Charger, f_Recharger_Famille and Enregistrer
            // copy the family's label into it.
            get
            {
                return Enregistrement.SUP_LIB_FAMILLE;
            }

            // Writing this column does not set _blnModifier, because it mirrors family data rather
            // than a user edit of the resource.
            set { Enregistrement.SUP_LIB_FAMILLE = value; }
        }

        ///<summary> 
        /// Getter ou Setter sur le nombre de besoins affectés
        ///</summary> 
        public int Sup_Nb_Besoin_Affectes
        {
            get
            {
                return Enregistrement.SUP_NB_BS_AFFECTES;
            }

            // Like Sup_Lib_Famille, writing this count does not set _blnModifier.
            set { Enregistrement.SUP_NB_BS_AFFECTES = value; }
        }

        /// <summary>
        /// getter/setter sur l'interval des saisies
        /// </summary>
        public eTypeInterval Interval_Saisie
        {
            get
            {
                return (eTypeInterval)Enregistrement.INTERVAL_SAISIE;
            }
            // Stored in the row as an sbyte, so enum values must fit in the sbyte range.
            set
            {
                if (Enregistrement.INTERVAL_SAISIE != (int)value)
                {
                    Enregistrement.INTERVAL_SAISIE = (sbyte)value;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Exposes the availability object that Charger and Ajouter load for this resource.
        /// </summary>
        public claAppGestionDisponibilitesRessourcesSecondaire Disponibilite
        {
            get { return _oDisponibilite; }
        }

        #endregion accesseurs

        #region Méthodes métier
        /// <summary>
        /// Ajouter une nouvelle ressource secondaire
        /// </summary>
        /// <param name="p_eTypeRessource"></param>
        /// <returns></returns>
        public bool Ajouter(eTypeRS p_eTypeRessource)
        {
            // ne pas faire de ajouter lorsqu'il y au un enregistrement d'encours
            if (Enregistrement != null && _blnCharger)
                return false;
            // If any step here throws, a "not created" message is shown; the flags set after the
            // try block still apply.
            try
            {
                _rowDetail = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.InitNewRow(p_eTypeRessource);
                this.Enregistrement.COULEUR_RS = Get_Prochaine_Couleur();
                _rowDetail.BeginEdit();
                _blnCharger = true;
                _blnEdition = true;
                _oDisponibilite.ClasseMaitre = this;
                _oDisponibilite.Charger(Enregistrement.ID_RS);
                f_Recharger_Famille();
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            // Makes Controle_Unicite run even when no field has been changed yet, and makes
            // Enregistrer insert the row.
            _blnNouveau = true;
            f_SauvegardeData();
            return true;
        }

        /// <summary>
        /// Creation from a string code is not supported by this class and always returns false; use
        /// Ajouter(eTypeRS).
        /// </summary>
        public override bool Ajouter(string p_intNumRessourceSec)
        {
            return false;
        }

        /// <summary>
        /// Annule les modifications sur les données propres à la ressource secondaire
        /// et sur les données temps.
        /// </summary>
        public override bool Annuler()
        {
            // Cancels the resource and its availabilities only when the base cancel succeeds; a
            // pending deletion is dropped at the same time.
            if (base.Annuler())
            {
                _blnSupprimer = false;
                _oDisponibilite.Annuler();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Finds the row by ID and shows a message and returns false when it is missing or loading
        /// throws. _blnValide is reset, so a new Valider is needed before Enregistrer. The family
        /// is loaded without saving it, and its label is copied into SUP_LIB_FAMILLE.
        /// </summary>
        public bool Charger(int p_intIdentifiant)
        {
            try
            {

                _rowDetail = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.FindByID_RS(p_intIdentifiant);
                if (this.Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1815", "La ressource secondaire %1 n'existe pas", p_intIdentifiant.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    _blnCharger = false;
                    return false;
                }

                _blnCharger = true;
                _blnValide = false;

                // Transaction de saisie pour le détail (objet type ligne des tables)            
                if (_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed))
                    _blnEdition = false;
                else
                {
                    _blnEdition = true;
                    _rowDetail.BeginEdit();
                }

                if (claAppGestionFamilleRessourceSecondaire.Factory(_oPlanning, Enregistrement.ID_FAMILLE, out _oclaFamilleRessource, false))
                    this.Enregistrement.SUP_LIB_FAMILLE = _oclaFamilleRessource.Libelle;
                // ClasseMaitre must be set before Charger so that the availability object is tied
                // to this resource when it loads.
                _oDisponibilite.ClasseMaitre = this;
                _oDisponibilite.Charger(Identifiant);
                f_SauvegardeData();

            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1816", "Erreur lors du chargement de la ressource secondaire.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                _blnCharger = false;
                return false;
            }
            return true;
        }

        // methode abstraite pour charger à partir d'un identifiant
        public override bool Charger(object p_Code)
        {
            if (p_Code.GetType() == typeof(Int64) || p_Code.GetType() == typeof(Int32))
                return (Charger(Convert.ToInt32(p_Code)));
            return false;
        }

        /// <summary>
        /// Teste l'unicité du libellé d'une ressource secondaire
        /// </summary>
        /// <param name="p_strLibelle"></param>
        /// <returns></returns>
        public bool Controle_Unicite(string p_strLibelle)
        {
            string strFiltre = string.Empty;
            if (_blnNouveau || _blnModifier)
            {
                AddFiltreDifferent(_oPlanning.dsRessourceSecondaire.Ressource_Secondaire.ID_RSColumn, ref strFiltre, Enregistrement.ID_RS);
                AddFiltreEgale(_oPlanning.dsRessourceSecondaire.Ressource_Secondaire.LIB_RSColumn, ref strFiltre, p_strLibelle);
                if (_oPlanning.dsRessourceSecondaire.Ressource_Secondaire.Select(strFiltre, "", DataViewRowState.CurrentRows).Length > 0)
                {
                    // The message shows the row's LIB_RS, not the argument; Valider passes the
                    // same value.
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1817", "Le libellé de la ressource secondaire '%1' n'est pas unique.", Enregistrement.LIB_RS);
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// The code-plus-label overload always returns true; the label-only overload above does the
        /// real check.
        /// </summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return true;
        }

        /// <summary>
        /// Always returns true without unloading anything; DechargerInt does the actual unload.
        /// </summary>
        public override bool Decharger()
        {
            return true;
        }

        /// <summary>
        /// Décharge l'enregistrement .
        /// </summary>
        /// <returns></returns>
        public bool DechargerInt()
        {
            if (Enregistrement != null)
            {
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#", "La ressource secondaire a été modifiée, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        if (_blnEdition)
                            Enregistrement.CancelEdit();
                    }
                    else
                        return false;
                }
                else
                {
                    if (_blnEdition)
                        Enregistrement.CancelEdit();
                }
            }
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;

            return true;
        }


        /// <summary>
        /// Needs a prior successful Valider. When no edit transaction is open it returns true and
        /// saves nothing. The row is committed first, then the availabilities. A pending deletion
        /// ends here, through f_SupprimerEnregistrement. New rows are added to the table and cache.
        /// A changed family label is copied to every cached resource of the family. BeginEdit then
        /// reopens editing.
        /// </summary>
        public override bool Enregistrer()
        {
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            // Read-only or already-proposed rows that Charger did not open for edit are reported
            // as saved without changes.
            if (!_blnEdition)
                return true;
            try
            {
                Enregistrement.EndEdit();

                if (_oDisponibilite != null && _oDisponibilite.EstCharger)
                    _oDisponibilite.Enregistrer();

                if (_blnSupprimer)
                {
                    return f_SupprimerEnregistrement();
                }

                // Adds the row and caches the instance under its ID only once, then clears the
                // flag so later saves only update.
                if (_blnNouveau)
                {
                    _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.AddRessource_SecondaireRow(Enregistrement);
                    _oPlanning.Collection_Ressources_Secondaires.Add(Identifiant, this);
                    _blnNouveau = false;
                }

                claAppGestionFamilleRessourceSecondaire clarr = null;
                // Gets the family through Factory with its default save; when its label differs
                // from this row's cached copy, every cached resource in the same family gets the
                // new label.
                if (claAppGestionFamilleRessourceSecondaire.Factory(_oPlanning, Identifiant_Famille, out clarr))
                {
                    if (clarr != null & clarr.EstCharger)
                    {
                        if ((clarr.Libelle ?? "") != (Enregistrement.SUP_LIB_FAMILLE ?? ""))
                        {
                            foreach(claAppGestionRessourceSecondaire cla in _oPlanning.Collection_Ressources_Secondaires.Values)
                            {
                                if (cla.Identifiant_Famille == this.Enregistrement.ID_FAMILLE)
                                {
                                    cla.Sup_Lib_Famille = clarr.Libelle;
                                    f_SauvegardeData();
                                }
                            }
                            Enregistrement.SUP_LIB_FAMILLE =  clarr.Libelle;
                        }
                    }
                }

                // Reopens the transaction so that later setter calls are again held as proposed
                // values until the next Enregistrer.
                this.Enregistrement.BeginEdit();
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer("");
                return false;
            }
            f_SauvegardeData();
            return true;
        }


        /// <summary>
        /// Supprime une ressource secondaire (effective à l'enregistrement).
        /// </summary>
        /// <returns>return true si l'opération est valide</returns>
        public override bool Supprimer()
        {
            _blnSupprimer = true;
            _oDisponibilite.Supprimer();
            return true;
        }



        /// <summary>
        /// Supprimer l'enregistrement de la BDD
        /// </summary>
        /// <returns></returns>
        private bool f_SupprimerEnregistrement()
        {
            if (Charger_Calendriers() && _colCalendriers != null)
            {
                foreach (claAppGestionCalRs cla in _colCalendriers.Values)
                {
                    cla.Supprimer();
                    int lint = -1;
                    if (cla.Valider(ref lint))
                        cla.Enregistrer();
                }
            }
            try
            {
                // This runs before _rowDetail is cleared, because Identifiant reads the ID from
                // the row.
                _oPlanning.Collection_Ressources_Secondaires.Remove(Identifiant);
            }
            catch (Exception oe)
            {
                _oBag.AjouterJournalEtTrace(oe.StackTrace);
            }
            _blnCharger = false;
            _blnNouveau = false;
            _blnModifier = false;
            _blnEdition = false;
            // DataRow.Delete removes a row that was only added, and marks a stored row as Deleted.
            _rowDetail.Delete();
            _rowDetail = null;
            return true;
        }

        /// <summary>
        /// Valide (true) l'enregistrement en cours.
        /// </summary>
        /// <returns>return true si l'enregistrement est valide</returns>
        public override bool Valider(ref int p_intCodeRetour)
        {
            _blnValide = false;
            if (!_blnCharger)
                return false;
            // controle des saisies renseignées
            if (!_blnSupprimer)
            {
                // le libellé doit au moins comporter un caractère
                if (Enregistrement.LIB_RS.Trim().Length == 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1861", "Le libellé de la ressource secondaire n'est pas renseigné");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
                // le libellé ne doit pas dépasser lg max
                if (Enregistrement.LIB_RS.Trim().Length > 200)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1819", "Le libellé de la ressource secondaire '%1' ne doit pas dépasser %2 caractères", Enregistrement.LIB_RS, 200.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
                // lidentifiant de la famille doit être renseigné
                if (Enregistrement.ID_FAMILLE < 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1862", "La famille de la ressource secondaire '%1' n'est pas renseignée", Enregistrement.LIB_RS, 200.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }

                // Unicité du libellé de la ressource
                if (!Controle_Unicite(Enregistrement.LIB_RS))
                    return false;

                if (_oDisponibilite != null && _oDisponibilite.EstCharger)
                {
                    int lintRetourValid = -1;
                    if (!_oDisponibilite.Valider(ref lintRetourValid))
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1863", "La validation des disponiblités de la ressource secondaire '%1' a échoué", Enregistrement.LIB_RS, 200.ToString());
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        return false;
                    }
                }
            }
            else
            {
                // Contrôle de l'existence des autre informations bloquantes par exemple existence de relations avec des besoins
                if (!f_Controle_Existe_Aucune_Donnee())
                    return false;
            }
            // Validation OK
            _blnValide = true;
            return true;
        }



        /// <summary>
        /// Always false: the number of a secondary resource cannot be edited.
        /// </summary>
        public object EstNumeroModifiable()
        {
            return false;
        }


        /// <summary>
        /// Duplication is not supported and always returns false.
        /// </summary>
        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        #region Méthodes de classes

        /// <summary>
        /// Détermine s'il existe une relation entre une ressource secondaire et un besoin
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_intIDRS"></param>
        /// <returns></returns>
        public static bool Existe_Relation_Besoin(ClaAppPlanning p_oPlanning, int p_intIDRS)
        {
            // Returns false when the planning is null or not open; otherwise it reports whether
            // any Besoin_Ressource_Secondaire row has this ID_RS.
            if (p_oPlanning != null)
                if (p_oPlanning.Est_Ouvert)
                    if (p_oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.FindByID_RS(p_intIDRS).Length > 0)
                        return true;
            return false;
        }

        /// <summary>
        /// Reports whether any current resource row belongs to the family; the ID is concatenated
        /// into the filter as an integer.
        /// </summary>
        public static bool Existe_Famille(ClaAppPlanning p_oPlanning, int p_intIdFamille)
        {
            if (p_oPlanning != null)
                if (p_oPlanning.Est_Ouvert)
                    if (p_oPlanning.dsRessourceSecondaire.Ressource_Secondaire.Select("ID_FAMILLE = " + p_intIdFamille, "", DataViewRowState.CurrentRows).Length > 0)
                        return true;
            return false;
        }

        /// <summary>
        /// Recupère la liste des Ressources secondaires
        /// </summary>
        /// <param name="p_oBag"></param>
        /// <param name="p_oPlanning"></param>
        /// <returns></returns>
        public static List<claAppGestionRessourceSecondaire> getListeRessourcesSecondaires(claBag p_oBag, ClaAppPlanning p_oPlanning)
        {
            // Returns a new list that copies the cached instances, so later changes to the cache
            // do not affect it; it is empty when the planning is null or closed, or the bag is
            // null.
            List<claAppGestionRessourceSecondaire> lListRS = new List<claAppGestionRessourceSecondaire>();

            if (p_oPlanning == null || !p_oPlanning.Est_Ouvert)
                return lListRS;

            if (p_oBag == null)
                return lListRS;

            foreach (claAppGestionRessourceSecondaire cla in p_oPlanning.Collection_Ressources_Secondaires.Values)
            {
                lListRS.Add(cla);
            }
            return lListRS;
        }



        /// <summary>
        /// Resets the dictionary before the loaded check, so an unloaded instance is left with an
        /// empty dictionary and gets false. Calendar rows with this ID_RS are read in DATE_DEBUT
        /// order; those whose load fails are skipped. Two calendars with the same IdCal would make
        /// Dictionary.Add throw ArgumentException.
        /// </summary>
        public bool Charger_Calendriers()
        {
            string lstrFiltre = string.Empty;
            _colCalendriers = new Dictionary<Int64, claAppGestionCalRs>();
            if (!EstCharger)
                return false;
            AddFiltreEgale(_oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.ID_RSColumn, ref lstrFiltre, Identifiant);
            foreach (dsRessourceSecondaire.Calendrier_Ressource_SecondaireRow drrow in (dsRessourceSecondaire.Calendrier_Ressource_SecondaireRow[])_oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.Select(lstrFiltre, _oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.DATE_DEBUTColumn.ColumnName))
            {
                claAppGestionCalRs oCla = new claAppGestionCalRs(_oBag, _oPlanning);
                if (oCla.Charger(drrow.ID_RS, drrow.ID_CAL))
                    _colCalendriers.Add(oCla.IdCal, oCla);
            }
            return true;
        }


        /// <summary>
        /// Resets the default sort to ORDRE_RS before delegating to the one-argument color action.
        /// </summary>
        public bool Action_Gestion_Couleur(int p_intRS, eTypeActionCouleur p_Action)
        {
            _strTriDefaut = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.ORDRE_RSColumn.ColumnName;
            return this.Action_Gestion_Couleur(p_Action);
        }

        /// <summary>
        /// Splits [debut, fin] into ranges with a constant faction, testing 15-minute points with
        /// both ends included. For example, with the morning ending and the afternoon starting at
        /// 12:00, 10:00–13:00 gives a morning range 10:00–12:00 and an afternoon range 12:00–13:00.
        /// Points that return -1 are skipped. When every point returns -1, the result is one range
        /// debut–debut with value -1.
        /// </summary>
        public List<PlagesRSDisponibilite> getDisponibilitesParDefaut(DateTime p_intervalDebut, DateTime p_intervalFin, eTypeInterval p_interval)
        {
            List<PlagesRSDisponibilite> lPlage = new List<PlagesRSDisponibilite>();
            eFaction lTypePrec = eFaction.Jour;
            eFaction lType = eFaction.Jour;
            PlagesRSDisponibilite lPlageLocal = new PlagesRSDisponibilite(p_intervalDebut, p_intervalDebut, -1);
            bool lprem = true;
            // parcours de l'intervalle par pas de 15 mn
            for (DateTime i = p_intervalDebut; i <= p_intervalFin; i = i.Add(new TimeSpan(0, 15, 0)))
            {
                // Each point is passed as a zero-length interval, so the full-day case (00:00 to
                // 24:00) never applies; lType keeps the previous faction when no faction range
                // contains the point.
                double lValeur = getDisponibiliteParDefaut(i.TimeOfDay, i.TimeOfDay, ref lType, p_interval);
                // consultation de la faction après les test (sinon la plage de 0h15 à 6h00 aura une faction apres ajout de 15mn car test à 0h15)
                if (lValeur != -1)
                {
                    if (!lprem)
                    {
                        if (lType == lTypePrec)
                        {
                            lPlageLocal.DateFin = i;
                        }
                        else
                        {
                            // The closed range ends at the first point of the new faction, and the
                            // new range starts at that same point.
                            lPlageLocal.DateFin = i;
                            lPlage.Add(lPlageLocal);
                            lPlageLocal = new PlagesRSDisponibilite(i, i, lValeur);
                        }
                    }
                    else
                    {
                        // The first valid point gives its value to the initial range, which keeps
                        // p_intervalDebut as its start even when earlier points were skipped.
                        lPlageLocal.Valeur = lValeur;
                        lprem = false;
                    }
                    lTypePrec = lType;
                }
            }

            // The range still open is always added, so the list is never empty.
            lPlage.Add(lPlageLocal);

            return lPlage;
        }

        /// <summary>
        /// Ajuste -> heure sur l'interval début si les minutes sont différente de 0 et que l'intervalle est l'heure
        /// Ajuste à -> heure+1 sur l'interval fin si les minutes sont différente de 0 et que l'intervalle est l'heure
        /// Ajuste -> matin sur l'interval début si début = 00H et intervalle est la journée
        /// Ajuste -> soir sur l'interval fin si fin = 24H et intervalle est la journée
        /// </summary>
        /// <param name="p_Valeur"></param>
        /// <param name="p_interval"></param>
        /// <param name="Debut"></param>
        /// <returns></returns>
        private TimeSpan f_AjusteInterval(TimeSpan p_Valeur, eTypeInterval p_interval, bool Debut)
        {
            TimeSpan lReturn = p_Valeur;
            if (p_interval == eTypeInterval.Heure && lReturn.Minutes > 0)
            {
                if (Debut)
                    lReturn = new TimeSpan(lReturn.Hours, 0, 0);
                else
                    lReturn = new TimeSpan(lReturn.Hours + 1, 0, 0);
            }
            else
            {
                if (p_interval == eTypeInterval.Jour)
                {
                    if (Debut)
                        lReturn = TimeSpan.Zero;
                    else
                        lReturn = TimeSpan.Zero.Add(new TimeSpan(0, 1440, 0));
                }
            }
            return lReturn;
        }

        /// <summary>
        /// Returns the default quantity for a time slot and sets p_eFaction. An exact 00:00–24:00
        /// slot counts as a full day. When the day faction is active, a slot matching the day hours
        /// gets QteDispoJour and any other slot gets -1. Otherwise the faction comes from the slot
        /// start, and a later matching faction overrides an earlier one. An inactive faction leaves
        /// the value at 0. A full day takes the lowest of the morning, afternoon and night
        /// quantities.
        /// </summary>
        public double getDisponibiliteParDefaut(TimeSpan p_intervalDebut, TimeSpan p_intervalFin, ref eFaction p_eFaction, eTypeInterval p_interval)
        {
            double p_Valeur = 0;
            bool Jour = false;
            if (p_intervalDebut.TotalMinutes == 00 && p_intervalFin.TotalMinutes == 1440)
            {
                Jour = true;
            }
            if (FlagFactionJourActif)
            {
                TimeSpan lDebutJournee = _oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Jour;
                TimeSpan lFinJournee = _oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Jour;

                // début < jour fin and fin > jour début alors valeur jour
                // ou début > jour début
                // ou début = jour alors valeur jour
                if (Jour || ((p_intervalDebut < lFinJournee && p_intervalFin > lDebutJournee)
                    || p_intervalDebut == lDebutJournee || p_intervalFin == lFinJournee))
                {
                    p_Valeur = this.QteDispoJour;
                    p_eFaction = eFaction.Jour;
                }
                else
                    p_Valeur = -1;
            }
            else
            {
                if (!Jour)
                {
                    // déterminer la faction matin si début est dedans.
                    if (p_intervalDebut >= _oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Matin && p_intervalDebut < _oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Matin)
                        p_eFaction = eFaction.Matin;

                    if (FlagFactionMatinActif && (p_intervalDebut >= _oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Matin && p_intervalDebut < _oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Matin))
                    {
                        p_Valeur = this.QteDispoMatin;
                        p_Valeur = Math.Min(QteDispoMatin, p_Valeur);
                    }

                    // déterminer la faction apres-midi si début est dedans.
                    if (p_intervalDebut >= _oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Apres_Midi && p_intervalDebut < _oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi)
                        p_eFaction = eFaction.Apres_Midi;

                    if (FlagFactionApremActif && (p_intervalDebut >= _oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Apres_Midi && p_intervalDebut < _oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi))
                    {
                        p_Valeur = this.QteDispoAprem;

                        p_Valeur = Math.Min(QteDispoAprem, p_Valeur);
                    }
                    // déterminer la faction Nuit si début est dedans.
                    // début après début nuit et début avant 1440 ou début après 0 et début avant fin nuit
                    if (p_intervalDebut >= _oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Nuit && p_intervalDebut < TimeSpan.FromMinutes(1440)
                        || p_intervalDebut >= TimeSpan.Zero && p_intervalFin < _oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Nuit)
                        p_eFaction = eFaction.Nuit;

                    if (FlagFactionNuitActif && (p_intervalDebut >= _oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Nuit && p_intervalDebut < TimeSpan.FromMinutes(1440)
                        || p_intervalDebut >= TimeSpan.Zero && p_intervalDebut < _oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Nuit))
                    {
                        p_Valeur = this.QteDispoNuit;
                        p_Valeur = Math.Min(QteDispoNuit, p_Valeur);
                    }
                }
                else
                {
                    // cas de la journée complète : intervalle de 0 à 1440
                    p_Valeur = this.QteDispoMatin;
                    p_Valeur = Math.Min(QteDispoAprem, p_Valeur);
                    p_Valeur = Math.Min(QteDispoNuit, p_Valeur);
                }
            }
            // A full-day slot always reports the day faction, whatever was set above.
            if (Jour)
                p_eFaction = eFaction.Jour;
            return p_Valeur;
        }

        /// <summary>
        /// Recupère la liste des Ressource secondaire en rapport avec le besoins
        /// </summary>
        /// <param name="p_idBesoin"></param>
        /// <returns></returns>
        public List<claAppGestionBesoinRessourceSecondaire> getlisteRessourceBesoin(int p_idBesoin = -1)
        {
            List<claAppGestionBesoinRessourceSecondaire> lListBesoinRS = new List<claAppGestionBesoinRessourceSecondaire>();
            // gestion par ressource
            if (p_idBesoin == -1)
            {
                foreach (claAppGestionBesoin cla in _oPlanning.Collection_Besoins.Values)
                {
                    claAppGestionBesoinRessourceSecondaire clabrs = (claAppGestionBesoinRessourceSecondaire)_oPlanning.Collection_Besoins_Ressources_Secondaires[cla.Identifiant + "/" + Identifiant];
                    // les cla sont crées et chargées par le besoin
                    lListBesoinRS.Add(clabrs);
                }
            }
            else // gestion par besoins
            {
                claAppGestionBesoinRessourceSecondaire clabrs = (claAppGestionBesoinRessourceSecondaire)_oPlanning.Collection_Besoins_Ressources_Secondaires[p_idBesoin + "/" + Identifiant];
                lListBesoinRS.Add(clabrs);
            }

            return lListBesoinRS;
        }

        #endregion

        /// <summary>
        /// Dit si la ressource secondaire est affecté à un besoin
        /// </summary>
        /// <returns></returns>
        public bool EstAffecterBesoin()
        {
            foreach (claAppGestionBesoin odrbesoin in _oPlanning.Collection_Besoins.Values)
            {
                if (odrbesoin != null)
                    if (odrbesoin.EstCharger)
                        if (odrbesoin.Liste_Ressources_Associees().Find(x => x.Identifiant_Ressource_Secondaire == Identifiant) != null)
                            return true;
            }
            return false;
        }
        /// <summary>
        /// Replaces the family object through Factory, which saves the family by default; the
        /// cached family label is refreshed only when Factory succeeds.
        /// </summary>
        private void f_Recharger_Famille()
        {
            if (claAppGestionFamilleRessourceSecondaire.Factory(_oPlanning, Enregistrement.ID_FAMILLE, out _oclaFamilleRessource))
                this.Enregistrement.SUP_LIB_FAMILLE = _oclaFamilleRessource.Libelle;
        }

        /// <summary>
        /// Blocks deletion when need rows refer to this resource. The message lists each linked
        /// need, taken from the need-resource cache, with its ID and label. The title is swapped
        /// for a "deletion impossible" one during the message and then restored.
        /// </summary>
        private bool f_Controle_Existe_Aucune_Donnee()
        {
            string lstrSaveTitre = _strTitre;
            // Vérifier pas de relation besoin
            if (Existe_Relation_Besoin(_oPlanning, Enregistrement.ID_RS))
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0324", "Suppression impossible");
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1864", "Il des relations avec des besoins%/");
                foreach (claAppGestionBesoinRessourceSecondaire cla in _oPlanning.Collection_Besoins_Ressources_Secondaires.Values)
                {
                    if (cla.Identifiant_Ressource_Secondaire == Identifiant)
                    {
                        claAppGestionBesoin clabe = (claAppGestionBesoin)_oPlanning.Collection_Besoins[cla.Identifiant_Besoin];
                        _strMessage += _oBag.Local.GetText(Asy.Id_Res, "_#1906", "- Besoin : %1 - %2%/", clabe.Identifiant.ToString(), clabe.Libelle);
                    }
                }
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                _strTitre = lstrSaveTitre;
                return false;
            }
            return true;
        }
        #endregion Méthodes métier
    }
}
