using System.Drawing;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Paramètres de licence que l'application renseigne avant l'ouverture : produit, version,
    /// textes de la fenêtre "A propos", et constantes de contrôle de la clé.
    /// </summary>
    public class ClaLicenceManagerRoot
    {
        public string Nom_Produit { get; set; } = string.Empty;
        public string Nom_Version { get; set; } = string.Empty;
        public string Texte_Application { get; set; } = string.Empty;
        public string Version_Application { get; set; } = string.Empty;
        public Icon Icon { get; set; }

        public bool LIC_DL2023 { get; set; }
        public int LIC_IL { get; set; }
        public int LIC_VL { get; set; }
        public string LIC_CLV { get; set; } = string.Empty;
        public string LIC_CEV { get; set; } = string.Empty;
        public int LIC_NbParties { get; set; }
        public bool LIC_AvecCRCE { get; set; }
    }
}
