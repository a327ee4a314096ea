namespace WelvoMex.Properties {
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp

= new global::System.Resources.ResourceManager("WelvoMex.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Remplace la propriété CurrentUICulture du thread actuel pour toutes
        ///   les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap action_annuler16 {
            get {
                object obj = ResourceManager.GetObject("action_annuler16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap action_valider16 {
            get {
                object obj = ResourceManager.GetObject("action_valider16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap data_creer16 {
            get {
                object obj = ResourceManager.GetObject("data_creer16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap data_modifier16 {
            get {
                object obj = ResourceManager.GetObject("data_modifier16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap data_supprimer16 {
            get {
                object obj = ResourceManager.GetObject("data_supprimer16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap database16 {
            get {
                object obj = ResourceManager.GetObject("database16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap DirectPlanning16 {
            get {
                object obj = ResourceManager.GetObject("DirectPlanning16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap engrenage16 {
            get {
                object obj = ResourceManager.GetObject("engrenage16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap fichier_importer16 {
            get {
                object obj = ResourceManager.GetObject("fichier_importer16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap fleche_set1_First16 {
            get {
                object obj = ResourceManager.GetObject("fleche_set1_First16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap fleche_set1_Last16 {
            get {
                object obj = ResourceManager.GetObject("fleche_set1_Last16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap fleche_set1_Next16 {
            get {
                object obj = ResourceManager.GetObject("fleche_set1_Next16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap fleche_set1_Prev16 {
            get {
                object obj = ResourceManager.GetObject("fleche_set1_Prev16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap fleche_set3_next16 {
            get {
                object obj = ResourceManager.GetObject("fleche_set3_next16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap fleche_set3_prev16 {
            get {
                object obj = ResourceManager.GetObject("fleche_set3_prev16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap LogoDirectPlanningWeb {
            get {
                object obj = ResourceManager.GetObject("LogoDirectPlanningWeb", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap loupe16 {
            get {
                object obj = ResourceManager.GetObject("loupe16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap loupe161 {
            get {
                object obj = ResourceManager.GetObject("loupe161", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap note16 {
            get {
                object obj = ResourceManager.GetObject("note16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap oeil {
            get {
                object obj = ResourceManager.GetObject("oeil", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée.
        /// </summary>
        internal static string Revision {
            get {
                return ResourceManager.GetString("Revision", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap Warning16 {
            get {
                object obj = ResourceManager.GetObject("Warning16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Recherche une ressource de type System.Drawing.Bitmap localisée.
        /// </summary>
        internal static System.Drawing.Bitmap zoom {
            get {
                object obj = ResourceManager.GetObject("zoom", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        ///   Field names and patterns of the history rows, read by frm_Visualiser_Historiques.
        /// </summary>
        internal static string ACTION => ResourceManager.GetString("ACTION", resourceCulture);
        internal static string CHAMP_COL_ENTITES => ResourceManager.GetString("CHAMP_COL_ENTITES", resourceCulture);
        internal static string CHAMP_COL_IP_INFO => ResourceManager.GetString("CHAMP_COL_IP_INFO", resourceCulture);
        internal static string CHAMP_COL_MARQUEURS => ResourceManager.GetString("CHAMP_COL_MARQUEURS", resourceCulture);
        internal static string CHAMP_COL_PROCESS => ResourceManager.GetString("CHAMP_COL_PROCESS", resourceCulture);
        internal static string CHAMP_INDEX => ResourceManager.GetString("CHAMP_INDEX", resourceCulture);
        internal static string COD_DREF => ResourceManager.GetString("COD_DREF", resourceCulture);
        internal static string COD_ENTITE => ResourceManager.GetString("COD_ENTITE", resourceCulture);
        internal static string COD_TACHE => ResourceManager.GetString("COD_TACHE", resourceCulture);
        internal static string DATE_DEBUT_TRAITEMENT => ResourceManager.GetString("DATE_DEBUT_TRAITEMENT", resourceCulture);
        internal static string DUREE_LIEN => ResourceManager.GetString("DUREE_LIEN", resourceCulture);
        internal static string ETAT_ADD => ResourceManager.GetString("ETAT_ADD", resourceCulture);
        internal static string ETAT_SUP => ResourceManager.GetString("ETAT_SUP", resourceCulture);
        internal static string GET_JSON_DATA => ResourceManager.GetString("GET_JSON_DATA", resourceCulture);
        internal static string ID_DESTINATION => ResourceManager.GetString("ID_DESTINATION", resourceCulture);
        internal static string ID_SOURCE => ResourceManager.GetString("ID_SOURCE", resourceCulture);
        internal static string ID_TRAITEMENT => ResourceManager.GetString("ID_TRAITEMENT", resourceCulture);
        internal static string JSon_IP1 => ResourceManager.GetString("JSon_IP1", resourceCulture);
        internal static string JSon_IP2 => ResourceManager.GetString("JSon_IP2", resourceCulture);
        internal static string MARQ_CONFIRMATION_AUTO => ResourceManager.GetString("MARQ_CONFIRMATION_AUTO", resourceCulture);
        internal static string MARQ_CONFIRMATION_MANUELLE => ResourceManager.GetString("MARQ_CONFIRMATION_MANUELLE", resourceCulture);
        internal static string MARQ_EDITION_MANUELLE => ResourceManager.GetString("MARQ_EDITION_MANUELLE", resourceCulture);
        internal static string NUM_DREF => ResourceManager.GetString("NUM_DREF", resourceCulture);
        internal static string NUM_ENTITE => ResourceManager.GetString("NUM_ENTITE", resourceCulture);
        internal static string NUM_IP => ResourceManager.GetString("NUM_IP", resourceCulture);
        internal static string RESSOURCE => ResourceManager.GetString("RESSOURCE", resourceCulture);

        /// <summary>
        ///   Text keys of frm_Visualiser_Historiques (the form names them with nameof).
        /// </summary>
        internal static string frm_Visualiser_Historiques => ResourceManager.GetString("frm_Visualiser_Historiques", resourceCulture);
        internal static string Form_Title => ResourceManager.GetString("Form_Title", resourceCulture);
        internal static string JSon_Confirmationauto => ResourceManager.GetString("JSon_Confirmationauto", resourceCulture);
        internal static string JSon_Confirmationmanuelle => ResourceManager.GetString("JSon_Confirmationmanuelle", resourceCulture);
        internal static string JSon_Editionmanuelle => ResourceManager.GetString("JSon_Editionmanuelle", resourceCulture);
        internal static string JSon_Entite => ResourceManager.GetString("JSon_Entite", resourceCulture);
        internal static string JSon_Marqueur => ResourceManager.GetString("JSon_Marqueur", resourceCulture);
        internal static string btnFermer_Text => ResourceManager.GetString("btnFermer_Text", resourceCulture);
        internal static string cboEnvironnements_LabelText => ResourceManager.GetString("cboEnvironnements_LabelText", resourceCulture);
        internal static string cboTypeHistorique_LabelText => ResourceManager.GetString("cboTypeHistorique_LabelText", resourceCulture);
        internal static string cmsFiltrer_Text => ResourceManager.GetString("cmsFiltrer_Text", resourceCulture);
        internal static string cmsRegeneOnlyOF_Text => ResourceManager.GetString("cmsRegeneOnlyOF_Text", resourceCulture);
        internal static string cmsRegeneOnlyTache_Text => ResourceManager.GetString("cmsRegeneOnlyTache_Text", resourceCulture);
        internal static string cmsRegene_OF_Text => ResourceManager.GetString("cmsRegene_OF_Text", resourceCulture);
        internal static string cmsRegeneration_Text => ResourceManager.GetString("cmsRegeneration_Text", resourceCulture);
        internal static string grdApres_HeaderText => ResourceManager.GetString("grdApres_HeaderText", resourceCulture);
        internal static string grdAvant_HeaderText => ResourceManager.GetString("grdAvant_HeaderText", resourceCulture);
        internal static string grdChamp_HeaderText => ResourceManager.GetString("grdChamp_HeaderText", resourceCulture);
        internal static string grdModif_HeaderText => ResourceManager.GetString("grdModif_HeaderText", resourceCulture);
        internal static string msgDemandeGlobOFPlaceErreur_Text => ResourceManager.GetString("msgDemandeGlobOFPlaceErreur_Text", resourceCulture);
        internal static string msgDemandeGlobOFPlaceErreur_Title => ResourceManager.GetString("msgDemandeGlobOFPlaceErreur_Title", resourceCulture);
        internal static string msgDemandeGlobOFPlace_Text => ResourceManager.GetString("msgDemandeGlobOFPlace_Text", resourceCulture);
        internal static string msgDemandeGlobOFPlace_Title => ResourceManager.GetString("msgDemandeGlobOFPlace_Title", resourceCulture);
        internal static string msgDemandeGlobTachePlaceErreur_Text => ResourceManager.GetString("msgDemandeGlobTachePlaceErreur_Text", resourceCulture);
        internal static string msgDemandeGlobTachePlaceErreur_Title => ResourceManager.GetString("msgDemandeGlobTachePlaceErreur_Title", resourceCulture);
        internal static string msgDemandeGlobTachePlace_Text => ResourceManager.GetString("msgDemandeGlobTachePlace_Text", resourceCulture);
        internal static string msgDemandeGlobTachePlace_Title => ResourceManager.GetString("msgDemandeGlobTachePlace_Title", resourceCulture);
        internal static string msgDemandeOFPlaceErreur_Text => ResourceManager.GetString("msgDemandeOFPlaceErreur_Text", resourceCulture);
        internal static string msgDemandeOFPlaceErreur_Title => ResourceManager.GetString("msgDemandeOFPlaceErreur_Title", resourceCulture);
        internal static string msgDemandeOFPlace_Text => ResourceManager.GetString("msgDemandeOFPlace_Text", resourceCulture);
        internal static string msgDemandeOFPlace_Title => ResourceManager.GetString("msgDemandeOFPlace_Title", resourceCulture);
        internal static string msgDemandeTachePlaceErreur_Text => ResourceManager.GetString("msgDemandeTachePlaceErreur_Text", resourceCulture);
        internal static string msgDemandeTachePlaceErreur_Title => ResourceManager.GetString("msgDemandeTachePlaceErreur_Title", resourceCulture);
        internal static string msgDemandeTachePlace_Text => ResourceManager.GetString("msgDemandeTachePlace_Text", resourceCulture);
        internal static string msgDemandeTachePlace_Title => ResourceManager.GetString("msgDemandeTachePlace_Title", resourceCulture);
        internal static string txtNbreLignes_DREF_LabelText => ResourceManager.GetString("txtNbreLignes_DREF_LabelText", resourceCulture);
        internal static string txtNbreLignes_Entites_LabelText => ResourceManager.GetString("txtNbreLignes_Entites_LabelText", resourceCulture);
        internal static string txtNbreLignes_IP_LabelText => ResourceManager.GetString("txtNbreLignes_IP_LabelText", resourceCulture);
        internal static string txtNbreLignes_Lien_LabelText => ResourceManager.GetString("txtNbreLignes_Lien_LabelText", resourceCulture);
        internal static string txtNbreLignes_Tache_LabelText => ResourceManager.GetString("txtNbreLignes_Tache_LabelText", resourceCulture);
    }
}
