/*
 * Holds a user preference made of an integer identifier, defaulting to -1, and two strings for
 * planning and directory, and converts it to and from a string dictionary. Serialize writes the
 * three values under fixed keys, and Deserialize reads them back by the same keys, so a round trip
 * restores the same values.
 */
using System.Collections.Generic;

namespace ObvaLio
{
    public class claPreferenceUtilisateurListeParametrableType
    {
        private int _intIdentifiant = -1;
        private string _strPlanning = string.Empty;
        private string _strRepertoire = string.Empty;


        public string Planning
        {
            get { return _strPlanning; }
            set { _strPlanning = value; }
        }

        public int Identifiant
        {
            get { return _intIdentifiant; }
            set { _intIdentifiant = value; }
        }

        public string Repertoire
        {
            get { return _strRepertoire; }
            set { _strRepertoire = value; }
        }

        /// <summary>
        /// As a void method rather than a constructor, this runs only when called, and resets the
        /// fields to the defaults their initializers already set.
        /// </summary>
        public void claPreferenceUtilisateurListeParametrable()
        {
            _intIdentifiant = -1;
            _strPlanning = string.Empty;
            _strRepertoire = string.Empty;
        }

        public Dictionary<string, string> Serialize()
        {
            Dictionary<string, string> tmpDico = new Dictionary<string, string>()
                {
                    { "Identifiant_Planning", _strPlanning },
                    { "Identifiant_Liste", _intIdentifiant.ToString() },
                    { "Repertoire", _strRepertoire }
                };

            return tmpDico;
        }

        public void Deserialize(Dictionary<string, string> p_Dico)
        {
            // Unknown keys are ignored and missing keys leave the current value unchanged.
            foreach (KeyValuePair<string, string> tmpItem in p_Dico)
                switch (tmpItem.Key)
                {
                    case "Identifiant_Planning":
                        _strPlanning = tmpItem.Value;
                        break;

                    case "Identifiant_Liste":
                        // Non-numeric text such as "abc", or a value outside the Int32 range,
                        // throws here, and fields already assigned earlier in the loop keep their
                        // new values.
                        _intIdentifiant = int.Parse(tmpItem.Value);
                        break;

                    case "Repertoire":
                        _strRepertoire = tmpItem.Value;
                        break;

                    default:
                        break;
                }
        }
    }
}
