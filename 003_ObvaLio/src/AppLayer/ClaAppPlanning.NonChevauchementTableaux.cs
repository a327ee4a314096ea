/*
 * Builds a per-resource table of task entries from task rows, checks and indexes it, writes
 * changed entries back to their tasks, and keeps upstream incoherence alerts current.
 * f_IndusTaches_NonChevauchement_Remplit_Tableau_Taches fills p_tabTaches through f_InitTache,
 * chains entries with NumPred and TacheSuivante, and fills Ordo.
 * f_IndusTaches_NonChevauchement_Remplit_Tableaux_Speciaux then sorts Ordo by start and lists
 * locked entries in DeadLine, which f_Controle_Tache_Verrouillee_Suivante reads through the
 * resource's NumDeadLine cursor. f_IndusTaches_NonChevauchement_Mise_A_Jour_Enregistrement saves
 * moved, unlocked or unscheduled entries, refreshes their successors, and feeds ColModifTache, the
 * history and the unlocked and unscheduled lists. RecalculAlerte_Tache sets or clears error and
 * notification alerts between a task and its routing neighbours.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer;

public partial class ClaAppPlanning : claAppRoot
{
    /// <summary>
    /// Returns true only when the first check adds an alert to the task itself, based on its
    /// previous task's dates. The routing successor and predecessor checks afterwards only feed
    /// blnModif. Each added alert writes an Alertes history entry, and each changed task is queued
    /// in ColModifTache with ModifAlerte set.
    /// </summary>
    public bool RecalculAlerte_Tache(long p_idTache)
    {
        bool blnRet = false;
        claAppGestionTache oTache = new claAppGestionTache(_oBag, this);
        DateTime dtDebutPrecedente = default(DateTime);
        // Loads the task with Factory; if loading fails nothing is checked and false is returned.
        if (ObvaLio.claAppGestionTache.Factory(this, p_idTache, out oTache, true))
        {
            bool blnModif = false;
            claModifTache oModifTache;
            // An error alert is raised when the previous task starts after this task starts. The
            // notification test below runs only when this test fails or is disabled, and it
            // compares the previous task's end instead. Example: with a previous task at
            // 9:00–11:00, a start of 10:00 gives a notification and a start of 8:00 gives an
            // error.
            if (SysRegistre.Active_Alerte_Erreur_Tache_Amont && oTache.getDateDebutTachePrecedente(dtDebutPrecedente) > oTache.Date_Debut_Tache)
            {
                bool blnDejaPresent = false;
                if (Ajoute_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, true, ref blnDejaPresent))
                {
                    claAppHistorique oHistorique = new claAppHistorique();
                    // The history entry points at the alert just added, read from
                    // _oAlertes.Dernier_Ajouter, so it must follow a successful
                    // Ajoute_AlerteTache.
                    oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, _oAlertes.Dernier_Ajouter.Enregistrement);
                    if (!Historique.Ajouter_Element(oHistorique))
                    {
                        // If the history refuses the entry, the entry is disposed here; otherwise
                        // the history keeps it.
                        oHistorique.Dispose();
                        oHistorique = null;
                    }
                    blnRet = true;
                }
            }
            else if (SysRegistre.Active_Alerte_Notification_Tache_Amont && oTache.getDateFinTachePrecedente(dtDebutPrecedente) > oTache.Date_Debut_Tache)
            {
                bool blnDejaPresent = false;
                if (Ajoute_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, true, ref blnDejaPresent))
                {
                    claAppHistorique oHistorique = new claAppHistorique();
                    oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, _oAlertes.Dernier_Ajouter.Enregistrement);
                    if (!Historique.Ajouter_Element(oHistorique))
                    {
                        oHistorique.Dispose();
                        oHistorique = null;
                    }
                    blnRet = true;
                }
            }
            // Receives the link duration from GetTacheSuivanteGamme, then from GetTachePrecedenteGamme,
            // and is added to a task end before comparing it with the next start.
            int dureeLien = 0;
            // Set through the ref argument of Ajoute_AlerteTache. When the add returns false but
            // this comes back true, the call still counts as a modification.
            bool blEnvoye = false;
            // Routing successor; dureeLien receives the link duration to it.
            claAppGestionTache tacheSuivanteGamme = oTache.GetTacheSuivanteGamme(ref dureeLien);
            if (tacheSuivanteGamme != null && tacheSuivanteGamme.EstCharger)
            {
                // An error alert goes on the successor when it starts before this task starts, and
                // any notification on it is removed. Example: this task starts at 8:00 and the
                // successor at 7:30, so the successor gets an error.
                if (SysRegistre.Active_Alerte_Erreur_Tache_Amont && tacheSuivanteGamme.Date_Debut_Tache < oTache.Date_Debut_Tache)
                {
                    bool blnDejaPresent = false;
                    if (Ajoute_AlerteTache(tacheSuivanteGamme.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, true, ref blnDejaPresent))
                    {
                        claAppHistorique oHistorique = new claAppHistorique();
                        oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, tacheSuivanteGamme.Alertes.Dernier_Ajouter.Enregistrement);
                        if (!Historique.Ajouter_Element(oHistorique))
                        {
                            oHistorique.Dispose();
                            oHistorique = null;
                        }
                        blnModif = true;
                    }
                    Supprime_AlerteTache(tacheSuivanteGamme.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, true);
                }
                else if (SysRegistre.Active_Alerte_Notification_Tache_Amont && tacheSuivanteGamme.Date_Debut_Tache < _oChronoDP.Calendrier_AddDuration(oTache.Date_Fin_Tache, dureeLien, tacheSuivanteGamme.GetCodeCalendrier()))
                {
                    if (Ajoute_AlerteTache(tacheSuivanteGamme.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, true, ref blEnvoye))
                    {
                        claAppHistorique oHistorique = new claAppHistorique();
                        oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, tacheSuivanteGamme.Alertes.Dernier_Ajouter.Enregistrement);
                        if (!Historique.Ajouter_Element(oHistorique))
                        {
                            oHistorique.Dispose();
                            oHistorique = null;
                        }
                        blnModif = true;
                    }
                    else if (blEnvoye)
                    {
                        blnModif = true;
                    }
                    Supprime_AlerteTache(tacheSuivanteGamme.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, true);
                }
                else
                {
                    // With no incoherence, both alerts are removed from the successor and blnModif
                    // is set, even when there was nothing to remove.
                    Supprime_AlerteTache(tacheSuivanteGamme.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, true);
                    Supprime_AlerteTache(tacheSuivanteGamme.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, true);
                    blnModif = true;
                }
                if (blnModif)
                {
                    oModifTache = new claModifTache(tacheSuivanteGamme.Identifiant);
                    oModifTache.ModifAlerte = true;
                    ColModifTache.Add(oModifTache);
                }
                // The successor's alerts are recomputed and the successor is unloaded whichever
                // branch ran above.
                tacheSuivanteGamme.Calcul_Alertes(true);
                tacheSuivanteGamme.Decharger();
            }
            else
            {
                // Without a loaded successor, the upstream alerts are cleared on this task itself
                // rather than on a successor.
                Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, true);
                Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, true);
            }
            // Reset so that the predecessor block reads only the result of its own
            // Ajoute_AlerteTache.
            blEnvoye = false;
            // dureeLien is overwritten with the link duration from the routing predecessor.
            claAppGestionTache tachePrecedenteGamme = oTache.GetTachePrecedenteGamme(ref dureeLien);
            if (tachePrecedenteGamme != null && tachePrecedenteGamme.EstCharger)
            {
                // The same rules as for the successor apply, now with this task as the later one.
                // An error is raised when the predecessor starts after this task. A notification
                // is raised when the predecessor's end plus dureeLien, on the predecessor's
                // calendar, falls after this task's start.
                if (SysRegistre.Active_Alerte_Erreur_Tache_Amont && tachePrecedenteGamme.Date_Debut_Tache > oTache.Date_Debut_Tache)
                {
                    bool blnDejaPresent = false;
                    if (Ajoute_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, true, ref blnDejaPresent))
                    {
                        claAppHistorique oHistorique = new claAppHistorique();
                        oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oTache.Alertes.Dernier_Ajouter.Enregistrement);
                        if (!Historique.Ajouter_Element(oHistorique))
                        {
                            oHistorique.Dispose();
                            oHistorique = null;
                        }
                        blnModif = true;
                    }
                    Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, true);
                }
                else if (SysRegistre.Active_Alerte_Notification_Tache_Amont && _oChronoDP.Calendrier_AddDuration(tachePrecedenteGamme.Date_Fin_Tache, dureeLien, tachePrecedenteGamme.GetCodeCalendrier()) > oTache.Date_Debut_Tache)
                {
                    if (Ajoute_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, true, ref blEnvoye))
                    {
                        claAppHistorique oHistorique = new claAppHistorique();
                        oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oTache.Alertes.Dernier_Ajouter.Enregistrement);
                        if (!Historique.Ajouter_Element(oHistorique))
                        {
                            oHistorique.Dispose();
                            oHistorique = null;
                        }
                        blnModif = true;
                    }
                    else if (blEnvoye)
                    {
                        blnModif = true;
                    }
                    Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, true);
                }
                else
                {
                    // Unlike the successor block, clearing both alerts here does not set blnModif.
                    Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, true);
                    Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, true);
                }
                // blnModif may still be true from the successor block, and in that case this task
                // is queued as well.
                if (blnModif)
                {
                    oModifTache = new claModifTache(oTache.Identifiant);
                    oModifTache.ModifAlerte = true;
                    ColModifTache.Add(oModifTache);
                }
                // Only the predecessor is unloaded here; its alerts are not recomputed, unlike the
                // successor's.
                tachePrecedenteGamme.Decharger();
            }
            else
            {
                Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, true);
                Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, true);
            }
            // The task's own alerts are recomputed only when an alert was added or a neighbour
            // check changed something.
            if (blnRet | blnModif)
            {
                oTache.Calcul_Alertes(true);
            }
            oTache.Decharger();
        }
        return blnRet;
    }

    /// <summary>
    /// Recomputes the setup time of entry p_NTache from its table predecessor and copies the new
    /// setup and total durations into the table. Returns true only when the recomputation differs
    /// from the task's previous setup or from the table's value. The result is false for an imposed
    /// setup, a method without precedence, no predecessor (NumPred -1), or either task missing from
    /// Collection_Taches.
    /// </summary>
    private bool f_Calcul_Temps_Reglage_Methode_Calcul(ref TYPE_SURTACHE[] p_tabTaches, int p_NTache)
    {
        bool blnRet = false;
        if (!p_tabTaches[p_NTache].RowTache.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE)
        {
            claAppGestionMethodeCalcul oMethodeReglage = GetMethodeCalculReglage(ref p_tabTaches[p_NTache]);
            if (oMethodeReglage != null && oMethodeReglage.Utilise_Precedence && p_tabTaches[p_NTache].NumPred != -1)
            {
                claAppGestionTache oTache = new claAppGestionTache(_oBag, this);
                claAppGestionTache oTachePred = new claAppGestionTache(_oBag, this);
                // Both the task and its table predecessor must be in Collection_Taches before they
                // are loaded.
                if (!Collection_Taches.ContainsKey(p_tabTaches[p_NTache].RowTache.ID_TACHE) || !Collection_Taches.ContainsKey(p_tabTaches[p_tabTaches[p_NTache].NumPred].RowTache.ID_TACHE))
                {
                    return false;
                }
                if (ObvaLio.claAppGestionTache.Factory(this, p_tabTaches[p_NTache].RowTache.ID_TACHE, out oTache, false) && ObvaLio.claAppGestionTache.Factory(this, p_tabTaches[p_tabTaches[p_NTache].NumPred].RowTache.ID_TACHE, out oTachePred, false))
                {
                    int dureeReglageAvantCalcul = oTache.Duree_Reglage_Prevue;
                    // The predecessor's identifier is passed so that the setup depends on the task
                    // placed before this one in the table.
                    oTache.Calcul_Temps_Reglage_Prevu(false, -1, oTachePred.Identifiant);
                    // Example: setup is 30 before the call and in the table, and 45 after it, so
                    // the task is saved if valid, the table gets 45 and the new total, and true is
                    // returned. If the recomputation keeps 30 but the table holds 20, the table is
                    // still resynchronised.
                    if (dureeReglageAvantCalcul != oTache.Duree_Reglage_Prevue || p_tabTaches[p_NTache].DureeReglage != oTache.Duree_Reglage_Prevue)
                    {
                        int p_iRet = -1;
                        // The table is updated even when Valider fails and nothing is saved.
                        if (oTache.Valider(ref p_iRet))
                        {
                            oTache.EnregistrerFull(true, true);
                        }
                        p_tabTaches[p_NTache].DureeReglage = oTache.Duree_Reglage_Prevue;
                        p_tabTaches[p_NTache].Duree = oTache.Duree_Total_Planifie;
                        blnRet = true;
                    }
                }
                oTache.Decharger();
                oTachePred.Decharger();
            }
        }
        return blnRet;
    }

    /// <summary>
    /// Tells whether entry p_NumTache overlaps the next locked task listed in DeadLine from the
    /// resource's NumDeadLine cursor. The cursor is read into a local and is never moved.
    /// </summary>
    private bool f_Controle_Tache_Verrouillee_Suivante(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_NumTache)
    {
        bool blnRet = false;
        int numDeadLine = p_Ressource.NumDeadLine;
        int numTacheVerrouillee = 0;
        // Returns false when the cursor is on or past the last deadline, including an empty list
        // (0 < -1 fails), so DeadLine is not read there. If the current deadline is this task
        // itself, the one after it is checked. Example: with NbDeadLines 3, cursor 1 and
        // DeadLine[1] equal to p_NumTache, DeadLine[2] is checked; cursor 2 returns false.
        if (numDeadLine < p_Ressource.NbDeadLines - 1)
        {
            if (p_Ressource.DeadLine[numDeadLine] == p_NumTache)
            {
                numDeadLine++;
            }
        }
        else
        {
            return false;
        }
        numTacheVerrouillee = p_Ressource.DeadLine[numDeadLine];
        // An overlap counts when the task starts at or before the locked start and ends after it,
        // starts within [locked start, locked end), or lies inside the locked span. Example with a
        // locked task at 9:00–11:00: 8:00–10:00 and 10:00–12:00 overlap, while 7:00–9:00 only
        // touches and does not.
        if (p_tabTaches[numTacheVerrouillee].Verrouillee && (p_tabTaches[p_NumTache].DateDebut <= p_tabTaches[numTacheVerrouillee].DateDebut && p_tabTaches[p_NumTache].DateFin > p_tabTaches[numTacheVerrouillee].DateDebut || (p_tabTaches[p_NumTache].DateDebut >= p_tabTaches[numTacheVerrouillee].DateDebut && p_tabTaches[p_NumTache].DateDebut < p_tabTaches[numTacheVerrouillee].DateFin || (p_tabTaches[p_NumTache].DateDebut >= p_tabTaches[numTacheVerrouillee].DateDebut && p_tabTaches[p_NumTache].DateFin <= p_tabTaches[numTacheVerrouillee].DateFin))))
        {
            blnRet = true;
        }
        return blnRet;
    }

    /// <summary>
    /// Copies the rows of p_tabRowTaches that reach the reference date into p_tabTaches, in array
    /// order. Each copy is linked to the previous one through NumPred and TacheSuivante. Returns
    /// the reference date lowered to the earliest start copied. Rows before the window are skipped
    /// but still tracked as rowPrecedente.
    /// </summary>
    private DateTime f_IndusTaches_NonChevauchement_Remplit_Tableau_Taches(ref TYPE_SURRESSOURCE p_Ressource, ref dsTache1.TACHERow[] p_tabRowTaches, ref TYPE_SURTACHE[] p_tabTaches, bool p_Histo, DateTime p_TacheRefDateDebut)
    {
        int numDerniereTache = -1;
        bool blnAjouterLignePrecedente = true;
        bool blnChercherTachePrecedente = true;
        dsTache1.TACHERow rowPrecedente = null;
        long idTachePrecedente = 0L;
        claAppGestionTache oTache = null;
        dsTache1.TACHERow[] tabRowTaches = p_tabRowTaches;
        foreach (dsTache1.TACHERow rowTache in tabRowTaches)
        {
            // A row is kept if it starts or ends at or after the reference date, or if the row
            // before it ends after that date. The reference can drop during the loop, so later
            // rows are compared with the lowered date. Example with reference 10:00: a 6:00–8:00
            // row is skipped, and a 9:00–11:00 row is kept and lowers the reference to 9:00.
            if (rowTache.DATE_DEBUT_TACHE >= p_TacheRefDateDebut || rowTache.DATE_FIN_TACHE >= p_TacheRefDateDebut || (rowPrecedente != null && rowPrecedente.DATE_FIN_TACHE > p_TacheRefDateDebut))
            {
                // The lookup runs once, at the first kept row, even when Factory fails.
                if (blnChercherTachePrecedente)
                {
                    if (ObvaLio.claAppGestionTache.Factory(this, rowTache.ID_TACHE, out oTache, false))
                    {
                        // The task before the first kept row, as reported by that task itself,
                        // becomes the window's first entry.
                        claAppGestionTache tachePrecedente = oTache.GetTachePrecedente();
                        if (tachePrecedente != null && tachePrecedente.EstCharger)
                        {
                            dsTache1.TACHERow enregistrement = tachePrecedente.Enregistrement;
                            // The preceding task goes into the next free slot, which is slot 0 on
                            // an empty resource, so that setting numDerniereTache to 0 makes it the
                            // predecessor of the first row in the window.
                            f_InitTache(ref p_Ressource, ref p_tabTaches[p_Ressource.NbTaches], enregistrement);
                            p_Ressource.Ordo[p_Ressource.NbTaches] = p_Ressource.NbTaches;
                            p_Ressource.NbTaches++;
                            numDerniereTache = 0;
                            if (rowPrecedente != null)
                            {
                                // When there is a row just before the window, the reference date
                                // is lowered to that row's start.
                                p_TacheRefDateDebut = DateTimeTools.GetMinDate(p_TacheRefDateDebut, rowPrecedente.DATE_DEBUT_TACHE);
                            }
                            // Remembered so that the transition step below does not add the same
                            // task a second time.
                            idTachePrecedente = tachePrecedente.Identifiant;
                        }
                    }
                    blnChercherTachePrecedente = false;
                }
                // With transitions active, the row just before the window is also copied once,
                // unless it is the task already added as predecessor.
                if (blnAjouterLignePrecedente && p_Ressource.TransActif)
                {
                    if (rowPrecedente != null && rowPrecedente != rowTache && idTachePrecedente != rowPrecedente.ID_TACHE)
                    {
                        f_InitTache(ref p_Ressource, ref p_tabTaches[p_Ressource.NbTaches], rowPrecedente);
                        p_Ressource.Ordo[p_Ressource.NbTaches] = p_Ressource.NbTaches;
                        p_Ressource.NbTaches++;
                        numDerniereTache = 0;
                        p_TacheRefDateDebut = DateTimeTools.GetMinDate(p_TacheRefDateDebut, rowPrecedente.DATE_DEBUT_TACHE);
                    }
                    blnAjouterLignePrecedente = false;
                }
                f_InitTache(ref p_Ressource, ref p_tabTaches[p_Ressource.NbTaches], rowTache);
                // NumPred is -1 for the first entry when nothing was added before it. Otherwise it
                // points at the last copied entry, which gets this entry as its TacheSuivante.
                p_tabTaches[p_Ressource.NbTaches].NumPred = numDerniereTache;
                if (numDerniereTache >= 0)
                {
                    p_tabTaches[numDerniereTache].TacheSuivante = p_Ressource.NbTaches;
                }
                p_TacheRefDateDebut = DateTimeTools.GetMinDate(p_TacheRefDateDebut, rowTache.DATE_DEBUT_TACHE);
                // Ordo starts as the identity order;
                // f_IndusTaches_NonChevauchement_Remplit_Tableaux_Speciaux later sorts it by
                // start.
                p_Ressource.Ordo[p_Ressource.NbTaches] = p_Ressource.NbTaches;
                numDerniereTache = p_Ressource.NbTaches;
                p_Ressource.NbTaches++;
            }
            rowPrecedente = rowTache;
        }
        return p_TacheRefDateDebut;
    }

    /// <summary>
    /// Fills one table entry from a task row. Start, end and duration go into both the working
    /// fields and the Init fields kept for later comparison. The mounting duration starts at 0,
    /// there is no successor yet (-1), and the alert, unlock and unschedule flags are cleared.
    /// NumPred is left for the caller to set.
    /// </summary>
    private void f_InitTache(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE p_tabTaches, dsTache1.TACHERow p_rowTache)
    {
        p_tabTaches.RowTache = p_rowTache;
        p_tabTaches.Duree = p_rowTache.DUREE_TACHE_PLANIFIEE;
        p_tabTaches.DateDebutInit = p_rowTache.DATE_DEBUT_TACHE;
        // Only the start goes through f_SupprimerSecondes, before DateDebut copies it, so both
        // start fields hold the same value. The end fields are taken from the row unchanged.
        f_SupprimerSecondes(ref p_tabTaches.DateDebutInit);
        p_tabTaches.DateDebut = p_tabTaches.DateDebutInit;
        p_tabTaches.DateFinInit = p_rowTache.DATE_FIN_TACHE;
        p_tabTaches.DateFin = p_rowTache.DATE_FIN_TACHE;
        p_tabTaches.DureeInit = p_rowTache.DUREE_TACHE_PLANIFIEE;
        p_tabTaches.DureeMontage = 0;
        p_tabTaches.DureeMontageInit = 0;
        p_tabTaches.DureePassage = p_rowTache.DUREE_PASSAGE_PREVUE;
        p_tabTaches.DureeReglage = p_rowTache.DUREE_REGLAGE_PREVUE;
        p_tabTaches.IdXgantt = p_rowTache.ID_TACHE;
        p_tabTaches.Verrouillee = p_rowTache.FLAG_TACHE_VERROUILLEE;
        p_tabTaches.Terminer = p_rowTache.FLAG_TACHE_TERMINEE;
        p_tabTaches.Commencer = p_rowTache.FLAG_TACHE_COMMENCEE;
        p_tabTaches.TacheSuivante = -1;
        p_tabTaches.blnAlerte = false;
        p_tabTaches.blnDeverrouiller = false;
        p_tabTaches.blnDeplanifier = false;
    }

    /// <summary>
    /// With p_verifLock, unlocks locked entries whose stored end no longer equals start plus
    /// duration on the resource calendar. It then unlocks the later entry of any two consecutive
    /// locked entries that overlap, and shows one summary box. Without p_verifLock it returns true
    /// at once. Any exception makes it return false.
    /// </summary>
    private bool f_IndusTaches_NonChevauchement_Controle_Taches_Verrouillees(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, bool p_verifLock)
    {
        int numTache;
        string strMsg = string.Empty;
        bool blnErreur = false;
        int intNbModification = 0;
        try
        {
            if (p_verifLock)
            {
                Dictionary<int, int> dicTachesVerrouillees = new Dictionary<int, int>();
                numTache = 0;
                while (numTache <= p_Ressource.NbTaches - 1)
                {
                    if (p_tabTaches[numTache].Verrouillee)
                    {
                        // The end is recomputed from DateDebutInit and Duree on the resource
                        // calendar. When it differs from DateFinInit, the lock is dropped.
                        // Example: an entry stored as ending at 12:00 whose computed end is now
                        // 13:00 is unlocked.
                        if (Chrono.Calendrier_CalculerDateFin(p_tabTaches[numTache].DateDebutInit, p_tabTaches[numTache].Duree, p_Ressource.Calendar) != p_tabTaches[numTache].DateFinInit)
                        {
                            p_tabTaches[numTache].Verrouillee = false;
                            strMsg = strMsg + _oLocal.GetText(Asy.Id_Res, "_#0581", "La tâche n° %1 a été déverrouillée car elle chevauchait une période d'inactivité", p_tabTaches[numTache].RowTache.ID_TACHE.ToString()) + Environment.NewLine;
                            blnErreur = true;
                            intNbModification++;
                        }
                        else
                        {
                            // Key and value are both the table index, and entries are added in
                            // table order.
                            dicTachesVerrouillees.Add(numTache, numTache);
                        }
                    }
                    numTache++;
                }
                // Each locked entry is compared with the next one in the dictionary. After a
                // removal, i steps back so the same entry is compared with its new next one, while
                // Count shrinks by one.
                for (int i = 0; i < dicTachesVerrouillees.Count - 1; i++)
                {
                    numTache = dicTachesVerrouillees[dicTachesVerrouillees.Keys.ToList()[i]];
                    int numTacheSuivante = dicTachesVerrouillees[dicTachesVerrouillees.Keys.ToList()[i + 1]];
                    // Overlap is tested with strict comparisons: a start or end inside the next
                    // span, the whole entry inside it, or the entry spanning it. Example:
                    // 8:00–12:00 and 10:00–14:00 overlap, so the second is unlocked; 8:00–10:00
                    // and 10:00–12:00 only touch, so both stay locked.
                    if ((p_tabTaches[numTache].DateDebutInit > p_tabTaches[numTacheSuivante].DateDebutInit && p_tabTaches[numTache].DateDebutInit < p_tabTaches[numTacheSuivante].DateFinInit) || (p_tabTaches[numTache].DateFinInit > p_tabTaches[numTacheSuivante].DateDebutInit && p_tabTaches[numTache].DateFinInit < p_tabTaches[numTacheSuivante].DateFinInit) || (p_tabTaches[numTache].DateDebutInit > p_tabTaches[numTacheSuivante].DateDebutInit && p_tabTaches[numTache].DateFinInit < p_tabTaches[numTacheSuivante].DateFinInit) || (p_tabTaches[numTache].DateDebutInit < p_tabTaches[numTacheSuivante].DateDebutInit && p_tabTaches[numTache].DateFinInit > p_tabTaches[numTacheSuivante].DateFinInit))
                    {
                        p_tabTaches[numTacheSuivante].Verrouillee = false;
                        dicTachesVerrouillees.Remove(numTacheSuivante);
                        strMsg = strMsg + _oLocal.GetText(Asy.Id_Res, "_#0582", "La tâche n° %1 a été déverrouillée car elle chevauchait une autre tâche verrouillée", p_tabTaches[numTacheSuivante].RowTache.ID_TACHE.ToString()) + Environment.NewLine;
                        blnErreur = true;
                        intNbModification++;
                        i--;
                    }
                }
            }
            if (blnErreur)
            {
                // The summary replaces the per-task lines built above. Text _#0583 is used for
                // exactly one change; otherwise _#0584 is used, with the count as %3.
                strMsg = ((intNbModification == 1) ? _oLocal.GetText(Asy.Id_Res, "_#0583", "Sur la ressource « %1 - %2 », suite à une modification du calendrier, une tâche a été déverrouillée car elle chevauchait une zone d'inactivité.%/%/Utilisez la fonction de mise en évidence pour visualiser et contrôler cette tâche. ", p_Ressource.strCode, p_Ressource.strLibelle, intNbModification.ToString()) : _oLocal.GetText(Asy.Id_Res, "_#0584", "Sur la ressource « %1 - %2 », suite à une modification du calendrier, un ensemble de %3 tâches ont été déverrouillées car elles chevauchaient une zone d'inactivité.%/%/Utilisez la fonction de mise en évidence pour visualiser et contrôler ces tâches. ", p_Ressource.strCode, p_Ressource.strLibelle, intNbModification.ToString()));
                MessageBox.Show(strMsg, "DirectPlanning : " + _oLocal.GetText(Asy.Id_Res, "_#0030", "Contrôle de cohérence"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }
        catch (Exception)
        {
            return false;
        }
        return true;
    }

    /// <summary>
    /// Selection-sorts Ordo by DateDebutInit. Each sorted index then goes into DeadLine if locked,
    /// else into Ended if ended, else into Started if started. Always returns true.
    /// </summary>
    private bool f_IndusTaches_NonChevauchement_Remplit_Tableaux_Speciaux(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches)
    {
        p_Ressource.NbDeadLines = 0;
        for (int i = 0; i <= p_Ressource.NbTaches - 1; i++)
        {
            int numDateMin = i;
            int ordoDateMin = p_Ressource.Ordo[numDateMin];
            for (int j = i + 1; j <= p_Ressource.NbTaches - 1; j++)
            {
                int ordo = p_Ressource.Ordo[j];
                // Strict less-than keeps the earlier position on equal starts. Example: starts of
                // 10:00, 8:00 and 8:00 at Ordo 0, 1 and 2 sort to 1, 2, 0.
                if (p_tabTaches[ordo].DateDebutInit < p_tabTaches[ordoDateMin].DateDebutInit)
                {
                    numDateMin = j;
                    ordoDateMin = ordo;
                }
            }
            if (numDateMin != i)
            {
                int ordo = p_Ressource.Ordo[numDateMin];
                p_Ressource.Ordo[numDateMin] = p_Ressource.Ordo[i];
                p_Ressource.Ordo[i] = ordo;
            }
            // The status lists take the sorted index Ordo[i], so they run in start order. Each
            // task goes in at most one list, with locked tested first.
            if (p_tabTaches[p_Ressource.Ordo[i]].Verrouillee)
            {
                p_Ressource.DeadLine[p_Ressource.NbDeadLines] = p_Ressource.Ordo[i];
                p_Ressource.NbDeadLines++;
            }
            else if (p_tabTaches[p_Ressource.Ordo[i]].Terminer)
            {
                p_Ressource.Ended[p_Ressource.NbEnded] = p_Ressource.Ordo[i];
                p_Ressource.NbEnded++;
            }
            else if (p_tabTaches[p_Ressource.Ordo[i]].Commencer)
            {
                p_Ressource.Started[p_Ressource.NbStarted] = p_Ressource.Ordo[i];
                p_Ressource.NbStarted++;
            }
        }
        return true;
    }

    /// <summary>
    /// Writes entry p_numTache back to its task when its dates moved or it must be unlocked or
    /// unscheduled. The task is saved, queued in ColModifTache, and the setup and passage times of
    /// its old and new successors are refreshed. Returns true only when that write-back ran. A
    /// missing row, a task absent from Collection_Taches or a failed load gives false.
    /// </summary>
    private bool f_IndusTaches_NonChevauchement_Mise_A_Jour_Enregistrement(ref TYPE_SURRESSOURCE p_ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_numTache, bool p_verifLock, bool p_Alertes)
    {
        claModifTache oModifTache;
        bool blnModif = false;
        claAppGestionTache oTache = null;
        claAppGestionTache oAncienneTacheSuivante = null;
        claAppGestionTache oNouvelleTacheSuivante = null;
        if (p_tabTaches[p_numTache].RowTache == null)
        {
            return blnModif;
        }
        if (Collection_Taches.ContainsKey(p_tabTaches[p_numTache].RowTache.ID_TACHE))
        {
            if (!ObvaLio.claAppGestionTache.Factory(this, p_tabTaches[p_numTache].RowTache.ID_TACHE, out oTache, true))
            {
                return blnModif;
            }
        }
        else
        {
            return blnModif;
        }
        // A Modification history entry for the task is recorded before the code checks whether
        // anything changed.
        claAppHistorique oHistorique = new claAppHistorique();
        oHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oTache.Enregistrement);
        if (!Historique.Ajouter_Element(oHistorique))
        {
            oHistorique.Dispose();
            oHistorique = null;
        }
        // The dates are compared with the Init values copied by f_InitTache.
        if (p_tabTaches[p_numTache].DateDebut != p_tabTaches[p_numTache].DateDebutInit || p_tabTaches[p_numTache].DateFin != p_tabTaches[p_numTache].DateFinInit || p_tabTaches[p_numTache].blnDeverrouiller || p_tabTaches[p_numTache].blnDeplanifier)
        {
            oModifTache = new claModifTache(oTache.Identifiant);
            oModifTache.ModifDates = true;
            // The successor before any change, compared later with the new successor to decide
            // which neighbours need their times recomputed.
            oAncienneTacheSuivante = oTache.GetTacheSuivante();
            if (p_tabTaches[p_numTache].blnDeplanifier)
            {
                _blnTacheDeplanifier = true;
                oTache.Non_Planifier();
                p_tabTaches[p_numTache].DateDebut = p_tabTaches[p_numTache].DateDebutInit;
                p_tabTaches[p_numTache].DateFin = p_tabTaches[p_numTache].DateFinInit;
                p_tabTaches[p_numTache].blnAlerte = true;
                if (!_lstTachesDeplanifiees.Contains(oTache.Identifiant))
                {
                    _lstTachesDeplanifiees.Add(oTache.Identifiant);
                    _lstTachesDeplanifieesFull.Add(oTache.Identifiant);
                }
                oTache.Sup_A_Controler = 1f;
                oModifTache.ModifEtat = true;
                oModifTache.ModifAlerte = true;
            }
            f_InitTacheModifiee(p_tabTaches[p_numTache].IdXgantt, oTache.Enregistrement);
            // With transitions active, the second assignment replaces the first: the stored start
            // is moved earlier by DureeMontage, on the task's calendar.
            if (!p_ressource.TransActif)
            {
                oTache.Date_Debut_Tache = p_tabTaches[p_numTache].DateDebut;
            }
            else
            {
                oTache.Date_Debut_Tache = p_tabTaches[p_numTache].DateDebut;
                oTache.Date_Debut_Tache = Chrono.Calendrier_AddDuration(p_tabTaches[p_numTache].DateDebut, -p_tabTaches[p_numTache].DureeMontage, oTache.GetCodeCalendrier());
            }
            // Unlocking also sets blChangementVerrou and blnAlerte in the table and records the
            // task once in _lstTachesDeverrouillees.
            if (p_tabTaches[p_numTache].blnDeverrouiller)
            {
                oTache.Verrouiller = false;
                p_tabTaches[p_numTache].blChangementVerrou = true;
                p_tabTaches[p_numTache].blnAlerte = true;
                if (!_lstTachesDeverrouillees.Contains(oTache.Identifiant))
                {
                    _lstTachesDeverrouillees.Add(oTache.Identifiant);
                }
                oTache.Sup_A_Controler = 1f;
                oModifTache.ModifEtat = true;
                oModifTache.ModifAlerte = true;
            }
            ColModifTache.Add(oModifTache);
            // _IndusDateMaxNodeImpacte keeps the latest new start among the written-back entries.
            if (_IndusDateMaxNodeImpacte < p_tabTaches[p_numTache].DateDebut)
            {
                _IndusDateMaxNodeImpacte = p_tabTaches[p_numTache].DateDebut;
            }
            // In the second pass, the unlock request is consumed once it has been applied.
            if (_blnPasseDeux)
            {
                p_tabTaches[p_numTache].blnDeverrouiller = false;
            }
            // Compares with the next entry by table index, not through Ordo; an overlap sets
            // _Decalage.
            if (p_numTache < p_ressource.NbTaches - 1 && p_tabTaches[p_numTache + 1].DateDebut < p_tabTaches[p_numTache].DateFin)
            {
                _Decalage = true;
            }
            blnModif = true;
            if (p_Alertes)
            {
                oTache.Calcul_Alertes(false);
                oTache.Calcul_Alertes_Position(SysRegistre.Mode_Aide_Planification);
            }
            int p_iRet = -1;
            if (oTache.Valider(ref p_iRet))
            {
                oTache.EnregistrerFull(true, true);
            }
            claAppHistorique oHistoriqueAncienneSuivante = new claAppHistorique();
            claAppHistorique oHistoriqueNouvelleSuivante = new claAppHistorique();
            // While the task stays planned, the new successor is the table's TacheSuivante, loaded
            // by Factory. When unscheduled, it is the successor the task reports after
            // Non_Planifier.
            if (!p_tabTaches[p_numTache].blnDeplanifier)
            {
                if (p_tabTaches[p_numTache].TacheSuivante > -1)
                {
                    long idTacheSuivante = p_tabTaches[p_tabTaches[p_numTache].TacheSuivante].IdXgantt;
                    if (!ObvaLio.claAppGestionTache.Factory(this, idTacheSuivante, out oNouvelleTacheSuivante, true))
                    {
                    }
                }
                else
                {
                    oNouvelleTacheSuivante = null;
                }
            }
            else
            {
                oNouvelleTacheSuivante = oTache.GetTacheSuivante();
            }
            // Neighbour times are recomputed only when the successor object changed.
            if (oNouvelleTacheSuivante != oAncienneTacheSuivante)
            {
                if (oAncienneTacheSuivante != null && oAncienneTacheSuivante.EstCharger)
                {
                    oHistoriqueAncienneSuivante.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oAncienneTacheSuivante.Enregistrement);
                    // The old successor is recomputed with 0 as the predecessor identifier. If
                    // that changes it and it is locked, this entry is flagged for alerts.
                    oAncienneTacheSuivante.Calcul_Temps_Reglage_Prevu(false, -1, 0L);
                    oAncienneTacheSuivante.Calcul_Temps_Passage_Prevue(false);
                    if (oAncienneTacheSuivante.EstModifie)
                    {
                        if (oAncienneTacheSuivante.Verrouiller)
                        {
                            p_tabTaches[p_numTache].blnAlerte = true;
                        }
                        int p_iRet2 = -1;
                        if (oAncienneTacheSuivante.Valider(ref p_iRet2))
                        {
                            oAncienneTacheSuivante.EnregistrerFull(true, true);
                            if (!Historique.Ajouter_Element(oHistoriqueAncienneSuivante))
                            {
                                oHistoriqueAncienneSuivante.Dispose();
                                oHistoriqueAncienneSuivante = null;
                            }
                            oModifTache = new claModifTache(oAncienneTacheSuivante.Identifiant);
                            oModifTache.ModifierTout();
                            ColModifTache.Add(oModifTache);
                        }
                    }
                    if (p_tabTaches[p_numTache].blnDeplanifier && p_numTache < p_ressource.NbTaches - 1)
                    {
                        // When the task is unscheduled, the next table entry takes over its
                        // predecessor and picks up the old successor's recalculated end and
                        // duration. The next entry must exist; the test against NbTaches
                        // ensures it.
                        p_tabTaches[p_numTache + 1].NumPred = p_tabTaches[p_numTache].NumPred;
                        // For entries after the first, this entry's own NumPred is reset to 0.
                        if (p_numTache > 0)
                        {
                            p_tabTaches[p_numTache].NumPred = 0;
                        }
                        p_tabTaches[p_numTache + 1].DateFin = oAncienneTacheSuivante.Date_Fin_Tache;
                        p_tabTaches[p_numTache + 1].Duree = oAncienneTacheSuivante.Duree_Tache;
                        p_tabTaches[p_numTache + 1].blnAlerte = true;
                    }
                }
                if (oNouvelleTacheSuivante != null && oNouvelleTacheSuivante.EstCharger)
                {
                    oHistoriqueNouvelleSuivante.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oNouvelleTacheSuivante.Enregistrement);
                    // The new successor is recomputed, with this task as predecessor, only when
                    // this task is started or ended and the successor is not.
                    if ((p_tabTaches[p_numTache].Commencer && !oNouvelleTacheSuivante.Commencer) || (p_tabTaches[p_numTache].Terminer && !oNouvelleTacheSuivante.Terminer))
                    {
                        oNouvelleTacheSuivante.Calcul_Temps_Reglage_Prevu(false, -1, p_tabTaches[p_numTache].IdXgantt);
                        oNouvelleTacheSuivante.Calcul_Temps_Passage_Prevue(false);
                        if (oNouvelleTacheSuivante.EstModifie)
                        {
                            int p_iRet3 = -1;
                            if (oNouvelleTacheSuivante.Valider(ref p_iRet3))
                            {
                                oNouvelleTacheSuivante.EnregistrerFull(true, true);
                                if (!Historique.Ajouter_Element(oHistoriqueNouvelleSuivante))
                                {
                                    oHistoriqueNouvelleSuivante.Dispose();
                                    oHistoriqueNouvelleSuivante = null;
                                }
                                oModifTache = new claModifTache(oNouvelleTacheSuivante.Identifiant);
                                oModifTache.ModifierTout();
                                ColModifTache.Add(oModifTache);
                            }
                        }
                    }
                }
            }
            else
            {
                // With the same successor, only this task's own setup and passage times, and its
                // alerts when requested, are refreshed and saved again.
                oTache.Calcul_Temps_Reglage_Prevu(false, -1, 0L);
                oTache.Calcul_Temps_Passage_Prevue(false);
                if (p_Alertes)
                {
                    oTache.Calcul_Alertes(false);
                }
                int p_iRet4 = -1;
                if (oTache.Valider(ref p_iRet4))
                {
                    oTache.EnregistrerFull(true, true);
                }
                if (oNouvelleTacheSuivante != null && oNouvelleTacheSuivante.EstCharger && oNouvelleTacheSuivante != oAncienneTacheSuivante)
                {
                    oHistoriqueNouvelleSuivante.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oNouvelleTacheSuivante.Enregistrement);
                    oNouvelleTacheSuivante.Calcul_Temps_Reglage_Prevu(false, -1, p_tabTaches[p_numTache].IdXgantt);
                    oNouvelleTacheSuivante.Calcul_Temps_Passage_Prevue(false);
                    if (oNouvelleTacheSuivante.EstModifie)
                    {
                        int p_iRet5 = -1;
                        if (oNouvelleTacheSuivante.Valider(ref p_iRet5))
                        {
                            oNouvelleTacheSuivante.EnregistrerFull(true, true);
                            if (!Historique.Ajouter_Element(oHistoriqueNouvelleSuivante))
                            {
                                oHistoriqueNouvelleSuivante.Dispose();
                                oHistoriqueNouvelleSuivante = null;
                            }
                            oModifTache = new claModifTache(oNouvelleTacheSuivante.Identifiant);
                            oModifTache.ModifierTout();
                            ColModifTache.Add(oModifTache);
                        }
                    }
                }
            }
        }
        return blnModif;
    }
}
