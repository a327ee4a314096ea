/*
 * Holds the display and editing settings for one column as public fields that callers set
 * directly. The constructor sets defaults, for example filtering and editing on, totals off, no
 * relation, and a string type.
 */
using System;
using System.Data;
using CalreVo.Controls;
namespace ObvaLio
{
    public class Colonne
    {
        public string strNom;
		public string strMapping;
		public System.Type typType;
		public string strTitre;
		public bool blnVisible;
		public int intOrdre;
		public bool blnVisualisable;
		public int intWidth;
		public bool blnFiltreVisible;
		public bool blnSommeVisible;
		public bool blnModifiable;
		public bool blnAutoSize;
		public bool blnValeurVisible;
		public CalreVo.Controls.eTextBoxZero ZeroValue;
		public bool blnColonneRelation;
		public string strNomRelation;
		public DataColumn datColonneRelation;
		public int intGroupe;
		public string StringFormat;

        /// <summary>
        /// Fields not assigned here keep their language defaults, so a new column starts hidden,
        /// with a null name and title, and with order and width zero.
        /// </summary>
        public Colonne()
        {
			this.blnSommeVisible = false;
			this.blnFiltreVisible = true;
			this.blnModifiable = true;
			this.blnValeurVisible = true;
			this.blnAutoSize = false;
			this.intGroupe = 0;
			this.blnColonneRelation = false;
			this.strNomRelation = string.Empty;
			this.datColonneRelation = null;
			this.strMapping = string.Empty;
			this.typType = typeof(string);
			this.StringFormat = string.Empty;
		}
    }
}
