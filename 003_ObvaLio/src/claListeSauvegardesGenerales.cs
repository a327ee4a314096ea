using System.Collections.Generic;
using System.Xml.Serialization;

namespace ObvaLio
{
	#region Énumérateurs
	#endregion

	#region Structures

	#endregion
	#region Classes
	/// <summary>
	/// Structure des cotes d'une liste et/ou d'une fenêtre.
	/// </summary>
	public class claXMLListeRoot
	{
		/// <summary>
		/// Structure des champs distincts qui défini l'ordre des champs des listes.
		/// </summary>
		[XmlArrayItem("Champ")]
		[XmlArray("Tableau_Champs")]
		public List<claXMLListeChamp> Tableau_Champs { get; set; }

		public claXMLListeFenetre Fenetre { get; set; }

		public claXMLListeRoot()
		{
			// Both members are created up front, so a new or partly deserialized object has no
			// null members.
			this.Tableau_Champs = new List<claXMLListeChamp>();
			this.Fenetre = new claXMLListeFenetre();
		}

	}
	/// <summary>
	/// Structure des champs
	/// </summary>
	public class claXMLListeChamp
	{
		public string FieldName { get; set; }
		public int Width { get; set; }

		public claXMLListeChamp()
		{
			this.FieldName = "";
			// Columns with no saved width default to 75.
			this.Width = 75;
		}
	}
	/// <summary>
	/// Structure pour définir les cotes de la fenêtre.
	/// </summary>
	public class claXMLListeFenetre
	{
		/// <summary>
		/// 0: Normal, 1: Minimisée, 2: Maximisée
		/// </summary>
		public int WindowState { get; set; }
		public int Left { get; set; }
		public int Top { get; set; }
		public int Width { get; set; }
		public int Height { get; set; }

		public claXMLListeFenetre()
		{
			this.WindowState = 0;
			this.Left = -1;
			this.Top = -1;
			// The default window size is 832 x 628. Left and Top start at -1.
			this.Width = 832;
			this.Height = 628;
		}
	}
	#endregion
}
