using System;
using System.Collections.Generic;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Réglages d'une liste paramétrable de tâches : options de sélection, restriction temporelle,
    /// impression, export automatique et ressources retenues.
    /// </summary>
    [System.Xml.Serialization.XmlRoot("ListeParam_Tache")]
    public class claXMLListeParamTache : claXMLListeParamRoot
    {
        public claXMLListeParamTacheOptions Options { get; set; }
        public claXMLListeParamTacheRestriction Restriction { get; set; }
        public claXMLListeParamTacheImpression Impression { get; set; }
        public claXMLListeParamTacheExport ExportAutomatique { get; set; }
        public List<String> Liste_Ressources { get; set; }

        public claXMLListeParamTache() : base()
        {
            Options = new claXMLListeParamTacheOptions();
            Restriction = new claXMLListeParamTacheRestriction();
            Impression = new claXMLListeParamTacheImpression();
            ExportAutomatique = new claXMLListeParamTacheExport();
            Liste_Ressources = new List<String>();
        }
    }

    /// <summary>
    /// Tâches retenues par la liste (toutes les options sont fausses par défaut).
    /// </summary>
    public class claXMLListeParamTacheOptions
    {
        public Boolean Inclure_Termine { get; set; }
        public Boolean Inclure_Non_Planifie { get; set; }
        public Boolean Uniq_Tache_Commencant_Periode { get; set; }
        public Boolean Uniq_Verrouille { get; set; }
        public Boolean Uniq_AControler { get; set; }
        public Boolean Uniq_Import { get; set; }
        public Boolean Uniq_Alerte { get; set; }
        public Boolean Uniq_Alertes_Erreurs_Incoherence { get; set; }
        public Boolean Uniq_Alertes_Notification_Incoherence { get; set; }
        public Boolean Uniq_Alerte_Marqueur { get; set; }
        public Boolean Uniq_Alerte_Manuelle { get; set; }
        public Boolean Uniq_Alerte_Retard { get; set; }
        public Boolean Uniq_Alerte_Risque_Retard { get; set; }
        public Boolean Uniq_Alerte_Trop_Tot { get; set; }
        public Boolean Uniq_Alerte_Utilisateur { get; set; }
    }

    /// <summary>
    /// Restriction temporelle avant et après aujourd'hui : une date fixe, ou un nombre de périodes
    /// dont le type (1 jour, 2 semaine, 3 mois...) est lu par la liste.
    /// </summary>
    public class claXMLListeParamTacheRestriction
    {
        public Boolean Flag_Active_Filtre_Temporel_Avant { get; set; }
        public DateTime Date_Filtre_Temporel_Avant { get; set; } = DateTime.MinValue;
        public Int16 Type_Periode_Avant { get; set; }
        public Int32 Nb_Periode_Avant { get; set; }
        public Boolean Flag_Active_Filtre_Temporel_Apres { get; set; }
        public DateTime Date_Filtre_Temporel_Apres { get; set; } = DateTime.MinValue;
        public Int16 Type_Periode_Apres { get; set; }
        public Int32 Nb_Periode_Apres { get; set; }
    }

    /// <summary>
    /// Impression : saut de page à chaque changement de valeur du champ BreakFieldName.
    /// </summary>
    public class claXMLListeParamTacheImpression
    {
        public Boolean PageBreak { get; set; }
        public String BreakFieldName { get; set; } = string.Empty;
    }

    /// <summary>
    /// Export automatique de la liste. Mode et Type sont les valeurs numériques des énumérations
    /// de l'application (mode d'export automatique, type de fichier d'export).
    /// </summary>
    public class claXMLListeParamTacheExport
    {
        public Boolean Activer { get; set; }
        public Int32 Mode { get; set; }
        public Int32 Type { get; set; }
        public String Repertoire { get; set; } = string.Empty;
        public String Nom_Fichier { get; set; } = string.Empty;
        public Boolean Horodage { get; set; }
        public Int32 Nb_Jour_Conserver { get; set; }
    }
}
