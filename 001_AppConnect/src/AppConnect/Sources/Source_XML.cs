using System.Xml.Serialization;

namespace AppConnect.Sources
{
    /// <summary>
    /// Source de type fichier XML, type connu de la liste des sources d'un environnement.
    /// </summary>
    [XmlType("Source_XML")]
    public class Source_XML : Source_Fichier
    {
    }
}
