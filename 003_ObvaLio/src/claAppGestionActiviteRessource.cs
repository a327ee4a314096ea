/*
 * Wraps one row of the planning's ACTIVITE_RESSOURCE table, which links an activity code to a
 * resource code, and coordinates two child managers that hold the row's setup-time (reglage) and
 * rate (cadence) sub-records. Factory finds or builds a cached instance keyed "activity/resource".
 * Charger locates the row, opens an edit and snapshots the expert-mode flags and method ids;
 * Valider normalises the quantity/rate tiers; Enregistrer commits the row, syncs expert
 * calculation-method affectations against those snapshots, saves the children and recomputes the
 * resource's task durations. The Change_* methods recompute planned durations of the resource's
 * tasks and persist them only when every task validates. A second group builds an in-memory SOURCE
 * table of selectable data sources and translates between its row IDs and the three-letter type
 * codes stored on the row.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using CalreVo.Kernel;
using ObvaLio.AppLayer;

namespace ObvaLio
{
  /// <summary>
  /// Load and edit state lives in the base-class fields _rowDetail, _blnCharger, _blnEdition,
  /// _blnNouveau and _blnValide, and user messages go through _strMessage. Every member that reads
  /// Enregistrement needs Charger or Ajouter to have run first, because Enregistrement is null
  /// until then.
  /// </summary>
  public class claAppGestionActiviteRessource : claAppGestionRoot
  {

    /// <summary>
    /// Child manager for the setup sub-records of the same activity/resource pair. The constructor
    /// creates it, Charger_RessourceReglage recreates it only if it is null, and each load copies
    /// this object's read-only flag onto it.
    /// </summary>
    private claAppGestionActiviteRessourceReglage _oClaOperation_RessourceReglage;
    /// <summary>
    /// Child manager for the rate sub-records, with the same lifecycle as the setup manager above.
    /// </summary>
    private claAppGestionActiviteRessourceCadence _oClaOperation_RessourceCadence;
    /// <summary>
    /// Restriction code that Enregistrements and ListeActiviteRessource use for their queries. The
    /// property setters refuse to set it while the activity code is non-blank, but Charger assigns
    /// both codes directly.
    /// </summary>
    private string _strCodeRessourcePrincipale;
    /// <summary>
    /// Activity-side restriction code. When both codes are set, as they are after Charger, queries
    /// filter on this one first.
    /// </summary>
    private string _strCodeActivitePrincipale;
    /// <summary>
    /// IDs of tasks whose durations were forced to their previous values because the automatic
    /// calculation gave zero. The Change_* methods create it lazily and add IDs without duplicates.
    /// Enregistrer replaces it with an empty list before recomputing, then reads its count to build
    /// the warning.
    /// </summary>
    private List<int> _tabAcontroler;
    /// <summary>
    /// Cached SELECTION dataset holding the single SOURCE table. It stays null until
    /// ChargeDatasetSources runs; the *_SourceByID lookups build it on demand.
    /// </summary>
    private DataSet _DataSetSources;
    /// <summary>
    /// Expert-rate flag as it stood at load or at the last save. Enregistrer compares it with the
    /// live row to detect on/off switches.
    /// </summary>
    private bool _blnFlagExpertCadence;
    /// <summary>
    /// Expert-rate method id at load or last save, and -1 before any load. Enregistrer uses it to
    /// remove the affectation from the previous method.
    /// </summary>
    private int _intIdMethodeExpertCadence;
    /// <summary>
    /// Expert-setup flag snapshot, with the same role as the rate snapshot above.
    /// </summary>
    private bool _blnFlagExpertReglage;
    /// <summary>
    /// Expert-setup method id snapshot, and -1 before any load.
    /// </summary>
    private int _intIdMethodeExpertReglage;

    /// <summary>
    /// Builds an instance with no bag or planning. The code strings stay null and no child managers
    /// are created.
    /// </summary>
    public claAppGestionActiviteRessource()
    {
    }

    /// <summary>
    /// Initialises display settings, sets both restriction codes to empty strings so the Trim
    /// checks in the setters and queries do not meet null, and creates both child managers with the
    /// same bag and planning.
    /// </summary>
    public claAppGestionActiviteRessource(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
    {
      // _dtSource is pointed at the shared table only when a planning is given.
      if ((_oPlanning != null))
      {
        //on trouve la liste des enregistrements
        _dtSource = _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE;
      }
      _strNomChampCouleur = "COULEUR";
      _strTriDefaut = "COD_ACTIVITE,COD_RESSOURCE";
      // The title wording depends on Mode_Service: activity/resource wording in service mode,
      // operation/machine wording otherwise.
      if ((_oBag != null))
      {
        //pour l'initialisation avec paramtrage
        if (_oPlanning.Mode_Service)
        {
          _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0224", "Contrôle de gestion des relations activités - ressources");
        }
        else
        {
          _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0225", "Contrôle de gestion des relations opérations - machines");
        }
      }
      _strCodeRessourcePrincipale = System.String.Empty;
      _strCodeActivitePrincipale = System.String.Empty;
      _oClaOperation_RessourceReglage = new claAppGestionActiviteRessourceReglage(_oBag, _oPlanning);
      _oClaOperation_RessourceCadence = new claAppGestionActiviteRessourceCadence(_oBag, _oPlanning);
      _DataSetSources = null;
      // The -1 ids and false flags mark "not loaded yet". Charger overwrites them from the row.
      _intIdMethodeExpertCadence = -1;
      _intIdMethodeExpertReglage = -1;
      _blnFlagExpertCadence = false;
      _blnFlagExpertReglage = false;
    }

    /// <summary>
    /// Returns the shared instance for an activity/resource pair, creating and caching it when
    /// needed. The cache key joins the codes with a slash, so activity "A10" with resource "M3"
    /// gives "A10/M3". A new instance that fails to load returns false, and the out parameter then
    /// holds that unloaded instance. By default a newly loaded instance is validated and saved at
    /// once; pass false to skip this.
    /// </summary>
    public static bool Factory(ClaAppPlanning p_oPlanning, string p_strActivite, string p_strRessource, out claAppGestionActiviteRessource p_claActiviteRessource, bool p_blnEnregistre = true)
    {
      // A missing key yields null here, which routes to the creation branch.
      p_claActiviteRessource = (claAppGestionActiviteRessource)p_oPlanning.Collection_Activites_Ressources[p_strActivite + "/" + p_strRessource];
      if (p_claActiviteRessource == null)
      {
        p_claActiviteRessource = new claAppGestionActiviteRessource(p_oPlanning.Bag, p_oPlanning);
        if (p_claActiviteRessource.Charger(p_strActivite, p_strRessource))
        {
          // Adding a key that is already present throws, and the empty catch ignores that, so the
          // newly loaded instance is still returned even when it was not cached.
          try
          {
            p_oPlanning.Collection_Activites_Ressources.Add(p_strActivite + "/" + p_strRessource, p_claActiviteRessource);
          }
          catch
          {
          }
          if (p_blnEnregistre)
          {
            int a = -1;
            // The result of Valider is not checked; Enregistrer then refuses on its own if
            // _blnValide is false.
            p_claActiviteRessource.Valider(ref a);
            p_claActiviteRessource.Enregistrer();
          }
          return true;
        }
        else
        {
          return false;
        }
      }
      else
      {
        // For a cached and loaded instance, EndEdit commits any pending edit on its row before it
        // is handed back.
        if (p_claActiviteRessource.EstCharger)
        {
          p_claActiviteRessource.Enregistrement.EndEdit();
        }
        return true;
      }

      }

    /// <summary>
    /// Typed view of the loaded row, null when nothing is loaded. All the expert-mode properties
    /// and the Efface_/Change_ methods dereference it.
    /// </summary>
    public dsActiviteRessource0.ACTIVITE_RESSOURCERow Enregistrement
    {
      // pour avoir un affichage direct sans connatre le nom de la classe
      get
      {
        return (dsActiviteRessource0.ACTIVITE_RESSOURCERow)(_rowDetail);
      }
    }

    // liste des enregistrements filles sous rserve que la classe parent soit charge

    public dsActiviteRessource0.ACTIVITE_RESSOURCERow[] Enregistrements
    {
      // Picks the query by restriction code, with the activity code first. For example, with
      // activity "A10" and no resource it returns every current link of A10. With neither code set
      // it returns null, not an empty array.
      get
      {
        if (_strCodeActivitePrincipale.Trim().Length > 0)
        {
          return f_Charger_Par_Activite();
        }
        else if (_strCodeRessourcePrincipale.Trim().Length > 0)
        {
          return f_Charger_Par_Ressource();
        }
        else
        {
          return null;
        }

      }
    }

    /// <summary>
    /// Restriction by resource code. Setting it while an activity code is defined throws. When a
    /// different non-blank code is already set, Decharger is called, and in this class that
    /// override only returns true.
    /// </summary>
    public string RessourcePrincipale
    {
      get
      {
        return _strCodeRessourcePrincipale;
      }
      set
      {
        if (_strCodeActivitePrincipale.Trim().Length > 0)
        {
          throw (new Exception("Internal error in claAppGestionActiviteRessource , both of restriction codes can't be defined"));
        }
        if (_strCodeRessourcePrincipale.Trim().Length > 0)
        {
          //c'est une modification complte, on enregistre le moule si ncssaire avant
          if (_strCodeRessourcePrincipale != value)
          {
            Decharger();
          }
        }
        _strCodeRessourcePrincipale = value;
      }
    }

    /// <summary>
    /// Restriction by activity code, the mirror of RessourcePrincipale: it throws when a resource
    /// code is already set.
    /// </summary>
    public string ActivitePrincipale
    {
      get
      {
        return _strCodeActivitePrincipale;
      }
      set
      {
        if (_strCodeRessourcePrincipale.Trim().Length > 0)
        {
          throw (new Exception("Internal error in claAppGestionActiviteRessource, both of restriction codes can't be defined"));
        }
        if (_strCodeActivitePrincipale.Trim().Length > 0)
        {
          //c'est une modification complte, on enregistre le moule si ncssaire avant
          if (_strCodeActivitePrincipale != value)
          {
            Decharger();
          }
        }
        _strCodeActivitePrincipale = value;
      }
    }

    /// <summary>
    /// Rate child manager. The same object is kept across loads unless it was null.
    /// </summary>
    public claAppGestionActiviteRessourceCadence ActiviteCadence
    {
      get
      {
        return _oClaOperation_RessourceCadence;
      }
    }

    public claAppGestionActiviteRessourceReglage ActiviteReglage
    {
      get
      {
        return _oClaOperation_RessourceReglage;
      }
    }

    /// <summary>
    /// Null until ChargeDatasetSources builds it.
    /// </summary>
    public DataSet DataSetSources
    {
      get
      {
        return (_DataSetSources);
      }
    }

    /// <summary>
    /// The expert-mode properties read and write the loaded row directly. A change only affects
    /// method affectations when Enregistrer compares the row with the snapshots taken at load.
    /// </summary>
    public bool Mode_Expert_Actif_Reglage
    {
      get
      {
        return (Enregistrement.FLAG_MODE_EXPERT_REGLAGE_ACTIF);
      }
      set
      {
        Enregistrement.FLAG_MODE_EXPERT_REGLAGE_ACTIF = value;
      }
    }

    public int Identifiant_Methode_Calcul_Reglage
    {
      get
      {
        return (Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE);
      }
      set
      {
        Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE = value;
      }
    }

    public bool Mode_Expert_Actif_Cadence
    {
      get
      {
        return (Enregistrement.FLAG_MODE_EXPERT_CADENCE_ACTIF);
      }
      set
      {
        Enregistrement.FLAG_MODE_EXPERT_CADENCE_ACTIF = value;
      }
    }

    public int Identifiant_Methode_Calcul_Cadence
    {
      get
      {
        return (Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE);
      }
      set
      {
        Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE = value;
      }
    }


    /// <summary>
    /// Always returns null, and the setter discards the value.
    /// </summary>
    public claAppGestionActiviteRessourceFamille claAppGestionActiviteRessourceFamille
    {
      get
      {
        return null;
      }

      set
      {
      }

    }

    /// <summary>
    /// Lists the codes on the other side of the restriction. With activity "A10" set it returns the
    /// resource codes linked to A10; with only a resource set it returns activity codes. It returns
    /// an empty list when neither code is set.
    /// </summary>
    public List<string> ListeActiviteRessource()
    {
      List<string> res = new List<string>();
      string filtre = string.Empty;
      if (_strCodeActivitePrincipale.Trim().Length > 0)
      {
        claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_ACTIVITEColumn, ref filtre, _strCodeActivitePrincipale);
      }
      else if (_strCodeRessourcePrincipale.Trim().Length > 0)
      {
        claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn, ref filtre, _strCodeRessourcePrincipale);
      }
      else
      {
        return res;
      }
      // CurrentRows leaves out deleted rows, so links removed in memory but not yet saved are not
      // listed.
      dsActiviteRessource0.ACTIVITE_RESSOURCERow[] arowList = (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(filtre, "", DataViewRowState.CurrentRows);
      foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow arow in arowList)
      {
        if (_strCodeActivitePrincipale.Trim().Length > 0)
        {
          res.Add(arow.COD_RESSOURCE);
        }
        else
        {
          res.Add(arow.COD_ACTIVITE);
        }
      }
      return res;
    }

    /// <summary>
    /// Reloads the setup child for the current row's codes and does nothing when this object is not
    /// loaded. Unloading first means rows from a previous pair do not remain in the child.
    /// </summary>
    public void Charger_RessourceReglage()
    {
      if (EstCharger)
      {
        if (_oClaOperation_RessourceReglage == null)
        {
          _oClaOperation_RessourceReglage = new claAppGestionActiviteRessourceReglage(_oBag, _oPlanning);
          _oClaOperation_RessourceReglage.Lecture_Seule = Lecture_Seule;
        }
        if (_oClaOperation_RessourceReglage.EstCharger)
        {
          _oClaOperation_RessourceReglage.Decharger();
        }
        _oClaOperation_RessourceReglage.Charger(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
      }
    }

    /// <summary>
    /// Reloads the rate child for the current row's codes, following the same rules as
    /// Charger_RessourceReglage.
    /// </summary>
    public void Charger_RessourceCadence()
    {
      if (EstCharger)
      {
        if (_oClaOperation_RessourceCadence == null)
        {
          _oClaOperation_RessourceCadence = new claAppGestionActiviteRessourceCadence(_oBag, _oPlanning);
          _oClaOperation_RessourceCadence.Lecture_Seule = Lecture_Seule;
        }
        if (_oClaOperation_RessourceCadence.EstCharger)
        {
          _oClaOperation_RessourceCadence.Decharger();
        }
        _oClaOperation_RessourceCadence.Charger(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
      }
    }

    /// <summary>
    /// Switches the setup imposition mode. Only a real change resets both element numbers and
    /// deletes the existing setup sub-rows, so passing the current mode changes nothing.
    /// </summary>
    public void Change_Imposition_Reglage(int p_intOption)
    {
      if (Enregistrement.TYPE_IMPOSITION_DUREE_REGLAGE != p_intOption)
      {
        Enregistrement.TYPE_IMPOSITION_DUREE_REGLAGE = (Int16)p_intOption;
        Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_1 = 0;
        Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_2 = 0;
        f_Supprime_Ressource_Reglage();
      }
    }

    /// <summary>
    /// Switches the rate imposition mode. On a real change it clears the element numbers and
    /// deletes the rate sub-rows, and for modes 0 and 1 it also zeroes the rate tiers (see
    /// f_Supprime_Ressource_Cadence).
    /// </summary>
    public void Change_Imposition_Cadence(int p_intOption)
    {
      if (Enregistrement.TYPE_IMPOSITION_CADENCE != p_intOption)
      {
        Enregistrement.TYPE_IMPOSITION_CADENCE = (Int16)p_intOption;
        Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_1 = 0;
        Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_2 = 0;
        f_Supprime_Ressource_Cadence();
      }
    }

    /// <summary>
    /// Recomputes planned setup and run durations for tasks on this row's resource that have not
    /// started, in two passes. The first pass computes and validates each eligible task; a
    /// validation failure stops everything and restores DUREE_REGLAGE. The second pass runs only
    /// when all tasks passed: it queues a modification record for each collected task and saves it.
    /// A p_intReglage of -1 keeps the current DUREE_REGLAGE, which is how Enregistrer calls it.
    /// Tasks are processed in start-date order.
    /// </summary>
    public bool Change_Valeur_Defaut(int p_intReglage)
    {
      string strFiltre = string.Empty;
      List<claAppGestionTache> lstTaches = new List<claAppGestionTache>();
      claAppGestionTache objTache;
      bool blnValide = true;
      // The initial value is kept so a failed pass can put DUREE_REGLAGE back.
      int intReglageInit = -1;

      intReglageInit = Enregistrement.DUREE_REGLAGE;
      if (p_intReglage != -1)
      {
        Enregistrement.DUREE_REGLAGE = p_intReglage;
      }

      //on applique le nouveau fonctionnement  toutes les tches de la ressource affecte
      claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref strFiltre, Enregistrement.COD_RESSOURCE);
      // Tasks already flagged as started are filtered out, unlike in the two narrower Change_*
      // methods.
      claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE.FLAG_TACHE_COMMENCEEColumn, ref strFiltre, false);
      dsTache1.TACHERow[] arowTaches = (dsTache1.TACHERow[])_oPlanning.dsTache.TACHE.Select(strFiltre, _oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);
      int temps_reglage_chaine;
      int temps_passage_chaine;

      foreach (dsTache1.TACHERow row in arowTaches)
      {
        objTache = null;
        // Deleted and detached rows are skipped before a task object is built for them.
        if (row.RowState != DataRowState.Deleted & row.RowState != DataRowState.Detached)
        {
          if (claAppGestionTache.Factory(_oPlanning, row.ID_TACHE, out objTache))
          {
            // on ne doit pas modifier les taches passes du cycle fige
            if (_oPlanning.SysRegistre.Horizon_Recalcul_Tache && objTache.Est_Planifier && objTache.Date_Fin_Tache < _oPlanning.SysRegistre.GetDateNow(false))
            {
              objTache = null;
              continue;
            }

            // The calculation formula is refreshed first so the automatic times below use the
            // current link settings.
            objTache.Actualise_Formule_Calcul();

            if (objTache.Mode == (int)eModeTache.Automatique)
            {
              // Only automatic-mode tasks with at least one duration not imposed are considered.
              // Such a task is collected at once, so it is still saved and unloaded later even if
              // the value check below skips it.
              if (!objTache.Imposer_Duree_Reglage_Prevue | !objTache.Imposer_Duree_Passage_Prevue)
              {
                lstTaches.Add(objTache);
                
                // An imposed duration keeps its current value, and a free one is recalculated.
                if (!objTache.Imposer_Duree_Reglage_Prevue)
                {
                  temps_reglage_chaine = objTache.Calcul_Temps_Reglage_Automatique();
                } else
                {
                  temps_reglage_chaine = objTache.Duree_Reglage_Prevue;
                }
                if (!objTache.Imposer_Duree_Passage_Prevue)
                {
                  temps_passage_chaine = objTache.Calcul_Temps_Passage_Automatique();
                }
                else
                {
                  temps_passage_chaine = objTache.Duree_Passage_Prevue;
                }

                // When both values already match, nothing is assigned or validated for this task.
                if (temps_reglage_chaine == objTache.Duree_Reglage_Prevue && temps_passage_chaine == objTache.Duree_Passage_Prevue)
                {
                  //on ne fait rien on a déjà la bonne valeur
                  continue;
                }

                // Both durations are written when either one is positive. For example, setup 15
                // and run 0 stores 15 and 0. Only when both come out as zero are the old values
                // kept: the task is marked as imposed, flagged SUP_A_CONTROLER and recorded in
                // _tabAcontroler for the warning in Enregistrer.
                if (temps_reglage_chaine > 0 || temps_passage_chaine > 0)
                {
                  objTache.Duree_Reglage_Prevue = temps_reglage_chaine;
                  objTache.Duree_Passage_Prevue = temps_passage_chaine;
                }
                else
                {
                  objTache.Imposer_Duree_Reglage_Prevue = true;
                  objTache.Imposer_Duree_Passage_Prevue = true;
                  objTache.Enregistrement.SUP_A_CONTROLER = 1;
                  if (_tabAcontroler == null)
                  {
                    _tabAcontroler = new List<int>();
                  }
                  if (!_tabAcontroler.Contains((int)objTache.Identifiant))
                  {
                    _tabAcontroler.Add((int)objTache.Identifiant);
                  }
                }

                int intCodretour = -1;
                // A failing task shows its own message, is cancelled and unloaded, and stops the
                // loop. blnValide then makes the method skip every save and restore DUREE_REGLAGE.
                if (objTache.Valider(ref intCodretour) == false)
                {
                  f_Message_Court(objTache.Dernier_Message, _strTitre, MessageBoxButtons.OK, MessageBoxIcon.Error);
                  objTache.Annuler();
                  objTache.Decharger();
                  blnValide = false;
                  break;
                }

              }
              else
              {
                objTache.Decharger();
                objTache = null;
                continue;
              }
            }
            else
            {
              objTache.Decharger();
              objTache = null;
              continue;
            }
          }
          else
          {
            objTache.Decharger();
            objTache = null;
          }
        }
      }
      // Each task is validated again before EnregistrerFull, and a task that fails here is skipped
      // without a message.
      if (blnValide)
      {
        //on valide tous les changements sur les taches, si pas ok on ne fait rien et on restaure les enregistrements
        foreach (claAppGestionTache aobjTache in lstTaches)
        {
          // ModifierTout marks every aspect of the task as changed, and the record is queued on
          // the planning's ColModifTache.
          claModifTache objModifTache = new claModifTache((int)aobjTache.Identifiant);
          objModifTache.ModifierTout();
          _oPlanning.ColModifTache.Add(objModifTache);
          int i = -1;
          if (aobjTache.Valider(ref i))
          {
            aobjTache.EnregistrerFull(true, true);
          }
        }
      }
      else
      {
        Enregistrement.DUREE_REGLAGE = intReglageInit;
      }
      // All collected tasks are unloaded whether or not they were saved.
      foreach (claAppGestionTache aobjTache in lstTaches)
      {
        aobjTache.Decharger();
      }
      lstTaches.Clear();
      return blnValide;
    }

    /// <summary>
    /// Variant limited to setup durations. It covers every task on the resource, including started
    /// ones, and skips the formula refresh. It collects only automatic tasks whose setup is not
    /// imposed. A zero result imposes the setup and flags the task for checking. Saving uses
    /// Enregistrer with no second validation, and a failure restores DUREE_REGLAGE.
    /// </summary>
    public bool Change_Reglagle_Defaut(int p_intReglage)
    {
      string strFiltre = string.Empty;
      List<claAppGestionTache> lstTaches = new List<claAppGestionTache>();
      claAppGestionTache objTache;
      bool blnValide = true;
      int intReglageInit = -1;

      intReglageInit = Enregistrement.DUREE_REGLAGE;
      if (p_intReglage != -1)
      {
        Enregistrement.DUREE_REGLAGE = p_intReglage;
      }
      //on applique le nouveau fonctionnement  toutes les tches de la ressource affecte
      claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref strFiltre, Enregistrement.COD_RESSOURCE);
      dsTache1.TACHERow[] arowTaches = (dsTache1.TACHERow[])_oPlanning.dsTache.TACHE.Select(strFiltre, _oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);
      int temps_reglage_chaine;

      foreach (dsTache1.TACHERow row in arowTaches)
      {
        objTache = null;
        if (claAppGestionTache.Factory(_oPlanning, row.ID_TACHE, out objTache))
        {
          // on ne doit pas modifier les taches passes du cycle fige
          if (_oPlanning.SysRegistre.Horizon_Recalcul_Tache && objTache.Est_Planifier && objTache.Date_Fin_Tache < _oPlanning.SysRegistre.GetDateNow(false))
          {
            objTache = null;
            continue;
          }

          if (objTache.Mode == (int)eModeTache.Automatique)
          {
            // Setup imposed: the task is unloaded and ignored.
            if (!objTache.Imposer_Duree_Reglage_Prevue)
            {
              lstTaches.Add(objTache);
              temps_reglage_chaine = objTache.Calcul_Temps_Reglage_Automatique();
              // Zero or a negative value leaves the current setup in place and marks it imposed,
              // instead of writing the value.
              if (temps_reglage_chaine > 0)
              {
                objTache.Duree_Reglage_Prevue = temps_reglage_chaine;
              }
              else
              {
                if (_tabAcontroler == null)
                {
                  _tabAcontroler = new List<int>();
                }
                objTache.Imposer_Duree_Reglage_Prevue = true;
                objTache.Enregistrement.SUP_A_CONTROLER = 1;
                if (!_tabAcontroler.Contains((int)objTache.Identifiant))
                {
                  _tabAcontroler.Add((int)objTache.Identifiant);
                }
              }
              int intCodretour = -1;
              // On failure the generic message is shown and the loop stops. The failing task is
              // not cancelled here; it stays in lstTaches and is unloaded at the end.
              if (objTache.Valider(ref intCodretour) == false)
              {
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                blnValide = false;
                break;
              }
            }
            else
            {
              objTache.Decharger();
              objTache = null;
              continue;
            }
          }
          else
          {
            objTache.Decharger();
            objTache = null;
            continue;
          }
        }
        else
        {
          objTache.Decharger();
          objTache = null;
          continue;
        }
      }
      // Collected tasks are queued in ColModifTache and saved only when none failed.
      if (blnValide)
      {
        //on valide tous les changements sur les taches, si pas ok on ne fait rien et on restaure les enregistrements
        foreach (claAppGestionTache aobjTache in lstTaches)
        {
          claModifTache objModifTache = new claModifTache((int)aobjTache.Identifiant);
          objModifTache.ModifierTout();
          _oPlanning.ColModifTache.Add(objModifTache);
          aobjTache.Enregistrer();
        }
      }
      else
      {
        Enregistrement.DUREE_REGLAGE = intReglageInit;
      }
      foreach (claAppGestionTache aobjTache in lstTaches)
      {
        aobjTache.Decharger();
      }
      lstTaches.Clear();
      return blnValide;
    }

    /// <summary>
    /// Variant limited to run durations for all tasks on the resource. It changes nothing on this
    /// row, so there is nothing to restore when validation fails.
    /// </summary>
    public bool Change_Cadence_Defaut()
    {
      string strFiltre = string.Empty;
      List<claAppGestionTache> lstTaches = new List<claAppGestionTache>();
      claAppGestionTache objTache;
      bool blnValide = true;

      //on applique le nouveau fonctionnement  toutes les tches de la ressource affecte
      claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref strFiltre, Enregistrement.COD_RESSOURCE);
      dsTache1.TACHERow[] arowTaches = (dsTache1.TACHERow[])_oPlanning.dsTache.TACHE.Select(strFiltre, _oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);
      int temps_passage_chaine;

      foreach (dsTache1.TACHERow row in arowTaches)
      {
        objTache = null;
        if (claAppGestionTache.Factory(_oPlanning, row.ID_TACHE, out objTache))
        {
          // on ne doit pas modifier les taches passes du cycle fige
          if (_oPlanning.SysRegistre.Horizon_Recalcul_Tache && objTache.Est_Planifier && objTache.Date_Fin_Tache < _oPlanning.SysRegistre.GetDateNow(false))
          {
            objTache = null;
            continue;
          }

          if (objTache.Mode == (int)eModeTache.Automatique)
          {
            if (!objTache.Imposer_Duree_Passage_Prevue)
            {
              lstTaches.Add(objTache);
              temps_passage_chaine = objTache.Calcul_Temps_Passage_Automatique();
              // A non-positive computed run time keeps the existing run duration, marks it imposed
              // and flags the task for checking.
              if (temps_passage_chaine > 0)
              {
                objTache.Duree_Passage_Prevue = temps_passage_chaine;
              }
              else
              {
                if (_tabAcontroler == null)
                {
                  _tabAcontroler = new List<int>();
                }
                objTache.Imposer_Duree_Passage_Prevue = true;
                objTache.Enregistrement.SUP_A_CONTROLER = 1;
                if (!_tabAcontroler.Contains((int)objTache.Identifiant))
                {
                  _tabAcontroler.Add((int)objTache.Identifiant);
                }
              }
              int i = -1;
              if (objTache.Valider(ref i) == false)
              {
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                blnValide = false;
                break;
              }
            }
            else
            {
              objTache.Decharger();
              objTache = null;
              continue;
            }
          }
          else
          {
            objTache.Decharger();
            objTache = null;
            continue;
          }
        }
        else
        {
          objTache.Decharger();
          objTache = null;
          continue;
        }
      }
      // Saving happens only when every collected task validated. Either way, all collected tasks
      // are unloaded afterwards.
      if (blnValide)
      {
        //on valide tous les changements sur les taches, si pas ok on ne fait rien et on restaure les enregistrements
        foreach (claAppGestionTache aobjTache in lstTaches)
        {
          claModifTache objModifTache = new claModifTache((int)aobjTache.Identifiant);
          objModifTache.ModifierTout();
          _oPlanning.ColModifTache.Add(objModifTache);
          aobjTache.Enregistrer();
        }
      }
      foreach (claAppGestionTache aobjTache in lstTaches)
      {
        aobjTache.Decharger();
      }
      lstTaches.Clear();
      return blnValide;
    }

    /// <summary>
    /// Row count of the SOURCE table, or 0 before ChargeDatasetSources has run.
    /// </summary>
    public int CompteSources()
    {
      if (_DataSetSources != null)
      {
        return _DataSetSources.Tables["SOURCE"].Rows.Count;
      }
      return 0;
    }

    /// <summary>
    /// Builds the SOURCE table once, or again when p_blnForcer is true, and returns the dataset.
    /// IDs run from 1 in this order: active technical elements of the restricting resource,
    /// reference entities, task information, then process information active on that resource. For
    /// example, 2 technical elements and 3 entities give IDs 1-2 and 3-5, and task information
    /// starts at 6. A forced rebuild renumbers everything, so IDs from an earlier build can change
    /// meaning.
    /// </summary>
    public DataSet ChargeDatasetSources(bool p_blnForcer = false)
    {
      int intID = 1;
      DataTable dt = new DataTable("SOURCE");

      if (_DataSetSources == null | p_blnForcer)
      {
        _DataSetSources = new DataSet("SELECTION");
        _DataSetSources.Tables.Add(dt);
        dt.Columns.Add("ID", typeof(Int32));
        dt.Columns.Add("TYPE", typeof(Int32));
        dt.Columns.Add("LIB_TYPE", typeof(String));
        dt.Columns.Add("NUM", typeof(Int32));
        dt.Columns.Add("LIBELLE", typeof(String));
        dt.Columns.Add("NUM_ZP", typeof(Int32));

        DataRow dr = dt.NewRow();
        claAppGestionRessource objRessource = null;
        // If the resource cannot be loaded, no technical-element rows are added and the numbering
        // starts with the entities.
        if (claAppGestionRessource.Factory(_oPlanning, _strCodeRessourcePrincipale, out objRessource, false))
        {
          foreach (dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow elemRow in objRessource.Elements_Techniques_Actifs())
          {
            dr = dt.NewRow();
            dr["ID"] = intID;
            dr["TYPE"] = eTypeSourceActiviteRessource.Element_Technique;
            dr["LIB_TYPE"] = _oBag.Local.GetText(Asy.Id_Res, "_#1355", "Elément technique %1", elemRow.NUM_ELEMENT_TECHNIQUE.ToString());
            dr["NUM"] = elemRow.NUM_ELEMENT_TECHNIQUE;
            dr["LIBELLE"] = elemRow.LABEL_ELEMENT_TECHNIQUE;
            // NUM_ZP repeats the element number for technical elements. getIDFromDataSource
            // matches this type on NUM instead.
            dr["NUM_ZP"] = elemRow.NUM_ELEMENT_TECHNIQUE;
            intID++;
            dt.Rows.Add(dr);
          }
        }

        claSourcesDonneesReference oSrc = new claSourcesDonneesReference(_oBag, _oPlanning);
        foreach (sSourceDonneeReference elemSrc in oSrc.Entites)
        {
          dr = dt.NewRow();
          dr["ID"] = intID;
          dr["TYPE"] = eTypeSourceActiviteRessource.Entite;
          dr["LIB_TYPE"] = _oBag.Local.GetText(Asy.Id_Res, "_#1356", "Donnée de référence");
          dr["NUM"] = elemSrc.Numero_Source;
          // The label joins the source name and its zone name with an arrow.
          dr["LIBELLE"] = elemSrc.Libelle_Source + " -> " + elemSrc.Libelle_ZP;
          dr["NUM_ZP"] = elemSrc.Numero_ZP;
          intID++;
          dt.Rows.Add(dr);
        }

        foreach (sSourceDonneeReference elemSrc in oSrc.Taches)
        {
          dr = dt.NewRow();
          dr["ID"] = intID;
          dr["TYPE"] = eTypeSourceActiviteRessource.Tache;
          dr["LIB_TYPE"] = _oBag.Local.GetText(Asy.Id_Res, "_#1358", "Information tâche");
          // Task information has no source number, so NUM is 0 and lookups go through NUM_ZP.
          dr["NUM"] = 0;
          dr["LIBELLE"] = elemSrc.Libelle_ZP;
          dr["NUM_ZP"] = elemSrc.Numero_ZP;
          intID++;
          dt.Rows.Add(dr);
        }

        foreach (sSourceDonneeReference elemSrc in oSrc.Informations_Process)
        {
          // Process information is listed only when it is active on the restricting resource.
          if (objRessource.Est_Information_Process_Active_Sur_Ressource(elemSrc.Numero_Source))
          {
            dr = dt.NewRow();
            dr["ID"] = intID;
            dr["TYPE"] = eTypeSourceActiviteRessource.Information_Process;
            dr["LIB_TYPE"] = _oBag.Local.GetText(Asy.Id_Res, "_#1359", "Info. Process %1 : %2", elemSrc.Numero_Source.ToString(), elemSrc.Libelle_Source);
            dr["NUM"] = elemSrc.Numero_Source;
            dr["LIBELLE"] = elemSrc.Libelle_ZP;
            dr["NUM_ZP"] = elemSrc.Numero_ZP;
            intID++;
            dt.Rows.Add(dr);
          }
        }

        objRessource.Decharger();
      }
      return _DataSetSources;
    }

    /// <summary>
    /// Turns a SOURCE row ID back into the type code stored on the row by a linear scan. Entity and
    /// process types add their NUM, so an entity row with NUM 4 gives "ENT4" and a process row with
    /// NUM 2 gives "ZCP2". Technical elements give "TEC". An unknown ID returns an empty string.
    /// </summary>
    public string Type_SourceByID(int p_Id)
    {
      string strRes = string.Empty;

      if (_DataSetSources == null)
      {
        ChargeDatasetSources();
      }

      foreach (DataRow dr in _DataSetSources.Tables["SOURCE"].Rows)
      {
        if ((int)dr["ID"] == p_Id)
        {

          switch ((eTypeSourceActiviteRessource)dr["TYPE"])
          {
            case eTypeSourceActiviteRessource.Element_Technique:
              {
                strRes = "TEC";
                break;
              }
            case eTypeSourceActiviteRessource.Ressource:
              {
                strRes = "ZCM";
                break;
              }
            case eTypeSourceActiviteRessource.Entite:
              {
                strRes = "ENT" + dr["NUM"].ToString();
                break;
              }
            case eTypeSourceActiviteRessource.Tache:
              {
                strRes = "ZCT";
                break;
              }
            case eTypeSourceActiviteRessource.Information_Process:
              {
                strRes = "ZCP" + dr["NUM"].ToString();
                break;
              }
          }
          break;
        }
      }

      return (strRes);
    }

    /// <summary>
    /// Returns the number that goes with the type code from Type_SourceByID: NUM for technical
    /// elements and NUM_ZP for every other type. The value goes through a string and TryParse, so
    /// an unknown ID, which leaves the string empty, returns 0.
    /// </summary>
    public int Num_SourceByID(int p_Id)
    {
      string strRes = string.Empty;
      int intRes = -1;

      if (_DataSetSources == null)
      {
        ChargeDatasetSources();
      }

      foreach (DataRow dr in _DataSetSources.Tables["SOURCE"].Rows)
      {
        if ((int)dr["ID"] == p_Id)
        {

          switch ((eTypeSourceActiviteRessource)dr["TYPE"])
          {
            case eTypeSourceActiviteRessource.Element_Technique:
              {
                strRes = dr["NUM"].ToString();
                break;
              }
            case eTypeSourceActiviteRessource.Ressource:
              {
                strRes = dr["NUM_ZP"].ToString();
                break;
              }
            case eTypeSourceActiviteRessource.Entite:
              {
                strRes = dr["NUM_ZP"].ToString();
                break;
              }
            case eTypeSourceActiviteRessource.Tache:
              {
                strRes = dr["NUM_ZP"].ToString();
                break;
              }
            case eTypeSourceActiviteRessource.Information_Process:
              {
                strRes = dr["NUM_ZP"].ToString();
                break;
              }
          }
          break;
        }
      }
      if (int.TryParse(strRes, out intRes))
      {
        return (intRes);
      }
      return 0;
    }

    /// <summary>
    /// Bare label of a SOURCE row, or an empty string for an unknown ID.
    /// </summary>
    public string Libelle_SourceByID(int p_Id)
    {
      string strRes = string.Empty;

      if (_DataSetSources == null)
      {
        ChargeDatasetSources();
      }

      foreach (DataRow dr in _DataSetSources.Tables["SOURCE"].Rows)
      {
        if ((int)dr["ID"] == p_Id)
        {
          strRes = dr["LIBELLE"].ToString();
          break;
        }
      }
      return (strRes);
    }

    /// <summary>
    /// Type label and label joined by " --&gt; ", for example "Donnée de référence --&gt; X -&gt;
    /// Y" for an entity, or an empty string for an unknown ID.
    /// </summary>
    public string LibelleComplet_SourceByID(int p_Id)
    {
      string strRes = string.Empty;

      if (_DataSetSources == null)
      {
        ChargeDatasetSources();
      }

      foreach (DataRow dr in _DataSetSources.Tables["SOURCE"].Rows)
      {
        if ((int)dr["ID"] == p_Id)
        {
          strRes = dr["LIB_TYPE"].ToString() + " --> " + dr["LIBELLE"].ToString();
          break;
        }
      }
      return (strRes);
    }

    /// <summary>
    /// Reverse lookup from a stored type code and number to a SOURCE row ID, returning the first
    /// match in ID order or -1. Technical elements match on TYPE and NUM. All other types match on
    /// TYPE and NUM_ZP only, so the digits after an "ENT" or "ZCP" prefix play no part. An
    /// unrecognised code returns -1 as soon as the first row is read, and an empty table also gives
    /// -1.
    /// </summary>
    public int getIDFromDataSource(string p_strType, short p_IntNumero)
    {
      int intID = -1;

      if (_DataSetSources == null)
      {
        ChargeDatasetSources();
      }
      eTypeSourceActiviteRessource eType;

      foreach (DataRow dr in _DataSetSources.Tables["SOURCE"].Rows)
      {
        eType = getType_SourceByCode(p_strType);
        switch (eType)
        {
          case eTypeSourceActiviteRessource.Element_Technique:
            {
              if ((int)dr["TYPE"] == (int)getType_SourceByCode(p_strType) & (int)dr["NUM"] == p_IntNumero)
              {
                return (int)dr["ID"];
              }
              break;
            }
          case eTypeSourceActiviteRessource.Inconnue:
            {
              return -1;
            }
          default:
            {
              if ((int)dr["TYPE"] == (int)getType_SourceByCode(p_strType) & (int)dr["NUM_ZP"] == p_IntNumero)
              {
                return (int)dr["ID"];
              }
              break;
            }
        }
      }
      return (intID);
    }

    /// <summary>
    /// A code starting with "TEC" maps to the technical-element column, and any other code,
    /// including an empty one, maps to the reference-data column.
    /// </summary>
    public string getColonne_Code_Element(string p_strType)
    {
      string strRes = string.Empty;

      if (p_strType.StartsWith("TEC"))
      {
        strRes = "COD_ELEMENT_TECHNIQUE";
      }
      else
      {
        strRes = "COD_DONNEE_REF";
      }

      return (strRes);
    }

    /// <summary>
    /// Label column chosen by the same "TEC" prefix rule as getColonne_Code_Element.
    /// </summary>
    public string getColonne_Lib_Element(string p_strType)
    {
      string strRes = string.Empty;

      if (p_strType.StartsWith("TEC"))
      {
        strRes = "LIB_ELEMENT_TECHNIQUE";
      }
      else
      {
        strRes = "LIB_DONNEE_REF";
      }

      return (strRes);
    }

    /// <summary>
    /// Maps the three-letter prefix of a stored code to the enum, ignoring surrounding spaces and
    /// case, so " tec5" gives Element_Technique. Null, blank, strings shorter than three characters
    /// and unknown prefixes give Inconnue.
    /// </summary>
    public eTypeSourceActiviteRessource getType_SourceByCode(string p_StrCode)
    {
      eTypeSourceActiviteRessource eType = eTypeSourceActiviteRessource.Inconnue;

      if (!string.IsNullOrWhiteSpace(p_StrCode) && p_StrCode.Length >= 3)
      {
        switch (p_StrCode.Trim().ToUpper().Substring(0, 3))
        {
          case "TEC":
            {
              eType = eTypeSourceActiviteRessource.Element_Technique;
              break;
            }
          case "ZCM":
            {
              eType = eTypeSourceActiviteRessource.Ressource;
              break;
            }
          case "ZCT":
            {
              eType = eTypeSourceActiviteRessource.Tache;
              break;
            }
          case "ZCP":
            {
              eType = eTypeSourceActiviteRessource.Information_Process;
              break;
            }
          case "ENT":
            {
              eType = eTypeSourceActiviteRessource.Entite;
              break;
            }
        }
      }

      return (eType);
    }

    /// <summary>
    /// Returns the rows that describe the data behind a type code and number: ELEMENT_TECHNIQUE
    /// rows for "TEC", and DONNEE_REF rows for the zone and configuration types. A missing or
    /// too-short code returns an empty array through the "1=2" filter. A recognised code whose
    /// configuration or reference data cannot be found returns null.
    /// </summary>
    public DataRow[] getDatas_Element(string p_strType, int p_intNumero)
    {
      DataRow[] rows;
      string stFilter;
      rows = null;

      //on rcupre les enregistrements correspondants
      if (string.IsNullOrWhiteSpace(p_strType) || p_strType.Length < 3)
      {
        // The filter "1=2" is always false, so the caller gets an empty, ordered array instead of
        // null.
        rows = this._oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Select("1=2", this._oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.ORDREColumn.ColumnName, DataViewRowState.CurrentRows);
        return rows;
      }

      // Unlike getType_SourceByCode, the prefix here is neither trimmed nor upper-cased, so a
      // lowercase code matches no case and returns null.
      switch (p_strType.Substring(0, 3))
      {
        case "TEC":
          {
            stFilter = this._oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName + " = " + p_intNumero.ToString();
            rows = this._oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Select(stFilter, this._oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.ORDREColumn.ColumnName, DataViewRowState.CurrentRows);
          }
          break;
        case "ZCM":
          {
            // p_intNumero is a 1-based zone number added as an offset to the first zone key. For
            // example, 3 reads Type_Param_1 + 2. A zone with no reference data (-1) returns
            // null.
            int intNumDonnee = claDataZoneParametrable.GetNumDonnee((long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Type_Param_1 + p_intNumero - 1));
            if (intNumDonnee == -1)
            {
              break;
            }
            stFilter = this._oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn.ColumnName + " = " + intNumDonnee.ToString();
            rows = this._oPlanning.dsDonneesReference.DONNEE_REF.Select(stFilter, "", DataViewRowState.CurrentRows);
          }
          break;
        case "ZCT":
          {
            // Task zones follow the same 1-based offset rule as the resource zones, read from the
            // task registry keys.
            int intNumDonnee = claDataZoneParametrable.GetNumDonnee((long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Type_Parametrable_1 + p_intNumero - 1));
            if (intNumDonnee == -1)
            {
              break;
            }
            stFilter = this._oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn.ColumnName + " = " + intNumDonnee.ToString();
            rows = this._oPlanning.dsDonneesReference.DONNEE_REF.Select(stFilter, "", DataViewRowState.CurrentRows);
          }
          break;
        case "ZCP":
          {
            int intNumProcess;
            // The digits after "ZCP" name the process configuration. For example, "ZCP2" with
            // number 3 asks configuration 2 for the reference data of its zone 3. A code with no
            // valid number, such as a bare "ZCP", returns null.
            if (!int.TryParse(p_strType.Substring(3), out intNumProcess))
            {
              break;
            }
            claAppGestionConfigInformationProcess objConfig = null;
            if (!claAppGestionConfigInformationProcess.Factory(this._oPlanning, intNumProcess, out objConfig, false))
            {
              break;
            }

            int intNumDonnee = objConfig.getNumDonneeReference(p_intNumero);
            if (intNumDonnee == -1)
            {
              break;
            }
            stFilter = this._oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn.ColumnName + " = " + intNumDonnee.ToString();
            rows = this._oPlanning.dsDonneesReference.DONNEE_REF.Select(stFilter, "", DataViewRowState.CurrentRows);
          }
          break;
        case "ENT":
          {
            int intNumEntite;
            // The digits after "ENT" name the entity configuration, which maps the zone number to
            // a reference-data number in the same way as the process case.
            if (int.TryParse(p_strType.Substring(3), out intNumEntite))
            {
              claAppGestionConfigEntite config = null;
              if (claAppGestionConfigEntite.Factory(this._oPlanning, intNumEntite, out config, false))
              {
                int intNumDonnee = config.getNumDonneeReference(p_intNumero);
                if (intNumDonnee != -1)
                {
                  stFilter = this._oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn.ColumnName + " = " + intNumDonnee.ToString();
                  rows = this._oPlanning.dsDonneesReference.DONNEE_REF.Select(stFilter, "", DataViewRowState.CurrentRows);
                }
              }
            }
          }
          break;
      }
      return (rows);
    }

    /// <summary>
    /// Builds a source descriptor from a stored code and number. Technical elements keep the number
    /// as NumSource. Zone types put it in NumZoneParam, and process and entity types also take
    /// NumSource from the digits after the prefix. The cast to byte keeps only the low 8 bits, so
    /// 300 becomes 44. A code that is empty, unknown or has an unparsable suffix leaves the type as
    /// Inconnue.
    /// </summary>
    public static tSourceActiviteRessource getTypeSource(string p_strType, int p_intNumero)
    {
      tSourceActiviteRessource tSource;
      tSource = new tSourceActiviteRessource();
      tSource.eTypeSource = eTypeSourceActiviteRessource.Inconnue;

      if (!string.IsNullOrWhiteSpace(p_strType) && p_strType.Length >= 3)
      {
        switch (p_strType.Substring(0, 3))
        {
          case "TEC":
            {
              tSource.eTypeSource = eTypeSourceActiviteRessource.Element_Technique;
              tSource.NumSource = p_intNumero;
              tSource.NumZoneParam = 0;
              break;
            }
          case "ZCM":
            {
              tSource.eTypeSource = eTypeSourceActiviteRessource.Ressource;
              tSource.NumSource = 0;
              tSource.NumZoneParam = (byte)p_intNumero;
              break;
            }
          case "ZCT":
            {
              tSource.eTypeSource = eTypeSourceActiviteRessource.Tache;
              tSource.NumSource = 0;
              tSource.NumZoneParam = (byte)p_intNumero;
              break;
            }
          case "ZCP":
            {
              tSource.eTypeSource = eTypeSourceActiviteRessource.Information_Process;
              int intNumProcess;
              if (int.TryParse(p_strType.Substring(3), out intNumProcess))
              {
                tSource.NumSource = intNumProcess;
                tSource.NumZoneParam = (byte)p_intNumero;
              }
              else
              {
                tSource.eTypeSource = eTypeSourceActiviteRessource.Inconnue;
              }
              break;
            }
          case "ENT":
            {
              tSource.eTypeSource = eTypeSourceActiviteRessource.Entite;
              int intNumEntite;
              if (int.TryParse(p_strType.Substring(3), out intNumEntite))
              {
                tSource.NumSource = intNumEntite;
                tSource.NumZoneParam = (byte)p_intNumero;
              }
              else
              {
                tSource.eTypeSource = eTypeSourceActiviteRessource.Inconnue;
              }
              break;
            }
          default:
            {
              tSource.eTypeSource = eTypeSourceActiviteRessource.Inconnue;
              break;
            }
        }
      }
      return (tSource);
    }

    /// <summary>
    /// Resets the rate configuration to mode 0 with empty source types and zero element numbers.
    /// Enregistrer later writes "0" into these type fields for modes 0 to 2.
    /// </summary>
    public void Efface_Configuration_Cadence()
    {
      Enregistrement.TYPE_IMPOSITION_CADENCE = 0;
      Enregistrement.TYPE_DATA_PASSAGE_1 = "";
      Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_1 = 0;
      Enregistrement.TYPE_DATA_PASSAGE_2 = "";
      Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_2 = 0;
    }

    /// <summary>
    /// Resets the setup configuration to mode 0 with no sources, the counterpart of
    /// Efface_Configuration_Cadence.
    /// </summary>
    public void Efface_Configuration_Reglage()
    {
      Enregistrement.TYPE_IMPOSITION_DUREE_REGLAGE = 0;
      Enregistrement.TYPE_DATA_REGLAGE_1 = "";
      Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_1 = 0;
      Enregistrement.TYPE_DATA_REGLAGE_2 = "";
      Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_2 = 0;
    }

    /// <summary>
    /// Reloads the setup child so its rows belong to the current pair, then marks every one of them
    /// deleted.
    /// </summary>
    private void f_Supprime_Ressource_Reglage()
    {
      this.Charger_RessourceReglage();
      foreach (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow rowCnstrt in this._oClaOperation_RessourceReglage.Enregistrements)
      {
        rowCnstrt.Delete();
      }
    }

    /// <summary>
    /// Deletes the rate sub-rows of the current pair. For modes 0 and 1 it also zeroes the base
    /// rate and nulls every higher rate and quantity tier. When the child validates, it is unloaded
    /// and reloaded so its row list reflects the deletions.
    /// </summary>
    private void f_Supprime_Ressource_Cadence()
    {
      this.Charger_RessourceCadence();
      foreach (dsActiviteRessourceCadence0.ACTIVITE_RESSOURCE_CADENCERow rowCnstrt in this._oClaOperation_RessourceCadence.Enregistrements)
      {
        rowCnstrt.Delete();
      }
      if (Enregistrement.TYPE_IMPOSITION_CADENCE == 0 | Enregistrement.TYPE_IMPOSITION_CADENCE == 1)
      {
        this.Enregistrement.CADENCE = 0;
        this.Enregistrement.SetCADENCE_2Null();
        this.Enregistrement.SetCADENCE_3Null();
        this.Enregistrement.SetCADENCE_4Null();
        this.Enregistrement.SetCADENCE_5Null();
        this.Enregistrement.SetCADENCE_6Null();
        this.Enregistrement.SetQUANTITE_2Null();
        this.Enregistrement.SetQUANTITE_3Null();
        this.Enregistrement.SetQUANTITE_4Null();
        this.Enregistrement.SetQUANTITE_5Null();
        this.Enregistrement.SetQUANTITE_6Null();
      }
      int intCodretour = -1;
      if (this._oClaOperation_RessourceCadence.Valider(ref intCodretour))
      {
        this._oClaOperation_RessourceCadence.Decharger();
        this.Charger_RessourceCadence();
      }
    }

    // chargement de toutes les instances filles (il ne s'agit pas d'un DS)

    private dsActiviteRessource0.ACTIVITE_RESSOURCERow[] f_Charger_Par_Activite()
    {
      // Selects the current links of the restricting activity; deleted rows are left out.
      string strFiltre = string.Empty;
      claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_ACTIVITEColumn, ref strFiltre, _strCodeActivitePrincipale);
      return (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, "", DataViewRowState.CurrentRows);
    }

    private dsActiviteRessource0.ACTIVITE_RESSOURCERow[] f_Charger_Par_Ressource()
    {
      // Selects the current links of the restricting resource; deleted rows are left out.
      string strFiltre = string.Empty;
      claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn, ref strFiltre, _strCodeRessourcePrincipale);
      return (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, "", DataViewRowState.CurrentRows);
    }

    /// <summary>
    /// Starts a new link record in memory. It refuses when a row is present while the object is not
    /// marked loaded, and it shows an error and resets when the pair already exists in the table.
    /// The new row is added to the table only by Enregistrer, through the _blnNouveau flag. The
    /// activity code is stored upper-cased after the row is created, and both children are put into
    /// add mode for the same pair.
    /// </summary>
    public bool Ajouter(string p_strCodeActivite, string p_strCodeRessource, int p_IdFamille)
    {
      if ((Enregistrement != null) && (!_blnCharger))
      {
        return false;
      }
      try
      {
        // on vrifie que l'enregistrement n'existe pas dj
        if (_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.FindByCOD_ACTIVITECOD_RESSOURCE(p_strCodeActivite, p_strCodeRessource) != null)
        {
          _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0226", "Le code existe déjà");
          f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
          _rowDetail = null;
          _blnCharger = false;
          return false;
        }
        // creation de l'enregistrement
        _rowDetail = _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.InitNewRow(p_strCodeActivite, p_IdFamille, p_strCodeRessource);
        Enregistrement.COD_ACTIVITE = p_strCodeActivite.ToUpper();
        _oClaOperation_RessourceCadence.Ajouter(p_strCodeActivite, p_strCodeRessource);
        _oClaOperation_RessourceReglage.Ajouter(p_strCodeActivite, p_strCodeRessource);
        _blnEdition = true;
        _blnCharger = true;
      }
      catch
      {
        f_Message_Objet_Non_Creer();
      }
      _blnNouveau = true;
      return true;
    }

    /// <summary>
    /// The single-code overloads of Ajouter, Charger and Dupliquer return false; this class works
    /// only through the two-code overloads.
    /// </summary>
    public override bool Ajouter(string p_Code)
    {
      return false;
    }

    public override bool Annuler()
    {
      return base.Annuler();
    }

    /// <summary>
    /// Loads the link for an activity/resource pair. It returns false and clears the loaded and
    /// valid flags when the pair is not in the table. A row that already has a Proposed version is
    /// in the middle of an edit, so it is opened without a new BeginEdit and without edit rights,
    /// the same as in read-only mode. Otherwise an edit is opened that Enregistrer ends and
    /// DechargerInt cancels.
    /// </summary>
    public bool Charger(string p_strCodeActivite, string p_strCodeRessource)
    {
      // chargement groupe sans ses contraintes pour pouvoir le modifier
      _rowDetail = _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.FindByCOD_ACTIVITECOD_RESSOURCE(p_strCodeActivite, p_strCodeRessource);
      if (_rowDetail == null)
      {
        _blnCharger = false;
        _blnValide = false;
        return false;
      }
      if (_blnLectureSeule | (_rowDetail.HasVersion(DataRowVersion.Proposed)))
      {
        _blnEdition = false;
      }
      else
      {
        _blnEdition = true;
        _rowDetail.BeginEdit();
      }
      _oClaOperation_RessourceCadence.Lecture_Seule = Lecture_Seule;
      _oClaOperation_RessourceReglage.Lecture_Seule = Lecture_Seule;
      _strCodeActivitePrincipale = p_strCodeActivite;
      _strCodeRessourcePrincipale = p_strCodeRessource;
      // These snapshots are what Enregistrer compares the row with to decide which method
      // affectations to add or remove.
      _intIdMethodeExpertCadence = Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE;
      _intIdMethodeExpertReglage = Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE;
      _blnFlagExpertCadence = Enregistrement.FLAG_MODE_EXPERT_CADENCE_ACTIF;
      _blnFlagExpertReglage = Enregistrement.FLAG_MODE_EXPERT_REGLAGE_ACTIF;
      this.Charger_RessourceCadence();
      this.Charger_RessourceReglage();
      _blnCharger = true;
      _blnValide = true;
      // Called after a successful load, as Enregistrer also does after a save.
      f_SauvegardeData();
      return true;
    }

    public override bool Charger(object p_Code)
    {
        return false;
    }

    /// <summary>
    /// Always true; the parameterless overload does the actual check.
    /// </summary>
    public override bool Controle_Unicite(string p_Code, string p_Libelle)
    {
      return true;
    }

    /// <summary>
    /// Returns false when any current row has the same activity and resource codes. A new record is
    /// not in the table before Enregistrer adds it, so for new records only other rows can match;
    /// Valider applies the check only in that case.
    /// </summary>
    public bool Controle_Unicite()
    {
      string strFiltre = string.Empty;
      claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_ACTIVITEColumn, ref strFiltre, Enregistrement.COD_ACTIVITE);
      claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn, ref strFiltre, Enregistrement.COD_RESSOURCE);
      if (_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length > 0)
      {
        return false;
      }
      return true;
    }

    /// <summary>
    /// Only returns true; the actual unloading and reset are done by DechargerInt.
    /// </summary>
    public override bool Decharger()
    {
      return true;
    }

    /// <summary>
    /// Unloads the record. When the row is being edited and has changes, the user is asked whether
    /// to drop them. Answering No returns false and keeps everything loaded. Answering Yes, or
    /// finding no changes, cancels the edit. The children are then unloaded and all codes and flags
    /// reset, so Enregistrement is null afterwards.
    /// </summary>
    public bool DechargerInt()
    {
      if ((Enregistrement != null) && (_blnEdition == true))
      {
        if (f_ControleDataModifiees() == true)
        {
          if (_oPlanning.Mode_Service)
          {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0227", "La relation activité-ressource a été modifiée, désirez-vous annuler les modifications en cours ?");
          }
          else
          {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0228", "La relation opération-machine a été modifiée, désirez-vous annuler les modifications en cours ?");
          }
          if (f_Message_Court(MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
          {
            Enregistrement.CancelEdit();
          }
          else
          {
            return false;
          }
        }
        else
        {
          Enregistrement.CancelEdit();
        }
      }
      _oClaOperation_RessourceReglage.Decharger();
      _oClaOperation_RessourceCadence.Decharger();
      _strCodeActivitePrincipale = string.Empty;
      _strCodeRessourcePrincipale = string.Empty;
      _strCodeDupliquer = string.Empty;
      _blnEdition = false;
      _blnNouveau = false;
      _blnModifier = false;
      _rowDetail = null;
      _blnCharger = false;
      _blnValide = false;
      return true;
    }

    public override bool Dupliquer(object p_Code)
    {
      return false;
    }

    /// <summary>
    /// Commits the loaded row. It refuses unless Valider succeeded, and it does the work only when
    /// the row was opened for editing. The steps are: clear unused source slots, sync expert-method
    /// affectations, end the edit and add a new row to the table, refresh changed method kinds,
    /// save the validated children, reload matching open tasks, recompute task durations with a
    /// warning about forced ones, then reopen the edit.
    /// </summary>
    public override bool Enregistrer()
    {
      bool blnFlagExpertReglage = false;
      bool blnFlagExpertCadence = false;

      if (_blnValide == false)
      {
        f_Message_Objet_Non_Valider();
        return false;
      }
      try
      {
        if (_blnEdition)
        {
          // Rate modes use up to two sources. Modes 0 to 2 clear both slots, mode 3 keeps only the
          // first and mode 4 keeps both; any other value is left as it is.
          switch (Enregistrement.TYPE_IMPOSITION_CADENCE)
          {
            case 0:
            case 1:
            case 2:
              {
                Enregistrement.TYPE_DATA_PASSAGE_1 = "0";
                Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_1 = 0;
                Enregistrement.TYPE_DATA_PASSAGE_2 = "0";
                Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_2 = 0;
                break;
              }
            case 3:
              {
                Enregistrement.TYPE_DATA_PASSAGE_2 = "0";
                Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_2 = 0;
                break;
              }
            case 4:
              {
                break;
              }
          }

          // Setup modes are one step lower than rate modes: 0 and 1 clear both slots, 2 keeps the
          // first and 3 keeps both.
          switch (Enregistrement.TYPE_IMPOSITION_DUREE_REGLAGE)
          {
            case 0:
            case 1:
              {
                Enregistrement.TYPE_DATA_REGLAGE_1 = "0";
                Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_1 = 0;
                Enregistrement.TYPE_DATA_REGLAGE_2 = "0";
                Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_2 = 0;
                break;
              }
            case 2:
              {
                Enregistrement.TYPE_DATA_REGLAGE_2 = "0";
                Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_2 = 0;
                break;
              }
            case 3:
              {
                break;
              }
          }

          // on mets à jour les méthodes supplémentaires
          string strKey;
          // The expert rate flag changed since load. When it was switched on with no valid method
          // id (zero or less), it is switched back off. Otherwise the activity/resource key is
          // added to the chosen method, but only if that method is active. When it was switched
          // off, the key is removed from the method recorded at load.
          if (Enregistrement.FLAG_MODE_EXPERT_CADENCE_ACTIF != _blnFlagExpertCadence)
          {
            if (!_blnFlagExpertCadence)
            {
              // changement d'état expert on met à jour les méthodes
              if (Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE <= 0)
              {
                Enregistrement.FLAG_MODE_EXPERT_CADENCE_ACTIF = false;
                Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE = 0;
              } else
              {
                claAppGestionMethodeCalcul objMeth = _oPlanning.MethodesCalculPlanning.FindByID(Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE);
                if (objMeth != null)
                {
                  if (objMeth.Actif)
                  {
                    strKey = claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
                    objMeth.AddAffectation(strKey);
                  }
                }
              }
            }
            else
            {
              // on vire l'affectation
              claAppGestionMethodeCalcul objMeth = _oPlanning.MethodesCalculPlanning.FindByID(_intIdMethodeExpertCadence);
              if (objMeth != null)
              {
                strKey = claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
                objMeth.RemoveAffectation(strKey);
              }
            }
            blnFlagExpertCadence = true;
          }
          else
          {
            // on traite un changement de méthode
            if (_intIdMethodeExpertCadence != Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE)
            {
              claAppGestionMethodeCalcul objMeth = _oPlanning.MethodesCalculPlanning.FindByID(_intIdMethodeExpertCadence);
              if (objMeth != null)
              {
                strKey = claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
                objMeth.RemoveAffectation(strKey);
              }
              objMeth = _oPlanning.MethodesCalculPlanning.FindByID(Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE);
              if (objMeth != null)
              {
                if (objMeth.Actif)
                {
                  strKey = claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
                  objMeth.AddAffectation(strKey);
                }
              }
              blnFlagExpertCadence = true;
            } else
            {
              // A flag left on with method id 0 is switched off, and this still counts as a change
              // so the methods are refreshed.
              if (Enregistrement.FLAG_MODE_EXPERT_CADENCE_ACTIF && Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE == 0)
              {
                Enregistrement.FLAG_MODE_EXPERT_CADENCE_ACTIF = false;
                Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE = 0;
                blnFlagExpertCadence = true;
              }
            }
          }

          // Same reconciliation for the expert setup flag and method, with the same rules as the
          // rate block above.
          if (Enregistrement.FLAG_MODE_EXPERT_REGLAGE_ACTIF != _blnFlagExpertReglage)
          {
            if (!_blnFlagExpertReglage)
            {
              // changement d'état expert on affecte la method au contrainte
              if (Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE <= 0)
              {
                Enregistrement.FLAG_MODE_EXPERT_REGLAGE_ACTIF = false;
                Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE = 0;
              }
              else
              {
                claAppGestionMethodeCalcul objMeth = _oPlanning.MethodesCalculPlanning.FindByID(Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE);
                if (objMeth != null)
                {
                  if (objMeth.Actif)
                  {
                    strKey = claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
                    objMeth.AddAffectation(strKey);
                  }
                }
              }
            }
            else
            {
              // on vire l'affectation
              claAppGestionMethodeCalcul objMeth = _oPlanning.MethodesCalculPlanning.FindByID(_intIdMethodeExpertReglage);
              if (objMeth != null)
              {
                strKey = claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
                objMeth.RemoveAffectation(strKey);
              }
            }
            blnFlagExpertReglage = true;
          }
          else
          {
            // on traite un changement de méthode
            if (_intIdMethodeExpertReglage != Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE)
            {
              claAppGestionMethodeCalcul objMeth = _oPlanning.MethodesCalculPlanning.FindByID(_intIdMethodeExpertReglage);
              if (objMeth != null)
              {
                strKey = claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
                objMeth.RemoveAffectation(strKey);
              }
              objMeth = _oPlanning.MethodesCalculPlanning.FindByID(Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE);
              if (objMeth != null)
              {
                if (objMeth.Actif)
                {
                  strKey = claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE);
                  objMeth.AddAffectation(strKey);
                }
              }
              blnFlagExpertReglage = true;
            } else
            {
              if (Enregistrement.FLAG_MODE_EXPERT_REGLAGE_ACTIF && Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE == 0)
              {
                Enregistrement.FLAG_MODE_EXPERT_REGLAGE_ACTIF = false;
                Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE = 0;
                blnFlagExpertReglage = true;
              }
            }
          }

          // Snapshots are refreshed before EndEdit, so the next save compares with the state being
          // saved now.
          _blnFlagExpertReglage = Enregistrement.FLAG_MODE_EXPERT_REGLAGE_ACTIF;
          _blnFlagExpertCadence = Enregistrement.FLAG_MODE_EXPERT_CADENCE_ACTIF;
          _intIdMethodeExpertReglage = Enregistrement.ID_METHODE_CALCUL_EXPERT_REGLAGE;
          _intIdMethodeExpertCadence = Enregistrement.ID_METHODE_CALCUL_EXPERT_CADENCE;

          Enregistrement.EndEdit();
          // New records enter the table only here, after EndEdit, and the flag is cleared so later
          // saves update the same row.
          if (_blnNouveau)
          {
            _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.AddACTIVITE_RESSOURCERow(Enregistrement);
            _blnNouveau = false;
          }

          // Only the method kinds whose affectation or flag changed are refreshed.
          if (blnFlagExpertCadence)
          {
            _oPlanning.MethodesCalculPlanning.ActualiseMethodes(eTypeMethodeCalcul.CalculCadenceAutomatique);
          }
          if (blnFlagExpertReglage)
          {
            _oPlanning.MethodesCalculPlanning.ActualiseMethodes(eTypeMethodeCalcul.CalculReglageAutomatique);
          }

          // Each child is saved only if it validates, and a failure here is silent.
          int intCodretour = -1;
          if (_oClaOperation_RessourceCadence.Valider(ref intCodretour))
          {
            _oClaOperation_RessourceCadence.Enregistrer();
          }
          intCodretour = -1;
          if (_oClaOperation_RessourceReglage.Valider(ref intCodretour))
          {
            _oClaOperation_RessourceReglage.Enregistrer();
          }

          // After an expert-mode change, every open task on the same resource and activity reloads
          // its link so the new method applies.
          if (blnFlagExpertCadence | blnFlagExpertReglage)
          {
            //Recalcul automatique
            foreach (claAppGestionTache objTache in _oPlanning.Collection_Taches.Values)
            {
              if (objTache.COD_RESSOURCE == Enregistrement.COD_RESSOURCE)
              {
                if (objTache.Code_Activite == Enregistrement.COD_ACTIVITE)
                {
                  objTache.Recharger_ActiviteRessource();
                }
              }
            }
          }
          // A fresh list collects the tasks forced by the recomputation. With -1 the default setup
          // is kept, and each task on the resource is recomputed. One forced task gives the
          // singular message; for example, three give the plural message with "3" as the count.
          _tabAcontroler = new List<int>();
          Change_Valeur_Defaut(-1);
          if (_tabAcontroler != null && _tabAcontroler.Count > 0)
          {
            dsRessource0.RESSOURCERow ressRow = _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(Enregistrement.COD_RESSOURCE);
            if (ressRow != null)
            {
              if (_tabAcontroler.Count == 1)
              {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0596", " Sur la ressource « %1 - %2 », suite à un calcul automatique des durées, une tâche a vu ses durées imposées à leurs anciennes valeurs, plutôt que de voir ses durées réduites à zéro.%/%/Utilisez la fonction de mise en évidence pour visualiser et contrôler cette tâche.", ressRow.COD_RESSOURCE, ressRow.LIB_RESSOURCE);
              } else
              {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0597", " Sur la ressource « %1 - %2 », suite à un calcul automatique des durées, %3 tâches ont vu leurs durées imposées à leurs anciennes valeurs, plutôt que de voir leurs durées réduites à zéro.%/%/Utilisez la fonction de mise en évidence pour visualiser et contrôler ces tâches.", ressRow.COD_RESSOURCE, ressRow.LIB_RESSOURCE, _tabAcontroler.Count.ToString());
              }
              f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            _tabAcontroler.Clear();
          }

          // Reopens the edit so the object stays editable after the save, matching the state
          // Charger leaves it in.
          Enregistrement.BeginEdit();
        }
      }
      catch
      {
        f_Message_Objet_Non_Enregistrer();
        return false;
      }
      f_SauvegardeData();
      return true;
    }

    /// <summary>
    /// Deletes the loaded link together with its setup and rate sub-rows. A record that is not
    /// loaded returns false. A new record is not in the table yet, so clearing the flags is enough.
    /// The pending edit is cancelled before Delete so the committed version is the one removed. On
    /// an exception the changes on the child rows are rejected and the method returns false.
    /// </summary>
    public override bool Supprimer()
    {
      if (_blnCharger == false)
      {
        return false;
      }
      if (_blnNouveau)
      {
        _blnCharger = false;
        _blnValide = false;
        return true;
      }
      try
      {
        // on verifie si les relations fils ont ete chargees pour les supprimer egalement
        this.Charger_RessourceReglage();
        if (_oClaOperation_RessourceReglage.EstCharger)
        {
          _oClaOperation_RessourceReglage.Supprimer();
        }
        this.Charger_RessourceCadence();
        if (_oClaOperation_RessourceCadence.EstCharger)
        {
          _oClaOperation_RessourceCadence.Supprimer();
        }

        Enregistrement.CancelEdit();
        Enregistrement.Delete();

        _blnCharger = false;
        _blnNouveau = false;
        _oClaOperation_RessourceReglage.Decharger();
        _oClaOperation_RessourceCadence.Decharger();
      }
      catch
      {
        foreach (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow rowOp in _oClaOperation_RessourceReglage.Enregistrements)
        {
          rowOp.RejectChanges();
        }
        foreach (dsActiviteRessourceCadence0.ACTIVITE_RESSOURCE_CADENCERow rowOp in _oClaOperation_RessourceCadence.Enregistrements)
        {
          rowOp.RejectChanges();
        }
        return false;
      }
      return true;
    }

    /// <summary>
    /// Normalises the quantity and rate tiers, then checks uniqueness. Tier checks run from 2 to 6,
    /// and an empty or non-positive quantity nulls that quantity, its rate and the next quantity,
    /// so the clearing cascades. For example, QUANTITE_2 = 0 nulls QUANTITE_2, QUANTITE_3 and
    /// CADENCE_2; the null QUANTITE_3 then nulls QUANTITE_4 and CADENCE_3, and so on through tier
    /// 6.
    /// </summary>
    public override bool Valider(ref int p_intCodeRetour)
    {
      if (EstCharger == false)
      {
        return false;
      }
      if (Enregistrement.IsQUANTITE_2Null() || Enregistrement.QUANTITE_2 <= 0)
      {
        Enregistrement.SetQUANTITE_2Null();
        Enregistrement.SetQUANTITE_3Null();
        Enregistrement.SetCADENCE_2Null();
      }
      if (Enregistrement.IsQUANTITE_3Null() || Enregistrement.QUANTITE_3 <= 0)
      {
        Enregistrement.SetQUANTITE_3Null();
        Enregistrement.SetQUANTITE_4Null();
        Enregistrement.SetCADENCE_3Null();
      }
      if (Enregistrement.IsQUANTITE_4Null() || Enregistrement.QUANTITE_4 <= 0)
      {
        Enregistrement.SetQUANTITE_4Null();
        Enregistrement.SetQUANTITE_5Null();
        Enregistrement.SetCADENCE_4Null();
      }
      if (Enregistrement.IsQUANTITE_5Null() || Enregistrement.QUANTITE_5 <= 0)
      {
        Enregistrement.SetQUANTITE_5Null();
        Enregistrement.SetQUANTITE_6Null();
        Enregistrement.SetCADENCE_5Null();
      }
      if (Enregistrement.IsQUANTITE_6Null() || Enregistrement.QUANTITE_6 <= 0)
      {
        Enregistrement.SetQUANTITE_6Null();
        Enregistrement.SetCADENCE_6Null();
      }
      // The children's results only set _strMessage; they do not change the value this method
      // returns.
      if (!(_oClaOperation_RessourceCadence.Valider(ref p_intCodeRetour)))
      {
        _strMessage = _oClaOperation_RessourceCadence.Dernier_Message;
      }
      if (_oClaOperation_RessourceReglage.Valider(ref p_intCodeRetour))
      {
        _strMessage = _oClaOperation_RessourceReglage.Dernier_Message;
      }
      // The single & evaluates Controle_Unicite every time, but only a new record is rejected when
      // the pair already exists.
      if (Controle_Unicite() == false & _blnNouveau)
      {
        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0229", "L'enregistrement %1 existe déjà", Enregistrement.COD_ACTIVITE + " - " + Enregistrement.COD_RESSOURCE);
        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
        return false;
      }
      _blnValide = true;
      return true;
    }

    /// <summary>
    /// Finds links whose first or second setup source matches the given type code and number, for
    /// example ("TEC", 5).
    /// </summary>
    public static dsActiviteRessource0.ACTIVITE_RESSOURCERow[] Liste_Reglage(ClaAppPlanning p_oPlanning, string p_strTypeElement, int p_intNumElement)
    {
      string strFiltre = string.Empty;
      string strFiltre2 = string.Empty;
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_1Column, ref strFiltre, p_strTypeElement);
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_REGLAGE_1Column, ref strFiltre, p_intNumElement);
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_2Column, ref strFiltre2, p_strTypeElement);
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_REGLAGE_2Column, ref strFiltre2, p_intNumElement);
      // Each slot's two conditions are joined by AddFiltreEgale, then the two slots are wrapped
      // and OR-ed.
      strFiltre = "(" + strFiltre + ") OR (" + strFiltre2 + ")";

      return (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, "", DataViewRowState.CurrentRows);
    }

    /// <summary>
    /// Finds links whose first or second rate source matches the type code and number, built the
    /// same way as Liste_Reglage.
    /// </summary>
    public static dsActiviteRessource0.ACTIVITE_RESSOURCERow[] Liste_Cadence(ClaAppPlanning p_oPlanning, string p_strTypeElement, int p_intNumElement)
    {
      string strFiltre = string.Empty;
      string strFiltre2 = string.Empty;
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_1Column, ref strFiltre, p_strTypeElement);
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_PASSAGE_1Column, ref strFiltre, p_intNumElement);
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_2Column, ref strFiltre2, p_strTypeElement);
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_PASSAGE_2Column, ref strFiltre2, p_intNumElement);
      strFiltre = "(" + strFiltre + ") OR (" + strFiltre2 + ")";

      return (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, "", DataViewRowState.CurrentRows);
    }

    /// <summary>
    /// Clears every rate or setup configuration that uses a given source and returns true if it
    /// cleared at least one. The source type is turned into the stored code the same way as in
    /// Type_SourceByID, so entity 4 becomes "ENT4". Only technical elements also compare the
    /// element number; for the other types the code alone identifies the source.
    /// </summary>
    public static bool Supprime_Configuration(claBag p_oBag, ClaAppPlanning p_oPlanning, eTypeSourceActiviteRessource p_eTypeElement, int p_numElement)
    {
      bool blnRes = false;
      string strFiltre = string.Empty;

      claAppGestionActiviteRessource objActiviteRessource = new claAppGestionActiviteRessource(p_oBag, p_oPlanning);

      string strType = string.Empty;
      int intNumElement = 0;
      switch (p_eTypeElement)
      {
        case eTypeSourceActiviteRessource.Element_Technique:
          {
            strType = "TEC";
            intNumElement = p_numElement;
            break;
          }
        case eTypeSourceActiviteRessource.Entite:
          {
            strType = "ENT" + p_numElement.ToString();
            break;
          }
        case eTypeSourceActiviteRessource.Information_Process:
          {
            strType = "ZCP" + p_numElement.ToString();
            break;
          }
        case eTypeSourceActiviteRessource.Ressource:
          {
            strType = "ZCM";
            break;
          }
        case eTypeSourceActiviteRessource.Tache:
          {
            strType = "ZCT";
            break;
          }
      }

      // Candidate rows are those whose code appears in any of the four source-type columns, with
      // the conditions joined by OR. The checks below narrow this down.
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_1Column, ref strFiltre, strType);
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_2Column, ref strFiltre, strType, p_blnOR: true);
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_1Column, ref strFiltre, strType, p_blnOR: true);
      claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_2Column, ref strFiltre, strType, p_blnOR: true);

      dsActiviteRessource0.ACTIVITE_RESSOURCERow[] arowListe = (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])p_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, "", DataViewRowState.CurrentRows);

      foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow acrRow in arowListe)
      {
        // Factory saves a newly created instance by default, so a link that was not yet cached is
        // validated and saved before it is cleared.
        if (claAppGestionActiviteRessource.Factory(p_oPlanning, acrRow.COD_ACTIVITE, acrRow.COD_RESSOURCE, out objActiviteRessource))
        {
          // Only modes above 1 use sources; lower modes are never cleared here.
          if (objActiviteRessource.Enregistrement.TYPE_IMPOSITION_CADENCE > 1)
          {
            if (objActiviteRessource.Enregistrement.TYPE_DATA_PASSAGE_1 == strType || objActiviteRessource.Enregistrement.TYPE_DATA_PASSAGE_2 == strType)
            {
              if (intNumElement > 0)
              {
                if ((objActiviteRessource.Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_1 == intNumElement) || (objActiviteRessource.Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_2 == intNumElement))
                {
                  objActiviteRessource.Efface_Configuration_Cadence();
                  blnRes = true;
                }
              }
              else
              {
                objActiviteRessource.Efface_Configuration_Cadence();
                blnRes = true;
              }
            }
          }

          if (objActiviteRessource.Enregistrement.TYPE_IMPOSITION_DUREE_REGLAGE > 1)
          {
            if (objActiviteRessource.Enregistrement.TYPE_DATA_REGLAGE_1 == strType || objActiviteRessource.Enregistrement.TYPE_DATA_REGLAGE_2 == strType)
            {
              if (intNumElement > 0)
              {
                if ((objActiviteRessource.Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_1 == intNumElement) || (objActiviteRessource.Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_2 == intNumElement))
                {
                  objActiviteRessource.Efface_Configuration_Reglage();
                  blnRes = true;
                }
              } else
              {
                objActiviteRessource.Efface_Configuration_Reglage();
                blnRes = true;
              }
            }
          }

          // Each instance is validated and saved whether or not anything was cleared, then
          // unloaded through Decharger.
          int intCodretour = -1;
          if (objActiviteRessource.Valider(ref intCodretour))
          {
            objActiviteRessource.Enregistrer();
          }
        }
        objActiviteRessource.Decharger();
      }
      return blnRes;
    }

  }
}
