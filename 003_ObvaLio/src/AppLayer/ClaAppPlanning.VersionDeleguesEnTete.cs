/*
 * Declares the event delegate signatures, a per-task value record and the option and result enums
 * that the planning class's other partial parts use. Nothing here runs on its own. Each two-valued
 * option enum puts Sans at zero, so a field left at its default value holds Sans.
 */
using ClosedXML.Excel;
using Ionic.Zlib;
using Microsoft.IO;
using System;
using System.Data.Common;
using System.Data.OleDb;
using System.Drawing.Printing;
using System.IO.Compression;
using System.IO.Pipes;


using CalreVo.Controls;
using CalreVo.Data;
using VSOrdo3;
using CalreVo.Tools;



using static ObvaLio.AppLayer.ClaAppMrp;
using static ObvaLio.AppLayer.ClaAppPlanning;
using ObvaLio.DataLayer;


using static CalreVo.Controls.CalreVoTools.Exceptions;

using Timer = System.Windows.Forms.Timer;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {
        public delegate void Fin_Chargement_DataSetEventHandler(object sender, EventArgs e);

        public delegate void Fin_Creation_DataSetEventHandler(object sender, EventArgs e);

        public delegate void GetCompilateurEventHandler(ClaAppPlanning sender, EventArgs e);

        public delegate void Import_DataSetSuivantEventHandler(DataScriptEventArg e);

        public delegate void Import_Max_DatasetsEventHandler(DataScriptEventArg e);

        public delegate void Import_RAZEventHandler(DataScriptEventArg e);

        public delegate void MessageEventHandler(object sender, EventMessage e);

        /// <summary>
        /// The event args are passed by ref, so a handler can replace the whole args object, and
        /// the code that raises the event sees the new object after the call.
        /// </summary>
        public delegate void Process_Export_AutomatiqueEventHandler(object sender, ref VSProcessingStepEventArgs e);

        /// <summary>
        /// Being a struct, assigning or storing an instance copies every scalar field. The arrays,
        /// the string array and the row reference are still shared between copies, so changing an
        /// element through one copy shows in the other.
        /// </summary>
        private struct TYPE_SURTACHE
        {
            public long IdXgantt; 
            public dsTache1.TACHERow RowTache; 
            public int Ressource;
            public string Calendar; 
            public DateTime ReleaseTime;
            public DateTime ReleaseTimeAtraiter;
            public DateTime ReleaseTim2;
            public DateTime ReleaseTime_Limite;
            public DateTime DueDate_Limite;  
            /// <summary>
            /// Each field ending in Init sits beside a field with the same name minus the suffix,
            /// such as DateDebut, Duree or DureeReglage. This gives a second value of each that
            /// other code can keep apart from the working one.
            /// </summary>
            public DateTime ReleaseTim2Init;
            public DateTime DateDebutInit;
            public DateTime DateDebutTacheInit;
            public DateTime DateFinInit;
            public int DureeInit;
            public int DureePassage;
            public int DureeReglage;
            public int DureeReglageInit;
            public DateTime DateDebut;
            public DateTime DateDebutTache;
            public DateTime DateFin;
            public int Duree;
            public int DureeMontage;
            public int DureeMontageInit;
            public Boolean Verrouillee;
            public Boolean TestDeadLine;
            public DateTime DeadLine;
            public int VerrouDeadline;
            public string[] ElementTech;
            public int NumPred;
            public int NumSucc;
            /// <summary>
            /// Nothing here ties a count field to the length of its array. In a default instance,
            /// every array is null and every count is zero.
            /// </summary>
            public int NbPredecesseurs;
            public int[] Predecesseur;
            public int[] DureeLienP;
            public int NbPred;
            public int NbSuccesseurs;
            public int[] Successeur;
            public int[] DureeLienS;
            public int NbSucc;
            public bool DispoMachine;
            public int Position;
            public int CouleurMontage;
            public int CouleurMontageInitiale;
            public bool Cycle;
            public DateTime DueDate;
            public bool TestDueDate;
            public DateTime dateDebutPlusTard;
            public DateTime dateFinPlusTard;
            public bool Commencer;
            public bool Terminer;
            public bool blnAlerte;
            public bool blnDeverrouiller;
            public int TacheSuivante;
            public int idMethodeReglage;
            public bool blnAjouterFileTache;
            public bool blChangementVerrou;
            public bool blnDeplanifier;
        }

        public enum ePlanif_ActivationManuelle
        {
            Sans = 0,
            /// <summary>
            /// Avec takes the implicit value 1. The same holds in the other three two-valued option
            /// enums.
            /// </summary>
            Avec
        }

        public enum ePlanif_Historisation
        {
            Sans = 0,
            Avec
        }

        public enum ePlanif_MajAlertes
        {
            Sans = 0,
            Avec
        }

        /// <summary>
        /// Success is zero and each failure kind is negative, so a sign test separates success from
        /// failure. The internal error code, at -100, is kept well apart from the small codes for
        /// cycle and lock.
        /// </summary>
        private enum ePlanif_Retour
        {
            succes = 0,
            cycle = -1,
            @lock = -2,
            interne = -100
        }

        public enum ePlanif_VerifVerrouillees
        {
            Sans = 0,
            Avec
        }
    }
}
