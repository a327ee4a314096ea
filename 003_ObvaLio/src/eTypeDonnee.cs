using System;
using System.Reflection;

namespace ObvaLio
{
    /// <summary>
    /// Donnée élémentaire de référence de l'application.
    /// </summary>
	[Obfuscation(Exclude = true)]
    public class eTypeDonnee
    {
        #region Code Commande.

        /// <summary>
        /// Entité
        /// </summary>
        public const String ENTITE = "ENTITE";

        /// <summary>
        /// Groupe de ressources
        /// </summary>
        public const String GROUPE_RESSOURCE = "GROUPE_RESSOURCE";

        /// <summary>
        /// Ressource
        /// </summary>
        public const String RESSOURCE = "RESSOURCE";

        /// <summary>
        /// Élément technique
        /// </summary>
        public const String ELEMENT_TECHNIQUE = "ELEMENT_TECHNIQUE";

        /// <summary>
        /// Marqueur
        /// </summary>
        public const String MARQUEUR = "MARQUEUR";

        /// <summary>
        /// Tache
        /// </summary>
        public const String TACHE = "TACHE";

        /// <summary>
        /// Unité d'oeuvre
        /// </summary>
        public const String UNITE_OEUVRE = "UNITE_OEUVRE";

        /// <summary>
        /// Activité
        /// </summary>
        public const String ACTIVITE = "ACTIVITE";

        /// <summary>
        /// Donnée de référence
        /// </summary>
        public const String DONNEE_REF = "DONNEE_REF";

        /// <summary>
        /// Information de process
        /// </summary>
        public const String INFO_PROCESS = "INFO_PROCESS";

        /// <summary>
        /// Méthode de calcul
        /// </summary>
        public const String METHODE_CALCUL = "METHODE_CALCUL";

        /// <summary>
        /// Needs. The value is the singular "BESOIN" while the member name is plural, so code and
        /// stored data must match the value, not the name. Being a const, it is copied into every
        /// calling assembly at build time, so changing it also requires rebuilding those
        /// assemblies.
        /// </summary>
        public const String BESOINS = "BESOIN";
        #endregion

        #region Code Interface
        /// <summary>
        /// Valeur vide.
        /// </summary>
        public const String AUCUN = "AUCUN";

        /// <summary>
        /// Valeur table.
        /// </summary>
        public const String TOUS = "TOUS";

        /// <summary>
        /// Search value among the interface selection codes, next to AUCUN and TOUS. Matching is on
        /// the exact, case-sensitive string, so renaming it breaks any value already stored or
        /// exchanged.
        /// </summary>
        public const String RECHERCHE = "RECHERCHE";
        #endregion

    }

}
