using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace ObvaLio
{
    /// <summary>
    /// La classe claAppGestionFeriesAnneePays gère la définition des jours fériés pour une année et un pays.
    /// </summary>
    /// <remarks></remarks>
    public class claAppGestionFeriesAnneePays : claAppGestionRoot
    {
        /// <summary>
        /// Holds one manager per holiday of the loaded year and country, filled by f_Charger_Jours.
        /// Unloading and cancelling are passed on to each one.
        /// </summary>
        private List<claAppGestionFerieJour> _tabJours;

        /// <summary>
        /// Constructeur de la classe claAppGestionFeriesAnneePays.
        /// </summary>
        /// <param name="p_obag">Récupération des variables d'environnement.</param> 
        /// <param name="p_oPlanning">Chargement des informations de l'application.</param> 
        /// <remarks>
        /// </remarks>
        public claAppGestionFeriesAnneePays(claBag p_obag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_obag, p_oPlanning)
        {
            _tabJours = new List<claAppGestionFerieJour>();
        }

        /// <summary>
        /// Accès à la donnée de l'enregistrement (année/pays) en cours.
        /// </summary>
        public ObvaLio.dsCalendrier.FERIE_ANNEE_PAYSRow Enregistrement
        {
            get
            {
                return (ObvaLio.dsCalendrier.FERIE_ANNEE_PAYSRow)_rowDetail;
            }
        }

        /// <summary>
        /// Accès en lecture/écriture à l'année 
        /// </summary>
        public int Annee
        {
            get
            {
                // -1 means no record is loaded. The setter ignores values in that case.
                if (this.Enregistrement != null)
                    return (int)this.Enregistrement.ANNEE;
                return -1;
            }
            set
            {
                if (this.Enregistrement != null)
                    this.Enregistrement.ANNEE = value;
            }
        }

        /// <summary>
        /// Accès en lecture/écriture au Code du pays
        /// </summary>
        public int Code_Pays
        {
            get
            {
                // CODE_PAYS is stored as text. int.Parse throws on a non-numeric or empty code.
                // For example, "033" reads as 33 and is written back as "33".
                if (this.Enregistrement != null)
                    return int.Parse(this.Enregistrement.CODE_PAYS);
                return -1;
            }
            set
            {
                if (this.Enregistrement != null)
                    this.Enregistrement.CODE_PAYS = value.ToString();
            }
        }

        /// <summary>
        /// Charger les jours fériés d'une année et d'un pays.
        /// </summary>
        /// <param name="p_Annee"></param>
        /// <param name="p_Pays"></param>
        /// <returns></returns>
        public bool Charger(int p_Annee, string p_Pays)        
        {            
            return false;
        }	

        /// <summary>
        /// Charger les informations d'un calendrier
        /// </summary>
        /// <param name="p_Code">Code du calendrier à charger</param>
        /// <returns>True si le chargement c'est déroulé avec succé.</returns>
        public override Boolean Charger(Object p_Code)
        {
            return false;
        }

        /// <summary>
        /// Ajouter un calendrier
        /// </summary>
        /// <param name="p_Code">Code du calendrier à ajouter</param>
        /// <returns>True si l'ajout c'est déroulé avec succé.</returns>
        public override Boolean Ajouter(String p_Code)
        {
            return true;
        }

        /// <summary>
        /// Mettre à jours les informations du calendrier dans la base de données.
        /// </summary>
        /// <returns>True si la sauvegarde c'est déroulé avec succé.</returns>
        public override Boolean Enregistrer()
        {
            return true;
        }

        /// <summary>
        /// Décharger le calendrier en cours
        /// </summary>        
        public override Boolean Decharger()
        {
            // Each day manager is unloaded, but the list keeps its entries.
            foreach (claAppGestionFerieJour local_claAppGestionFerieJour in _tabJours)
            {
                local_claAppGestionFerieJour.Decharger();
            }
            return true;
        }

        /// <summary>
        /// Decharger le calendrier actuel en fonction de l'etat modifier du calendrier
        /// </summary>
        /// <param name="p_blnForce">Dis si la décharge est obligatoire</param> 
        /// <returns>Retourne vrai si le déchargement c'est bien produit</returns>
        public override Boolean Decharger(bool p_blnForce)
        {
            return base.Decharger(p_blnForce);
        }

        /// <summary>
        /// Dupliquer un calendrier
        /// </summary>
        /// <param name="p_Code">Code du calendrier à dupliquer</param>
        /// <returns>True si la duplication c'est déroulé avec succé.</returns>
        public override Boolean Dupliquer(Object p_Code)
        {
            return true;
        }

        public override Boolean Annuler()
        {
            // Days are cancelled before the base cancels the year record.
            foreach (claAppGestionFerieJour local_claAppGestionFerieJour in _tabJours)
            {
                local_claAppGestionFerieJour.Annuler();
            }
            return base.Annuler();
        }

        public bool Controle_Unicite(int p_Annee, string p_Code_Pays)
        {
            // The same year and country under another ID counts as a duplicate. Excluding the
            // current ID stops a record from clashing with itself. A record must be loaded, since
            // its ID is read.
            string strFiltre = String.Empty;
            AddFiltreEgale(_oPlanning.dsCalendrier.FERIE_ANNEE_PAYS.CODE_PAYSColumn, ref strFiltre, p_Code_Pays);
            AddFiltreEgale(_oPlanning.dsCalendrier.FERIE_ANNEE_PAYS.ANNEEColumn, ref strFiltre, p_Annee);
            AddFiltreDifferent(_oPlanning.dsCalendrier.FERIE_ANNEE_PAYS.IDColumn, ref strFiltre, Enregistrement.ID);

            if (_oPlanning.dsCalendrier.FERIE_ANNEE_PAYS.Select(strFiltre, "", DataViewRowState.CurrentRows).Length != 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1125", "La définition des jours fériés pour l'année '%1' et le pays '%2' existe déjà.",p_Annee.ToString(),p_Code_Pays);
                f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Controler l'unicité du codE/Libellé.
        /// </summary>
        /// <param name="p_Code">Code pour la recherche</param>
        /// <param name="p_Libelle">Libellé pour le recherche</param>
        /// <returns>True si l'information est unique.</returns>
        public override Boolean Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        public override Boolean Valider(ref int p_intCodeRetour)
        {
            return true;
        }

        public override Boolean Supprimer()
        {
            return true;
        }

        public bool Ajouter_Jour(DateTime p_Date, string p_Libelle)
        {
            return true;
        }
        
        /// <summary>
        /// Charger tous les jours fériés qu son rattacher à une donnée.
        /// </summary>
        /// <returns></returns>
        private bool f_Charger_Jours()
        {
            string strFiltre = string.Empty;
            // Without a loaded year record, nothing is read and false is returned.
            if (Enregistrement != null)
            {
                // Days belong to the year record through ID_ANNEE = ID.
                AddFiltreEgale(_oPlanning.dsCalendrier.FERIE_JOURS.ID_ANNEEColumn, ref strFiltre, Enregistrement.ID);
                ObvaLio.dsCalendrier.FERIE_JOURSRow[] rows = (ObvaLio.dsCalendrier.FERIE_JOURSRow[])_oPlanning.dsCalendrier.FERIE_JOURS.Select(strFiltre, "", DataViewRowState.CurrentRows);
                claAppGestionFerieJour oGestionFerieJour;
                foreach (dsCalendrier.FERIE_JOURSRow ferieJour in rows)
                {
                    // Each day gets its own manager, which is appended to the list without
                    // clearing it first.
                    oGestionFerieJour = new claAppGestionFerieJour(_oBag, _oPlanning);
                    oGestionFerieJour.Charger((int)ferieJour.ID_ANNEE, ferieJour.DATE_JOUR);
                    _tabJours.Add(oGestionFerieJour);
                }
            }
            else
                return false;

            return true;
        }

    }
}
