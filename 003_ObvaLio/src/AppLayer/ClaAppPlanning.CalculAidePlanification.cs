/*
 * Recomputes start and end dates for the loaded tasks with a list-scheduling pass, then writes the
 * changes back with alerts and history. Helper calls build a resource array and a task array, link
 * the tasks, and compute machine sequences and deadline lists. A queue of ready tasks is then
 * drained: each task is placed after its resource and its machine predecessor, and deadline tasks
 * can jump ahead of it. Right-alignment mode adds backward passes for latest dates. The write-back
 * loads each task through a factory, applies changed dates, recomputes alerts and saves, then
 * reports unplanned tasks in a message box.
 */
namespace ObvaLio.AppLayer;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

public partial class ClaAppPlanning
{
    #region Private methods

    /// <summary>
    /// Returns 0 after the write-back and the report. Returns the nonzero code of the first failing
    /// resource, task or link loader, or 1 when an exception is caught in the scheduling or the
    /// update phase. p_Alertes, p_Histo and p_ActivationManuelle are forwarded to the non-overlap
    /// routine when a cycle is found. p_Histo also makes a changed task's history entry be offered
    /// a second time.
    /// </summary>
    private int f_IndusTache_CalculAidePlanification_Limite(bool p_CalageAGauche, dsTache1.TACHERow p_TacheRef, bool p_Alertes, bool p_Histo,
        bool p_ActivationManuelle, bool p_NonChevauchement = true)
    {
        // Task work records filled by f_IndusTache_CAP_CreerTaches, with p receiving their count.
        // The link fields read below (NumPred, NumSucc, Predecesseur, Successeur, Ordo, DeadLine)
        // hold indices into this array. NumPred and NumSucc use a negative value for no neighbour.
        TYPE_SURTACHE[] o = null;
        var p = 0;
        int r;
        // s is reused in turn as the next deadline task of a resource, a successor, a predecessor
        // or a machine neighbour, and its value carries over between these uses.
        var s = 0;
        int t;
        int x_ressource;
        int x_Pred;
        int y_ressource;
        // Calendar name of the task being processed, passed to each Chrono calendar call made for
        // that task.
        string c_Calendar;
        // Offset added ahead of the duration, reset to 0 before each task's calculation.
        int i_Decalage;
        // Link duration counted between r and the deadline task when estimating their combined
        // finish; it is set to 0 in each estimate.
        int k_LienDateFin;
        // Earliest date the machine allows for the current task: resource availability raised to
        // the end of the task before it in the machine sequence.
        DateTime dCalDispo;
        DateTime l_DateDebut = default;
        DateTime l_DateFin = default;
        DateTime l_DateFinEstimee;
        DateTime l_DateLimite;
        // Loop index over the successor list in the forward pass and over the predecessor list in
        // the backward passes.
        int m_NumPredecesseur;
        // Set when the write-back changed a task's start or end; only then are alerts recomputed
        // and the task saved.
        bool blnModifDates;
        // Queue cursor and fill count: entries before i_IndicePile are done, and entries from
        // i_IndicePile up to i_NbPile - 1 are waiting.
        var i_IndicePile = 0;
        var i_NbPile = 0;

        //[Initialisation Aide à la planification]

        _colTachesCycle = new System.Collections.Generic.List<long>();
        // Both lists are recreated on each call. The cycle list collects tasks flagged for
        // impossible moves and is pruned during the write-back; this one collects tasks whose
        // position alerts are recomputed after all tasks are updated.
        _colTacheCalculAlertePosition = new System.Collections.Generic.List<long>();

        // The stopwatch runs only in trace mode. Each trace stops it, logs Elapsed and starts it
        // again, and since Start resumes without a reset, each logged time is cumulative from the
        // start of the call.
        var sw = new Stopwatch();
        if (claGlobalInfo.ModeTrace)
        {
            sw.Start();
            _oBag.AjouterJournalEtTrace("Aide à la planification : Début de traitement", 0);
        }

        // Seconds are stripped so resources and tasks are built from a whole-minute date, e.g.
        // 08:15:42 becomes 08:15:00; fractions below a second are kept.
        DateTime date_Debut_Aide_Planif = SysRegistre.Date_Debut_Aide_Planification;
        date_Debut_Aide_Planif = date_Debut_Aide_Planif.Subtract(new TimeSpan(0, 0, date_Debut_Aide_Planif.Second));

        TYPE_SURRESSOURCE[] r_ = null;
        var p_NbRessources = 0;
        // Resources are built first because the task loader receives r_ and its count.
        var ret = f_IndusTache_CAP_CreerRessources(ref r_, out p_NbRessources, date_Debut_Aide_Planif);
        // The unplanned-task list is emptied before the error check, so an early return leaves it
        // empty rather than holding a previous run's tasks.
        if (_lstTachesDeplanifiees == null)
            _lstTachesDeplanifiees = new List<long>();
        else
            _lstTachesDeplanifiees.Clear();
        if (ret != 0)
            return ret;

        // Tasks are created against the resources and the registry's left-alignment flag; p
        // receives the task count.
        ret = f_IndusTache_CAP_CreerTaches(ref o, ref p, ref r_, p_NbRessources, date_Debut_Aide_Planif, SysRegistre.Mode_Calage_Gauche);
        if (ret != 0)
            return ret;

        // Links are built once all tasks exist, since they refer to task indices.
        ret = f_IndusTache_CAP_CreerLiens (ref o, p);
        if (ret != 0)
            return ret;

        f_IndusTache_CAP_CalculerSequences (ref r_, p_NbRessources, ref o, p);

        // The deadline step runs after the sequences. The forward pass below reads each resource's
        // DeadLine, NbDeadLines and NextDeadLine.
        ret = f_IndusTache_CAP_CalculerDeadLines (ref r_, p_NbRessources, ref o, p, 0);

        if (claGlobalInfo.ModeTrace)
        {
            sw.Stop();
            _oBag.AjouterJournalEtTrace("Aide à la planification : Chargement des éléments " + sw.Elapsed, 0);
            sw.Start();
        }

        // Planning window. The end is narrowed to one week or one day for the relative alignment
        // options, and in right-alignment mode it becomes every resource's availability.
        DateTime date_DebutInterval = SysRegistre.Date_Debut_Aide_Planification;
        DateTime date_FinInterval = SysRegistre.Date_Fin_Aide_Planification;
        var b_PremierCycle = true;
        // 0 means no relative alignment; 1 means weekly bounds and 2 daily bounds, as the branch
        // comments below say. Left alignment is tested first, so its option wins when both modes
        // are set. An option value other than 0, 1 or 2 matches no case of the switch below.
        var i_OptionCalageRelatif = 0;

        // Heure d'ouverture machine
        var i_HeureOuverture = SysRegistre.Heure_Debut_Journee;

        if ((SysRegistre.Mode_Calage_Gauche))
        {
            // The opening hour is in minutes from midnight, since it is compared with TotalMinutes
            // and added with AddMinutes; 360 would mean 06:00.
            i_OptionCalageRelatif = SysRegistre.Option_Calage_Gauche;
        }
        else if ((SysRegistre.Mode_Calage_Droite))
        {
            i_OptionCalageRelatif = SysRegistre.Option_Calage_Droite;
        }

        try
        {
            // The body runs once, because b_PremierCycle is cleared just before the loop test.
            do
            {
                // [Début de la boucle du cycle]
                i_IndicePile = 0; // indice la prochaine tache de la pile à traiter
                i_NbPile = 0; //  indice de remplissage de la pile des taches dispo
                // Queue of task indices with one slot more than the task count, rebuilt for the
                // pass.
                var pl_pileTachesDispo = new int[p + 1]; // pile des taches dispo
                switch (i_OptionCalageRelatif)
                {
                    // Initial readiness: each task's pending-predecessor count is reset, and only
                    // the first task of each machine sequence (Position 0) is machine-available.
                    // Such a task with no predecessors is queued at once.
                    case 0:
                        //[Premier calcul sans dead_line]

                        for (r = 0; r <= p - 1; r++)
                        {
                            o[r].NbPred = o[r].NbPredecesseurs;
                            o[r].DispoMachine = false;
                            if (o[r].Position == 0)
                            {
                                o[r].DispoMachine = true; //la tache est la première de sa gamme opératoire
                                if (o[r].NbPred == 0)
                                {
                                    pl_pileTachesDispo[i_NbPile] = r;
                                    i_NbPile++;
                                }
                            }
                        }

                        break;
                    // Same readiness setup as option 0, except that tasks with IdXgantt 0 are
                    // skipped. Each task also gets ReleaseTime_Limite and DueDate_Limite bounds
                    // aligned on the week or the day of its initial dates.
                    case 1:
                    case 2:
                    {
                        //Deuxieme calcul avec dates limite
                        i_IndicePile = 0; // indice la prochaine tache de la pile à traiter
                        i_NbPile = 0; //  indice de remplissage de la pile des taches dispo
                        if (i_OptionCalageRelatif == 1)
                        {
                            // Weekly window: seven days from the planning start, capped at the
                            // planning end. The daily window below is one day, capped the same
                            // way.
                            date_FinInterval = date_DebutInterval.AddDays(7.0);
                            if (date_FinInterval >= SysRegistre.Date_Fin_Aide_Planification)
                                date_FinInterval = SysRegistre.Date_Fin_Aide_Planification;
                        }
                        else
                        {
                            date_FinInterval = date_DebutInterval.AddDays(1.0);
                            if (date_FinInterval >= SysRegistre.Date_Fin_Aide_Planification)
                                date_FinInterval = SysRegistre.Date_Fin_Aide_Planification;
                        }

                        for (r = 0; r <= p - 1; r++)
                        {
                            if (o[r].IdXgantt != 0L)
                            {
                                o[r].NbPred = o[r].NbPredecesseurs;
                                o[r].DispoMachine = false;
                                if (o[r].Position == 0)
                                {
                                    o[r].DispoMachine = true; //la tache est la première de sa gamme opératoire
                                    if (o[r].NbPred == 0)
                                    {
                                        pl_pileTachesDispo[i_NbPile] = r;
                                        i_NbPile++;
                                    }
                                }

                                // Tasks on the calendar named BaseCalendar get open bounds
                                // (MinValue and MaxValue below). Locked tasks on other calendars
                                // keep the bounds they were loaded with.
                                if ((o[r].Calendar ?? "") != "BaseCalendar")
                                {
                                    if (!o[r].Verrouillee)
                                    {
                                        // Default is no release bound; the branches below tighten
                                        // it.
                                        o[r].ReleaseTime_Limite = DateTime.MaxValue;

                                        if ((SysRegistre.Mode_Calage_Gauche))
                                        {
                                            if (i_OptionCalageRelatif == 1) // Semaine
                                            {
                                                // Weekly left alignment: the bound is the opening
                                                // hour on the first day, as given by
                                                // GetFirstDayOfWeek, of the week holding the initial
                                                // start. A start before opening time counts as the
                                                // previous day. With opening 360, a start at 05:00
                                                // is taken as the day before, which moves the bound
                                                // back a week when that day lies in the prior week.
                                                if (o[r].DateDebutTacheInit.TimeOfDay.TotalMinutes < i_HeureOuverture)
                                                {
                                                    o[r].ReleaseTime_Limite = CalreVo.Kernel.DateTimeTools
                                                        .GetFirstDayOfWeek(o[r].DateDebutTacheInit.AddDays(-1))
                                                        .AddMinutes(i_HeureOuverture);
                                                    // Shifts the bound back by the seconds part of the
                                                    // task's ReleaseTime, e.g. ReleaseTime seconds of 20
                                                    // turn a 06:00:00 bound into 05:59:40.
                                                    o[r].ReleaseTime_Limite =
                                                        o[r].ReleaseTime_Limite.AddSeconds(-o[r].ReleaseTime.Second);
                                                }
                                                else
                                                {
                                                    o[r].ReleaseTime_Limite = CalreVo.Kernel.DateTimeTools
                                                        .GetFirstDayOfWeek(o[r].DateDebutTacheInit)
                                                        .AddMinutes(i_HeureOuverture);
                                                    o[r].ReleaseTime_Limite =
                                                        o[r].ReleaseTime_Limite.AddSeconds(-o[r].ReleaseTime.Second);
                                                }
#pragma warning disable S1121
                                                // Bound derived from the successors for the same
                                                // option. When it is earlier than the task's own
                                                // bound, it replaces that bound after the same
                                                // weekly alignment, so the task keeps the earlier of
                                                // the two.
                                                var releaseTimeLimiteSuccesseurs = f_get_Date_Limite_Successeurs(
                                                    (short)i_OptionCalageRelatif, ref o, r, r);
#pragma warning restore S1121 // Assignments should not be made from within sub-expressions
                                                if (releaseTimeLimiteSuccesseurs < o[r].ReleaseTime_Limite)
                                                {
                                                    if (releaseTimeLimiteSuccesseurs.TimeOfDay.TotalMinutes < i_HeureOuverture)
                                                    {
                                                        o[r].ReleaseTime_Limite = CalreVo.Kernel.DateTimeTools
                                                            .GetFirstDayOfWeek(releaseTimeLimiteSuccesseurs.AddDays(-1))
                                                            .AddMinutes(i_HeureOuverture);
                                                        o[r].ReleaseTime_Limite =
                                                            o[r].ReleaseTime_Limite.AddSeconds(-o[r].ReleaseTime.Second);
                                                    }
                                                    else
                                                    {
                                                        o[r].ReleaseTime_Limite = CalreVo.Kernel.DateTimeTools
                                                            .GetFirstDayOfWeek(releaseTimeLimiteSuccesseurs)
                                                            .AddMinutes(i_HeureOuverture);
                                                        o[r].ReleaseTime_Limite =
                                                            o[r].ReleaseTime_Limite.AddSeconds(-o[r].ReleaseTime.Second);
                                                    }
                                                }
                                            }
                                            else if (i_OptionCalageRelatif == 2) // Jour
                                            {
                                                // Daily left alignment: the opening hour on the
                                                // initial start's day, or on the previous day when
                                                // the start is before opening. With opening 360, a
                                                // start at 04:30 gives 06:00 the day before, and a
                                                // start at 09:00 gives 06:00 the same day.
                                                if (o[r].DateDebutTacheInit.TimeOfDay.TotalMinutes < i_HeureOuverture)
                                                {
                                                    o[r].ReleaseTime_Limite = new DateTime(o[r].DateDebutTacheInit.Year,
                                                            o[r].DateDebutTacheInit.Month, o[r].DateDebutTacheInit.Day).AddDays(-1)
                                                        .AddMinutes(i_HeureOuverture);
                                                }
                                                else
                                                {
                                                    o[r].ReleaseTime_Limite = new DateTime(o[r].DateDebutTacheInit.Year,
                                                            o[r].DateDebutTacheInit.Month, o[r].DateDebutTacheInit.Day)
                                                        .AddMinutes(i_HeureOuverture);
                                                }
#pragma warning disable S1121
                                                var l2 =
                                                    f_get_Date_Limite_Successeurs((short)i_OptionCalageRelatif, ref o, r,
                                                        r);
#pragma warning restore S1121 // Assignments should not be made from within sub-expressions

                                                // Same earlier-of rule as the weekly case, with the
                                                // successors' date aligned to the opening hour of
                                                // its day.
                                                if (l2 < o[r].ReleaseTime_Limite)
                                                {
                                                    if (l2.TimeOfDay.TotalMinutes < i_HeureOuverture)
                                                    {
                                                        o[r].ReleaseTime_Limite = l2.Date.AddDays(-1).AddMinutes(i_HeureOuverture);
                                                    }
                                                    else
                                                    {
                                                        o[r].ReleaseTime_Limite = l2.Date.AddMinutes(i_HeureOuverture);
                                                    }
                                                }
                                            }
                                            else
                                            {
                                                o[r].ReleaseTime_Limite = DateTime.MinValue;
                                            }
                                        }
                                        else
                                        {
                                            //Anciennement pour le calage à droite
                                            o[r].ReleaseTime_Limite = DateTime.MinValue;
                                            // Right alignment: no release bound. The due bound is
                                            // the next opening-hour boundary after the initial
                                            // end, by week for option 1 or by day for option 2.
                                            o[r].DueDate_Limite = DateTime.MaxValue;
                                            if (i_OptionCalageRelatif == 1) // week
                                            {
                                                // si date de fin de la tache se termine à l'heure d'ouverture : une semaine de moins.
                                                if (o[r].DateFinInit.TimeOfDay.TotalMinutes <= i_HeureOuverture)
                                                {
                                                    // An end at or before the opening hour counts as the
                                                    // previous day, so six days are added instead of
                                                    // seven before taking the week's first day.
                                                    o[r].DueDate_Limite = CalreVo.Kernel.DateTimeTools
                                                        .GetFirstDayOfWeek(new DateTime(o[r].DateFinInit.Year,
                                                            o[r].DateFinInit.Month, o[r].DateFinInit.Day).AddDays(6))
                                                        .AddMinutes(i_HeureOuverture);
                                                }
                                                else
                                                {
                                                    o[r].DueDate_Limite = CalreVo.Kernel.DateTimeTools
                                                        .GetFirstDayOfWeek(new DateTime(o[r].DateFinInit.Year,
                                                            o[r].DateFinInit.Month, o[r].DateFinInit.Day).AddDays(7))
                                                        .AddMinutes(i_HeureOuverture);
                                                }
#pragma warning disable S1121
                                                var l2 =
                                                    f_get_Date_Limite_Successeurs((short)i_OptionCalageRelatif, ref o, r,
                                                        r);
#pragma warning restore S1121 // Assignments should not be made from within sub-expressions

                                                if (l2 < o[r].ReleaseTime_Limite)
                                                {
                                                    if (o[s].DateDebutInit.Hour < i_HeureOuverture / 60d)
                                                    {
                                                        o[r].DueDate_Limite = CalreVo.Kernel.DateTimeTools
                                                            .GetFirstDayOfWeek(o[s].DateFinInit.Date.AddDays(6))
                                                            .AddMinutes(i_HeureOuverture);
                                                    }
                                                    else
                                                    {
                                                        o[r].DueDate_Limite = CalreVo.Kernel.DateTimeTools
                                                            .GetFirstDayOfWeek(o[s].DateFinInit.Date.AddDays(7))
                                                            .AddMinutes(i_HeureOuverture);
                                                    }
                                                }
                                            }
                                            else if (i_OptionCalageRelatif == 2)
                                            {
                                                // Daily: an end at or before opening keeps that
                                                // day's opening hour; otherwise the next day's
                                                // opening hour is used. With opening 360, an end at
                                                // 05:00 gives 06:00 the same day, and an end at
                                                // 14:00 gives 06:00 the next day.
                                                if (o[r].DateFinInit.TimeOfDay.TotalMinutes <= i_HeureOuverture)
                                                {
                                                    o[r].DueDate_Limite = new DateTime(o[r].DateFinInit.Year,
                                                            o[r].DateFinInit.Month, o[r].DateFinInit.Day)
                                                        .AddMinutes(i_HeureOuverture);
                                                }
                                                else
                                                {
                                                    o[r].DueDate_Limite = new DateTime(o[r].DateFinInit.Year,
                                                            o[r].DateFinInit.Month, o[r].DateFinInit.Day).AddDays(1)
                                                        .AddMinutes(i_HeureOuverture);
                                                }
#pragma warning disable S1121
                                                var l2 =
                                                    f_get_Date_Limite_Successeurs((short)i_OptionCalageRelatif, ref o, r,
                                                        r);
#pragma warning restore S1121 // Assignments should not be made from within sub-expressions

                                                if (l2 < o[r].ReleaseTime_Limite)
                                                {
                                                    if (o[s].DateDebutInit.TimeOfDay.TotalMinutes < i_HeureOuverture)
                                                    {
                                                        o[r].DueDate_Limite = o[s].DateFinInit.Date.AddMinutes(i_HeureOuverture);
                                                    }
                                                    else
                                                    {
                                                        o[r].DueDate_Limite = o[r].DateFinInit.Date.AddDays(1).AddMinutes(i_HeureOuverture);
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    // BaseCalendar tasks: open release and due bounds.
                                    o[r].ReleaseTime_Limite = DateTime.MinValue;
                                    o[r].DueDate_Limite = DateTime.MaxValue;
                                }
                            }
                        }

                        break;
                    }
                }


                if (claGlobalInfo.ModeTrace)
                {
                    sw.Stop();
                    _oBag.AjouterJournalEtTrace("Aide à la planification -  Temps de recherche des limites   : " + sw.Elapsed, 0);
                    sw.Start();
                }

                // Drains the queue in the order tasks were added. Processing a task can append its
                // successors and the next task on its machine, so the loop runs until no waiting
                // entry remains.
                while (i_IndicePile < i_NbPile)
                {
                    //[Boucle sur les taches disponibles]

                    r = pl_pileTachesDispo[i_IndicePile];
                    x_ressource = o[r].Ressource;
                    c_Calendar = o[r].Calendar;
                    i_IndicePile++;

                    // A queued task with IdXgantt 0 stops the whole drain, and entries after it
                    // are not processed.
                    if (o[r].IdXgantt == 0L)
                        break;

                    //Traitement des taches (pas les actions)
                    if (o[r].TestDeadLine == false)
                    {
                        //###
                        //###  *** TACHE SANS DEADLINE ***
                        //###
                        // [Calcul des dates de début et fin]

                        dCalDispo = r_[x_ressource].DateDispo;
                        // The machine predecessor's end raises the resource's availability date.
                        if (o[r].NumPred >= 0)
                            dCalDispo = CalreVo.Kernel.DateTimeTools.GetMaxDate(dCalDispo, o[o[r].NumPred].DateFin);

                        i_Decalage = 0;

                        // Without an alignment mode, the start is ReleaseTime for an unlocked task
                        // whose ReleaseTime is later than its initial start, otherwise the initial
                        // start. With an alignment mode, BaseCalendar tasks take the later of
                        // release bound and ReleaseTime. Other tasks take ReleaseTime, raised to
                        // the release bound only when unlocked with option 1 or 2.
                        if (!(SysRegistre.Mode_Calage_Droite || SysRegistre.Mode_Calage_Gauche))
                        {
                            if (!o[r].Verrouillee && o[r].ReleaseTime > o[r].DateDebutInit)
                            {
                                l_DateDebut = o[r].ReleaseTime;
                            }
                            else
                            {
                                l_DateDebut = o[r].DateDebutInit;
                            }
                        }
                        else
                        {
                            if ((o[r].Calendar ?? "") == "BaseCalendar")
                            {
                                l_DateDebut = o[r].DateDebutInit;
                                l_DateDebut =
                                    CalreVo.Kernel.DateTimeTools.GetMaxDate(o[r].ReleaseTime_Limite, o[r].ReleaseTime);
                            }
                            else
                            {
                                l_DateDebut = o[r].ReleaseTime;
                                if (!o[r].Verrouillee && i_OptionCalageRelatif is 2 or 1)
                                {
                                    l_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(o[r].ReleaseTime_Limite, o[r].ReleaseTime);
                                }
                            }
                        }

                        if (i_Decalage > 0)
                        {
                            l_DateDebut = Chrono.Calendrier_CalculerDateDebut(l_DateDebut, i_Decalage, c_Calendar);
                        }

                        // Unlocked tasks are pushed to the availability date, then to the start of
                        // the next working period of their calendar. The end is computed by the
                        // calendar from that start and the duration.
                        if (!o[r].Verrouillee)
                        {
                            l_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(l_DateDebut, dCalDispo);
                            l_DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(l_DateDebut, c_Calendar);
                            l_DateFin = Chrono.Calendrier_CalculerDateFin(l_DateDebut, i_Decalage + o[r].Duree, c_Calendar);
                        }

                        // The resource's next deadline task s is considered only when this task's
                        // end passes s's initial start. The estimate is then the calendar end of
                        // this task followed by s, checked against s's deadline.
                        if (r_[x_ressource].NextDeadLine < r_[x_ressource].NbDeadLines)
                        {
                            s = r_[x_ressource].DeadLine[r_[x_ressource].NextDeadLine];
                            k_LienDateFin = 0;
                            if (l_DateFin > o[s].DateDebutInit)
                            {
                                l_DateFinEstimee = Chrono.Calendrier_CalculerDateFin(l_DateDebut, i_Decalage + o[r].Duree + k_LienDateFin + o[s].Duree, c_Calendar);
                                l_DateLimite = o[s].DeadLine;
                            }
                            else
                            {
                                l_DateFinEstimee = l_DateFin;
                                l_DateLimite = DateTime.MaxValue;
                            }
                        }
                        else
                        {
                            l_DateFinEstimee = l_DateFin;
                            l_DateLimite = DateTime.MaxValue;
                        }

                        // While this task followed by deadline task s would finish after s's
                        // deadline, s is moved ahead of r in the machine sequence. For example, an
                        // estimate of 10:30 against a deadline of 10:00 triggers a move. Once no
                        // deadline task remains, the limit becomes MaxValue and the loop ends.
                        while (l_DateFinEstimee > l_DateLimite)
                        {
                            // ----Début Insertion de La tache [r] entre les taches [s] et l'antécédent de [s]

                            // {t = pointeur temporaire sur le successeur de la tache[s]
                            // y = pointeur temporaire sur le predecesseur de la tache[s]}

                            t = o[s].NumSucc;
                            // {antécédent de [r]}
                            x_Pred = o[r].NumPred;
                            // {antécédent de [s]}
                            y_ressource = o[s].NumPred;

                            // NumPred and NumSucc form a doubly linked machine sequence. s takes
                            // r's former predecessor as its own predecessor.
                            if (x_Pred >= 0)
                            {
                                o[x_Pred].NumSucc = s; // {le successeur de l'antécédent de [r] devient [s]}
                            }

                            // {le predecesseur de [s] devient l'antécédent de [r]}

                            o[s].NumPred = x_Pred;
                            // The duration depends on the preceding task, so s's duration is
                            // re-estimated from its new predecessor, or from -1 when s now comes
                            // first.
                            if (x_Pred >= 0)
                            {
                                o[s].Duree = f_IndusTache_Calcul_Duree_Tache_Prec(o[s].IdXgantt, o[x_Pred].IdXgantt, o[s].Duree, o[s].DureeReglage); //Estimation de la durée de [s] suivant
                            }
                            else
                            {
                                o[s].Duree = f_IndusTache_Calcul_Duree_Tache_Prec(o[s].IdXgantt, -1L, o[s].Duree, o[s].DureeReglage); //Estimation de la durée de [s] suivant
                            }

                            // s's dates are recomputed, and its new end becomes its deadline,
                            // which r must start after.
                            f_IndusTache_Calcul_Date_Fin(ref o, ref r_, s);
                            // antecedent

                            o[s].DeadLine = o[s].DateFin;
                            l_DateLimite = o[s].DeadLine;

                            // successeur
                            o[s].NumSucc = r;
                            // r now follows s; its duration is re-estimated with s as predecessor,
                            // and its start is set at s's end before its end is recomputed.
                            o[r].NumPred = s;
                            o[r].Duree = f_IndusTache_Calcul_Duree_Tache_Prec(o[r].IdXgantt, o[s].IdXgantt, o[r].Duree, o[r].DureeReglage); //Estimation de la durée de [r] suivant nouvel antecedent
                            o[r].DateDebut = o[s].DateFin;
                            f_IndusTache_Calcul_Date_Fin(ref o, ref r_, r);

                            // {l'ancien antécédent de [s] est relié à l'ancien successeur de [s]}

                            if (y_ressource >= 0)
                            {
                                // Closes the gap left by s: s's old predecessor now points to s's
                                // old successor t, and t is re-timed after that predecessor.
                                o[y_ressource].NumSucc = t;
                            }

                            if (t >= 0 && y_ressource >= 0)
                            {
                                o[t].NumPred = y_ressource;
                                o[t].Duree = f_IndusTache_Calcul_Duree_Tache_Prec(o[t].IdXgantt, o[s].IdXgantt, o[t].Duree, o[t].DureeReglage); //Estimation de la durée de [t] suivant nouvel antecedent
                                o[t].DateDebut = o[y_ressource].DateFin;
                                f_IndusTache_Calcul_Date_Fin(ref o, ref r_, t);
                            }

                            // The resource's deadline cursor moves on, so the next loop test uses
                            // the following deadline task.
                            r_[x_ressource].NextDeadLine++;

                            //------fin de l'insertion maintenat on recalcul le début et la fin de la tache ---
                            i_Decalage = 0;
                            // r's start is recomputed from its release date and release bound,
                            // then pushed past s's deadline and to the next working time.
                            l_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(o[r].ReleaseTime_Limite, o[r].ReleaseTime);
                            if (i_Decalage > 0)
                            {
                                l_DateDebut = Chrono.Calendrier_CalculerDateDebut(l_DateDebut, i_Decalage, c_Calendar);
                            }

                            l_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(l_DateDebut, o[s].DeadLine);
                            l_DateDebut =
                                Chrono.Calendrier_GetStartOfNextWorktime(l_DateDebut, c_Calendar);
                            l_DateFin = Chrono.Calendrier_CalculerDateFin(l_DateDebut, i_Decalage + o[r].Duree, c_Calendar);

                            // Unlike the first check before the loop, the following deadline task
                            // is tested here whatever its initial start.
                            if (r_[x_ressource].NextDeadLine < r_[x_ressource].NbDeadLines)
                            {
                                s = r_[x_ressource].DeadLine[r_[x_ressource].NextDeadLine];
                                k_LienDateFin = 0;
                                l_DateFinEstimee =
                                    Chrono.Calendrier_CalculerDateFin(l_DateDebut,
                                        i_Decalage + o[r].Duree + k_LienDateFin + o[s].Duree, c_Calendar);
                                l_DateLimite = o[s].DeadLine;
                            }
                            else
                            {
                                l_DateFinEstimee = l_DateFin;
                                l_DateLimite = DateTime.MaxValue;
                            }
                        }

                        // Rounds the start up to the next whole minute, e.g. 08:15:20 becomes
                        // 08:16:00; a start already on a whole minute is unchanged.
                        if (l_DateDebut.Second > 0)
                        {
                            l_DateDebut = l_DateDebut.AddSeconds(-l_DateDebut.Second);
                            l_DateDebut = l_DateDebut.AddMinutes(1);
                        }

                        o[r].DateDebut = l_DateDebut;
                        o[r].Duree = o[r].Duree + i_Decalage;
                        o[r].DateFin = l_DateFin;
                        // The end is recomputed from the rounded start, replacing the value stored
                        // just above.
                        l_DateFin = Chrono.Calendrier_CalculerDateFin(l_DateDebut, o[r].Duree, c_Calendar);
                        o[r].DateFin = l_DateFin;
                    }
                    else
                    {
                        //###
                        //###  *** TACHE AVEC DEADLINE ***
                        //###
                        dCalDispo = r_[x_ressource].DateDispo;
                        // Deadline tasks: availability is the later of resource availability and
                        // machine-predecessor end, moved to the next working time of the task's
                        // calendar.
                        if (o[r].NumPred >= 0)
                            dCalDispo = CalreVo.Kernel.DateTimeTools.GetMaxDate(dCalDispo, o[o[r].NumPred].DateFin);

                        dCalDispo = Chrono.Calendrier_GetStartOfNextWorktime(dCalDispo, c_Calendar);

                        // For a started task, both release dates are raised to the availability
                        // date.
                        if (o[r].Commencer)
                        {
                            o[r].ReleaseTim2 = o[r].ReleaseTime;
                            if (dCalDispo > o[r].ReleaseTime) o[r].ReleaseTime = dCalDispo;
                            if (dCalDispo > o[r].ReleaseTim2) o[r].ReleaseTim2 = dCalDispo;
                        }

                        // A locked task uses its initial start as its availability.
                        if (o[r].Verrouillee)
                            dCalDispo = o[r].DateDebutInit;


                        //Detection d'erreur
                        if (dCalDispo > o[r].ReleaseTim2 || (o[r].ReleaseTim2.AddMinutes(3) < o[r].ReleaseTime))
                        {
                            // The error branch is taken when availability is after ReleaseTim2, or
                            // when ReleaseTim2 is more than three minutes before ReleaseTime. For
                            // example, 08:00 against 08:04 enters it, while 08:00 against 08:02
                            // does not. A cycle is then reported only if a predecessor on the same
                            // resource starts after this task.
                            var cycleTrouve = false;
                            foreach (int pred in o[r].Predecesseur)
                            {
                                // Predecessor indices at or below zero are skipped.
                                if (pred <= 0) continue;
                                if (o[pred].Ressource == o[r].Ressource && o[pred].DateDebut > o[r].DateDebut)
                                    cycleTrouve = true;
                            }

                            // Finds the tasks whose move is impossible and reruns non-overlap on
                            // r's resource. Each of those tasks then gets an error alert, a
                            // history entry, an alert-change record and a place in the cycle list.
                            if (cycleTrouve)
                            {
                                // Il y a une erreur de passage à cette étape
                                //[erreur de deplacement impossible]
                                var erreurs = f_IndusTache_CAP_DetecterDeplacementImpossible (ref r_, p_NbRessources, o, p, r, dCalDispo);

                                f_IndusTaches_NonChevauchement_ALL(r_[o[r].Ressource].Key, null, p_Alertes, p_Histo, p_ActivationManuelle, false);

                                foreach (dsTache1.TACHERow row in erreurs)
                                {
                                    var blnAlerteCree = false;
                                    // History is recorded only when Ajoute_AlerteTache returns
                                    // true, and an entry the history refuses is disposed.
                                    if (Ajoute_AlerteTache(row, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, true, ref blnAlerteCree))
                                    {
                                        var cls_Histo = new claAppHistorique();
                                        cls_Histo.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, _oAlertes.Dernier_Ajouter.Enregistrement);
                                        if (!Historique.Ajouter_Element(cls_Histo))
                                        {
                                            cls_Histo.Dispose();
                                            cls_Histo = null;
                                        }
                                    }

                                    var cls_ModifTache = new claModifTache(row.ID_TACHE);
                                    cls_ModifTache.ModifAlerte = true;
                                    ColModifTache.Add(cls_ModifTache);

                                    if (!_colTachesCycle.Contains(row.ID_TACHE))
                                        _colTachesCycle.Add(row.ID_TACHE);
                                }

                                // Both release dates are reset to the availability date, so the
                                // task is placed from there.
                                o[r].ReleaseTim2 = dCalDispo;
                                o[r].ReleaseTime = dCalDispo;
                            }
                        }
                        else
                        {
                            // Within the three-minute margin, ReleaseTim2 is raised to
                            // ReleaseTime, and any impossible-move alert on the task is switched
                            // off.
                            if (o[r].ReleaseTim2 < o[r].ReleaseTime && !(o[r].ReleaseTim2.AddMinutes(3) < o[r].ReleaseTime))
                                o[r].ReleaseTim2 = o[r].ReleaseTime;

                            // --Désactive alerte
                            Activer_AlerteTache(o[r].RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, false, true);
                        }
                        i_Decalage = 0;


                        // For unlocked tasks with option 1 or 2, the start is the later of release
                        // bound and ReleaseTime. Unlocked, not started tasks use ReleaseTime or
                        // the initial start without an alignment mode, or the later of ReleaseTime
                        // and availability with one. All other tasks use the initial start.
                        if (!o[r].Verrouillee && (i_OptionCalageRelatif == 2 || i_OptionCalageRelatif == 1))
                        {
                            l_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(o[r].ReleaseTime_Limite, o[r].ReleaseTime);
                        }
                        else
                        {
                            if (!o[r].Verrouillee && !o[r].Commencer)
                            {
                                if (!(SysRegistre.Mode_Calage_Droite || SysRegistre.Mode_Calage_Gauche))
                                {
                                    if (o[r].ReleaseTime > o[r].DateDebutInit)
                                    {
                                        l_DateDebut = o[r].ReleaseTime;
                                    }
                                    else
                                    {
                                        l_DateDebut = o[r].DateDebutInit;
                                    }
                                }
                                else
                                {
                                    l_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(o[r].ReleaseTime, dCalDispo);
                                }
                            }
                            else
                            {
                                l_DateDebut = o[r].DateDebutInit;
                            }
                        }

                        if (i_Decalage > 0)
                        {
                            l_DateDebut = Chrono.Calendrier_CalculerDateDebut(l_DateDebut, i_Decalage, c_Calendar);
                        }

                        // The start is raised to availability for locked tasks too, whose
                        // availability is their initial start.
                        l_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(l_DateDebut, dCalDispo);

                        // The start is passed by reference to f_SupprimerSecondes before it is
                        // moved to the next working time and used for the end.
                        f_SupprimerSecondes(ref l_DateDebut);

                        l_DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(l_DateDebut, c_Calendar);
                        l_DateFin = Chrono.Calendrier_CalculerDateFin(l_DateDebut, o[r].Duree, c_Calendar);
                        o[r].DateFin = l_DateFin;
                        o[r].DateDebut = l_DateDebut;
                        o[r].Duree = o[r].Duree + i_Decalage;
                        o[r].DateFin = l_DateFin;

                        // Calcul de la dead line
                        s = r_[x_ressource].NextDeadLine;
                        // If this task is the resource's next deadline task, the cursor moves past
                        // it, so later tasks on the resource look at the following one. The length
                        // check keeps the index inside the array.
                        if (s < r_[x_ressource].DeadLine.Length && r_[x_ressource].DeadLine[s] == r)
                            r_[x_ressource].NextDeadLine++;
                    }

                    // Propagation to successors: each link's lag in DureeLienS gives the
                    // successor's earliest start, which raises its ReleaseTime unless it has
                    // started.
                    for (m_NumPredecesseur = 0; m_NumPredecesseur <= o[r].NbSuccesseurs - 1; m_NumPredecesseur++)
                    {
                        //[Corriger arc predecesseur]
                        s = o[r].Successeur[m_NumPredecesseur];

                        if (o[r].DureeLienS[m_NumPredecesseur] >= 0)
                        {
                            // A non-negative lag is added in plain minutes, e.g. an end at 10:00
                            // with a lag of 30 gives 10:30. With option 1 or 2, the result is
                            // raised to the successor's release bound.
                            l_DateDebut = o[r].DateFin.AddMinutes(o[r].DureeLienS[m_NumPredecesseur]);

                            switch (i_OptionCalageRelatif)
                            {
                                case 1:
                                    if (l_DateDebut < o[s].ReleaseTime_Limite)
                                    {
                                        l_DateDebut = o[s].ReleaseTime_Limite;
                                    }

                                    break;
                                case 2:
                                {
                                    if (l_DateDebut < o[s].ReleaseTime_Limite)
                                    {
                                        l_DateDebut = o[s].ReleaseTime_Limite;
                                    }

                                    break;
                                }
                            }
                        }
                        else
                        {
                            // A negative lag goes through the calendar: the end is first adjusted
                            // by reference with HeureEte_ValideDateByRef, and the lag is then
                            // applied as a calendar duration.
                            claAppChronoDP.HeureEte_ValideDateByRef(ref o[r].DateFin);

                            l_DateDebut = Chrono.Calendrier_AddDuration(o[r].DateFin, o[r].DureeLienS[m_NumPredecesseur], o[r].Calendar);
                        }

                        if (!o[s].Commencer)
                        {
                            o[s].ReleaseTime = CalreVo.Kernel.DateTimeTools.GetMaxDate(o[s].ReleaseTime, l_DateDebut);
                        }

                        // [Liberer tache predecesseur]

                        // [Réduire de un le nombre de predecesseur non traité pour la tache suivante]
                        o[s].NbPred--;


                        // [Si tache suivante prete et sur machine dispo]
                        if (o[s].IdXgantt > 0L && o[s].NbPred == 0 && o[s].DispoMachine)
                        {
                            // [Charger tache suivante dans la file des taches à traiter au prochain cycle]
                            pl_pileTachesDispo[i_NbPile] = s;
                            // A successor whose last pending predecessor is done is queued only if
                            // IdXgantt is above 0 and it is already machine-available. Otherwise
                            // it can be queued when the task before it on its machine is
                            // processed.
                            i_NbPile++;
                        }
                    }

                    //[Traiter tache suivante sur sa machine]
                    if (o[r].Position < r_[o[r].Ressource].NbTaches - 1)
                    {
                        // The next task on the same machine becomes machine-available. It is
                        // queued if it has no pending predecessors and is not already in the
                        // queue.
                        s = r_[o[r].Ressource].Ordo[o[r].Position + 1];
                        o[s].DispoMachine = true;

                        if (o[s].IdXgantt > 0L && o[s].NbPred == 0)
                        {
                            //[Charger tache suivante dans la file des taches à traiter au prochain cycle]
                            if (Array.IndexOf(pl_pileTachesDispo, s, 0, i_NbPile) < 0)
                            {
                                pl_pileTachesDispo[i_NbPile] = s;
                                i_NbPile++;
                            }
                        }
                        else
                        {
                            //-- Vérifier Date de la précedente
                            foreach (int pred in o[s].Predecesseur)
                            {
                                // Otherwise, any same-resource predecessor that starts after this
                                // machine neighbour raises an impossible-move alert on the
                                // neighbour and adds it to the cycle list.
                                if (o[pred].Ressource == o[s].Ressource && o[pred].DateDebut > o[s].DateDebut)
                                {
                                    var blnAlerteCree = false;
                                    if (Ajoute_AlerteTache(o[s].RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, true, ref blnAlerteCree))
                                    {
                                        var cls_Histo = new claAppHistorique();
                                        cls_Histo.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, _oAlertes.Dernier_Ajouter.Enregistrement);
                                        if (!Historique.Ajouter_Element(cls_Histo))
                                        {
                                            cls_Histo.Dispose();
                                            cls_Histo = null;
                                        }
                                    }

                                    if (!_colTachesCycle.Contains(o[s].RowTache.ID_TACHE))
                                        _colTachesCycle.Add(o[s].RowTache.ID_TACHE);
                                }
                            }
                        }
                    }
                }

                // Right alignment walks the processed queue backwards twice. The first walk pulls
                // predecessors' due dates earlier and sets latest ends. The second pushes unlocked
                // tasks as late as their due dates allow.
                if (SysRegistre.Mode_Calage_Droite)
                {
                    i_IndicePile = i_NbPile - 1;
                    while (i_IndicePile >= 0)
                    {
                        r = pl_pileTachesDispo[i_IndicePile];
                        x_ressource = o[r].Ressource;
                        c_Calendar = o[r].Calendar;
                        i_IndicePile--;

                        for (m_NumPredecesseur = 0; m_NumPredecesseur <= o[r].NbPredecesseurs - 1; m_NumPredecesseur++)
                        {
                            s = o[r].Predecesseur[m_NumPredecesseur];
                            // A due date of MinValue means none. Otherwise a predecessor's due
                            // date is lowered to this task's due date minus its duration and the
                            // link lag, in plain minutes; e.g. 16:00 minus 120 and 30 gives 13:30.
                            if (o[r].DueDate != DateTime.MinValue)
                            {
                                l_DateFin = o[r].DueDate.AddMinutes(-(o[r].Duree + o[r].DureeLienP[m_NumPredecesseur]));
                                if (l_DateFin < o[s].DueDate)
                                {
                                    o[s].DueDate = l_DateFin;
                                }
                            }
                        }

                        // The latest end is the later of end and due date, or the deadline for
                        // deadline tasks.
                        if (o[r].TestDeadLine == false)
                        {
                            o[r].dateFinPlusTard = CalreVo.Kernel.DateTimeTools.GetMaxDate(o[r].DateFin, o[r].DueDate);
                        }
                        else
                        {
                            o[r].dateFinPlusTard = o[r].DeadLine;
                        }
                    }

                    // Every resource becomes available at the end of the window. The last task of
                    // each non-empty sequence gets its latest start and end from the later of its
                    // end and due date.
                    for (x_ressource = 0; x_ressource <= p_NbRessources - 1; x_ressource++)
                    {
                        r_[x_ressource].DateDispo = date_FinInterval;
                        if (r_[x_ressource].NbTaches > 0)
                        {
                            r = r_[x_ressource].Ordo[r_[x_ressource].NbTaches - 1];
                            l_DateFin = CalreVo.Kernel.DateTimeTools.GetMaxDate(o[r].DateFin, o[r].DueDate);
                            // When that date equals the planning end, the latest end is pinned to
                            // the planning end, and l_DateFin is moved back by one duration before
                            // the latest start is derived from it.
                            if (l_DateFin == SysRegistre.Date_Fin_Aide_Planification)
                            {
                                l_DateFin = Chrono.Calendrier_CalculerDateDebut(l_DateFin, o[r].Duree, o[r].Calendar);
                                o[r].dateFinPlusTard = SysRegistre.Date_Fin_Aide_Planification;
                            }
                            else
                            {
                                o[r].dateFinPlusTard = l_DateFin;
                            }

                            o[r].dateDebutPlusTard = Chrono.Calendrier_CalculerDateDebut(l_DateFin, o[r].Duree, o[r].Calendar);
                        }
                    }

                    i_IndicePile = i_NbPile - 1;
                    while (i_IndicePile >= 0)
                    {
                        r = pl_pileTachesDispo[i_IndicePile];
                        x_ressource = o[r].Ressource;
                        c_Calendar = o[r].Calendar;
                        i_IndicePile--;

                        // Only unlocked, not started tasks are moved; the others still pass their
                        // start on to their predecessors below.
                        if (!o[r].Verrouillee && !o[r].Commencer)
                        {
                            if (o[r].TestDeadLine == false)
                            {
                                // The due date is capped by the latest end, and by the due bound
                                // for options 1 and 2. The end then moves later to the due date if
                                // that is later, and the start is derived backwards through the
                                // calendar.
                                o[r].DueDate = CalreVo.Kernel.DateTimeTools.GetMinDate(o[r].DueDate, o[r].dateFinPlusTard);

                                switch (i_OptionCalageRelatif)
                                {
                                    case 1:
                                        o[r].DueDate =
                                            CalreVo.Kernel.DateTimeTools.GetMinDate(o[r].DueDate, o[r].DueDate_Limite);
                                        break;
                                    case 2:
                                        o[r].DueDate =
                                            CalreVo.Kernel.DateTimeTools.GetMinDate(o[r].DueDate, o[r].DueDate_Limite);
                                        break;
                                    case 0:
                                        break;
                                }

                                // Example: an end at 10:00 with a due date of 12:00 makes the end
                                // 12:00, and the start one duration before it in working time.
                                o[r].DateFin = CalreVo.Kernel.DateTimeTools.GetMaxDate(o[r].DateFin, o[r].DueDate);
                                o[r].DateDebut = Chrono.Calendrier_CalculerDateDebut(o[r].DateFin, o[r].Duree, c_Calendar);
                                o[r].DateDebutTache =
                                    Chrono.Calendrier_CalculerDateDebut(o[r].DateFin, o[r].Duree, c_Calendar);
                            }
                            else
                            {
                                // Deadline tasks use their deadline instead of the latest end as
                                // the first cap on the due date.
                                o[r].DueDate = CalreVo.Kernel.DateTimeTools.GetMinDate(o[r].DueDate, o[r].DeadLine);

                                switch (i_OptionCalageRelatif)
                                {
                                    case 1:
                                        o[r].DueDate =
                                            CalreVo.Kernel.DateTimeTools.GetMinDate(o[r].DueDate, o[r].DueDate_Limite);
                                        break;
                                    case 2:
                                        o[r].DueDate =
                                            CalreVo.Kernel.DateTimeTools.GetMinDate(o[r].DueDate, o[r].DueDate_Limite);
                                        break;
                                    case 0:
                                        break;
                                }

                                o[r].DateFin = CalreVo.Kernel.DateTimeTools.GetMaxDate(o[r].DateFin, o[r].DueDate);
                                o[r].DateDebut = Chrono.Calendrier_CalculerDateDebut(o[r].DateFin, o[r].Duree, c_Calendar);
                                o[r].DateDebutTache =
                                    Chrono.Calendrier_CalculerDateDebut(o[r].DateFin, o[r].Duree, c_Calendar);
                            }
                        }

                        // Each predecessor's latest end is capped at this task's start minus the
                        // link lag. When that date lands outside working time in the predecessor's
                        // calendar, it is moved back to the previous interval border.
                        for (m_NumPredecesseur = 0;
                             m_NumPredecesseur <= o[r].NbPredecesseurs - 1;
                             m_NumPredecesseur++)
                        {
                            s = o[r].Predecesseur[m_NumPredecesseur];
                            if (o[r].DureeLienP[m_NumPredecesseur] >= 0)
                            {
                                // A non-negative lag is taken in plain minutes: a start at 14:00
                                // with a lag of 15 gives 13:45.
                                l_DateFin = o[r].DateDebutTache.AddMinutes(-o[r].DureeLienP[m_NumPredecesseur]);
                            }
                            else
                            {
                                claAppChronoDP.HeureEte_ValideDateByRef(ref o[r].DateDebutTache);
                                l_DateFin = Chrono.Calendrier_AddDuration(o[r].DateDebutTache, -o[r].DureeLienP[m_NumPredecesseur], o[r].Calendar);
                            }

                            if (!Chrono.Calendrier_IsWorktime(l_DateFin, o[s].Calendar))
                            {
                                l_DateFin = Chrono.Calendrier_GetPreviousIntervalBorder(l_DateFin, o[s].Calendar);
                            }

                            o[s].dateFinPlusTard = CalreVo.Kernel.DateTimeTools.GetMinDate(o[s].dateFinPlusTard, l_DateFin);
                        }

                        // The task before this one on the machine must finish by this task's
                        // start.
                        if (o[r].Position > 0)
                        {
                            s = r_[o[r].Ressource].Ordo[o[r].Position - 1];
                            l_DateFin = CalreVo.Kernel.DateTimeTools.GetMinDate(o[s].dateFinPlusTard, o[r].DateDebut);
                            o[s].dateFinPlusTard = l_DateFin;
                        }
                    }
                }
                b_PremierCycle = false;
            } while (b_PremierCycle);
        }
        catch (Exception exe)
        {
            // A failure in the scheduling pass is logged and shown with a localized text, and
            // returns 1 before any task is written back.
            _oBag.AjouterJournalEtTrace(
                _oBag.Local.GetText(Asy.Id_Res, "_#1688", "Aide à la planification -  Erreur lors de l'initialisation  : %/%1",
                    new[] { exe.Message })!, 0);
            f_Afficher_Message_Erreur(
                _oBag.Local.GetText(Asy.Id_Res, "_#1688", "Aide à la planification -  Erreur lors de l'initialisation  : %/%1",
                    new[] { exe.Message }));
            return 1;
        }

        if (claGlobalInfo.ModeTrace)
        {
            sw.Stop();
            _oBag.AjouterJournalEtTrace("Aide à la planification -  Temps de traitement des tâches  : " + sw.Elapsed, 0);
            sw.Start();
        }

        //[Mise à jour Base de données]

        try
        {
            // Write-back: each task with a row is loaded through the factory and compared with its
            // initial values, and it is saved when its dates changed.
            dsTache1.TACHERow row;
            global::ObvaLio.claAppGestionTache tache_Temp = null;
            for (r = 0; r <= p - 1; r++)
            {
                row = o[r].RowTache;
                if ((row != null))
                {
                    global::ObvaLio.claAppGestionTache.Factory(this, row.ID_TACHE, out tache_Temp, true);

                    // A modification history entry is created from the row before any change; if
                    // the history refuses it, it is disposed.
                    var bstHisto = new claAppHistorique();
                    bstHisto.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, row);
                    if (!Historique.Ajouter_Element(bstHisto))
                    {
                        bstHisto.Dispose();
                        bstHisto = null;
                    }

                    blnModifDates = false;

                    // A MinValue start means none was computed, so the stored start is kept.
                    if (o[r].DateDebut != DateTime.MinValue)
                    {
                        if (o[r].DateDebutInit != o[r].DateDebut)
                        {
                            tache_Temp.Date_Debut_Tache = o[r].DateDebut;
                            blnModifDates = true;
                        }
                    }

                    // The setup duration is written whenever it differs from the loaded one,
                    // independently of the dates.
                    if (o[r].DureeReglageInit != o[r].DureeReglage)
                        tache_Temp.Duree_Reglage_Prevue = o[r].DureeReglage;


                    // The end date is written only when the start did not change. Locked tasks get
                    // the new end only when Calcul_Automatique is set; other tasks go through
                    // Change_Date_Fin.
                    if ((!blnModifDates))
                    {
                        if (o[r].DateFin != DateTime.MinValue)
                        {
                            if (o[r].DateFinInit != o[r].DateFin)
                            {
                                // --Modif Date fin impossible si tache verrouillée
                                if (o[r].Verrouillee)
                                {
                                    if (tache_Temp.Calcul_Automatique)
                                    {
                                        tache_Temp.Date_Fin_Tache = o[r].DateFin;
                                    }
                                }
                                else
                                {
                                    tache_Temp.Change_Date_Fin(o[r].DateFin);
                                }

                                blnModifDates = true;
                            }
                        }
                    }

                    //  -- recalcul Temps réglage et Temps passage
                    if (tache_Temp.Duree_Tache != o[r].Duree)
                    {
                        // A task duration that differs from the computed one causes setup and run
                        // times to be recalculated.
                        tache_Temp.Calcul_Temps_Reglage_Prevu(false);
                        tache_Temp.Calcul_Temps_Passage_Prevue(false);
                    }

                    if (blnModifDates)
                    {
                        // Changed tasks get a change record. Tasks flagged blnDeplanifier are
                        // unplanned and given a notification alert with history, marked fully
                        // modified, and added once to both unplanned-task lists.
                        var cls_ModifTache = new claModifTache(row.ID_TACHE);
                        cls_ModifTache.ModifDates = true;
                        if (o[r].blnDeplanifier)
                        {
                            tache_Temp.Non_Planifier();
                            var blnAlerteCree = false;
                            tache_Temp.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence,
                                eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_UnPlanif, 0,
                                tache_Temp.Date_Debut_Tache, tache_Temp.Date_Fin_Tache, ref blnAlerteCree);

                            var bstHistoAlerte = new claAppHistorique();
                            bstHistoAlerte.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes,
                                tache_Temp.Alertes.Dernier_Ajouter.Enregistrement);
                            if (!Historique.Ajouter_Element(bstHistoAlerte))
                            {
                                bstHistoAlerte.Dispose();
                                bstHistoAlerte = null;
                            }

                            cls_ModifTache.ModifierTout();
                            if (!_lstTachesDeplanifiees.Contains(tache_Temp.Identifiant))
                            {
                                _lstTachesDeplanifiees.Add(tache_Temp.Identifiant);
                                _lstTachesDeplanifieesFull.Add(tache_Temp.Identifiant);
                            }
                        }

                        // Each of the three alert calculations that returns true marks the change
                        // record as an alert change.
                        if (tache_Temp.Calcul_Alertes_Position(true))
                        {
                            cls_ModifTache.ModifAlerte = true;
                        }

                        if (tache_Temp.Calcul_Alertes(false))
                        {
                            cls_ModifTache.ModifAlerte = true;
                        }

                        if (tache_Temp.Calcul_Alertes_Commencer_Terminer())
                        {
                            cls_ModifTache.ModifAlerte = true;
                        }

                        // The task is kept once in the list for the later position-alert pass.
                        if (!_colTacheCalculAlertePosition.Contains(tache_Temp.Identifiant))
                        {
                            _colTacheCalculAlertePosition.Add(tache_Temp.Identifiant);
                        }

                        var rs = -1;
                        // Validation with a code initialised to -1, then a full save with both
                        // flags false.
                        tache_Temp.Valider (ref rs);
                        tache_Temp.EnregistrerFull(false, false);


                        ColModifTache.Add(cls_ModifTache);
                        // When p_Histo is set, the history entry created above is offered again,
                        // and disposed if refused.
                        if (p_Histo)
                        {
                            if (!Historique.Ajouter_Element(bstHisto))
                            {
                                if ((bstHisto != null))
                                {
                                    bstHisto.Dispose();
                                    bstHisto = null;
                                }
                            }
                        }
                    }
                    // [Cyle detection]
                    if (_colTachesCycle.Contains(tache_Temp.Identifiant))
                    {
                        //[Dans Boucle de Cycle]

                        foreach (long idTache in tache_Temp.getListeTachePrecedentesGamme())
                        {
                            // A task stays in the cycle list unless a task before it in its
                            // routing, on the same resource code, starts earlier; null codes
                            // compare as empty strings.
                            var tachePrec = tache_Temp.getTache(idTache);
                            if ((tachePrec != null))
                            {
                                if ((tachePrec.Code_Ressource ?? "") == (tache_Temp.Code_Ressource ?? ""))
                                {
                                    // On vérifie si on trouve une tache sur la même ressource
                                    if (tachePrec.Date_Debut_Tache < tache_Temp.Date_Debut_Tache)
                                        _colTachesCycle.Remove(tache_Temp.Identifiant);
                                }
                            }
                        }
                    }
                }
            }
        }
        catch (Exception exe)
        {
            // A failure during the update is logged and shown, and returns 1, skipping the
            // position-alert pass and the unplanned-task report.
            _oBag.AjouterJournalEtTrace(
                _oBag.Local.GetText(Asy.Id_Res, "_#1689", "Aide à la planification -  Erreur lors de la mise à jour des tâches  : %/%2",
                    new[] { exe.Message })!, 0);
            f_Afficher_Message_Erreur(
                _oBag.Local.GetText(Asy.Id_Res, "_#1690", "Aide à la planification -  Erreur lors de la mise à jour tâches  : %/%1",
                    new[] { exe.Message }));
            return 1;
        }

        if (claGlobalInfo.ModeTrace)
        {
            sw.Stop();
            _oBag.AjouterJournalEtTrace("Aide à la planification -  Temps de mise à jour  : " + sw.Elapsed, 0);
            sw.Start();
        }


        global::ObvaLio.claAppGestionTache cls_GestTache = null;
        // Second pass over changed tasks: position alerts are recomputed with false, and the task
        // is saved only when validation succeeds.
        foreach (long idTache in _colTacheCalculAlertePosition)
        {
            if (global::ObvaLio.claAppGestionTache.Factory(this, idTache, out cls_GestTache, true))
            {
                cls_GestTache.Calcul_Alertes_Position(false);

                var rs = -1;
                if (cls_GestTache.Valider (ref rs))
                    cls_GestTache.EnregistrerFull(false, false);
            }
        }

        if (claGlobalInfo.ModeTrace)
        {
            sw.Stop();
            _oBag.AjouterJournalEtTrace("Aide à la planification -  Mise à jour des alertes de position : " + sw.Elapsed, 0);
            sw.Start();
        }

        // Two trace entries follow each other, so this one logs nearly the same elapsed time as
        // the previous one.
        if (claGlobalInfo.ModeTrace)
        {
            sw.Stop();
            _oBag.AjouterJournalEtTrace("Aide à la planification -  Fin de la procédure " + sw.Elapsed, 0);
            sw.Start();
        }

        // Builds one message listing the tasks unplanned in this run. A header is written once,
        // then one line per task the factory loads, with its id, its ERP id when present, and its
        // start formatted with the short date pattern plus hours and minutes.
        var blnDeplanif = false;
        var msgDeplanif = string.Empty;
        if (_lstTachesDeplanifiees != null)
        {
            foreach (long l_IdTache in _lstTachesDeplanifiees)
            {
                if (global::ObvaLio.claAppGestionTache.Factory(this, l_IdTache, out cls_GestTache, true))
                {
                    var bstHisto = new claAppHistorique();

                    if (!blnDeplanif)
                    {
                        blnDeplanif = true;
                        msgDeplanif += _oBag.Local.GetText(Asy.Id_Res, "_#1568", "Des tâches ont été déplanifiées car elles chevauchaient une tâche commencée ou verrouillée :", Array.Empty<string>()) + Environment.NewLine;
                    }

                    // The notification alert and its history entry are added only when the
                    // registry setting is on.
                    if (SysRegistre.Active_Alerte_Notification_Tache_Deplanifiee)
                    {
                        var blnAlerteCree = false;
                        if (cls_GestTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence,
                                eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_UnPlanif, 0,
                                cls_GestTache.Date_Debut_Tache, cls_GestTache.Date_Fin_Tache, ref blnAlerteCree))
                        {
                            bstHisto.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, cls_GestTache.Alertes.Dernier_Ajouter.Enregistrement);
                            if (!Historique.Ajouter_Element(bstHisto))
                            {
                                bstHisto.Dispose();
                                bstHisto = null;
                            }
                        }
                    }


                    msgDeplanif += _oBag.Local.GetText(Asy.Id_Res, "_#0113", "Tâche", Array.Empty<string>()) + " : #" + cls_GestTache.Identifiant;


                    if (!string.IsNullOrWhiteSpace(cls_GestTache.Identifiant_ERP))
                        msgDeplanif += " ( ID ERP : " + cls_GestTache.Identifiant_ERP + " ) ";
                    else
                        msgDeplanif += " ";

                    msgDeplanif += _oBag.Local.GetText(Asy.Id_Res, "_#1281", "à", Array.Empty<string>()) + " " +
                                   cls_GestTache.Date_Debut_Tache
                                       .ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat
                                           .ShortDatePattern + " HH':'mm") + Environment.NewLine;
                }
            }

            // The message is non-empty only when at least one unplanned task was loaded; it is
            // then shown, and _blnAControler is set.
            if (!string.IsNullOrEmpty(msgDeplanif))
            {
                var titre = string.Empty;
                // The title is empty, so the shown text starts with a line break.
                f_Afficher_Message(titre + Environment.NewLine + msgDeplanif, "DirectPlanning 4",
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                _blnAControler = true;
            }
        }

        // Returns 0 after a completed pass, even when some tasks were unplanned.
        return 0;
    }



    #endregion Private methods
}
