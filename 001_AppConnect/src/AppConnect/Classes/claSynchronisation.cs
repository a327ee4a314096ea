/*
 * Defines five subclasses of `Modification` that differ only in their field table, plus a small
 * name, complement and value holder. Each override of `f_GenereChamps` sets `_intChampsBase` and
 * `_intChampsVisu`, then fills the inherited `_dicChamps` with entries keyed 0, 1, 2 and so on,
 * each pairing a field name with its .NET type. Every string constructor runs the base constructor
 * and then hands the string to the inherited `Traduit`.
 */
using System;
using System.Xml.Serialization;
using CalreVo.Tools;
using System.Windows.Forms;

namespace AppConnect.Classes
{
	/// <summary>
	/// Field table of fourteen string fields, with base and visible counts of four.
	/// </summary>
	public class ModificationIP : AppConnect.Classes.Modification
	{
	#region Constructeurs

		public ModificationIP()
		{

		}

		/// <summary>
		/// `Traduit` runs only after the base constructor has completed.
		/// </summary>
		public ModificationIP(string p_strChaine) :base()
		{
			Traduit(p_strChaine);
		}
		#endregion

	#region Méthodes internes
		protected override void f_GenereChamps()
		{
			_intChampsBase = 4;
			_intChampsVisu = 4;

			// The post-incremented counter gives consecutive keys from 0 in line order, so
			// inserting or moving a line shifts the index of every later field.
			int intChamps = 0;

			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 63613), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 59705), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58599), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 62144), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 59902), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 62635), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 57755), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58589), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58242), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 62074), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 59690), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 60778), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 59751), typeof(string))); 
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61886), typeof(string))); 
		}
		#endregion
	}

	/// <summary>
	/// Field table of twenty-five string fields, with base and visible counts of four.
	/// </summary>
	public class ModificationEntite : AppConnect.Classes.Modification
	{
	#region Constructeurs

		public ModificationEntite()
		{

		}

		public ModificationEntite(string p_strChaine) :base()
		{
			Traduit(p_strChaine);
		}
		#endregion

	#region Méthodes internes
		protected override void f_GenereChamps()
		{
			_intChampsBase = 4;
			_intChampsVisu = 4;

			int intChamps = 0;

			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61446), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 60156), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58207), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 60840), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 62010), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61298), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58894), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 57772), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61641), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 62478), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61908), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58354), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61566), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 59118), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61899), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 63278), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 57608), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61487), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58290), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 62378), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 60893), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61595), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58901), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58144), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 62393), typeof(string)));
		}
		#endregion
	}

	/// <summary>
	/// Field table of six string fields, with base and visible counts of four.
	/// </summary>
	public class ModificationDREF : AppConnect.Classes.Modification
	{
	#region Constructeurs

		public ModificationDREF()
		{

		}

		public ModificationDREF(string p_strChaine) :base()
		{
			Traduit(p_strChaine);
		}
		#endregion

	#region Méthodes internes
		protected override void f_GenereChamps()
		{
			_intChampsBase = 4;
			_intChampsVisu = 4;

			int intChamps = 0;

			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 60830), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58708), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 57600), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61032), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 63176), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58247), typeof(string)));
		}
		#endregion
	}

	/// <summary>
	/// Field table of six fields whose last entry, index 5, is typed `int`, with base and visible
	/// counts of three.
	/// </summary>
	public class ModificationLien : AppConnect.Classes.Modification
	{
	#region Constructeurs

		public ModificationLien()
		{

		}

		public ModificationLien(string p_strChaine) :base()
		{
			Traduit(p_strChaine);
		}
		#endregion

	#region Méthodes internes
		protected override void f_GenereChamps()
		{
			_intChampsBase = 3;
			_intChampsVisu = 3;

			int intChamps = 0;

			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 61135), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 60299), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 62178), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 57411), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 59073), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 60612), typeof(int)));
		}
		#endregion
	}

	/// <summary>
	/// Six fields, with the entry at index 4 typed `DateTime`; the only table here where the base
	/// count (5) differs from the visible count (4).
	/// </summary>
	public class ModificationCAL : AppConnect.Classes.Modification
	{
	#region Constructeurs

		public ModificationCAL()
		{

		}

		public ModificationCAL(string p_strChaine) :base()
		{
			Traduit(p_strChaine);
		}
		#endregion

	#region Méthodes internes
		protected override void f_GenereChamps()
		{
			_intChampsBase = 5;
			_intChampsVisu = 4;

			int intChamps = 0;

			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 58302), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 60632), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 59587), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 62391), typeof(string)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 59710), typeof(DateTime)));
			_dicChamps.Add(intChamps++, new Tuple<String, Type>(cc.oj("", 63400), typeof(string)));
		}
		#endregion
	}

	/// <summary>
	/// Plain holder of three strings with no validation; each stays null until set.
	/// </summary>
	public class ModificationItem
	{
	#region Variables

		string _strNom;
		string _strComplement;
		string _strValeur;

	#endregion

	#region Propriétés

		public string Nom
		{
			get { return _strNom; }
			set { _strNom = value; }
		}

		public string Complement
		{
			get { return _strComplement; }
			set { _strComplement = value; }
		}

		public string Valeur
		{
			get { return _strValeur; }
			set { _strValeur = value; }
		}

	#endregion
	}
}
