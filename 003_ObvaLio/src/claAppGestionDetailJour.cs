/*
 * Manages one row of the DETAIL_JOUR_TYPE table, held in the planning object's dataset and keyed
 * by a day-type code plus a faction. The row is found or created, kept under an open edit, and its
 * minute-valued columns are exposed as TimeSpan values. Schedule rules are then checked, and the
 * row is committed, deleted or cancelled. Callers go through Ajouter or Charger, set properties,
 * call Valider, then Enregistrer, and finally Decharger. State lives in the inherited fields
 * _rowDetail, _blnCharger, _blnEdition, _blnNouveau, _blnValide and _blnModifier, plus a local
 * pending-delete flag, so the methods only work correctly in that order.
 */
using ObvaLio.AppLayer;
using System;
using System.Windows.Forms;

namespace ObvaLio
{
    public class claAppGestionDetailJour : claAppGestionRoot
    {
        /// <summary>
        /// Pending-delete flag. Supprimer raises it, and AnnuleSuppression or a successful delete
        /// clears it. While it is true, Valider skips every check and Enregistrer deletes the row
        /// instead of saving it. Decharger does not reset it.
        /// </summary>
        private Boolean _blnASupprimer = false;

        //**********************************************************************/
        // INITIALISATION                                                      */
        //**********************************************************************/
        public claAppGestionDetailJour(claBag p_oBag, ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            // A null planning or bag is tolerated here; _dtSource and _strTitre then keep whatever
            // the base constructor set.
            if (_oPlanning != null)
                _dtSource = _oPlanning.dsCalendrier.DETAIL_JOUR_TYPE;
            if (_oBag != null)
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1123", "Contrôle de gestion des détails jours types");
        }

        /// <summary>
        /// Typed view of the shared _rowDetail. It is null whenever no row is loaded, so every
        /// property below needs a prior successful Ajouter or Charger.
        /// </summary>
        public dsCalendrier.DETAIL_JOUR_TYPERow Enregistrement
        {
            get { return (dsCalendrier.DETAIL_JOUR_TYPERow)_rowDetail; }
        }

        //**********************************************************************/
        // VALEURS DE L'ENREGISTREMENT EN COURS                                */
        //**********************************************************************/
        public eFaction FACTION
        {
            // The faction is stored as a byte. This setter writes unconditionally and, unlike the
            // setters below, does not raise _blnModifier.
            get { return (eFaction)Enregistrement.FACTION; }
            set { Enregistrement.FACTION = (Byte)value; }
        }
        /// <summary>
        /// Times are stored as minutes since midnight, and a null column reads as 00:00. The setter
        /// writes, and raises _blnModifier, only when the column is null or differs. Example: 12:30
        /// gives 750 minutes, which matches a stored 750 and writes nothing, while 12:30:40 gives
        /// 750.67, which differs and is stored as 751.
        /// </summary>
        public TimeSpan DP_HEURE_DEBUT_PAUSE_1
        {
            get { if (Enregistrement.IsHEURE_DEBUT_PAUSE_1Null()) return TimeSpan.FromMinutes(0); else return TimeSpan.FromMinutes(Enregistrement.HEURE_DEBUT_PAUSE_1); }
            set { if (Enregistrement.IsHEURE_DEBUT_PAUSE_1Null() || Enregistrement.HEURE_DEBUT_PAUSE_1 != value.TotalMinutes) { Enregistrement.HEURE_DEBUT_PAUSE_1 = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }
        public TimeSpan DP_HEURE_DEBUT_PAUSE_2
        {
            get { if (Enregistrement.IsHEURE_DEBUT_PAUSE_2Null()) return TimeSpan.FromMinutes(0); else return TimeSpan.FromMinutes(Enregistrement.HEURE_DEBUT_PAUSE_2); }
            set { if (Enregistrement.IsHEURE_DEBUT_PAUSE_2Null() || Enregistrement.HEURE_DEBUT_PAUSE_2 != value.TotalMinutes) { Enregistrement.HEURE_DEBUT_PAUSE_2 = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }
        public TimeSpan DP_HEURE_DEBUT_PAUSE_3
        {
            get { if (Enregistrement.IsHEURE_DEBUT_PAUSE_3Null()) return TimeSpan.FromMinutes(0); else return TimeSpan.FromMinutes(Enregistrement.HEURE_DEBUT_PAUSE_3); }
            set { if (Enregistrement.IsHEURE_DEBUT_PAUSE_3Null() || Enregistrement.HEURE_DEBUT_PAUSE_3 != value.TotalMinutes) { Enregistrement.HEURE_DEBUT_PAUSE_3 = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }
        public TimeSpan DP_HEURE_DEBUT_PAUSE_4
        {
            get { if (Enregistrement.IsHEURE_DEBUT_PAUSE_4Null()) return TimeSpan.FromMinutes(0); else return TimeSpan.FromMinutes(Enregistrement.HEURE_DEBUT_PAUSE_4); }
            set { if (Enregistrement.IsHEURE_DEBUT_PAUSE_4Null() || Enregistrement.HEURE_DEBUT_PAUSE_4 != value.TotalMinutes) { Enregistrement.HEURE_DEBUT_PAUSE_4 = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }
        /// <summary>
        /// Pause ends follow the same minute encoding as pause starts, with null also read as
        /// 00:00.
        /// </summary>
        public TimeSpan DP_HEURE_FIN_PAUSE_1
        {
            get { if (Enregistrement.IsHEURE_FIN_PAUSE_1Null()) return TimeSpan.FromMinutes(0); else return TimeSpan.FromMinutes(Enregistrement.HEURE_FIN_PAUSE_1); }
            set { if (Enregistrement.IsHEURE_FIN_PAUSE_1Null() || Enregistrement.HEURE_FIN_PAUSE_1 != value.TotalMinutes) { Enregistrement.HEURE_FIN_PAUSE_1 = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }
        public TimeSpan DP_HEURE_FIN_PAUSE_2
        {
            get { if (Enregistrement.IsHEURE_FIN_PAUSE_2Null()) return TimeSpan.FromMinutes(0); else return TimeSpan.FromMinutes(Enregistrement.HEURE_FIN_PAUSE_2); }
            set { if (Enregistrement.IsHEURE_FIN_PAUSE_2Null() || Enregistrement.HEURE_FIN_PAUSE_2 != value.TotalMinutes) { Enregistrement.HEURE_FIN_PAUSE_2 = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }
        public TimeSpan DP_HEURE_FIN_PAUSE_3
        {
            get { if (Enregistrement.IsHEURE_FIN_PAUSE_3Null()) return TimeSpan.FromMinutes(0); else return TimeSpan.FromMinutes(Enregistrement.HEURE_FIN_PAUSE_3); }
            set { if (Enregistrement.IsHEURE_FIN_PAUSE_3Null() || Enregistrement.HEURE_FIN_PAUSE_3 != value.TotalMinutes) { Enregistrement.HEURE_FIN_PAUSE_3 = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }
        public TimeSpan DP_HEURE_FIN_PAUSE_4
        {
            get { if (Enregistrement.IsHEURE_FIN_PAUSE_4Null()) return TimeSpan.FromMinutes(0); else return TimeSpan.FromMinutes(Enregistrement.HEURE_FIN_PAUSE_4); }
            set { if (Enregistrement.IsHEURE_FIN_PAUSE_4Null() || Enregistrement.HEURE_FIN_PAUSE_4 != value.TotalMinutes) { Enregistrement.HEURE_FIN_PAUSE_4 = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }
        /// <summary>
        /// Unlike the pause columns, the faction start and end are read without a null check, so a
        /// loaded row is expected to have them filled. A value of 0 is treated by Valider as unset.
        /// </summary>
        public TimeSpan DP_HEURE_DEBUT_FACTION
        {
            get { return TimeSpan.FromMinutes(Enregistrement.HEURE_DEBUT_FACTION); }
            set { if (Enregistrement.HEURE_DEBUT_FACTION != value.TotalMinutes) { Enregistrement.HEURE_DEBUT_FACTION = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }

        public TimeSpan DP_HEURE_FIN_FACTION
        {
            get { return TimeSpan.FromMinutes(Enregistrement.HEURE_FIN_FACTION); }
            set { if (Enregistrement.HEURE_FIN_FACTION != value.TotalMinutes) { Enregistrement.HEURE_FIN_FACTION = (UInt32)Math.Round(value.TotalMinutes); _blnModifier = true; } }
        }

        /// <summary>
        /// Pause flags mark the record as modified only on an actual change.
        /// </summary>
        public Boolean FLAG_PAUSE_1_ACTIVE
        {
            get { return Enregistrement.FLAG_PAUSE_1_ACTIVE; }
            set { if (Enregistrement.FLAG_PAUSE_1_ACTIVE != value) { Enregistrement.FLAG_PAUSE_1_ACTIVE = value; _blnModifier = true; } }
        }
        public Boolean FLAG_PAUSE_2_ACTIVE
        {
            get { return Enregistrement.FLAG_PAUSE_2_ACTIVE; }
            set { if (Enregistrement.FLAG_PAUSE_2_ACTIVE != value) { Enregistrement.FLAG_PAUSE_2_ACTIVE = value; _blnModifier = true; } }
        }
        public Boolean FLAG_PAUSE_3_ACTIVE
        {
            get { return Enregistrement.FLAG_PAUSE_3_ACTIVE; }
            set { if (Enregistrement.FLAG_PAUSE_3_ACTIVE != value) { Enregistrement.FLAG_PAUSE_3_ACTIVE = value; _blnModifier = true; } }
        }
        public Boolean FLAG_PAUSE_4_ACTIVE
        {
            get { return Enregistrement.FLAG_PAUSE_4_ACTIVE; }
            set { if (Enregistrement.FLAG_PAUSE_4_ACTIVE != value) { Enregistrement.FLAG_PAUSE_4_ACTIVE = value; _blnModifier = true; } }
        }

        //**********************************************************************/
        // LES METHODES                                                        */
        //**********************************************************************/
        public override Boolean Ajouter(String p_strCodeJour)
        {
            // The single-key override always works on the day faction (eFaction.Jour).
            return Ajouter(p_strCodeJour, eFaction.Jour);
        }
        public Boolean Ajouter(string p_strCodeJour, eFaction p_Faction)
        {
            // Refuses silently while a row is already loaded; Decharger must run first.
            if (Enregistrement != null && _blnCharger)
                return false;
            try
            {
                _rowDetail = _oPlanning.dsCalendrier.DETAIL_JOUR_TYPE.FindByCOD_JOUR_TYPEFACTION(p_strCodeJour, (byte)p_Faction);
                // Only a blank code that already exists is rejected. A non-blank code that exists
                // is taken as an edit of that row. Example: Dupliquer calls Ajouter("", Nuit),
                // which fails if a blank-code night row is already in the table.
                if (p_strCodeJour.Trim().Length == 0 && _rowDetail != null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0330", "Le code '%1' existe déjà.", p_strCodeJour);
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    _rowDetail = null;
                    return false;
                }
                if (_rowDetail == null)
                {
                    // The new row is only added to the table later, by AddDETAIL_JOUR_TYPERow in
                    // Enregistrer, so until then Decharger can drop it by clearing the reference.
                    _rowDetail = _oPlanning.dsCalendrier.DETAIL_JOUR_TYPE.InitNewRow(p_strCodeJour, p_Faction);
                    _blnNouveau = true;
                }
                else
                {
                    _blnNouveau = false;
                }
                // Opens the edit that Enregistrer commits with EndEdit or Decharger discards with
                // CancelEdit.
                Enregistrement.BeginEdit();
                _blnEdition = true;
                _blnCharger = true;
            }
            catch
            {
                f_Message_Objet_Non_Creer();
                return false;
            }
            f_SauvegardeData();
            return true;
        }
        /// <summary>
        /// The untyped overload never loads anything, because the key needs both a code and a
        /// faction; callers must use the typed overload.
        /// </summary>
        public override Boolean Charger(object p_Code)
        {
            return false;
        }
        public Boolean Charger(string p_strCodeJour, eFaction p_Faction)
        {
            // Loading over an already loaded row is refused with a message, unlike Ajouter, which
            // refuses silently.
            if (Enregistrement != null && _blnCharger)
            {
                f_Message_Objet_Non_Charger();
                return false;
            }
            // Cleared before the lookup so a failed load leaves the instance marked as not loaded.
            _blnCharger = false;
            try
            {
                _rowDetail = _oPlanning.dsCalendrier.DETAIL_JOUR_TYPE.FindByCOD_JOUR_TYPEFACTION(p_strCodeJour, (byte)p_Faction);
                if (_rowDetail == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1124", "Le détail du jour type '%1' pour la faction '%2' n'existe pas", p_strCodeJour, ((byte)p_Faction).ToString());
                    // The not-found message is shown only when Active_Evenement_Message is set;
                    // the false result is returned either way.
                    if (Active_Evenement_Message)
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                // In read-only mode no edit is opened, so Decharger cancels nothing and
                // Enregistrer returns true at once.
                if (_blnLectureSeule)
                    _blnEdition = false;
                else
                {
                    _rowDetail.BeginEdit();
                    _blnEdition = true;
                }
                _blnCharger = true;
                f_SauvegardeData();
            }
            catch
            {
                f_Message_Objet_Non_Charger();
                return false;
            }
            return true;
        }
        /// <summary>
        /// No uniqueness check is made here; duplicates are caught only by the
        /// FindByCOD_JOUR_TYPEFACTION lookup in Ajouter.
        /// </summary>
        public override Boolean Controle_Unicite(String p_Code, string p_Libelle)
        {
            return true;
        }
        public override Boolean Decharger()
        {
            // Uncommitted changes are discarded only when an edit was opened. A new row that was
            // never added is simply dropped with the reference.
            if (_rowDetail != null && !_blnLectureSeule && _blnEdition)
                _rowDetail.CancelEdit();
            _rowDetail = null;
            _blnCharger = false;
            _blnNouveau = false;
            _blnValide = false;
            _blnEdition = false;
            return true;
        }
        public override Boolean Dupliquer(object p_Code)
        {
            return false;
        }

        /// <summary>
        /// Loads the source into a separate read-only instance, creates a blank-coded row for the
        /// same faction in this instance, then copies every column across. Example: source
        /// "J1"/Nuit yields a new row with code "" and all of J1's times and flags. The source is
        /// unloaded on every path after it loaded.
        /// </summary>
        public Boolean Dupliquer(String p_Code, eFaction p_eFaction)
        {
            String _strCodeSauvegarde = "";
            claAppGestionDetailJour _DuppliquerSource = new claAppGestionDetailJour(_oBag, _oPlanning);
            _DuppliquerSource.Lecture_Seule = true;
            if (!_DuppliquerSource.Charger(p_Code, p_eFaction))
                return false;
            if (!Ajouter("", p_eFaction))
            {
                _DuppliquerSource.Decharger();
                return false;
            }
            _strCodeDupliquer = _DuppliquerSource.Enregistrement.COD_JOUR_TYPE;
            _strCodeSauvegarde = Enregistrement.COD_JOUR_TYPE;
            // ItemArray copies all columns, key columns included, so the new row's own code is
            // saved first and restored next. The faction needs no restore because both rows share
            // it.
            Enregistrement.ItemArray = _DuppliquerSource.Enregistrement.ItemArray;
            Enregistrement.COD_JOUR_TYPE = _strCodeSauvegarde;
            f_SauvegardeData();
            _DuppliquerSource.Decharger();
            return true;
        }

        /// <summary>
        /// Commits the loaded row. A pending delete removes it; otherwise a new row is added to the
        /// table or an existing row's edit is ended.
        /// </summary>
        public override Boolean Enregistrer()
        {
            if (_blnLectureSeule)
                return true;
            try
            {
                // A prior successful Valider is required; _blnValide is set only there.
                if (!_blnValide)
                {
                    f_Message_Objet_Non_Valider();
                    return false;
                }
                if (_blnEdition)
                {
                    // The deletion path returns directly, skipping f_SauvegardeData and the
                    // BeginEdit below, because the row is gone.
                    if (_blnASupprimer)
                        return f_Supprimer_Detail_Jour();
                    if (_blnNouveau == true)
                    {
                        _oPlanning.dsCalendrier.DETAIL_JOUR_TYPE.AddDETAIL_JOUR_TYPERow(Enregistrement);
                        _blnNouveau = false;
                    }
                    else
                    {
                        Enregistrement.EndEdit();
                        _blnModifier = false;
                    }

                }
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer("");
                return false;
            }
            f_SauvegardeData();
            // Reopens an edit on the same row so the instance stays editable after a save. A later
            // Decharger then cancels only the changes made since this save.
            _rowDetail.BeginEdit();
            return true;
        }
        /// <summary>
        /// Deletion is deferred: nothing is removed until Valider and Enregistrer run.
        /// </summary>
        public override Boolean Supprimer()
        {
            _blnASupprimer = true;
            return true;
        }
        /// <summary>
        /// Sets _blnValide and reports the first failed rule through p_intCodeRetour: 1 for equal
        /// start and end, 2 and 3 for night limits, 4 for a non-night start not before its end, 5
        /// for a too-short span, and 6 to 9 for pauses 1 to 4. A pending delete skips all checks
        /// and always validates.
        /// </summary>
        public override Boolean Valider(ref int p_intCodeRetour)
        {
            _blnValide = false;
            if (!_blnASupprimer)
            {
                //- Controles des horaires de la faction
                if (Enregistrement.HEURE_DEBUT_FACTION != 0 && Enregistrement.HEURE_FIN_FACTION != 0 && DP_HEURE_DEBUT_FACTION == DP_HEURE_FIN_FACTION)
                {
                    // Equal start and end are rejected only when both are set (non-zero). Example:
                    // 08:00–08:00 gives 1, while 00:00–00:00 passes because 0 counts as unset.
                    p_intCodeRetour = 1;
                    return (false);
                }
                // For a night faction whose start is after its end (crossing midnight), the start
                // must be at or after 16:00 and the end at or before 08:00. Examples: 22:00–06:00
                // passes, 14:00–06:00 gives 2 and 22:00–09:00 gives 3. A night span that stays
                // within one day is not restricted here.
                if (Enregistrement.FACTION == (byte)eFaction.Nuit)
                {
                    if (DP_HEURE_DEBUT_FACTION > DP_HEURE_FIN_FACTION)
                    {
                        // Contrôle des heures de début et de fin.
                        // Valable pour la nuit : début à partir de 16h
                        // et fin au plus tard à 8h.
                        if (DP_HEURE_DEBUT_FACTION < new TimeSpan(16, 0, 0))
                        {
                            p_intCodeRetour = 2;
                            return (false);
                        }
                        if (DP_HEURE_FIN_FACTION > new TimeSpan(8, 0, 0))
                        {
                            p_intCodeRetour = 3;
                            return (false);
                        }
                    }
                }
                else
                {
                    //- Controle de cohérence des heures de travail. Sur le détail du jour,
                    //  l'heure de début doit être inférieur à l'heure de fin
                    if (Enregistrement.HEURE_DEBUT_FACTION != 0 && Enregistrement.HEURE_FIN_FACTION != 0 && DP_HEURE_DEBUT_FACTION >= DP_HEURE_FIN_FACTION)
                    {
                        // For other factions the start must come before the end when both are set.
                        // Example: a day faction at 22:00–06:00 gives 4.
                        p_intCodeRetour = 4;
                        return (false);
                    }
                }
                //- Controles de cohérence entre l'heure de début et de fin de faction
                //- Minimum 15 Minutes d'activité
                if (Enregistrement.HEURE_DEBUT_FACTION != 0 && Enregistrement.HEURE_FIN_FACTION != 0 && Enregistrement.HEURE_DEBUT_FACTION < Enregistrement.HEURE_FIN_FACTION)
                    if (DP_HEURE_FIN_FACTION.Subtract(DP_HEURE_DEBUT_FACTION) < new TimeSpan(0, 15, 0))
                    {
                        // A same-day span must last at least 15 minutes. Example: 08:00–08:10 is
                        // 10 minutes and gives 5.
                        p_intCodeRetour = 5;
                        return (false);
                    }
                // Controle du passage aux heures 0 minuit.
                if (Enregistrement.HEURE_DEBUT_FACTION > Enregistrement.HEURE_FIN_FACTION)
                    // 1440 = 24*60 minutes
                    if (1440 - Enregistrement.HEURE_DEBUT_FACTION + Enregistrement.HEURE_FIN_FACTION < 60)
                    {
                        // A span crossing midnight must last at least 60 minutes, computed as 1440
                        // - start + end. Examples: 23:30 (1410) to 00:20 (20) is 50 and gives 5,
                        // while 23:00 to 01:00 is 120 and passes.
                        p_intCodeRetour = 5;
                        return (false);
                    }
                if (Enregistrement.FLAG_PAUSE_1_ACTIVE == true)
                    if (DP_HEURE_DEBUT_PAUSE_1 >= DP_HEURE_FIN_PAUSE_1)
                    {
                        // Each active pause must start strictly before it ends; inactive pauses
                        // are not checked at all.
                        p_intCodeRetour = 6;
                        return (false);
                    }
                if (Enregistrement.FLAG_PAUSE_2_ACTIVE == true)
                    if (DP_HEURE_DEBUT_PAUSE_2 >= DP_HEURE_FIN_PAUSE_2)
                    {
                        p_intCodeRetour = 7;
                        return (false);
                    }
                if (Enregistrement.FLAG_PAUSE_3_ACTIVE == true)
                    if (DP_HEURE_DEBUT_PAUSE_3 >= DP_HEURE_FIN_PAUSE_3)
                    {
                        p_intCodeRetour = 8;
                        return (false);
                    }
                if (Enregistrement.FLAG_PAUSE_4_ACTIVE == true)
                    if (DP_HEURE_DEBUT_PAUSE_4 >= DP_HEURE_FIN_PAUSE_4)
                    {
                        p_intCodeRetour = 9;
                        return (false);
                    }
            }
            // Reached only when no rule failed, or when a delete is pending.
            _blnValide = true;
            return true;
        }
        //**********************************************************************/
        // LES METHODES SPECIFIQUES                                            */
        //**********************************************************************/
        public void AnnuleSuppression()
        {
            // Withdraws a pending delete so the next Enregistrer saves the row normally.
            if (_blnASupprimer == true)
            {
                _blnASupprimer = false;
            }
        }

        /// <summary>
        /// Outputs the faction start and end as whole minutes. Any exception while reading, such as
        /// when no row is loaded, yields false with the outputs possibly unchanged.
        /// </summary>
        public Boolean getHeures(ref int p_intDebut, ref int p_IntFin)
        {
            try
            {
                p_intDebut = (int)Math.Round(DP_HEURE_DEBUT_FACTION.TotalMinutes);
                p_IntFin = (int)Math.Round(DP_HEURE_FIN_FACTION.TotalMinutes);
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Outputs are zeroed first. An inactive pause returns false with 0/0, and a number outside
        /// 1–4 returns true with 0/0. An end of 0 below the start is read as midnight, 1440.
        /// Example: a pause at 23:30–00:00 gives 1410 and 1440.
        /// </summary>
        public Boolean getPause(ref int p_intNumPause, ref int p_intDebut, ref int p_IntFin)
        {
            p_intDebut = 0;
            p_IntFin = 0;
            switch (p_intNumPause)
            {
                case 1:
                    if (FLAG_PAUSE_1_ACTIVE == true)
                    {
                        p_intDebut = (int)Math.Round(DP_HEURE_DEBUT_PAUSE_1.TotalMinutes);
                        p_IntFin = (int)Math.Round(DP_HEURE_FIN_PAUSE_1.TotalMinutes);
                        if (p_IntFin < p_intDebut && p_IntFin == 0)
                            p_IntFin = 1440;
                    }
                    else
                        return false;
                    // Leaving the switch here is what lets an active pause reach the final return
                    // true.
                    break;
                case 2:
                    if (FLAG_PAUSE_2_ACTIVE == true)
                    {
                        p_intDebut = (int)Math.Round(DP_HEURE_DEBUT_PAUSE_2.TotalMinutes);
                        p_IntFin = (int)Math.Round(DP_HEURE_FIN_PAUSE_2.TotalMinutes);
                        if (p_IntFin < p_intDebut && p_IntFin == 0)
                            p_IntFin = 1440;
                    }
                    else
                        return false;
                    break;
                case 3:
                    if (FLAG_PAUSE_3_ACTIVE == true)
                    {
                        p_intDebut = (int)Math.Round(DP_HEURE_DEBUT_PAUSE_3.TotalMinutes);
                        p_IntFin = (int)Math.Round(DP_HEURE_FIN_PAUSE_3.TotalMinutes);
                        if (p_IntFin < p_intDebut && p_IntFin == 0)
                            p_IntFin = 1440;
                    }
                    else
                        return false;
                    break;
                case 4:
                    if (FLAG_PAUSE_4_ACTIVE == true)
                    {
                        p_intDebut = (int)Math.Round(DP_HEURE_DEBUT_PAUSE_4.TotalMinutes);
                        p_IntFin = (int)Math.Round(DP_HEURE_FIN_PAUSE_4.TotalMinutes);
                        if (p_IntFin < p_intDebut && p_IntFin == 0)
                            p_IntFin = 1440;
                    }
                    else
                        return false;
                    break;
            }
            return true;
        }

        /// <summary>
        /// Copies through the property setters, so _blnModifier is raised only where a value
        /// differs and the code column is left alone. FACTION, which is part of the lookup key, is
        /// copied too. Both instances must have a loaded row.
        /// </summary>
        public Boolean Copie(ref claAppGestionDetailJour p_DetailSource)
        {
            FACTION = p_DetailSource.FACTION;
            FLAG_PAUSE_1_ACTIVE = p_DetailSource.FLAG_PAUSE_1_ACTIVE;
            FLAG_PAUSE_2_ACTIVE = p_DetailSource.FLAG_PAUSE_2_ACTIVE;
            FLAG_PAUSE_3_ACTIVE = p_DetailSource.FLAG_PAUSE_3_ACTIVE;
            FLAG_PAUSE_4_ACTIVE = p_DetailSource.FLAG_PAUSE_4_ACTIVE;
            DP_HEURE_DEBUT_FACTION = p_DetailSource.DP_HEURE_DEBUT_FACTION;
            DP_HEURE_FIN_FACTION = p_DetailSource.DP_HEURE_FIN_FACTION;
            DP_HEURE_DEBUT_PAUSE_1 = p_DetailSource.DP_HEURE_DEBUT_PAUSE_1;
            DP_HEURE_DEBUT_PAUSE_2 = p_DetailSource.DP_HEURE_DEBUT_PAUSE_2;
            DP_HEURE_DEBUT_PAUSE_3 = p_DetailSource.DP_HEURE_DEBUT_PAUSE_3;
            DP_HEURE_DEBUT_PAUSE_4 = p_DetailSource.DP_HEURE_DEBUT_PAUSE_4;
            DP_HEURE_FIN_PAUSE_1 = p_DetailSource.DP_HEURE_FIN_PAUSE_1;
            DP_HEURE_FIN_PAUSE_2 = p_DetailSource.DP_HEURE_FIN_PAUSE_2;
            DP_HEURE_FIN_PAUSE_3 = p_DetailSource.DP_HEURE_FIN_PAUSE_3;
            DP_HEURE_FIN_PAUSE_4 = p_DetailSource.DP_HEURE_FIN_PAUSE_4;
            return true;
        }

        /// <summary>
        /// Builds a new instance through Ajouter with the day faction, then copies every column
        /// from this row and restores the destination code. Because ItemArray carries this row's
        /// faction, the copy ends up with the source faction. If a day row with that code already
        /// exists, Ajouter loads it and the copy overwrites it in edit. Returns null when Ajouter
        /// fails, and the result stays unsaved until Valider and Enregistrer run on it.
        /// </summary>
        public claAppGestionDetailJour Clone(String p_strCodeDest)
        {
            claAppGestionDetailJour _DetailDest = new claAppGestionDetailJour(_oBag, _oPlanning);
            if (!_DetailDest.Ajouter(p_strCodeDest))
                return null;
            _DetailDest.Enregistrement.ItemArray = Enregistrement.ItemArray;
            _DetailDest.Enregistrement.COD_JOUR_TYPE = p_strCodeDest;
            return _DetailDest;
        }

        /// <summary>
        /// Deactivates all four pauses and sets their times to 00:00. Null time columns are written
        /// too, because the setters treat null as differing, so afterwards every pause column holds
        /// 0.
        /// </summary>
        public void EffacePauses()
        {
            FLAG_PAUSE_1_ACTIVE = false;
            FLAG_PAUSE_2_ACTIVE = false;
            FLAG_PAUSE_3_ACTIVE = false;
            FLAG_PAUSE_4_ACTIVE = false;
            DP_HEURE_DEBUT_PAUSE_1 = TimeSpan.FromMinutes(0);
            DP_HEURE_DEBUT_PAUSE_2 = TimeSpan.FromMinutes(0);
            DP_HEURE_DEBUT_PAUSE_3 = TimeSpan.FromMinutes(0);
            DP_HEURE_DEBUT_PAUSE_4 = TimeSpan.FromMinutes(0);
            DP_HEURE_FIN_PAUSE_1 = TimeSpan.FromMinutes(0);
            DP_HEURE_FIN_PAUSE_2 = TimeSpan.FromMinutes(0);
            DP_HEURE_FIN_PAUSE_3 = TimeSpan.FromMinutes(0);
            DP_HEURE_FIN_PAUSE_4 = TimeSpan.FromMinutes(0);
        }

        /// <summary>
        /// Deletes the row only when a delete is pending and an edit is open; otherwise it does
        /// nothing and still returns true. On success every flag is cleared, but _rowDetail keeps
        /// pointing at the deleted row until Decharger.
        /// </summary>
        private Boolean f_Supprimer_Detail_Jour()
        {
            try
            {
                if (_blnASupprimer && _blnEdition)
                {
                    Enregistrement.Delete();
                    _blnASupprimer = false;
                    _blnEdition = false;
                    _blnCharger = false;
                    _blnNouveau = false;
                    _blnValide = false;
                }
            }
            catch
            {
                return false;
            }
            return true;
        }
        //.........................................................FIN DE LA CLASSE
    }
}
