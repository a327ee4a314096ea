/*
 * Repositions the tasks of one resource so that they no longer overlap, working on an array of
 * task structures (stcTache) built from the filtered TACHE rows. A first pass walks the tasks in
 * the order held in stcRessource.Ordo. It leaves a task in place when it overlaps neither its
 * predecessor nor its successor. Otherwise it hands the task to a helper chosen by its state
 * (finished, started, locked or not started), carrying a running end date in stcRessource.DateFin.
 * If any record update reports a change, repeat passes rebuild the arrays and replay the placement
 * until the shared _Decalage flag stays false or ten passes have run. The task ids gathered in
 * _lstTachesDeverrouillees and _lstTachesDeplanifiees are then reloaded, optionally given
 * notification alerts, saved and listed in one information message, and the pending entries of
 * _tabHistoModifNCT are added to the history.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Data;
using System.Linq;
using CalreVo.Kernel;
using System.Globalization;
using System.Windows.Forms;

namespace ObvaLio.AppLayer
{    
    #region claAppPlanning

    public partial class ClaAppPlanning : claAppRoot
    {
        #region Méthodes

        #region f_IndusTaches_NonChevauchement_ALL : (int) Private

        /// <summary>
        /// p_RessourceID may end with " [*]", which selects the tasks flagged to be planned and the
        /// base calendar. p_tacheRef, when not null, supplies the reference start date. p_Histo
        /// goes to the array-filling helper, while p_verifLock and p_Alertes go to the locked-task
        /// check, the record update helper and the alert update. Every return gives 0.
        /// </summary>
        private int f_IndusTaches_NonChevauchement_ALL(string p_RessourceID, dsTache1.TACHERow p_tacheRef, bool p_Alertes, bool p_Histo, bool p_ActivationManuelle, bool p_verifLock = false)
        {
            int w_NTache;

            // stcRessource is the per-resource cursor: the running end date DateFin, the
            // processing order Ordo, the DeadLine, Ended and Started index arrays with their
            // counters, and the last end dates of finished, started and locked tasks. Each pass
            // rebuilds it.
            TYPE_SURRESSOURCE stcRessource = default(TYPE_SURRESSOURCE);
            TYPE_SURTACHE[] stcTache;
            dsTache1.TACHERow[] lstTachesFiltrees;
            dsRessource0.RESSOURCERow rowRessource;
            claAppGestionTache claAppGestionTacheTmp = null;
            int lngMax;
            int x;
            // lngKOrdo stays -1 until a record update returns true. After the first pass, that
            // value decides whether the repeat passes run at all.
            int lngKOrdo = -1;
            DateTime dteAvant;
            // intNumPred keeps the predecessor number from before the helpers run, so a change
            // they make can be detected and can trigger a duration recalculation.
            int intNumPred = -1;
            int intNbTacherecalc = 0;
            int intK;

            string _strMessageAvant, strFiltre, strCalendrier;
            // tableauRecalc lists the task indexes already recalculated and lives across every
            // pass, which is why it is sized from the whole task collection and not from one
            // filtered list; intNbTacherecalc is its next free slot.
            int[] tableauRecalc;

            // Both lists are emptied at each call. Nothing in this method adds to them, so their
            // content comes from the methods it calls. The two loops near the end read them to
            // build the message.
            _lstTachesDeverrouillees = new List<long>();		// Tâches déverrouillées pour message
            _lstTachesDeplanifiees = new List<long>();          // Réinitialisation des tâches déplanifaitées pour affichage du message

            // FirstRecalc remembers the last index appended to tableauRecalc, so the same task is
            // not appended twice in a row.
            int FirstRecalc = -1;

            Stopwatch swCountTime = null;
            Stopwatch swCalculTime = null;
            Stopwatch swCheckTime = null;

            // The stopwatches exist only in trace mode, and every use below sits behind the same
            // flag. swCountTime gives the cumulative time shown at each log line; swCheckTime and
            // swCalculTime add up the time spent in record updates and in duration calculations.
            if (claGlobalInfo.ModeTrace)
            {
                swCountTime = new Stopwatch(); swCountTime.Reset();
                swCalculTime = new Stopwatch(); swCalculTime.Reset();
                swCheckTime = new Stopwatch(); swCheckTime.Reset();
                _oBag.AjouterJournalEtTrace("Non chevauchement - Début de la procédure pour la ressource : " + p_RessourceID, 0);
            }


            _blnTacheDeplanifier = false;	// Initialisation des taches à déplanifier
            lngMax = this.Collection_Taches.Count;

            //Tableau de contrôle des tâches déjà recalculées
            tableauRecalc = new int[lngMax + 1];
            stcRessource.Ordo = new int[lngMax + 1]; // Car on commence à 1 pour le récurent
            stcRessource.DeadLine = new int[lngMax + 1]; // Car on commence à 1 pour le récurent
            // Slots 0 to lngMax-1 start at -1 to mean empty; the extra last slot keeps the default
            // 0.
            for (x = 0; x <= lngMax - 1; x++)
            {
                tableauRecalc[x] = -1;
            }

            // Init des tâchés à recalculer par ordre de priorité
            stcRessource.NbTaches = 0;

            // On récupère le nbre de taches 
            stcTache = new TYPE_SURTACHE[lngMax + 1];
            _strMessageAvant = string.Empty;

            // Récupérer les propriétés de la ressource en cours
            if (p_RessourceID.EndsWith(" [*]"))
            {
                rowRessource = this.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_RessourceID.Replace(" [*]", ""));
                strCalendrier = "BaseCalendar";
                strFiltre = this.dsTache.TACHE.COD_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(p_RessourceID.Remove(p_RessourceID.Length - " [*]".Length), true) + " ";
                strFiltre += " AND " + this.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName + " = 1 ";
            }
            else
            {
                // The code must exist in RESSOURCE: a typed-DataSet Find returns null when no row
                // matches, and the next line would then throw.
                rowRessource = this.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_RessourceID);
                strCalendrier = rowRessource.COD_CALENDRIER;
                strFiltre = this.dsTache.TACHE.COD_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(p_RessourceID, true) + " ";
                strFiltre += " AND " + this.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName + " = 0 ";
            }
            stcRessource.strCode = rowRessource.COD_RESSOURCE;
            stcRessource.strLibelle = rowRessource.LIB_RESSOURCE;
            stcRessource.Calendar = strCalendrier;

            // Liste des taches non commencées à recaluler
            DateTime lngTacheRefDate;
            // Without a reference task the date is DateTime.MinValue. It is handed to the filling
            // helper, whose returned date becomes the cursor's starting value.
            if (p_tacheRef != null)
            {
                lngTacheRefDate = p_tacheRef.DATE_DEBUT_TACHE;
            }
            else
            {
                lngTacheRefDate = DateTime.MinValue;
            }
            DateTime dteTacheRefDate;
            dteTacheRefDate = lngTacheRefDate;
            stcRessource.NbTaches = 0;

            // S'il y a des tâches déjà placées, on ne replanifie qu'à partir de la date de la première
            DateTime dteDebutReplanif = DateTime.MinValue;
            // In planning-assistance mode the replanning start is first taken from the registry
            // start date and the reference date through DateTimeTools.GetMinDate; outside that
            // mode it stays at DateTime.MinValue here.
            if (this.SysRegistre.Mode_Aide_Planification)
            {
                dteDebutReplanif = DateTimeTools.GetMinDate(this.SysRegistre.Date_Debut_Aide_Planification, dteTacheRefDate);
            }

            // This query has no resource condition, so it looks at every row with
            // FLAG_TACHE_COMMENCEE = 0. Because the rows are sorted by start date, index 0 is the
            // earliest, and its start is combined into dteDebutReplanif.
            var rowsTachesCommencees = (dsTache1.TACHERow[])dsTache.TACHE.Select(dsTache.TACHE.FLAG_TACHE_COMMENCEEColumn.ColumnName + " = 0", dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);
            if (rowsTachesCommencees.Length > 0)
            {
                if (this.SysRegistre.Mode_Aide_Planification)
                {
                    dteDebutReplanif = DateTimeTools.GetMinDate(dteDebutReplanif, rowsTachesCommencees[0].DATE_DEBUT_TACHE);
                }
                else
                {
                    dteDebutReplanif = DateTimeTools.GetMinDate(dteDebutReplanif, rowsTachesCommencees[0].DATE_DEBUT_TACHE);
                }
            }

            // Rows whose end falls before dteDebutReplanif are left out. For example, with a
            // replanning start of 08:00, a task ending at 07:30 that day is dropped and one ending
            // at 08:00 is kept.
            strFiltre += " AND " + this.dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName + " >= " + SqlTools.PrepareDateTime(dteDebutReplanif);

            lstTachesFiltrees = (dsTache1.TACHERow[])this.dsTache.TACHE.Select(strFiltre, this.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);

            // The per-pass arrays are resized to the filtered row count plus one, replacing the
            // ones allocated from the full collection count above.
            stcRessource.Ordo = new int[lstTachesFiltrees.Length + 1]; // Car on commence à 1 pour le récurent
            stcTache = new TYPE_SURTACHE[lstTachesFiltrees.Length + 1]; // Car on commence à 1 pour le récurent
            stcRessource.DeadLine = new int[lstTachesFiltrees.Length + 1]; // Car on commence à 1 pour le récurent
            stcRessource.Ended = new int[lstTachesFiltrees.Length + 1]; // Car on commence à 1 pour le récurent
            stcRessource.Started = new int[lstTachesFiltrees.Length + 1]; // Car on commence à 1 pour le récurent

            // Chaine is rebuilt empty before the helpers below run.
            this.Chaine = new List<ChaineTache>(); // Création de la liste de chaîne

            // The helper fills stcTache and Ordo from the rows, sets NbTaches and returns the date
            // that starts the cursor. With no task, the method returns at once, before any alert
            // update, message or history flush.
            lngTacheRefDate = f_IndusTaches_NonChevauchement_Remplit_Tableau_Taches(ref stcRessource, ref lstTachesFiltrees, ref stcTache, p_Histo, lngTacheRefDate);
            if (stcRessource.NbTaches == 0)
                return 0;


            // The locked-task check runs before the special arrays are filled; each repeat pass
            // uses the same order.
            f_IndusTaches_NonChevauchement_Controle_Taches_Verrouillees(ref stcRessource, ref stcTache, p_verifLock);

            f_IndusTaches_NonChevauchement_Remplit_Tableaux_Speciaux(ref stcRessource, ref stcTache);
            stcRessource.DateFin = lngTacheRefDate;	// Par défaut la date de fin cherchée est la date de début des tâches non commencées à modifier dans le tableau

            // The special-array positions restart at their first entries before the loop reads
            // them.
            stcRessource.NumDeadLine = 0;
            stcRessource.NumEnded = 0;
            stcRessource.NumStarted = 0;

            // _blnPasseDeux false marks the first pass for the helpers, and clearing _Decalage
            // allows the keep-in-place test below.
            _blnPasseDeux = false;
            _Decalage = false;

            if (claGlobalInfo.ModeTrace)
            {
                swCountTime.Stop();
                _oBag.AjouterJournalEtTrace("Non chevauchement - Chargement des objets " + swCountTime.Elapsed.ToString(), 0);
                swCountTime.Start();
            }

            // Boucle initiale, on positionne les taches à démarrer au plus tot.
            int intDerniereTache = stcRessource.NbTaches - 1;

            int intOrdoSuivant;

            for (intK = 0; intK <= intDerniereTache; intK++)
            {
                w_NTache = stcRessource.Ordo[intK];
                // Sauf la première
                if (!_Decalage & stcRessource.Ordo.Length > intK + 1)
                {
                    intOrdoSuivant = stcRessource.Ordo[intK + 1];
                    // La première tâche peut être avant la date système, on la laisse au plus tôt.
                    if (intK <= 0 || !(stcTache[stcRessource.Ordo[intK - 1]].DateFin > stcTache[w_NTache].DateDebut))
                    {
                        // ensuite si la suivante commence après la fin de l'autre, on les laisse au plus tôt.
                        if (stcTache[intOrdoSuivant].DateDebut >= stcTache[w_NTache].DateFin)
                        {
                            if (this.Chrono.Calendrier_IsWorktime(stcTache[intOrdoSuivant].DateDebut, stcRessource.Calendar) && this.Chrono.Calendrier_IsWorktime(stcTache[w_NTache].DateFin, stcRessource.Calendar))
                            {
                                // Mais on met au plus tôt à partir de la fin de la tâche précédente si elle ne démarre pas à 00s
                                if (stcTache[w_NTache].DateDebut.Second > 0)
                                {
                                    // With a set-up time, the end is computed from Duree minus
                                    // DureeMontageInit and the row is written back. A true result
                                    // records the first changed position and lists the task in
                                    // tableauRecalc.
                                    if (stcTache[w_NTache].DureeMontageInit > 0)
                                    {
                                        stcTache[w_NTache].DateDebut = stcTache[w_NTache].DateDebut.AddSeconds(-stcTache[w_NTache].DateDebut.Second).AddMinutes(1);
                                        stcTache[w_NTache].DateFin = this.Chrono.Calendrier_CalculerDateFin(stcTache[w_NTache].DateDebut,
                                            stcTache[w_NTache].Duree - stcTache[w_NTache].DureeMontageInit, stcTache[w_NTache].Calendar);
                                        if (f_IndusTaches_NonChevauchement_Mise_A_Jour_Enregistrement(ref stcRessource, ref stcTache, w_NTache, p_verifLock, p_Alertes))
                                        {
                                            if (lngKOrdo == -1) // Premier recalcul
                                                lngKOrdo = intK;
                                            // Ajout du recalcul au tableau le cas échéant
                                            if (w_NTache != FirstRecalc && tableauRecalc.FirstOrDefault(T => T == w_NTache) == 0)
                                            {
                                                FirstRecalc = w_NTache;
                                                tableauRecalc[intNbTacherecalc] = w_NTache;
                                                intNbTacherecalc++;
                                            }
                                        }
                                    }
                                    else

                                    {
                                        // Without a set-up time, the task is only rounded and no
                                        // record update happens in this branch.
                                        stcTache[w_NTache].DateDebut = stcTache[w_NTache].DateDebut.AddSeconds(-stcTache[w_NTache].DateDebut.Second).AddMinutes(1);
                                        stcTache[w_NTache].DateFin = this.Chrono.Calendrier_CalculerDateFin(stcTache[w_NTache].DateDebut, stcTache[w_NTache].Duree, stcTache[w_NTache].Calendar);
                                    }
                                }
                                // The cursor moves to this task's end and the remaining processing
                                // of the iteration is skipped.
                                stcRessource.DateFin = stcTache[w_NTache].DateFin;
                                continue;
                            }
                        }
                    }
                    if (claGlobalInfo.ModeTrace)
                    {
                        swCountTime.Stop();
                        _oBag.AjouterJournalEtTrace("Non chevauchement - Positionnement à la première tache " + swCountTime.Elapsed.ToString(), 0);
                        swCountTime.Start();
                    }
                }
                intNumPred = stcTache[w_NTache].NumPred;
                // Calcul d'une seconde 
                if (stcTache[w_NTache].DateDebut.Second > 0)
                {
                    stcTache[w_NTache].DateDebut = stcTache[w_NTache].DateDebut.AddSeconds(-stcTache[w_NTache].DateDebut.Second).AddMinutes(1);
                    stcTache[w_NTache].DateFin = this.Chrono.Calendrier_CalculerDateFin(stcTache[w_NTache].DateDebut, stcTache[w_NTache].Duree, stcTache[w_NTache].Calendar);
                }

                if (stcTache[w_NTache].Terminer)
                {
                    // For a finished task, a cursor past the task start is first pulled back to
                    // that start so the helper works from it, and the result is kept in
                    // dteFinTerminee. Taking the maximum afterwards keeps the cursor from moving
                    // backwards: cursor 10:00, start 09:00, helper result 09:45 gives
                    // dteFinTerminee 09:45 and cursor 10:00.
                    dteAvant = stcRessource.DateFin;
                    if (stcRessource.DateFin > stcTache[w_NTache].DateDebut)
                        stcRessource.DateFin = stcTache[w_NTache].DateDebut; // Initialisation pour le calcul des dates.
                    stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TT(ref stcRessource, ref stcTache, w_NTache);
                    stcRessource.dteFinTerminee = stcRessource.DateFin;
                    stcRessource.DateFin = DateTimeTools.GetMaxDate(stcRessource.DateFin, dteAvant);
                }
                else if (stcTache[w_NTache].Commencer)
                {
                    // Started tasks follow the same pull-back, call and maximum sequence, with the
                    // result kept in dteFinCommencee.
                    dteAvant = stcRessource.DateFin;
                    if (stcRessource.DateFin > stcTache[w_NTache].DateDebut)
                        stcRessource.DateFin = stcTache[w_NTache].DateDebut; // Initialisation pour le calcul des dates.
                    stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TC(ref stcRessource, ref stcTache, w_NTache);
                    stcRessource.dteFinCommencee = stcRessource.DateFin;
                    stcRessource.DateFin = DateTimeTools.GetMaxDate(stcRessource.DateFin, dteAvant);
                }
                else if (stcTache[w_NTache].Verrouillee)
                {
                    // A locked task starting before the end of the previous locked task gets
                    // blnAlerte, and the repeat passes use that flag to choose how to place it.
                    if (stcTache[w_NTache].DateDebut < stcRessource.dteFinVerrouillee)
                    {
                        stcTache[w_NTache].blnAlerte = true;
                    }
                    stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TV(ref stcRessource, ref stcTache, w_NTache);
                    // Sélection de la dead-line correspondante
                    for (int i = 0, loopTo = stcRessource.NbDeadLines - 1; i <= loopTo; i++)
                    {
                        if (stcRessource.DeadLine[i] == w_NTache)
                        {
                            stcRessource.NumDeadLine = i;
                            break;
                        }
                    }
                    // When the check on the next locked task returns true, the task is placed as a
                    // not-started task and flagged both for unplanning and for unlocking.
                    if (f_Controle_Tache_Verrouillee_Suivante(ref stcRessource, ref stcTache, w_NTache))
                    {
                        stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TNC(ref stcRessource, ref stcTache, w_NTache);
                        stcTache[w_NTache].blnDeplanifier = true;
                        stcTache[w_NTache].blnDeverrouiller = true;
                    }

                    // dteFinVerrouillee takes the cursor in both outcomes, so the next locked task
                    // is compared against it.
                    stcRessource.dteFinVerrouillee = stcRessource.DateFin;
                }
                else
                {
                    // Like the other branches, this branch passes w_NTache, the task index.
                    stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TNC(ref stcRessource, ref stcTache, w_NTache);
                }

                // A task recorded as its own predecessor is treated as having none.
                if (stcTache[w_NTache].NumPred == w_NTache)
                    stcTache[w_NTache].NumPred = -1;

                if (claGlobalInfo.ModeTrace)
                {
                    swCheckTime.Start();
                }
                // A true result from the record update sets lngKOrdo on the first change and lists
                // the task in tableauRecalc.
                if (f_IndusTaches_NonChevauchement_Mise_A_Jour_Enregistrement(ref stcRessource, ref stcTache, w_NTache, p_verifLock, p_Alertes))
                {
                    if (lngKOrdo == -1) // Premier recalcul
                        lngKOrdo = intK;
                    // Ajout du recalcul au tableau le cas échéant
                    if (w_NTache != FirstRecalc && tableauRecalc.FirstOrDefault(T => T == w_NTache) == 0)
                    {
                        FirstRecalc = w_NTache;
                        tableauRecalc[intNbTacherecalc] = w_NTache;
                        intNbTacherecalc++;
                    }
                }
                if (claGlobalInfo.ModeTrace)
                {
                    swCheckTime.Stop();
                }
                // On ne recalcule la durée en fonction des conditions de charge que si la tâche n'est pas placée au plus tôt, soit qu'elle 
                // n'a pas le même n° de prédecesseur soit qu'il n'y a pas de prédécesseur du tout... ou qu'il y a une alerte sur la tâche
                if (intNumPred != stcTache[w_NTache].NumPred || stcTache[w_NTache].blnDeplanifier || !this.SysRegistre.Mode_Aide_Planification)
                {
                    if (claGlobalInfo.ModeTrace)
                    {
                        swCalculTime.Start();
                    }
                    // When the load-based calculation returns true, the end is recomputed on the
                    // resource calendar (not the task calendar) and the cursor follows it.
                    if (this.f_Calcul_Temps_Reglage_Methode_Calcul(ref stcTache, w_NTache))
                    {
                        var dteFin = this.Chrono.Calendrier_CalculerDateFin(stcTache[w_NTache].DateDebut, stcTache[w_NTache].Duree, stcRessource.Calendar);
                        stcTache[w_NTache].DateFin = dteFin;
                        stcRessource.DateFin = dteFin;
                    }
                    if (claGlobalInfo.ModeTrace)
                    {
                        swCalculTime.Stop();
                    }
                }
            }
            if (claGlobalInfo.ModeTrace)
            {
                swCountTime.Stop();
                _oBag.AjouterJournalEtTrace("Non chevauchement - Première boucle " + swCountTime.Elapsed.ToString(), 0);
                _oBag.AjouterJournalEtTrace("Non chevauchement - Dont temps de mise à jour  " + swCheckTime.Elapsed.ToString(), 0);
                _oBag.AjouterJournalEtTrace("Non chevauchement - Dont temps de calculs " + swCalculTime.Elapsed.ToString(), 0);
                swCountTime.Start();
            }
            // Mise à jour des alertes sur les dates au plus tot
            f_IndusTaches_NonChevauchement_MAJ_Alertes(ref stcTache, ref stcRessource, tableauRecalc, p_Alertes);
            if (claGlobalInfo.ModeTrace)
            {
                swCountTime.Stop();
                _oBag.AjouterJournalEtTrace("Non chevauchement - Mise à jour des alertes " + swCountTime.Elapsed.ToString(), 0);
                swCountTime.Start();
                // Resetting these two stopwatches makes the totals logged after the repeat passes
                // cover only those passes.
                swCalculTime.Reset();
                swCheckTime.Reset();
            }

            // Boucle réentrante si des taches ont été repoussées (sauf 1ère)
            int chrCountDecalage = 0;
            DateTime dteFin_i = DateTime.MinValue;
            // Repeat passes run only if a record update returned true in the first pass.
            if (lngKOrdo > -1)
            {
                do
                {
                    // The counter starts at 1 on the first repeat and, with the loop condition,
                    // caps the repeats at ten.
                    chrCountDecalage += 1;
                    _Decalage = false;

                    // Init des tâchés à recalculer par ordre de priorité
                    stcRessource.NbTaches = 0;
                    stcRessource.NbEnded = 0;
                    stcRessource.NbDeadLines = 0;
                    stcRessource.NbStarted = 0;
                    stcRessource.Ordo = new int[lngMax + 1]; // Car on commence à 1 pour le récurent
                    stcRessource.DeadLine = new int[lngMax + 1]; // Car on commence à 1 pour le récurent
                    stcRessource.Started = new int[lngMax + 1]; // Car on commence à 1 pour le récurent
                    stcRessource.Ended = new int[lngMax + 1]; // Car on commence à 1 pour le récurent


                    if (chrCountDecalage == 0)
                    {
                        lstTachesFiltrees = (dsTache1.TACHERow[])dsTache.TACHE.Select(strFiltre, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);
                    }
                    else
                    {
                        // deuxieme passe on prend les taches à partir d'un temps donné
                        string strFiltreS;
                        strFiltreS = strFiltre;
                        // Repeat passes add a lower bound, dteFin_i, on the start date to the
                        // first pass's filter.
                        strFiltreS += " AND " + this.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + " >=  " + SqlTools.PrepareDate(dteFin_i);
                        lstTachesFiltrees = (dsTache1.TACHERow[])dsTache.TACHE.Select(strFiltreS, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);
                    }


                    // The rebuild follows the same order as the first pass. An empty result
                    // returns 0 before the second alert update, the messages and the history
                    // flush.
                    lngTacheRefDate = f_IndusTaches_NonChevauchement_Remplit_Tableau_Taches(ref stcRessource, ref lstTachesFiltrees, ref stcTache, p_Histo, lngTacheRefDate);
                    if (stcRessource.NbTaches == 0)
                        return 0;

                    f_IndusTaches_NonChevauchement_Controle_Taches_Verrouillees(ref stcRessource, ref stcTache, p_verifLock);

                    f_IndusTaches_NonChevauchement_Remplit_Tableaux_Speciaux(ref stcRessource, ref stcTache);

                    // The unlocked-task tracking flag is cleared at each pass.
                    _blnTachedeverrouillee = false;    // Initialisation du suivi de tache déverrouillée
                    stcRessource.DateFin = lngTacheRefDate; // Par défaut la date de fin cherchée est la date de début des tâches non commencées à modifier dans le tableau

                    stcRessource.NumDeadLine = 0;
                    stcRessource.NumEnded = 0;
                    stcRessource.NumStarted = 0;
                    // The last end dates of finished, started and locked tasks are cleared, so
                    // this pass's comparisons do not reuse the previous pass's values.
                    stcRessource.dteFinTerminee = DateTime.MinValue;
                    stcRessource.dteFinCommencee = DateTime.MinValue;
                    stcRessource.dteFinVerrouillee = DateTime.MinValue;

                    // _blnPasseDeux true marks these passes for the helpers.
                    _blnPasseDeux = true;

                    // On joue la seconde passe
                    int loopTo1 = stcRessource.NbTaches - 1;
                    for (intK = 0; intK <= loopTo1; intK++)
                    {
                        w_NTache = stcRessource.Ordo[intK];
                        // Sauf la première
                        if (!_Decalage & stcRessource.Ordo.Length > intK + 1)
                        {
                            intOrdoSuivant = stcRessource.Ordo[intK + 1];
                            // On saute si la prochaine démarre après la fin de cette tache. ça marche aussi pour une tache verrouillée.
                            if (stcTache[intOrdoSuivant].DateDebut >= stcTache[w_NTache].DateFin)
                            {
                                stcRessource.DateFin = stcTache[w_NTache].DateFin;
                                continue;
                            }
                        }

                        // Calcul initial de la durée de la tache courante
                        // Sauvegardde avant, il peut y avoir des calculs qui modifient la date de début
                        intNumPred = stcTache[w_NTache].NumPred;

                        // Calcul d'une seconde 
                        if (stcTache[w_NTache].DateDebut.Second > 0)
                        {
                            stcTache[w_NTache].DateDebut = stcTache[w_NTache].DateDebut.AddSeconds(-stcTache[w_NTache].DateDebut.Second).AddMinutes(1);
                            stcTache[w_NTache].DateFin = this.Chrono.Calendrier_CalculerDateFin(stcTache[w_NTache].DateDebut,
                                                                                        stcTache[w_NTache].Duree, stcTache[w_NTache].Calendar);
                        }

                        // Unlike the first pass, the finished and started results become the
                        // cursor directly, with no pull-back and no maximum.
                        if (stcTache[w_NTache].Terminer)
                        {
                            stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TT(ref stcRessource, ref stcTache, w_NTache);
                            stcRessource.dteFinTerminee = stcRessource.DateFin;
                        }
                        else if (stcTache[w_NTache].Commencer)
                        {
                            stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TC(ref stcRessource, ref stcTache, w_NTache);
                            stcRessource.dteFinCommencee = stcRessource.DateFin;
                        }
                        else if (stcTache[w_NTache].Verrouillee && !stcTache[w_NTache].blnAlerte)
                        {
                            stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TV(ref stcRessource, ref stcTache, w_NTache);
                            stcRessource.dteFinVerrouillee = stcRessource.DateFin;
                        }
                        else if (stcTache[w_NTache].Verrouillee && stcTache[w_NTache].blnAlerte)
                        {
                            if (f_Controle_Tache_Verrouillee_Suivante(ref stcRessource, ref stcTache, w_NTache))
                            {
                                stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TNC(ref stcRessource, ref stcTache, w_NTache);
                            }
                            else
                            {
                                stcRessource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TV(ref stcRessource, ref stcTache, w_NTache);
                                stcRessource.dteFinVerrouillee = stcRessource.DateFin;
                            }
                        }
                        else
                        {
                            // A not-started task never moves the cursor backwards: the later of
                            // the helper result and the current cursor is kept.
                            stcRessource.DateFin = DateTimeTools.GetMaxDate(f_IndusTaches_NonChevauchement_Traitement_TNC(ref stcRessource, ref stcTache, w_NTache), stcRessource.DateFin);
                        }

                        if (stcTache[w_NTache].NumPred == w_NTache)
                            stcTache[w_NTache].NumPred = -1;

                        // Tasks without a predecessor get new dates through
                        // f_Calcul_Nouvelles_Dates with 0 as the last argument.
                        if (stcTache[w_NTache].NumPred == -1)
                        {
                            this.f_Calcul_Nouvelles_Dates(ref stcRessource, ref stcTache, w_NTache, 0);
                        }

                        // On ne recalcule la durée en fonction des conditions de charge que si la tâche n'est pas placée au plus tôt, soit qu'elle 
                        // n'a pas le même n° de prédecesseur soit qu'il n'y a pas de prédécesseur du tout... ou qu'elle a déjà été recalculée
                        if (intNumPred != stcTache[w_NTache].NumPred || !this.SysRegistre.Mode_Aide_Planification || tableauRecalc.Contains(w_NTache))
                        {
                            // On a un changement de numéro de début
                            if (claGlobalInfo.ModeTrace)
                            {
                                swCalculTime.Start();
                            }

                            if (this.f_Calcul_Temps_Reglage_Methode_Calcul(ref stcTache, w_NTache))
                            {
                                var dteFin = this.Chrono.Calendrier_CalculerDateFin(stcTache[w_NTache].DateDebut, stcTache[w_NTache].Duree, stcRessource.Calendar);

                                stcTache[w_NTache].DateFin = dteFin;
                                stcRessource.DateFin = dteFin;
                                // Ajout du recalcul au tableau le cas échéant
                                if (w_NTache != FirstRecalc && tableauRecalc.FirstOrDefault(T => T == w_NTache) == 0)
                                {
                                    FirstRecalc = w_NTache;
                                    tableauRecalc[intNbTacherecalc] = w_NTache;
                                    intNbTacherecalc++;
                                }
                            }

                            if (claGlobalInfo.ModeTrace)
                            {
                                swCalculTime.Stop();
                            }
                        }

                        if (claGlobalInfo.ModeTrace)
                        {
                            swCheckTime.Start();
                        }
                        if (f_IndusTaches_NonChevauchement_Mise_A_Jour_Enregistrement(ref stcRessource, ref stcTache, w_NTache, p_verifLock, p_Alertes))
                        {
                            if (lngKOrdo == -1) // Premier recalcul
                            {
                                lngKOrdo = intK;
                                dteFin_i = stcTache[intK].DateDebut;
                            }
                            // Ajout du recalcul au tableau le cas échéant
                            if (w_NTache != FirstRecalc && tableauRecalc.FirstOrDefault(T => T == w_NTache) == 0)
                            {
                                FirstRecalc = w_NTache;
                                tableauRecalc[intNbTacherecalc] = w_NTache;
                                intNbTacherecalc++;
                            }
                        }
                        if (claGlobalInfo.ModeTrace)
                        {
                            swCheckTime.Stop();
                        }
                    }
                }
                while (!(!_Decalage || chrCountDecalage >= 10));
            }

            if (claGlobalInfo.ModeTrace)
            {
                swCountTime.Stop();
                _oBag.AjouterJournalEtTrace("Non chevauchement - nombre boucles : " + chrCountDecalage.ToString(), 0);
                _oBag.AjouterJournalEtTrace("Non chevauchement - Deuxième boucle " + swCountTime.Elapsed.ToString(), 0);
                _oBag.AjouterJournalEtTrace("Non chevauchement - Dont temps de mise à jour  " + swCheckTime.Elapsed.ToString(), 0);
                _oBag.AjouterJournalEtTrace("Non chevauchement - Dont temps de calculs " + swCalculTime.Elapsed.ToString(), 0);
                swCountTime.Start();
            }


            // When no record changed, lngKOrdo is set to 0.
            if (lngKOrdo == -1)
            {
                lngKOrdo = 0;
            }
            // Mise à jour des alertes sur les dates au plus tot
            f_IndusTaches_NonChevauchement_MAJ_Alertes(ref stcTache, ref stcRessource, tableauRecalc, p_Alertes);

            if (claGlobalInfo.ModeTrace)
            {
                swCountTime.Stop();
                _oBag.AjouterJournalEtTrace("Non chevauchement - Mise à jour des alertes " + swCountTime.Elapsed.ToString(), 0);
                swCountTime.Start();
            }

            // Parcours des tâches en alerte pour les déverrouiller puis les déplanifier le cas échéant
            // On obtient le message d'alerte si des taches sont deverrouillees...
            bool blnTraite = false;
            // Each id is reloaded through the Factory; an id that fails to load adds nothing to
            // the message. The header line is written once, for the first task that loads.
            foreach (long item in _lstTachesDeverrouillees)
            {
                int i;
                if (claAppGestionTache.Factory(this, item, out claAppGestionTacheTmp, true))
                {
                    if (!blnTraite)
                    {
                        blnTraite = true;
                        _strMessageAvant += _oBag.Local.GetText(Asy.Id_Res, "_#1567", "Des tâches ont été déverrouillées car elles chevauchaient une tâche commencée ou verrouillée :") + Environment.NewLine;
                    }

                    // Ajout d'une alerte d'informative pour la notification de déverrouillage
                    var objNouvelHisto = new claAppHistorique();
                    bool blnAlerte = false;
                    // The notification alert is added only when the registry setting is on and
                    // Ajouter_Alerte returns true. The new alert is then recorded in the history,
                    // and an entry the history refuses is disposed.
                    if (this.SysRegistre.Active_Alerte_Notification_Verou_Chevauchement && claAppGestionTacheTmp.Alertes.Ajouter_Alerte(
                        eFamille_Alerte.Notifications_Incoherence,
                        eClasse_Alerte.Notification,
                        eNumero_Alerte.NCT_Notification_Unlock,
                        0,
                        claAppGestionTacheTmp.Date_Debut_Tache,
                        claAppGestionTacheTmp.Date_Fin_Tache,
                        ref blnAlerte))
                    {
                        // Ajout dans l'historique
                        objNouvelHisto.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, claAppGestionTacheTmp.Alertes.Dernier_Ajouter.Enregistrement);
                        if (!this.Historique.Ajouter_Element(objNouvelHisto))
                        {
                            objNouvelHisto.Dispose();
                            objNouvelHisto = null;
                        }
                    }

                    // Each line reads the localized task label with "#" and the identifier, an ERP
                    // id part when one is set, then the localized "à" and the start date in the
                    // culture's short date pattern followed by 24-hour HH:mm.
                    _strMessageAvant += _oBag.Local.GetText(Asy.Id_Res, "_#0113", "Tâche") + " : #" + claAppGestionTacheTmp.Identifiant.ToString();
                    if (!string.IsNullOrWhiteSpace(claAppGestionTacheTmp.Identifiant_ERP))
                    {
                        _strMessageAvant += " ( ID ERP : " + claAppGestionTacheTmp.Identifiant_ERP.ToString() + " ) ";
                    } else 
                    {
                        _strMessageAvant += " ";
                    }
                    _strMessageAvant += _oBag.Local.GetText(Asy.Id_Res, "_#1281", "à") + " " + claAppGestionTacheTmp.Date_Debut_Tache.ToString(CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern + " HH':'mm") + Environment.NewLine;

                    // Mise à jour
                    i = -1;
                    // The task is saved only when Valider, called with i set to -1, returns true.
                    if (claAppGestionTacheTmp.Valider(ref i)) claAppGestionTacheTmp.EnregistrerFull(true, true);
                }
            }

            // Deplanifier les tâches qui sont en alerte
            blnTraite = false;
            // Unplanned tasks follow the same pattern. Their header is separated from any earlier
            // text by an empty line, and each alert depends on its own registry setting.
            foreach (long item in _lstTachesDeplanifiees)
            {
                int i;
                if (claAppGestionTache.Factory(this, item, out claAppGestionTacheTmp, true))
                {
                    // Ajout d'une alerte d'informative pour la notification de déplanification
                    var objNouvelHisto = new claAppHistorique();

                    if (!blnTraite)
                    {
                        blnTraite = true;
                        if (!string.IsNullOrWhiteSpace(_strMessageAvant)) _strMessageAvant += Environment.NewLine;
                        _strMessageAvant += _oBag.Local.GetText(Asy.Id_Res, "_#1568", "Des tâches ont été déplanifiées car elles chevauchaient une tâche commencée ou verrouillée :") + Environment.NewLine;
                    }

                    // La notification n'est ajoutée que si le paramètre l'active
                    if (this.SysRegistre.Active_Alerte_Notification_Tache_Deplanifiee)
                    {
                        bool blnAlerte = false;
                        if (claAppGestionTacheTmp.Alertes.Ajouter_Alerte(
                                                                eFamille_Alerte.Notifications_Incoherence,
                                                                eClasse_Alerte.Notification,
                                                                eNumero_Alerte.NCT_Notification_UnPlanif,
                                                                0,
                                                                claAppGestionTacheTmp.Date_Debut_Tache,
                                                                claAppGestionTacheTmp.Date_Fin_Tache,
                                                                ref blnAlerte))
                        {
                            // Ajout dans l'historique
                            objNouvelHisto.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, claAppGestionTacheTmp.Alertes.Dernier_Ajouter.Enregistrement);
                            if (!this.Historique.Ajouter_Element(objNouvelHisto))
                            {
                                objNouvelHisto.Dispose();
                                objNouvelHisto = null;
                            }
                        }
                    }

                    _strMessageAvant += _oBag.Local.GetText(Asy.Id_Res, "_#0113", "Tâche") + " : #" + claAppGestionTacheTmp.Identifiant.ToString();
                    if (! string.IsNullOrWhiteSpace(claAppGestionTacheTmp.Identifiant_ERP)) {
                        _strMessageAvant += " ( ID ERP : " + claAppGestionTacheTmp.Identifiant_ERP.ToString() + " ) ";
                    } else 
                    {
                        _strMessageAvant += " ";
                    }
                    _strMessageAvant += _oBag.Local.GetText(Asy.Id_Res, "_#1281", "à") + " " + claAppGestionTacheTmp.Date_Debut_Tache.ToString(CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern + " HH':'mm") + Environment.NewLine;
                    i = -1;
                    if (claAppGestionTacheTmp.Valider(ref i)) claAppGestionTacheTmp.EnregistrerFull(true, true);
                }
            }

            if (claGlobalInfo.ModeTrace)
            {
                swCountTime.Stop();
                _oBag.AjouterJournalEtTrace("Non chevauchement - Mise à jour " + swCountTime.Elapsed.ToString(), 0);
                swCountTime.Start();
            }

            // Enregistrement de l'historique des modifications
            foreach (claAppHistorique objHistorique in _tabHistoModifNCT.Values)
            {
                if (!this.Historique.Ajouter_Element(objHistorique))
                {
                    if (objHistorique != null)
                    { objHistorique.Dispose(); }
                }
            }
            // The message is shown once, when any task was unlocked or unplanned. Its header names
            // a machine for industrial planning and a resource otherwise, and _blnAControler is
            // set.
            if (!string.IsNullOrEmpty(_strMessageAvant))
            {
                string strMessageAvant = string.Empty;
                if (Type_Planning == eTypePlanning.Industrie)
                {
                    strMessageAvant = _oBag.Local.GetText(Asy.Id_Res, "_#1569", "Sur la machine : %1", rowRessource.COD_RESSOURCE + " - " + rowRessource.LIB_RESSOURCE) + Environment.NewLine;
                }
                else
                {
                    strMessageAvant = _oBag.Local.GetText(Asy.Id_Res, "_#1570", "Sur la ressource : %1", rowRessource.COD_RESSOURCE + " - " + rowRessource.LIB_RESSOURCE) + Environment.NewLine;
                }
                f_Afficher_Message(strMessageAvant + Environment.NewLine + _strMessageAvant, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Information);
                _blnAControler = true;
            }

            // The change history dictionary is emptied only here, so the early returns leave its
            // entries in place.
            _tabHistoModifNCT.Clear();
            if (claGlobalInfo.ModeTrace)
            {
                swCountTime.Stop();
                _oBag.AjouterJournalEtTrace("Non chevauchement - Fin de la procédure " + swCountTime.Elapsed.ToString(), 0);
                _oBag.AjouterJournalEtTrace("---------", 0);
            }
            return 0;
        }

        #endregion

        #endregion
    }

    #endregion
}
