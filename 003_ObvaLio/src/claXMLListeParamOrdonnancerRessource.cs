/*
 * Defines a parameter set for XML serialization. It holds a colorisation key and a colorisation
 * field name, both empty by default, and an options object that defaults to one week with finished
 * items excluded.
 */
using System;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// XmlSerializer reads and writes this class under the ListeParam_Tache root element, not under
    /// its class name.
    /// </summary>
    [System.Xml.Serialization.XmlRoot("ListeParam_Tache")]
    public class claXMLListeParamOrdonnancerRessource : claXMLListeParamRoot
    {
        public String cle_Colorisation { get; set; }
        public String Champ_Colorisation { get; set; }
        public claXMLListeParamOrdonnancerRessourceOptions Options { get; set; }

        public claXMLListeParamOrdonnancerRessource() : base()
        {
            this.cle_Colorisation = string.Empty;
            this.Champ_Colorisation = string.Empty;
            // Options is never null after construction.
            Options = new claXMLListeParamOrdonnancerRessourceOptions();
        }
    }

    public class claXMLListeParamOrdonnancerRessourceOptions
    {
        public int Nb_Semaines { get; set; }

        public Boolean Inclure_Termine { get; set; }

        public claXMLListeParamOrdonnancerRessourceOptions()
        {
            Nb_Semaines = 1;
            Inclure_Termine = false;
        }
    }
}
