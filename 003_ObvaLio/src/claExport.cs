/*
 * Exports a planning through a list of exporters, one for each class in claVersionExport's
 * assembly that derives directly from it, and then writes two CSV load files, one by day and one
 * by week. Exporte runs the task, link, comment and process-information steps in that order, skips
 * each once the cancel flag is set, and finishes with the load export. For tasks and links, each
 * exporter either builds its table from every row or, when its main file was loaded, reconciles
 * the loaded lines with the dataset by ID and update date; it then closes the file and copies it,
 * or erases it when the run was cancelled. The load export needs init_charge first: it opens both
 * CSV writers, groups scheduled tasks by resource into v_tabNode and fixes a Monday-to-Sunday
 * range, which f_ExporteCharge walks one day at a time. The cancel flag is shared by every step,
 * and the Annuler setter ignores true once an existing task or link main file has been seen.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;


using ObvaLio.AppLayer;


namespace ObvaLio
{
  // Classe d'exportation de données
  public class claExport : IDisposable   {

    #region Variables

    /// <summary>
    /// Handed to every exporter's constructor and to the task, link, comment, process and chrono
    /// objects built here.
    /// </summary>
    private claBag _oBag;                       // Le sac d'objet passé en paramètre du constructeur
    private string _strLoginUtilisateur;        // Le login utilisateur

    /// <summary>
    /// Filled once by the constructor; every export step walks it in the same order.
    /// </summary>
    private List<claVersionExport> _tabClasseExport;  // Le tableau pour les classes d'export

    /// <summary>
    /// Copied into each exporter at the start of Exporte; init_charge also builds both CSV paths
    /// from it with a backslash separator.
    /// </summary>
    private string _strRepertoireDefaut;        // Le répertoire par défaut

    /// <summary>
    /// Overwritten by init_charge with a Monday; the daily loop of f_ExporteCharge starts here.
    /// </summary>
    private DateTime _dteDebutExport;           // La date de début de l'exportation
    /// <summary>
    /// Overwritten by init_charge with a Sunday; it is the inclusive last day of the daily loop.
    /// </summary>
    private DateTime _dteFinExport;             // La date de fin de l'exportation
    #region
    /// <summary>
    /// Row buffers of MAX_INDICE_DAILY + 1 and MAX_INDICE_WEEKLY + 1 slots, allocated by
    /// init_charge and refilled for each line written.
    /// </summary>
    private string[] v_export_daily;
    private string[] v_export_weekly;

    /// <summary>
    /// Path, writer and written-line counter of the daily CSV; the counter also counts the header
    /// and goes up before each write attempt.
    /// </summary>
    private string v_fichier_export_daily;
    private StreamWriter v_FileNumber_daily;
    private int v_FileEnreg_daily;

    /// <summary>
    /// Path, writer and written-line counter of the weekly CSV, used the same way as the daily
    /// ones.
    /// </summary>
    private string v_fichier_export_weekly;
    private StreamWriter v_FileNumber_weekly;
    private int v_FileEnreg_weekly;

    /// <summary>
    /// One array of scheduled tasks per resource, indexed by the resource's position in the
    /// current-rows Select of RESSOURCE; v_tabNbNode gives how many entries of each are filled.
    /// </summary>
    private TYPE_NODE[][] v_tabNode;
    private int[] v_tabNbNode;
    /// <summary>
    /// Number of current resource rows counted by init_charge; v_tabNode and v_tabNbNode have one
    /// more slot than this.
    /// </summary>
    private int v_NbRessource;
    #endregion

    private bool _blnAnnuler;                   // La variable d'annulation d'exportation
    /// <summary>
    /// Set in Exporte when any exporter already has a task or link main file; while true, the
    /// Annuler setter will not raise the cancel flag.
    /// </summary>
    private bool _blnAnnulationImpossible;      // La variable d'annulation d'annulation impossible

    /// <summary>
    /// Highest daily column index (Plage5HeureFin is 16); the weekly buffer gets the same size, but
    /// only its indices 0 to 7 are ever filled.
    /// </summary>
    private const int MAX_INDICE_DAILY = 16;
    private const int MAX_INDICE_WEEKLY = 16;
    #endregion

    #region Constructeur
    /// <summary>
    /// Builds the exporter list at once, so it exists before any property is set; directory and
    /// login start as empty strings.
    /// </summary>
    public claExport(claBag p_oBag)
		{
      _oBag = p_oBag;
      _blnAnnuler = false;
      _blnAnnulationImpossible = false;
      _strLoginUtilisateur = String.Empty;
      _strRepertoireDefaut = String.Empty;
      RemplitTableauClasseVersion();
		}
    #endregion

    #region Propriétés
    /// <summary>
    /// Must be set before Exporte, which returns false when this directory does not exist.
    /// </summary>
    public string Repertoire_Defaut
    {
      get { return _strRepertoireDefaut; }
      set { _strRepertoireDefaut = value; }
    }
    public string Login_Utilisateur
    {
      get { return _strLoginUtilisateur; }
      set { _strLoginUtilisateur = value; }
    }

    /// <summary>
    /// Replaced by init_charge whenever the load export runs, so a value set here before Exporte
    /// does not survive it.
    /// </summary>
    public DateTime DateDebutExport
    {
      get { return _dteDebutExport; }
      set { _dteDebutExport = value; }
    }

    /// <summary>
    /// Replaced by init_charge in the same way as DateDebutExport.
    /// </summary>
    public DateTime DateFinExport
    {
      get { return _dteFinExport; }
      set { _dteFinExport = value; }
    }
    /// <summary>
    /// False is always accepted, but true only takes effect while _blnAnnulationImpossible is
    /// false. Example: after Exporte finds an existing task file, setting Annuler to true leaves
    /// the flag false, though Cancel still sets it.
    /// </summary>
    public bool Annuler
    {
      get { return _blnAnnuler; }
      set { if (!value || (!_blnAnnulationImpossible & value)) _blnAnnuler = value; }
    }
    #endregion

    #region Méthodes

    #region Surchargées
    // Fonction d'exportation
    public virtual bool Exporte(ClaAppPlanning p_oPlanning)
    {
      // Teste si un des fichiers Export existe
      foreach (claVersionExport w_Export in _tabClasseExport)
      {
        // Every exporter is given the directory before its main files are checked, on each call to
        // Exporte.
        w_Export.Repertoire_Defaut = _strRepertoireDefaut;
        // The |= accumulates over all exporters, so a single existing task or link main file is
        // enough to block cancellation through Annuler.
        _blnAnnulationImpossible |= w_Export.Fichier_Principal_Existe("task");
        _blnAnnulationImpossible |= w_Export.Fichier_Principal_Existe("link");
      }

      // Si le repertoire de réception n'existe pas on fait rien
      if (!Directory.Exists(_strRepertoireDefaut))
        return false;

      // Export les taches
      if (!_blnAnnuler)
        if (!f_ExportTache(p_oPlanning))
          return false;

      // Export les liens
      if (!_blnAnnuler)
        if (!f_ExportLien(p_oPlanning))
          return false;

      // Export les commentaires
      if (!_blnAnnuler)
        if (!f_ExportCommentaire(p_oPlanning))
          return false;

      // Export les informations process
      if (!_blnAnnuler)
        if (!f_ExportInformationProcess(p_oPlanning))
          return false;

      // Export de la charge
      Exporte_Charge(p_oPlanning);

      // Reached even when steps were skipped because of cancellation; the result of Exporte_Charge
      // does not change this return value.
      return true;
    }

    /// <summary>
    /// Runs only when not cancelled and the registry value Activer_Export_Charge is true.
    /// init_charge must succeed first, because it allocates the row buffers, opens both writers and
    /// fixes the date range that f_ExporteCharge uses.
    /// </summary>
    public virtual bool Exporte_Charge(ClaAppPlanning p_oPlanning)
    {
      if (!_blnAnnuler)
        if ((bool)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Activer_Export_Charge))
        {
          if (!init_charge(p_oPlanning))
          {
            // When init_charge fails, whichever writer it managed to open is closed here; on
            // success f_ExporteCharge closes both itself.
            if (v_FileNumber_daily != null)
              v_FileNumber_daily.Close();
            if (v_FileNumber_weekly != null)
              v_FileNumber_weekly.Close();
            return false;
          }
          if (!f_ExporteCharge(p_oPlanning))
            return false;
        }

      return true;
    }

    /// <summary>
    /// Sets the flag directly and so bypasses the check made by the Annuler setter.
    /// </summary>
    public void Cancel()
    {
      _blnAnnuler = true;
    }

    // Fonction de fermeture de fichier
    public virtual bool FermeFichier()
    {
      // Stops at the first exporter whose FermerFichier returns false; the exporters after it are
      // not asked to close.
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (!w_Export.FermerFichier())
          return false;

      return true;
    }

    /// <summary>
    /// Exports tasks through each exporter that is enabled in the registry and still allowed to:
    /// create the task file, load the main file, fill the table from every task or by reconciling
    /// the loaded lines, call ConstituFichier, and finally close and copy, or close and erase when
    /// cancelled.
    /// </summary>
    public bool f_ExportTache(ClaAppPlanning p_oPlanning)
    {
      // Holds the last task object built; ConstituFichier receives it at the end of each exporter,
      // so it is still null there if no task has been built yet.
      claAppGestionTache w_oTache = null;
      claAppGestionRoot w_oRoot;

      // Test si le Planning export a au moins un fichier valide, si non on met les filtres à faux
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (!(bool)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, w_Export.e_Version))
          w_Export.Peut_Exporter_Taches = false;

      // Création des fichiers
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (w_Export.Peut_Exporter_Taches)
        {
          // A creation failure returns false at once, before any main file is loaded.
          if (!w_Export.CreerFichier("task"))
            return false;
          w_Export.Initialise();
        }

      // Chargement des fichiers princiapux
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (!_blnAnnuler && w_Export.Peut_Exporter_Taches)
          w_Export.Lit_Fichier_Principal("task");

      DateTime w_dteMAJTache = new DateTime();

      foreach (claVersionExport w_Export in _tabClasseExport)
        if (!_blnAnnuler)
          if (w_Export.Peut_Exporter_Taches) 
          {
            // Without a loaded main file every live task row is added; with one, the loaded lines
            // are reconciled first and missing tasks appended after.
            if (!w_Export.FichierPrincipalCharger)
            {
              // Parcours toutes les lignes de MP tache
              foreach (dsTache1.TACHERow w_drTache in p_oPlanning.dsTache.TACHE)
              {
                // Deleted and detached rows are skipped because DataRow cannot read current values
                // from them.
                if (w_drTache.RowState != DataRowState.Deleted && w_drTache.RowState != DataRowState.Detached)
                  if (claAppGestionTache.Factory(p_oPlanning, w_drTache.ID_TACHE, out w_oTache, true))
                  {
                    w_oTache.Active_Evenement_Message = false;

                    // The exporter takes a claAppGestionRoot by ref, so the task passes through a
                    // base-typed local and is cast back afterwards in case the reference was
                    // replaced.
                    w_oRoot = w_oTache;
                    // A failed add ends the task export with false and skips the closing steps
                    // below.
                    if (!w_Export.AjouteLigneTableau(ref w_oRoot))
                      return false;
                    w_oTache = (claAppGestionTache)w_oRoot;
                  }

                // Checked after each row, so cancellation stops the walk early, while
                // ConstituFichier still runs for this exporter.
                if (_blnAnnuler)
                  break;
              }
            }
            else
            {
              #region Cas ou on charge un fichier existant
              int w_numIndiceTableau = 0;
              int numNbLigne = w_Export.ListePrincipale.Count;

              // On traite d'abord les cas de suppression ou de modification
              while (w_numIndiceTableau < numNbLigne)
              {
                claLigneImportExport w_oInfoFichier = w_Export.ListePrincipale[w_numIndiceTableau];
                int w_numID;

                // Column 3 of a task line holds the task ID; a line whose ID does not parse is
                // removed.
                if (Int32.TryParse(w_oInfoFichier.get_Item(3), out w_numID))
                {
                  // A line whose task is no longer in the dataset is removed from the table.
                  dsTache1.TACHERow w_drTache = p_oPlanning.dsTache.TACHE.FindByID_TACHE(w_numID);

                  if (w_drTache == null)
                  {
                    // Ceci devrait rarement arriver
                    w_Export.SupprimeLigneTableau(w_numIndiceTableau);
                    numNbLigne--;
                  }
                  else
                  {
                    // si les dates sont identiques, on ne fait rien sinon on met a jour les infos
                    if (DateTime.TryParse(w_oInfoFichier.get_Item(4), out w_dteMAJTache))
                    {
                      // The line is rebuilt when the row has no update date or its date differs
                      // from column 4; a line whose date does not parse is kept unchanged.
                      if (w_drTache.IsDATE_MISE_A_JOURNull() || w_dteMAJTache != w_drTache.DATE_MISE_A_JOUR)
                      {
                        if (claAppGestionTache.Factory(p_oPlanning, w_numID, out w_oTache, true))
                        {
                          w_oRoot = w_oTache;
                          w_Export.ModifieLigneTableau(w_numIndiceTableau, ref w_oRoot);
                          w_oTache = (claAppGestionTache)w_oRoot;
                        }
                      }
                    }

                    // Every kept line moves the index on, whether or not it was rewritten.
                    w_numIndiceTableau++;
                  }
                }
                else
                {
                  // Ceci devrait rarement arriver
                  w_Export.SupprimeLigneTableau(w_numIndiceTableau);
                  numNbLigne--;
                }
              } // while
              #endregion

              // On traite ensuite les cas d'ajout
              foreach (dsTache1.TACHERow w_rowTache in p_oPlanning.dsTache.TACHE.Select("", "", DataViewRowState.CurrentRows))
                if (claAppGestionTache.Factory(p_oPlanning, w_rowTache.ID_TACHE, out w_oTache, true))
                {
                  // Each current task is then searched in the table: RechercheLigneTableau returns
                  // -1 when absent, in which case the task is appended, otherwise the line may be
                  // rewritten.
                  w_oRoot = w_oTache;
                  w_numIndiceTableau = w_Export.RechercheLigneTableau(ref w_oRoot);
                  w_oTache = (claAppGestionTache)w_oRoot;

                  if (w_numIndiceTableau > -1)
                  {
                    if (w_rowTache.IsDATE_MISE_A_JOURNull() || w_dteMAJTache != w_rowTache.DATE_MISE_A_JOUR)
                    {
                      w_oRoot = w_oTache;
                      w_Export.ModifieLigneTableau(w_numIndiceTableau, ref w_oRoot);
                      w_oTache = (claAppGestionTache)w_oRoot;
                    }
                  }
                  else
                  {
                    w_oRoot = w_oTache;
                    w_Export.AjouteLigneTableau(ref w_oRoot);
                    w_oTache = (claAppGestionTache)w_oRoot;
                  }
                }
            }

            // Runs once per exporter after its table is complete, including when the walk stopped
            // for cancellation.
            w_oRoot = w_oTache;
            w_Export.ConstituFichier(ref w_oRoot);
            w_oTache = (claAppGestionTache)w_oRoot;
          }

      // Ecriture des fichiers
      if (!_blnAnnuler)
      {
        // Without cancellation each file is closed and then copied; a cancelled run closes it and
        // calls EffaceFichier instead of CopieFichier.
        foreach (claVersionExport w_Export in _tabClasseExport)
          if (w_Export.Peut_Exporter_Taches)
          {
            // A close failure returns false before the remaining exporters are handled.
            if (!w_Export.FermerFichier())
              return false;

            w_Export.CopieFichier("task");
          }
      }
      else
      {
        foreach (claVersionExport w_Export in _tabClasseExport)
          if (w_Export.Peut_Exporter_Taches)
          {
            if (!w_Export.FermerFichier())
              return false;

            w_Export.EffaceFichier("task");
          }
      }

      return true;
    }

    /// <summary>
    /// Follows the same steps as the task export, but for links. The registry test is repeated in
    /// each loop instead of clearing Peut_Exporter_Liens, and the second pass takes only the
    /// dataset's pending changes, not every row.
    /// </summary>
    public bool f_ExportLien(ClaAppPlanning p_oPlanning)
    {
      // This read-only link object with message events off is used for the headers; later Factory
      // calls replace it with new link objects.
      claAppGestionLien w_oLien = new claAppGestionLien(_oBag, p_oPlanning);
      claAppGestionRoot w_oRoot;
      int w_numIndiceTableau = 0;

      w_oLien.Active_Evenement_Message = false;
      w_oLien.Lecture_Seule = true;

      // If the run is already cancelled, true is returned without creating any link file.
      if (_blnAnnuler)
        return true;

      // Création des fichiers
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (((bool)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, w_Export.e_Version)) && w_Export.Peut_Exporter_Liens)
        {
          if (!w_Export.CreerFichier("link"))
            return false;
          w_Export.Initialise();
          w_oRoot = w_oLien;
          // The link file gets a header written from the link object right after it is created.
          w_Export.Export_Entete(ref w_oRoot);
          w_oLien = (claAppGestionLien)w_oRoot;
        }

      // Chargement des fichiers princiapux
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (((bool)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, w_Export.e_Version)) && !_blnAnnuler && w_Export.Peut_Exporter_Liens)
          w_Export.Lit_Fichier_Principal("link");

      foreach (claVersionExport w_Export in _tabClasseExport)
        if (((bool)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, w_Export.e_Version)) && w_Export.Peut_Exporter_Liens)
        {
          if (w_Export.FichierPrincipalCharger)
          {
            #region Cas où on charge un fichier existant

            // Uses the same remove-or-advance scheme as the task pass: removing a line shrinks
            // nbLignes and keeps the index.
            w_numIndiceTableau = 0;
            int nbLignes = w_Export.ListePrincipale.Count;
            int w_numIDTacheSource, w_numIDTacheDest;
            short w_numTypeLien;
            DateTime w_dteMAJLien;

            // On traite d'abord les cas de suppression ou de modification
            while (w_numIndiceTableau < nbLignes)
            {
              claLigneImportExport w_oInfoFichier = w_Export.ListePrincipale[w_numIndiceTableau];

              // Link lines carry the source task ID in column 2, the destination ID in column 3,
              // the link duration in column 7 and the update date in column 4. No column holds the
              // link type, so the link is found by its two tasks, as RechercheLigneTableau does. If
              // any of the three columns fails to parse, the line is removed.
              if (Int32.TryParse(w_oInfoFichier.get_Item(2), out w_numIDTacheSource) && Int32.TryParse(w_oInfoFichier.get_Item(3), out w_numIDTacheDest) && short.TryParse(w_oInfoFichier.get_Item(7), out w_numTypeLien))
              {
                dsLien0.LIENRow w_drLien = p_oPlanning.dsLien.LIEN.FindByID_TACHE_SOURCE(w_numIDTacheSource).FirstOrDefault(r => r.ID_TACHE_DESTINATION == w_numIDTacheDest);

                // A line whose task pair no longer has a link in the dataset is removed, and the
                // index stays where it is.
                if (w_drLien == null)
                {
                  w_Export.SupprimeLigneTableau(w_numIndiceTableau);
                  nbLignes--;
                }
                else
                {
                  // si les dates sont identiques, on ne fait rien sinon on met à jour les infos
                  if (DateTime.TryParse(w_oInfoFichier.get_Item(4), out w_dteMAJLien))
                  {
                    // The line is rebuilt when the link has no update date or its date differs
                    // from column 4; Factory gets the type from the dataset row, not from the
                    // file.
                    if(w_drLien.IsDATE_MISE_A_JOURNull() || w_dteMAJLien != w_drLien.DATE_MISE_A_JOUR)
                    {
                      if (claAppGestionLien.Factory(p_oPlanning, w_numIDTacheSource, w_numIDTacheDest, w_drLien.TYPE_LIEN, out w_oLien))
                      {
                        w_oRoot = w_oLien;
                        w_Export.ModifieLigneTableau(w_numIndiceTableau, ref w_oRoot);
                        w_oLien = (claAppGestionLien)w_oRoot;
                      }
                    }
                  }

                  // Every kept line moves the index on, whether or not it was rewritten.
                  w_numIndiceTableau++;
                }
              }
              else
              {
                // Ceci devrait rarement arriver
                w_Export.SupprimeLigneTableau(w_numIndiceTableau);
                nbLignes--;
              }
            } // while

            // On traite ensuite les cas d'ajout
            dsLien0 w_dsLien = (dsLien0)p_oPlanning.dsLien.GetChanges();

            // GetChanges returns a copy that holds only the added, modified and deleted rows, or
            // null when there are none, so links left unchanged since the last AcceptChanges are
            // not touched in this pass.
            if (w_dsLien != null)
            {
              foreach (dsLien0.LIENRow w_drLien in w_dsLien.LIEN)
              {
                // Detached rows are skipped; deleted rows go to the else branch, which reads
                // Original versions because a deleted row has no current values.
                if (w_drLien.RowState != DataRowState.Detached)
                {
                  if (w_drLien.RowState != DataRowState.Deleted)
                  {
                    if (claAppGestionLien.Factory(p_oPlanning, w_drLien.ID_TACHE_SOURCE, w_drLien.ID_TACHE_DESTINATION, w_drLien.TYPE_LIEN, out w_oLien))
                    {
                      // Added and modified rows are handled the same way: the matching line is
                      // rewritten when found and the link is appended otherwise.
                      switch (w_drLien.RowState)
                      {
                        case DataRowState.Added:
                          w_oRoot = w_oLien;
                          w_numIndiceTableau = w_Export.RechercheLigneTableau(ref w_oRoot);
                          w_oLien = (claAppGestionLien)w_oRoot;

                          w_oRoot = w_oLien;
                          if (w_numIndiceTableau > -1)
                            w_Export.ModifieLigneTableau(w_numIndiceTableau, ref w_oRoot);
                          else
                            w_Export.AjouteLigneTableau(ref w_oRoot);
                          w_oLien = (claAppGestionLien)w_oRoot;

                          break;

                        case DataRowState.Modified:
                          w_oRoot = w_oLien;
                          w_numIndiceTableau = w_Export.RechercheLigneTableau(ref w_oRoot);
                          w_oLien = (claAppGestionLien)w_oRoot;

                          w_oRoot = w_oLien;
                          if (w_numIndiceTableau > -1)
                            w_Export.ModifieLigneTableau(w_numIndiceTableau, ref w_oRoot);
                          else
                            w_Export.AjouteLigneTableau(ref w_oRoot);
                          w_oLien = (claAppGestionLien)w_oRoot;

                          break;
                      }
                    }
                  }
                  else
                  {
                    // For a deleted link, a temporary object is rebuilt from the row's original
                    // source, destination and type so that RechercheLigneTableau can find the line
                    // to remove; DechargerInt runs whether or not Ajouter succeeded.
                    claAppGestionLien w_oLienTmp = new claAppGestionLien(_oBag, p_oPlanning);

                    w_oLienTmp.Active_Evenement_Message = false;

                    if (w_oLienTmp.Ajouter((long)w_drLien["ID_TACHE_SOURCE", DataRowVersion.Original], (long)w_drLien["ID_TACHE_DESTINATION", DataRowVersion.Original], (short)w_drLien["TYPE_LIEN", DataRowVersion.Original]))
                    {
                      w_oRoot = w_oLienTmp;
                      w_numIndiceTableau = w_Export.RechercheLigneTableau(ref w_oRoot);
                      w_oLienTmp = (claAppGestionLien)w_oRoot;

                      if (w_numIndiceTableau > -1)
                        w_Export.SupprimeLigneTableau(w_numIndiceTableau);
                    }

                    w_oLienTmp.DechargerInt();
                  }
                }
              }
            }
            #endregion
          }
          else
          {
            // Le fichier principal n'existe pas (il a été supprimé ou c'est le premier export )
            foreach(dsLien0.LIENRow w_drLien in p_oPlanning.dsLien.LIEN)
              if (w_drLien.RowState != DataRowState.Deleted && w_drLien.RowState != DataRowState.Detached)
              {
                // A Factory failure skips the row without notice, while a failed add ends the link
                // export with false.
                if (claAppGestionLien.Factory(p_oPlanning, w_drLien.ID_TACHE_SOURCE, w_drLien.ID_TACHE_DESTINATION, w_drLien.TYPE_LIEN, out w_oLien))
                {
                  w_oRoot = w_oLien;
                  if (!w_Export.AjouteLigneTableau(ref w_oRoot))
                    return false;
                  w_oLien = (claAppGestionLien)w_oRoot;
                }
                
                if (_blnAnnuler)
                  break;
              }
          }

          // ConstituFichier receives whichever link object was assigned last, whether by the
          // header step or by a Factory call.
          w_oRoot = w_oLien;
          w_Export.ConstituFichier(ref w_oRoot);
          w_oLien = (claAppGestionLien)w_oRoot;
        }

      // Ecriture des fichiers
      if (!_blnAnnuler)
      {
        // The registry test is repeated here so the exporters closed are the same ones that
        // created a file above.
        foreach (claVersionExport w_Export in _tabClasseExport)
          if (((bool)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, w_Export.e_Version)) && w_Export.Peut_Exporter_Liens)
          {
            if (!w_Export.FermerFichier())
              return false;

            w_Export.CopieFichier("link");
          }
      }
      else
      {
        foreach (claVersionExport w_Export in _tabClasseExport)
          if (((bool)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, w_Export.e_Version)) && w_Export.Peut_Exporter_Liens)
          {
            if (!w_Export.FermerFichier())
              return false;

            w_Export.EffaceFichier("link");
          }
      }

      return true;
    }

    /// <summary>
    /// Writes each live TACHE_MEMO row to a memo file for every allowed exporter. No main file is
    /// involved: lines are appended with AjouteLigne, and this method does not read the cancel
    /// flag, so its files are always closed and copied.
    /// </summary>
    public bool f_ExportCommentaire(ClaAppPlanning p_oPlanning)
    {
      claAppGestionTacheCommentaire w_oCommentaire = new claAppGestionTacheCommentaire(_oBag, p_oPlanning);
      claAppGestionRoot w_oRoot;

      // Test si le Planning export a au moins un fichier valide, si non on met les filtres à faux
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (!(bool)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, w_Export.e_Version))
          w_Export.Peut_Exporter_Commentaires = false;

      // Read-only with message events off; the same object is loaded and unloaded again for each
      // memo row.
      w_oCommentaire.Active_Evenement_Message = false;
      w_oCommentaire.Lecture_Seule = true;

      // Création des fichiers
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (w_Export.Peut_Exporter_Commentaires)
        {
          // A creation failure returns false at once, leaving earlier exporters' memo files open.
          if (!w_Export.CreerFichier("memo"))
            return false;

          w_Export.Initialise();
          w_oRoot = w_oCommentaire;
          w_Export.Export_Entete(ref w_oRoot);
          w_oCommentaire = (claAppGestionTacheCommentaire)w_oRoot;
        }

      // Parcours toutes les lignes de commentaires
      foreach (dsTache1.TACHE_MEMORow w_oMemo in p_oPlanning.dsTache.TACHE_MEMO)
        if (w_oMemo.RowState != DataRowState.Deleted && w_oMemo.RowState != DataRowState.Detached)
        {
          // Charger looks up the comment by task and user; when it fails nothing is written for
          // that row, but Decharger still runs.
          if (w_oCommentaire.Charger(w_oMemo.ID_TACHE, w_oMemo.ID_USER))
            foreach (claVersionExport w_Export in _tabClasseExport)
              if (w_Export.Peut_Exporter_Commentaires)
              {
                w_oRoot = w_oCommentaire;
                if (!w_Export.AjouteLigne(ref w_oRoot))
                  return false;
                w_oCommentaire = (claAppGestionTacheCommentaire)w_oRoot;
              }

          // Déchargement du commentaire
          w_oCommentaire.Decharger();
        }

      // Écriture des fichiers
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (w_Export.Peut_Exporter_Commentaires)
        {
          // A close failure returns false before the remaining files are copied.
          if (!w_Export.FermerFichier())
            return false;

          w_Export.CopieFichier("memo");
        }

      return true;
    }

    /// <summary>
    /// Has the same shape as the comment export, for process information: rows are identified by
    /// task ID and NUM_INFO_PROCESS, and the file kind is task-ip.
    /// </summary>
    public bool f_ExportInformationProcess(ClaAppPlanning p_oPlanning)
    {
      // Only serves the header step; Factory replaces it for each row below.
      claAppGestionTacheInformationProcess w_oInformationProcess = new claAppGestionTacheInformationProcess(_oBag, p_oPlanning);
      claAppGestionRoot w_oRoot;

      // Test si le Planning export a au moins un fichier valide, si non on met les filtres à faux
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (!(bool)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, w_Export.e_Version))
          w_Export.Peut_Exporter_Information_Process = false;

      // Création des fichiers
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (w_Export.Peut_Exporter_Information_Process)
        {
          if (!w_Export.CreerFichier("task-ip"))
            return false;

          w_Export.Initialise();
          w_oRoot = w_oInformationProcess;
          w_Export.Export_Entete(ref w_oRoot);
          w_oInformationProcess = (claAppGestionTacheInformationProcess)w_oRoot;
        }

      // Parcours toutes les lignes d'information process
      foreach (dsTache1.TACHE_INFO_PROCESSRow w_oInfoProcess in p_oPlanning.dsTache.TACHE_INFO_PROCESS)
        if (w_oInfoProcess.RowState != DataRowState.Deleted && w_oInfoProcess.RowState != DataRowState.Detached)
        {
          // A Factory failure skips the row, while an AjouteLigne failure ends the export with
          // false.
          if (claAppGestionTacheInformationProcess.Factory(p_oPlanning, w_oInfoProcess.ID_TACHE, w_oInfoProcess.NUM_INFO_PROCESS, out w_oInformationProcess))
            foreach (claVersionExport w_Export in _tabClasseExport)
              if (w_Export.Peut_Exporter_Information_Process)
              {
                w_oRoot = w_oInformationProcess;
                if (!w_Export.AjouteLigne(ref w_oRoot))
                  return false;
                w_oInformationProcess = (claAppGestionTacheInformationProcess)w_oRoot;
              }
        }

      // Écriture des fichiers
      foreach (claVersionExport w_Export in _tabClasseExport)
        if (w_Export.Peut_Exporter_Information_Process)
        {
          // A close failure returns false before the remaining files are copied.
          if (!w_Export.FermerFichier())
            return false;

          w_Export.CopieFichier("task-ip");
        }

      return true;
    }
    
    // Fonction d'export des données de charge
    private bool f_ExporteCharge(ClaAppPlanning p_oPlanning)
    {
      DateTime w_dte_iBeginHour = new DateTime();
      DateTime w_dte_iEndHour = new DateTime();
      DateTime w_dte_day = new DateTime();
      DateTime w_dte_sunday = new DateTime();

      // Answers worktime questions for a resource's calendar code and is initialised before the
      // first query.
      claAppChronoDP w_Chrono = new claAppChronoDP(_oBag, p_oPlanning);

      dsRessource0.RESSOURCERow w_dsRessource = null;

      w_Chrono.Initialise();

      // Headers are written first, so init_charge must already have opened both writers and
      // allocated the buffers.
      Exporter_Header_Jours();
      Exporter_Header_Semaines();

      string w_strEnreg;
      bool w_blnLoop;
      int w_numIndice;
      int w_numPlage;

      // Resources are listed with the same current-rows Select as in init_charge, so position
      // w_numIndice matches the index used in v_tabNode.
      int w_numNbRessource = p_oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows).Count();
      int w_numChargeJournaliere = 0;
      int w_numCapaciteJournaliere = 0;
      decimal w_decPourcentageChargeJournaliere = decimal.Zero;

      // Weekly totals per resource, with one extra slot; each resource's slot is reset on every
      // Monday.
      int[] tabNbHCap = new int[w_numNbRessource + 1];
      int[] tabNbHChARg = new int[w_numNbRessource + 1];
      decimal[] fltPourcentCharge = new decimal[w_numNbRessource + 1];

      w_dte_day = _dteDebutExport;

      // Week numbers come from the fr-FR calendar with the FirstFourDayWeek rule and Monday as
      // first day.
      var cal = new CultureInfo("fr-FR").Calendar;

      int nbWeeks;
      for (w_numIndice = 0; w_numIndice <= w_numNbRessource - 1; w_numIndice++)
      {
        tabNbHCap[w_numIndice] = 0;
        tabNbHChARg[w_numIndice] = 0;
      }

      // Holds the first day of the current week: the start date at first, then each Monday
      // reached; it is written as the weekly row's start date.
      w_dte_sunday = w_dte_day;

      #region Calcul jour
      // Inclusive walk over every day of the range; each day produces one daily row per resource.
      while (DateTime.Compare(w_dte_day, _dteFinExport) <= 0)
      {
        w_numIndice = 0;

        if (_blnAnnuler)
          break;

        // Computed for the day being processed, so on a Sunday it gives the number of the week
        // that Sunday ends.
        nbWeeks = cal.GetWeekOfYear(w_dte_day, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday);

        foreach(DataRow w_dr in p_oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
        {
          w_dsRessource = (dsRessource0.RESSOURCERow)w_dr;

          // A Monday clears this resource's week totals and moves the week start to the current
          // day.
          if (w_dte_day.DayOfWeek == DayOfWeek.Monday)
          {
            tabNbHCap[w_numIndice] = 0;
            tabNbHChARg[w_numIndice] = 0;
            w_dte_sunday = w_dte_day;
          }

          v_export_daily[(int)iDaily.TypeDonnee] = "DAILY";
          v_export_daily[(int)iDaily.VersionFormat] = "1";
          v_export_daily[(int)iDaily.RessourceID] = w_dsRessource.COD_RESSOURCE;
          // The date is written as day/month/year without zero padding.
          v_export_daily[(int)iDaily.DateJour] = w_dte_day.Day.ToString() + "/" + w_dte_day.Month.ToString() + "/" + w_dte_day.Year.ToString();
          // All ten range slots are cleared, so a day with fewer ranges leaves the rest empty.
          v_export_daily[(int)iDaily.Plage1HeureDebut] = "";
          v_export_daily[(int)iDaily.Plage1HeureFin] = "";
          v_export_daily[(int)iDaily.Plage2HeureDebut] = "";
          v_export_daily[(int)iDaily.Plage2HeureFin] = "";
          v_export_daily[(int)iDaily.Plage3HeureDebut] = "";
          v_export_daily[(int)iDaily.Plage3HeureFin] = "";
          v_export_daily[(int)iDaily.Plage4HeureDebut] = "";
          v_export_daily[(int)iDaily.Plage4HeureFin] = "";
          v_export_daily[(int)iDaily.Plage5HeureDebut] = "";
          v_export_daily[(int)iDaily.Plage5HeureFin] = "";

          w_numCapaciteJournaliere = 0;
          w_numChargeJournaliere = 0;

          // Start of the next worktime from midnight of this day, for this resource's calendar.
          w_dte_iBeginHour = w_Chrono.Calendrier_GetStartOfNextWorktime(w_dte_day, w_dsRessource.COD_CALENDRIER);

          // The day gets ranges only if midnight is worktime or the next worktime starts before
          // the following midnight; otherwise capacity and load stay 0.
          if (w_Chrono.Calendrier_IsWorktime(w_dte_day, w_dsRessource.COD_CALENDRIER) || DateTime.Compare(w_dte_iBeginHour, w_dte_day.AddDays(1)) < 0)
          {
            w_blnLoop = true;

            w_numPlage = (int)iDaily.Plage1HeureDebut;

            // When midnight itself is worktime, the first range starts at midnight.
            if (w_Chrono.Calendrier_IsWorktime(w_dte_day, w_dsRessource.COD_CALENDRIER))
              w_dte_iBeginHour = w_dte_day;

            // Each pass writes one start/end pair and moves w_numPlage on by two: range 1 uses
            // slots 7 and 8, and range 5 uses slots 15 and 16, after which w_numPlage is 17 and
            // the loop ends.
            while (w_blnLoop && w_numPlage <= MAX_INDICE_DAILY)
            {
              // Times are written as hour:minute without padding, so five past eight becomes 8:5.
              v_export_daily[w_numPlage] = w_dte_iBeginHour.Hour.ToString() + ":" + w_dte_iBeginHour.Minute.ToString();
              w_numPlage++;

              // The next border of the current interval is taken as the end of this range.
              w_dte_iEndHour = w_Chrono.Calendrier_GetNextIntervalBorder(w_dte_iBeginHour, w_dsRessource.COD_CALENDRIER);

              // An end at or after the next midnight, or equal to this day's midnight, is clamped
              // to the next midnight, written as 0:0, and closes the day.
              if (DateTime.Compare(w_dte_iEndHour, w_dte_day.AddDays(1)) >= 0 || DateTime.Compare(w_dte_iEndHour, w_dte_day) == 0)
              {
                w_dte_iEndHour = w_dte_day.AddDays(1);
                v_export_daily[w_numPlage] = w_dte_iEndHour.Hour.ToString() + ":" + w_dte_iEndHour.Minute.ToString();

                // Capacity adds the range length in minutes, so 8:00 to 12:00 adds 240; load adds
                // the minutes Calcul_charge finds for this resource's tasks within the same range.
                w_numCapaciteJournaliere = (int)Math.Round(w_numCapaciteJournaliere + w_dte_iEndHour.Subtract(w_dte_iBeginHour).TotalMinutes);
                w_numChargeJournaliere = w_numChargeJournaliere + Calcul_charge(w_numIndice, ref w_dte_iBeginHour, ref w_dte_iEndHour);

                w_blnLoop = false;
              }
              else
              {
                v_export_daily[w_numPlage] = w_dte_iEndHour.Hour.ToString() + ":" + w_dte_iEndHour.Minute.ToString();
                w_numCapaciteJournaliere = (int)Math.Round(w_numCapaciteJournaliere + w_dte_iEndHour.Subtract(w_dte_iBeginHour).TotalMinutes);
                w_numChargeJournaliere = w_numChargeJournaliere + Calcul_charge(w_numIndice, ref w_dte_iBeginHour, ref w_dte_iEndHour);

                // The next range begins at the next worktime after this end; a start at or after
                // the next midnight ends the day's walk.
                w_dte_iBeginHour = w_Chrono.Calendrier_GetStartOfNextWorktime(w_dte_iEndHour, w_dsRessource.COD_CALENDRIER);

                if (DateTime.Compare(w_dte_iBeginHour, w_dte_day.AddDays(1)) >= 0)
                  w_blnLoop = false;
              }

              w_numPlage++;
            }
          }

          v_export_daily[(int)iDaily.CapaciteJournaliere] = w_numCapaciteJournaliere.ToString();
          v_export_daily[(int)iDaily.ChargeJournaliere] = w_numChargeJournaliere.ToString();

          if (w_numCapaciteJournaliere != 0)
          {
            // The percentage is load * 100 / capacity with one decimal in the current culture, so
            // 180 on 480 gives 37.5; zero capacity writes 0 instead of dividing.
            w_decPourcentageChargeJournaliere = (decimal)((double)(w_numChargeJournaliere * 100) / w_numCapaciteJournaliere);
            v_export_daily[(int)iDaily.PourcentageChargeJournaliere] = w_decPourcentageChargeJournaliere.ToString("0.0");
          }
          else
            v_export_daily[(int)iDaily.PourcentageChargeJournaliere] = "0";

          // Fields are joined with semicolons in enum index order, not in the order they were set
          // above.
          w_strEnreg = String.Join(";", v_export_daily);

          v_FileEnreg_daily++;

          // Write errors are swallowed, so one failing line does not stop the export.
          try
          {
            v_FileNumber_daily.WriteLine(w_strEnreg);
          }
          catch { }

          // The day's totals are added to this resource's week totals after its daily row is
          // written.
          tabNbHCap[w_numIndice] = tabNbHCap[w_numIndice] + w_numCapaciteJournaliere;
          tabNbHChARg[w_numIndice] = tabNbHChARg[w_numIndice] + w_numChargeJournaliere;

          // A Sunday closes the week: one weekly row per resource, with the week number, the
          // week's start day and the summed capacity and load.
          if (w_dte_day.DayOfWeek == DayOfWeek.Sunday)
          {
            v_export_weekly[(int)iWeekly.TypeDonnee] = "WEEKLY";
            v_export_weekly[(int)iWeekly.VersionFormat] = "1";
            v_export_weekly[(int)iWeekly.RessourceID] = w_dsRessource.COD_RESSOURCE;
            v_export_weekly[(int)iWeekly.dateDebut] = w_dte_sunday.Day.ToString() + "/" + w_dte_sunday.Month.ToString() + "/" + w_dte_sunday.Year.ToString();
            v_export_weekly[(int)iWeekly.NumeroSemaine] = nbWeeks.ToString();
            v_export_weekly[(int)iWeekly.CapaciteHebdomadaire] = tabNbHCap[w_numIndice].ToString();
            v_export_weekly[(int)iWeekly.ChargeHebdomadaire] = tabNbHChARg[w_numIndice].ToString();

            if (tabNbHCap[w_numIndice] != 0)
            {
              // Weekly percentage, computed like the daily one; zero capacity writes 0.
              fltPourcentCharge[w_numIndice] = (decimal)((double)(tabNbHChARg[w_numIndice] * 100) / tabNbHCap[w_numIndice]);
              v_export_weekly[(int)iWeekly.PourcentageChargeHebdomadaire] = fltPourcentCharge[w_numIndice].ToString("0.0");
            }
            else
              v_export_weekly[(int)iWeekly.PourcentageChargeHebdomadaire] = "0";

            w_strEnreg = String.Join(";", v_export_weekly);

            v_FileEnreg_weekly++;

            try
            {
              v_FileNumber_weekly.WriteLine(w_strEnreg);
            }
            catch { }
          }
          // Advances to the next resource's accumulator slot, in the same order as the Select.
          w_numIndice++;
        }

        w_dte_day = w_dte_day.AddDays(1);
      }
      #endregion

      // Ecrire la dernière semaine incomplète
      w_dte_day = w_dte_day.AddDays(-1);

      // After the loop w_dte_day is one day past the last processed day, so stepping back yields
      // that day; if it is not a Sunday, its week was never written and a weekly row with the
      // partial totals is written now for each resource.
      if (w_dte_day.DayOfWeek != DayOfWeek.Sunday)
      {
        nbWeeks = cal.GetWeekOfYear(w_dte_day, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday);

        // Selected again in the same order, so w_numIndice names the same resource as in the
        // accumulators.
        DataRow[] w_tabRessource = p_oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows);

        for (w_numIndice = 0; w_numIndice <= w_numNbRessource - 1; w_numIndice++)
        {
          if (_blnAnnuler)
            break;

          v_export_weekly[(int)iWeekly.TypeDonnee] = "WEEKLY";
          v_export_weekly[(int)iWeekly.VersionFormat] = "1";
          v_export_weekly[(int)iWeekly.RessourceID] = ((dsRessource0.RESSOURCERow)w_tabRessource[w_numIndice]).COD_RESSOURCE;
          v_export_weekly[(int)iWeekly.dateDebut] = w_dte_sunday.Day.ToString() + "/" + w_dte_sunday.Month.ToString() + "/" + w_dte_sunday.Year.ToString();
          v_export_weekly[(int)iWeekly.NumeroSemaine] = nbWeeks.ToString();
          v_export_weekly[(int)iWeekly.CapaciteHebdomadaire] = tabNbHCap[w_numIndice].ToString();
          v_export_weekly[(int)iWeekly.ChargeHebdomadaire] = tabNbHChARg[w_numIndice].ToString();

          if (tabNbHCap[w_numIndice] != 0)
          {
            fltPourcentCharge[w_numIndice] = (decimal)((double)(tabNbHChARg[w_numIndice] * 100) / tabNbHCap[w_numIndice]);
            v_export_weekly[(int)iWeekly.PourcentageChargeHebdomadaire] = fltPourcentCharge[w_numIndice].ToString("0.0");
          }
          else
            v_export_weekly[(int)iWeekly.PourcentageChargeHebdomadaire] = "0";

          w_strEnreg = String.Join(";", v_export_weekly);

          v_FileEnreg_weekly++;

          try
          {
            v_FileNumber_weekly.WriteLine(w_strEnreg);
          }
          catch { }
        }
      }

      // Both writers are closed here, which flushes what is still buffered.
      v_FileNumber_daily.Close();
      v_FileNumber_weekly.Close();

      return true;
    }

    /// <summary>
    /// Prepares the load export: allocates the row buffers, replaces both CSV files with new
    /// writers, builds the per-resource task lists, and sets _dteDebutExport and _dteFinExport.
    /// Returns false after a message box when a file cannot be deleted or opened, and without a
    /// message when a scheduled task names an unknown resource.
    /// </summary>
    private bool init_charge(ClaAppPlanning p_oPlanning)
    {
      v_export_daily = new string[MAX_INDICE_DAILY + 1];
      v_export_weekly = new string[MAX_INDICE_WEEKLY + 1];

      // Both files go straight into the default directory under fixed names.
      v_fichier_export_daily = _strRepertoireDefaut + @"\export_calendar_day.csv";
      v_fichier_export_weekly = _strRepertoireDefaut + @"\export_calendar_week.csv";

      // Old files are deleted first; a failure aborts before either writer is opened.
      try
      {
        // Effacement des anciens fichiers de calcul de charge
        if (File.Exists(v_fichier_export_daily))
          File.Delete(v_fichier_export_daily);

        if (File.Exists(v_fichier_export_weekly))
          File.Delete(v_fichier_export_weekly);

      }
      catch(Exception ex)
      {
        MessageBox.Show("Error deleting " + v_fichier_export_daily + Environment.NewLine + " Error : "+ ex.Source + " : " + ex.Message, "Export writing error", MessageBoxButtons.OK, MessageBoxIcon.Warning);

        if(v_FileNumber_daily != null)
          v_FileNumber_daily.Close();

        v_FileNumber_daily = null;

        return false;
      }

      try
      {
        // A StreamWriter built from a path creates or overwrites the file and writes UTF-8.
        v_FileNumber_daily = new StreamWriter(v_fichier_export_daily);
      }
      catch (Exception ex)
      { 
        MessageBox.Show("Error deleting " + v_fichier_export_daily + Environment.NewLine + " Error : "+ ex.Source + " : " + ex.Message, "Export writing error", MessageBoxButtons.OK, MessageBoxIcon.Warning);

        if(v_FileNumber_daily != null)
          v_FileNumber_daily.Close();

        v_FileNumber_daily = null;

        return false;
      }
      
      try 
      {
        // If the weekly file cannot be opened, the daily writer is left open; Exporte_Charge then
        // closes it because this method returned false.
        v_FileNumber_weekly = new StreamWriter(v_fichier_export_weekly);
      }
      catch (Exception ex)
      { 
        MessageBox.Show("Error deleting " + v_fichier_export_daily + Environment.NewLine + " Error : "+ ex.Source + " : " + ex.Message, "Export writing error", MessageBoxButtons.OK, MessageBoxIcon.Warning);

        if(v_FileNumber_weekly != null)
          v_FileNumber_weekly.Close();

        v_FileNumber_weekly = null;

        return false;
      }
      
      // Nombre de ressources
      v_NbRessource = p_oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows).Count();

      // The outer arrays have one extra slot; each inner array starts null, and Array.Resize
      // allocates it when the first task arrives.
      v_tabNode = new TYPE_NODE[v_NbRessource + 1][];
      v_tabNbNode = new int[v_NbRessource + 1];

      // Resource codes in Select order; a task's resource number is its position in this list.
      string[] w_strListeRessource = new string[v_NbRessource + 1];

      int w_numIndice = 0;

      foreach(DataRow w_dr in p_oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
      {
        w_strListeRessource[w_numIndice] = ((dsRessource0.RESSOURCERow)w_dr).COD_RESSOURCE;
        v_tabNbNode[w_numIndice] = 0;

        w_numIndice++;
      }

      w_numIndice = 0;

      // Only current task rows whose FLAG_TACHE_A_PLANIFIER is false are placed, so flagged tasks
      // add no load.
      foreach(DataRow w_dr in p_oPlanning.dsTache.TACHE.Select("", "", DataViewRowState.CurrentRows))
      {
        dsTache1.TACHERow w_rowTache = (dsTache1.TACHERow)w_dr;
        string w_strRessource = w_rowTache.COD_RESSOURCE;

        if (!w_rowTache.FLAG_TACHE_A_PLANIFIER)
        {
          // Stays true when no code in the list matches; init_charge then returns false with both
          // writers open, and Exporte_Charge closes them.
          bool w_blnRessource = true;
          int w_numRessource;

          // On boucle sur les ressources pour récupérer le numéro de la ressources en cours
          for (w_numRessource = 0; w_numRessource <= v_NbRessource - 1; w_numRessource++)
            if (w_strRessource == w_strListeRessource[w_numRessource])
            {
              w_blnRessource = false;
              break;
            }

          // La ressource de la tache actuelle n'existe pas
          if (w_blnRessource)
            return false;

          // Grows the array to count + 2 slots and fills slot count, so one slot past the filled
          // ones stays empty; only v_tabNbNode tells how many are valid. Example: the first task
          // resizes from null to 2 slots and fills slot 0.
          Array.Resize(ref v_tabNode[w_numRessource], v_tabNbNode[w_numRessource] + 1 + 1);

          v_tabNode[w_numRessource][v_tabNbNode[w_numRessource]].DateDebut = w_rowTache.DATE_DEBUT_TACHE;
          v_tabNode[w_numRessource][v_tabNbNode[w_numRessource]].DateFin = w_rowTache.DATE_FIN_TACHE;
          // Calcul_charge adds this value as-is when the task lies wholly inside a range.
          v_tabNode[w_numRessource][v_tabNbNode[w_numRessource]].Duree = w_rowTache.DUREE_TACHE_PLANIFIEE;
          v_tabNode[w_numRessource][v_tabNbNode[w_numRessource]].Ressource = w_numRessource;
          v_tabNbNode[w_numRessource]++;
        }
      }

      #region recherche des dates min

      // For Mode_Date_Debut, 2 starts on 1 January of the current year and 3 starts today; any
      // other value, or a value that is not an int, falls back to the earliest scheduled task
      // start.
      object w_objValeur = p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Mode_Date_Debut);
      DateTime w_dteDebut;

      if (w_objValeur is int)
      {
        int w_numValeur = (int)w_objValeur;

        switch (w_numValeur)
        {
          case 2: w_dteDebut = new DateTime(DateTime.Now.Year, 1, 1); break;
          case 3: w_dteDebut = new DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day); break;
          default: w_dteDebut = DateTime.MaxValue; break;
        }
      }
      else
        w_dteDebut = DateTime.MaxValue;

      // MaxValue marks the fallback; the earliest task start is then taken and cut to its date.
      if (w_dteDebut == DateTime.MaxValue)
      {
        // Déterminer les dates min et max
        for (w_numIndice = 0; w_numIndice <= v_NbRessource - 1; w_numIndice++)
          for (int w_numIndice2 = 0; w_numIndice2 <= v_tabNbNode[w_numIndice] - 1; w_numIndice2++)
            if (DateTime.Compare(w_dteDebut, v_tabNode[w_numIndice][w_numIndice2].DateDebut) > 0)
              w_dteDebut = v_tabNode[w_numIndice][w_numIndice2].DateDebut;

        w_dteDebut = w_dteDebut.Date;
      }

      // The start moves back by the configured number of whole weeks and then to that week's
      // Monday. Example: a Thursday with 1 week goes back 7 days to the previous Thursday, then 3
      // more days to Monday.
      w_dteDebut = w_dteDebut.AddDays(-7 * (int)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Nb_Semaines_Decalage_Avant));
      
      // Aller au lundi
      switch (w_dteDebut.DayOfWeek)
      {
        case DayOfWeek.Tuesday:  w_dteDebut = w_dteDebut.AddDays(-1); break;
        case DayOfWeek.Wednesday:  w_dteDebut = w_dteDebut.AddDays(-2); break;
        case DayOfWeek.Thursday:  w_dteDebut = w_dteDebut.AddDays(-3); break;
        case DayOfWeek.Friday:  w_dteDebut = w_dteDebut.AddDays(-4); break;
        case DayOfWeek.Saturday:  w_dteDebut = w_dteDebut.AddDays(-5); break;
        case DayOfWeek.Sunday:  w_dteDebut = w_dteDebut.AddDays(-6); break;
      }

      _dteDebutExport = w_dteDebut;

      DateTime w_dteFin;

      // Mode_Date_Fin mirrors the start: 2 gives 31 December of the current year and 3 gives
      // today; any other value falls back to the latest scheduled task end, cut to its date.
      w_objValeur = p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Mode_Date_Fin);

      if (w_objValeur is int)
      {
        int w_numValeur = (int)w_objValeur;

        switch (w_numValeur)
        {
          case 2:  w_dteFin = new DateTime(DateTime.Now.Year, 12, 31); break;
          case 3: w_dteFin = new DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day); ; break;
          default: w_dteFin = DateTime.MinValue; ; break;
        }
      }
      else
        w_dteFin = DateTime.MinValue;

      if(w_dteFin == DateTime.MinValue)
      {
        // Déterminer les dates min et max
        for (w_numIndice = 0; w_numIndice <= v_NbRessource - 1; w_numIndice++)
          for (int w_numIndice2 = 0; w_numIndice2 <= v_tabNbNode[w_numIndice] - 1; w_numIndice2++)
            if (DateTime.Compare(w_dteFin, v_tabNode[w_numIndice][w_numIndice2].DateFin) < 0)
              w_dteFin = v_tabNode[w_numIndice][w_numIndice2].DateFin;

        w_dteFin = w_dteFin.Date;
      }

      // The end moves forward by the configured whole weeks and then to the Sunday that ends that
      // week, so with the Monday start the range covers whole weeks. Example: a Wednesday gets 4
      // days added.
      w_dteFin = w_dteFin.AddDays(7 * (int)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Nb_Semaines_Decalage_Apres));
      
      // Aller au dimanche
      switch (w_dteFin.DayOfWeek)
      {
        case DayOfWeek.Monday:  w_dteFin = w_dteFin.AddDays(6); break;
        case DayOfWeek.Tuesday: w_dteFin = w_dteFin.AddDays(5); break;
        case DayOfWeek.Wednesday: w_dteFin = w_dteFin.AddDays(4); break;
        case DayOfWeek.Thursday: w_dteFin = w_dteFin.AddDays(3); break;
        case DayOfWeek.Friday: w_dteFin = w_dteFin.AddDays(2); break;
        case DayOfWeek.Saturday: w_dteFin = w_dteFin.AddDays(1); break;
      }

      _dteFinExport = w_dteFin;

      return true;
      #endregion
    }

    /// <summary>
    /// Returns the load in minutes that resource p_numMachine's tasks put on the range p_date1 to
    /// p_date2. A task counts only if it starts before the range end and ends after its start, and
    /// then one of four cases applies: wholly inside adds Duree, inside to past the end adds start
    /// to range end, before to inside adds range start to task end, covering the range adds its
    /// length. The dates are passed by ref but never changed.
    /// </summary>
    private int Calcul_charge(int p_numMachine, ref DateTime p_date1, ref DateTime p_date2)
    {
      int w_numCharge = 0;

      // Only the first v_tabNbNode entries are read, never the extra slot left by Array.Resize.
      int nbTask = v_tabNbNode[p_numMachine] - 1;

      for (int w_numIndice = 0; w_numIndice <= nbTask; w_numIndice++)
      {
        //main task
        TYPE_NODE pTask = v_tabNode[p_numMachine][w_numIndice];

        if (DateTime.Compare(pTask.DateDebut, p_date2) < 0 && DateTime.Compare(pTask.DateFin, p_date1) > 0)
        {
          // Chevauchement simple
          if (DateTime.Compare(pTask.DateDebut, p_date1) >= 0 && DateTime.Compare(pTask.DateFin, p_date2) < 0)
            w_numCharge = w_numCharge + pTask.Duree;

          // Deux chevauchements
          if (DateTime.Compare(pTask.DateDebut, p_date1) >= 0 && DateTime.Compare(pTask.DateFin, p_date2) >= 0)
            w_numCharge = (int)Math.Round(w_numCharge + p_date2.Subtract(pTask.DateDebut).TotalMinutes);

          // Deux chevauchements
          if (DateTime.Compare(pTask.DateDebut, p_date1) < 0 && DateTime.Compare(pTask.DateFin, p_date2) < 0)
            w_numCharge = (int)Math.Round(w_numCharge + pTask.DateFin.Subtract(p_date1).TotalMinutes);

          // A task ending exactly at the range end falls in the second case, not the first.
          // Example: range 8:00 to 12:00 and task 10:00 to 14:00 adds 120.
          if (DateTime.Compare(pTask.DateDebut, p_date1) < 0 && DateTime.Compare(pTask.DateFin, p_date2) >= 0)
            w_numCharge = (int)Math.Round(w_numCharge + p_date2.Subtract(p_date1).TotalMinutes);
        }
      }

      return w_numCharge;
    }

    /// <summary>
    /// Writes the daily file's title line, one label per column in enum order, and counts it in
    /// v_FileEnreg_daily as data lines are counted.
    /// </summary>
    private void Exporter_Header_Jours()
    {
      v_export_daily[(int)iDaily.TypeDonnee] = "TITLE";
      v_export_daily[(int)iDaily.VersionFormat] = "Version Format Export";
      v_export_daily[(int)iDaily.RessourceID] = "ID Ressource";
      v_export_daily[(int)iDaily.DateJour] = "Date";
      v_export_daily[(int)iDaily.CapaciteJournaliere] = "Capacité journalière (minutes)";
      v_export_daily[(int)iDaily.ChargeJournaliere] = "Charge journalière (minutes)";
      v_export_daily[(int)iDaily.PourcentageChargeJournaliere] = "Pourcentage charge journalière";
      v_export_daily[(int)iDaily.Plage1HeureDebut] = "Plage 1 heure de début";
      v_export_daily[(int)iDaily.Plage1HeureFin] = "Plage 1 heure de fin";
      v_export_daily[(int)iDaily.Plage2HeureDebut] = "Plage 2 heure de début";
      v_export_daily[(int)iDaily.Plage2HeureFin] = "Plage 2 heure de fin";
      v_export_daily[(int)iDaily.Plage3HeureDebut] = "Plage 3 heure de début";
      v_export_daily[(int)iDaily.Plage3HeureFin] = "Plage 3 heure de fin";
      v_export_daily[(int)iDaily.Plage4HeureDebut] = "Plage 4 heure de début";
      v_export_daily[(int)iDaily.Plage4HeureFin] = "Plage 4 heure de fin";
      v_export_daily[(int)iDaily.Plage5HeureDebut] = "Plage 5 heure de début";
      v_export_daily[(int)iDaily.Plage5HeureFin] = "Plage 5 heure de fin";

      string w_strEnreg = String.Join(";", v_export_daily);

      v_FileEnreg_daily++;
      
      try
      {
        v_FileNumber_daily.WriteLine(w_strEnreg);
      }
      catch { }
    }

    /// <summary>
    /// Writes the weekly file's title line; buffer slots 8 to 16 are never filled and join as empty
    /// fields.
    /// </summary>
    private void Exporter_Header_Semaines()
    {
      v_export_weekly[(int)iWeekly.TypeDonnee] = "TITLE";
      v_export_weekly[(int)iWeekly.VersionFormat] = "Version Format Export";
      v_export_weekly[(int)iWeekly.RessourceID] = "ID Ressource";
      v_export_weekly[(int)iWeekly.dateDebut] = "Date du début de la semaine";
      v_export_weekly[(int)iWeekly.NumeroSemaine] = "Numéro semaine";
      v_export_weekly[(int)iWeekly.CapaciteHebdomadaire] = "Capacité hebdomadaire (minutes)";
      v_export_weekly[(int)iWeekly.ChargeHebdomadaire] = "Charge hebdomadaire (minutes)";
      v_export_weekly[(int)iWeekly.PourcentageChargeHebdomadaire] = "Pourcentage charge hebdomadaire";

      String w_strEnreg = String.Join(";", v_export_weekly);

      v_FileEnreg_weekly++;

      try
      {
        v_FileNumber_weekly.WriteLine(w_strEnreg);
      }
      catch { }
    }

    /// <summary>
    /// One scheduled task of a resource as seen by the load calculation; init_charge fills
    /// Ressource, Duree, DateDebut and DateFin, and Calcul_charge reads the dates and Duree.
    /// </summary>
    private struct TYPE_NODE
		{
			public int Indice;
			public object Node;
			public int Ressource;
			public int Duree;
			public DateTime DateDebut;
			public DateTime DateFin;
		}
    #endregion
    
    //  Methode remplissage tableau de classe de version
    private void RemplitTableauClasseVersion()
    {
      // Uses reflection over claVersionExport's own assembly to collect each class whose direct
      // base type is claVersionExport, so classes deriving further down are left out; the list
      // order follows GetTypes.
      _tabClasseExport = new List<claVersionExport>();

      // Recupere la liste des types
      Type[] w_tabType = Assembly.GetAssembly(typeof(claVersionExport)).GetTypes();

      foreach (Type w_elem in w_tabType)
        if (w_elem.IsClass && w_elem.BaseType == typeof(claVersionExport))
        {
          // Crée une intance de claVersionExport de type Type
          claVersionExport w_claVersionExport = (claVersionExport)Activator.CreateInstance(w_elem, new object[] { _oBag });
          _tabClasseExport.Add(w_claVersionExport);
        }
    }

    /// <summary>
    /// These three helpers always throw a general Exception naming the calling function.
    /// </summary>
    private void f_Erreur_Repertoire(string p_strNomFonction)
    {
      throw new Exception(String.Format("Internal error : The directory != set (claImportExport::{0})", p_strNomFonction));
    }

    private void f_Erreur_Login(string p_strNomFonction)
    {
      throw new Exception(String.Format("Internal error : The login != set (claImportExport::{0})", p_strNomFonction));
    }

    private void f_Erreur_Fichier(string p_strNomFonction)
    {
      throw new Exception(String.Format("Internal error : The file name != set (claImportExport::{0})", p_strNomFonction));
    }

    #region Méthodes IDisposable
    #region Méthode Dispose
    // Pour détecter les appels redondants
    private bool disposedValue = false;

    // IDisposable
    protected virtual void Dispose(bool disposing)
    {
      // Only records that disposal took place; the writers are closed by f_ExporteCharge or
      // Exporte_Charge, not here.
      if (!this.disposedValue)
      {
      }
      this.disposedValue = true;
    }

    /// <summary>
    /// Disposes, then suppresses finalization.
    /// </summary>
    public void Dispose()
    {
      Dispose(true);
      GC.SuppressFinalize(this);
    }
    #endregion
    #endregion
    #endregion
    /// <summary>
    /// Column positions of a daily line; String.Join follows these indices, so DateJour (2) comes
    /// before RessourceID (3): DAILY;1;date;resource;capacity;load;percent, then five start/end
    /// pairs.
    /// </summary>
    enum iDaily
    {
      TypeDonnee = 0,
      VersionFormat = 1,
      DateJour = 2,
      RessourceID = 3,
      CapaciteJournaliere = 4,
      ChargeJournaliere = 5,
      PourcentageChargeJournaliere = 6,
      Plage1HeureDebut = 7,
      Plage1HeureFin = 8,
      Plage2HeureDebut = 9,
      Plage2HeureFin = 10,
      Plage3HeureDebut = 11,
      Plage3HeureFin = 12,
      Plage4HeureDebut = 13,
      Plage4HeureFin = 14,
      Plage5HeureDebut = 15,
      Plage5HeureFin = 16
    };

    /// <summary>
    /// Column positions of a weekly line: WEEKLY;1;week number;week
    /// start;resource;capacity;load;percent, followed by the empty slots 8 to 16 of the buffer.
    /// </summary>
    enum iWeekly
    {
      TypeDonnee = 0,
      VersionFormat = 1,
      NumeroSemaine = 2,
      dateDebut = 3,
      RessourceID = 4,
      CapaciteHebdomadaire = 5,
      ChargeHebdomadaire = 6,
      PourcentageChargeHebdomadaire = 7
    };
  }
}
