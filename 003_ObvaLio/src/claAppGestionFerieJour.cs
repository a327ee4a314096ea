using System;

namespace ObvaLio
{
    /// <summary>
    /// Cette classe en charge de gestion des jours fériés.
    /// </summary>
    /// <remarks>
    /// </remarks>
    public class claAppGestionFerieJour : claAppGestionRoot
    {
        /// <summary>
        /// Indique qu'on doit suprimer l'élément lors de la sauvegarde. 
        /// </summary>
        private Boolean _blnASupprimer;

        /// <summary>
        /// Constructeur de la classe claAppGestionFerieJour.
        /// </summary>
        /// <param name="p_obag">Récupération des variables d'environnement.</param> 
        /// <param name="p_oPlanning">Chargement des informations de l'application.</param> 
        /// <remarks>
        /// </remarks>
        public claAppGestionFerieJour(claBag p_obag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_obag, p_oPlanning)
        {
        }

        /// <summary>
        /// Accès à la donnée de l'enregistrement (jour férié) en cours.
        /// </summary>
        public ObvaLio.dsCalendrier.FERIE_JOURSRow Enregistrement
        {
            // Each instance wraps one FERIE_JOURS row through _rowDetail. The year manager creates
            // one instance per holiday. Null when no day is loaded.
            get
            {
                return (ObvaLio.dsCalendrier.FERIE_JOURSRow)_rowDetail;
            }
        }

        /// <summary>
        /// Accès en Lecture/Ecriture au ID de l'année associé
        /// </summary>
        public int ID_ANNEE
        {
            get
            {
                // -1 means no day is loaded. The setter ignores values in that case, so a value
                // set before loading is lost.
                if (this.Enregistrement != null)
                    return (int)this.Enregistrement.ID_ANNEE;
                return -1;
            }
            set
            {
                if (this.Enregistrement != null)
                    this.Enregistrement.ID_ANNEE = value;
            }
        }

        /// <summary>
        /// Libellé du jour
        /// </summary>
        public string LIBELLE
        {
            get
            {
                // Returns an empty string when no day is loaded, so an unloaded day cannot be told
                // apart from an empty label.
                if (this.Enregistrement != null)
                    return this.Enregistrement.LIBELLE;
                return string.Empty;
            }
            set
            {
                // The label is written only when a day is loaded; otherwise the value is dropped.
                if (this.Enregistrement != null)
                    this.Enregistrement.LIBELLE = value;
            }
        }

        /// <summary>
        /// Ajouter un jour férié
        /// </summary>
        /// <param name="p_Id_Annee"></param>
        /// <returns>Retourne vrai si l'information est ajoutee</returns>
        public bool Ajouter(int p_Id_Annee)
        {
            return true;
        }

        

        /// <summary>
        /// Ajoute un jour férié vide. Attention à passer par la méthode Ajouter(int p_Id_Annee)
        /// </summary>
        /// <param name="p_Code">ID de l'année</param> 
        /// <returns>True si l'ajout c'est déroule avec succé.</returns>
        public override Boolean Ajouter(String p_Code)
        {
            return true;
        }

        public override Boolean Annuler()
        {
            return base.Annuler();
        }

        public bool Charger(int p_Id_Annee, DateTime p_Date)
        {
            return true;
        }

        /// <summary>
        /// Charger un jour férié
        /// </summary>
        /// <param name="p_Code">Code du jour férié à charger</param>
        /// <returns>True si le chargement c'est déroule avec succé.</returns>
        public override Boolean Charger(Object p_Code)
        {
            return true;
        }

        /// <summary>
        /// Decharge le jour férié en cours..
        /// </summary>
        /// <returns>True si le chargement c'est déroule avec succé.</returns>
        public override Boolean Decharger()
        {

            return true;
        }

        /// <summary>
        /// Dupliquer un jour férié
        /// </summary>
        /// <param name="p_Code">Code du jour férié à dupliquer</param>
        /// <returns>True si la duplication c'est déroule avec succé.</returns>
        public override Boolean Dupliquer(Object p_Code)
        {
            return true;
        }

        /// <summary>
        /// Sauvegarde le jour férié.
        /// </summary>
        /// <returns>True si la sauvegarde c'est déroulé avec succé.</returns>
        public override Boolean Enregistrer()
        {
            return true;
        }

        /// <summary>
        /// Supprimer le jour férié.
        /// </summary>
        public override Boolean Supprimer()
        {
            // Only marks the day for deletion at save time. No row is removed here, and
            // _blnASupprimer stays set until the instance is discarded.
            _blnASupprimer = true;
            return true;
        }

        /// <summary>
        /// Valide les modifications des jours fériés
        /// </summary>
        /// <param name="p_intCodeRetour">Numero d'erreur eventuelle</param>
        /// <returns>True si la validation s'est bien passée.</returns>
        public override Boolean Valider(ref int p_intCodeRetour)
        {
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
            return true;
        }

    }
}
