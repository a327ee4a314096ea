/*
 * Utilities for the planning application layer. One group runs an export of parameterisable lists
 * on a second planning instance inside a Task, relays that instance's events and, when it reports
 * the end, waits for the task and unsubscribes. Other methods search the configuration for uses of
 * a programmable data formula, build marker colours and patterns for a task, pass messages to the
 * UI through the Message event, and purge or report DataSet errors. The rest write dump and log
 * files under the application-data Errors folder, read and write the linked-environment registry
 * keys, and recalculate calendars and task times.
 */
using Ionic.Zlib;
using Markdig;
using Microsoft.IO;
using Microsoft.VisualBasic;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using CalreVo;
using CalreVo.Controls;


using File = System.IO.File;
using Path = System.IO.Path;


namespace ObvaLio.AppLayer
{
	public partial class ClaAppPlanning : claAppRoot
	{

        /// <summary>
        /// Event delegate signatures used by this class. Delegate_End_Process_Export_Automatique
        /// has no sender parameter, unlike End_Process_Export_AutomatiqueEventHandler.
        /// </summary>
        public delegate void ChargementSemaineEventHandler(object sender, EventCalendrier e);
        public delegate void Debut_AidePlanificationEventHandler(object sender, System.EventArgs e);
        public delegate void End_Process_Export_AutomatiqueEventHandler(object sender);
        public delegate void Delegate_End_Process_Export_Automatique();
        public delegate void Evt_Afficher_Fenetre_AproposEventHandler(object sender, System.EventArgs e);
        public delegate void Evt_Afficher_Selection_ModeAffichageEventHandler(object sender, EventModeAffichage e);
        public delegate void Evt_Fermer_PlanningEventHandler();
        public delegate void Export_Liste_ParametrableEventHandler(string p_strnom);
        public delegate void Fin_AidePlanificationEventHandler(object sender, System.EventArgs e);


        

        /// <summary>
        /// Returns as soon as the task is started. Completion is reported through
        /// End_Process_Export_Automatique, raised from f_End_Process_Export_Parametrable once the
        /// child instance signals its end. p_oCompilateur is passed by ref but is only read here.
        /// </summary>
        public void Lancement_Process_Export_Liste_Parametrables(eModeExportAutomatique p_Mode, ref claCompilateur p_oCompilateur)
        {
            // Kept in a field so the end handler can unsubscribe from the same instance that was
            // subscribed to here. A new call replaces the reference.
            _planningExport = new ClaAppPlanning(this);
            // The child gets the same compiler object instead of building its own.
            _planningExport.Compilateur = p_oCompilateur; //Partage le compiler
            // These three subscriptions make the child's events surface as this instance's events.
            // They are removed together in f_End_Process_Export_Parametrable.
            _planningExport.Export_Liste_Parametrable += new Export_Liste_ParametrableEventHandler(f_Export_Liste_Parametrable);
            _planningExport.Process_Export_Automatique += new Process_Export_AutomatiqueEventHandler(f_Process_Export_Parametrable);
            _planningExport.End_Process_Export_Automatique += new End_Process_Export_AutomatiqueEventHandler(f_End_Process_Export_Parametrable);


            // The task is stored in w_taskExport so the end handler can wait for it and then clear
            // it. The export therefore runs on a thread-pool thread, not on the caller's thread.
            w_taskExport = Task.Run(
               new Action(
                   delegate()
                   {
                      
                       f_Process_Export_Liste_Parametrables(p_Mode, _planningExport);
                   }));
        }

        /// <summary>
        /// Relays a processing step from the child with this instance as sender. Because e is
        /// passed by ref at both levels, a subscriber that replaces e replaces it for the child
        /// too.
        /// </summary>
        private void f_Process_Export_Parametrable(object sender, ref VSProcessingStepEventArgs e)
        {
            this.Process_Export_Automatique?.Invoke(this, ref e);
        }

        /// <summary>
        /// Relays the name reported by the child unchanged.
        /// </summary>
        private void f_Export_Liste_Parametrable(string p_strNom)
        {
            this.Export_Liste_Parametrable?.Invoke(p_strNom);
        }

        /// <summary>
        /// The task body: the child does all the export work for the requested mode.
        /// </summary>
        private void f_Process_Export_Liste_Parametrables(eModeExportAutomatique p_Mode, ClaAppPlanning p_Planning)
        {
            p_Planning.Export_Liste_Parametrables(p_Mode);
        }

        /// <summary>
        /// Does nothing when no task is recorded, so a second end notification after w_taskExport
        /// is cleared is ignored.
        /// </summary>
        private void f_End_Process_Export_Parametrable(object sender)
        {
            if (w_taskExport != null)
            {
                //Attend la fin de la tâche d'export
                while (!w_taskExport.IsCompleted)
                {
                    // Polls every 100 ms until the task reports IsCompleted. This blocks the
                    // thread that raised the end event for that time.
                    Thread.Sleep(100);
                }

                // Subscribers of this instance are told only after the task has completed.
                this.End_Process_Export_Automatique?.Invoke(this);

                // Removal with a newly built delegate works because delegates compare equal by
                // target and method, so this removes the handler added in
                // Lancement_Process_Export_Liste_Parametrables.
                _planningExport.Export_Liste_Parametrable -= new Export_Liste_ParametrableEventHandler(f_Export_Liste_Parametrable);
                _planningExport.Process_Export_Automatique -= new Process_Export_AutomatiqueEventHandler(f_Process_Export_Parametrable);
                _planningExport.End_Process_Export_Automatique -= new End_Process_Export_AutomatiqueEventHandler(f_End_Process_Export_Parametrable);

                // Cleared last, so a later launch starts from a clean state.
                w_taskExport = null;
            }
        }

        /// <summary>
        /// Returns true as soon as one active parameter of type Donnee_Programmable has NumFonction
        /// equal to p_idMethode. Four sources are checked in order, each only if the previous found
        /// nothing: entity configurations 1 to 10, active process-information configurations, the
        /// task keys of the registry, then the resource keys.
        /// </summary>
        public bool Recherche_Utilisation_Formule_Donnee_Programmable(long p_idMethode)
        {
            bool w_blnFind = false;
            ObvaLio.claAppGestionConfigEntite w_oGestionConfigEntite = null;


            // One decoder is reused for every parameter. Each Decode call is followed right away
            // by reads of TypeZone and NumFonction.
            claTypeParamComplexe w_oTypeParamComplexe = new claTypeParamComplexe(0L);
            //Ressource parametre 1 par 1
            for (int w_nNumParam = 1; w_nNumParam <= 10; w_nNumParam++)
            {
                // Factory's boolean result gates the use of the out instance. A configuration
                // number it cannot supply is skipped.
                if (claAppGestionConfigEntite.Factory(this, w_nNumParam, out w_oGestionConfigEntite, false))
                {
                    for (int i = 1; i <= 10; i++)
                    {
                        if(w_oGestionConfigEntite.get_Param_Actif(i))
                        {
                            w_oTypeParamComplexe.Decode(w_oGestionConfigEntite.get_Type_Parametre(i));
                            if(w_oTypeParamComplexe.TypeZone == eNumTypeZone.Donnee_Programmable )
                            {
                                if(w_oTypeParamComplexe.NumFonction == p_idMethode)
                                {
                                    w_blnFind = true;
                                    // This break only leaves the parameter loop. The check after
                                    // it leaves the configuration loop.
                                    break;
                                }
                            }
                        }
                    }
                }
                //Sort de la boucle
                if(w_blnFind)
                {
                    break;
                }
            }
            if(w_blnFind)
            {
                return w_blnFind;
            }

            //Vérification des données informations process
            foreach(ObvaLio.claAppGestionConfigInformationProcess w_oGestionConfigInformationProcess in this.get_Donnee_Informations_Process_Actives())
            {
                // Entries that are null or not loaded are skipped, but every non-null entry is
                // unloaded at the end of its iteration, including the one that matched.
                if(w_oGestionConfigInformationProcess != null && w_oGestionConfigInformationProcess.EstCharger)
                {
                    for (int i = 1; i <= 10; i++)
                    {
                        if (w_oGestionConfigInformationProcess.get_Param_Actif(i))
                        {
                            w_oTypeParamComplexe.Decode(w_oGestionConfigInformationProcess.get_Type_Parametre(i));
                            if (w_oTypeParamComplexe.TypeZone == eNumTypeZone.Donnee_Programmable)
                            {
                                if (w_oTypeParamComplexe.NumFonction == p_idMethode)
                                {
                                    w_blnFind = true;
                                }
                            }
                        }
                    }
                }
                // Unloads each instance created by get_Donnee_Informations_Process_Actives once it
                // has been checked.
                w_oGestionConfigInformationProcess?.Decharger();
                if (w_blnFind)
                {
                    break;
                }
            }


            if (w_blnFind)
            {
                return w_blnFind;
            }

            //Taches parametre 1 par 1
            for (int w_nNumParam = 1; w_nNumParam <= 10; w_nNumParam++)
            {
                eCleSysRegistre_Taches eEnum;
                // The name key index is the parameter number minus one: parameter 1 reads key 0
                // and parameter 10 reads key 9. A parameter with an empty or whitespace name is
                // skipped.
                eEnum = (eCleSysRegistre_Taches)(w_nNumParam - 1);

                if(!string.IsNullOrWhiteSpace((string)this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eEnum)))
                {
                    eCleSysRegistre_Taches eEnumColor;
                    // The type key sits 13 positions after the name key: parameter 1 reads key 13
                    // and parameter 10 reads key 22.
                    eEnumColor = (eCleSysRegistre_Taches)(13 + w_nNumParam - 1);
                    // The registry value is unboxed as long, so it must be stored as a boxed Int64
                    // before the cast to eNumTypeZone.
                    w_oTypeParamComplexe.Decode((eNumTypeZone)(long)this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eEnumColor));
                    if (w_oTypeParamComplexe.TypeZone == eNumTypeZone.Donnee_Programmable)
                    {
                        if (w_oTypeParamComplexe.NumFonction == p_idMethode)
                        {
                            w_blnFind = true;
                        }
                    }
                  }
                //Sort de la boucle
                if(w_blnFind)
                {
                    break;
                }
            }
            if(w_blnFind)
            {
                return w_blnFind;
            }

            //Ressource parametre 1 par 1
            for (int w_nNumParam = 1; w_nNumParam <= 10; w_nNumParam++)
            {
                eCleSysRegistre_Taches eEnum;
                // Here the name key is offset by 6: parameter 1 reads key 6 and parameter 10 reads
                // key 15.
                eEnum = (eCleSysRegistre_Taches)(6 + w_nNumParam - 1);

                if (!string.IsNullOrWhiteSpace(this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eEnum).ToString()))
                {
                    eCleSysRegistre_Ressource eEnumColor;
                    // The type key is offset by 16: parameter 1 reads key 16 and parameter 10
                    // reads key 25.
                    eEnumColor = (eCleSysRegistre_Ressource)(16 + w_nNumParam - 1);
                    w_oTypeParamComplexe.Decode((eNumTypeZone)(long)this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eEnumColor));
                    if (w_oTypeParamComplexe.TypeZone == eNumTypeZone.Donnee_Programmable)
                    {
                        if (w_oTypeParamComplexe.NumFonction == p_idMethode)
                        {
                            w_blnFind = true;
                        }
                    }
                }
                //Sort de la boucle
                if(w_blnFind)
                {
                    break;
                }
            }
            return w_blnFind;
        }

        private struct ChaineTache
        {
            public System.Int32 Entrant;
            public System.Int32 Chainon;
            public System.Int32 Sortant;
        }

        /// <summary>
        /// Value type that groups per-resource scheduling fields. Being a struct, it is copied on
        /// assignment, so a field changed on a copy does not change the original.
        /// </summary>
        private struct TYPE_SURRESSOURCE
        {

            public System.String Key;
            public System.Int32 NbTaches;
            public System.String strCode;
            public System.String strLibelle;
            public System.DateTime m_DateDispo;
            public System.DateTime DateFin;
            public System.Int32[] Ordo;
            public System.Int32 NbDeadLines;
            public System.Int32[] DeadLine;
            public System.Int32 NumDeadLine;
            public System.Int32 NextDeadLine;
            public System.String Calendar;
            public dsTache1.TACHERow TacheRef;
            public System.DateTime DateRef;
            public System.String[] ElementTechInit;
            public System.String[] ElementTech;
            public System.Boolean TransActif;
            public System.Int32[] Started;
            public System.Int32 NbStarted;
            public System.Int32 NumStarted;
            public System.Int32 NextStarted;
            public System.Int32[] Ended;
            public System.Int32 NbEnded;
            public System.Int32 NumEnded;
            public System.Int32 NextEnded;
            public System.DateTime dteFinTerminee;
            public System.DateTime dteFinCommencee;
            public System.DateTime dteFinVerrouillee;

            /// <summary>
            /// Plain wrapper over m_DateDispo with no extra logic. The field and the property
            /// always hold the same value.
            /// </summary>
            public System.DateTime DateDispo
            {
                get
                {
                    return m_DateDispo;
                }
                set
                {
                    m_DateDispo = value;
                }
            }
        }

        /// <summary>
        /// Returns a 10 by 2 array indexed by marker number minus one. Column 0 holds the colour
        /// and column 1 the pattern, for example marker 3 lands in row 2. Markers whose
        /// configuration row never sets them keep 0 and -1. Reading can also write: a task may be
        /// saved when a state asks for technical-element entry.
        /// </summary>
        public object[,] GetCouleursMotifsMarqueurs_ByIdTache(long p_IdTache)
        {

            object[,] w_tabCouleursMotifs = new object[10, 2];
            dsTache1.TACHE_MARQUEURRow w_row;


            // Defaults for every slot: colour 0 and pattern -1. An inactive visible marker changes
            // only the colour, so its pattern stays -1.
            for (int i = 0; i <= 9; i++)
            {
                w_tabCouleursMotifs[i, 0] = 0;
                w_tabCouleursMotifs[i, 1] = -1;
            }

            // An empty filter with a sort on NUM_MARQUEUR returns the current rows in marker
            // order. A NUM_MARQUEUR outside 1 to 10 would index outside the array and throw.
            foreach (dsConfigMarqueur0.CONFIG_MARQUEURRow w_rowConfigMarqueur in _dsConfigMarqueur.CONFIG_MARQUEUR.Select("", _dsConfigMarqueur.CONFIG_MARQUEUR.NUM_MARQUEURColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                //Ne pas utiliser les lignes en cours de suppression ou les entêtes
                if (w_rowConfigMarqueur.RowState != DataRowState.Deleted)
                {
                    claAppGestionTache w_claAppGestionTache = null;
                    claAppGestionTacheMarqueur w_claAppMarqueur = null;
                    bool blnMAJEtat = false;

                    // The task is obtained again through Factory for each configuration row, so
                    // one call loads it once per configured marker.
                    if (claAppGestionTache.Factory(this, p_IdTache, out w_claAppGestionTache, true))
                    {
                        w_claAppMarqueur = w_claAppGestionTache.ColGestionMarqueurs.GetMarqueur(w_rowConfigMarqueur.NUM_MARQUEUR);
                        if (w_claAppMarqueur != null && w_claAppMarqueur.EstCharger)
                        {
                            w_row = w_claAppMarqueur.Enregistrement;

                            // A marker without a record, or one with FLAG_ACTIF false, is shown
                            // only when its configuration makes inactive markers visible.
                            if (w_row == null || w_claAppMarqueur.FLAG_ACTIF == false)
                            {
                                if (w_rowConfigMarqueur.FLAG_INACTIF_VISIBLE)
                                {
                                    w_tabCouleursMotifs[w_rowConfigMarqueur.NUM_MARQUEUR - 1, 0] = w_rowConfigMarqueur.COULEUR_INACTIF;
                                }
                            }
                            else
                            {
                                // A Simple marker uses one fixed colour and pattern. Other types
                                // look up the colour and pattern of the record's current NUM_ETAT.
                                if (w_rowConfigMarqueur.TYPE_MARQUEUR == (int)eTypeMarqueur.Simple)
                                {
                                    w_tabCouleursMotifs[w_rowConfigMarqueur.NUM_MARQUEUR - 1, 0] = w_rowConfigMarqueur.COULEUR_SIMPLE;
                                    w_tabCouleursMotifs[w_rowConfigMarqueur.NUM_MARQUEUR - 1, 1] = w_rowConfigMarqueur.MOTIF_SIMPLE;
                                }
                                else
                                {
                                    //Recupere la couleur de l'etat courant
                                    w_tabCouleursMotifs[w_rowConfigMarqueur.NUM_MARQUEUR - 1, 0] = w_rowConfigMarqueur.get_COULEUR_ETAT(w_row.NUM_ETAT);
                                    w_tabCouleursMotifs[w_rowConfigMarqueur.NUM_MARQUEUR - 1, 1] = w_rowConfigMarqueur.get_MOTIF_ETAT(w_row.NUM_ETAT);

                                    //Saisie en mode elements techniques
                                    if ((Int16)w_rowConfigMarqueur["RECEPTION_ELEMENT_ETAT_" + w_claAppMarqueur.NUM_ETAT.ToString()] == 1 && w_claAppMarqueur.RECEPTION_ELEMENT == 0)
                                    {
                                        // The flag goes on the marker's record. blnMAJEtat makes
                                        // sure the task is saved only when something changed.
                                        w_row.RECEPTION_ELEMENT = 1;
                                        blnMAJEtat = true;
                                    }

                                }


                            }
                        }
                        else if (w_rowConfigMarqueur.FLAG_INACTIF_VISIBLE)
                        {
                            w_tabCouleursMotifs[w_rowConfigMarqueur.NUM_MARQUEUR - 1, 0] = w_rowConfigMarqueur.COULEUR_INACTIF;
                        }

                        // Valider fills a result code through the ref argument, starting at -1.
                        // When it returns false, the row change stays in memory and Enregistrer is
                        // not called.
                        int w_nralVal = -1;
                        if (blnMAJEtat && w_claAppGestionTache.Valider(ref w_nralVal))
                        {
                            w_claAppGestionTache.Enregistrer();
                        }
                    }
                }
            }
            return w_tabCouleursMotifs;
        }

        #region "Gestion des erreurs"

        /// <summary>
        /// The UI answers through the Message event, and the chosen button is read back from
        /// oEvt.eResult after the invocation. With no subscriber, the event object's initial
        /// eResult is returned.
        /// </summary>
        private System.Windows.Forms.DialogResult f_Afficher_Message(string p_Msg, string p_Titre, System.Windows.Forms.MessageBoxButtons p_button, System.Windows.Forms.MessageBoxIcon p_icon)
        {
            EventMessage oEvt = new EventMessage(p_Msg, p_Titre, p_button, p_icon);
            this.Message?.Invoke(this, oEvt);

            return oEvt.eResult;
        }

        /// <summary>
        /// The exception's message becomes the text, p_Description the detail, and a fixed
        /// application title is used. The exception is handed on by ref with the event.
        /// </summary>
        private System.Windows.Forms.DialogResult f_Afficher_Message(string p_Description, ref System.Exception p_Ex, System.Windows.Forms.MessageBoxButtons p_button, System.Windows.Forms.MessageBoxIcon p_icon)
        {
            EventMessage oEvt = new EventMessage(p_Ex.Message, "DirectPlanning 4", p_Description, p_button, p_icon, ref p_Ex);
            this.Message?.Invoke(this, oEvt);

            return oEvt.eResult;
        }

        /// <summary>
        /// Error shortcut: OK button, error icon. The dialog result is discarded.
        /// </summary>
        private void f_Afficher_Message_Erreur(string p_Msg)
        {
            _ = this.f_Afficher_Message(p_Msg, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        private void f_Afficher_Message_Erreur(string p_strDescription, System.Exception p_Ex)
        {
            _ = this.f_Afficher_Message(p_strDescription, ref p_Ex, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Null or empty warnings are ignored. Others are appended to _WarningMsg on a new line, so
        /// warnings from several steps build up in one message.
        /// </summary>
        protected void f_Catch_Warning(string p_new_WarningMsg)
        {
            //Ajouter l'avertissement au message en cours
            if(!string.IsNullOrEmpty(p_new_WarningMsg))
            {
                CalreVo.Kernel.StringTools.ConcatNewLine(ref _WarningMsg, p_new_WarningMsg);
            }
        }

        
        /// <summary>
        /// Does nothing unless the DataSet reports errors. For each table in error, null-error rows
        /// are deleted first, so the duplicate pass sees them as Deleted and skips them.
        /// </summary>
        private void f_purge_doublons_et_null(DataSet p_dsDataSet)
        {
            //Recherche les doublons et les valeurs null
            if(p_dsDataSet.HasErrors)
            {
                foreach(DataTable w_dtDataTable in p_dsDataSet.Tables)
                {
                    if(w_dtDataTable.HasErrors)
                    {
                        this.f_Supprime_Null(w_dtDataTable);
                        this.f_Supprime_Doublons(w_dtDataTable);
                    }
                }
            }
        }

        /// <summary>
        /// For each row whose error text contains "UNIQUE" in any case, it compares the row with
        /// every other error row on the columns flagged in error. When all of those match, the
        /// outer row is deleted and its search stops. Example: rows A and B both carry key 5, A is
        /// visited first and matches B, so A is deleted. When B's turn comes and A is in the
        /// Deleted state, A is skipped and B stays.
        /// </summary>
        private void f_Supprime_Doublons(DataTable p_dtDataTable)
        {
            // GetErrors returns an array, so deleting rows inside the loop does not disturb the
            // enumeration.
            foreach(DataRow w_row in p_dtDataTable.GetErrors())
            {
                if(w_row.RowError.ToUpper().Contains("UNIQUE") && w_row.RowState != DataRowState.Deleted)
                {
                    foreach(DataRow w_row2 in p_dtDataTable.GetErrors())
                    {
                        if(w_row.RowState != DataRowState.Deleted & w_row2.RowState != DataRowState.Deleted)
                        {
                            if(w_row != w_row2)
                            {
                                int w_intDeleteRow = 0;
                                foreach(DataColumn w_column in w_row.GetColumnsInError())
                                {
                                    // Each compared column and both values are written to the
                                    // console as a trace.
                                    Console.WriteLine("Comparaison entre les colonnes " + w_column.ColumnName + " ");
                                    Console.WriteLine(string.Format("Valeur de la colonne sur w_row {0} ", w_row[w_column.ColumnName]));
                                    Console.WriteLine(string.Format("Valeur de la colonne sur w_row2 {0} ", w_row2[w_column.ColumnName]));
                                    if(w_row[w_column.ColumnName].Equals(w_row2[w_column.ColumnName]))
                                    {
                                        w_intDeleteRow++;
                                        Console.WriteLine("Valeur de la colonne " + w_column.ColumnName + " identique détectée");
                                    }
                                }
                                // A row is deleted only if the number of equal columns equals the
                                // number of columns in error.
                                if(w_intDeleteRow == w_row.GetColumnsInError().Count())
                                {
                                    w_row.Delete();
                                    Console.WriteLine("Ligne supprimée");
                                    break;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Deletes every error row whose error text contains "NULL" in any case, and writes each
        /// error text to the console.
        /// </summary>
        private void f_Supprime_Null(DataTable p_dtDataTable)
        {
            foreach(DataRow w_row in p_dtDataTable.GetErrors())
            {
                Console.WriteLine(w_row.RowError.ToUpper());
                if(w_row.RowError.ToUpper().Contains("NULL") && w_row.RowState != DataRowState.Deleted)
                {
                    w_row.Delete();
                }
            }
        }

        /// <summary>
        /// Writes the history manager's XML to a .dmp file in the Errors folder under the user's
        /// application data, named after the current base plus a timestamp.
        /// </summary>
        private void f_Dump_Historique()
        {
            string w_xmlHisto;
            string w_Msgfichier = string.Empty;
            string w_strBase = string.Empty;
            int w_nNumfichier = 1;
            //Récupère la base courante

            w_strBase = (string)this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);

            //Sauvegarde le dump dans le nom de fichier de base et supérieur à un
            w_Msgfichier = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\" + w_strBase + ".Dump_Historique." + DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss") + ".dmp";

            try
            {
                w_xmlHisto = this._oClaGestionHistorique.To_XML();
                if (!Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\"))
                {
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\");
                }

                // On a name clash, a counter is added after the base name and the timestamp is
                // taken again. With base "B" the tries run B.Dump_Historique.<stamp>.dmp, then
                // B_1.Dump_Historique.<stamp>.dmp, then B_2, and so on.
                while (File.Exists(w_Msgfichier))
                {
                    w_Msgfichier = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\" + w_strBase + "_" + w_nNumfichier.ToString() + ".Dump_Historique." + DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss") + ".dmp";
                    w_nNumfichier++;
                }

                File.WriteAllText(w_Msgfichier, w_xmlHisto);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Same naming and retry scheme as f_Dump_Historique. The DataSetName is added to the file
        /// name and the content is DataSet.GetXml.
        /// </summary>
        private void f_Dump_Dataset(DataSet p_Dataset)
        {
            string w_xmlDataset = string.Empty;
            string w_Msgfichier = string.Empty;
            string w_strBase = string.Empty;
            int w_nNumfichier = 1;
            //Récupère la base courante

            w_strBase = (string)this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);

            //Sauvegarde le dump dans le nom de fichier de base et supérieur à un
            w_Msgfichier = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\" + w_strBase + ".Dump_Dataset." + p_Dataset.DataSetName + "." + DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss") + ".dmp";

            try
            {
                w_xmlDataset = p_Dataset.GetXml();
                if (!Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\"))
                {
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\");
                }

                while (File.Exists(w_Msgfichier))
                {
                    w_Msgfichier = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\" + w_strBase + "_" + w_nNumfichier.ToString() + ".Dump_Dataset." + p_Dataset.DataSetName + "." + DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss") + ".dmp";
                    w_nNumfichier++;
                }

                File.WriteAllText(w_Msgfichier, w_xmlDataset);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Same naming and retry scheme, with p_Nom in the name and a .txt extension. The path is
        /// returned even when writing failed, because the catch swallows the error, so the file may
        /// not exist.
        /// </summary>
        private string f_Create_Error_LogFile(string p_Nom, string p_Msg)
        {
            string w_Msgfichier = string.Empty;
            string w_strBase = string.Empty;
            int w_nNumfichier = 1;
            //Récupère la base courante

            w_strBase = (string)this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);

            //Sauvegarde le dump dans le nom de fichier de base et supérieur à un
            w_Msgfichier = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\" + w_strBase + "." + p_Nom + "." + DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss") + ".txt";

            try
            {
                if (!Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\"))
                {
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\");
                }

                while (File.Exists(w_Msgfichier))
                {
                    w_Msgfichier = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\" + w_strBase + "_" + w_nNumfichier.ToString() + "." + p_Nom + "." + DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss") + ".txt";
                    w_nNumfichier++;
                }

                File.WriteAllText(w_Msgfichier, p_Msg);
            }
            catch
            {
            }
            return w_Msgfichier;
        }

        /// <summary>
        /// Deletes files in the Errors folder created more than 15 whole days ago. TimeSpan.Days
        /// truncates, so a file aged 15 days and 23 hours is kept. The first failing delete ends
        /// the pass, since the catch is outside the loop.
        /// </summary>
        private void f_Purge_Dossier_Errors()
        {
            string w_strChemin = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Contoso Labs\\DirectPlanning 4\\Errors\\";
            try
            {
                if (!Directory.Exists(w_strChemin))
                {
                    return;
                }

                DirectoryInfo w_Directory = new DirectoryInfo(w_strChemin);
                foreach (System.IO.FileInfo w_file in w_Directory.GetFiles())
                {
                    if (DateTime.Now.Subtract(w_file.CreationTime).Days > 15)
                    {
                        w_file.Delete();
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// When true, f_Find_Errors_In_Dataset does nothing. It becomes true after one report has
        /// been shown and stays so until reset through this setter.
        /// </summary>
        public bool MsgFindErrorDisplayed
        {
            get
            {
                return _blnMsgFindErrorDisplayed;
            }
            set
            {
                _blnMsgFindErrorDisplayed = value;
            }
        }

        /// <summary>
        /// Runs only in trace mode and only until a report has been shown once. For every table it
        /// lists rows whose primary-key values are null or DBNull, reporting at most one bad key
        /// column per row. Any exception is appended to the report and counts as an error.
        /// </summary>
        public void f_Find_Errors_In_Dataset(DataSet p_ds)
        {
            bool w_blnHaveError = false;
            string w_strMSG = "";
            DataColumn[] w_DataColumns;

            if (claGlobalInfo.ModeTrace == true && _blnMsgFindErrorDisplayed == false)
            {
                this.f_Check_Integrite(ref w_strMSG);
                try
                {
                    w_strMSG = "Dataset.EnforceConstraints = " + p_ds.EnforceConstraints.ToString();
                    foreach (DataTable w_datatable in p_ds.Tables)
                    {
                        w_strMSG += Environment.NewLine;
                        w_strMSG += "List of errors in Dataset " + p_ds.DataSetName + " Table " + w_datatable.TableName + " : ";
                        w_DataColumns = w_datatable.PrimaryKey;
                        foreach (DataRow w_datarow in w_datatable.Rows)
                        {
                            // A deleted row has no Current version, so its key is read from the
                            // Original version. Other rows use Current.
                            if (w_datarow.RowState == System.Data.DataRowState.Deleted)
                            {
                                foreach (var w_datacolumn in w_DataColumns)
                                {
                                    if (w_datarow[w_datacolumn, DataRowVersion.Original] == null)
                                    {
                                        w_strMSG += "Datatable " + w_datatable.TableName + " ==> Datarow {*" + w_datarow.RowState + "*} Key " + w_datacolumn.ColumnName + " !=hing" + Environment.NewLine;
                                        w_blnHaveError = true;
                                        break;
                                    }
                                    if (w_datarow[w_datacolumn, DataRowVersion.Original]  is DBNull)
                                    {
                                        w_strMSG += "Datatable " + w_datatable.TableName + " ==> Datarow {*" + w_datarow.RowState + "*} Key " + w_datacolumn.ColumnName + " is DBNull" + Environment.NewLine;
                                        w_blnHaveError = true;
                                        break;
                                    }
                                }
                            }
                            else
                            {
                                foreach (var w_datacolumn in w_DataColumns)
                                {
                                    if (w_datarow[w_datacolumn, DataRowVersion.Current ] == null)
                                    {
                                        w_strMSG += "Datatable " + w_datatable.TableName + " ==> Datarow {*" + w_datarow.RowState + "*} Key " + w_datacolumn.ColumnName + " !=hing" + Environment.NewLine;
                                        w_blnHaveError = true;
                                        break;
                                    }
                                    if (w_datarow[w_datacolumn, DataRowVersion.Current ] is DBNull)
                                    {
                                        w_strMSG += "Datatable " + w_datatable.TableName + " ==> Datarow {*" + w_datarow.RowState + "*} Key " + w_datacolumn.ColumnName + " is DBNull" + Environment.NewLine;
                                        w_blnHaveError = true;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // An exception ends the scan, but the report built so far is still shown by
                    // the finally block.
                    w_strMSG += Environment.NewLine + ex.Message;
                    w_blnHaveError = true;
                }
                finally
                {
                    if (w_blnHaveError == true)
                    {
                        // Shown as a warning with a localized title. The flag then stops any
                        // further report.
                        this.f_Afficher_Message(w_strMSG, this._oBag.Local.GetText(Asy.Id_Res, "_#0079", "Anomalie détectée", new string[] { }), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        _blnMsgFindErrorDisplayed = true;
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// The same history manager that f_Dump_Historique serializes.
        /// </summary>
        public claAppGestionHistorique Historique { get => this._oClaGestionHistorique;}

        /// <summary>
        /// Relays a close request. The sender and event arguments are not used.
        /// </summary>
        public void  f_Evt_VLS_Fermer_Planning(ref object sender, ref EventArgs e)
        {
            this.Evt_Fermer_Planning?.Invoke();
        }

        /// <summary>
        /// Relays the calendar-loading event with this instance as sender.
        /// </summary>
        public void f_Chargement_Calendrier_Affichage(object sender, EventCalendrier e)
        {
            this.ChargementSemaine?.Invoke(this, e);
        }

        /// <summary>
        /// Once the backup export ends, the exporter is detached from the planning and cancelled
        /// with true, then a full garbage collection is forced.
        /// </summary>
        private void f_FinSauvegardeExport(object sender, System.EventArgs e)
        {
            this._oSauvExport.setPlanning(null);
            this._oSauvExport.Annuler(true);

            System.GC.Collect();
        }

        /// <summary>
        /// Each call builds and loads a new instance for every current CONFIG_DONNEE_REF row, in
        /// ORDRE order, and sets the read-only flag, which defaults to true.
        /// </summary>
        public List<claAppGestionConfigDonneeReference> get_Donnee_Reference_Actives(bool p_LectureSeule = true)
        {
            List<claAppGestionConfigDonneeReference> w_donneesReferenceActives = new List<claAppGestionConfigDonneeReference>();
            foreach (dsDonneesReference.CONFIG_DONNEE_REFRow w_row in _dsDonneesReference.CONFIG_DONNEE_REF.Select("", _dsDonneesReference.CONFIG_DONNEE_REF.ORDREColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                ObvaLio.claAppGestionConfigDonneeReference w_ConfigDonneeReference = new ObvaLio.claAppGestionConfigDonneeReference(this._oBag, this);
                w_ConfigDonneeReference.Charger(w_row.NUM_DONNEE_REF);
                w_ConfigDonneeReference.Lecture_Seule = p_LectureSeule;
                w_donneesReferenceActives.Add(w_ConfigDonneeReference);
            }
            return w_donneesReferenceActives;
        }

        /// <summary>
        /// Factory's result is not checked: the out value is added as is, which is why
        /// Recherche_Utilisation_Formule_Donnee_Programmable tests each entry for null and
        /// EstCharger. The rows come without a sort order, and callers unload the entries they are
        /// done with.
        /// </summary>
        public List<claAppGestionConfigInformationProcess> get_Donnee_Informations_Process_Actives(bool p_LectureSeule = true)
        {
            List<claAppGestionConfigInformationProcess> w_donneesInformationsProcessActives = new List<claAppGestionConfigInformationProcess>();
            foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow w_row in _dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select("", "", DataViewRowState.CurrentRows))
            {
                ObvaLio.claAppGestionConfigInformationProcess w_ConfigInformationProcess;
                claAppGestionConfigInformationProcess.Factory(this,w_row.NUM_INFO_PROCESS, out w_ConfigInformationProcess, false);
                w_donneesInformationsProcessActives.Add(w_ConfigInformationProcess);
            }
            return w_donneesInformationsProcessActives;
        }
        /// <summary>
        /// Returns the stored code only while the linked flag is true, otherwise an empty string.
        /// </summary>
        public string get_Code_Environnement_Lier()
        {
            string w_strCode = string.Empty;
            if ((bool)this.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier))
            {
                w_strCode = this.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier).ToString();
            }

            return w_strCode;
        }

        /// <summary>
        /// The registry value is unboxed as bool, so it must be stored as a boxed Boolean.
        /// </summary>
        public bool Est_Lier_Environnement()
        {
            return (bool)this.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier) == true;
        }

        /// <summary>
        /// True only when linked and the stored code equals p_strCode exactly, using case-sensitive
        /// string equality.
        /// </summary>
        public bool Controle_Liaison_Environnement( string p_strCode)
        {
            if ((bool)this.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier) == true && this.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier).ToString() == p_strCode)
            {
               return true;
            }
            return false;
        }

        /// <summary>
        /// Writes only when not yet linked. If already linked to "A", a call with "B" keeps "A" and
        /// still returns true.
        /// </summary>
        public bool Lier_Environnement(string p_strCode)
        {
            if ((bool)this.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier) == false)
            {
                this.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier, true);
                this.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier, p_strCode);
            }
            return true;
        }

        /// <summary>
        /// Unlinks only when linked to exactly this code. Any other code leaves the registry as it
        /// is, and true is returned either way.
        /// </summary>
        public bool Supprime_Environnement(string p_strCode)
        {
            if ((bool)this.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier) && this.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier).ToString() == p_strCode)
            {
                this.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier, false);
                this.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier, string.Empty);
            }
            return true;
        }

        /// <summary>
        /// Any error while reading or casting the version is swallowed, so an empty string is
        /// returned.
        /// </summary>
        public string getVersion_Planning( )
        {
            string w_strVersion = string.Empty;
            try
            {
                w_strVersion = (string)this.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Software);
            }
            //Lorsqu'il y a une erreur le contenu n'est pas retourné par le client ""
            catch
            {
            }
            return w_strVersion;
        }

        /// <summary>
        /// True only when the licence allows scheduling and no CalculCadenceExpert or
        /// CalculReglageExpert calculation method is defined.
        /// </summary>
        public bool OrdonnancementActif()
        {
            return this._oBag.Licence.Ordonnancement
                && this.MethodesCalculPlanning.FindByType(eTypeMethodeCalcul.CalculCadenceExpert).Count == 0
                && this.MethodesCalculPlanning.FindByType(eTypeMethodeCalcul.CalculReglageExpert).Count == 0;
        }

        public bool AutoriseBesoinsEtRessources()
        {
            if (this.Est_Ouvert == false)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Order matters: calendars are reset, then Chrono is unloaded, loaded and initialised.
        /// Only after that is the current time stored as the last calendar update.
        /// </summary>
        public void Reinitialise_Calendriers()
        {
            this.Calendriers.Initialise();
            this.Chrono.Decharger();
            this.Chrono.Charger();
            this.Chrono.Initialise();
            this.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Calendrier, ecleSysRegistre_Calendrier.Date_Derniere_MAJ, System.DateTime.Now);
        }

        /// <summary>
        /// Recomputes the planned passage and setting times of every loaded task. Unloaded or null
        /// entries still advance the progress counter. With an empty collection the loop never
        /// runs, so the percentage is never divided by zero.
        /// </summary>
        public void Relance_Calcul_Complet()
        {
            Int64 w_lngTotTaches;
            Int64 w_lngCurrPos = 0;

            w_lngTotTaches = this.Collection_Taches.Count;

            //Pour chaque tache :
            foreach (claAppGestionTache w_Tache in this.Collection_Taches.Values)
            {
                if (w_Tache != null && w_Tache.EstCharger)
                {
                    w_Tache.Calcul_Temps_Passage_Prevue(false, -1);
                    w_Tache.Calcul_Temps_Reglage_Prevu(false, -1, 0);
                }
                w_lngCurrPos += 1;
                if (this._oBag.Progression.Visible)
                {
                    // Percentage = position / total * 100, rounded half to even: 3 of 8 gives 37.5
                    // and shows 38. The progress bar is updated only while it is visible.
                    this._oBag.Progression.ModifierProgression1((short)System.Math.Round((double)(w_lngCurrPos / (double)w_lngTotTaches * 100)), this._oBag.Local.GetText(Asy.Id_Res, "_#1354", "Progression en cours ...", new string[] { }));
                }
            }
        }

        /// <summary>
        /// Rows.Clear removes the rows outright rather than marking them Deleted, so the copy
        /// buffers keep no pending changes.
        /// </summary>
        public void ClearCopie()
        {
            _dsCopieTache.TACHE.Rows.Clear();
            _dsCopieTache.TACHE_ELEMENT_TECHNIQUE.Rows.Clear();
            _dsCopieTache.TACHE_MARQUEUR.Rows.Clear();
            _dsCopieLien.LIEN.Rows.Clear();
            _dsCopieTache.TACHE_MEMO.Rows.Clear();
        }
    }

}
