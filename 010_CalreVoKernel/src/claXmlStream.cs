using System;
using System.IO;
using System.Xml.Serialization;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Lecture d'objets enregistrés en XML (XmlSerializer).
    /// </summary>
    public class claXmlStream
    {
        /// <summary>
        /// Remplace p_Objet par l'objet du même type lu dans p_strXml. Un XML vide ou illisible laisse
        /// p_Objet tel quel et rend False.
        /// </summary>
        public bool Deserialiser(string p_strXml, ref object p_Objet)
        {
            if (p_Objet == null || string.IsNullOrWhiteSpace(p_strXml))
                return false;
            try
            {
                XmlSerializer oSerialiseur = new XmlSerializer(p_Objet.GetType());
                using (StringReader oLecteur = new StringReader(p_strXml))
                {
                    p_Objet = oSerialiseur.Deserialize(oLecteur);
                }
                return true;
            }
            catch (InvalidOperationException)
            {
                return false;
            }
        }
    }
}
