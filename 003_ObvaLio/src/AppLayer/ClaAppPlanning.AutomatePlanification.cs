/*
 * Runs the planning-assistance automaton that the UI triggers after a task edit or a multi-task
 * drag. It also holds the helpers that change the scheduling and assistance dates. The two entry
 * points turn their input into resource lane codes, where a plain code is the resource's planned
 * lane and the code plus " [*]" is its to-plan lane. They call the non-overlap routines once per
 * lane. If assistance mode is on and the impacted date reaches the assistance start, they then run
 * the bounded assistance calculation. Detected cycles from _colTachesCycle are shown in a warning
 * and copied to the clipboard. The runs share the fields _tabRessourceAPlanifierVisible,
 * _lstTachesDeplanifieesFull, _IndusDateMaxNodeImpacte and _colTachesCycle, and raise
 * Debut_AidePlanification before the work and Fin_AidePlanification after it.
 */
#region "Importations"

using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CalreVo.Kernel;

#endregion


namespace ObvaLio.AppLayer
{
  public partial class ClaAppPlanning : claAppRoot
  {
    #region "Automate d'aide à la planification"

    #region "Automate d'aide à la planification pour une tâche"

    // Cette méthode sert à l'appel de l'automate depuis l'IHM.
    public int IndusTache_AutomatePlanification(dsTache1.TACHERow p_TacheRef, string p_RessourceID, ePlanif_MajAlertes p_MajAlertes, ePlanif_Historisation p_Historisation, ePlanif_ActivationManuelle p_ActivationManuelle, ePlanif_VerifVerrouillees p_VerifVerrouillees = ePlanif_VerifVerrouillees.Sans, bool p_blnSuppression = false)
    {
      // Holds the code returned by the non-overlap phase. Any value other than AUCUNE_ERREUR is
      // turned into an exception at the check below. Later results are not returned, because the
      // method ends with return 0.
      int _IndusRetour = 0;

      // Created only in trace mode. Every later use sits inside a ModeTrace check, so it stays
      // null otherwise.
      claJournal logTExtFile = null;

      // Calage gauche/droite.
      bool blnOptimisation = false;

      // Times the whole run when ModeCalculTemps is on; the result ends up in
      // claGlobalInfo.DernierCalcul.
      Stopwatch oMesureTemps = null;

      // Trace-mode stopwatch, used to log how long the non-overlap phase took.
      Stopwatch watch = null;

      bool blnMessageErrGantt = false;
      // Cleared on every run, so TabDeplanificationRessources only lists lanes touched by this
      // call.
      _tabRessourceAPlanifierVisible.Clear();
      // A fresh list per run; the cycle report after the assistance step reads it.
      _colTachesCycle = new List<long>();
      // Raised before any work. Fin_AidePlanification is raised on both the error exit and the
      // normal exit.
      Debut_AidePlanification?.Invoke(this, System.EventArgs.Empty);
      // Initialiser Max Date Noeud à la date minimale
      _IndusDateMaxNodeImpacte = System.DateTime.MinValue;

      // The timing runs independently of trace mode; either, both or neither may be on.
      if (claGlobalInfo.ModeCalculTemps)
      {
        oMesureTemps = new Stopwatch();
        oMesureTemps.Start();
      }

      if (claGlobalInfo.ModeTrace)
      {
        watch = new Stopwatch();
        watch.Start();

        // Opens the trace journal used by the later AjouterInfo calls; it is disposed on both exit
        // paths.
        logTExtFile = new claJournal("log_AidePlanif.txt");
        logTExtFile.AjouterInfo("Debut Automate planification");
        _oBag.AjouterJournalEtTrace("Debut Automate planification");
      }
      // Reset here so task ids gathered by the non-overlap calls do not mix with a previous run.
      _lstTachesDeplanifieesFull = new List<long>();
      // Traitement de la suppression d'une tâche
      if (!p_blnSuppression)
        // Recherche de la ressource
        if ((p_RessourceID != null) && (p_RessourceID.Trim().Length > 0))
          {
          // A task flagged to plan is handled only on the to-plan lane. For example, resource "M1"
          // becomes "M1 [*]".
          if (p_TacheRef.FLAG_TACHE_A_PLANIFIER)
            {
            // p_TacheRef is passed as the reference task, and each enum parameter is reduced to a
            // bool by comparing it with its Avec value.
            _IndusRetour = f_IndusTaches_NonChevauchement(p_RessourceID + " [*]", p_TacheRef, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_VerifVerrouillees == ePlanif_VerifVerrouillees.Avec));
          }
          else
          {
            // A planned task is first handled on the resource's main lane.
            _IndusRetour = f_IndusTaches_NonChevauchement(p_RessourceID, p_TacheRef, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_VerifVerrouillees == ePlanif_VerifVerrouillees.Avec));
            // Taken after the non-overlap call. This date later decides whether the assistance
            // step runs, through the comparison with Date_Debut_Aide_Planification.
            _IndusDateMaxNodeImpacte = p_TacheRef.DATE_FIN_TACHE;
            // Read right after the main-lane call. When set, the to-plan lane of the same resource
            // is also processed and the resource is recorded once.
            if (_blnTacheDeplanifier)
            {
              _IndusRetour = f_IndusTaches_NonChevauchement(p_RessourceID + " [*]", p_TacheRef, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_VerifVerrouillees == ePlanif_VerifVerrouillees.Avec));
              if (!_tabRessourceAPlanifierVisible.Contains(p_RessourceID))
              {
                _tabRessourceAPlanifierVisible.Add(p_RessourceID);
              }
            }
          }
          }
          else
          if (p_TacheRef != null)
          {
            // Two read-only handlers. Factory's out parameter replaces oGT and oGT2 whenever it is
            // called.
            claAppGestionTache oGT = new claAppGestionTache(_oBag, this);
            claAppGestionTache oGT2 = new claAppGestionTache(_oBag, this);
            List<string> lstRessources = new List<string>();
            oGT.Lecture_Seule = true;
            oGT2.Lecture_Seule = true;
            // With no resource given, every resource in the task's routing (Gamme) is gathered and
            // processed.
            if (ObvaLio.claAppGestionTache.Factory(this, p_TacheRef.ID_TACHE, out oGT, true))
            {
              // Position in the routing is computed before Gamme is walked.
              oGT.Determine_Position_Gamme(true);
              foreach (sNoeud pNode in oGT.Gamme)
              {
                if (ObvaLio.claAppGestionTache.Factory(this, pNode.lngIdentifiant, out oGT2, true))
                {
                  // Deduplicates, so a resource that appears on several routing nodes is processed
                  // once.
                  if (!lstRessources.Contains(oGT2.Code_Ressource))
                    lstRessources.Add(oGT2.Code_Ressource);
                }
                // Unloaded after each node, whether or not Factory succeeded.
                oGT2.Decharger();
              }
              foreach (string p_RessourceID2 in lstRessources)
              {              
                // Starts from the plain code and adds the to-plan suffix when the reference task
                // is flagged.
                string r = p_RessourceID2;
                if (p_TacheRef.FLAG_TACHE_A_PLANIFIER)
                {
                  r += " [*]";
                }
                // Passed as null, so the _ALL variant runs on the whole lane with no reference
                // task.
                dsTache1.TACHERow row = null;
                _IndusRetour = f_IndusTaches_NonChevauchement_ALL(r, row, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_VerifVerrouillees == ePlanif_VerifVerrouillees.Avec));
                if (_blnTacheDeplanifier)
                {
                  // The suffix is appended to r, the lane code built above.
                  _IndusRetour = f_IndusTaches_NonChevauchement(r + " [*]", p_TacheRef, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_VerifVerrouillees == ePlanif_VerifVerrouillees.Avec));
                  // The entry added is the loop's resource code.
                  if (!_tabRessourceAPlanifierVisible.Contains(p_RessourceID2))
                  {
                    _tabRessourceAPlanifierVisible.Add(p_RessourceID2);
                  }
                }
              }
            }
            else

              _IndusRetour = IndusTache_NonChevauchementDesTaches(p_MajAlertes, p_Historisation, p_ActivationManuelle, p_VerifVerrouillees);
            // Runs after either branch of the Factory test.
            oGT.Decharger();
          }
        else
        {
          // No resource and suppression requested: non-overlap is forced on every resource's two
          // lanes.
          _IndusRetour = IndusTache_NonChevauchementDesTaches(p_MajAlertes, p_Historisation, p_ActivationManuelle, p_VerifVerrouillees);
        }


      // Only the non-overlap result is checked here. The later assistance calculation result is
      // not checked.
      if (_IndusRetour != (int)ErreursAutomate.AUCUNE_ERREUR)
      {
        // Traduction des erreurs d'indus en erreurs Kernel.
        claException oEr = f_construireErreur(_IndusRetour);

        // Closes the journal before throwing, since the normal close at the end is skipped on this
        // path.
        if (claGlobalInfo.ModeTrace)
        {
          logTExtFile.Dispose();
        }
        // Raised before the throw so listeners see the run end even when it fails.
        Fin_AidePlanification?.Invoke(this, System.EventArgs.Empty);
        throw oEr;
      }

      if (claGlobalInfo.ModeTrace)
      {
        // Stop, log, restart: the logged elapsed time covers the non-overlap phase only.
        watch.Stop();
        _oBag.AjouterJournalEtTrace("Aide à la planification - Fin non chevauchement des tâches " + watch.Elapsed.ToString());
        watch.Start();
      }


      // A manual activation that left no impacted date is given the assistance start date, so the
      // >= test below passes.
      if (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec && _IndusDateMaxNodeImpacte == DateTime.MinValue)
      {
        _IndusDateMaxNodeImpacte = SysRegistre.Date_Debut_Aide_Planification;
      }

      // Example: assistance on, planning not Service_Service, impacted end 12:00 and assistance
      // start 08:00 give 12:00 >= 08:00, so the bounded calculation runs. A task ending before
      // 08:00 skips it.
      if ((_IndusDateMaxNodeImpacte >= SysRegistre.Date_Debut_Aide_Planification) && SysRegistre.Mode_Aide_Planification && Type_Planning != eTypePlanning.Service_Service)
      {
        // blnOptimisation is still false here; the reference task is passed through.
        _IndusRetour = f_IndusTache_CalculAidePlanification_Limite(blnOptimisation, p_TacheRef, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec));
      }

      // The list is filled during the assistance step. A non-empty list triggers a warning but
      // does not stop the run.
      if (_colTachesCycle != null && _colTachesCycle.Count > 0)
      {
        claAppGestionTache oGT = new claAppGestionTache(_oBag, this);
        if (claGlobalInfo.ModeTrace)
        {
          logTExtFile.AjouterInfo("Automate planification : Cycle lors du déplacement");
        }

        // Separator line, then one line per task involved in a cycle.
        string strErreur = "-------------------------------------------------------------------------";
        strErreur += Environment.NewLine;

        foreach (long pIDTache in _colTachesCycle)
        {
          if (ObvaLio.claAppGestionTache.Factory(this, pIDTache, out oGT, false))
          {
            // Each line holds the resource, the ERP id and a date range. The labels come from
            // localized resources with French fallback text.
            strErreur += _oBag.Local.GetText(Asy.Id_Res, "_#1793", "Machine : ") + oGT.Code_Ressource + " ID ERP : " + oGT.Identifiant_ERP + " - " + _oBag.Local.GetText(Asy.Id_Res, "_#1805", " du ") + oGT.Date_Debut_Tache.ToString() + _oBag.Local.GetText(Asy.Id_Res, "_#1806", " au ") + oGT.Date_Debut_Tache.ToString();
            strErreur += Environment.NewLine;
          }
        }
        // On ne peut pas ouvrir de présentations dans l'automate DP
        f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#1794", "Des cycles ont été détectés, veuillez contrôler le planning.%/La liste ci-dessous fournit les tâches concernées.%/%1%/Cette liste a été placée dans le presse-papier", strErreur), _oBag.Local.GetText(Asy.Id_Res, "_#1509", "Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        // Clipboard calls can throw, for example when another process holds the clipboard. The
        // empty catch keeps that from aborting the run after the message has been shown.
        try
        {
          Clipboard.SetData(DataFormats.Text, strErreur);
        }
        catch
        {

        }
      }

      // Normal-path close of the trace journal.
      if (claGlobalInfo.ModeTrace)
      {
        logTExtFile.AjouterInfo("Fin Automate planification");
        logTExtFile.Dispose();
      }

      if (claGlobalInfo.ModeCalculTemps)
      {
        oMesureTemps.Stop();
        // Stored globally so the UI can show the last duration; it is also written to the trace.
        claGlobalInfo.DernierCalcul = "Temps d'exécution de l'automate d'aide à la planificiation : " + oMesureTemps.Elapsed.ToString();
        _oBag.Trace.AjouterInfo(claGlobalInfo.DernierCalcul);
      }

      // Shows the localized warning about corrected cycles when blnMessageErrGantt is true.
      if (blnMessageErrGantt)
      {
        f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#1510", "Le déplacement a généré des cycles, ils ont été corrigés automatiquement, pour respecter les contraintes.%/Veuillez contrôler votre planning."), _oBag.Local.GetText(Asy.Id_Res, "_#1509", "Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
      }

      // Always returns 0 here. Failures in the non-overlap phase have already thrown.
      Fin_AidePlanification?.Invoke(this, System.EventArgs.Empty);
      return 0;
    }

    /// <summary>
    /// Exposes the live list, not a copy. Both automaton entry points clear it at the start, so a
    /// held reference changes on the next run.
    /// </summary>
    public List<string> TabDeplanificationRessources => _tabRessourceAPlanifierVisible;

    #endregion


    #region "Automate d'aide à la planification pour une collection de tâche"


    // Cette méthode sert à l'appel de l'automate depuis l'IHM dans le cas d'une sélection multiple
    // Sert uniquement au traitement Déplacement ( à la souris).
    public int IndusTache_AutomatePlanificationCollection(List<dsTache1.TACHERow> p_colTacheRef, ePlanif_MajAlertes p_MajAlertes, ePlanif_Historisation p_Historisation, ePlanif_ActivationManuelle p_ActivationManuelle, ePlanif_VerifVerrouillees p_VerifVerrouillees = ePlanif_VerifVerrouillees.Sans)
    {
      // Starts at the no-error code. In the full path, any error throws, so the value returned at
      // the end is always AUCUNE_ERREUR.
      int _IndusRetour = (int)ErreursAutomate.AUCUNE_ERREUR;

      claJournal logTExtFile = null;
      // Used as an ordered set of lane codes to process; key and value are the same string.
      Dictionary<string, string> ressCompleMaj = new Dictionary<string, string>();
      // Set as soon as one valid selected row is handled. This forces the assistance step even
      // when the impacted date is below the threshold.
      bool ressCompleMajAvecSpecifique = false;
      _tabRessourceAPlanifierVisible.Clear();
      _lstTachesDeplanifieesFull = new List<long>();
      // For each lane code, the selected row with the earliest start. It becomes the reference row
      // for that lane's non-overlap call.
      Dictionary<string, dsTache1.TACHERow> dicRessorceMinDate = new Dictionary<string, dsTache1.TACHERow>();

      dsTache1.TACHERow rowTache;
      Stopwatch chronoTraceRessoRaffraichie = null;
      Stopwatch oMesureTemps = null;

      if (claGlobalInfo.ModeTrace)
      {
        chronoTraceRessoRaffraichie = new Stopwatch();
        _oBag.AjouterJournalEtTrace("Aide à la planification -  Debut de la procédure");
        chronoTraceRessoRaffraichie.Start();
      }


      if (claGlobalInfo.ModeCalculTemps)
      {
        oMesureTemps = new Stopwatch();
        oMesureTemps.Start();
      }

      // A null selection skips all gathering, leaving ressCompleMaj empty, so the non-overlap loop
      // does nothing.
      if (p_colTacheRef != null)
      {
        claAppGestionTache oGT;
        claAppGestionTache oGT2;
        // Without assistance mode, or for Service_Service planning, a lighter path keeps one row
        // per lane and returns.
        if (!SysRegistre.Mode_Aide_Planification || Type_Planning == eTypePlanning.Service_Service)
        {
          // Count + 1 slots are enough because each selected row adds at most one entry.
          dsTache1.TACHERow[] listeRowsTaches = new dsTache1.TACHERow[p_colTacheRef.Count + 1];
          bool blnResoFound;
          bool blnReplaceOtherRes;
          int idxResPosted = 0;
          int idxNewEntry = 0;

          foreach (dsTache1.TACHERow rowIn in p_colTacheRef)
          {
            rowTache = rowIn;
            if (rowTache != null && rowTache.RowState != DataRowState.Detached)
            {
              blnResoFound = false;
              blnReplaceOtherRes = false;
              // Scans the kept rows for the same resource (null treated as "") and the same
              // to-plan flag. It notes a replacement when the kept row starts later.
              for (int i = 0, loopTo = listeRowsTaches.Length - 1; i <= loopTo; i++)
              {
                if (listeRowsTaches[i] != null)
                {
                  if ((listeRowsTaches[i].COD_RESSOURCE ?? "") == (rowTache.COD_RESSOURCE ?? "") && listeRowsTaches[i].FLAG_TACHE_A_PLANIFIER == rowTache.FLAG_TACHE_A_PLANIFIER)
                  {
                    blnResoFound = true;
                    if (listeRowsTaches[i].DATE_DEBUT_TACHE > rowTache.DATE_DEBUT_TACHE)
                    {
                      blnReplaceOtherRes = true;
                      idxResPosted = i;
                    }
                  }
                }
              }
              // Example: M1 at 10:00 is kept, M1 at 08:00 replaces it, and M1 at 09:00 is ignored,
              // leaving the 08:00 row.
              if (!blnResoFound)
              {
                listeRowsTaches[idxNewEntry] = rowTache;
                idxNewEntry += 1;
              }
              else if (blnReplaceOtherRes)
              {
                listeRowsTaches[idxResPosted] = rowTache;
              }
            }
          }
          // Unused slots are null and are skipped by the null test.
          foreach (dsTache1.TACHERow tacheRow in listeRowsTaches)
          {
            rowTache = tacheRow;
              if (rowTache != null && rowTache.RowState != DataRowState.Detached)
              {
                // Traiter le cas où il y a des tâches à planifier dans la sélection
                if (!rowTache.FLAG_TACHE_A_PLANIFIER)
                {

                  // Planned rows go to the main lane first. The to-plan lane follows only if
                  // _blnTacheDeplanifier is set after that call.
                  _IndusRetour = f_IndusTaches_NonChevauchement(rowTache.COD_RESSOURCE, rowTache, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_VerifVerrouillees == ePlanif_VerifVerrouillees.Avec));
                  if (_blnTacheDeplanifier)
                  {
                    _IndusRetour = f_IndusTaches_NonChevauchement(rowTache.COD_RESSOURCE + " [*]", rowTache, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_VerifVerrouillees == ePlanif_VerifVerrouillees.Avec));
                    if (!_tabRessourceAPlanifierVisible.Contains(rowTache.COD_RESSOURCE))
                    {
                      _tabRessourceAPlanifierVisible.Add(rowTache.COD_RESSOURCE);
                    }
                  }
                }
                else
                {
                  // Rows flagged to plan are handled only on their to-plan lane.
                  _IndusRetour = f_IndusTaches_NonChevauchement(rowTache.COD_RESSOURCE + " [*]", rowTache, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_VerifVerrouillees == ePlanif_VerifVerrouillees.Avec));
                }
              }
          }

          if (claGlobalInfo.ModeTrace)
          {
            chronoTraceRessoRaffraichie.Stop();
            _oBag.AjouterJournalEtTrace("Aide à la planification - Fin de la procédure : " + chronoTraceRessoRaffraichie.Elapsed.ToString());
          }
          // This branch returns 1 directly. Results of the calls above are not checked, and none
          // of the steps below run.
          return 1;
        }
        if (claGlobalInfo.ModeTrace)
        {
          logTExtFile = new claJournal("log_AidePlanif.txt");
          logTExtFile.AjouterInfo("Debut Automate planification");
        }
        // Reinitializes the shared state for the full path. _IndusDateMaxNodeImpacte is used in
        // the assistance condition further down.
        ressCompleMaj = new Dictionary<string, string>();
        _IndusDateMaxNodeImpacte = DateTime.MinValue;
        ressCompleMajAvecSpecifique = false;
        oGT = new claAppGestionTache(_oBag, this);
        oGT2 = new claAppGestionTache(_oBag, this);
        oGT.Lecture_Seule = true;
        oGT2.Lecture_Seule = true;
        // Unlike the lighter path, rows in Deleted state are also skipped here.
        foreach (dsTache1.TACHERow tacheRow in p_colTacheRef)
        {
          rowTache = tacheRow;
          if (rowTache != null && rowTache.RowState != System.Data.DataRowState.Deleted && rowTache.RowState != System.Data.DataRowState.Detached)
          {
            // The lane code follows the row's flag, for example "M1" or "M1 [*]".
            string curResMaj = rowTache.COD_RESSOURCE;
            if (rowTache.FLAG_TACHE_A_PLANIFIER)
            {
              curResMaj += " [*]";
            }
            if (!ressCompleMaj.ContainsKey(curResMaj))
            {
              ressCompleMaj.Add(curResMaj, curResMaj);
            }
            // Calcul automatique des ressources impactées par la tâche.
            if (ObvaLio.claAppGestionTache.Factory(this, rowTache.ID_TACHE, out oGT, true))
            {

              // The actual routing is loaded only when it has not been loaded yet.
              if(oGT.GammeReel ==null)
                oGT.Recherche_Gamme_Reelle();
              foreach (sNoeudReel pNode in oGT.GammeReel)
              {
                // Other routing nodes add their resource's main lane, without a suffix, so linked
                // resources are rechecked too.
                if (pNode.lngIdentifiant != oGT.Identifiant)
                {
                  if (ObvaLio.claAppGestionTache.Factory(this, pNode.lngIdentifiant, out oGT2, true))
                  {
                    if (!ressCompleMaj.ContainsKey(oGT2.Ressource.Enregistrement.COD_RESSOURCE))
                    {
                      ressCompleMaj.Add(oGT2.Ressource.Enregistrement.COD_RESSOURCE, oGT2.Ressource.Enregistrement.COD_RESSOURCE);
                    }
                  }
                  // Unloaded after each node, whether or not Factory succeeded.
                  oGT2.Decharger();
                }
              }
            }
            if (dicRessorceMinDate.ContainsKey(curResMaj))
            {
              // Uses >=, so when two rows start at the same time the later one in the selection
              // becomes the reference.
              if (dicRessorceMinDate[curResMaj].DATE_DEBUT_TACHE >= rowTache.DATE_DEBUT_TACHE)
              {
                dicRessorceMinDate[curResMaj] = rowTache;
              }
            }
            else
            {
              dicRessorceMinDate.Add(curResMaj, rowTache);
            }
            // Unloaded even if Factory failed for this row.
            oGT.Decharger();
            ressCompleMajAvecSpecifique = true;
          }
        }
      }

      if (claGlobalInfo.ModeTrace)
      {
        chronoTraceRessoRaffraichie.Stop();
        _oBag.AjouterJournalEtTrace("Aide à la planification - Debut des traitement de non chevauchement " + chronoTraceRessoRaffraichie.Elapsed.ToString());
        chronoTraceRessoRaffraichie.Start();
      }
      // Processes every gathered lane, including linked-resource lanes that have no entry in
      // dicRessorceMinDate.
      foreach (string curResMaj in ressCompleMaj.Keys)
      {
        string ress = curResMaj;
        rowTache = null;
        // On a missing key TryGetValue sets rowTache to null, so those lanes run without a
        // reference row.
        dicRessorceMinDate.TryGetValue(ress, out rowTache);
        _IndusRetour = f_IndusTaches_NonChevauchement(ress, rowTache, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_VerifVerrouillees == ePlanif_VerifVerrouillees.Avec));
        // The first failing lane stops the loop and throws the translated error.
        if (_IndusRetour != (int)ErreursAutomate.AUCUNE_ERREUR)
        {
          // Traduction des erreurs d'indus en erreurs Kernel.
          throw f_construireErreur(_IndusRetour);
        }
      }

      if (claGlobalInfo.ModeTrace)
      {
        chronoTraceRessoRaffraichie.Stop();
        _oBag.AjouterJournalEtTrace("Aide à la planification - Fin des traitement de non chevauchement" + chronoTraceRessoRaffraichie.Elapsed.ToString());
        chronoTraceRessoRaffraichie.Start();
      }


      // Calage milieu dans le cas d'une sélection multiple.
      if (SysRegistre.Mode_Aide_Planification)
      {
        // Left-alignment mode makes the bounded calculation run with its first argument set to
        // true.
        bool blnModifTacheHorsPlage;
        if (SysRegistre.Mode_Calage_Gauche)
        {
          blnModifTacheHorsPlage = true;
        }
        else
        {
          blnModifTacheHorsPlage = false;
        }
        // Runs when any selected row was handled, or when the impacted date reached the assistance
        // start.
        if (ressCompleMajAvecSpecifique || _IndusDateMaxNodeImpacte >= SysRegistre.Date_Debut_Aide_Planification)
        {
          dsTache1.TACHERow oRow = null;
          // Called with a null reference row because the selection may span several resources.
          _IndusRetour = f_IndusTache_CalculAidePlanification_Limite(blnModifTacheHorsPlage, oRow, (p_MajAlertes == ePlanif_MajAlertes.Avec), (p_Historisation == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec));
          if (_IndusRetour != (int)ErreursAutomate.AUCUNE_ERREUR)
          {
            // Traduction des erreurs d'indus en erreurs Kernel.
            throw f_construireErreur(_IndusRetour);
          }
        }
        // Same cycle report as the single-task entry point: a message, then a best-effort
        // clipboard copy.
        if (_colTachesCycle != null && _colTachesCycle.Count > 0)
        {
          claAppGestionTache oGT = new claAppGestionTache(_oBag, this);
          string strErreur;
          if (claGlobalInfo.ModeTrace)
            logTExtFile.AjouterInfo("Automate planification : Cycle lors du déplacement");

          strErreur = "-------------------------------------------------------------------------";
          strErreur += Environment.NewLine;
          foreach (long pIDTache in _colTachesCycle)
          {
            if (ObvaLio.claAppGestionTache.Factory(this, pIDTache, out oGT, false))
            {
              strErreur += _oBag.Local.GetText(Asy.Id_Res, "_#1793", "Machine : ") + oGT.Code_Ressource + " ID ERP : " + oGT.Identifiant_ERP + " - " + _oBag.Local.GetText(Asy.Id_Res, "_#1805", " du ") + oGT.Date_Debut_Tache.ToString() + _oBag.Local.GetText(Asy.Id_Res, "_#1806", " au ") + oGT.Date_Debut_Tache.ToString();
              strErreur += Environment.NewLine;
            }
          }
          // On ne peut pas ouvrir de présentations dans l'automate DP
          f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#1794", "Des cycles ont été détectés, veuillez contrôler le planning.%/La liste ci-dessous fournis les tâches concernées.%/%1%/Cette liste a été placée dans le presse papier", strErreur), _oBag.Local.GetText(Asy.Id_Res, "_#1509", "Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
          try
          {
            Clipboard.SetData(DataFormats.Text, strErreur);
          }
          catch
          {

          }
        }
      }
      // Closes the trace journal and clears the reference.
      if (claGlobalInfo.ModeTrace)
      {
        logTExtFile.AjouterInfo("Fin Automate planification");
        logTExtFile.Dispose();
        logTExtFile = null;
      }

      if (claGlobalInfo.ModeCalculTemps)
      {
        oMesureTemps.Stop();
        // Unlike the single-task entry point, the duration is only stored here and not written to
        // the trace.
        claGlobalInfo.DernierCalcul = "Temps d'éxecution de l'automate d'aide à la planificiation : " + oMesureTemps.Elapsed.ToString();
      }

      if (claGlobalInfo.ModeTrace)
      {
        chronoTraceRessoRaffraichie.Stop();
        _oBag.AjouterJournalEtTrace("Aide à la planification - Fin de la procédure : " + chronoTraceRessoRaffraichie.Elapsed.ToString());
        _oBag.AjouterJournalEtTrace("---------");
      }
      // Raised on the normal path; the throws above leave without raising it.
      Fin_AidePlanification?.Invoke(this, System.EventArgs.Empty);
      return _IndusRetour;


    }

    #endregion


    #region "Planification garantie pour 3 types de calcul"


    // Fonction appellée depuis l'IHM pour forcer la planification après la prise en compte 
    // une saisie affectant les occupations des ressources.
    public int IndusTache_NonChevauchementDesTaches(ePlanif_MajAlertes p_Alertes, ePlanif_Historisation p_Histo, ePlanif_ActivationManuelle p_ActivationManuelle, [Optional, DefaultParameterValue(ePlanif_VerifVerrouillees.Sans)] ePlanif_VerifVerrouillees p_verifLock, [Optional] List<string> p_lstRessources)
    {
      // Target resource rows; the code column is used to build both lane codes for each one.
      dsRessource0.RESSOURCERow[] oListRow;
      if (p_lstRessources == null)
      {
        // A null list means every resource in the resource table.
        oListRow = (dsRessource0.RESSOURCERow[])_dsRessource.RESSOURCE.Select();
      }
      else
      {
        if (p_lstRessources.Count == 0)
        {
          // An empty list means nothing to do. It returns 1, not 0, without touching any lane.
          return 1;
        }
        string strCodRess = string.Empty;
        for (int i = 0, loopTo = p_lstRessources.Count - 1; i <= loopTo; i++)
        {
          // Builds a DataTable IN list, doubling single quotes as filter expressions require.
          // Example: ["M1", "O'B"] gives 'M1','O''B', and a null entry gives ''.
          strCodRess += "'" + (p_lstRessources[i] ?? string.Empty).Replace("'", "''") + "'";
          if (i < p_lstRessources.Count - 1)
          {
            strCodRess += ",";
          }
        }
        // ressource impactées uniquement par les taches modifiées
        oListRow = (dsRessource0.RESSOURCERow[])_dsRessource.RESSOURCE.Select("" + _dsRessource.RESSOURCE.COD_RESSOURCEColumn.ColumnName + " IN (" + strCodRess + ")", "");
      }

      // Reset before the pass so tasks unplanned by this pass are collected fresh.
      _lstTachesDeplanifieesFull = new List<long>();
      foreach (dsRessource0.RESSOURCERow drr in oListRow)
      {
        int _IndusRetour;
        dsTache1.TACHERow row = null;
        // The main lane is processed first, then the to-plan lane, each with no reference row.
        _IndusRetour = f_IndusTaches_NonChevauchement_ALL(drr.COD_RESSOURCE, row, (p_Alertes == ePlanif_MajAlertes.Avec), (p_Histo == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_verifLock == ePlanif_VerifVerrouillees.Avec));
        if (_IndusRetour != (int)ErreursAutomate.AUCUNE_ERREUR)
        {
          // The first error stops the pass and is returned as the raw code, not thrown.
          return _IndusRetour;
        }
        dsTache1.TACHERow row2 = null;
        _IndusRetour = f_IndusTaches_NonChevauchement_ALL(drr.COD_RESSOURCE + " [*]", row2, (p_Alertes == ePlanif_MajAlertes.Avec), (p_Histo == ePlanif_Historisation.Avec), (p_ActivationManuelle == ePlanif_ActivationManuelle.Avec), (p_verifLock == ePlanif_VerifVerrouillees.Avec));
        if (_IndusRetour != (int)ErreursAutomate.AUCUNE_ERREUR)
        {
          return _IndusRetour;
        }
      }
      // 0 is returned only after both lanes of every selected resource succeed.
      return 0;
    }

    #endregion


    #region "Calcul position optimale après recouvrement"


    /// <summary>
    /// Picks the setup calculation method for a task. An idMethodeReglage of 0 means none is set,
    /// so the expert setup method is looked up from the affectation derived from the task's
    /// activity and resource code. Otherwise the method with that id is fetched. The ref parameter
    /// is read but never changed.
    /// </summary>
    private claAppGestionMethodeCalcul GetMethodeCalculReglage(ref TYPE_SURTACHE p_Tache)
    {
      claAppGestionMethodeCalcul oMC;
      {

        if (p_Tache.idMethodeReglage == 0)
        {
          oMC = _MethodesCalculPlanning.FindByAffectationType(claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(p_Tache.RowTache.COD_ACTIVITE, p_Tache.RowTache.COD_RESSOURCE), eTypeMethodeCalcul.CalculReglageExpert);
        }
        else
        {
          oMC = _MethodesCalculPlanning.FindByID(p_Tache.idMethodeReglage);
        }
        return oMC;
      }
    }

    #endregion


    #region "Calcul aide à la planification standard"


    /// <summary>
    /// Returns the scheduling start when p_blnDebut is true, otherwise the scheduling end.
    /// </summary>
    public DateTime IndusTache_GetDatesOrdonnancement(bool p_blnDebut)
    {
      if (p_blnDebut)
      {
        return SysRegistre.Date_Debut_Ordonnancement;
      }
      return SysRegistre.Date_Fin_Ordonnancement;
    }

    /// <summary>
    /// Returns the assistance start when p_blnDebut is true, otherwise the assistance end.
    /// </summary>
    public DateTime IndusTache_GetDatesPlanification(bool p_blnDebut)
    {
      if (p_blnDebut)
      {
        return SysRegistre.Date_Debut_Aide_Planification;
      }
      return SysRegistre.Date_Fin_Aide_Planification;
    }


    // Changer des dates(Période et ordonnancement)
    public bool IndusTache_ChangeDates(DateTime p_dateDebut, DateTime p_dateFin)
    {
      bool blnOplimisation = false;

      // Cleared before validation, so it is cleared even when the dates are rejected.
      ClearColModifTache();
      // Rejects a start after the end, or a span shorter than Delta_Jours_Ordonancement days.
      // Example: with a delta of 7, a 5-day span returns false and nothing is stored.
      if (p_dateDebut > p_dateFin || p_dateFin.Subtract(p_dateDebut).TotalDays < SysRegistre.Delta_Jours_Ordonancement)
      {
        return false;
      }

      // XGANTT_DATE_NULLE leaves that bound unchanged; each bound is set independently.
      if (p_dateDebut != claGlobalInfo.XGANTT_DATE_NULLE)
      {
        SysRegistre.Date_Debut_Ordonnancement = DateTimeTools.DateTimeInMinutes(p_dateDebut);

      }

      if (p_dateFin != claGlobalInfo.XGANTT_DATE_NULLE)
      {
        SysRegistre.Date_Fin_Ordonnancement = DateTimeTools.DateTimeInMinutes(p_dateFin);
        // Only a new end date in left-alignment mode turns on the optimisation flag.
        if (SysRegistre.Mode_Calage_Gauche)
        {
          blnOplimisation = true;
        }
      }

      if (SysRegistre.Mode_Aide_Planification)
      {
        // Run with alerts on, no history and no manual activation, and no reference task. Its
        // return code is ignored.
        f_IndusTache_CalculAidePlanification_Limite(blnOplimisation, null, true, false, false);
        return true;
      }

      // Without assistance mode, the new dates are still stored but false is returned.
      return false;
    }

    // Changer des dates ordonnancement et date de fin 
    public bool IndusTache_ChangeDatesOrdonnancement(DateTime p_Date, bool p_blnDebut)
    {

      // Removes the seconds only. Example: 10:15:42.500 becomes 10:15:00.500 before it is passed
      // through DateTimeInMinutes.
      var tmp = p_Date.AddSeconds(-p_Date.Second);
      // The null-date test uses the original value, not the trimmed one.
      if (p_Date == claGlobalInfo.XGANTT_DATE_NULLE)
      {
        return false;
      }
      if (p_blnDebut)
      {
        // A new start must lie inside the assistance window, ends included, and strictly before
        // the current scheduling end.
        if (tmp >= SysRegistre.Date_Debut_Aide_Planification && tmp <= SysRegistre.Date_Fin_Aide_Planification)
        {
          if (tmp < SysRegistre.Date_Fin_Ordonnancement)
          {
            SysRegistre.Date_Debut_Ordonnancement = DateTimeTools.DateTimeInMinutes(tmp);
          }
          else
          {
            // A rejected date leaves the registry unchanged and shows a localized warning.
            f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#1338", "La date de début d'ordonnancement ne peut pas être placée après la date de fin d'ordonnancement"), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            return false;
          }
        }
        else
        {
          f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#1339", "La date de début d'ordonnancement doit être placée entre les dates de l'aide à la planification"), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
          return false;
        }
      }
      else if (tmp >= SysRegistre.Date_Debut_Aide_Planification && tmp <= SysRegistre.Date_Fin_Aide_Planification)
      {
        if (tmp > SysRegistre.Date_Debut_Ordonnancement)
        {
          SysRegistre.Date_Fin_Ordonnancement = DateTimeTools.DateTimeInMinutes(tmp);
        }
        else
        {
          f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#1340", "La date de fin d'ordonnancement ne peut pas être placée avant la date de début d'ordonnancement"), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
          return false;
        }
      }
      else
      {
        f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#1341", "La date de fin d'ordonnancement doit être placée entre les dates de l'aide à la planification"), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        return false;
      }
      return true;
    }


    #endregion

    // Cette fonction sert à chercher tous les ID des tâches liées à la tâche passée en paramètre
    public void IndusTache_trouverGamme(dsTache1.TACHERow p_rowTache, Hashtable p_table)
    {
      // Links whose destination is this task give its predecessors, found through current rows
      // only.
      string strSQL = dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName + " = " + p_rowTache.ID_TACHE.ToString();
      foreach (dsLien0.LIENRow oLienR in (dsLien0.LIENRow[])dsLien.LIEN.Select(strSQL, "", DataViewRowState.CurrentRows))
      {

        // The id check stops revisits, so cyclic links cannot recurse forever. The start task is
        // added only if a link leads back to it.
        if (!p_table.ContainsKey(oLienR.ID_TACHE_SOURCE))
        {
          dsTache1.TACHERow oTacheR;

          oTacheR = dsTache.TACHE.FindByID_TACHE(oLienR.ID_TACHE_SOURCE);

          // Deleted or detached tasks, and ids with no task row, are skipped and not followed.
          if (oTacheR != null && !(oTacheR.RowState == DataRowState.Deleted || oTacheR.RowState == DataRowState.Detached))
          {
            p_table.Add(oTacheR.ID_TACHE, oTacheR);
            // Depth-first recursion, so the stack depth grows with the length of the linked chain.
            IndusTache_trouverGamme(oTacheR, p_table);
          }
        }
      }
      // Links whose source is this task give its successors; they are walked the same way.
      strSQL = dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName + " = " + p_rowTache.ID_TACHE.ToString();
      foreach (dsLien0.LIENRow oLienR in (dsLien0.LIENRow[])dsLien.LIEN.Select(strSQL, "", DataViewRowState.CurrentRows))
      {

        if (!p_table.ContainsKey(oLienR.ID_TACHE_DESTINATION))
        {
          dsTache1.TACHERow oTacheR;

          oTacheR = dsTache.TACHE.FindByID_TACHE(oLienR.ID_TACHE_DESTINATION);

          // The null test short-circuits before the RowState checks, so a missing row is never
          // dereferenced.
          if (!(oTacheR == null || oTacheR.RowState == DataRowState.Deleted | oTacheR.RowState == DataRowState.Detached))
          {
            p_table.Add(oTacheR.ID_TACHE, oTacheR);
            IndusTache_trouverGamme(oTacheR, p_table);
          }
        }
      }
    }

    //Désactiver l'aide à la planification
    public void IndusTache_Desactiver_AidePlanif_et_Calage()
    {
      // Turns off assistance and both alignment modes together.
      _oSysRegistre.Mode_Aide_Planification = false;
      _oSysRegistre.Mode_Calage_Droite = false;
      _oSysRegistre.Mode_Calage_Gauche = false;
    }

    #endregion
  }
}
