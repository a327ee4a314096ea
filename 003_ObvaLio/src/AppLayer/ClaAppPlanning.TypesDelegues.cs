using ObvaLio.DataLayer;
using System;
using System.Data.SqlClient;
using System.Globalization;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {
        #region Déclaration des variables
        //strucure équivalente à la classe clSurTache => attention les décalration sont ici publique
        private struct TYPE_SURTACHE
        {
            /// <summary>
            /// Being a struct, an assignment copies every field, but RowTache and the arrays below
            /// remain shared references, so changing an array element through one copy is seen
            /// through the other. A default instance holds null arrays, false flags, zero counts
            /// and DateTime.MinValue dates.
            /// </summary>
            public long IdXgantt; 					// identifiant tache gantt
            public dsTache1.TACHERow RowTache;            // lien avec la ligne tache
            public int Ressource;
            public string Calendar;
            public System.DateTime ReleaseTime;
            public System.DateTime ReleaseTimeAtraiter;
            public System.DateTime ReleaseTim2;					// date de sortie autre date
            public System.DateTime ReleaseTime_Limite;
            public System.DateTime DueDate_Limite;
            public System.DateTime ReleaseTim2Init;

            public System.DateTime DateDebutInit;		// date debut initiale
            public System.DateTime DateDebutTacheInit; // Date debut des tache
            public System.DateTime DateFinInit;// Date de fin 
            public int DureeInit;					// durée initiale
            public int DureePassage;				// durée passage
            public int DureeReglage;				// durée réglage
            public int DureeReglageInit;			// durée reglage initiale
            public System.DateTime DateDebut;		// date début planifier
            public System.DateTime DateDebutTache; // Date debut des tache
            public System.DateTime DateFin;			// date fin planifier
            public int Duree;						// durée planifier
            public int DureeMontage;				// durée montage
            public int DureeMontageInit;			// durée montage initiale

            public bool Verrouillee;				// actif si verrouillé
            public bool TestDeadLine;				// actif si régle de deadline
            public System.DateTime DeadLine;		// valeur de la deadline
            public int VerrouDeadline;				// action pour le non respect des deadline

            public string[] ElementTech;			// element technique
            public int NumPred;						// ID du premier lien P
            public int NumSucc;						// ID du premier lien S

            public int NbPredecesseurs;				// nombre de liens
            public int[] Predecesseur;				// liste des taches précédentes 
            public int[] DureeLienP;				// liste des durées entre les liens

            public int NbPred;						// nombre de liens
            public int NbSuccesseurs;				// nombre de liens
            public int[] Successeur;				// liste des taches suivantes 
            public int[] DureeLienS;				// liste des durées entre les liens
            public int NbSucc;						// nombre de liens

            public bool DispoMachine;

            public int Position;					// position de passage à l'ordonnancement
            public int CouleurMontage;				// Couleur de la tâche pour les file
            public int CouleurMontageInitiale;

            public bool Cycle;						// utilisé par le test des cycles

            public System.DateTime DueDate;
            public bool TestDueDate;

            public System.DateTime dateDebutPlusTard;				// la date de debut la plus tard qu on a
            public System.DateTime dateFinPlusTard;					// la date de fin la plus tard qu on a

            public bool Commencer;
            public bool Terminer;
            public Boolean blnAlerte;
            public Boolean blnDeverrouiller;
            public int TacheSuivante;
            //contient le meilleur identifiant méthode de réglage sur un poste, si la durée de montage est paramétrée à 0
            public int idMethodeReglage;
            public bool blnAjouterFileTache;
            public bool blChangementVerrou;
            public bool blnDeplanifier;
        }
        #endregion

        public delegate void Fin_Chargement_DataSetEventHandler(object sender, EventArgs e);
        /// <summary>
        /// The sender is typed as ClaAppPlanning, so handlers reach the planning object without a
        /// cast.
        /// </summary>
        public delegate void GetCompilateurEventHandler(ClaAppPlanning sender, EventArgs e);

        public enum ePlanif_ActivationManuelle
        {
            /// <summary>
            /// Zero is the default of any enum, so an option left unset means Sans; the same holds
            /// for the other Sans/Avec switches.
            /// </summary>
            Sans = 0,
            Avec = 1
        }

        public enum ePlanif_Historisation
        {
            Sans = 0,
            Avec = 1
        }

        public enum ePlanif_MajAlertes
        {
            Sans = 0,
            Avec = 1
        }

        private enum ePlanif_Retour
        {
            /// <summary>
            /// Zero is the only success value and every failure code is negative, so a sign test
            /// alone separates success from failure.
            /// </summary>
            succes = 0,
            cycle = -1,
            @lock = -2,
            interne = -100
        }

        public enum ePlanif_VerifVerrouillees
        {
            Sans = 0,
            Avec = 1
        }

        public delegate void Fin_Creation_DataSetEventHandler(object sender, EventArgs e);

        public delegate void Import_Max_DatasetsEventHandler(DataLayer.DataScriptEventArg e);

        public delegate void Import_RAZEventHandler(DataLayer.DataScriptEventArg e);

        public delegate void Import_DataSetSuivantEventHandler(DataLayer.DataScriptEventArg e);

        public delegate void MessageEventHandler(object sender, EventMessage e);

        /// <summary>
        /// The arguments are passed by ref, so a handler may replace the whole argument object and
        /// the code raising the event then sees the new one.
        /// </summary>
        public delegate void Process_Export_AutomatiqueEventHandler(object sender, ref CalreVo.Controls.VSProcessingStepEventArgs e);
    }
}
