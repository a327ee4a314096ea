using System;

namespace ObvaLio
{
    /// <summary>
    /// Classe de structure des séquences du dossier de preuves de l'exigence DP06
    /// </summary>
    public class ListElementsEvidence
    {
        private string _ID_TACHE;
        /// <summary>
        /// Stored exactly as passed in; the time part and Kind are not stripped.
        /// </summary>
        private DateTime _DATE_DEBUT_TACHE;        

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="ID_TACHE">Identifiant de la tache de la séquence</param>
        /// <param name="DATE_DEBUT_TACHE">Date de début de la tache de la séquence</param>
        public ListElementsEvidence(long ID_TACHE, DateTime DATE_DEBUT_TACHE)
        {
            // The identifier is kept as text, so the setter accepts any string, even one that is
            // not a number.
            _ID_TACHE = ID_TACHE.ToString();
            _DATE_DEBUT_TACHE = DATE_DEBUT_TACHE;
        }

        /// <summary>
        /// Identifiant de la tâche de la séquence
        /// </summary>
        public String ID_TACHE
        {
            get { return _ID_TACHE; }
            set { _ID_TACHE = value; }
        }

        /// <summary>
        /// Date de début de la tâche de la séquence
        /// </summary>
        public DateTime DATE_DEBUT_TACHE
        {
            get { return _DATE_DEBUT_TACHE; }
            set { _DATE_DEBUT_TACHE = value; }
        }      
    }
}
