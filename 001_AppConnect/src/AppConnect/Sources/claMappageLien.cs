
/*
 * Describes one mapping from a source Colonne to a Donnees_Dictionnaire destination. It carries a
 * source number, an optional relation text, a send option and a validity flag, and XmlSerializer
 * writes it under the type name MappageItem. The parameterless constructor sets the defaults that
 * the other constructors start from, and ToString and Titre build the display labels.
 */
using CalreVo.Kernel;
using System.Xml.Serialization;

using AppConnect.Classes;

using WelvoMex.Classes;


namespace AppConnect.Sources
{
    [XmlType("MappageItem")]
    public class claMappageLien
    {

        private Colonne _Source;

        private Donnees_Dictionnaire _Destination;

        private short _NumeroSource;

        /// <summary>
        /// ToString and Titre compare this value with the OptionAjoutExcel values RAJOUTER and
        /// EFFACER; any other value adds no suffix.
        /// </summary>
        private short _shtOptionEnvoi;

        private string _strRelation;

        private bool _blnValide;

        public Colonne Source
        {
            get { return _Source; }
            set { _Source = value; }
        }

        public Donnees_Dictionnaire Destination
        {
            get { return _Destination; }
            set { _Destination = value; }
        }

        public short Numero_Source
        {
            get { return _NumeroSource; }
            set { _NumeroSource = value; }
        }

        public short Option_Envoi
        {
            get { return _shtOptionEnvoi; }
            set { _shtOptionEnvoi = value; }
        }
        public string Relation
        {
            get { return _strRelation; }
            set { _strRelation = value; }
        }
        public bool Valide
        {
            get { return _blnValide; }
            set { _blnValide = value; }
        }


        /// <summary>
        /// XmlSerializer needs this public parameterless constructor. It also leaves Source and
        /// Destination non-null, Numero_Source at -1 and Valide true.
        /// </summary>
        public claMappageLien()
        {
            _Source = new Colonne();
            _Destination = new Donnees_Dictionnaire();
            _strRelation = string.Empty;
            _shtOptionEnvoi = 0;
            _NumeroSource = -1;
            _blnValide = true;
        }


        /// <summary>
        /// Chains to the default constructor, so Relation stays empty and Valide stays true; only
        /// the number, source and destination come from the arguments.
        /// </summary>
        public claMappageLien(short p_NumSource, Colonne p_Source, Donnees_Dictionnaire p_Destination)
            : this()
        {
            _Source = p_Source;
            _Destination = p_Destination;
            _NumeroSource = p_NumSource;
            _shtOptionEnvoi = 0;
        }


        public claMappageLien(short p_NumSource, Colonne p_Source, Donnees_Dictionnaire p_Destination, bool p_blnCreation)
            : this()
        {
            _Source = p_Source;
            _Destination = p_Destination;
            _NumeroSource = p_NumSource;
            _shtOptionEnvoi = 0;
        }

        /// <summary>
        /// Returns an empty string if Source or Destination is null. Otherwise, number 2, source
        /// label Prix, destination text X, relation R and option RAJOUTER give " - 2 - Prix - X {R}
        /// (Ajouter)".
        /// </summary>
        public override string ToString()
        {
            if (this.Source == null || _Destination == null)
            {
                return "";
            }

            string strLien = " - " + Numero_Source + " - " + _Source.Libelle + " - " + _Destination.ToString();
            if (!string.IsNullOrEmpty(_strRelation))
            {
                strLien += " {" + _strRelation + "}";
            }
            switch (_shtOptionEnvoi)
            {

                case (int)CalreVo.Kernel.Erp.DataAccess.OptionAjoutExcel.RAJOUTER:
                    strLien = strLien + " (Ajouter)";
                    break;
                case (int)CalreVo.Kernel.Erp.DataAccess.OptionAjoutExcel.EFFACER:
                    strLien = strLien + " (Effacer)";
                    break;
                default:
                    break;
            }
            return strLien;
        }

        /// <summary>
        /// Builds the same label as ToString without the number and destination; the example above
        /// gives "Prix {R} (Ajouter)".
        /// </summary>
        public string Titre()
        {
            string strLien = string.Empty;
            strLien =  _Source.Libelle;
            if (!string.IsNullOrEmpty(_strRelation))
            {
                strLien += " {" + _strRelation + "}";
            }
            switch (_shtOptionEnvoi)
            {

                case (int)CalreVo.Kernel.Erp.DataAccess.OptionAjoutExcel.RAJOUTER:
                    strLien = strLien + " (Ajouter)";
                    break;
                case (int)CalreVo.Kernel.Erp.DataAccess.OptionAjoutExcel.EFFACER:
                    strLien = strLien + " (Effacer)";
                    break;
                default:
                    break;
            }
            return strLien;
        }


    }
}
