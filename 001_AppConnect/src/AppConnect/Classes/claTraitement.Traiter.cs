using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;

using CalreVo.Kernel;
using ObvaLio;
using WelvoMex.Classes;

using System.IO;

using AppConnect.Sources;
using Colonne = AppConnect.Sources.Colonne;
using System.Windows.Forms;

using AppConnect.Classes;
using AppConnect.Historiques;

namespace AppConnect.Classes
{
    public partial class claTraitement
    {
        // Fonctions - Méthodes
        private bool f_Traiter(claConfiguration p_config)
        {
            // Temporary source columns created in the gamme step when a key destination field has
            // no mapped source column; they stay null otherwise. The finally block removes each
            // non-null one from the source schema. The pairing is by position in the code:
            // o_Operation holds the visual-group column and o_Gamme holds the operation column.
            Colonne o_IDERP = null;
            Colonne o_Ressource = null;
            Colonne o_Operation = null;
            Colonne o_Gamme = null;

            // Mapping links created together with the temporary columns above. Each link is added
            // to p_config.Mappage.Mappages at the same time as its column, and the finally block
            // removes it at the same time, so the configuration never keeps a link whose column is
            // gone.
            claMappageLien o_LienIDERP = null;
            claMappageLien o_LienRessource = null;
            claMappageLien o_LienOperation = null;
            claMappageLien o_LienGamme = null;

            // Report text made of one localized count line per non-empty history type. It is
            // logged line by line on success and inserted in the success message box. When every
            // history is empty it is replaced by a "nothing pending" notice.
            string strDebut;

            // Filled by f_GenereGammeFromRow during the gamme expansion and later handed to
            // f_Traiter_Gamme. It stays null when gammes are inactive, and in that case the gamme
            // step after the deletions is not reached either, because it also requires
            // Gammes.Actif.
            Dictionary<string, claGammeStructure> arrNomGammes = null;

            // Typed views of the environment's history collections, passed to the per-line helpers
            // and to f_Traiter_Ajout_Historique. Each cast assumes the entry stored under a given
            // eTypeHistorique key is of the matching concrete class; otherwise the cast throws and
            // the catch block ends the run.
            claHisto_Tache oHistoTache;
            claHisto_Entites oHistoEntites;
            claHisto_DREF oHistoDREF;
            claHisto_IP oHistoIP;
            claHisto_Liens oHistoLiens;
            claHisto_Gammes oHistoGammes;
            claHisto_Calendriers oHistoCalendriers;

            strDebut = string.Empty;

            // Every event is tested for null before it is raised, so a caller may subscribe to any
            // subset of them. The start event, the progress reset and the first message let a
            // progress display prepare itself before any waiting happens.
            if (Debut_Traitement_Event != null)
            {
                Debut_Traitement_Event();
            }

            if (RAZ_Avancement_Event != null)
            {
                RAZ_Avancement_Event();
            }

            if (Message_Avancement_Event != null)
            {
                Message_Avancement_Event("Initialisation du traitement");
            }

            // blnLockPose records whether this call owns the synchronisation lock, so the finally
            // block only releases a lock that this run placed. It starts false, so leaving during
            // the wait below never removes a lock held by another run.
            Int64 lngNbRows;
            bool blnLockPose = false;

            try
            {
                // The session transaction opened here is committed in one of two places: after the
                // histories have been built on the normal path, or in the catch block after the
                // error has been stored on the session.
                _oApplication.Session_Management.BeginTransaction();

                // f_VerifieLock_Synchro is polled every 30 seconds while a lock is present for
                // this configuration in the destination directory. The deadline is counted from
                // this instant. With a lock that never disappears, the check after roughly the
                // tenth sleep (just over five minutes) finds the limit passed and gives up.
                DateTime datDebutAttente = DateTime.Now;

                while (f_VerifieLock_Synchro(p_config.Numero, p_config.getEnvironnement().Repertoire_Destination) == true)
                {
                    System.Threading.Thread.Sleep(30000);

                    if (DateTime.Now > datDebutAttente.AddMinutes(5))
                    {
                        // On timeout, two localized messages are written both to the application
                        // journal and to the error file of this treatment id. The end event is
                        // then raised and false is returned. The synchronisation lock is not
                        // removed, because blnLockPose is still false.
                        string strT_Lock_Synchro = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40034", "Le traitement de la configuration {0} sur l'environnement {1} a été abandonné car une autre synchro est en cours.", new object[] { p_config.Libelle, _oEnvironnement.Libelle });
                        _oEnvironnement.Application.AjouterJournalApplication(strT_Lock_Synchro);
                        _oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, strT_Lock_Synchro); 

                        string strT_Lock_Synchro_2 = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40035", "AppConnect est déjà en cours d'utilisation.");
                        _oEnvironnement.Application.AjouterJournalApplication(strT_Lock_Synchro_2);
                        _oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, strT_Lock_Synchro_2); 

                        if (Fin_Traitement_Event != null)
                        {
                            Fin_Traitement_Event();
                        }

                        return (false);
                    }
                }

                // Placing the lock can still fail, for example when another run takes it between
                // the last check and this call. The run is then abandoned with the same messages
                // as on timeout.
                if (f_PoseLock_Synchro(p_config.Numero, p_config.getEnvironnement().Repertoire_Destination) == false)
                {
                    _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40034", "Le traitement de la configuration {0} sur l'environnement {1} a été abandonné car une autre synchro est en cours.", new object[] { p_config.Libelle, _oEnvironnement.Libelle }));

                    string strT_Lock_Synchro_2 = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40035", "AppConnect est déjà en cours d'utilisation.");

                    _oEnvironnement.Application.AjouterJournalApplication(strT_Lock_Synchro_2);
                    _oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, strT_Lock_Synchro_2);

                    if (Fin_Traitement_Event != null)
                    {
                        Fin_Traitement_Event();
                    }

                    return (false);
                }

                // From here on, every exit leaves through the finally block, including the early
                // returns and exceptions. While this flag is true, that block removes the lock.
                blnLockPose = true;

                // Stamps the session with the configuration being processed. _blnAvertissement is
                // reset so that a warning raised during an earlier run cannot change the outcome
                // branch chosen at the end of this one.
                _oSessionTraitement.ID_Configuration = p_config.Numero;
                _blnAvertissement = false;

                // The history collection is shared by all helper methods of this class. It is
                // emptied here so that the output file and the counts only reflect what this run
                // produced.
                _colHistoTraitement.Clear();

                // Data is unloaded before being read again, so Lire_Donnees always starts from an
                // empty state. When reading fails, its LastError is logged and written to the
                // error file, and the run ends with false.
                p_config.Decharger_Donnees();

                if (p_config.Lire_Donnees() == false)
                {
                    _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40034", "Le traitement de la configuration {0} sur l'environnement {1} a été abandonné car une autre synchro est en cours.", new object[] { p_config.Libelle, _oEnvironnement.Libelle }));
                    _oEnvironnement.Application.AjouterJournalApplication(p_config.LastError);
                    _oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, p_config.LastError);

                    // On affiche un message pour indiquer que le fichier est déjà ouvert.
                    if ((this.Mode_Interactif == true))
                    {
                        // In interactive mode, the progress display is stopped while the modal
                        // warning is open and restarted afterwards, except in batch mode where no
                        // progress display is driven. The box uses the first open form as owner,
                        // so at least one form must be open when this runs.
                        if (claGlobalInfo.ModeBatch == false)
                        {
                            claAppConnect.Instance().Bag.Progression.Stop();
                        }

                        System.Windows.Forms.MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37242", "Le fichier de sortie est déjà ouvert. Pour exécuter la synchronisation, fermez le fichier dans l'application affectée, sélectionnez l'option de synchronisation souhaitée, puis relancez la synchronisation."), "/!\\ Avertissement", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);

                        if (claGlobalInfo.ModeBatch == false)
                        {
                            claAppConnect.Instance().Bag.Progression.Start();
                        }
                    }

                    if (Fin_Traitement_Event != null)
                    {
                        Fin_Traitement_Event();
                    }

                    return (false);
                }

                p_config.getEnvironnement().Active_Relations();

                // The seven history objects are fetched only now, after the data has been read
                // successfully and the relations of the environment dataset have been activated.
                oHistoTache = (claHisto_Tache)_oEnvironnement.Historiques[eTypeHistorique.Tache];
                oHistoEntites = (claHisto_Entites)_oEnvironnement.Historiques[eTypeHistorique.Entite];
                oHistoDREF = (claHisto_DREF)_oEnvironnement.Historiques[eTypeHistorique.Donnee_Reference];
                oHistoIP = (claHisto_IP)_oEnvironnement.Historiques[eTypeHistorique.Information_Process];
                oHistoLiens = (claHisto_Liens)_oEnvironnement.Historiques[eTypeHistorique.Lien];
                oHistoGammes = (claHisto_Gammes)_oEnvironnement.Historiques[eTypeHistorique.Gamme];
                oHistoCalendriers = (claHisto_Calendriers)_oEnvironnement.Historiques[eTypeHistorique.Calendrier];

                // blnCreationLigne and blnWarningMemorise are reset for each task row.
                // blnProblemeData only ever goes from false to true; together with
                // _blnAvertissement it selects the success, warning or failure report at the end.
                string strException = string.Empty;
                bool blnCreationLigne = false;
                bool blnWarningMemorise = false;
                bool blnProblemeData = false;

                // Row counter used in verbose messages. It only advances when verbose logging is
                // on, so row numbers are meaningful only in the verbose journal.
                lngNbRows = 0;


                // The verbose journal opened here is closed in the finally block under the same
                // Mode_Verbeux test, whatever the outcome.
                if (_oEnvironnement.Application.Mode_Verbeux == true)
                {
                    _oEnvironnement.Application.Ouvrir_JournalVerbeux();
                }

                // Principal and refresh configurations share the task path below. Entity and
                // reference-data configurations use one shorter loop, and calendar configurations
                // use another. Any other type goes straight to the report and output steps with
                // empty histories.
                if (p_config.Type == eTypeConfiguration.Principale || p_config.Type == eTypeConfiguration.Actualisation)
                {
                    // The main source is the one linked as principal. Its table in the environment
                    // dataset is the table walked row by row, unless the gamme step replaces it.
                    claSource oSource = p_config.Sources(p_config.getSourceLieePrincipale().Numero);

                    if (oSource != null)
                    {
                        DataTable oSourceDatatable;
                        DataTable oEnteteTableau;
                        List<claMappageLien> arrLiensOrdered;

                        oSourceDatatable = p_config.getEnvironnement().Dataset.Tables[oSource.NomTableEnvironnement];
                        oEnteteTableau = null;

                        // Task mappings are ordered by the order of their parent group, using 1
                        // when there is no parent, and then by their own order. For example, a
                        // mapping without parent and with Ordre 3 sorts as (1, 3), between (1, 2)
                        // and (2, 1). This list is built before any temporary gamme mapping
                        // exists.
                        arrLiensOrdered = p_config.Mappage.Mappages.OrderBy(o => (o.Destination.Groupe_Parent != null) ? o.Destination.Groupe_Parent.Ordre : 1).ThenBy(o => o.Destination.Ordre).Where(x => x.Destination.Destination == eDestination.Tache).ToList();

                        // Source column names for the key destination fields; an empty string
                        // means the field is not mapped. strNomColQte and the two link names are
                        // filled later from the gamme step or the link settings rather than from
                        // mappings.
                        string strNomColIDERP = string.Empty;
                        string strNomColRessource = string.Empty;
                        string strNomColOperation = string.Empty;
                        string strNomColQte = string.Empty;
                        string strNomColGamme = string.Empty;
                        string strNomColLienDuree = string.Empty;
                        string strNomColLienDestination = string.Empty;
                        string strNomColQteAAjouter = string.Empty;
                        string strNomColPeriode = string.Empty;
                        string strNomColGV = string.Empty;

                        // On récupère les colonnes clé
                        foreach (claMappageLien oLienMappage in arrLiensOrdered)
                        {
                            if (oLienMappage.Destination.Libelle_Champs == "IDERP")
                            {
                                strNomColIDERP = oLienMappage.Source.Libelle;
                            }

                            if (oLienMappage.Destination.Libelle_Champs == "Ressource")
                            {
                                strNomColRessource = oLienMappage.Source.Libelle;
                            }
                            if (oLienMappage.Destination.Libelle_Champs == "TACHE")
                            {
                                strNomColOperation = oLienMappage.Source.Libelle;
                            }

                            if (oLienMappage.Destination.Libelle_Champs == "Gamme")
                            {
                                strNomColGamme = oLienMappage.Source.Libelle;
                            }

                            if (oLienMappage.Destination.Libelle_Champs == "QTE_A_AJOUTER")
                            {
                                strNomColQteAAjouter = oLienMappage.Source.Libelle;
                            }

                            if (oLienMappage.Destination.Libelle_Champs == "PERIODE")
                            {
                                strNomColPeriode = oLienMappage.Source.Libelle;
                            }

                            if (oLienMappage.Destination.Libelle_Champs == "Groupe_Visualisation")
                            {
                                strNomColGV = oLienMappage.Source.Libelle;
                            }
                        }

                        if (_oEnvironnement.Application.Mode_Verbeux == true)
                        {
                            // The row count logged here is that of the loaded table, before any
                            // gamme expansion or stop row is taken into account.
                            _oEnvironnement.Application.AjouterJournalVerbeux("Nombre de lignes dans le fichier - Tache : " + oSourceDatatable.Rows.Count);
                            _oEnvironnement.Application.AjouterJournalVerbeux(Environment.NewLine);
                        }

                        // The stop column marks the end of useful data: in every row loop below,
                        // the first row whose stop cell is empty or blank ends the loop. Without a
                        // stop column the run is refused before any history is built. Because
                        // blnLockPose is already true, the finally block still releases the lock.
                        if (oSource.Colonne_Arret == null || string.IsNullOrWhiteSpace(oSource.Colonne_Arret.Libelle))
                        {
                            _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38630", "Aucune ligne arrêt définie."), false);
                            _oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38630", "Aucune ligne arrêt définie."));

                            if (Fin_Traitement_Event != null)
                            {
                                Fin_Traitement_Event();
                            }

                            return (false);
                        }

                        if (p_config.Gammes.Actif == true)
                        {
                            if (Message_Avancement_Event != null)
                            {
                                Message_Avancement_Event("Interprétation des gammes");
                            }

                            // C'est ici que Gamme intervient directement dans les données.
                            oEnteteTableau = p_config.getEnvironnement().Dataset.Copy().Tables[oSource.NomTableEnvironnement];
                            // Copying the whole dataset and clearing the rows of one of its tables
                            // gives an empty table with the source columns that is detached from
                            // the environment dataset. Generated columns and rows therefore never
                            // alter the loaded data.
                            oEnteteTableau.Rows.Clear();

                            // The capacity is one more than the number of source rows; for
                            // example, 250 rows reserve 251 slots. The dictionary still grows if
                            // more gamme names than that are added.
                            arrNomGammes = new Dictionary<string, claGammeStructure>(oSourceDatatable.Rows.Count + 1);


                            if (!p_config.Gammes.EstValide(p_config.getEnvironnement()))
                            {
                                // On ajoute les colonnes manquantes qui ne seront plus du tout dans la table de destination.
                                if (String.IsNullOrWhiteSpace(strNomColIDERP) == true)
                                {
                                    // When IDERP has no mapped column, a generated column takes
                                    // its place. It is added to the generated table, registered in
                                    // the source schema under the next free order, and linked by a
                                    // new mapping to the dictionary entry returned by Find_IDErp.
                                    // The task helpers can then find it like any mapped column.
                                    oEnteteTableau.Columns.Add("NOM_Champs_Colonne_", typeof(string));

                                    strNomColIDERP = "NOM_Champs_Colonne_";

                                    o_IDERP = new Colonne();
                                    o_IDERP.Libelle = "NOM_Champs_Colonne_";
                                    o_IDERP.Order = oSource.getNextOrder_Colonne();
                                    o_IDERP.Data_Type = typeof(string);

                                    Donnees_Dictionnaire oDDictionnaire = p_config.getEnvironnement().PlanningLier.Find_IDErp();

                                    oSource.SchemaSource.Add(o_IDERP.Order, o_IDERP);

                                    o_LienIDERP = new claMappageLien(oSource.Numero, o_IDERP, oDDictionnaire);
                                    p_config.Mappage.Mappages.Add(o_LienIDERP);
                                }

                                if (String.IsNullOrWhiteSpace(strNomColRessource) == true)
                                {
                                    // Same pattern for the resource column, with Find_Ressource as
                                    // the target. The column is kept in o_Ressource so that the
                                    // finally block can remove it.
                                    oEnteteTableau.Columns.Add("NOM_Champs_Ressource_", typeof(string));

                                    strNomColRessource = "NOM_Champs_Ressource_";

                                    // Obligatoirement la mémoriser pour la suppression.
                                    o_Ressource = new Colonne();
                                    o_Ressource.Libelle = "NOM_Champs_Ressource_";
                                    o_Ressource.Order = oSource.getNextOrder_Colonne();
                                    o_Ressource.Data_Type = typeof(string);

                                    Donnees_Dictionnaire oDDictionnaire = p_config.getEnvironnement().PlanningLier.Find_Ressource();

                                    oSource.SchemaSource.Add(o_Ressource.Order, o_Ressource);

                                    o_LienRessource = new claMappageLien(oSource.Numero, o_Ressource, oDDictionnaire);
                                    p_config.Mappage.Mappages.Add(o_LienRessource);
                                }

                                if (String.IsNullOrWhiteSpace(strNomColGV) == true)
                                {
                                    // Same pattern for the visual-group column, with Find_GV as
                                    // the target. It is stored in o_Operation and o_LienOperation
                                    // for removal.
                                    oEnteteTableau.Columns.Add("NOM_GroupeVisu_Colonne_", typeof(string));

                                    strNomColGV = "NOM_GroupeVisu_Colonne_";

                                    // Obligatoirement la mémoriser pour la suppression.
                                    o_Operation = new Colonne();
                                    o_Operation.Libelle = "NOM_GroupeVisu_Colonne_";
                                    o_Operation.Order = oSource.getNextOrder_Colonne();
                                    o_Operation.Data_Type = typeof(string);

                                    Donnees_Dictionnaire oDDictionnaire = p_config.getEnvironnement().PlanningLier.Find_GV();

                                    oSource.SchemaSource.Add(o_Operation.Order, o_Operation);

                                    o_LienOperation = new claMappageLien(oSource.Numero, o_Operation, oDDictionnaire);
                                    p_config.Mappage.Mappages.Add(o_LienOperation);
                                }

                                if (String.IsNullOrWhiteSpace(strNomColOperation) == true)
                                {
                                    // Same pattern for the operation column, with Find_Operation
                                    // as the target. It is stored in o_Gamme and o_LienGamme for
                                    // removal.
                                    oEnteteTableau.Columns.Add("NOM_Champs_Operation_", typeof(string));

                                    strNomColOperation = "NOM_Champs_Operation_";

                                    // Obligatoirement la mémoriser pour la suppression.
                                    o_Gamme = new Colonne();
                                    o_Gamme.Libelle = "NOM_Champs_Operation_";
                                    o_Gamme.Order = oSource.getNextOrder_Colonne();
                                    o_Gamme.Data_Type = typeof(string);

                                    Donnees_Dictionnaire oDDictionnaire = p_config.getEnvironnement().PlanningLier.Find_Operation();

                                    oSource.SchemaSource.Add(o_Gamme.Order, o_Gamme);

                                    o_LienGamme = new claMappageLien(oSource.Numero, o_Gamme, oDDictionnaire);
                                    p_config.Mappage.Mappages.Add(o_LienGamme);
                                }

                                if (p_config.Liens.Actif == true)
                                {
                                    // With links active, the generated table also receives
                                    // duration and destination columns. Their names are passed to
                                    // f_GenereGammeFromRow to fill, and later to f_Traiter_Liens
                                    // to read.
                                    oEnteteTableau.Columns.Add("NOM_Champs_Duree", typeof(string));
                                    strNomColLienDuree = "NOM_Champs_Duree";

                                    oEnteteTableau.Columns.Add("NOM_Champs_Destination", typeof(string));
                                    strNomColLienDestination = "NOM_Champs_Destination";
                                }

                                // Unlike the other key fields, the gamme column cannot be
                                // generated. Without it the run stops here, and the finally block
                                // still removes the temporary columns and mappings already added.
                                if (String.IsNullOrWhiteSpace(strNomColGamme) == true)
                                {
                                    _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37692", "Aucune colonne gamme trouvée."), false);
                                    _oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37692", "Aucune colonne gamme trouvée."));

                                    if (Fin_Traitement_Event != null)
                                    {
                                        Fin_Traitement_Event();
                                    }

                                    return (false);
                                }

                                // A quantity column is always added in this branch. Its name is
                                // passed both to the expansion and to f_Traiter_Ligne_Taches in
                                // the task loop.
                                oEnteteTableau.Columns.Add("NOM_Champs_Quantite", typeof(string));

                                strNomColQte = "NOM_Champs_Quantite";

                                if (Message_Avancement_Event != null)
                                {
                                    Message_Avancement_Event("Calcul des gammes");
                                }

                                if (RAZ_Avancement_Event != null)
                                {
                                    RAZ_Avancement_Event();
                                }

                                // Progress restarts for the expansion with a maximum of rows + 1,
                                // and advances once per expanded source row.
                                if (Initialise_Maximum_Event != null)
                                {
                                    Initialise_Maximum_Event(oSourceDatatable.Rows.Count + 1);
                                }

                                // Each source row before the stop row is expanded into the rows
                                // returned by f_GenereGammeFromRow. A row is skipped only when its
                                // ignore cell holds exactly "X". Rows are expanded when there is
                                // no ignore column, or when the cell is null or holds any other
                                // value.
                                foreach (DataRow oLigneSource in oSourceDatatable.Rows)
                                {
                                    if (oSource.Colonne_Arret != null && !string.IsNullOrWhiteSpace(oSource.Colonne_Arret.Libelle) && oLigneSource[oSource.Colonne_Arret.Libelle] == DBNull.Value || string.IsNullOrWhiteSpace(oLigneSource[oSource.Colonne_Arret.Libelle].ToString()) == true)
                                    {
                                        // On est dans la ligne d'arret.
                                        break;
                                    }
                                    else
                                    {
                                        if (oSource.Colonne_A_Ignorer == null
                                            || oLigneSource[oSource.Colonne_A_Ignorer.Libelle] == DBNull.Value
                                            || oLigneSource[oSource.Colonne_A_Ignorer.Libelle].ToString() != "X")
                                        {
                                            if (_oEnvironnement.Application.Mode_Verbeux == true)
                                            {
                                                _oEnvironnement.Application.AjouterJournalVerbeux(_oEnvironnement.Bag.Local.GetText(Asy.IdRes, "38160", "La ressource {0} est décochée - Elle n'est pas à traiter.", new object[] { oLigneSource[p_config.Gammes.Nom_Colonne_Racine_IDERP].ToString() }));
                                            }

                                            List<DataRow> arrLignes;

                                            // f_GenereGammeFromRow builds rows for oEnteteTableau
                                            // from one source row, using the column names gathered
                                            // above. It also receives arrNomGammes, which is later
                                            // read by f_Traiter_Gamme.
                                            arrLignes = f_GenereGammeFromRow(p_config, oEnteteTableau, oLigneSource, strNomColIDERP, strNomColRessource, strNomColGamme, strNomColQte, strNomColOperation, strNomColGV, "", strNomColLienDuree, strNomColLienDestination, strNomColQteAAjouter, strNomColPeriode, arrNomGammes);

                                            for (int iRow = 0; iRow < arrLignes.Count; iRow++)
                                            {
                                                DataRow oLigne = arrLignes[iRow];
                                                // Rows are added in the order returned, so the
                                                // generated table keeps the order of the source
                                                // rows, with each source row's expansions next to
                                                // each other.
                                                oEnteteTableau.Rows.Add(oLigne);

                                                if (_oEnvironnement.Application.Mode_Verbeux == true)
                                                {
                                                    _oEnvironnement.Application.AjouterJournalVerbeux(_oEnvironnement.Bag.Local.GetText(Asy.IdRes, "39224", "La ressource {0} a été traitée avec succès.", new object[] { oLigne[strNomColIDERP].ToString() }));
                                                }
                                            }

                                            // Progress advances once per expanded source row, not
                                            // once per generated row.
                                            if (Incremente_Avancement_Event != null)
                                            {
                                                Incremente_Avancement_Event();
                                            }
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // When this branch is taken, no rows are added. The replacement
                                // that follows therefore leaves an empty table for the task loop.
                                if (_oEnvironnement.Application.Mode_Verbeux == true)
                                {
                                    _oEnvironnement.Application.AjouterJournalVerbeux(_oEnvironnement.Bag.Local.GetText(Asy.IdRes, "40950", "Aucune gamme n'a été trouvée."));
                                    _oEnvironnement.Application.AjouterJournalVerbeux(Environment.NewLine);
                                }
                            }


                            // From here on, the task loop, the deletions and the links all read
                            // the generated table instead of the loaded one.
                            oSourceDatatable = oEnteteTableau;

                            if (_oEnvironnement.Application.Mode_Verbeux == true)
                            {
                                _oEnvironnement.Application.AjouterJournalVerbeux("Nombre de lignes dans le fichier - Après la gamme : " + oSourceDatatable.Rows.Count);
                                _oEnvironnement.Application.AjouterJournalVerbeux(Environment.NewLine);
                            }

                            if (p_config.MethodeGamme != null)
                            {
                                bool blnResultat = false;
                                // An optional user method attached to the gamme button receives
                                // the environment, the configuration and the generated table. Only
                                // its return value, cast to bool, decides whether the run
                                // continues; the blnResultat placed in the array is a separate
                                // boxed copy.
                                object[] arrParams = new object[] { _oEnvironnement, p_config, oEnteteTableau, blnResultat };

                                blnResultat = (bool)_oEnvironnement.Compilateur.ExecuteMethode(p_config.MethodeGamme.ID, ref arrParams);

                                if (blnResultat == false)
                                {
                                    _oEnvironnement.Application.AjouterJournalApplication(_oEnvironnement.Bag.Local.GetText(Asy.IdRes, "38638", "La méthode {0} du bouton Gamme ne s'est pas correctement déroulée.", new object[] { p_config.MethodeGamme.Libelle }));

                                    if (Fin_Traitement_Event != null)
                                    {
                                        Fin_Traitement_Event();
                                    }

                                    return (false);
                                }
                            }
                        }
                        else
                        {
                            if (p_config.Liens.Actif == true)
                            {
                                // Without gammes, the duration and destination column names come
                                // straight from the link settings, and remain empty when links are
                                // inactive.
                                strNomColLienDuree = p_config.Liens.Nom_Colonne_Durees;
                                strNomColLienDestination = p_config.Liens.Nom_Colonne_Destinations;
                            }
                        }

                        if (oSource.Colonne_Arret == null || string.IsNullOrWhiteSpace(oSource.Colonne_Arret.Libelle))
                        {
                            _oEnvironnement.Application.AjouterJournalApplication("Aucune ligne arrêt définie.", false);

                            if (Fin_Traitement_Event != null)
                            {
                                Fin_Traitement_Event();
                            }

                            return (false);
                        }

                        if (Message_Avancement_Event != null)
                        {
                            Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "39945", "Interprétation des données", new object[] { }));
                        }

                        // The verbose journal lists the task mappings in processing order, then
                        // the mappings that target process information, entity levels and
                        // reference data, each with the number of the element it points to.
                        if (_oEnvironnement.Application.Mode_Verbeux == true)
                        {
                            _oEnvironnement.Application.AjouterJournalVerbeux(string.Empty);
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37803", "Affichage des mappages :"));
                            _oEnvironnement.Application.AjouterJournalVerbeux(Environment.NewLine);
                            foreach (claMappageLien oLien in arrLiensOrdered)
                            {
                                _oEnvironnement.Application.AjouterJournalVerbeux(oLien.Source.Libelle + "<->" + oLien.Destination.Libelle);
                            }

                            _oEnvironnement.Application.AjouterJournalVerbeux(string.Empty);
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "36293", "Affichage des mappages dans les informations processes :"));
                            _oEnvironnement.Application.AjouterJournalVerbeux(Environment.NewLine);
                            foreach (claMappageLien oLien in p_config.Mappage.Mappages.Where(x => x.Destination.Destination == eDestination.Information_Process).ToList())
                            {
                                _oEnvironnement.Application.AjouterJournalVerbeux(oLien.Source.Libelle + "<->" + oLien.Destination.Libelle + claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "35081", "qui pointe sur l'information process n°") + oLien.Destination.Numero_Element);
                            }

                            _oEnvironnement.Application.AjouterJournalVerbeux(string.Empty);
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40462", "Affichage des mappages dans les niveaux d'entité :"));
                            _oEnvironnement.Application.AjouterJournalVerbeux(Environment.NewLine);
                            foreach (claMappageLien oLien in p_config.Mappage.Mappages.Where(x => x.Destination.Destination == eDestination.Entite).ToList())
                            {
                                _oEnvironnement.Application.AjouterJournalVerbeux(oLien.Source.Libelle + "<->" + oLien.Destination.Libelle + claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40117", "qui pointe sur le niveau d'entité n°") + oLien.Destination.Numero_Element);
                            }

                            _oEnvironnement.Application.AjouterJournalVerbeux(string.Empty);
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "41103", "Affichage des mappages dans les données de référence :"));
                            _oEnvironnement.Application.AjouterJournalVerbeux(Environment.NewLine);
                            foreach (claMappageLien oLien in p_config.Mappage.Mappages.Where(x => x.Destination.Destination == eDestination.Donnees_Reference).ToList())
                            {
                                _oEnvironnement.Application.AjouterJournalVerbeux(oLien.Source.Libelle + "<->" + oLien.Destination.Libelle + claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "39065", "qui pointe sur la donnée de référence n°") + oLien.Destination.Numero_Element);
                            }

                            _oEnvironnement.Application.AjouterJournalVerbeux(string.Empty);
                        }

                        // The IDERP column is required to key task histories. In the gamme
                        // expansion it may have been replaced by the generated column name.
                        // Otherwise it must come from a mapping whose destination field is IDERP.
                        if (String.IsNullOrWhiteSpace(strNomColIDERP) == true)
                        {
                            _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37537", "Erreur lors du traitement de la configuration, la colonne contenant l'IDERP n'a pas pu être trouvée. Interruption du traitement. Veuillez mettre à jour la configuration."), false);
                            _oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37537", "Erreur lors du traitement de la configuration, la colonne contenant l'IDERP n'a pas pu être trouvée. Interruption du traitement. Veuillez mettre à jour la configuration."));

                            if (Fin_Traitement_Event != null)
                            {
                                Fin_Traitement_Event();
                            }

                            return (false);
                        }


                        // Progress is reset for the task loop, with a maximum of one more than the
                        // rows of the table now in use, generated or loaded.
                        if (RAZ_Avancement_Event != null)
                        {
                            RAZ_Avancement_Event();
                        }

                        if (Initialise_Maximum_Event != null)
                        {
                            Initialise_Maximum_Event(oSourceDatatable.Rows.Count + 1);
                        }

                        if (Message_Avancement_Event != null)
                        {
                            Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "34931", "Envoi des modifications", new object[] { }));
                        }


                        if (p_config.Type == eTypeConfiguration.Principale)
                        {
                            /// Etape d'AVANT ! - Liste de toutes les suppressions pour effacer les valeurs déjà en historiques !
                            /// Permet ensuite de correctement les mettre à jour dans les méthodes 'f_Traiter_Suppression_Taches' et 'f_Traiter_Liens'

                            foreach (string strIDERP in _oApplication.Regeneration.getListeSuppressions(_oEnvironnement.Numero))
                            {
                                // Each pending deletion becomes a task history element keyed by
                                // FOOLINK with action Suppression. It also becomes a task entry in
                                // the session, whose before and after states are null and whose
                                // modifications are the element's CSV text with all four ToCSV
                                // flags false.
                                claHistoriqueElement_Tache o_Temp = (claHistoriqueElement_Tache)_colHistoTraitement[eTypeHistorique.Tache].getNewElement();

                                o_Temp.ItemRow["FOOLINK"] = strIDERP;
                                o_Temp.Derniere_Action = eTypeDerniereAction.Suppression;

                                _colHistoTraitement[eTypeHistorique.Tache].Ajouter(o_Temp);

                                WelvoMex.Entity.Tache oTachBDD_ = _oApplication.Session_Management.Ajouter_Tache(_oSessionTraitement, strIDERP);
                                oTachBDD_.Etat_Avant = null;
                                oTachBDD_.Etat_Apres = null;
                                oTachBDD_.Modifications = o_Temp.ToCSV(false, false, false, false);
                            }

                            foreach (claHistoriqueElement_Lien oLienSupp in _oApplication.Regeneration.getListeSuppressionsLiens(_oEnvironnement.Numero))
                            {
                            }

                            // The regeneration histories of tasks and links for this environment
                            // are erased only after the pending deletions have been copied into
                            // this run's history and session.
                            _oApplication.Regeneration.Efface_Historiques_Tache(_oEnvironnement.Numero);
                            _oApplication.Regeneration.Efface_Historique_Lien(_oEnvironnement.Numero);
                        }

                        // Progress advances before the stop test, so the stop row also counts as
                        // one step of the progress bar.
                        foreach (DataRow oLigneSource in oSourceDatatable.Rows)
                        {
                            if (Incremente_Avancement_Event != null)
                            {
                                Incremente_Avancement_Event();
                            }

                            if (_oEnvironnement.Application.Mode_Verbeux == true)
                            {
                                lngNbRows++;

                                _oEnvironnement.Application.AjouterJournalVerbeux(string.Empty);
                                _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "36111", "Manipulation de la ligne {0} :", new object[] { lngNbRows.ToString() }));
                                _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "34762", "Contenu de la ligne :"));


                                // In verbose mode, every column of the row is written as a name
                                // and value pair before the row is processed.
                                for (int iCpt_Col = 0; iCpt_Col < oLigneSource.Table.Columns.Count; iCpt_Col++)
                                {
                                    _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37459", "Colonne {0} : {1}", new object[] { oLigneSource.Table.Columns[iCpt_Col].ColumnName, oLigneSource[oLigneSource.Table.Columns[iCpt_Col].ColumnName].ToString() }));
                                }

                                _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38358", "Fin du contenu de la ligne :"));
                            }


                            // The first row with an empty or blank stop cell ends the loop. Rows
                            // after it are never read, even when they hold data.
                            if ((oSource.Colonne_Arret != null && !string.IsNullOrWhiteSpace(oSource.Colonne_Arret.Libelle) && oLigneSource[oSource.Colonne_Arret.Libelle] == DBNull.Value || string.IsNullOrWhiteSpace(oLigneSource[oSource.Colonne_Arret.Libelle].ToString())) == true)
                            {
                                // On est dans la ligne d'arret.
                                if (_oEnvironnement.Application.Mode_Verbeux == true)
                                {
                                    _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "39430", "C'est la dernière ligne valide car la ligne {0} est la première vide.", new object[] { lngNbRows.ToString() }));
                                }

                                break;
                            }

                            // A new task history element is created for each row and is filled by
                            // the helpers below. The entity, reference-data and
                            // process-information dictionaries are also rebuilt for each row, so
                            // links gathered for one row never carry over to the next.
                            claHistoriqueElement_Tache oHistoTacheTempType = (claHistoriqueElement_Tache)_colHistoTraitement[eTypeHistorique.Tache].getNewElement(); // <=== Celle la est utilisée pour les ajouts

                            Dictionary<Int32, claHistoriqueElement_Entite> arrLstLieNiveau = new Dictionary<int, claHistoriqueElement_Entite>();
                            Dictionary<Tuple<Int32, string>, claHistoriqueElement_DREF> arrLstLieDREF = new Dictionary<Tuple<int, string>, claHistoriqueElement_DREF>();
                            Dictionary<Int32, claHistoriqueElement_IP> arrLstLieIP = new Dictionary<int, claHistoriqueElement_IP > ();

                            blnCreationLigne = false;
                            blnWarningMemorise = false;

                            // A row is ignored only when the ignore column exists, has a name and
                            // its cell holds exactly "X". In that case no helper runs and no
                            // history is created for the row.
                            if (
                                oSource.Colonne_A_Ignorer != null 
                                && !string.IsNullOrWhiteSpace(oSource.Colonne_A_Ignorer.Libelle)
                                && oLigneSource[oSource.Colonne_A_Ignorer.Libelle] != DBNull.Value 
                                && oLigneSource[oSource.Colonne_A_Ignorer.Libelle].ToString() == "X"
                                )
                            {
                                // Cette ligne est décochée en environnement.
                                // On l'ignore !
                                if (_oEnvironnement.Application.Mode_Verbeux == true)
                                {
                                    _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38491", "Ligne ignorée car décochée en environnement {0}.", new object[] { lngNbRows.ToString() }));
                                }
                            }
                            else
                            {
                                // This list uses the same ordering as arrLiensOrdered, but it is
                                // built after the gamme step. It therefore also contains any
                                // temporary mapping added there whose destination is a task.
                                List<claMappageLien> arrLiensOrdonnesLigne = p_config.Mappage.Mappages.OrderBy(o => (o.Destination.Groupe_Parent != null) ? o.Destination.Groupe_Parent.Ordre : 1).ThenBy(o => o.Destination.Ordre).Where(x => x.Destination.Destination == eDestination.Tache).ToList();

                                // Each processed row starts as a modification. The helpers may
                                // record another action on the same element.
                                oHistoTacheTempType.Derniere_Action = eTypeDerniereAction.Modification;

                                if (p_config.Type == eTypeConfiguration.Principale)
                                {

                                    // Only principal configurations run the closing-cancellation
                                    // step. The flags, row number and exception text are passed by
                                    // value, so any change made inside it is not seen by this
                                    // method.
                                    f_Traiter_Annulation_Cloture(p_config,
                                                                 oSource,
                                                                 oLigneSource,
                                                                 blnWarningMemorise,
                                                                 blnCreationLigne,
                                                                 lngNbRows,
                                                                 strNomColIDERP,
                                                                 strException,
                                                                 arrLiensOrdonnesLigne,
                                                                 oHistoTacheTempType,
                                                                 oHistoTache);
                                }

                                // A failed task line marks the run as having a data problem but
                                // does not stop it. The process-information, entity and
                                // reference-data helpers still run for the same row.
                                if (f_Traiter_Ligne_Taches(p_config, oSource, arrLiensOrdonnesLigne, strNomColQte, oLigneSource, oHistoTacheTempType, oHistoTache) == false)
                                {
                                    blnProblemeData = true;
                                }

                                // The process-information helper reads FOOLINK and IDERP from the
                                // element just filled by f_Traiter_Ligne_Taches, so it must stay
                                // after that call. blnCreationLigne is false here, because nothing
                                // in this loop sets it after the reset.
                                f_Traiter_Ligne_IP(p_config, oSource.Numero, oHistoTacheTempType.ItemRow["FOOLINK"].ToString(), oHistoTacheTempType.ItemRow["IDERP"].ToString(), arrLstLieIP, oHistoIP, blnCreationLigne, oLigneSource);
                                f_Traiter_Ligne_Ent(p_config, oSource.Numero, arrLstLieNiveau, oHistoEntites, oLigneSource);
                                f_Traiter_Ligne_DREF(p_config, oSource.Numero, arrLstLieDREF, oHistoDREF, oLigneSource);
                            }
                        }

                        // Histories for tasks, process information, entities and reference data
                        // are pushed in one call after all rows have been read. Links and
                        // calendars are passed as null.
                        f_Traiter_Ajout_Historique(oHistoTache, oHistoIP, oHistoEntites, oHistoDREF, null, null);

                        // These collections are filled by the deletion step and then read by the
                        // link step, so the two steps must keep this order.
                        List<claHistoriqueElement_Lien> arrLiensMemorises = new List<claHistoriqueElement_Lien>();
                        Dictionary<short, claHistoriqueElement_IP> arrIPMemorises = new Dictionary<short, claHistoriqueElement_IP>();

                        if (RAZ_Avancement_Event != null)
                        {
                            RAZ_Avancement_Event();
                        }

                        if (Message_Avancement_Event != null)
                        {
                            Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "34680", "Traitement des suppressions", new object[] { }));
                        }

                        // Missing lines are deleted only for principal configurations whose
                        // cancellation method includes Ligne_supprimee. Because of the else-if,
                        // gamme histories are processed only when that test fails and gammes are
                        // active.
                        if (p_config.Type == eTypeConfiguration.Principale
                            && p_config.Test_Methode_Annulation(eMethode_Annulation.Ligne_supprimee) == true)
                        {
                            if (f_Traiter_Suppression_Taches(p_config, oSourceDatatable, strNomColIDERP, // FOOLINK
                                                             arrLiensMemorises,
                                                             oHistoTache,
                                                             oHistoLiens,
                                                             arrIPMemorises, oHistoIP) == false)
                            {
                                blnProblemeData = true;
                            }
                        }
                        else if (p_config.Type == eTypeConfiguration.Principale
                                 && p_config.Gammes.Actif == true)
                        {
                            if (f_Traiter_Gamme(arrNomGammes, oHistoGammes) == false)
                            {
                                blnProblemeData = true;
                            }
                        }


                        if (Message_Avancement_Event != null)
                        {
                            Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "36243", "Traitement des liens", new object[] { }));
                        }

                        if (p_config.Type == eTypeConfiguration.Principale
                            && p_config.Liens.Actif == true)
                        {
                            // Links are processed only for principal configurations with links
                            // active, using the duration and destination columns chosen in the
                            // gamme step or taken from the link settings.
                            if (f_Traiter_Liens(p_config, oSourceDatatable, oSource, strNomColIDERP, // IDERP
                                            strNomColLienDuree, // Duree
                                             strNomColLienDestination, // Destination
                                           arrLiensMemorises,
                                            oHistoLiens, oHistoTache) == false)
                            {
                                blnProblemeData = true;
                            }
                        }


                        if (p_config.Type == eTypeConfiguration.Principale)
                        {
                            // Regenerations run last for principal configurations, after deletions
                            // and links have updated this run's histories.
                            _oApplication.Regeneration.Traiter_Regenerations(_oEnvironnement.Numero, _oSessionTraitement.ID_Traitement);
                        }
                    }
                }
                else if (p_config.Type == eTypeConfiguration.Entite || p_config.Type == eTypeConfiguration.Donnee_Reference)
                {
                    // Entity and reference-data configurations keep these dictionaries for the
                    // whole loop, so an entry created for one row can be reused by later rows,
                    // unlike the task path where they are rebuilt for each row.
                    Dictionary<Int32, claHistoriqueElement_Entite> arrLstLieNiveau = new Dictionary<int, claHistoriqueElement_Entite>();
                    Dictionary<Tuple<Int32, string>, claHistoriqueElement_DREF> arrLstLieDREF = new Dictionary<Tuple<int, string>, claHistoriqueElement_DREF>();

                    claSource oSource = p_config.Sources(p_config.getSourceLieePrincipale().Numero);

                    DataTable oSourceDatatable = p_config.getEnvironnement().Dataset.Tables[oSource.NomTableEnvironnement];

                    if (RAZ_Avancement_Event != null)
                    {
                        RAZ_Avancement_Event();
                    }

                    if (Initialise_Maximum_Event != null)
                    {
                        Initialise_Maximum_Event(oSourceDatatable.Rows.Count + 1);
                    }

                    if (Message_Avancement_Event != null)
                    {
                        Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "34931", "Envoi des modifications", new object[] { }));
                    }



                    // In this branch, the stop column is checked after progress has been
                    // initialised. A missing stop column ends the run with the end event, and the
                    // lock is released by the finally block.
                    if (oSource.Colonne_Arret == null || string.IsNullOrWhiteSpace(oSource.Colonne_Arret.Libelle))
                    {
                        _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38630", "Aucune ligne arrêt définie."), false);
                        _oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38630", "Aucune ligne arrêt définie."));

                        if (Fin_Traitement_Event != null)
                        {
                            Fin_Traitement_Event();
                        }

                        return (false);
                    }

                    foreach (DataRow oLigneSource in oSourceDatatable.Rows)
                    {
                        if (oLigneSource[oSource.Colonne_Arret.Libelle] == DBNull.Value || string.IsNullOrWhiteSpace(oLigneSource[oSource.Colonne_Arret.Libelle].ToString()) == true)
                        {
                            // On est dans la ligne d'arret.
                            break;
                        }
                        else
                        {
                            // Each row before the stop row is passed to the entity helper and then
                            // to the reference-data helper, and progress advances once per row.
                            f_Traiter_Ligne_Ent(p_config, oSource.Numero, arrLstLieNiveau, oHistoEntites, oLigneSource);
                            f_Traiter_Ligne_DREF(p_config, oSource.Numero, arrLstLieDREF, oHistoDREF, oLigneSource);

                            if (Incremente_Avancement_Event != null)
                            {
                                Incremente_Avancement_Event();
                            }
                        }
                    }

                    // This call passes the tasks, process-information and links histories along
                    // with entities and reference data. Only the calendar history is left null.
                    f_Traiter_Ajout_Historique(oHistoTache, oHistoIP, oHistoEntites, oHistoDREF, oHistoLiens, null);
                }
                else if (p_config.Type == eTypeConfiguration.Calendriers)
                {
                    claSource oSource = p_config.Sources(p_config.getSourceLieePrincipale().Numero);

                    DataTable oSourceDatatable = p_config.getEnvironnement().Dataset.Tables[oSource.NomTableEnvironnement];
                    // Calendar elements are keyed by two strings and a date, with capacity for
                    // rows + 1 entries. f_Traiter_Ligne_Calendrier fills the dictionary while the
                    // rows are read.
                    Dictionary<Tuple<string, string, DateTime>, claHistoriqueElement_Calendrier> arrLstLieCalendrier = new Dictionary<Tuple<string, string, DateTime>, claHistoriqueElement_Calendrier>(oSourceDatatable.Rows.Count + 1);

                    if (RAZ_Avancement_Event != null)
                    {
                        RAZ_Avancement_Event();
                    }

                    if (Initialise_Maximum_Event != null)
                    {
                        Initialise_Maximum_Event(oSourceDatatable.Rows.Count + 1);
                    }

                    if (Message_Avancement_Event != null)
                    {
                        Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "34931", "Envoi des modifications", new object[] { }));
                    }


                    foreach (DataRow oLigneSource in oSourceDatatable.Rows)
                    {
                        if (oLigneSource[oSource.Colonne_Arret.Libelle] == DBNull.Value || string.IsNullOrWhiteSpace(oLigneSource[oSource.Colonne_Arret.Libelle].ToString()) == true)
                        {
                            // On est dans la ligne d'arret.
                            break;
                        }
                        else
                        {
                            f_Traiter_Ligne_Calendrier(p_config, oSource.Numero, arrLstLieCalendrier, oHistoCalendriers, oLigneSource);

                            if (Incremente_Avancement_Event != null)
                            {
                                Incremente_Avancement_Event();
                            }
                        }
                    }

                    // Only the calendar history is pushed for calendar configurations.
                    f_Traiter_Ajout_Historique(null, null, null, null, null, oHistoCalendriers);
                }

                if (Message_Avancement_Event != null)
                {
                    Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38514", "Enregistrement des rapports", new object[] { }));
                }

                // The output is assembled in a fixed order: reference data, entities, tasks,
                // process information, links, calendars. Each history applies the configuration's
                // four creation and deletion filter flags when producing its text.
                StringBuilder strFichierSortie = new StringBuilder(200000);

                strFichierSortie.Append(_colHistoTraitement[eTypeHistorique.Donnee_Reference].ToCSV(p_config.CreationSansErreur, p_config.CreationSansWarning, p_config.SuppressionSansErreur, p_config.SuppressionSansWarning));
                strFichierSortie.Append(_colHistoTraitement[eTypeHistorique.Entite].ToCSV(p_config.CreationSansErreur, p_config.CreationSansWarning, p_config.SuppressionSansErreur, p_config.SuppressionSansWarning));
                strFichierSortie.Append(_colHistoTraitement[eTypeHistorique.Tache].ToCSV(p_config.CreationSansErreur, p_config.CreationSansWarning, p_config.SuppressionSansErreur, p_config.SuppressionSansWarning));
                strFichierSortie.Append(_colHistoTraitement[eTypeHistorique.Information_Process].ToCSV(p_config.CreationSansErreur, p_config.CreationSansWarning, p_config.SuppressionSansErreur, p_config.SuppressionSansWarning));
                strFichierSortie.Append(_colHistoTraitement[eTypeHistorique.Lien].ToCSV(p_config.CreationSansErreur, p_config.CreationSansWarning, p_config.SuppressionSansErreur, p_config.SuppressionSansWarning));
                strFichierSortie.Append(_colHistoTraitement[eTypeHistorique.Calendrier].ToCSV(p_config.CreationSansErreur, p_config.CreationSansWarning, p_config.SuppressionSansErreur, p_config.SuppressionSansWarning));

                bool blnEcritRapport = false;

                { // ind_Bloc - On calcule le compte rendu
                    // Each non-empty history appends one localized count line to strDebut and sets
                    // blnEcritRapport. When all six histories are empty, no output file name is
                    // built.
                    if (_colHistoTraitement[eTypeHistorique.Donnee_Reference].Count > 0)
                    {
                        strDebut += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "34601", "Nombre de Références de données : {0}", new object[] { _colHistoTraitement[eTypeHistorique.Donnee_Reference].Count.ToString() });

                        blnEcritRapport = true;
                    }

                    if (_colHistoTraitement[eTypeHistorique.Entite].Count > 0)
                    {
                        strDebut += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40386", "Nombre de Niveaux d'entité : {0}", new object[] { _colHistoTraitement[eTypeHistorique.Entite].Count.ToString() });
                        blnEcritRapport = true;
                    }

                    if (_colHistoTraitement[eTypeHistorique.Tache].Count > 0)
                    {
                        strDebut += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38395", "Nombre de Taches : {0}", new object[] { _colHistoTraitement[eTypeHistorique.Tache].Count.ToString() });
                        blnEcritRapport = true;
                    }

                    if (_colHistoTraitement[eTypeHistorique.Information_Process].Count > 0)
                    {
                        strDebut += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "36048", "Nombre d'Informations process : {0}", new object[] { _colHistoTraitement[eTypeHistorique.Information_Process].Count.ToString() });
                        blnEcritRapport = true;
                    }

                    if (_colHistoTraitement[eTypeHistorique.Lien].Count > 0)
                    {
                        strDebut += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "36900", "Nombre de Liens : {0}", new object[] { _colHistoTraitement[eTypeHistorique.Lien].Count.ToString() });
                        blnEcritRapport = true;
                    }

                    if (_colHistoTraitement[eTypeHistorique.Calendrier].Count > 0)
                    {
                        strDebut += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40750", "Nombre de calendrier : {0}", new object[] { _colHistoTraitement[eTypeHistorique.Calendrier].Count.ToString() });
                        blnEcritRapport = true;
                    }
                } // ~ind_Bloc - On calcule le compte rendu


                if (Message_Avancement_Event != null)
                {
                    Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37994", "Ecriture du fichier", new object[] { }));
                }

                // The transaction is committed here, before the end event is raised and before any
                // file is written.
                _oApplication.Session_Management.ValideTransaction();

                if (Fin_Traitement_Event != null)
                {
                    Fin_Traitement_Event();
                }

                int i_NumFichier = 0;
                string strNomFichier = string.Empty;

                if (!blnEcritRapport)
                {
                    // When there is nothing to report, strDebut becomes a localized notice and the
                    // session receives an empty file name.
                    strDebut = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37293", "Aucune modification en attente, vérifiez le contenu du fichier ou de vos données puis réesayer.");
                    _oSessionTraitement.Traitement_Fichier = string.Empty;
                }
                else
                {
                    do
                    {
                        // File names are built as "[P] ", an optional timestamp, a space, the
                        // configuration suffix, an optional counter and ".csv". For example, with
                        // the suffix Taches and no timestamp, the first try is "[P]  Taches.csv"
                        // and the next is "[P]  Taches_n°1_.csv". The loop stops at the first name
                        // not already present in the destination directory.
                        strNomFichier = "[P] ";

                        if (p_config.Horodate)
                        {
                            strNomFichier += DateTime.Now.ToString("yyyy MM dd - HH mm ss");
                        }

                        strNomFichier += " " + p_config.SuffixeFichier;

                        if (i_NumFichier > 0)
                        {
                            strNomFichier += "_n°" + i_NumFichier.ToString() + "_";
                        }

                        strNomFichier += ".csv";

                        i_NumFichier++;
                    } while (System.IO.File.Exists(System.IO.Path.Combine( _oEnvironnement.PlanningLier.Repertoire_Destination, strNomFichier)) == true);

                }



                _oSessionTraitement.Traitement_Fichier = strNomFichier;

                _strSortie = strFichierSortie.ToString();

                // The file is written only when the assembled text is not blank, into the
                // planning's destination directory.
                if (!string.IsNullOrWhiteSpace(_strSortie))
                {
                    System.IO.File.WriteAllText(System.IO.Path.Combine(_oEnvironnement.PlanningLier.Repertoire_Destination, strNomFichier), _strSortie);
                }


                // The flag is cleared before the explicit release, so the finally block does not
                // try to remove the lock a second time. A failed release is only logged and does
                // not change the outcome.
                blnLockPose = false;

                if (f_RetireLock_Synchro(p_config.Numero, p_config.getEnvironnement().Repertoire_Destination) == false)
                {
                    // Message à écrire dans les journaux
                    _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "36455", "Le traitement n'a pas pu être marqué comme fini car ce fichier n'existe plus dans le répertoire de traitement du planning."));
                }

                // Success requires both flags to be false. A warning takes precedence over a data
                // problem, and the failure report is used only when blnProblemeData is set without
                // a warning.
                if (blnProblemeData == false && _blnAvertissement == false)
                {
                    _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "41986", "Le traitement de la configuration {0} sur l'environnement {1} s'est déroulé avec succès !", new object[] { p_config.Libelle, _oEnvironnement.Libelle }));
                    // The report is split on line breaks with empty entries dropped, so each count
                    // line becomes its own journal entry.
                    string[] arrRapport = strDebut.Split(new string[] { System.Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);

                    foreach (string strLigne in arrRapport)
                    {
                        _oEnvironnement.Application.AjouterJournalApplication(strLigne);
                    }

                    if (this.Mode_Interactif == true)
                    {
                        string strT_FelicitationsTraitement = string.Empty;

                        strT_FelicitationsTraitement = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37756", "Le traitement s'est déroulé avec succès ! Voici le détail : {0}", new object[] { strDebut });

                        System.Windows.Forms.MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], strT_FelicitationsTraitement, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "42067", "AppConnect > Felications"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
                else if (_blnAvertissement == true)
                {
                    _oEnvironnement.Application.AjouterJournalApplication("Le traitement de la configuration " + p_config.Libelle + " sur l'environnement " + _oEnvironnement.Libelle + " s'est lancé mais avec des soucis. Veuillez parcourir les journaux pour obtenir plus d'informations.");

                    if (this.Mode_Interactif == true)
                    {
                        System.Windows.Forms.MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], "Le traitement s'est déroulé avec des avertissements. Veuillez parcourir les journaux pour obtenir plus d'informations." + System.Environment.NewLine + "Aucune synchronisation ne sera effectuée.", "/!\\ Avertissement", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
                else
                {
                    _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "36462", "Le traitement de la configuration {0} sur l'environnement {1} a échoué ! Veuillez parcourir les journaux pour obtenir plus d'informations.", new object[] { p_config.Libelle, _oEnvironnement.Libelle }));

                    if (this.Mode_Interactif == true)
                    {
                        System.Windows.Forms.MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "35017", "Le traitement a échoué. Veuillez parcourir les journaux pour obtenir plus d'informations."), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "36009", "/!\\ Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
            catch (Exception e)
            {
                if (Fin_Traitement_Event != null)
                {
                    Fin_Traitement_Event();
                }

                // Any exception ends the run. The message goes to the journal, the stack trace
                // goes to the error file of this treatment and also to the journal in verbose
                // mode, and the session is marked in error with the message and trace before the
                // transaction is committed.
                _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "40034", "Le traitement de la configuration {0} sur l'environnement {1} a été abandonné car une autre synchro est en cours.", new object[] { p_config.Libelle, _oEnvironnement.Libelle }));

                _oEnvironnement.Application.AjouterJournalApplication(e.Message);
                _oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, e.StackTrace);

                if (_oEnvironnement.Application.Mode_Verbeux == true)
                {
                    _oEnvironnement.Application.AjouterJournalApplication(e.StackTrace);
                }

                if (this.Mode_Interactif == true)
                {
                    System.Windows.Forms.MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37242", "Le fichier de sortie est déjà ouvert. Pour exécuter la synchronisation, fermez le fichier dans l'application affectée, sélectionnez l'option de synchronisation souhaitée, puis relancez la synchronisation."), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "36009", "/!\\ Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }

                _oSessionTraitement.Traitement_EnErreur = 1;
                _oSessionTraitement.Traitement_Erreur = e.Message + System.Environment.NewLine;
                _oSessionTraitement.Traitement_Erreur += e.StackTrace;
                _oApplication.Session_Management.ValideTransaction();

                if (Fin_Traitement_Event != null)
                {
                    Fin_Traitement_Event();
                }

                return (false);
            }
            finally
            {
                // The temporary columns and mappings from the gamme step are removed whatever the
                // outcome, so the configuration keeps only its own schema and mappings for the
                // next run. Each pair is removed only if its column was created.
                if (o_IDERP != null)
                {
                    p_config.Sources(p_config.getSourceLieePrincipale().Numero).SchemaSource.Remove(o_IDERP);
                    p_config.Mappage.Mappages.Remove(o_LienIDERP);
                }

                if (o_Ressource != null)
                {
                    p_config.Sources(p_config.getSourceLieePrincipale().Numero).SchemaSource.Remove(o_Ressource);
                    p_config.Mappage.Mappages.Remove(o_LienRessource);
                }

                if (o_Gamme != null)
                {
                    p_config.Sources(p_config.getSourceLieePrincipale().Numero).SchemaSource.Remove(o_Gamme);
                    p_config.Mappage.Mappages.Remove(o_LienGamme);
                }

                if (o_Operation != null)
                {
                    p_config.Sources(p_config.getSourceLieePrincipale().Numero).SchemaSource.Remove(o_Operation);
                    p_config.Mappage.Mappages.Remove(o_LienOperation);
                }


                if (_oEnvironnement.Application.Mode_Verbeux == true)
                {
                    _oEnvironnement.Application.Fermer_JournalVerbeux();
                }

                // The lock is released here only when the run left before the normal release, for
                // example after a missing stop column or an exception.
                if (blnLockPose == true)
                {
                    f_RetireLock_Synchro(p_config.Numero, p_config.getEnvironnement().Repertoire_Destination);
                }

                // The environment lock is cleared on every exit, including the early returns made
                // while waiting for the synchronisation lock.
                GetAppConnect().letLockEnvironnement(_oEnvironnement.Numero, false);
            }

            // Reached only when the try block completes normally. True is returned even when the
            // report chose the warning or failure branch; that outcome is conveyed only through
            // the journal and the message box.
            return (true);
        }
    }
}
