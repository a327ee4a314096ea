/*
 * Describes a link between two sources, identified by number, with one list of columns on the
 * origin side and another on the destination side. CopyTo copies it into another instance,
 * ToString gives a short readable label, and Configuration renders it as an XML-style text
 * fragment.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using AppConnect.Sources;

namespace AppConnect.Classes
{
    public class claDataRelation
    {
        string _strLibelle;
        short _intNumeroSourceOrigine;
        short _intNumeroSourceDestination;
        List<Colonne> _lstColonneSource;
        List<Colonne> _lstColonneDest;
        Boolean _blnValide;

        #region Propriétés
        public string Libelle { get { return _strLibelle; } set { _strLibelle = value; } }
        public short Source_Origine { get { return _intNumeroSourceOrigine; } set { _intNumeroSourceOrigine = value; } }
        public short Source_Destination { get { return _intNumeroSourceDestination; } set { _intNumeroSourceDestination = value; } }
        public List<Colonne> Colonnes_Source { get { return _lstColonneSource; } set { _lstColonneSource = value; } }
        public List<Colonne> Colonnes_Destination { get { return _lstColonneDest; } set { _lstColonneDest = value; } }
        public Boolean Valide { get { return _blnValide; } set { _blnValide = value; } }
        #endregion

        #region Méthodes générales
        public claDataRelation()
        {
            _lstColonneSource = new List<Colonne>();
            _lstColonneDest = new List<Colonne>();
            // Both source numbers start at -1 until set; Valide starts true.
            _intNumeroSourceOrigine = -1;
            _intNumeroSourceDestination = -1;
            _blnValide = true;
        }
        #endregion

        /// <summary>
        /// The target's column lists are cleared and refilled, so the lists stay separate objects
        /// but share the same Colonne instances; Valide is not copied, so the target keeps its own
        /// flag.
        /// </summary>
        public void CopyTo(claDataRelation p_Dest)
        {
            p_Dest.Libelle = this.Libelle;
            p_Dest.Source_Destination = this.Source_Destination;
            p_Dest.Source_Origine = this.Source_Origine;
            p_Dest.Colonnes_Source.Clear();
            p_Dest.Colonnes_Source.AddRange(this.Colonnes_Source);
            p_Dest.Colonnes_Destination.Clear();
            p_Dest.Colonnes_Destination.AddRange(this.Colonnes_Destination);
        }
        /// <summary>
        /// For example Libelle "R1" with sources 2 and 5 gives "R1 Source : 2 --&gt; destination :
        /// 5".
        /// </summary>
        public override string ToString()
        {
            return Libelle + " Source : " + Source_Origine.ToString() + " --> destination : " + Source_Destination.ToString();
        }

        /// <summary>
        /// Returns a fragment with no single root element; a line break follows only the first
        /// element. For Libelle "R1", origin 2 and destination 5, the output begins
        /// "&lt;DataRelation&gt;R1&lt;/DataRelation&gt;", then a line break, then
        /// "&lt;NumSourceReference&gt;2&lt;/NumSourceReference&gt;&lt;NumSourceDependante&gt;5&lt;/NumSourceDependante&gt;".
        /// </summary>
        public string Configuration()
        {
            StringBuilder oSB = new StringBuilder();
            oSB.Append("<DataRelation>" + Libelle + "</DataRelation>");
            oSB.Append(Environment.NewLine);
            oSB.Append("<NumSourceReference>" + Source_Origine.ToString() + "</NumSourceReference>");
            oSB.Append("<NumSourceDependante>" + Source_Destination.ToString() + "</NumSourceDependante>");
            oSB.Append("<Colonnes>");
            // Each column's text comes from Colonne.ToString and is wrapped in its own Colonne
            // element.
            foreach (var oColonne in Colonnes_Source)
            {
                oSB.Append("<Colonne>");
                oSB.Append(oColonne.ToString());
                oSB.Append("</Colonne>");
            }
            oSB.Append("</Colonnes>");

            // Destination columns go under a separate ColonnesD element, so the two lists can be
            // told apart.
            oSB.Append("<ColonnesD>");
            foreach (var oColonne in Colonnes_Destination)
            {
                oSB.Append("<Colonne>");
                oSB.Append(oColonne.ToString());
                oSB.Append("</Colonne>");
            }
            oSB.Append("</ColonnesD>");
            return oSB.ToString();
        }
    }
}
