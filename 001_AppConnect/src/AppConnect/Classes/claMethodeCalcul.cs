using System;

namespace AppConnect.Classes
{
    /// <summary>
    /// Class comportant les informations de la méthode de calcul
    /// </summary>
    public class claMethodeCalcul
    {
        public string Libelle { get; set; }
        public string Nom_Fonction { get; set; }
        public int ID { get; set; }
        public eTypeMethodeCalcul Type { get; set; }
        public string Code { get; set; }
        public System.TypeCode Type_Retour { get; set; }
        public bool Actif { get; set; }

        /// <summary>
        /// Contructeur de la méthode de calcul
        /// </summary>
        public claMethodeCalcul()
        {
            Libelle = string.Empty;
            Nom_Fonction = string.Empty;
            ID = -1;
            Type = eTypeMethodeCalcul.Inconnu;
            Code = string.Empty;
            Type_Retour = TypeCode.String;
            Actif = true;
        }
        /// <summary>
        /// Copie le type et le code
        /// </summary>
        /// <param name="p_Copy"></param>
        public void CopyTo(claMethodeCalcul p_Copy)
        {
            p_Copy.Actif = Actif;
            p_Copy.Code = Code;
            p_Copy.Libelle = Libelle;
            p_Copy.Type = Type;
            p_Copy.Type_Retour = Type_Retour;
        }
        /// <summary>
        /// Indique le numéro de la méthode suivi de son libellé
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return ID.ToString() + ";" + Libelle;
        }
    }
}
