/*
 * Manages one plugin entry: the PLUGIN row held by the base class, and the plugin object loaded
 * for it, whose type is not known at compile time. The column properties return defaults while no
 * row is loaded, and their setters raise _blnModifier only on a real change. The usual cycle is
 * Charger or Ajouter to get the row and open an edit, then Valider and Enregistrer to commit it,
 * then Decharger to cancel the edit and drop the instance. Enregistrer also loads or clears the
 * instance to follow Actif. The plugin is driven by member names through reflection and dynamic
 * calls. Processing runs either inline or in a Task whose thread is captured so it can be stopped.
 * Results are written back to the row and saved through the same Valider and Enregistrer path.
 * Status writes from both threads go through _Lock.
 */
using System;
using System.Linq;
using System.Threading.Tasks;

using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using System.Data;

using ObvaLio.AppLayer;

namespace ObvaLio
{
    #region DETAIL

    public class claAppGestionPlugin : claAppGestionRoot, IEquatable<claAppGestionPlugin> 
    {
        #region Definition de classe

        #region VARIABLES PRIVEE

        /// <summary>
        /// Interface level of the loaded plugin, 1 unless changed through Version_Interface.
        /// Delai_Maximum_Execution, Suspendre, Reprendre and f_Lance_Traitement call the plugin
        /// only when it is at least 1.
        /// </summary>
        private int _intVersionInterface = 1;
        /// <summary>
        /// Owning collection. f_Supprime_Plugin calls Annuler_Enfant on it, so it must be set, by
        /// the three-argument constructor or ClasseMaitre, before any deletion.
        /// </summary>
        private claAppGestionPluginCollection _oClasseMaitre;

        private eStatutActivationPlugin _StatutActivation;
        private bool _blnEnErreurInitialisation;
        private string _strDescription;
        /// <summary>
        /// Any non-blank text here makes EnErreur true. The constructor presets a "not loaded"
        /// text, and Raffraichir_Statut_Activation and Demarrer_Traitement rewrite it.
        /// </summary>
        private string _strMessage_Erreur_Activation;

        /// <summary>
        /// Plugin object reached only through reflection and dynamic member access. Null until
        /// Charger_Instance receives a non-null object.
        /// </summary>
        private object _Instance;
        /// <summary>
        /// Shared by the two status setters and the PresenceElements handler, so status writes from
        /// the background task and the UI thread do not interleave.
        /// </summary>
        private object _Lock;

        /// <summary>
        /// Background run started by Demarrer_Traitement. It stays null for direct runs and is
        /// reset to null by Arret_Depassement_Delai.
        /// </summary>
        private Task _tskTraitement;
        private bool _blnASupprimer;
        private eStatutTraitementPlugin _StatutTraitement;
        /// <summary>
        /// Set at every start, direct or background, before processing begins.
        /// </summary>
        private DateTime _dteDebut_Traitement;

        /// <summary>
        /// The token from this source is handed to every Task created in Demarrer_Traitement.
        /// </summary>
        private CancellationTokenSource _tokSource;
        private CancellationToken _clsToken;

        /// <summary>
        /// Demarrer_Traitement itself is fine; Implemente_Interface matches this text as a
        /// substring of the instance's interface names to detect level 2.
        /// </summary>
        private const string Interface_N2 = "IDirectPlanningPlugin_V2";

        /// <summary>
        /// Thread that runs the background task, captured in f_Lance_Thread so that f_Arrete_Thread
        /// can act on it.
        /// </summary>
        private Thread _thread;
        #endregion

        #region PROPRIETES

        /// <summary>
        /// Row key, used by Charger through FindByGUID and by Equals. Empty while nothing is
        /// loaded.
        /// </summary>
        public string GUID
        {
            get
            {
                if (_blnCharger)
                {
                    return this.Enregistrement.GUID;
                } else
                {
                    return string.Empty;
                }
            }
        }

        /// <summary>
        /// -1 marks "no row loaded", because a loaded row's order is read straight from the column.
        /// </summary>
        public int Ordre
        {
            get
            {
                if (_blnCharger)
                {
                    return this.Enregistrement.ORDRE;
                } else
                {
                    return -1;
                }
            }
        }

        public eTypePlugin Type
        {
            get
            {
                if (_blnCharger)
                {
                    return (eTypePlugin)this.Enregistrement.TYPE_PLUGIN;
                } else
                {
                    return eTypePlugin.Inconnu;
                }
            }
            // Writes to the row without checking _blnCharger, so a row must exist. Assigning the
            // current value leaves _blnModifier as it is, so Enregistrer then cancels the edit
            // instead of ending it.
            set
            {
                if (this.Enregistrement.TYPE_PLUGIN != (int)value)
                {
                    this.Enregistrement.TYPE_PLUGIN = (sbyte)value;
                    this._blnModifier = true;
                }
            }
        }

        public eDeclencheurPlugin Declencheur
        {
            get
            {
                if (_blnCharger)
                {
                    return (eDeclencheurPlugin)this.Enregistrement.DECLENCHEUR;
                }
                else
                {
                    return eDeclencheurPlugin.Aucun;
                }
            }
            set
            {
                if (this.Enregistrement.DECLENCHEUR != (int)value)
                {
                    this.Enregistrement.DECLENCHEUR = (sbyte)value;
                    this._blnModifier = true;
                }
            }
        }

        public string Libelle
        {
            get
            {
                if (_blnCharger)
                {
                    return this.Enregistrement.LIB_PLUGIN;
                }
                else
                {
                    return string.Empty;
                }
            }
            set
            {
                // null and "" compare equal here, so assigning "" to a null column does not flag a
                // change.
                if ((this.Enregistrement.LIB_PLUGIN ?? "") != (value ?? ""))
                {
                    this.Enregistrement.LIB_PLUGIN = value;
                    this._blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Kept only in memory and never written to the row.
        /// </summary>
        public string Description
        {
            get
            {
                return _strDescription;
            }
            set
            {
                _strDescription = value;
            }
        }

        public string Nom_Fichier
        {
            get
            {
                if (_blnCharger)
                {
                    return this.Enregistrement.NOM_FICHIER;
                } else
                {
                    return string.Empty;
                }
            }
        }

        public string Version
        {
            get
            {
                if (_blnCharger)
                {
                    return this.Enregistrement.VERSION;
                }
                else
                {
                    return string.Empty;
                }
            }
            set
            {
                if ((this.Enregistrement.VERSION ?? "") != (value ?? ""))
                {
                    this.Enregistrement.VERSION = value;
                    this._blnModifier = true;
                }
            }
        }

        public bool Actif
        {
            get
            {
                if (_blnCharger)
                {
                    return this.Enregistrement.FLAG_ACTIF;
                }
                else
                {
                    return false;
                }
            }
            set
            {
                if (this.Enregistrement.FLAG_ACTIF != value)
                {
                    this.Enregistrement.FLAG_ACTIF = value;
                    this._blnModifier = true;
                }
            }
        }

        public string Config
        {
            get
            {
                if (_blnCharger)
                {
                    return this.Enregistrement.CONFIG;
                }
                else
                {
                    return string.Empty;
                }
            }
            set
            {
                if ((this.Enregistrement.CONFIG ?? "") != (value ?? ""))
                {
                    this.Enregistrement.CONFIG = value;
                    this._blnModifier = true;
                }
            }
        }




        public claAppGestionPluginCollection ClasseMaitre
        {
            get
            {
                return _oClasseMaitre;
            }
            set
            {
                _oClasseMaitre = value;
            }
        }

        public object Instance
        {
            get
            {
                return _Instance;
            }
        }

        /// <summary>
        /// Typed view of the base row. It is null after Decharger or f_Supprime_Plugin, and every
        /// setter above then throws.
        /// </summary>
        public dsPlugin.PLUGINRow Enregistrement
        {
            get
            {
                return (dsPlugin.PLUGINRow)_rowDetail;
            }
        }

        public eStatutActivationPlugin StatutActivation
        {
            get
            {
                return _StatutActivation; 
            }
        }

        public eStatutTraitementPlugin StatutTraitement
        {
            get
            {
                return _StatutTraitement;
            }
        }

        public string Message_Erreur_Activation
        {
            get
            {
                return _strMessage_Erreur_Activation;
            }
            set
            {
                _strMessage_Erreur_Activation = value;
            }
        }


        /// <summary>
        /// claGlobalInfo.DATE_NULLE serves as the "no date" value.
        /// </summary>
        public DateTime Date_Derniere_Execution
        {
            get
            {
                if (!this.Enregistrement.IsRESULTAT_DERNIERE_EXENull())
                {
                    return this.Enregistrement.DATE_DERNIERE_EXE;
                } else
                {
                    return claGlobalInfo.DATE_NULLE;
                }
            }
        }

        /// <summary>
        /// No date, or a date equal to DATE_NULLE, gives "". Otherwise code 1 gives the success
        /// text and any other code gives the failure text. f_Lance_Traitement writes 0 for an error
        /// and 2 for a cancellation, so both show the failure text.
        /// </summary>
        public string Texte_Resultat_Derniere_Execution
        {
            get
            {
                if (this.Enregistrement.IsDATE_DERNIERE_EXENull() || this.Enregistrement.DATE_DERNIERE_EXE == claGlobalInfo.DATE_NULLE)
                {
                    return "";
                }
                else
                {
                    if (this.Enregistrement.RESULTAT_DERNIERE_EXE == 1)
                    {
                        return _oBag.Local.GetText(Asy.Id_Res, "_#1516", "Réussie");
                    } else
                    {
                        return _oBag.Local.GetText(Asy.Id_Res, "_#1517", "Echec");
                    }
                }
            }
        }

        /// <summary>
        /// A null column reads as 0, the same code f_Lance_Traitement stores for a failure.
        /// </summary>
        public int Resultat_Derniere_Execution
        {
            get
            {
                if (this.Enregistrement.IsRESULTAT_DERNIERE_EXENull())
                {
                    return 0;
                }
                else
                {
                    return this.Enregistrement.RESULTAT_DERNIERE_EXE;
                }
            }
        }

        public string Message_Derniere_Execution
        {
            get
            {
                if (this.Enregistrement.IsMESSAGE_DERNIERE_EXENull())
                {
                    return string.Empty;
                }
                else
                {
                    return this.Enregistrement.MESSAGE_DERNIERE_EXE;
                }
            }
        }



        /// <summary>
        /// Whitespace-only text counts as no error.
        /// </summary>
        public bool EnErreur
        {
            get
            {
                if (string.IsNullOrWhiteSpace(_strMessage_Erreur_Activation))
                {
                    return false;
                } else
                {
                    return true;
                }
            }
        }

        public bool EnErreurInitialisation
        {
            get
            {
                return _blnEnErreurInitialisation;
            }
            set
            {
                _blnEnErreurInitialisation = value;
            }
        }

        public int Version_Interface
        {
            get
            {
                return _intVersionInterface;
            }
            set
            {
                _intVersionInterface = value;
            }
        }

        public DateTime Date_Debut_Traitement
        {
            get
            {
                return _dteDebut_Traitement;
            }
        }

        /// <summary>
        /// Asks the plugin for Delai_Execution_Maximum. Invoke_Propriete returns null on any
        /// reflection failure. A null, zero or negative answer falls back to 5, and so does an
        /// inactive plugin. For example, an answer of -3 gives 5 and an answer of 30 gives 30.
        /// </summary>
        public int Delai_Maximum_Execution
        {
            get
            {
                int? oRetour;

                if (this.Actif && _intVersionInterface >= 1)
                {
                    oRetour = (int?)this.Invoke_Propriete("Delai_Execution_Maximum");
                    if (!oRetour.HasValue || oRetour.Value <= 0)
                    {
                        oRetour = 5;
                    }
                } else
                {
                    oRetour = 5;
                }

                return oRetour.Value;
            }
        }

        #endregion
        #endregion



        #region Constructeur de classe

        /// <summary>
        /// Both statuses start Indisponible. The error text is preset so a new object reports
        /// EnErreur until Raffraichir_Statut_Activation clears it; it is only preset when the base
        /// holds a bag. _Lock must exist before any status setter runs.
        /// </summary>
        public claAppGestionPlugin(claBag _obag, ClaAppPlanning _oPlanning)
            : base(_obag, _oPlanning)
        {
            _strDescription = string.Empty;
            _StatutActivation = eStatutActivationPlugin.Indisponible;
            _StatutTraitement = eStatutTraitementPlugin.Indisponible;

            if (_oBag != null)
            {
                _strMessage_Erreur_Activation = _oBag.Local.GetText(Asy.Id_Res, "_#1419", "Fichier non trouvé ou non chargé");
            }


            _tokSource = new CancellationTokenSource();
            _clsToken = _tokSource.Token;

            _Lock = new object();

        }


        /// <summary>
        /// Same initialisation as the two-argument constructor, plus the link to the owning
        /// collection needed for deletion.
        /// </summary>
        public claAppGestionPlugin(claBag _obag, ClaAppPlanning _oPlanning, claAppGestionPluginCollection p_ClasseMaitre)
            : this(_obag, _oPlanning)
        {
            this._oClasseMaitre = p_ClasseMaitre;
        }
        #endregion





        #region Implementation des methodes de la classe MERE

        #region Metodes publiques

        /// <summary>
        /// Adding by label alone is not supported and always returns false; the GUID and type
        /// overload is the one that creates rows.
        /// </summary>
        public override bool Ajouter(string p_Libelle)
        {
            //nop
            return false;
        }

        /// <summary>
        /// Refuses when a row is already loaded. The new row is kept with _blnNouveau set, and
        /// Enregistrer appends it to the table through AddPLUGINRow. _blnModifier is forced so the
        /// first Enregistrer ends the edit instead of cancelling it. On failure the message and
        /// title are stored but, unlike Charger, no box is shown.
        /// </summary>
        public bool Ajouter(string p_GUID, eTypePlugin p_Type)
        {
            if (this.Enregistrement != null && this._blnCharger == true)
            {
                return false;
            }

            try
            {
                this._rowDetail = this._oPlanning.dsPlugin.PLUGIN.InitNewRow(p_GUID);
                this.Enregistrement.TYPE_PLUGIN = (sbyte)p_Type;
                this._blnCharger = true;
                this._blnNouveau = true;
                this._blnEdition = true;

                this._blnModifier = true;

                this.f_SauvegardeData();
            }
            catch
            {
                this._strMessage = this._oBag.Local.GetText(Asy.Id_Res, "_#1420", "Impossible de créer le plugin");
                this._strTitre = this._oBag.Local.GetText(Asy.Id_Res, "_#1421", "Contrôle de gestion des plugins");
                return false;
            }

            return true;
        }

        /// <summary>
        /// A null p_Code throws on ToString and ends in the generic load-error box. An unknown GUID
        /// shows its own box and returns false with nothing loaded.
        /// </summary>
        public override bool Charger(object p_Code)
        {
            string strCode = string.Empty;

            try
            {
                strCode = p_Code.ToString();

                this._rowDetail = this._oPlanning.dsPlugin.PLUGIN.FindByGUID(strCode);

                if (this._rowDetail == null)
                {
                    this._strMessage = this._oBag.Local.GetText(Asy.Id_Res, "_#1422", "le plugin n'existe pas.");
                    this._strTitre = this._oBag.Local.GetText(Asy.Id_Res, "_#1421", "Contrôle de gestion des plugins");
                    this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }

                this._blnCharger = true;

                // An edit opens only when the object is writable and the row has no Proposed
                // version. A row already in edit, for example left open by Enregistrer, is not
                // restarted, so its pending values survive.
                if (this.Lecture_Seule == false && this._rowDetail.HasVersion(DataRowVersion.Proposed) == false)
                {
                    this._blnEdition = true;
                    this.Enregistrement.BeginEdit();
                }
                else
                {
                    this._blnEdition = false;
                }

                this.f_SauvegardeData();

            }
            catch
            {
                this._strMessage = this._oBag.Local.GetText(Asy.Id_Res, "_#1620", "Erreur lors du chargement du plugin");
                this._strTitre = this._oBag.Local.GetText(Asy.Id_Res, "_#1421", "Contrôle de gestion des plugins");
                this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        /// <summary>
        /// Returns true when nothing is loaded. With pending changes the user is asked. "No" keeps
        /// the row, the edit and the instance, and returns false so the caller can stop unloading.
        /// </summary>
        public override bool Decharger()
        {
            if (this._blnCharger == false)
            {
                return true;
            }

            if (this.Enregistrement != null && this._blnEdition == true)
            {
                if (this.f_ControleDataModifiees() == true)
                {
                    this._strMessage = this._oBag.Local.GetText(Asy.Id_Res, "_#1423", "le plugin a été modifié, désirez-vous annuler les modifications en cours ?");
                    this._strTitre = this._oBag.Local.GetText(Asy.Id_Res, "_#1421", "Contrôle de gestion des plugins");
                    if (this.f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                    {
                        this.Enregistrement.CancelEdit();
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    this.Enregistrement.CancelEdit();
                }
            }

            // Unhooks the event and stops any processing before the row reference is dropped.
            this.Clear_Instance();

            this._rowDetail = null;
            this._blnCharger = false;
            this._blnValide = false;
            this._blnNouveau = false;

            return true;
        }


        public override bool Dupliquer(object p_Code)
        {
            //nop
            return true;
        }

        /// <summary>
        /// Order matters. Valider must have run, otherwise the user gets the "not validated"
        /// message. A closed edit means nothing to save. Values are then committed with EndEdit, or
        /// discarded with CancelEdit when nothing changed, and only after that is a new row
        /// appended to the table. Finally the instance is reconciled with Actif.
        /// </summary>
        public override bool Enregistrer()
        {
            // Controle de saisie
            if (this._blnValide == false)
            {
                this.f_Message_Objet_Non_Valider();
                return false;
            }

            //test qu'on soi bien en mode edit pour pouvoir enregistrée
            if (this._blnEdition == false)
            {
                return true;
            }

            // Suppression ?
            if (this._blnASupprimer == true)
            {
                this.f_Supprime_Plugin();
                return true;
            }

            // MAJ des valeurs
            if (this._blnModifier == true)
            {
                this.Enregistrement.EndEdit();
            }
            else
            {
                this.Enregistrement.CancelEdit();
            }

            // Ajout dans la table
            if (this._blnNouveau == true)
            {
                this._oPlanning.dsPlugin.PLUGIN.AddPLUGINRow(this.Enregistrement);
                this._blnNouveau = false;
            }

            // gestion de l'instance
            if (this.Actif == true && _Instance == null)
            {
                if (this._oPlanning.Plugins != null)
                {
                    this._oPlanning.Plugins.Recharger_Instance_Plugin(this);
                }

                //mise à jour de l'état
                this.Raffraichir_Statut_Activation();

                // maj des données modifiées 
                this.Enregistrement.EndEdit();

            }
            else if (this.Actif == false && this._Instance != null)
            {
                this.Clear_Instance();
                //mise à jour de l'état
                this.Raffraichir_Statut_Activation();

                //maj des données
                this.Enregistrement.EndEdit();
            }

            // The edit is reopened after saving so the object stays editable. Charger and
            // Decharger expect this open edit.
            this._blnModifier = false;

            // on sauvegarde les modif en cours
            this.f_SauvegardeData();

            // on passe en mode edition pour etre en mode edition pur une nouvelle etude
            this.Enregistrement.BeginEdit();

            return true;
        }

        public override bool Supprimer()
        {
            this.f_Supprime_Plugin();

            return true;
        }


        /// <summary>
        /// Accepts every state: sets return code 1 and the flag that Enregistrer requires.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            p_intCodeRetour = 1;
            this._blnValide = true;

            return true;
        }


        public override bool Annuler()
        {
            return base.Annuler();
        }

        #endregion

        /// <summary>
        /// demande au plugin de s'arreter
        /// </summary>
        /// <param name="p_blnImmediat">arret immediat, oui / non</param>
        public void Arreter_Traitement(bool p_blnImmediat)
        {
            // The plugin is asked to stop only while a background task is Running; a direct run
            // has no task and is not signalled. Errors raised by the plugin are ignored. An
            // immediate stop waits 100 ms, then acts on the thread if the task still runs.
            if (this._Instance != null)
            {
                if (this._tskTraitement != null && this._tskTraitement.Status == TaskStatus.Running)
                {
                    try
                    {
                        Invoke_Methode("Arreter_Traitement", p_blnImmediat);
                    }
                    catch { }

                    if (p_blnImmediat == true)
                    {
                        Thread.Sleep(100);
                        if (_tskTraitement.Status == TaskStatus.Running)
                        {
                            this.f_Arrete_Thread();
                        }
                    }
                }
            }
            // Reached in every case, even with no instance, so processing ends as Pret.
            // Clear_Instance overrides this with Indisponible.
            this.setStatutTraitement(eStatutTraitementPlugin.Pret);
        }

        /// <summary>
        /// Lower-case method, distinct from object.ToString. For GUID "A1" and label "Export" it
        /// gives "A1 - Export".
        /// </summary>
        public string toString()
        {
            return GUID + " - " + Libelle ;
        }



        #region internal

        /// <summary>
        /// efface l'instance du plugin chargé
        /// </summary>
        public void Clear_Instance() 
        {
            // The handler is rebuilt on the same target and method as in Charger_Instance. Removal
            // matches delegates by target and method, so this detaches the one added there.
            if (this._Instance != null) 
            {
                Type tThemeType;
                EventInfo eiEvnt;
                Delegate dlgDelegate;

                //Retrait des delegates evenements
                tThemeType = this._Instance.GetType();
                eiEvnt = tThemeType.GetEvent("PresenceElements");

                dlgDelegate = Delegate.CreateDelegate(eiEvnt.EventHandlerType, this, this.GetType().GetMethod("f_PresenceElements", BindingFlags.Instance | BindingFlags.NonPublic));
                eiEvnt.RemoveEventHandler(this._Instance, dlgDelegate);
            }

            // Stops processing while the instance is still referenced, so the plugin can still
            // receive Arreter_Traitement.
            this.Arreter_Traitement(true);

            this._Instance = null;

            this.setStatutActivation(eStatutActivationPlugin.Indisponible);
            this.setStatutTraitement(eStatutTraitementPlugin.Indisponible);
        }

        /// <summary>
        /// chargement de l'instance du plugin
        /// </summary>
        /// <param name="p_Instance">instance du plugin</param>
        /// <param name="p_NomFichier">nom du fichier plugin</param>
        public void Charger_Instance(object p_Instance, string p_NomFichier)
        {
            // A null instance is treated as an unload. Otherwise the file name is stored only when
            // it differs, with null and "" equal, and the event is hooked.
            if (p_Instance == null) 
            {
                this.Clear_Instance();
            }
            else
            {
                this._Instance = p_Instance;

                if ((this.Enregistrement.NOM_FICHIER ?? "") != (p_NomFichier ?? ""))
                {
                    this.Enregistrement.NOM_FICHIER = p_NomFichier;
                    this._blnModifier = true;
                }

                Type tPlugType;
                EventInfo eiEvnt;
                Delegate dlgDelegate;

                //Ajout des delegates evenements
                tPlugType = this._Instance.GetType();
                eiEvnt = tPlugType.GetEvent("PresenceElements");

                dlgDelegate = Delegate.CreateDelegate(eiEvnt.EventHandlerType, this, this.GetType().GetMethod("f_PresenceElements", BindingFlags.Instance | BindingFlags.NonPublic));
                eiEvnt.AddEventHandler(this._Instance, dlgDelegate);

            }

            // Processing becomes Pret only when activation comes out Pret; otherwise the
            // processing status is left as it was.
            this.Raffraichir_Statut_Activation();

            if (this._StatutActivation == eStatutActivationPlugin.Pret)
            {
                this._StatutTraitement = eStatutTraitementPlugin.Pret;
            }

        }

        /// <summary>
        /// Checked in order: inactive, then no instance, then the init-error flag, then the
        /// plugin's own Statut. The first match sets the status. In the first two branches the file
        /// check only chooses the error text, and the ref argument is a local copy, so this object
        /// is never rebound.
        /// </summary>
        public void Raffraichir_Statut_Activation()
        {
            var oStatut = eStatutActivationPlugin.Indisponible;

            if (this.Actif == false)
            {
                oStatut = eStatutActivationPlugin.Inactif;

                claAppGestionPlugin oPlugin = this;
                if (this._oPlanning.Plugins.Fichier_Existe(ref oPlugin) == true)
                {
                    this._strMessage_Erreur_Activation = string.Empty;
                }
                else
                {
                    this._strMessage_Erreur_Activation = this._oBag.Local.GetText(Asy.Id_Res, "_#1528", "Fichier plugin non trouvé");
                }
            }
            else if (this._Instance == null)
            {
                oStatut = eStatutActivationPlugin.Indisponible;

                claAppGestionPlugin oPlugin = this;
                if (this._oPlanning.Plugins.Fichier_Existe(ref oPlugin) == true)
                {
                    this._strMessage_Erreur_Activation = this._oBag.Local.GetText(Asy.Id_Res, "_#1527", "Fichier plugin non chargé");
                }
                else
                {
                    this._strMessage_Erreur_Activation = this._oBag.Local.GetText(Asy.Id_Res, "_#1528", "Fichier plugin non trouvé");
                }
            }
            else if (_blnEnErreurInitialisation == true)
            {
                oStatut = eStatutActivationPlugin.EnErreurInit;
            }
            else if (((sbyte?)this.Invoke_Propriete("Statut")).HasValue)
            {
                oStatut = (eStatutActivationPlugin)((dynamic)this._Instance).Statut;

                // The enum's default value, 0, is treated as an error, so the plugin's Message
                // becomes the error text; any other value clears it.
                if (oStatut == default(eStatutActivationPlugin))
                {
                    _strMessage_Erreur_Activation = ((dynamic)this._Instance).Message.ToString();
                }
                else
                {
                    _strMessage_Erreur_Activation = string.Empty;
                }

            }
            else
            {
                oStatut = eStatutActivationPlugin.EnErreurInit;
                _strMessage_Erreur_Activation = this._oBag.Local.GetText(Asy.Id_Res, "_#1424", "Instance du plugin en erreur");

            }

            this.setStatutActivation(oStatut);

        }



        /// <summary>
        /// Acts only on a running plugin. The status changes only if the plugin call succeeds; a
        /// failure is swallowed and the status stays EnCours. Reprendre mirrors this, going from
        /// Suspendu back to EnCours.
        /// </summary>
        public void Suspendre()
        {
            if (this.Actif == true && this._intVersionInterface >= 1 && this._StatutTraitement == eStatutTraitementPlugin.EnCours)
            {
                try
                {
                    Invoke_Methode("Suspendre");
                    this.setStatutTraitement(eStatutTraitementPlugin.Suspendu);
                }
                catch { }
            }
        }

        public void Reprendre()
        {
            if (this.Actif == true && this._intVersionInterface >= 1 && this._StatutTraitement == eStatutTraitementPlugin.Suspendu)
            {
                try
                {
                    Invoke_Methode("Reprendre");
                    this.setStatutTraitement(eStatutTraitementPlugin.EnCours);
                }
                catch { }
            }
        }

        /// <summary>
        /// Arrete le thread du plugin
        /// </summary>
        private void f_Arrete_Thread()
        {
            // Acts only on the thread captured by f_Lance_Thread. Afterwards _thread is null until
            // the next background start.
            if (this._thread != null)
            {
                try
                {
                    this._thread.Abort();
                    while (this._thread.IsAlive)
                    {
                        this._thread.Abort();
                    }
                }
                catch { }

                this._thread = null;
            }
        }


        /// <summary>
        /// Arret du plugin en cas de depassement du delai d'execution
        /// </summary>
        public void Arret_Depassement_Delai()
        {
            // Dropping the task reference means Demarrer_Traitement no longer sees a Running task,
            // and Pret lets a new run start.
            this.f_Arrete_Thread();
            this._tskTraitement = null;
            this.setStatutTraitement(eStatutTraitementPlugin.Pret);
        }

        /// <summary>
        /// Test quel methode sera invoqeé
        /// </summary>
        /// <param name="p_NiveauInterface"></param>
        /// <returns></returns>
        public bool Implemente_Interface(int p_NiveauInterface)
        {
            // Requires a loaded instance. Level 1 is true for any instance. Level 2 is true when
            // any implemented interface name contains Interface_N2. Any other level, for example
            // 3, gives false.
            Type[] interfaces = this.Instance.GetType().GetInterfaces();

            switch (p_NiveauInterface)
            {
                case 1:
                    //niveau 1
                    return true;
                case 2:
                    foreach (var t in interfaces)
                    {
                        if (t.Name.Contains(Interface_N2))
                        {
                            return true;
                        }
                    }
                    return false;
                default:
                    return false;
            }
        }

        #region traitements

        /// <summary>
        /// Inactive or not-Pret plugins are skipped silently. A run already in progress, by status
        /// or by Running task, is refused with a message. That message lands in the activation
        /// error text, so EnErreur stays true until the next Raffraichir_Statut_Activation.
        /// </summary>
        public void Demarrer_Traitement(bool p_blnDirect = false)
        {
            if (this.Actif == false)
            {
                return;
            }

            if (this.StatutActivation != eStatutActivationPlugin.Pret)
            {
                return;
            }

            if (this._StatutTraitement == eStatutTraitementPlugin.EnCours)
            {
                _strMessage_Erreur_Activation = this._oBag.Local.GetText(Asy.Id_Res, "_#1425", "Le plugin est déjà en cours de traitement");
                return;
            }

            if (_tskTraitement != null && _tskTraitement.Status == TaskStatus.Running)
            {
                _strMessage_Erreur_Activation = this._oBag.Local.GetText(Asy.Id_Res, "_#1425", "Le plugin est déjà en cours de traitement");
                return;
            }


            this._dteDebut_Traitement = DateTime.Now;

            // Runs synchronously on the caller's thread; _tskTraitement is left untouched.
            if (p_blnDirect == true)
            {
                //execution en direct
                this.f_Lance_Traitement();
                return;
            }

            //execution en tache en arriere plan
            this._tskTraitement = new Task(this.f_Lance_Thread, _clsToken);
            this._tskTraitement.Start();
        }

        private void f_Lance_Thread()
        {
            this._thread = Thread.CurrentThread;
            f_Lance_Traitement();
        }

        private void f_Lance_Traitement()
        {
            // Forced so the Enregistrer at the end commits the result columns with EndEdit instead
            // of cancelling them.
            this._blnModifier = true;
            setStatutTraitement(eStatutTraitementPlugin.EnCours);


            this.Enregistrement.DATE_DERNIERE_EXE = DateTime.Now;
            try
            {
                if (this._intVersionInterface >= 1)
                {
                    // The plugin's TypePlugin selects the argument: value 2 receives
                    // Get_Liste_Taches, any other value receives getTypelisteTache.
                    if ((int)((dynamic)this.Instance).TypePlugin == 2)
                    {
                        this.Invoke_Methode("Demarrer_Traitement", this._oPlanning.Plugins.Get_Liste_Taches());
                    }
                    else
                    {

                        this.Invoke_Methode("Demarrer_Traitement", this._oPlanning.Plugins.getTypelisteTache());

                    }
                    try
                    {
                        // The plugin's Statut becomes the stored result code and its Message the
                        // stored text. If either read fails, code 0 and the exception text are
                        // stored instead.
                        Enregistrement.RESULTAT_DERNIERE_EXE = (short)((dynamic)_Instance).Statut;
                        Enregistrement.MESSAGE_DERNIERE_EXE = ((dynamic)_Instance).Message.ToString();
                    }
                    catch (Exception ex)
                    {
                        Enregistrement.RESULTAT_DERNIERE_EXE = 0;
                        Enregistrement.MESSAGE_DERNIERE_EXE = ex.Message;
                    }
                    try
                    {
                        // Only level-2 plugins return their configuration, which is copied into
                        // CONFIG and saved with the results.
                        if (Implemente_Interface(2))
                        {
                            Enregistrement.CONFIG = Invoke_Propriete("Configuration").ToString();

                        }
                    }
                    catch
                    {

                    }
                }
            }
            catch (AggregateException ex)
            {

                // Each inner exception overwrites the previous one, so the last one decides the
                // stored code: 2 for a cancelled task, otherwise 0.
                foreach (var v in ex.InnerExceptions)
                {
                    if (v is TaskCanceledException)
                    {
                        Enregistrement.RESULTAT_DERNIERE_EXE = 2;
                        Enregistrement.MESSAGE_DERNIERE_EXE = "Task Canceled";
                    }
                    else
                    {
                        Enregistrement.RESULTAT_DERNIERE_EXE = 0;
                        Enregistrement.MESSAGE_DERNIERE_EXE = ex.Message;
                    }
                }
            }
            catch (Exception ex)
            {
                Enregistrement.RESULTAT_DERNIERE_EXE = 0;
                // Exceptions thrown inside the plugin arrive wrapped in TargetInvocationException,
                // so the inner message is the one stored.
                Enregistrement.MESSAGE_DERNIERE_EXE = (ex is TargetInvocationException && ex.InnerException != null) ? ex.InnerException.Message : ex.Message;
            }

            // on sauvegarde les resultats
            int intErr = -1;

            // Valider always succeeds, so the results go through the normal save path. For a
            // background run this happens on the task's thread.
            if (this.Valider(ref intErr) == true)
            {
                this.Enregistrer();
            }


            setStatutTraitement(eStatutTraitementPlugin.Pret);
        }

        #endregion



        #region private
        /// <summary>
        /// Met à jour le statut d'activation du plugin
        /// </summary>
        /// <param name="p_Statut"></param>
        public void setStatutActivation(eStatutActivationPlugin p_Statut)
        {
            // Public, although grouped with private members, so callers outside the class can set
            // the activation status under the lock.
            lock (this._Lock)
            {
                this._StatutActivation = p_Statut;
            }
        }

        /// <summary>
        /// Met à jour le statut du traitement en cours
        /// </summary>
        /// <param name="p_Statut"></param>
        private void setStatutTraitement(eStatutTraitementPlugin p_Statut)
        {
            lock (this._Lock)
            {
                this._StatutTraitement = p_Statut;
            }
        }

        [Obfuscation(Exclude = true)]
        private void f_Traiter_Retour_Elements()
        {
            //on sort car plus traité dans DP3
            return;

        }

        #region evenements

        /// <summary>
        /// Bound by name through reflection in Charger_Instance and Clear_Instance, so its name and
        /// its (object, EventArgs) signature must not change. After taking the lock it shows an
        /// information box titled with the GUID.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private void f_PresenceElements(object sender, EventArgs e) 
        {
            lock (this._Lock)
            {
                this.f_Traiter_Retour_Elements();
            }
            
            this._strMessage = "Evenement presence éléments";
            this._strTitre = "Plugin : " + GUID;
            this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        #endregion

        #region Invocations methodes

        /// <summary>
        /// Copies the arguments into a fresh array. With no arguments it passes one null, so the
        /// lookup targets a public one-parameter method; Suspendre and Reprendre calls rely on
        /// this. Exceptions propagate to the caller.
        /// </summary>
        private void Invoke_Methode(string p_strMethode, params object[] p_Params)
        {
            object[] oParams = new object[0];

            if (p_Params != null && p_Params.Length > 0)
            {
                oParams = (object[])Array.CreateInstance(typeof(object), p_Params.Length);

                for (int i = 0; i <= p_Params.Length - 1; i++)
                {
                    oParams[i] = p_Params[i];
                }
            }
            else
            {
                oParams = (object[])Array.CreateInstance(typeof(object), 1);
                oParams[0] = null;
            }
            this.Instance.GetType().InvokeMember(p_strMethode, BindingFlags.InvokeMethod | BindingFlags.Instance | BindingFlags.Public, null, this.Instance, oParams);
        }

        /// <summary>
        /// Reads a public instance property by name. Any exception, including a missing property or
        /// a null Instance, gives null, which every caller treats as "not provided".
        /// </summary>
        private object Invoke_Propriete(string p_strMethode, params object[] p_Params)
        {
            object[] Params = new object[0];
            object oRetour = null;

            try
            {

                if (p_Params != null && p_Params.Length > 0)
                {
                    Params = (object[])Array.CreateInstance(typeof(object), p_Params.Length);

                    for (int i = 0; i <= p_Params.Length - 1; i++)
                    {
                        Params[i] = p_Params[i];
                    }
                }
                else
                {
                    Params = null;
                }

                oRetour = Instance.GetType().InvokeMember(p_strMethode, BindingFlags.GetProperty | BindingFlags.Instance | BindingFlags.Public, null, Instance, null);
            }
            catch
            {
                //nop
            }

            return oRetour;
        }
        #endregion

        /// <summary>
        /// Flags are cleared first, then the owner is told. A stored row is marked deleted in its
        /// table. A new row was never added, so it is only dropped. Requires ClasseMaitre to be
        /// set.
        /// </summary>
        private void f_Supprime_Plugin()
        {
            this._blnCharger = false;
            this._blnEdition = false;

            // on supprime l'instance du plugin

            this.ClasseMaitre.Annuler_Enfant(this);

            if (!this._blnNouveau)
            {
                // Si ce n'est pas un nouveau on le supprime quand meme
                this._rowDetail.Delete();
            }

            this._blnNouveau = false;
            this._rowDetail = null;
        }
        #endregion
        #endregion
        #endregion

        #region IEquatable<claAppGestionPlugin> Members



        /// <summary>
        /// Compares GUIDs only, with null equal to "". Two unloaded plugins both have an empty GUID
        /// and therefore compare equal.
        /// </summary>
        public bool Equals(claAppGestionPlugin other)
        {
            if ((this.GUID ?? "") == (other.GUID ?? ""))
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        #endregion
    }
    #endregion
}
