/*
 * Detects and corrects precedence cycles in an industrial task schedule, and keeps each task's
 * alert collection in step with the result. The cycle routines work on parallel arrays of task and
 * resource records. Successors are indices into the task array, and each resource's Ordo array
 * lists task indices in execution order, with each task's Position mirroring its slot. The alert
 * helpers load a task's collection into the shared _oAlertes field, change it and pass a
 * forced-save flag. Callers then add a claModifTache entry to ColModifTache for each task they
 * changed. Because _oAlertes is overwritten by every load, the helpers that use it reload it first
 * instead of relying on an earlier load.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.InteropServices;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    /// <summary>Classe regroupant les méthodes généralistes de DirectPlanning</summary>
    public partial class ClaAppPlanning : claAppRoot
    {
        #region " Fonction(s) et/ou Sub(s) Indus Tâche "

        /// <summary>
        /// Correction des cycles détectés
        /// </summary>
        ///
        /// <remarks>#3353 Le 15/03/2010 (v4.1))</remarks>
        /// <remarks>#3392 Le 24/05/2010 (v4.1))</remarks>
        /// <remarks>#3575 Le 28/07/2010 (v4.1))</remarks>
        private bool f_IndusTache_Correction_Cycles(ref TYPE_SURRESSOURCE[] p_SRessource, int p_NbSRessources, ref TYPE_SURTACHE[] p_tabTache, int p_NbTaches)
        {
            // Pushes each successor that overlaps its predecessor's initial dates further down its
            // resource's Ordo. Only the Init dates are read and none of them is rewritten, so the
            // outcome depends only on the starting plan and on the order of the swaps. The method
            // reports false on every path; its effect lies in the reordered Ordo and Position
            // values.
            var bln_return = false;

            int i, j, k;

            //'Init Dispo des machines sur les Taches
            for (i = 0; i < p_NbTaches; i++)
            {
                // Clearing every flag first means that, at step i of the next loop, only tasks 0
                // to i carry the DispoMachine mark.
                p_tabTache[i].DispoMachine = false;
            }

            //'Pour chaque TACHE on vérif que l'on a pas de TACHE qui recouvre des TACHES précédentes
            for (i = 0; i < p_NbTaches; i++)
            {

                // ReleaseTim2 is restored from its initial value before this task's successors are
                // checked; nothing else in this method reads it.
                p_tabTache[i].DispoMachine = true;
                p_tabTache[i].ReleaseTim2 = p_tabTache[i].ReleaseTim2Init;

                //'On parcourt les successeurs
                for (k = 0; k < p_tabTache[i].NbSuccesseurs; k++)
                {
                    // j is an index into p_tabTache, and DureeLienS[k] is the lag of this same
                    // link k.
                    j = p_tabTache[i].Successeur[k];

                    // Only a successor that starts before this task's initial end is handled; a
                    // successor already starting at or after that end is left alone, whatever the
                    // lag.
                    if ((p_tabTache[i].DateFinInit) > p_tabTache[j].DateDebutInit)
                    {
                        // When the successor even starts before this task, the lag is ignored and
                        // the successor is pushed past this task's initial end.
                        if ((p_tabTache[i].DateDebutInit) > p_tabTache[j].DateDebutInit)
                        {
                            f_Decale_Tache_Resource(ref p_SRessource, ref p_tabTache, j, p_tabTache[i].DateFinInit);
                        }
                        else
                        {
                            //'Si le lien est sans delai, on tente de décaler la seconde tâche
                            if (p_tabTache[i].DureeLienS[k] == 0)
                            {
                                // With no lag, the release date is simply this task's initial end.
                                f_Decale_Tache_Resource(ref p_SRessource, ref p_tabTache, j, p_tabTache[i].DateFinInit);
                            }
                            else
                            {
                                //'Si le lien est positif
                                if (p_tabTache[i].DureeLienS[k] > 0)
                                {
                                    // A positive lag is added through
                                    // Chrono.Calendrier_AddDuration using the calendar of this
                                    // task's resource, not the successor's.
                                    DateTime dateFinAprDelaiPositif = Chrono.Calendrier_AddDuration(p_tabTache[i].DateFinInit, p_tabTache[i].DureeLienS[k], p_SRessource[p_tabTache[i].Ressource].Calendar);

                                    f_Decale_Tache_Resource(ref p_SRessource, ref p_tabTache, j, dateFinAprDelaiPositif);
                                }
                                else //'Si le lien est négatif
                                {
                                    // A negative lag moves the release date before this task's
                                    // end, which can leave room for the overlap.
                                    DateTime RelDep = Chrono.Calendrier_AddDuration(p_tabTache[i].DateFinInit, p_tabTache[i].DureeLienS[k], p_SRessource[p_tabTache[i].Ressource].Calendar);

                                    // The successor is moved only if the shifted date is still
                                    // after its start. For example, with this task ending at 10:00
                                    // and a lag that brings the date back to 09:00, a successor
                                    // starting at 09:30 stays put, while one starting at 08:30 is
                                    // pushed.
                                    if (RelDep > p_tabTache[j].DateDebutInit)
                                    {
                                        f_Decale_Tache_Resource(ref p_SRessource, ref p_tabTache, j, RelDep);
                                    }
                                }
                            }
                        }
                    }
                }//'Fin For k
            }//'Fin For i

            return bln_return;
        }

        /// <summary>
        /// Déplace les taches entre elles
        /// Algorithme pour tester les déplacements de tâches sur l'ordonnancement des ressources/tâches
        /// </summary>
        private bool f_Decale_Tache_Resource(ref TYPE_SURRESSOURCE[] p_SRessource, ref TYPE_SURTACHE[] p_tabTache, int p_NumTache, DateTime p_DateRelease)
        {
            //'Si la TACHE s'execute trop tot alors on échange sont ordo avec la TACHE suivante
            int intRessource = p_tabTache[p_NumTache].Ressource;
            // Moves the task down its resource's order one slot at a time, swapping it with the
            // next task as long as that task's initial end is earlier than p_DateRelease. Example:
            // Ordo [5, 8, 2] with NbTaches 3, task 5 and a release of 10:00. Task 8 ends at 09:00,
            // so the order becomes [8, 5, 2]; task 2 ends at 11:00, so the walk stops there.
            // Always returns true.
            int i;

            // A task absent from the Ordo leaves this at 0, so the walk then starts from the first
            // slot.
            int intNumPosition = 0;

            //'Recherche de la position de la TACHE concernée par la date de relaché
            for (i = 0; i <= (p_SRessource[intRessource].Ordo.Length - 1); i++)
            {
                // The search covers the whole Ordo array, not just the first NbTaches slots, and
                // stops at the first match.
                if (p_SRessource[intRessource].Ordo[i] == p_NumTache)
                {
                    intNumPosition = i;
                    break;
                }
            }

            int NumTacheOrdo;
            // Max is the resource's task count: the slots of Ordo past it are unused.
            int Max = p_SRessource[intRessource].NbTaches;

            do
            {
                //'On récupère le N° de la TACHE courante
                NumTacheOrdo = p_SRessource[intRessource].Ordo[intNumPosition];

                // The walk stops at the resource's last task.
                if (intNumPosition >= Max - 1) break;//Fin de procédure

                // The neighbour's initial end, not a recomputed one, decides the swap; a neighbour
                // ending exactly at the release date stops the walk.
                int NextNumTacheOrdo = p_SRessource[intRessource].Ordo[intNumPosition + 1];

                //'_##_ Le 19/07/2016 : Test DateFinInitiale (qui est donc à la position N°Ordo) __ Meilleur?
                if (p_tabTache[NextNumTacheOrdo].DateFinInit >= p_DateRelease) break; //Fin de procédure

                //'On interverti les tâches
                p_SRessource[intRessource].Ordo[intNumPosition] = NextNumTacheOrdo;
                // Both Position fields are updated along with the Ordo swap, because
                // f_IndusTache_CAP_AfficherCycles reads Position to find a task's next neighbour
                // on the resource.
                p_tabTache[NextNumTacheOrdo].Position = intNumPosition;

                p_SRessource[intRessource].Ordo[intNumPosition + 1] = NumTacheOrdo;
                p_tabTache[NumTacheOrdo].Position = intNumPosition + 1;

                // The same task keeps sinking towards the end while the next neighbour ends
                // before the release date.
                intNumPosition = intNumPosition + 1;
            }
            while (true);

            return true;
        }

        //'***********************************************************
        //'Recherche les taches qui peuvent provoquer un cycle,
        //'>>> Détermine une liste de tâche comportant une erreur.
        //'***********************************************************
        //'Le 06/10/2008
        private List<dsTache1.TACHERow> f_IndusTache_CAP_DetecterDeplacementImpossible(ref TYPE_SURRESSOURCE[] p_SRessource, int p_NbSRessources, TYPE_SURTACHE[] p_tabTache, int p_NbTaches, int p_NumTache, DateTime p_date)
        {
            // Breadth-first walk from p_NumTache. The start task is set to begin at p_date; then
            // each queued task's end is recomputed and its unstarted successors are pushed to
            // start no earlier than that end plus the link lag. A successor is returned, and
            // explored in turn, only when it has TestDeadLine set and its predecessor's new end
            // passes its ReleaseTime. Other successors get new dates, but the walk does not follow
            // them.
            int[] intTabControle;
            int j, p, r;
            string StrCalendar;

            List<dsTache1.TACHERow> oListRowTaches = new List<dsTache1.TACHERow>();

            // Queue of task indices: cnt is the read position and cntTache the write position, so
            // the walk ends when the reader catches up with the writer.
            intTabControle = new int[p_NbTaches + 1]; //'Tableau des taches en supplément

            var cnt = 0;
            int cntTache = 0;

            intTabControle[cntTache] = p_NumTache;
            cntTache = cntTache + 1;

            // The start task's date is set to p_date even when it is locked, unlike the successors
            // below.
            p_tabTache[p_NumTache].DateDebut = p_date;

            // A started task is never returned, but it is still queued so that its successors are
            // checked.
            if (!p_tabTache[p_NumTache].Commencer)
            {
                oListRowTaches.Add(p_tabTache[p_NumTache].RowTache);
            }

            // Any exception ends the walk silently, and the rows gathered up to that point are
            // returned.
            try
            {
                //'------------------------------------------------
                //'Vérification des taches précédantes et suivantes
                //'------------------------------------------------
                while (cnt < cntTache)
                {
                    p = intTabControle[cnt];
                    cnt = cnt + 1;

                    // This uses the task's own calendar, not its resource's calendar as
                    // f_IndusTache_Correction_Cycles does.
                    StrCalendar = p_tabTache[p].Calendar;

                    // The end is computed from the start and DureeInit, written back to the task,
                    // and used for every successor below.
                    p_tabTache[p].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTache[p].DateDebut, p_tabTache[p].DureeInit, StrCalendar);

                    //'On parcourt les successeurs "LOGIQUES"
                    for (r = 0; r <= p_tabTache[p].NbSuccesseurs - 1; r++)
                    {
                        j = p_tabTache[p].Successeur[r];

                        // Started successors are neither moved nor queued.
                        if (!p_tabTache[j].Commencer)
                        {
                            int dureeLien = 0;
                            DateTime ReleaseTime;

                            // A zero or positive lag is added as plain clock minutes with
                            // AddMinutes, without any calendar. For example, a 30-minute lag from
                            // a 16:45 end gives 17:15, whatever the working hours.
                            if (p_tabTache[p].DureeLienS[r] >= 0)
                            {
                                ReleaseTime = p_tabTache[p].DateFin.AddMinutes(p_tabTache[p].DureeLienS[r]);
                            }
                            else
                            {
                                //'#4577 - Double passage pour déterminer si la date fin réel est dans un "Trou Horaire" !
                                claAppChronoDP.HeureEte_ValideDateByRef(ref p_tabTache[p].DateFin);

                                // A negative lag goes back along the predecessor's calendar, after
                                // DateFin has been passed by reference to
                                // claAppChronoDP.HeureEte_ValideDateByRef, which can rewrite the
                                // stored end.
                                ReleaseTime = Chrono.Calendrier_AddDuration(p_tabTache[p].DateFin, p_tabTache[p].DureeLienS[r], p_tabTache[p].Calendar);

                                //'#4577 - Préparation du PlaceHolder
                                //'#4577 - Retraitement du PlaceHolder A-1 pour éviter les profils
                                //'#3022 Retraitement du PlaceHolder A-1 pour éviter les profils
                                if (ReleaseTime > DateTime.MinValue && ReleaseTime.Equals(Chrono.Calendrier_GetStartOfNextWorktime(ReleaseTime.AddSeconds(-1), p_tabTache[p].Calendar)))
                                {
                                    // The test above holds when ReleaseTime sits exactly on the
                                    // start of a working interval of the predecessor's calendar.
                                    // The release is then moved back by the gap between that start
                                    // and the previous interval border on the successor's
                                    // calendar. For example, a release of 08:00 with a previous
                                    // border at 17:00 the day before loses 15 hours and becomes
                                    // 17:00.
                                    var dateDebutTravail = Chrono.Calendrier_GetStartOfNextWorktime(ReleaseTime.AddSeconds(-1), p_tabTache[p].Calendar);
                                    var dateDebutTravailPrev = Chrono.Calendrier_GetPreviousIntervalBorder(ReleaseTime.AddSeconds(-1), p_tabTache[j].Calendar);
                                    ReleaseTime = ReleaseTime.Subtract(dateDebutTravail.Subtract(dateDebutTravailPrev));
                                }
                            }

                            //' #2013 - Le 16/03/2010 - Si la tache est verrouillée on ne modifie pas la date de debut
                            if (!p_tabTache[j].Verrouillee) p_tabTache[j].DateDebut = DateTimeTools.GetMaxDate(p_tabTache[j].DateDebut, ReleaseTime);

                            //' #2013 - Le 16/03/2010 - Si la tache est verrouillée on ne modifie pas la date de debut
                            if (!p_tabTache[j].Verrouillee) p_tabTache[j].DateDebut = DateTimeTools.GetMaxDate(p_tabTache[j].DateDebut, p_tabTache[p].DateFin).AddMinutes(dureeLien);

                            //'Teste les contraintes des taches vérifiées
                            if (p_tabTache[j].TestDeadLine && (p_tabTache[p].DateFin > p_tabTache[j].ReleaseTime))
                            {
                                // The row is added, and the task queued, once per breaching link,
                                // so a task reached through two such links appears twice.
                                // ReleaseTime in the test is the successor's own field, not the
                                // local release date computed above.
                                oListRowTaches.Add(p_tabTache[j].RowTache);
                                intTabControle[cntTache] = j;

                                cntTache = cntTache + 1;
                            }
                        }
                    }//'Fin For r
                }
            }
            catch
            {
                //' SI UN PROBLEME APPARAITT LORS DE CETTE VERIF ALORS ON SORT

            }

            return oListRowTaches;
        }


        /// <summary>
        /// Procedure de recherche et d'affichage des cycles
        /// Algorithme pour tester les deplacements sur l'ordonnancement des ressources/taches
        /// </summary>
        private void f_IndusTache_CAP_AfficherCycles(ref TYPE_SURRESSOURCE[] p_SRessource, int p_NbSRessources, ref TYPE_SURTACHE[] p_tabTache, int p_NbTaches)
        {
            // For each task p in turn, walks breadth-first over both its logical successors and
            // the next task on the same resource (Ordo[Position + 1]); reaching p again means p
            // lies on a cycle. The visited flags are cleared for every root, so the work is about
            // n full walks.
            int[] intTabControle;
            int i, p, k, res, pos;

            // n + 1 slots are enough because each task is queued at most once per root: it is
            // marked in DispoMachine when queued, and the root is marked before the walk starts.
            intTabControle = new int[p_NbTaches + 1];

            //'Pour chaque TACHE on vérif que l'on a pas de TACHE qui recouvre des TACHES précédantes
            for (p = 0; p <= (p_NbTaches - 1); p++)
            {
                // DispoMachine serves as the visited flag of this walk, so it is cleared for all
                // tasks before each root.
                for (i = 0; i <= (p_NbTaches - 1); i++)
                {
                    p_tabTache[i].DispoMachine = false;
                }

                // The root is marked first so that no edge re-queues it; returning to it is
                // detected by comparing with p instead.
                p_tabTache[p].DispoMachine = true;

                var cnt = 0;
                var cntTache = 0;
                // Once a cycle is recorded for p, later edges of the same walk no longer try to
                // remove the alert.
                var blnCycleDetecte = false;

                intTabControle[cntTache] = p;
                cntTache = cntTache + 1;

                while (cnt < cntTache)
                {
                    i = intTabControle[cnt];
                    cnt = cnt + 1;
                    res = p_tabTache[i].Ressource;
                    // Position must match the task's slot in its resource's Ordo, as kept by
                    // f_Decale_Tache_Resource, for the resource edge below to point at the right
                    // neighbour.
                    pos = p_tabTache[i].Position;

                    //'On parcourt les successeurs "Logique"
                    for (k = 0; k <= p_tabTache[i].NbSuccesseurs - 1; k++)
                    {
                        int TacheSuivante = p_tabTache[i].Successeur[k];

                        if (TacheSuivante == p)
                        {
                            //'Erreur cycle détecté
                            if (SysRegistre.Active_Alerte_Erreur_Cycle && !p_tabTache[p].Commencer)
                            {
                                // The alert is raised only when the registry switch is on and p
                                // has not started. NUM_ALERTE_CYCLE is set to 3, the value that
                                // f_IndusTache_SetAlerte_Cycle keeps.
                                blnCycleDetecte = true;
                                p_tabTache[p].RowTache.NUM_ALERTE_CYCLE = 3;
                                bool alerteDejaPresente = false;

                                // The alert is added with forced saving, and the task is then
                                // listed in ColModifTache.
                                Ajoute_AlerteTache(p_tabTache[p].RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, true, ref alerteDejaPresente);

                                var oModifTache = new claModifTache(p_tabTache[p].RowTache.ID_TACHE);
                                oModifTache.ModifAlerte = true;
                                ColModifTache.Add(oModifTache);
                            }

                        }//'Fin si TacheSuivante = P
                        else
                        {
                            // Every edge that does not return to p tries to remove the alert
                            // again, unless a cycle has already been reported on this walk.
                            if (!blnCycleDetecte && Supprime_AlerteTache(p_tabTache[p].RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                            {
                                // The task is listed only when Supprime_AlerteTache reported a
                                // change.
                                var oModifTache = new claModifTache(p_tabTache[p].RowTache.ID_TACHE);
                                oModifTache.ModifAlerte = true;
                                ColModifTache.Add(oModifTache);
                            }
                        }


                        // A task is queued only the first time it is reached in this walk.
                        if (!p_tabTache[TacheSuivante].DispoMachine)
                        {
                            p_tabTache[TacheSuivante].DispoMachine = true;
                            intTabControle[cntTache] = TacheSuivante;
                            cntTache = cntTache + 1;
                        }
                    }//'Fin du For k

                    // A task in the last used slot of its resource has no resource successor;
                    // NbTaches, not the Ordo length, bounds the slots.
                    if (pos < p_SRessource[res].NbTaches - 1)
                    {
                        //'On met à TRUE les disponibilités des machines pour les taches suivantes sur les machines en cours
                        int TacheSuivante = p_SRessource[res].Ordo[pos + 1];

                        // Reaching p along the resource order counts as a cycle just as a logical
                        // link does, and raises the same alert.
                        if (TacheSuivante == p)
                        {
                            //06.10.2008
                            //'Erreur cycle détecté
                            if (SysRegistre.Active_Alerte_Erreur_Cycle && !p_tabTache[p].Commencer)
                            {
                                blnCycleDetecte = true;
                                p_tabTache[p].RowTache.NUM_ALERTE_CYCLE = 3;
                                bool alerteDejaPresente = false;

                                Ajoute_AlerteTache(p_tabTache[p].RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, true, ref alerteDejaPresente);

                                var oModifTache = new claModifTache(p_tabTache[p].RowTache.ID_TACHE);
                                oModifTache.ModifAlerte = true;
                                ColModifTache.Add(oModifTache);
                            }

                        }//'Fin si TacheSuivante = P
                        else
                        {
                            if (!blnCycleDetecte && Supprime_AlerteTache(p_tabTache[p].RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                            {
                                var oModifTache = new claModifTache(p_tabTache[p].RowTache.ID_TACHE);
                                oModifTache.ModifAlerte = true;
                                ColModifTache.Add(oModifTache);
                            }
                        }

                        if (!p_tabTache[TacheSuivante].DispoMachine)
                        {
                            p_tabTache[TacheSuivante].DispoMachine = true;
                            intTabControle[cntTache] = TacheSuivante;
                            cntTache = cntTache + 1;
                        }



                    }//'Fin si Pos

                }//'Fin do while
            }//'Fin For P

            intTabControle = null;
        }
        #endregion
        #region " Acces Procedure(s) et/ou Fonction(s) Indus Tache "

        /// <summary>
        /// Actualisation et/ou Remplissage des tables d'alertes
        /// </summary>
        /// <remarks>#2601 - Le 10/03/2010</remarks>
        public void IndusTache_Actualise_Alertes()
        {
            // Runs IndusTache_SetAlerte over every current task row, passing the computed earliest
            // real start (novDate) and latest real finish (oldDate) along with the row's own start
            // and end.
            DateTime novDate, oldDate;

            // Select returns an array of the current rows taken before the loop, so changes to
            // rows during the loop do not disturb the iteration.
            foreach (dsTache1.TACHERow theRow in dsTache.TACHE.Select("", "", DataViewRowState.CurrentRows))
            {
                novDate = f_IndusTache_GetDateDebutPlusTotReelle(theRow);
                oldDate = f_IndusTache_GetDateFinPlusTardReelle(theRow);

                IndusTache_SetAlerte(theRow, novDate, oldDate, theRow.DATE_DEBUT_TACHE, theRow.DATE_FIN_TACHE);
            }
        }

        /// <summary>
        /// Défini si la tache est en retard ou en avance
        /// </summary>
        /// <param name="p_ForceEnregistrement">Ajoute ou Supprime en Force, Sinon attente de l'Enregistrement</param>
        public bool IndusTache_SetAlerte(dsTache1.TACHERow p_rowTache, DateTime p_Date_PlusTot, DateTime p_Date_PlusTard, DateTime p_Date_Debut, DateTime p_Date_Fin, bool p_ForceEnregistrement = true)
        {
            // Both checks always run: the task's own alert check and the marker check are called
            // separately before their results are combined, so a change found by the first does
            // not skip the second. When either reports a change, one claModifTache entry is added
            // for the task.
            claModifTache oModifTache;
            var _blnAction = false;

            claAppGestionTache oGestionTache = new claAppGestionTache(_oBag, this);

            oGestionTache.Lecture_Seule = true;

            if (f_IndusTache_SetAlerte_Tache(p_rowTache, p_Date_PlusTot, p_Date_PlusTard, p_Date_Debut, p_Date_Fin, p_ForceEnregistrement))
            {
                _blnAction = true;
            }

            var _blnAction2 = SetAlerte_Marqueurs(p_rowTache);

            if (_blnAction2)
            {
                _blnAction = true;
            }

            if (_blnAction)
            {
                oModifTache = new claModifTache(p_rowTache.ID_TACHE);
                oModifTache.ModifAlerte = true;
                ColModifTache.Add(oModifTache);
            }

            return _blnAction;
        }

        /// <summary>
        /// Défini l'alerte marqueur
        /// </summary>
        public bool SetAlerte_Marqueurs(dsTache1.TACHERow p_rowTache)
        {
            // Compares each configured reception marker of the task with the current date. A
            // marker row is overdue when it is active, nothing has been received, and its planned
            // reception date is set and already past. Each marker row's alert number becomes 1 or
            // 0, a notification keyed by the marker number is added or removed, and
            // NUM_ALERTE_MARQUEURS becomes 1 if any marker is overdue. Returns true only when a
            // row value changed.
            dsTache1.TACHE_MARQUEURRow _oRow;
            short _intTypeAlerteMarqueur = 0, _intAlerteMarqueurMax = 0;
            bool _blnAction = false;

            var _drwMarqueurs = dsConfigMarqueur.CONFIG_MARQUEUR.GetMarqueursReception(true);
            // With no reception markers configured, only the task's summary is reset to 0, and a
            // change is reported only if it was not already 0.
            if (_drwMarqueurs == null)
            {
                if (p_rowTache.NUM_ALERTE_MARQUEURS != 0)
                {
                    p_rowTache.NUM_ALERTE_MARQUEURS = 0;
                    _blnAction = true;
                }

                return _blnAction;
            }

            foreach (dsConfigMarqueur0.CONFIG_MARQUEURRow _rowMarqueur in _drwMarqueurs)
            {
                _oRow = dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(p_rowTache.ID_TACHE, _rowMarqueur.NUM_MARQUEUR);

                // Markers that are configured but not attached to this task are skipped.
                if (_oRow != null)
                {
                    _intTypeAlerteMarqueur = 0;

                    //'Date Reception est dépassée, le flgactif est toujours à vrai et de plus il n'est pas receptionné
                    if (_oRow.FLAG_ACTIF && _oRow.RECEPTION_ELEMENT == 0 && !_oRow.IsDATE_RECEPTION_PREVUENull() && _oRow.DATE_RECEPTION_PREVUE < SysRegistre.GetDateNow())
                    {
                        _intTypeAlerteMarqueur = 1;

                        // The summary can only be 0 or 1 here, so it is set to 1 on the first
                        // overdue marker and stays there.
                        if (_intAlerteMarqueurMax == 0)
                        {
                            _intAlerteMarqueurMax = _intTypeAlerteMarqueur;
                        }
                    }

                    // The row is rewritten only when its value differs, so an unchanged marker
                    // does not count as a change.
                    if (_oRow.NUM_ALERTE_MARQUEUR != _intTypeAlerteMarqueur)
                    {
                        _oRow.NUM_ALERTE_MARQUEUR = _intTypeAlerteMarqueur;
                        _blnAction = true;
                    }

                    if (_intTypeAlerteMarqueur != 0)
                    {
                        //'Notification : attention la réception est dépassée
                        var _blnRecouvrement = false;

                        // The result of the add is not used; only row changes drive the return
                        // value.
                        if (Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MARQ_Notification_Date_Recep, _rowMarqueur.NUM_MARQUEUR, true, ref _blnRecouvrement))
                        {
                        }
                    }
                    else
                    {
                        // Removal is keyed by the marker number, so each marker has its own
                        // notification alert.
                        Supprime_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MARQ_Notification_Date_Recep, _rowMarqueur.NUM_MARQUEUR, true);
                    }
                }
            }

            // The task summary is compared and written only when at least one marker row changed
            // in this call.
            if (_blnAction)
            {
                if (p_rowTache.NUM_ALERTE_MARQUEURS != _intAlerteMarqueurMax)
                {
                    p_rowTache.NUM_ALERTE_MARQUEURS = _intAlerteMarqueurMax;
                }
            }

            return _blnAction;
        }

        /// <summary>
        /// Ajoute la gestion alerte à la tache si à ne l'a pas déjà
        /// </summary>
        /// <param name="p_ForceEnregistrement">Ajoute ou Supprime en Force, Sinon attente de l'Enregistrement</param>
        public bool Ajoute_AlerteTache(dsTache1.TACHERow p_rowTache, eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_Numero, int p_IdReference, [Optional, DefaultParameterValue(true)] bool p_ForceEnregistrement, ref bool p_DejaPresent)
        {
            // Loads the task's collection into _oAlertes and adds the alert with the task row's
            // start and end dates. ForceEnregistrement is set for the call and put back to false
            // after it. Returns false when loading fails or any exception is raised; otherwise it
            // returns what Ajouter_Alerte reported.
            bool functionReturnValue;
            var _blnAction = false;

            functionReturnValue = false;

            try
            {
                if (Charger_AlerteTache(p_rowTache.ID_TACHE))
                {
                    _oAlertes.ForceEnregistrement = p_ForceEnregistrement;

                    if (_oAlertes.Ajouter_Alerte(p_Famille, p_Classe, p_Numero, p_IdReference, p_rowTache.DATE_DEBUT_TACHE, p_rowTache.DATE_FIN_TACHE, ref p_DejaPresent))
                    {
                        _blnAction = true;
                    }

                    // p_DejaPresent is overwritten here with the collection's flag, after
                    // Ajouter_Alerte may already have set it by reference.
                    p_DejaPresent = _oAlertes.AlerteDejaPresente;

                    _oAlertes.ForceEnregistrement = false;
                }
                else
                {
                    functionReturnValue = false;
                    return functionReturnValue;
                }
            }
            catch
            {
                functionReturnValue = false;
                return functionReturnValue;
            }

            functionReturnValue = _blnAction;
            return functionReturnValue;
        }

        /// <summary>
        /// Supprimer l'alerte de la tache
        /// </summary>
        /// <param name="p_ForceEnregistrement">Ajoute ou Supprime en Force, Sinon attente de l'Enregistrement</param>
        public bool Supprime_AlerteTache(dsTache1.TACHERow p_rowTache, eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_Numero, int p_IdReference, bool p_ForceEnregistrement = true)
        {
            // Same pattern as Ajoute_AlerteTache, for removal: false when the collection cannot be
            // loaded or an exception occurs, otherwise the result of Supprimer_Alerte.
            // p_ForceEnregistrement defaults to true, so callers that omit it get forced saving.
            bool functionReturnValue;
            var _blnAction = false;

            functionReturnValue = false;

            try
            {
                if (Charger_AlerteTache(p_rowTache.ID_TACHE))
                {
                    _oAlertes.ForceEnregistrement = p_ForceEnregistrement;

                    if (_oAlertes.Supprimer_Alerte(p_Famille, p_Classe, p_Numero, p_IdReference))
                    {
                        _blnAction = true;
                    }

                    _oAlertes.ForceEnregistrement = false;
                }
            }
            catch
            {
                functionReturnValue = false;
                return functionReturnValue;
            }

            functionReturnValue = _blnAction;
            return functionReturnValue;
        }

        /// <summary>
        /// Active/Desactive l'alerte de la tache
        /// </summary>
        /// <param name="p_ForceEnregistrement">Ajoute ou Supprime en Force, Sinon attente de l'Enregistrement</param>
        public bool Activer_AlerteTache(dsTache1.TACHERow p_rowTache, eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_Numero, int p_IdReference, bool p_Active, bool p_ForceEnregistrement = true)
        {
            // Same pattern again, switching one alert on or off, identified by family, class,
            // number and reference id.
            bool functionReturnValue;
            var _blnAction = false;

            functionReturnValue = false;

            try
            {
                if (Charger_AlerteTache(p_rowTache.ID_TACHE))
                {
                    _oAlertes.ForceEnregistrement = p_ForceEnregistrement;

                    if (_oAlertes.Activer_Alerte(p_Famille, p_Classe, p_Numero, p_IdReference, p_Active))
                    {
                        _blnAction = true;
                    }

                    _oAlertes.ForceEnregistrement = false;
                }
            }
            catch
            {
                functionReturnValue = false;
                return functionReturnValue;
            }

            functionReturnValue = _blnAction;
            return functionReturnValue;
        }

        /// <summary>
        /// Active/Desactive !!! UN PAQUET d'alerte pour UNE Famille !!!
        /// </summary>
        public bool Activer_Famille_AlerteTache(dsTache1.TACHERow p_rowTache, eFamille_Alerte p_Famille, bool p_Active)
        {
            // Sets Active on every alert of the family returned by getAlertesByFamille, then saves
            // the collection only if Valider accepts it. Returns false only when loading fails or
            // an exception occurs; a rejected validation still returns true, with nothing saved.
            try
            {
                if (Charger_AlerteTache(p_rowTache.ID_TACHE))
                {
                    foreach (claAppGestionTacheAlerte _oAlerte in _oAlertes.getAlertesByFamille(p_Famille, false))
                    {
                        _oAlerte.Active = p_Active;
                    }

                    var int_postSave = -1;
                    if (_oAlertes.Valider(ref int_postSave))
                    {
                        _oAlertes.Enregistrer();
                    }
                }
                else
                {
                    return false;
                }
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Charger les alertes de la tache pour Faire tout type de traitement sur les alertes
        /// </summary>
        public bool Charger_AlerteTache(long p_IdTache)
        {
            // Replaces the shared _oAlertes with a collection built by
            // claAppGestionTacheAlertesCollection.Factory for this task, so any collection loaded
            // earlier is no longer reachable through that field. When Factory throws, the
            // assignment does not happen, _oAlertes keeps its previous value and false is
            // returned.
            try
            {
                _oAlertes = claAppGestionTacheAlertesCollection.Factory(_oBag, this, p_IdTache);
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Suppression des Alertes de Tache pour TOUTES les taches
        /// </summary>
        public bool Supprimer_Toutes_Alertes()
        {
            // Walks the alert rows rather than the tasks, so a task with several alert rows has
            // its collection built once per row. Select returns an array taken before the loop, so
            // the RowState test skips rows that an earlier iteration has left Deleted or Detached.
            try
            {
                // Pour chaque tache chargée en mémoire puis supprimer les alertes existantes
                foreach (dsTache1.TACHE_ALERTESRow _rowAlerteTache in dsTache.TACHE_ALERTES.Select("", "", DataViewRowState.CurrentRows))
                {
                    if (_rowAlerteTache != null)
                    {
                        if (_rowAlerteTache.RowState != DataRowState.Deleted && _rowAlerteTache.RowState != DataRowState.Detached)
                        {
                            // Constitution de la collection d'alertes de la tache consiérée
                            try
                            {
                                // Errors for a single task are swallowed, so the remaining rows
                                // are still processed.
                                _oAlertes = claAppGestionTacheAlertesCollection.Factory(_oBag, this, _rowAlerteTache.ID_TACHE);

                                // Only a collection that reports itself loaded is cleared;
                                // otherwise the shared field is set to null.
                                if (_oAlertes != null && _oAlertes.EstCharger)
                                {
                                    //On supprime toutes les alertes de la tache
                                    _oAlertes.Supprimer();

                                    //On controle si Collection est Valid
                                    var intRetour = -1;
                                    // A failed validation shows an error naming the task and stops
                                    // the whole pass with false, leaving later rows untouched.
                                    if (!_oAlertes.Valider(ref intRetour))
                                    {
                                        f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#1199", "Impossible de supprimer les alertes de la tâche : %1 .", new string[] { _oAlertes.Identifiant_Tache.ToString() }));

                                        return false;
                                    }

                                    //On recupere chaque tache concernée, pour réinitialiser les alertes

                                    claAppGestionTache oAppTache = null;
                                    // When the task manager can be built, its alerts are reset
                                    // before the collection is saved.
                                    if (claAppGestionTache.Factory(this, _oAlertes.Identifiant_Tache, out oAppTache))
                                    {
                                        oAppTache.ReinitialiseAlertes();
                                    }

                                    //On enregistre la collection dans la base
                                    _oAlertes.Enregistrer();

                                    var oModifTache = new claModifTache(_oAlertes.Identifiant_Tache);
                                    oModifTache.ModifAlerte = true;
                                    ColModifTache.Add(oModifTache);
                                }
                                else
                                {
                                    _oAlertes = null;
                                }
                            }
                            catch
                            {
                            }
                        }
                    }
                }
            }
            catch
            {
                // An error outside the per-task handling is shown to the user, but the method
                // still returns true.
                f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#1200", "Erreur lors de la procédure de suppression des alertes", new string[] { }));
            }

            return true;
        }

        /// <summary>
        /// Recalcul des contraintes dates début/fin suite changement délais contrainte externe 
        /// </summary>
        public bool Recalcul_Dates_Contraintes(DateTime p_DteLimite)
        {
            // Re-propagates date constraints for every current task ending at or after p_DteLimite
            // that has a typed earliest start or latest finish. Tasks are taken in ascending order
            // of end date, and each is validated and saved before the next. Any exception stops
            // the pass and returns false.
            var sRequete = string.Empty;
            claAppGestionTache oTache = null;

            try
            {
                // The filter is a DataTable expression: the end-date column name, >=, and the date
                // literal built by SqlTools.PrepareDateTime.
                sRequete = dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName + " >= " + CalreVo.Kernel.SqlTools.PrepareDateTime(p_DteLimite);

                // Tri 
                foreach (dsTache1.TACHERow theRow in (dsTache1.TACHERow[])dsTache.TACHE.Select(sRequete, dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName, DataViewRowState.CurrentRows))
                {
                    // Tasks with neither typed constraint are skipped.
                    if (!theRow.IsDATE_DEBUT_PLUS_TOT_SAISIENull() || !theRow.IsDATE_FIN_PLUS_TARD_SAISIENull())
                    {
                        if (ObvaLio.claAppGestionTache.Factory(this, theRow.ID_TACHE, out oTache))
                        {
                            oTache.PropagerContraintes();

                            var intRetour = -1;
                            if (oTache.Valider(ref intRetour))
                            {
                                // EnregistrerFull runs only when Valider accepts the task; a
                                // rejected task is skipped without error.
                                oTache.EnregistrerFull(false, false);
                            }
                        }
                    }
                }
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Actualisation des alertes pour tâche
        /// </summary>
        public bool Actualise_Toutes_Alertes(DateTime p_Date, bool p_blnNotTerminer, bool p_blnNotAcquitter)
        {
            // Rebuilds the alerts of every task starting at or after p_Date. First all cached
            // collections are cleared. Then each task's existing alerts are deleted and the
            // collection is saved; permanently acknowledged alerts are kept when p_blnNotAcquitter
            // is set. Each check then adds its alerts back (computed, manual, incoming links,
            // memos, markers, resource compatibility, operation mode) before the task is validated
            // and saved.
            bool _blnAction;
            var blnBarre = false;
            var intNbre = 0;
            claModifTache oModifTache;
            var intPostSave = 0;
            var intCnt = 0;
            claAppGestionTacheAlertesCollection oAlerte = null;
            claAppGestionTache oTache = null;

            // Progress is reported only if the progress bar was visible when the pass began.
            if (_oBag.Progression.Visible)
            {
                blnBarre = true;
            }

            // Clearing the cached collections first makes each task load its alerts afresh below.
            Decharge_AlerteTache();

            intNbre = dsTache.TACHE.GetCurrentRowsCount;

            claAppGestionTache theTache = null;
            foreach (dsTache1.TACHERow theRow in (dsTache1.TACHERow[])dsTache.TACHE.Select("", "", DataViewRowState.CurrentRows))
            {
                // Such rows only advance the progress counter.
                if (theRow.RowState == DataRowState.Deleted || theRow.RowState == DataRowState.Detached)
                {
                    // Tache supprimée
                    intCnt += 1;
                }
                else
                {
                    if (ObvaLio.claAppGestionTache.Factory(this, theRow.ID_TACHE, out oTache))
                    {
                        // _blnAction decides whether the task is listed in ColModifTache at the
                        // end. Tasks that start before p_Date, and finished tasks when
                        // p_blnNotTerminer is set, are skipped without counting toward progress.
                        _blnAction = false;

                        //'Date limite de calcul
                        if (p_Date > oTache.Date_Debut_Tache) continue;

                        if (p_blnNotTerminer && oTache.Terminer) continue;

                        //'Etapes :
                        //'- Ces caractéristiques : Actualisation des alertes concernant les caractéristiques de la tache : Toutes les alertes sont effacées puis replacées
                        //'- Ces liens entrants
                        //'- Ces mémos
                        //'- Ces marqueurs
                        oTache.ReinitialiseAlertes();

                        oAlerte = oTache.Alertes;
                        if (oAlerte != null && oAlerte.EstCharger)
                        {
                            // With p_blnNotAcquitter false every alert is deleted; otherwise
                            // alerts flagged Alerte_Acquittee_Permanent survive the reset.
                            if (!p_blnNotAcquitter)
                            {
                                // On supprime toutes les alertes_MODIF
                                oAlerte.Supprimer();
                            }
                            else
                            {
                                //#3443 - Recuperation des alertes acquitées
                                foreach (claAppGestionTacheAlerte oAlerteLecture in oAlerte)
                                {
                                    if (oAlerteLecture != null && oAlerteLecture.EstCharger && !oAlerteLecture.Alerte_Acquittee_Permanent)
                                    {
                                        // On supprime les alertes existantes
                                        oAlerteLecture.Supprimer();
                                    }
                                }
                            }

                            intPostSave = -1;
                            // A validation failure shows an error and returns false at once, so
                            // later tasks are not processed.
                            if (!oAlerte.Valider(ref intPostSave))
                            {
                                f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#1199", "Impossible de supprimer les alertes de la tâche : %1 .", new string[] { oTache.Identifiant.ToString() }));

                                return false;
                            }

                            // On enregistre
                            oAlerte.Enregistrer();

                            _blnAction = true;
                        }

                        // The entry is built for every processed task but is added to
                        // ColModifTache only when _blnAction is set.
                        oModifTache = new claModifTache((int)oTache.Identifiant);

                        intCnt += 1;

                        if (blnBarre)
                        {
                            // Percentage of rows handled so far: with 3 of 8 rows it is 37.5,
                            // which Math.Round turns into 38.
                            _oBag.Progression.ModifierProgression2((short)Math.Round((double)intCnt / (double)intNbre * 100), _oBag.Local.GetText(Asy.Id_Res, "_#1279", "Actualisation des alertes", new string[] { }));
                        }

                        // Computed and position alerts are rebuilt once the deletions are saved.
                        oTache.ReinitialiseAlertes();
                        oTache.Calcul_Alertes(false); //'30/11/2013 #4527
                        oTache.Calcul_Alertes_Position(false);

                        //'Manuelles
                        if ((oTache.Lib_Alerte_Manuelle.Trim().Length > 0))
                        {
                            // A non-blank manual label adds the manual notification; a blank one
                            // only deactivates an existing one instead of removing it.
                            var _blnIdPresent = false;

                            //'Active l'alerte
                            if (oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, ref _blnIdPresent))
                            {
                                _blnAction = true;
                            }
                        }
                        else
                        {
                            //'Desactive l'alerte
                            if (oTache.Alertes.Activer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0, false))
                            {
                                _blnAction = true;
                            }
                        }

                        //'#########################################################
                        //'Les cycles
                        //'#########################################################
                        //'Les status
                        oTache.Num_Alerte_Cycle = 0;

                        //'On met à jour les alertes concernées
                        oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0);

                        // All three cycle alerts are removed and the cycle status is reset to 0
                        // for every processed task; the loop below adds back only the alert for a
                        // same-resource predecessor that starts later. Since _blnAction is then
                        // set unconditionally, every processed task ends up in ColModifTache.
                        oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle_Detecter, 0);

                        oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle, 0);

                        _blnAction = true;
                        //'#########################################################

                        //'#########################################################
                        //'Les liens entrants : un prédécesseur sur la même ressource qui commence après la tâche
                        foreach (claAppGestionLien theLien in oTache.LiensEntrants(false))
                        {
                            // A link that is not loaded, or whose source task cannot be built, is
                            // ignored.
                            if (theLien.EstCharger && ObvaLio.claAppGestionTache.Factory(this, theLien.Identifiant_Source, out theTache, false))
                            {
                                // Resource codes are compared with null treated as empty, so two
                                // tasks without a resource count as being on the same resource.
                                if ((theTache.Code_Ressource ?? "") == (oTache.Code_Ressource ?? "") && theTache.Date_Debut_Tache > oTache.Date_Debut_Tache)
                                {
                                    var _blnIdPresent = false;

                                    if (oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, ref _blnIdPresent))
                                    {
                                        _blnAction = true;
                                    }
                                }
                            }
                        }

                        //'Les Mémos
                        foreach (dsTache1.TACHE_MEMORow rowMemo in oTache.Enregistrement.GetTACHE_MEMORows())
                        {
                            // Each alert-flagged memo adds a notification whose reference id is
                            // the memo's user id.
                            if (rowMemo.FLAG_ALERTE)
                            {
                                //'Ajoute l'alerte mémo si elle n'existe pas
                                var _blnIdPresent = false;

                                if (oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, rowMemo.ID_USER, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, ref _blnIdPresent))
                                {
                                    _blnAction = true;
                                }
                            }
                        }

                        //'Alertes sur les marqueurs
                        if (oTache.ColGestionMarqueurs.SetAlerte_Marqueurs(true))
                        {
                            _blnAction = true;
                        }

                        //'Alerte incompatibilité ressource/tache
                        var s_ressourceIncompatible = string.Empty;
                        var isVerifier = false;
                        // Est_Tache_Compatible fills s_ressourceIncompatible and isVerifier by
                        // reference; only its result is used here.
                        if (!oTache.Ressource.Est_Tache_Compatible(oTache, ref s_ressourceIncompatible, ref isVerifier))
                        {
                            var _blnIdPresent = false;

                            //'Ajoute l'alerte si elle n'existe pas
                            if (oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Incompatible, 0, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, ref _blnIdPresent))
                            {
                                _blnAction = true;
                            }
                        }

                        //'Opération
                        if (oTache.Mode == (short)eMode_Tache.Qte_Heure_Arrondis)
                        {
                            // Tasks in Qte_Heure_Arrondis mode always get the
                            // operation-incompatible alert.
                            var _blnIdPresent = false;

                            //'Ajoute l'alerte si elle n'existe pas
                            if (oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Operation_Incompatible, 0, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, ref _blnIdPresent))
                            {
                                _blnAction = true;
                            }
                        }

                        //#3271 - Recalcul
                        if (oTache.Calcul_Alertes(false))
                        {
                            _blnAction = true;
                        }

                        if (_blnAction)
                        {
                            oModifTache.ModifAlerte = true;
                            ColModifTache.Add(oModifTache);
                        }

                        //'ON FORCE EN LECTURE PROVISOIREMENT
                        if (oTache.Alertes == null)
                        {
                            var blnUI = oTache.EstCharger;
                        }

                        var intRetour = -1;
                        // Each task is validated and, if accepted, saved in full before the next
                        // row; a rejected task is skipped without stopping the pass.
                        if (oTache.Valider(ref intRetour))
                        {
                            oTache.EnregistrerFull(false, false);
                        }
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Acquitement de toutes les alertes
        /// </summary>
        public bool Acquitter_Toutes_Alertes(DateTime p_Date)
        {
            // Marks every active alert of each task starting no later than p_Date as acknowledged,
            // then validates and saves each collection and stores the highest-priority alert
            // number on the task row. The date test is the reverse of Actualise_Toutes_Alertes,
            // which handles tasks starting at or after its date.
            bool _blnAction;
            var _blnBarre = false;
            var _intNbre = 0;
            var _intCnt = 0;
            claAppGestionTacheAlertesCollection _oAlerte = null;

            if (_oBag.Progression.Visible)
            {
                _blnBarre = true;
            }

            // Only current rows are counted and walked, so deleted rows are skipped.
            _intNbre = dsTache.TACHE.GetCurrentRowsCount;

            foreach (dsTache1.TACHERow _rwTache in (dsTache1.TACHERow[])dsTache.TACHE.Select("", "", DataViewRowState.CurrentRows))
            {
                _blnAction = false;

                // For example, with p_Date at noon, a task starting at 11:00 is handled and one
                // starting at 13:00 is skipped.
                if (!(p_Date < _rwTache.DATE_DEBUT_TACHE))
                {
                    // A new collection is built per task through Factory, not through
                    // Charger_AlerteTache, so _oAlertes is left unchanged.
                    _oAlerte = claAppGestionTacheAlertesCollection.Factory(_oBag, this, _rwTache.ID_TACHE);

                    if (_oAlerte != null)
                    {
                        foreach (claAppGestionTacheAlerte _oCurrentAlerte in _oAlerte)
                        {
                            // Inactive alerts keep their acknowledgement state.
                            if (_oCurrentAlerte != null && _oCurrentAlerte.Active)
                            {
                                _oCurrentAlerte.Alerte_Acquittee = true;
                            }
                        }

                        var intRetour = -1;
                        // A failed validation shows an error and stops the pass with false;
                        // Enregistrer has already been called for earlier tasks.
                        if (!_oAlerte.Valider(ref intRetour))
                        {
                            f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#1344", "Impossible d\'acquitter les alertes de la tache < %1 >.", new string[] { _rwTache.ID_TACHE.ToString() }));

                            return false;
                        }

                        _oAlerte.Enregistrer();

                        _blnAction = true;
                    }

                    var oModifTache = new claModifTache(_rwTache.ID_TACHE);

                    _intCnt += 1;

                    if (_blnBarre)
                    {
                        // Same percentage as in Actualise_Toutes_Alertes, rounded from the share
                        // of rows handled so far.
                        _oBag.Progression.ModifierProgression2((short)Math.Round((double)(_intCnt / (double)_intNbre * 100)), _oBag.Local.GetText(Asy.Id_Res, "_#1279", "Actualisation des alertes", new string[] { }));
                    }

                    if (_blnAction)
                    {
                        // NUM_ALERTE_TACHE takes the collection's priority alert only when a
                        // collection was built and saved for the task.
                        _rwTache.NUM_ALERTE_TACHE = (short)_oAlerte.getAlertePrioritaire();
                        oModifTache.ModifAlerte = true;
                        ColModifTache.Add(oModifTache);
                    }
                }
            }

            return true;
        }


        /// <summary>
        /// Déchargement de toutes les collections d'alertes
        /// </summary>
        ///
        /// <remarks>#2307 - Le 25/01/2010</remarks>
        public void Decharge_AlerteTache()
        {
            // Unloads every cached alert collection and empties the cache, then resets the alerts
            // held by each task manager in Collection_Taches.
            if (_oTabAlerteTaches != null)
            {
                foreach (claAppGestionTacheAlertesCollection oColAlerte in _oTabAlerteTaches.Values)
                {
                    oColAlerte.Decharger();
                }

                _oTabAlerteTaches.Clear();
            }

            foreach (claAppGestionTache oTache in Collection_Taches.Values)
            {
                (oTache as claAppGestionTache).ReinitialiseAlertes();
            }
        }


        /// <summary>
        /// FONCTION SETALERTE CYCLE
        /// </summary>
        private bool f_IndusTache_SetAlerte_Cycle(dsTache1.TACHERow p_rowTache)
        {
            // Turns the task's cycle status into alerts. With the registry switch on, a status of
            // 1, 2 or 3 becomes 3 and the displacement alert is added. Any other non-zero status,
            // or any non-zero status while the switch is off, is reset to 0 and all three cycle
            // alerts are removed. A status of 0 is left alone. Returns true whenever the status
            // was acted on, even if it already held 3.
            var _blnAction = false;

            //'Erreur sur les cycles
            if (_oSysRegistre.Active_Alerte_Erreur_Cycle && (p_rowTache.NUM_ALERTE_CYCLE == 1 || p_rowTache.NUM_ALERTE_CYCLE == 2 || p_rowTache.NUM_ALERTE_CYCLE == 3))
            {
                p_rowTache.NUM_ALERTE_CYCLE = 3;
                var _blnIdPresent = false;

                Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, true, ref _blnIdPresent);

                _blnAction = true;
            }
            else if (p_rowTache.NUM_ALERTE_CYCLE != 0)
            {
                p_rowTache.NUM_ALERTE_CYCLE = 0;

                Supprime_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle, 0);
                Supprime_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle_Detecter, 0);
                Supprime_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0);
                _blnAction = true;
            }

            // All cached alert collections are unloaded after every call, whichever branch ran.
            Decharge_AlerteTache();
            return _blnAction;
        }

        #endregion
    }
}
