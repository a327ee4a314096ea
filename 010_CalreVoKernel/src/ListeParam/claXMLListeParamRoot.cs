using System;
using System.Collections.Generic;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Réglages d'une liste paramétrable, enregistrés en XML (XmlSerializer) : colonnes affichées,
    /// tris et filtres. XmlSerializer passe par le constructeur sans paramètre, si bien qu'un
    /// élément absent du XML garde sa valeur par défaut.
    /// </summary>
    public class claXMLListeParamRoot
    {
        public List<claXMLListeParamChamp> Tableau_Champs { get; set; }
        public List<claXMLListeParamTri> Tableau_Tri { get; set; }
        public List<claXMLListeParamFiltre> Tableau_Filtres { get; set; }

        public claXMLListeParamRoot()
        {
            Tableau_Champs = new List<claXMLListeParamChamp>();
            Tableau_Tri = new List<claXMLListeParamTri>();
            Tableau_Filtres = new List<claXMLListeParamFiltre>();
        }
    }

    /// <summary>
    /// Colonne affichée : champ et largeur.
    /// </summary>
    public class claXMLListeParamChamp
    {
        public String FieldName { get; set; } = string.Empty;
        public Int16 Width { get; set; }
    }

    /// <summary>
    /// Tri : champ, rang du tri et sens.
    /// </summary>
    public class claXMLListeParamTri
    {
        public String FieldName { get; set; } = string.Empty;
        public Int16 Index { get; set; }
        public Boolean Ascending { get; set; } = true;
    }

    /// <summary>
    /// Filtre : champ et texte du filtre.
    /// </summary>
    public class claXMLListeParamFiltre
    {
        public String FieldName { get; set; } = string.Empty;
        public String FilterText { get; set; } = string.Empty;
    }
}
