/*
 * Provides a base Windows Forms dialog that edits a source's configuration string through virtual
 * Configuration, Libelle and Titre properties. The constructor and Change_Language both rebuild
 * the translation dictionary through the virtual Genere_Traduction, and GetText reads from that
 * dictionary.
 */
using System.Windows.Forms;
using System.Collections.Generic;

namespace AppConnect.Sources
{
	public class Form_Configuration_Source : Form, ISourceFormConfiguration
	{
		#region Properties
		protected string _strLibelle;
		public virtual string Configuration
		{
			get { return _strConfiguration; }
			set { _strConfiguration = value; }
		}

		public virtual string Libelle
		{
			get { return _strLibelle; }
			set { _strLibelle = value; }
		}

		protected string _strConfiguration;

		protected string _strTitre;
		public virtual string Titre
		{
			get { return _strTitre; }
			set { _strTitre = value; }
		}

		protected string _strLanguage;

		protected Dictionary<string, string> _dicTraduction;


		#endregion


		#region Constructors

		public Form_Configuration_Source()
		{
			this._strLibelle = string.Empty;
			this._strConfiguration = string.Empty;
			this._strLanguage = "FR";
			this._dicTraduction = new Dictionary<string, string>();
			// Genere_Traduction is virtual, so a subclass override runs here, before the subclass
			// constructor body has run.
			this.Genere_Traduction();
		}


		#endregion

		#region Methodes
		public void Change_Language(string p_strLanguage)
		{
			this._strLanguage = p_strLanguage;
			this.Genere_Traduction();
		}

		public virtual void Configurer()
		{
		}

		public virtual void Charger(string p_string)
		{
		}

		protected virtual void Genere_Traduction()
		{
			this._dicTraduction.Clear();
		}

		protected virtual string GetText(string p_strCode)
		{
			string s = string.Empty;
			// TryGetValue sets s to null when the code is absent, so an unknown code returns null
			// rather than an empty string.
			this._dicTraduction.TryGetValue(p_strCode, out s);
			return s;
		}


		#endregion

	}
}
