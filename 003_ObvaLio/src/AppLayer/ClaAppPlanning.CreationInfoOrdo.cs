/*
 * Builds the in-memory scheduling model from the resource, task and link datasets, then orders
 * tasks on each resource and computes their time bounds. CreerRessources makes two resource
 * entries per resource row. CreerTaches uses the resource keys to place each task and append it to
 * that resource's Ordo sequence. CreerLiens matches links to tasks by IdXgantt and fills the
 * predecessor and successor arrays. CalculerSequences chains each resource's tasks through
 * Position, NumPred and NumSucc, which CalculerDeadLines and CorrigerCycles then walk. Because of
 * these dependencies the methods have to run in that order, and all of them share the same arrays
 * and read settings from SysRegistre.
 */
using System;
using System.Collections.Generic;
using System.Data;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Cette classe contient le code principal du planning.
    /// </summary>
    public partial class ClaAppPlanning : claAppRoot
    {
        /// <summary>
        /// création des ressources (surressources) avec calendrier
        /// </summary>
        /// <param name="p_SRessource"></param>
        /// <param name="p_NbSRessources"></param>
        /// <param name="p_DateRef"></param>
        /// <returns>
        /// 0    : 0k
        /// else : erreur
        /// </returns>
        private int f_IndusTache_CAP_CreerRessources(ref TYPE_SURRESSOURCE[] p_SRessource, out int p_NbSRessources, DateTime p_DateRef)
        {
            // Each resource row yields two consecutive entries: the resource on its own calendar,
            // then a twin keyed with " [*]" on "BaseCalendar", which CreerTaches selects for tasks
            // flagged FLAG_TACHE_A_PLANIFIER. The count is twice the table's row count and is
            // taken before the loop, not counted from the entries filled. Example: resources A and
            // B give entries A, "A [*]", B, "B [*]", so p_NbSRessources is 4 and the array has
            // length 5.
            p_NbSRessources = DatasetTools.GetRowCount(_dsRessource.RESSOURCE) * 2;
            p_SRessource = new TYPE_SURRESSOURCE[p_NbSRessources + 1];
            int nbRows;
            int j;

            // Each resource's Ordo and DeadLine arrays are sized from Collection_Taches.Count plus
            // one spare slot, so a single resource could hold every task.
            var nb_tache_sup = Collection_Taches.Count;
            nbRows = 0;

            foreach (dsRessource0.RESSOURCERow row in _dsRessource.RESSOURCE.Rows)
            {
                // Deleted rows are skipped because ADO.NET throws when the current values of a
                // deleted row are read.
                if (row.RowState != DataRowState.Deleted)
                {
                    p_SRessource[nbRows].Key = row.COD_RESSOURCE;
                    p_SRessource[nbRows].NbTaches = 0;
                    // Every resource becomes available at the reference date. CreerTaches may
                    // later push DateDispo back to the end of a task still running at that date.
                    p_SRessource[nbRows].DateDispo = p_DateRef;
                    p_SRessource[nbRows].Calendar = row.COD_CALENDRIER;
                    p_SRessource[nbRows].DateRef = DateTime.MinValue;
                    // These arrays have _NBMAXELEMENT slots, but here and in the other methods
                    // only indexes 0 to 19 are cleared or copied, so _NBMAXELEMENT must be at
                    // least 20.
                    p_SRessource[nbRows].ElementTechInit = new string[_NBMAXELEMENT];
                    p_SRessource[nbRows].ElementTech = new string[_NBMAXELEMENT];

                    for (j = 0; j <= 19; j++)
                    {
                        p_SRessource[nbRows].ElementTechInit[j] = "";
                        p_SRessource[nbRows].ElementTech[j] = "";
                    }

                    p_SRessource[nbRows].Ordo = new int[nb_tache_sup + 1];
                    p_SRessource[nbRows].DeadLine = new int[nb_tache_sup + 1];

                    // nbRows advances twice per row, so entry 2k is a resource and entry 2k+1 is
                    // its " [*]" twin.
                    nbRows++;
                    p_SRessource[nbRows].Key = row.COD_RESSOURCE + " [*]";
                    p_SRessource[nbRows].NbTaches = 0;
                    p_SRessource[nbRows].DateDispo = p_DateRef;
                    // The twin always uses "BaseCalendar", whatever calendar its resource has.
                    p_SRessource[nbRows].Calendar = "BaseCalendar";
                    p_SRessource[nbRows].DateRef = DateTime.MinValue;
                    p_SRessource[nbRows].ElementTechInit = new string[_NBMAXELEMENT];
                    p_SRessource[nbRows].ElementTech = new string[_NBMAXELEMENT];

                    for (j = 0; j <= 19; j++)
                    {
                        p_SRessource[nbRows].ElementTechInit[j] = "";
                        p_SRessource[nbRows].ElementTech[j] = "";
                    }

                    p_SRessource[nbRows].Ordo = new int[nb_tache_sup + 1];
                    p_SRessource[nbRows].DeadLine = new int[nb_tache_sup + 1];

                    nbRows++;
                }
            }
            // No error case exists here, so the result is always 0.
            return 0;
        }

        /// <summary>
        /// La précision minimum par action dans dataspec de DirectPlanning est une minute.
        /// c'est aussi le mode serveur.
        /// </summary>
        /// <param name="p_Date"></param>
        private void f_SupprimerSecondes(ref DateTime p_Date)
        {
            // On supprime les secondes
            if (p_Date.Millisecond > 0)
            {
                // This rounds up to the next whole minute rather than truncating. Example:
                // 10:15:30.250 gains 750 ms to become 10:15:31.000, then gains 29 s to become
                // 10:16:00. A value already on a whole minute, DateTime.MinValue included, is left
                // unchanged.
                int reste = 1000 - p_Date.Millisecond;
                p_Date = p_Date.AddMilliseconds(reste);
            }
            // Seconds are tested after milliseconds because the millisecond step can carry into
            // them. Example: 10:15:59.500 becomes 10:16:00.000, and this step is then skipped.
            if (p_Date.Second > 0)
            {
                int reste = 60 - p_Date.Second;
                p_Date = p_Date.AddSeconds(reste);
            }
        }

        /// <summary>
        /// création des tâches supertaches
        /// </summary>
        /// <param name="p_Date">Date du compteur java</param>
        /// <param name="p_CalageAGauche">
        /// false = enlever les espaces, ne conserver que les verrouillées
        /// true = caler les tâches non verrouillées le plus tard possible, les verrouillées restent à leur emplacement initial
        /// </param>
        /// <returns></returns>
        private int f_IndusTache_CAP_CreerTaches(ref TYPE_SURTACHE[] p_tabTaches, ref int p_NbSTaches
            , ref TYPE_SURRESSOURCE[] p_SRessource, int p_NbSRessources, DateTime p_DateRef, bool p_CalageAGauche)
        {
            // Turns each live task that ends after p_DateRef into a TYPE_SURTACHE placed on its
            // resource entry, with release times, a due date and empty link arrays. The result is
            // 0, or -100 when a task's resource key matches no entry; in that case p_NbSTaches
            // holds only the tasks filled before the failure.
            int i;
            DateTime d, fm, um;
            string Key;
            int j;
            bool Ok;
            // The end date of the planning-help horizon decides below whether a task may be moved,
            // and it is also the default due date.
            var DateFinAide = this.SysRegistre.Date_Fin_Aide_Planification;

            p_NbSTaches = Collection_Taches.Count;

            // The array has one spare slot. Tasks that are skipped leave their slots unused, so
            // p_NbSTaches is reset to the filled count at the end.
            p_tabTaches = new TYPE_SURTACHE[p_NbSTaches + 1];

            i = 0;
            // Rows are taken in DATE_DEBUT_TACHE order, so each resource's Ordo is filled in
            // start-date order; that is the machine sequence the later methods walk. Deleted and
            // Detached rows get XGANTT_DATE_NULLE as their sort key because their fields cannot be
            // read.
            foreach (dsTache1.TACHERow row in _dsTache.TACHE.AsEnumerable().OrderBy(c => c.RowState != DataRowState.Deleted && c.RowState != DataRowState.Detached ? c.DATE_DEBUT_TACHE : claGlobalInfo.XGANTT_DATE_NULLE))
            {
                if (row.RowState != DataRowState.Deleted)
                {
                    um = row.DATE_FIN_TACHE;
                    // Tasks that end at or before the reference date take no part in the model.
                    if (um > p_DateRef)
                    {
                        Key = row.COD_RESSOURCE;
                        if (row.FLAG_TACHE_A_PLANIFIER)
                        {
                            // Tasks still to plan go on the " [*]" twin of their resource, which
                            // uses BaseCalendar.
                            Key += " [*]";
                        }
                        Ok = false;

                        // This is a linear search by key. When the loop breaks, j is left on the
                        // matching entry and is used as the resource index below.
                        for (j = 0; j <= p_NbSRessources - 1; j++)
                        {
                            if ((p_SRessource[j].Key ?? "") == (Key ?? ""))
                            {
                                Ok = true;
                                break;
                            }
                        }
                        if (Ok == false)
                        {
                            p_NbSTaches = i;
                            return -100; // ressource inconnue
                        }

                        d = row.DATE_DEBUT_TACHE;
                        // Only tasks starting at or after the reference date enter the table. A
                        // task that started earlier but ends later only delays its resource, in
                        // the else branch.
                        if (d >= p_DateRef)
                        {
                            p_tabTaches[i].Ressource = j;
                            p_tabTaches[i].IdXgantt = row.ID_TACHE;
                            p_tabTaches[i].RowTache = row;
                            p_tabTaches[i].Ressource = j;
                            p_tabTaches[i].Calendar = p_SRessource[j].Calendar;
                            p_tabTaches[i].DateDebutInit = row.DATE_DEBUT_TACHE;
                            p_tabTaches[i].DateFinInit = um;
                            p_tabTaches[i].DureeInit = row.DUREE_TACHE_PLANIFIEE;
                            p_tabTaches[i].DateDebut = row.DATE_DEBUT_TACHE;
                            p_tabTaches[i].DateDebutTache = p_tabTaches[i].DateDebut; // datedebutTache [Date Début tache]
                            p_tabTaches[i].DateDebutTacheInit = row.DATE_DEBUT_TACHE; // datedebutTacheInit pas changé même si calage à gauche
                            // Position is the task's index in its resource's Ordo, so
                            // Ordo[Position] == i holds after NbTaches is incremented.
                            p_tabTaches[i].Position = p_SRessource[j].NbTaches;
                            p_SRessource[j].Ordo[p_SRessource[j].NbTaches] = i;
                            p_SRessource[j].NbTaches++;
                            p_tabTaches[i].DureePassage = row.DUREE_PASSAGE_PREVUE;
                            p_tabTaches[i].DureeReglage = row.DUREE_REGLAGE_PREVUE;
                            p_tabTaches[i].DureeReglageInit = row.DUREE_REGLAGE_PREVUE;

                            // d becomes the release time, meaning the earliest start;
                            // DateTime.MinValue means no release time.
                            d = DateTime.MinValue;
                            if (!row.FLAG_TACHE_COMMENCEE)
                            {
                                if (!row.FLAG_TACHE_A_PLANIFIER)
                                {
                                    // For a fixed task not yet started, d is the later of the
                                    // entered earliest start and the marker earliest start. It
                                    // stays MinValue when both are null.
                                    if (!row.IsDATE_DEBUT_PLUS_TOT_SAISIENull())
                                    {
                                        d = row.DATE_DEBUT_PLUS_TOT_SAISIE;
                                    }
                                    if (!row.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull())
                                    {
                                        if (d != DateTime.MinValue)
                                        {
                                            if (DateTime.Compare(d, row.DATE_DEBUT_PLUS_TOT_MARQUEURS) < 0)
                                            {
                                                d = row.DATE_DEBUT_PLUS_TOT_MARQUEURS;
                                            }
                                        }
                                        else
                                        {
                                            d = row.DATE_DEBUT_PLUS_TOT_MARQUEURS;
                                        }
                                    }
                                    if (d != DateTime.MinValue)
                                    {
                                        claAppGestionTache appNode = null;
                                        if (ObvaLio.claAppGestionTache.Factory(this, p_tabTaches[i].IdXgantt, out appNode, true))
                                        {
                                            bool test = false;
                                            var t = appNode.GetDate_TacheVerrouilleCommencee(true, test, true);
                                            if (test)
                                            {
                                                d = DateTimeTools.GetMinDate(t, d);
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    // A task still to plan starts from its planned start, pushed
                                    // later by either earliest start that falls after it.
                                    d = row.DATE_DEBUT_TACHE;
                                    if (!row.IsDATE_DEBUT_PLUS_TOT_SAISIENull())
                                    {
                                        d = DateTimeTools.GetMaxDate(d, row.DATE_DEBUT_PLUS_TOT_SAISIE);
                                    }
                                    if (!row.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull() && DateTime.Compare(d, row.DATE_DEBUT_PLUS_TOT_MARQUEURS) < 0)
                                    {
                                        d = DateTimeTools.GetMaxDate(d, row.DATE_DEBUT_PLUS_TOT_MARQUEURS);
                                    }
                                }
                                // A locked task that has not started keeps its planned start,
                                // which overrides the values above.
                                if (row.FLAG_TACHE_VERROUILLEE) d = row.DATE_DEBUT_TACHE;
                            }
                            else
                            {
                                // For a started task, left mode takes the earlier of the planned
                                // and declared starts, right mode takes the later, and a null
                                // declared start falls back to the planned start. Example: planned
                                // 9:00 and declared 8:30 give 8:30 in left mode and 9:00 in right
                                // mode.
                                if (SysRegistre.Mode_Calage_Gauche)
                                {
                                    if (row.IsDATE_DEBUT_TACHE_DECLAREENull() || row.DATE_DEBUT_TACHE_DECLAREE > row.DATE_DEBUT_TACHE)
                                    {
                                        d = row.DATE_DEBUT_TACHE;
                                    }
                                    else
                                    {
                                        d = row.DATE_DEBUT_TACHE_DECLAREE;
                                    }
                                }
                                else if (SysRegistre.Mode_Calage_Droite)
                                {
                                    if (row.IsDATE_DEBUT_TACHE_DECLAREENull() || row.DATE_DEBUT_TACHE_DECLAREE < row.DATE_DEBUT_TACHE)
                                    {
                                        d = row.DATE_DEBUT_TACHE;
                                    }
                                    else
                                    {
                                        d = row.DATE_DEBUT_TACHE_DECLAREE;
                                    }
                                }
                                else
                                {
                                    d = row.DATE_DEBUT_TACHE;
                                }
                            }
                            p_tabTaches[i].ReleaseTime = d;
                            // Rounding leaves MinValue unchanged, so the MinValue test below still
                            // detects a task with no release time.
                            f_SupprimerSecondes(ref p_tabTaches[i].ReleaseTime);

                            Ok = false;
                            // Ok is true only when the task's original end lies inside the
                            // planning-help horizon.
                            if (p_tabTaches[i].DateFinInit <= DateFinAide)
                            {
                                Ok = true;
                            }

                            // fm is the default start. A movable task (calage mode or
                            // SUP_TACHE_A_CALER, and inside the horizon) may come forward to
                            // p_DateRef unless it is still to plan, in which case it keeps its
                            // planned start. Any other task keeps its planned start.
                            if ((SysRegistre.Mode_Calage_Gauche || (row.SUP_TACHE_A_CALER) || SysRegistre.Mode_Calage_Droite) && Ok)
                            {
                                // planification
                                if (row.FLAG_TACHE_A_PLANIFIER)
                                {
                                    fm = p_tabTaches[i].DateDebutInit;
                                }
                                else
                                {
                                    fm = p_DateRef;
                                }
                            }
                            else
                            {
                                fm = p_tabTaches[i].DateDebutInit;
                            }

                            // ReleaseTim2 is the release time if that is earlier than fm, else the
                            // planned start for a locked task, else fm. Example: with fm 8:00, a
                            // release time of 7:00 gives 7:00, while a release time of 9:00 on an
                            // unlocked task gives 8:00.
                            if (p_tabTaches[i].ReleaseTime != DateTime.MinValue && DateTime.Compare(p_tabTaches[i].ReleaseTime, fm) < 0)
                            {
                                p_tabTaches[i].ReleaseTim2 = p_tabTaches[i].ReleaseTime;
                            }
                            else if (row.FLAG_TACHE_VERROUILLEE)
                            {
                                p_tabTaches[i].ReleaseTim2 = row.DATE_DEBUT_TACHE;
                            }
                            else
                            {
                                p_tabTaches[i].ReleaseTim2 = fm;
                            }
                            p_tabTaches[i].Duree = p_tabTaches[i].DureeInit;
                            // ReleaseTim2Init keeps fm so that CorrigerCycles can restore
                            // ReleaseTim2 after CalculerDeadLines has overwritten it.
                            p_tabTaches[i].ReleaseTim2Init = fm;
                            p_tabTaches[i].Verrouillee = false;
                            // Started tasks are also marked Verrouillee, so later tests on
                            // Verrouillee cover both locked and started tasks.
                            if (row.FLAG_TACHE_VERROUILLEE || row.FLAG_TACHE_COMMENCEE)
                            {
                                p_tabTaches[i].Verrouillee = true;
                            }
                            p_tabTaches[i].Commencer = row.FLAG_TACHE_COMMENCEE;
                            p_tabTaches[i].Terminer = row.FLAG_TACHE_TERMINEE;
                            p_tabTaches[i].TestDeadLine = false;
                            p_tabTaches[i].NbPredecesseurs = 0;
                            // Each task can hold up to 1001 predecessors and 1001 successors, and
                            // CreerLiens writes into these arrays by count alone.
                            const int kMax = 1000;
                            p_tabTaches[i].Predecesseur = new int[kMax + 1];
                            p_tabTaches[i].DureeLienP = new int[kMax + 1];
                            p_tabTaches[i].NbPred = 0;
                            p_tabTaches[i].NbSuccesseurs = 0;
                            p_tabTaches[i].Successeur = new int[kMax + 1];
                            p_tabTaches[i].DureeLienS = new int[kMax + 1];
                            p_tabTaches[i].NbSucc = 0;
                            p_tabTaches[i].ElementTech = new string[_NBMAXELEMENT];
                            for (int k = 0; k <= 19; k++)
                            {
                                p_tabTaches[i].ElementTech[k] = "";
                            }
                            p_tabTaches[i].Cycle = false;
                            p_tabTaches[i].TestDueDate = false;
                            // A task still to plan is due at its planned end. Any other task is
                            // due at its entered latest end, capped at the horizon, or at the
                            // horizon if no latest end was entered. Example: a latest end two days
                            // past the horizon becomes the horizon itself.
                            if (row.FLAG_TACHE_A_PLANIFIER)
                            {
                                p_tabTaches[i].TestDueDate = true;
                                p_tabTaches[i].DueDate = row.DATE_FIN_TACHE;
                            }
                            else
                            {
                                if (!row.IsDATE_FIN_PLUS_TARD_SAISIENull())
                                {
                                    p_tabTaches[i].TestDueDate = true;
                                    p_tabTaches[i].DueDate = row.DATE_FIN_PLUS_TARD_SAISIE;
                                }
                                var lDate_fin_aide_planification = SysRegistre.Date_Fin_Aide_Planification;
                                if ((p_tabTaches[i].TestDueDate == false) || (p_tabTaches[i].DueDate > lDate_fin_aide_planification))
                                {
                                    p_tabTaches[i].TestDueDate = true;
                                    p_tabTaches[i].DueDate = lDate_fin_aide_planification;
                                }
                            }
                            p_tabTaches[i].dateFinPlusTard = DateTime.MinValue;
                            // TacheRef keeps the first row met for the resource, which is its
                            // earliest-starting task in the table.
                            if (p_SRessource[j].TacheRef == null) p_SRessource[j].TacheRef = row;
                            i++;
                        }
                        else
                        {
                            // ce n'est pas une erreur: il peut exister des tâches déjà commencée et des ressources associées
                            p_SRessource[j].DateDispo = DateTimeTools.GetMaxDate(p_SRessource[j].DateDispo, um);
                        }

                    }
                }
            }

            // The count covers only the tasks placed in the table, which may be fewer than
            // Collection_Taches.Count.
            p_NbSTaches = i;
            return 0;
        }

        /// <summary>
        ///  création des contraintes (liens) avec durées
        /// </summary>
        /// <param name="p_tabTache"></param>
        /// <param name="p_NbTaches"></param>
        /// <returns></returns>
        private int f_IndusTache_CAP_CreerLiens(ref TYPE_SURTACHE[] p_tabTache, int p_NbTaches)
        {
            // For each live link, fills the predecessor and successor arrays when both tasks are
            // in the table. When only the destination is, the source's end date from the dataset
            // is used to push the destination's release time later. _tabAtraiter maps a resource
            // index to the destinations not yet started whose initial start is before their
            // predecessor's end. A destination appears once per such predecessor. The result is
            // always 0.
            int index_tache1 = 0;
            int index_tache2 = 0;
            // The map is replaced on every call, so entries from an earlier run are dropped.
            _tabAtraiter = new Dictionary<int, List<long>>();

            foreach (dsLien0.LIENRow row in _dsLien.LIEN.Rows)
            {
                if (row.RowState != DataRowState.Deleted && row.RowState != DataRowState.Detached)
                {
                    // The empty handler below catches any exception raised while handling a link,
                    // including the claException thrown here, so only that link is skipped.
                    try
                    {
                        var id_tache_dest = row.ID_TACHE_DESTINATION;
                        bool found = false;
                        // The destination is searched for first. If it is not in the table, the
                        // link has no effect at all.
                        for (int k = 0; k <= p_NbTaches - 1; k++)
                        {
                            if (p_tabTache[k].IdXgantt == id_tache_dest)
                            {
                                index_tache2 = k;
                                found = true;
                                break;
                            }
                        }

                        if (found)
                        {
                            var id_tache_source = row.ID_TACHE_SOURCE;
                            found = false;
                            for (int k = 0; k <= p_NbTaches - 1; k++)
                            {
                                if (p_tabTache[k].IdXgantt == id_tache_source)
                                {
                                    index_tache1 = k;
                                    found = true;
                                    break;
                                }
                            }

                            // DUREE_LIEN is a lag in minutes, and its sign selects how it is
                            // applied below.
                            var dureeLien = row.DUREE_LIEN;

                            if (found)
                            {
                                // La ligne de lien a bien été trouvée dans le tableau des tâches.
                                p_tabTache[index_tache2].Predecesseur[p_tabTache[index_tache2].NbPredecesseurs] = index_tache1;
                                // DureeLienP[k] goes with Predecesseur[k], and DureeLienS with
                                // Successeur, so both tasks store the same lag at their own next
                                // free index.
                                p_tabTache[index_tache2].DureeLienP[p_tabTache[index_tache2].NbPredecesseurs] = dureeLien;
                                p_tabTache[index_tache2].NbPredecesseurs++;
                                p_tabTache[index_tache1].Successeur[p_tabTache[index_tache1].NbSuccesseurs] = index_tache2;
                                p_tabTache[index_tache1].DureeLienS[p_tabTache[index_tache1].NbSuccesseurs] = dureeLien;
                                p_tabTache[index_tache1].NbSuccesseurs++;
                                // A destination not yet started whose original start comes before
                                // its predecessor's original end overlaps it and is queued under
                                // its resource.
                                if (!p_tabTache[index_tache2].Commencer && p_tabTache[index_tache2].DateDebutInit < p_tabTache[index_tache1].DateFinInit)
                                {
                                    if (!_tabAtraiter.ContainsKey(p_tabTache[index_tache2].Ressource))
                                    {
                                        _tabAtraiter[p_tabTache[index_tache2].Ressource] = new List<long>();
                                    }
                                    _tabAtraiter[p_tabTache[index_tache2].Ressource].Add(index_tache2);
                                }
                            }
                            else
                            {
                                // On ne l'a pas trouvée dans la liste courante : on la va la lire dans le dataset.
                                var tacheDirectRowPred = _dsTache.TACHE.FindByID_TACHE(id_tache_source);
                                // A source absent from the table, for example one that ended
                                // before p_DateRef or started before it, adds no predecessor
                                // entry. Only its end date constrains the destination.
                                if (tacheDirectRowPred != null)
                                {
                                    var resourceRowDestination = _dsRessource.RESSOURCE.FindByCOD_RESSOURCE(tacheDirectRowPred.COD_RESSOURCE);
                                    if (resourceRowDestination == null)
                                    {
                                        // This exception is caught by the handler below, so a
                                        // source with no resource row just skips the link.
                                        throw new claException("Internal error : Unknow resource.", "fa_Tache_CAP_CreerLiens");
                                    }

                                    var nomDuCalendrier = resourceRowDestination.COD_CALENDRIER;
                                    var test_date_fin = tacheDirectRowPred.DATE_FIN_TACHE;

                                    // [minutes ajoutées]
                                    if (dureeLien >= 0)
                                    {
                                        // A non-negative lag is added as plain clock minutes. A
                                        // negative lag moves the end backward through the source
                                        // resource's calendar.
                                        test_date_fin = test_date_fin.AddMinutes(dureeLien);
                                    }
                                    else
                                    {
                                        test_date_fin = Chrono.Calendrier_AddDuration(test_date_fin, dureeLien, nomDuCalendrier);
                                    }
                                    nomDuCalendrier = p_tabTache[index_tache2].Calendar;
                                    // The date is then moved to the next working time on the
                                    // destination's calendar. Example: a 17:00 end plus a
                                    // 30-minute lag gives 17:30, which moves to the next working
                                    // start if that calendar stops at 17:00.
                                    test_date_fin = Chrono.Calendrier_GetStartOfNextWorktime(test_date_fin, nomDuCalendrier);
                                    // Only tasks not yet started get a later release time. Started
                                    // tasks keep theirs.
                                    if (!p_tabTache[index_tache2].Commencer)
                                    {
                                        p_tabTache[index_tache2].ReleaseTime = DateTimeTools.GetMaxDate(p_tabTache[index_tache2].ReleaseTime, test_date_fin);
                                        if (p_tabTache[index_tache2].DateDebutInit < tacheDirectRowPred.DATE_FIN_TACHE)
                                        {
                                            if (!_tabAtraiter.ContainsKey(p_tabTache[index_tache2].Ressource))
                                            {
                                                _tabAtraiter[p_tabTache[index_tache2].Ressource] = new List<long>();
                                            }
                                            _tabAtraiter[p_tabTache[index_tache2].Ressource].Add(index_tache2);
                                        }
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception)
                    {

                    }
                }
            }
            return 0;
        }

        /// <summary>
        /// calcul du séquencement: recherche des prédecesseurs
        /// </summary>
        /// <param name="p_SRessource"></param>
        /// <param name="p_NbSRessources"></param>
        /// <param name="p_tabTache"></param>
        /// <param name="p_NbTaches"></param>
        private void f_IndusTache_CAP_CalculerSequences(ref TYPE_SURRESSOURCE[] p_SRessource, int p_NbSRessources, ref TYPE_SURTACHE[] p_tabTache, int p_NbTaches)
        {
            // Chains each resource's tasks in Ordo order. Each task gets Position (its index),
            // NumPred (the previous task or -1) and NumSucc (the next task or -1). Example: Ordo
            // [4,7,2] gives NumPred 4→-1, 7→4, 2→7 and NumSucc 4→7, 7→2, 2→-1.
            int num_tache;

            {
                int i, j, num_machine;
                int max;
                max = p_NbSRessources - 1;

                for (i = 0; i <= max; i++)
                {
                    num_machine = -1;
                    for (j = 0; j <= p_SRessource[i].NbTaches - 1; j++)
                    {
                        // num_tache equals j, so the exchange writes each Ordo slot back to
                        // itself. The loop's effect is to set Position to j and NumPred to the
                        // task before it.
                        num_tache = j;
                        int tache_a = p_SRessource[i].Ordo[num_tache];
                        int pos = p_SRessource[i].Ordo[j];
                        p_SRessource[i].Ordo[num_tache] = pos;
                        p_tabTache[pos].Position = num_tache;
                        p_SRessource[i].Ordo[j] = tache_a;
                        p_tabTache[tache_a].Position = j;
                        p_tabTache[tache_a].NumPred = num_machine;
                        num_machine = tache_a;
                    }

                    num_machine = -1;
                    // The backward pass links each task to the one after it, and the last task
                    // gets -1.
                    for (j = p_SRessource[i].NbTaches - 1; j >= 0; j--)
                    {
                        num_tache = p_SRessource[i].Ordo[j];
                        p_tabTache[num_tache].NumSucc = num_machine;
                        num_machine = num_tache;
                    }
                }
            }
        }

        /// <summary>
        /// calcul des dates dues
        /// </summary>
        /// <param name="p_SRessource"></param>
        /// <param name="p_NbSRessources"></param>
        /// <param name="p_tabTache"></param>
        /// <param name="p_NbTaches"></param>
        /// <param name="p_numTacheErr"></param>
        /// <returns></returns>
        private int f_IndusTache_CAP_CalculerDeadLines(ref TYPE_SURRESSOURCE[] p_SRessource, int p_NbSRessources
            , ref TYPE_SURTACHE[] p_tabTache, int p_NbTaches, int p_numTacheErr)
        {
            // Walks each resource's sequence backwards from its last task, propagating latest
            // finishes (DeadLine) and latest starts (ReleaseTim2) along the machine order and
            // through the links. The result is 0 on success, -1 when some task was never reached
            // because links and machine order form a cycle, and -2 when a locked task not yet
            // started cannot finish by its original end.
            string cod_cal_dep;
            string cod_cal_fin;
            int tache_c, duree_montage, duree_lien;
            int j;
            int i, tache_a;
            DateTime deadline;

            // This is a FIFO queue with separate read and write indexes. Each task enters at most
            // once, so p_NbTaches + 1 slots are enough.
            int[] pileDeadLines = new int[p_NbTaches + 1];
            int idxSaisiePileDeadLines;
            int idxLectPileDeadLines;
            int ressource;

            int nbTachesTraitees;
            for (ressource = 0; ressource <= p_NbSRessources - 1; ressource++)
            {
                for (j = 0; j <= 19; j++)
                {
                    p_SRessource[ressource].ElementTech[j] = "";
                }
                // DateFin at MaxValue means no later task on the resource has been processed yet.
                // Afterwards it holds the latest start of the next task on the machine.
                p_SRessource[ressource].DateFin = DateTime.MaxValue;
            }

            idxSaisiePileDeadLines = 0;
            idxLectPileDeadLines = 0;
            for (i = 0; i <= p_NbTaches - 1; i++)
            {
                ressource = p_tabTache[i].Ressource;
                // A task is queued only when NbSucc (its link successors still unprocessed)
                // reaches 0 and DispoMachine is true, meaning the next task on its resource has
                // been processed or there is none.
                p_tabTache[i].NbSucc = p_tabTache[i].NbSuccesseurs;
                p_tabTache[i].DispoMachine = false;
                p_tabTache[i].Cycle = false;
                // The walk starts from the last task of each resource that has no link successors.
                if (p_tabTache[i].Position == p_SRessource[ressource].NbTaches - 1)
                {
                    p_tabTache[i].DispoMachine = true;
                    if (p_tabTache[i].NbSucc == 0)
                    {
                        pileDeadLines[idxSaisiePileDeadLines] = i;
                        idxSaisiePileDeadLines++;
                    }
                }
            }
            nbTachesTraitees = 0;

            while (idxLectPileDeadLines < idxSaisiePileDeadLines)
            {
                i = pileDeadLines[idxLectPileDeadLines];
                ressource = p_tabTache[i].Ressource;
                idxLectPileDeadLines++;

                // Only tasks that are locked, started or already given a deadline get a deadline
                // computed. Other tasks only merge their two release times.
                if (p_tabTache[i].Verrouillee || p_tabTache[i].Commencer || p_tabTache[i].TestDeadLine)
                {
                    cod_cal_dep = p_tabTache[i].Calendar;
                    // For a locked or started task, DeadLine is never later than its original end.
                    if (p_tabTache[i].Verrouillee || p_tabTache[i].Commencer)
                    {
                        if (p_tabTache[i].TestDeadLine)
                        {
                            p_tabTache[i].DeadLine = DateTimeTools.GetMinDate(p_tabTache[i].DeadLine, p_tabTache[i].DateFinInit);
                        }
                        else
                        {
                            p_tabTache[i].DeadLine = p_tabTache[i].DateFinInit;
                            p_tabTache[i].TestDeadLine = true;
                        }
                    }

                    var date_buttoir = DateTime.MaxValue;
                    // If a later task on the machine has been processed, calage modes cap the
                    // deadline at that task's latest start so the two do not overlap. Otherwise
                    // the task's original end is the cap.
                    if (p_SRessource[ressource].DateFin < DateTime.MaxValue)
                    {
                        duree_montage = 0;
                        if (SysRegistre.Mode_Calage_Gauche || SysRegistre.Mode_Calage_Droite)
                        {
                            date_buttoir = p_SRessource[ressource].DateFin;
                        }
                        else
                        {
                            date_buttoir = p_tabTache[i].DateFinInit;
                        }
                    }
                    p_tabTache[i].VerrouDeadline = -1;
                    p_tabTache[i].DeadLine = DateTimeTools.GetMinDate(p_tabTache[i].DeadLine, date_buttoir);
                    // A locked task not yet started whose capped deadline falls before its
                    // original end cannot keep its place. & on booleans evaluates both sides but
                    // gives the same result as &&.
                    if (p_tabTache[i].Verrouillee & !p_tabTache[i].Commencer && p_tabTache[i].DeadLine < p_tabTache[i].DateFinInit)
                    {
                        p_numTacheErr = i;
                        return -2;
                    }

                    // deadline is the latest start: DeadLine moved back by DureeInit of working
                    // time on the task's calendar.
                    deadline = Chrono.Calendrier_CalculerDateDebut(p_tabTache[i].DeadLine, p_tabTache[i].DureeInit, cod_cal_dep);
                    // Started tasks take the earlier of their release time and latest start,
                    // locked tasks the later, and other tasks the earlier.
                    if (p_tabTache[i].Commencer)
                    {
                        p_tabTache[i].ReleaseTim2 = DateTimeTools.GetMinDate(p_tabTache[i].ReleaseTime, deadline);
                    }
                    else if (p_tabTache[i].Verrouillee)
                    {
                        p_tabTache[i].ReleaseTim2 = DateTimeTools.GetMaxDate(p_tabTache[i].ReleaseTim2, deadline);
                    }
                    else
                    {
                        p_tabTache[i].ReleaseTim2 = DateTimeTools.GetMinDate(p_tabTache[i].ReleaseTim2, deadline);
                    }

                    // ReleaseTime never moves earlier here; it only rises to ReleaseTim2.
                    p_tabTache[i].ReleaseTime = DateTimeTools.GetMaxDate(p_tabTache[i].ReleaseTime, p_tabTache[i].ReleaseTim2);

                    // From here on ReleaseTim2 holds the latest start, and the resource's DateFin
                    // passes it to the previous task on the machine.
                    p_tabTache[i].ReleaseTim2 = deadline;
                    p_SRessource[ressource].DateFin = deadline;
                    for (j = 0; j <= 19; j++)
                    {
                        p_SRessource[ressource].ElementTech[j] = p_tabTache[i].ElementTech[j];
                    }

                    // The predecessors' bound also counts DureeMontage, so it is measured back
                    // from a start that includes assembly time.
                    duree_montage = p_tabTache[i].DureeMontage;
                    deadline = Chrono.Calendrier_CalculerDateDebut(p_tabTache[i].DeadLine, p_tabTache[i].DureeInit + duree_montage, cod_cal_dep);

                    for (var k = 0; k <= p_tabTache[i].NbPredecesseurs - 1; k++)
                    {
                        tache_c = p_tabTache[i].Predecesseur[k];
                        cod_cal_fin = p_tabTache[tache_c].Calendar;
                        duree_lien = p_tabTache[i].DureeLienP[k];
                        // A positive lag makes a predecessor finish that many minutes before the
                        // start, rounded to working time on its calendar. A negative lag lets it
                        // finish that much working time after. Example: latest start 10:00 with a
                        // 60-minute lag gives 9:00.
                        if (duree_lien >= 0)
                        {
                            date_buttoir = deadline.AddMinutes(-duree_lien);
                            date_buttoir = Chrono.Calendrier_GetStartOfNextWorktime(date_buttoir, cod_cal_fin);
                        }
                        else
                        {
                            date_buttoir = Chrono.Calendrier_GetStartOfNextWorktime(deadline, cod_cal_fin);
                            date_buttoir = Chrono.Calendrier_CalculerDateFin(date_buttoir, -duree_lien, cod_cal_fin);
                        }

                        // A predecessor not yet started only has its deadline tightened; a
                        // deadline never moves later here.
                        if (!p_tabTache[tache_c].Commencer)
                        {
                            if (p_tabTache[tache_c].TestDeadLine)
                            {
                                p_tabTache[tache_c].DeadLine = DateTimeTools.GetMinDate(p_tabTache[tache_c].DeadLine, date_buttoir);
                            }
                            else
                            {
                                p_tabTache[tache_c].DeadLine = date_buttoir;
                                p_tabTache[tache_c].TestDeadLine = true;
                            }
                        }
                        else if (p_tabTache[i].Commencer || p_tabTache[tache_c].Verrouillee)
                        {
                            // A started predecessor keeps at least its original end as its
                            // deadline, and VerrouDeadline records the task that imposed it.
                            if (p_tabTache[tache_c].TestDeadLine)
                            {
                                p_tabTache[tache_c].DeadLine = DateTimeTools.GetMaxDate(p_tabTache[tache_c].DeadLine, p_tabTache[tache_c].DateFinInit);
                            }
                            else
                            {
                                p_tabTache[tache_c].DeadLine = p_tabTache[tache_c].DateFinInit;
                                p_tabTache[tache_c].TestDeadLine = true;
                            }
                            p_tabTache[tache_c].VerrouDeadline = i;
                        }
                        else
                        {
                            if (p_tabTache[tache_c].TestDeadLine)
                            {
                                p_tabTache[tache_c].DeadLine = DateTimeTools.GetMaxDate(p_tabTache[tache_c].DeadLine, p_tabTache[tache_c].DateFinInit);
                            }
                            else
                            {
                                p_tabTache[tache_c].DeadLine = p_tabTache[tache_c].DateFinInit;
                                p_tabTache[tache_c].TestDeadLine = true;
                            }
                        }
                    }
                }
                else
                {
                    // A task with no constraint only has its release time raised to ReleaseTim2.
                    p_tabTache[i].ReleaseTime = DateTimeTools.GetMaxDate(p_tabTache[i].ReleaseTime, p_tabTache[i].ReleaseTim2);
                }

                // Processing i releases each link predecessor. One whose link successors are all
                // done is queued if its machine successor is also done.
                for (j = 0; j <= p_tabTache[i].NbPredecesseurs - 1; j++)
                {
                    tache_a = p_tabTache[i].Predecesseur[j];
                    p_tabTache[tache_a].NbSucc--;
                    if (p_tabTache[tache_a].NbSucc == 0 && p_tabTache[tache_a].DispoMachine)
                    {
                        pileDeadLines[idxSaisiePileDeadLines] = tache_a;
                        idxSaisiePileDeadLines++;
                    }
                }

                // The previous task on the machine is marked as having its machine successor done.
                // It is queued now if its link successors were already finished.
                if (p_tabTache[i].Position > 0)
                {
                    tache_a = p_SRessource[ressource].Ordo[p_tabTache[i].Position - 1];
                    p_tabTache[tache_a].DispoMachine = true;
                    if (p_tabTache[tache_a].NbSucc == 0)
                    {
                        pileDeadLines[idxSaisiePileDeadLines] = tache_a;
                        idxSaisiePileDeadLines++;
                    }
                }
                nbTachesTraitees++;
            }
            // Any task never queued lies on a cycle of links and machine order, so the count falls
            // short and -1 is returned.
            if (nbTachesTraitees != p_NbTaches)
            {
                return -1;
            }

            // Each resource lists its tasks that have a deadline in machine order. NumDeadLine and
            // NextDeadLine are reset to 0 for walking that list.
            for (ressource = 0; ressource <= p_NbSRessources - 1; ressource++)
            {
                p_SRessource[ressource].NbDeadLines = 0;
                for (i = 0; i <= p_SRessource[ressource].NbTaches - 1; i++)
                {
                    tache_a = p_SRessource[ressource].Ordo[i];
                    if (p_tabTache[tache_a].TestDeadLine)
                    {
                        p_SRessource[ressource].DeadLine[p_SRessource[ressource].NbDeadLines] = tache_a;
                        p_SRessource[ressource].NbDeadLines++;
                    }
                }
                p_SRessource[ressource].NumDeadLine = 0;
                p_SRessource[ressource].NextDeadLine = 0;
            }

            pileDeadLines = null;
            return 0;
        }

        /// <summary>
        /// correction des cycles
        /// </summary>
        /// <param name="p_SRessource"></param>
        /// <param name="p_NbSRessources"></param>
        /// <param name="p_tabTache"></param>
        /// <param name="p_NbTaches"></param>
        /// <returns></returns>
        private bool f_IndusTache_CAP_CorrigerCycles(ref TYPE_SURRESSOURCE[] p_SRessource, int p_NbSRessources
            , ref TYPE_SURTACHE[] p_tabTache, int p_NbTaches)
        {
            // First marks as Cycle every task that can reach itself through link successors and
            // the next task on its resource. Then, on a resource holding two or more adjacent
            // Cycle tasks, it moves the first of that run to just after the last. It reorders at
            // most one run per call and returns true, and also returns true when the first run
            // found is already linked directly. It returns false when no such run exists.
            int[] pileDeadLine = new int[p_NbTaches + 1];
            bool result = false;

            {
                int i, j, k, c, a1, b, c1, b1, tache_a;
                bool Index_a;
                int cpt;
                TYPE_SURRESSOURCE row_Ressource;

                for (i = 0; i <= p_NbTaches - 1; i++)
                {
                    // DispoMachine is reused here as a visited flag and cleared for every start
                    // task, so this pass costs on the order of the task count squared.
                    for (var x = 0; x <= p_NbTaches - 1; x++) { p_tabTache[x].DispoMachine = false; }
                    p_tabTache[i].DispoMachine = true;
                    // ReleaseTim2 goes back to ReleaseTim2Init because CalculerDeadLines replaced
                    // it with a latest start.
                    p_tabTache[i].ReleaseTim2 = p_tabTache[i].ReleaseTim2Init;
                    j = 0;
                    c = 0;
                    pileDeadLine[c] = i;
                    c++;
                    // Breadth-first search from i. The queue array is reused and each task is
                    // queued at most once per start task.
                    while (j < c)
                    {
                        a1 = pileDeadLine[j];
                        j++;
                        b = p_tabTache[a1].Ressource;
                        b1 = p_tabTache[a1].Position;
                        for (k = 0; k <= p_tabTache[a1].NbSuccesseurs - 1; k++)
                        {
                            c1 = p_tabTache[a1].Successeur[k];
                            // Reaching i again means i lies on a cycle.
                            if (c1 == i)
                            {
                                p_tabTache[i].Cycle = true;
                            }
                            if (!p_tabTache[c1].DispoMachine)
                            {
                                p_tabTache[c1].DispoMachine = true;
                                pileDeadLine[c] = c1;
                                c++;
                            }
                        }

                        if (b1 < p_SRessource[b].NbTaches - 1)
                        {
                            c1 = p_SRessource[b].Ordo[b1 + 1];
                            if (c1 == i)
                            {
                                p_tabTache[i].Cycle = true;
                            }
                            if (!p_tabTache[c1].DispoMachine)
                            {
                                p_tabTache[c1].DispoMachine = true;
                                pileDeadLine[c] = c1;
                                c++;
                            }
                        }
                    }
                }

                for (b = 0; b <= p_NbSRessources - 1; b++)
                {
                    // TYPE_SURRESSOURCE is a struct, since its array elements' fields are set
                    // without creating instances. row_Ressource is a copy, but writes through its
                    // Ordo reach the array shared with p_SRessource[b].
                    row_Ressource = p_SRessource[b];
                    for (cpt = 0; cpt <= row_Ressource.NbTaches - 1; cpt++)
                    {
                        tache_a = row_Ressource.Ordo[cpt];
                        if (p_tabTache[tache_a].Cycle)
                        {
                            // j moves past the run of consecutive Cycle tasks and ends on the last
                            // task of that run.
                            j = cpt + 1;
                            while (j < row_Ressource.NbTaches && p_tabTache[row_Ressource.Ordo[j]].Cycle)
                            {
                                j++;
                            }
                            j--;
                            // A run of one task is left alone and the scan goes on.
                            if (cpt != j)
                            {
                                result = true;
                                int t1 = row_Ressource.Ordo[j];
                                Index_a = false;
                                for (k = 0; k <= p_tabTache[tache_a].NbSuccesseurs - 1; k++)
                                {
                                    if (p_tabTache[tache_a].Successeur[k] == t1)
                                    {
                                        Index_a = true;
                                    }
                                }

                                // When the first task already links directly to the last one,
                                // break abandons the rest of this resource while result stays
                                // true, and the scan moves to the next resource.
                                if (Index_a) break;
                                // Tasks between are shifted one place left and tache_a goes into
                                // slot j. Example: Ordo [5,8,3,9] with 8 and 3 marked gives
                                // [5,3,8,9].
                                for (k = cpt; k <= j - 1; k++)
                                {
                                    row_Ressource.Ordo[k] = row_Ressource.Ordo[k + 1];
                                    p_tabTache[row_Ressource.Ordo[k]].Position = k;
                                }
                                // The moved task's original start becomes one minute after t1's,
                                // so it sorts after t1.
                                p_tabTache[tache_a].DateDebutInit = p_tabTache[t1].DateDebutInit.AddMinutes(1);
                                row_Ressource.Ordo[j] = tache_a;
                                p_tabTache[tache_a].Position = j;
                                // tache_a is unlinked from its neighbours. Its NumSucc is not -1
                                // because the run has a later task. It is then relinked between t1
                                // and t1's former successor.
                                if (p_tabTache[tache_a].NumPred != -1)
                                {
                                    p_tabTache[p_tabTache[tache_a].NumPred].NumSucc = p_tabTache[tache_a].NumSucc;
                                }
                                p_tabTache[p_tabTache[tache_a].NumSucc].NumPred = p_tabTache[tache_a].NumPred;
                                if (p_tabTache[t1].NumSucc != -1)
                                {
                                    p_tabTache[p_tabTache[t1].NumSucc].NumPred = tache_a;
                                }
                                p_tabTache[tache_a].NumSucc = p_tabTache[t1].NumSucc;
                                p_tabTache[tache_a].NumPred = t1;
                                p_tabTache[t1].NumSucc = tache_a;
                                // Only one run is reordered per call.
                                return true;
                            }
                        }
                    }
                }

            }

            pileDeadLine = null;
            return result;
        }
    }
}
