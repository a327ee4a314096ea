/*
 * Provides the abstract base for a data source that loads raw tabular data, aligns its column
 * layout with a stored target layout, and publishes the converted rows as a table inside a shared
 * environment DataSet. Lire_Donnees drives the whole path: an optional compiled pre-read method,
 * then f_ChargerSourceBrut (supplied by a subclass) filling _dsSourceBrut, f_LireSchemaCourant
 * building the raw schema, f_Compare_Schemas_Sources aligning the final schema to it,
 * f_CreerDataSourceFromSchema creating the environment table, f_ConvertirDonneesVersSource copying
 * and converting each row, and finally calculated columns and an optional post-read method. The
 * state these steps share is the pair of schemas keyed by column position, the raw DataSet, the
 * environment table name and the loaded and error flags. Activer or setEnvironnement must run
 * before loading or unloading, because those paths dereference the environment; Decharger_Donnees
 * undoes a load by dropping the table and its relations.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Xml.Serialization;
using AppConnect.Classes;
using Calrevo.Controls;

namespace AppConnect.Sources
{
	/// <summary>
	/// Concrete sources must override at least f_setConfiguration and f_ChargerSourceBrut, since
	/// the base versions throw NotImplementedException and Lire_Donnees calls both; with the base
	/// versions the exception lands in the catch of Lire_Donnees, which marks the source as in
	/// error.
	/// </summary>
	[VSScriptAttr(eVSScriptElement.Class, 0, true, false)]
	[VSScriptAttr(eVSScriptElement.Class, 1, true, false)]
	[VSScriptAttr(eVSScriptElement.Class, 2, true, true)]
	[VSScriptAttr(eVSScriptElement.Class, 3, true, true)]
    public abstract class claSource : ISource
    {
	    #region Déclarations

	    /// <summary>
	    /// The XML attributes on the fields name how each value is written when the source is
	    /// serialized; fields marked XmlIgnore hold runtime state only and are rebuilt on each
	    /// load.
	    /// </summary>
	    [XmlAttribute("GUID")]
		protected Guid _Guid;
	    [XmlAttribute("Libellé Source")]
	    protected string _strLibelle;
	    [XmlAttribute("Identifiant")]
		protected int _Identifiant;
	    [XmlEnum("Type de source")]
	    protected eTypeSourceDonnee _typSourceDonnee;
	    [XmlIgnore]
	    protected string _strConfiguration;
	    /// <summary>
	    /// Target schema: the column layout (names, types, order) wanted in the environment table,
	    /// keyed by column position. It persists between loads and is realigned to the raw schema
	    /// by f_Compare_Schemas_Sources on each load.
	    /// </summary>
	    [XmlEnum("Schema de la source")]
	    protected Schema _SchemaSourceFinal;
	    /// <summary>
	    /// Raw schema, rebuilt from the first table of _dsSourceBrut on every load; it stays null
	    /// until the first Lire_Donnees, which is why Contient_Colonne checks it for null.
	    /// </summary>
	    [XmlIgnore]
	    protected Schema _SchemaSourceBrut;
	    [XmlAttribute("Version de la source")]
	    protected int _version;
	    [XmlAttribute("Numéro de la source")]
		protected short _Numero;
	    /// <summary>
	    /// Raw data as read by the subclass. Only Tables[0] is read for schema and rows; when a
	    /// range is generated a second table named TablePrincipale is added to this same DataSet.
	    /// </summary>
	    [XmlIgnore]
	    protected DataSet _dsSourceBrut;
	    [XmlIgnore]
	    protected DataSet _dsSourceFinale;
	    /// <summary>
	    /// Calculated columns added after the standard ones: plain ADO.NET expression columns, or
	    /// columns filled row by row by a compiled method through Fonction_ID.
	    /// </summary>
	    [XmlIgnore]
	    protected List<Colonne> _lstColonnesCalculees;
	    /// <summary>
	    /// Set only after formulas have run in Lire_Donnees; while it is true, Lire_Donnees returns
	    /// at once without reading again, so Relire_Donnee unloads first.
	    /// </summary>
	    [XmlIgnore]
	    protected bool _blnDonneesChargees;
	    [XmlIgnore]
	    protected bool _blnSourceEnErreur;
		[XmlIgnore]
		protected bool _blnFormulesAvantExecutees;
		[XmlIgnore]
		protected bool _blnFormulesApresExecutees;
		[XmlIgnore]
		protected bool _blnFormulesCalculeesExecutees;

		protected Configuration_Source_Base _claConfig;




		[XmlAttribute("Mappage")]
		protected Mappage _Mappage;

		/// <summary>
		/// Shared environment holding the target DataSet, the relations between source tables and
		/// the compiler that runs user methods by ID; it is set by Activer or setEnvironnement.
		/// </summary>
		protected claEnvironnement _oEnvironnement;
		protected claMethodeCalcul _MethodeAvantLectureDonnee;
		protected claMethodeCalcul _MethodeApresLectureDonnee;


		/// <summary>
		/// Per-source dictionary of arbitrary values that scripted methods can reach, since the
		/// source itself is passed to every compiled method call.
		/// </summary>
		[XmlIgnore]
		protected Dictionary<string, object> _SandBox;


		// gamme


		protected Colonne _col_CritereArret;
		protected Colonne _col_AIgnorer;
		protected Colonne _col_Cloturer;
		protected Colonne _col_Annuler;

		protected bool _blnGenererGamme = false;
		protected eTypeGenerationGamme _eTypeGenerationGamme = eTypeGenerationGamme.Aucune;
		protected Colonne _oColonne_IdGamme;
		protected claMethodeCalcul _oMethodeFonctionGamme;
		protected short _shtNumeroSourceGamme = -1;

		/// <summary>
		/// Name of this source's table in the environment DataSet. It may differ from Libelle
		/// because f_CreerDataSourceFromSchema appends a numeric suffix when the name is already
		/// taken.
		/// </summary>
		protected string _strNomTableEnvironnement;


		protected string _strLastError;


		protected bool _blnActive;


	#endregion

	    #region Evenement
		public event EventHandler Error;

        #endregion

        #region Accesseurs


        public Schema SchemaSource_Final
		{
			get { return _SchemaSourceBrut; }
		}


		[XmlIgnore]
		public bool EstActive
		{
			get { return _blnActive; }
		}


		[XmlIgnore]
		public bool Est_Donnees_Chargees
		{
			get { return _blnDonneesChargees; }
		}

		[XmlIgnore]
		public bool Est_Formules_Avant_Executees
		{
			get { return _blnFormulesAvantExecutees; }
			set { _blnFormulesAvantExecutees = value; }
		}

		[XmlIgnore]
		public bool Est_Formules_Apres_Executees
		{
			get { return _blnFormulesApresExecutees; }
			set { _blnFormulesApresExecutees = value; }
		}

		[XmlIgnore]
		public bool Est_Formules_Calculees_Executees
		{
			get { return _blnFormulesCalculeesExecutees; }
			set { _blnFormulesCalculeesExecutees = value; }
		}

		public virtual Colonne Colonne_Arret
		{
			get { return _col_CritereArret; }
			set { _col_CritereArret = value; }
		}

		public virtual Colonne Colonne_A_Ignorer
		{
			get { return _col_AIgnorer; }
			set { _col_AIgnorer = value; }
		}

		public virtual Colonne Colonne_Cloturer
		{
			get { return _col_Cloturer; }
			set { _col_Cloturer = value; }
		}

		public virtual Colonne Colonne_Annuler
		{
			get { return _col_Annuler; }
			set { _col_Annuler = value; }
		}

		public virtual Colonne Colonne_Gamme
		{
			get { return _oColonne_IdGamme; }
			set { _oColonne_IdGamme = value; }
		}

		public virtual short Numero_Source_Gamme
		{
			get { return _shtNumeroSourceGamme; }
			set { _shtNumeroSourceGamme = value; }
		}

		public virtual claMethodeCalcul Methode_Fonction_Gamme
		{
			get { return _oMethodeFonctionGamme; }
			set { _oMethodeFonctionGamme = value; }
		}


		public virtual bool Genere_Gamme
		{
			get { return _blnGenererGamme; }
			set { _blnGenererGamme = value; }
		}

		public virtual eTypeGenerationGamme Type_Generation_Gamme
		{
			get { return _eTypeGenerationGamme; }
			set { _eTypeGenerationGamme = value; }
		}


		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual short Numero
		{
			get { return _Numero; }
			set { _Numero = value; }
		}

		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual int Version
		{
			get { return _version; }
			set { _version = value; }
		}

		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual Schema SchemaSource
		{
			get { return _SchemaSourceFinal; }
			set { _SchemaSourceFinal = value; }
		}

		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual string Configuration
		{
			get { return _strConfiguration; }
			set { _strConfiguration = value; }
		}

		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual eTypeSourceDonnee Type_Source
		{
			get { return _typSourceDonnee; }
			set { _typSourceDonnee = value; }
		}

		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual int Identifiant
		{
			get { return _Identifiant; }
			set { _Identifiant = value; }
		}

		[XmlIgnore]
		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual DataSet DataSource
		{
			get { return _dsSourceFinale; }
		}

		[XmlIgnore]
		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual DataSet SourceBrut
	    {
	        // Returns a copy through DataSet.Copy (structure and rows), so callers can change the
	        // result without touching the raw data kept for conversion; null before any load or
	        // after Decharger_Donnees.
	        get { return _dsSourceBrut == null ? null : _dsSourceBrut.Copy() ; }
	    }

		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual string Libelle
		{
			get { return _strLibelle; }
	        set
	        {
	            _strLibelle = value;
				// Only the first non-empty label seeds the table name; later renames leave an
				// existing table name unchanged, so the environment table keeps the name it was
				// created under.
				if (string.IsNullOrEmpty(_strNomTableEnvironnement))
					_strNomTableEnvironnement =  _strLibelle;
	        }
	    }

		[XmlIgnore]
		public virtual bool SourceEnErreur
		{
			get { return _blnSourceEnErreur; }
			set { _blnSourceEnErreur = value; }
		}


		/// <summary>
		/// Reports whether another column already uses this label, comparing trimmed,
		/// invariant-lowercase text, so " Total " and "total" clash. A column with the same Order
		/// as p_Col is skipped and treated as p_Col itself, which lets a renamed column keep its
		/// own label. Calculated columns are checked first, then the standard columns of the final
		/// schema.
		/// </summary>
		public bool Colonnes_Calculees_Existe(Colonne p_Col)
		{
			foreach (Colonne colonne in Colonnes_Calculees)
			{
				if (colonne.Order != p_Col.Order &&  colonne.Libelle.Trim().ToLower(CultureInfo.InvariantCulture) == p_Col.Libelle.Trim().ToLower(CultureInfo.InvariantCulture))
				{
					return true;
				}
			}

			foreach (Colonne colonne in SchemaSource._lstColonnes)
			{
				if (colonne.Order != p_Col.Order && colonne.Libelle.Trim().ToLower(CultureInfo.InvariantCulture) == p_Col.Libelle.Trim().ToLower(CultureInfo.InvariantCulture))
				{
					return true;
				}
			}

			return false;
		}


		/// <summary>
		/// Returns one more than the largest Order in the final schema, with a floor of 1000; final
		/// columns ordered 0..5 give 1001, and a final column with Order 1500 gives 1501. This
		/// keeps calculated-column orders above the positional orders of standard columns.
		/// </summary>
		public int getNextOrder_Colonne_Calculee()
		{
			int w_intOrder = 1000;

			foreach (Colonne colonne in SchemaSource._lstColonnes)
			{
				w_intOrder = Math.Max(w_intOrder, colonne.Order);
			}


			return w_intOrder + 1;
		}


		public int getNextOrder_Colonne()
		{
			return  1000;
		}

		/// <summary>
		/// Computes an order for a calculated column whose Order is 0: one less than the smallest
		/// non-zero Order among calculated columns. With orders {0, 1001, 1003} it returns 1000;
		/// with only zero orders or an empty list, w_intOrderPrem stays 10000 and the result is
		/// 9999.
		/// </summary>
		public int Reorder_Colonne_Calculee()
		{
			int w_intOrder = 1000;
			int w_intOrderPrem = 10000;

			foreach (Colonne colonne in Colonnes_Calculees)
			{
				w_intOrder = Math.Min(colonne.Order, w_intOrder);

				if(colonne.Order != 0)
					w_intOrderPrem = Math.Min(colonne.Order, w_intOrderPrem);
			}

			if (w_intOrder == 0)
				w_intOrder = 999;

			if (w_intOrderPrem != 0)
				w_intOrder = w_intOrderPrem - 1;


			return w_intOrder;
		}


		[VSScriptAttr(eVSScriptElement.Property)]
		public virtual Guid GUID
	    {
	        get { return _Guid; }
	        set { _Guid = value; } 
	    }


		[VSScriptAttr(eVSScriptElement.Property)]
		public List<Colonne> Colonnes_Calculees
		{
			get { return _lstColonnesCalculees; }
			set { _lstColonnesCalculees = value; }
		}


        [XmlIgnore]
		[VSScriptAttr(eVSScriptElement.Property)]
		public Dictionary<string, object> SandBox
   		{
   			get { return _SandBox; }
   		}


		[VSScriptAttr(eVSScriptElement.Property, 0, false)]
		public claMethodeCalcul MethodeAvantLectureDonnees
	    {
	        get { return _MethodeAvantLectureDonnee; }
	        set { _MethodeAvantLectureDonnee = value; }
	    }

		[VSScriptAttr(eVSScriptElement.Property, 0, false)]
		public claMethodeCalcul MethodeApresLectureDonnees
	    {
	        get { return _MethodeApresLectureDonnee; }
	        set { _MethodeApresLectureDonnee = value; }
	    }

		public string NomTableEnvironnement
		{
			get { return string.IsNullOrEmpty(_strNomTableEnvironnement) ? Libelle : _strNomTableEnvironnement; }
			set { _strNomTableEnvironnement = value; }
		}

		[XmlIgnore]
		public bool EstChargee
		{
			get { return _blnDonneesChargees; }
		}


		public string LastError
		{
			get { return _strLastError; }
		}

		#endregion

		#region Constructeur

		public claSource()
		{
			_typSourceDonnee = eTypeSourceDonnee.Aucun;

			_Guid = new Guid();
			_strLibelle = String.Empty;

			_Identifiant = -1;
			_strConfiguration = String.Empty;
			_SchemaSourceFinal = new Schema();
			_version = 1;

			_blnDonneesChargees = false;
			_dsSourceBrut = null;
			_dsSourceFinale = null;


			_Mappage = new Mappage();
			_lstColonnesCalculees = new List<Colonne>();

			_SandBox = new Dictionary<string, object>();

			_MethodeAvantLectureDonnee = null;
			_MethodeApresLectureDonnee = null;
			_blnSourceEnErreur = false;

			_blnGenererGamme = false;
			_eTypeGenerationGamme = eTypeGenerationGamme.Aucune;
			_oColonne_IdGamme = null;
			_oMethodeFonctionGamme = null;
			_shtNumeroSourceGamme = -1;

			_strNomTableEnvironnement = String.Empty;

			_strLastError = String.Empty;
			_blnActive = true;
		}

		#endregion

		#region "Methodes Publiques"



		public bool Contient_Colonne(Colonne p_Colonne)
		{
			// Before any load there is no raw schema, so nothing matches, not even calculated
			// columns.
			if (_SchemaSourceBrut == null)
				return false;

			// Label comparison here is exact and case-sensitive, unlike Colonnes_Calculees_Existe;
			// among calculated columns only non-Standard ones count.
			foreach (var v in _SchemaSourceBrut.Values)
			{
				if (v.Libelle == p_Colonne.Libelle)
					return true;
			}


			foreach (Colonne col in Colonnes_Calculees)
			{
				if (col.Colonne_Type != eTypeColonne.Standard &&  col.Libelle == p_Colonne.Libelle)
					return true;
			}


			return false;
		}


		/// <summary>
		/// Builds a new list each call, raw schema columns first in dictionary order and then
		/// calculated columns; an unloaded source yields only its calculated columns.
		/// </summary>
		public List<Colonne> Liste_Colonne()
		{
			var retour = new List<Colonne>();

			if (_SchemaSourceBrut != null)
				foreach (var v in _SchemaSourceBrut.Values)
				{
					retour.Add(v);
				}


			if (Colonnes_Calculees != null)
				foreach (var col in Colonnes_Calculees)
				{
					retour.Add(col);
				}

			return retour;
		}


		public void OnError()
		{
			// The handler is copied to a local first so an unsubscribe between the null test and
			// the call cannot leave a null delegate to invoke.
			EventHandler error = Error;

			if (null != error)
				error(this, EventArgs.Empty);
		}


		public void Execute_Fonctions_Donnees()
		{
			f_ExecuteFormulesSource();
		}


		/// <summary>
		/// Fills columns of type Fonction in the already-built environment table by running their
		/// compiled method once per row. When the table is missing it returns without setting the
		/// executed flag; per-row failures become DBNull through f_ExecuteFonction, so one bad row
		/// does not stop the pass.
		/// </summary>
		private void f_ExecuteFormulesSource()
		{
			DataTable w_DataTable = null;
			DataRow w_Row = null;

			if (_oEnvironnement.Dataset.Tables.Contains(_strNomTableEnvironnement))
			{
				w_DataTable = _oEnvironnement.Dataset.Tables[_strNomTableEnvironnement];
			}
			else
			{
				return;
			}

			foreach (Colonne col in Colonnes_Calculees)
			{
				for (int i = 0; i < w_DataTable.Rows.Count; i++)
				{
					w_Row = w_DataTable.Rows[i];

					if (col.Colonne_Type == eTypeColonne.Fonction)
					{
						w_Row[col.Libelle] = f_ExecuteFonction(w_Row, col);
					}
				}
			}

			_blnFormulesCalculeesExecutees = true;
		}


		private object f_ExecuteFonction(DataRow p_Row, Colonne p_Colonne)
		{
			object w_ResExecution = null;

			try
			{
				// The compiled method receives the environment, this source, the current row and a
				// spare object slot; the array is passed by ref, so the method may replace
				// entries.
				object[] w_Params = {getEnvironnement(), this, p_Row, new object()};

				w_ResExecution = getEnvironnement().Compilateur.ExecuteMethode(p_Colonne.Fonction_ID, ref w_Params);
				// A null result is stored as DBNull.Value, because DataRow cells represent missing
				// values with DBNull.
				if (w_ResExecution == null)
				{
					w_ResExecution = DBNull.Value;
				}

				return w_ResExecution;
			}
			catch (Exception)
			{
				return DBNull.Value;
			}
		}

		public claEnvironnement getEnvironnement()
		{
			return _oEnvironnement;
		}


		/// <summary>
		/// Must run before Lire_Donnees, Decharger_Donnees or the formula passes, which all
		/// dereference _oEnvironnement.
		/// </summary>
		public void setEnvironnement(ref claEnvironnement p_Environnement)
		{
			_oEnvironnement = p_Environnement;
		}


		public virtual void Test()
		{
			Colonne w_Colonne = new Colonne();
			w_Colonne.Libelle = "Col_Type";
			w_Colonne.Colonne_Type = eTypeColonne.Standard;

			w_Colonne.Data_Type = typeof(string);
			w_Colonne.Order = 1;

			_SchemaSourceFinal.Add(0, w_Colonne);

			w_Colonne = new Colonne();
			w_Colonne.Libelle = "Col_Calculee";
			w_Colonne.Colonne_Type = eTypeColonne.Colonne_Calculee;
			w_Colonne.Data_Type = typeof(int);
			w_Colonne.Formule_Code = "Reclasse(#Col_Type#, 1, 2, 5, 10)";
			w_Colonne.Order = 2;
			_SchemaSourceFinal.Add(1, w_Colonne);
		}


		/// <summary>
		/// Stores the environment before activating the final schema, so the source can be loaded
		/// afterwards.
		/// </summary>
		public virtual void Activer(claEnvironnement p_Environnement)
		{
			setEnvironnement(ref p_Environnement);
			_SchemaSourceFinal.Activer();
		}


		public virtual Form_Configuration_Source getFormulaire()
		{
			throw new NotImplementedException();
		}

		public virtual DataSet Apercu_Donnees()
		{
			throw new NotImplementedException();
		}

		public virtual DataSet getDataSource()
		{
			return DataSource;
		}

		public virtual System.Windows.Forms.Form Formulaire_Configuration()
		{
			throw new NotImplementedException();
		}

		public virtual bool Initialiser(string w_strConfiguration)
		{
			throw new NotImplementedException();
		}

		public virtual bool Valider()
		{
			throw new NotImplementedException();
		}


		/// <summary>
		/// Unloading first clears _blnDonneesChargees, so Lire_Donnees does a real read instead of
		/// returning early; passing true drops the stored final schema too, so the next load copies
		/// the raw layout unchanged. Relations are always rebuilt after a reload.
		/// </summary>
		public bool Relire_Donnee(bool p_blnRechargerTout = false)
		{
			Decharger_Donnees(p_blnRechargerTout);

			return Lire_Donnees(true);
		}

		public virtual bool Lire_Donnees(bool p_blnRechargeRelation = false)
		{
			// A second call on a loaded source is a no-op that reports success; call
			// Decharger_Donnees or Relire_Donnee to force a read.
			if (_blnDonneesChargees)
				return true;

			_blnSourceEnErreur = false;
		    _strLastError = string.Empty;

			// The configuration string is applied to the subclass before any reading, outside the
			// try, so an exception here reaches the caller instead of the Error event.
			f_setConfiguration(Configuration);

			try
			{
				if (MethodeAvantLectureDonnees != null)
				{
					bool w_blnOK = false;
					object[] w_Params = {getEnvironnement(), this, w_blnOK};
					// The pre-read method's result is cast straight to bool, so it must return a
					// boolean; false stops the load with the source marked in error and raises no
					// event.
					w_blnOK = (bool)getEnvironnement().Compilateur.ExecuteMethode(MethodeAvantLectureDonnees.ID, ref w_Params);
					if (!w_blnOK)
					{
						_blnSourceEnErreur = true;
						return false;
					}
				}

				_SchemaSourceBrut = new Schema();
				// A failed raw load only aborts when no raw DataSet exists; when the subclass
				// reports failure but still left a DataSet, loading goes on with whatever it holds
				// and the error flag stays set.
				_blnSourceEnErreur = !f_ChargerSourceBrut();
				if (_blnSourceEnErreur && _dsSourceBrut == null)
				{
					_blnSourceEnErreur = true;
					return false;
				}

				// Builds the raw schema from the columns of the raw data's first table; the
				// alignment step needs it.
				f_LireSchemaCourant();


				// compare Schema brut---Final
				if (f_Compare_Schemas_Sources())
				{
					// creation dataset final
					f_CreerDataSourceFromSchema(true);
				}

				// créee les col calculeé, etc... gamme
				if(_blnGenererGamme)
				{
					// For range generation, rows are first converted into the TablePrincipale
					// table inside the raw DataSet instead of the environment table.
					f_CreerDataSourceFromSchema(false);
					f_ConvertirDonneesVersSource(!_blnGenererGamme);
					if(!f_Genere_Gamme())
						return false;
				}
				else
				{
					f_ConvertirDonneesVersSource(!_blnGenererGamme);
				}


				// Formulas run only after rows exist, because f_Execute_Formule_Calculees writes
				// into every row of the environment table.
				Executer_Formules();

				// The flag is set before the post-read method runs, so a source whose post-read
				// method returns false still counts as loaded and Lire_Donnees later returns true
				// at once.
				_blnDonneesChargees = true;


				if (MethodeApresLectureDonnees != null)
				{
					bool w_blnOK = false;
					object[] w_Params = { getEnvironnement(), this, w_blnOK };
					// Unlike the pre-read call, a null result is tolerated here and treated as
					// false, which fails the load.
					object w_objOK = getEnvironnement().Compilateur.ExecuteMethode(MethodeApresLectureDonnees.ID, ref w_Params);
					if (w_objOK != null)
						w_blnOK = (bool)w_objOK;
					if (!w_blnOK)
						return false;
				}
				if (p_blnRechargeRelation)
					_oEnvironnement.Active_Relations();
			}
			catch (Exception e)
			{
				// Any exception in the sequence is reported through LastError and the Error event,
				// and the source is left unloaded and in error.
				_strLastError = e.Message;
				OnError();
				_blnDonneesChargees = false;
				_blnSourceEnErreur = true;
				return false;
			}

			return true;
		}


		public virtual bool Configuration_Valide()
		{
			throw new NotImplementedException();
		}


		public virtual bool Enable_ShortCut()
		{
			return false;
		}

		private bool f_Genere_Gamme()
		{
			return true;
		}

		public virtual bool Executer_Formules()
		{
			f_Execute_Formule_Calculees();

			return true;
		}


		public virtual void Decharger_Donnees(bool p_blnRechargerTout = false)
		{
			// The raw DataSet is cleared and dropped so the next load starts from whatever
			// f_ChargerSourceBrut rebuilds.
			if (_dsSourceBrut != null)
			{
				_dsSourceBrut.Clear();
				_dsSourceBrut = null;
			}

			_SchemaSourceBrut = new Schema();

			if (p_blnRechargerTout)
				_SchemaSourceFinal = new Schema();

			// Walks the relations from the end because removing one shifts the indexes of those
			// after it; walking forward would skip the relation that moves into a removed slot.
			for (int i = _oEnvironnement.Dataset.Relations.Count - 1; i >= 0; i--)
			{
				DataRelation w_Relation = _oEnvironnement.Dataset.Relations[i];
				// Relations are removed before the table, because ADO.NET will not remove a table
				// that still takes part in a relation.
				if (w_Relation.ParentTable.TableName == _strNomTableEnvironnement)
				{
					_oEnvironnement.Dataset.Relations.Remove(w_Relation);
				}
				else if (w_Relation.ChildTable.TableName == _strNomTableEnvironnement)
				{
					_oEnvironnement.Dataset.Relations.Remove(w_Relation);
				}
			}

			if (_oEnvironnement.Dataset.Tables.Contains(_strNomTableEnvironnement))
				_oEnvironnement.Supprimer_Table(_strNomTableEnvironnement);

			_blnDonneesChargees = false;
		}


		public virtual bool Ouvrir()
		{
			throw new NotImplementedException();
		}

		public virtual bool Fermer()
		{
			return true;
		}

		public virtual bool Existe()
		{
			throw new NotImplementedException();
		}

		public  virtual bool Est_Modifier()
		{
			throw new NotImplementedException();
		}


		protected virtual string f_getConfiguration()
		{
			throw new NotImplementedException();
		}

		protected virtual void f_setConfiguration(string p_strConf)
		{
			throw new NotImplementedException();
		}

		public virtual string Configuration_ToString()
		{
			return String.Empty;
		}

		public virtual string Source_ToString()
		{
			return String.Empty;
		}


		public override string ToString()
		{
			// Shows number and label, for example "3 - Clients".
			return Numero + " - " + Libelle;
		}

	    #endregion

	    #region "Methodes Privées"

		protected virtual bool f_ChargerSourceBrut()
		{
			throw new NotImplementedException();

		}

		/// <summary>
		/// The new column's order comes from the final schema's highest order, so it lands after
		/// all standard columns. A label already used by a calculated column (exact, case-sensitive
		/// match) makes this return null and add nothing; callers must handle that null.
		/// </summary>
		public Colonne Ajoute_Colonne_Calculee(string p_strLibelle, string p_strFormule, eTypeColonne p_TypeColonne, Type p_DataType)
		{
			Colonne w_Col = new Colonne();
			w_Col.Libelle = p_strLibelle;
			w_Col.Formule_Code = p_strFormule;
			w_Col.Colonne_Type = p_TypeColonne;
			w_Col.Data_Type = p_DataType;
			w_Col.Data_Type_Code = Type.GetTypeCode(p_DataType);
			w_Col.Order = getNextOrder_Colonne_Calculee();
			
			foreach (Colonne col in _lstColonnesCalculees)
			{
			    if (col != null && col.Libelle == p_strLibelle)
				{
					return null;
				}
			}

			_lstColonnesCalculees.Add(w_Col);

			return w_Col;
		}


		/// <summary>
		/// With p_blnFinal true, the table is created in the environment DataSet under a free name
		/// and calculated columns are appended; with false, a TablePrincipale table is added to the
		/// raw DataSet instead, and adding it twice would throw because the name is then taken.
		/// </summary>
		protected internal void f_CreerDataSourceFromSchema(bool p_blnFinal)
		{
			DataTable w_DataTable = null;
			int w_j = 0;        // indice pour tableName

			if (_oEnvironnement == null)
			{
				return; //ERREUR
			}

			if (p_blnFinal)
			{
				if (string.IsNullOrWhiteSpace(_strNomTableEnvironnement))
					_strNomTableEnvironnement = Libelle;

				// Finds a free table name by suffixing the label: if "Ventes" exists it tries
				// "Ventes_1", then "Ventes_2", and so on. The chosen name is stored, so unloading
				// and formula passes use the same table later.
				while (_oEnvironnement.Dataset.Tables.Contains(_strNomTableEnvironnement))
				{
					w_j++;
					_strNomTableEnvironnement = Libelle + "_" + w_j.ToString();
				}

				w_DataTable = _oEnvironnement.Dataset.Tables.Add(_strNomTableEnvironnement);
			}
			else
			{
				_dsSourceBrut.Tables.Add("TablePrincipale");
				w_DataTable = _dsSourceBrut.Tables["TablePrincipale"];
			}

			// Columns follow the raw schema's positions 0..Count-1, so the final schema must hold
			// a key for each position, which f_Compare_Schemas_Sources makes sure of.
			for (int i = 0; i <= _SchemaSourceBrut.Count - 1; i++)
			{
				// conversion du type brut en type final s'il ont des types differents
				if (_SchemaSourceFinal[i].Data_Type_Code != TypeCode.Empty && f_ToType(_SchemaSourceFinal[i].Data_Type_Code) != _SchemaSourceBrut[i].Data_Type)
				{
					// When a target type is set and differs from the raw type, both the final
					// column's name and its type are used; otherwise the raw column is copied with
					// its own name and type.
					w_DataTable.Columns.Add(new DataColumn(_SchemaSourceFinal[i].Libelle, f_ToType(_SchemaSourceFinal[i].Data_Type_Code)));
				}
				else
				{
					//meme type, on ajoute la colonne telle quelle
					w_DataTable.Columns.Add(new DataColumn(_SchemaSourceBrut[i].Libelle, _SchemaSourceBrut[i].Data_Type));
				}
			}

			if (p_blnFinal)
				f_Ajoute_Colonne_Calculees_Source();
		}

		/// <summary>
		/// Maps a TypeCode to its CLR type; Empty and any code not listed fall back to string, so
		/// an untyped column becomes text.
		/// </summary>
		private Type f_ToType(TypeCode code)
		{
			switch (code)
			{
				case TypeCode.Boolean:
					return typeof(bool);

				case TypeCode.Byte:
					return typeof(byte);

				case TypeCode.Char:
					return typeof(char);

				case TypeCode.DateTime:
					return typeof(DateTime);

				case TypeCode.DBNull:
					return typeof(DBNull);

				case TypeCode.Decimal:
					return typeof(decimal);

				case TypeCode.Double:
					return typeof(double);

				case TypeCode.Empty:
					return typeof(string);

				case TypeCode.Int16:
					return typeof(short);

				case TypeCode.Int32:
					return typeof(int);

				case TypeCode.Int64:
					return typeof(long);

				case TypeCode.Object:
					return typeof(object);

				case TypeCode.SByte:
					return typeof(sbyte);

				case TypeCode.Single:
					return typeof(float);

				case TypeCode.String:
					return typeof(string);

				case TypeCode.UInt16:
					return typeof(ushort);

				case TypeCode.UInt32:
					return typeof(uint);

				case TypeCode.UInt64:
					return typeof(ulong);


				default:
					return typeof(string);
			}
		}


		protected internal void f_Ajoute_Colonne_Calculees_Source()
		{
			DataTable w_DataTable = null;
			DataColumn w_Column = null;

			if (_oEnvironnement.Dataset == null)
			{
				return; //ERREUR
			}

			if (!_oEnvironnement.Dataset.Tables.Contains(_strNomTableEnvironnement))
			{
				return;
			}

			w_DataTable = _oEnvironnement.Dataset.Tables[_strNomTableEnvironnement];

			foreach (Colonne w_Col in _lstColonnesCalculees)
			{
				// Columns still at order 0 get an order here, just before they are added, so every
				// calculated column has a non-zero order once the table exists.
				if (w_Col.Order == 0)
				{
					w_Col.Order = Reorder_Colonne_Calculee();
				}

				// A calculated column with no compiled method becomes an ADO.NET expression
				// column, so the DataTable computes its value from Formule_Code; all other
				// calculated columns start empty and are filled later by
				// f_Execute_Formule_Calculees.
				if (w_Col.Fonction_ID == -1 && w_Col.Colonne_Type == eTypeColonne.Colonne_Calculee)
				{
					w_Column = new DataColumn(w_Col.Libelle, f_ToType(w_Col.Data_Type_Code), w_Col.Formule_Code);
				}
				else
				{
					w_Column = new DataColumn(w_Col.Libelle, f_ToType(w_Col.Data_Type_Code));
				}

				w_DataTable.Columns.Add(w_Column);
			}
		}


		/// <summary>
		/// Runs the compiled method of each calculated column that has one, once per row, and
		/// stores the result in that column. There is no try block, so a method that throws stops
		/// the pass and surfaces in Lire_Donnees, which marks the source in error.
		/// </summary>
		protected internal void f_Execute_Formule_Calculees()
		{
			DataTable w_DataTable = null;
			object w_ResExecution = null;

			if ((_oEnvironnement == null) || (_oEnvironnement.Dataset == null))
			{
				return;
			}

			if (!_oEnvironnement.Dataset.Tables.Contains(_strNomTableEnvironnement))
			{
				return;
			}

			w_DataTable = _oEnvironnement.Dataset.Tables[_strNomTableEnvironnement];

			foreach (Colonne w_Col in _lstColonnesCalculees)
			{
				// Fonction_ID -1 means an expression column or a column without a method; those
				// are skipped because ADO.NET computes them, or nothing fills them.
				if (w_Col.Fonction_ID != -1)
				{
					for (int i = 0; i <= w_DataTable.Rows.Count - 1; i++)
					{
						object[] w_Params = {getEnvironnement(), this, w_DataTable.Rows[i], new object()};

						w_ResExecution = getEnvironnement().Compilateur.ExecuteMethode(w_Col.Fonction_ID, ref w_Params);
						if (w_ResExecution == null)
						{
							w_ResExecution = DBNull.Value;
						}

						w_DataTable.Rows[i][w_Col.Libelle] = w_ResExecution;
					}
				}
			}
		}


		protected internal void f_ConvertirDonneesVersSource(bool p_blnFinale)
		{
			object w_Val = null;

			// Reads Tables[0] before the environment check, so the raw DataSet must exist even
			// when the method then returns early.
			DataTable w_SourceDataTable = _dsSourceBrut.Tables[0];
			DataTable w_DestinationDatatable = null;
			DataRow w_SourceRow;
			DataRow w_NewRow;
			Colonne w_ColSource;

			if (_oEnvironnement == null)
			{
				return;
			}

			try
			{
				// The destination table must already exist, which is why
				// f_CreerDataSourceFromSchema(true) runs before this during a load.
				if (!_oEnvironnement.Dataset.Tables.Contains(NomTableEnvironnement))
				{
					return;
				}

				// on evalue les datas sur finale
				if (p_blnFinale)
				{
					w_DestinationDatatable = _oEnvironnement.Dataset.Tables[NomTableEnvironnement];
				}
				// on evalue les datas sur brut
				else
				{
					w_DestinationDatatable = _dsSourceBrut.Tables["TablePrincipale"];
				}

				for (int w_RowActuelle = 0; w_RowActuelle <= w_SourceDataTable.Rows.Count - 1; w_RowActuelle++)
				{
					w_SourceRow = w_SourceDataTable.Rows[w_RowActuelle];
					w_NewRow = w_DestinationDatatable.NewRow();
					// The row is attached to the table before its cells are set, so each value is
					// checked against the column type as it is written.
					w_DestinationDatatable.Rows.Add(w_NewRow);


					// Remplit les colonnes svp ...
					for (int i = 0; i <= _SchemaSourceBrut.Count - 1; i++)
					{
						w_ColSource = _SchemaSourceBrut[i];

						// On insère des valeurs si le libelle existe et que c'est une colonne standard (donc sur la sourceBrut)
						if (!string.IsNullOrWhiteSpace(w_ColSource.Libelle) && w_ColSource.Colonne_Type == eTypeColonne.Standard)
						{
							// Conversion happens only when the raw and final type codes differ;
							// matching codes copy the value as is.
							if ((w_ColSource.Data_Type_Code != _SchemaSourceFinal[i].Data_Type_Code))
							{
								string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString());

								switch (_SchemaSourceFinal[i].Data_Type_Code)
								{
									case TypeCode.String:

										try
										{
											// Text targets double each semicolon, so "a;b" is
											// stored as "a;;b"; a failed conversion stores an
											// empty string instead of DBNull.
											w_Val = f_Replace_SemiColon(Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], _SchemaSourceFinal[i].Data_Type_Code));
										}
										catch (Exception)
										{
											w_Val = string.Empty;
										}
										break;


									case TypeCode.Boolean:

										try
										{
											// Empty or DBNull cells become DBNull for every
											// non-text target, so missing input never turns into
											// false or zero.
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
												w_Val = f_ConvertToBoolean(w_SourceRow[w_ColSource.Libelle], _SchemaSourceBrut[i].Data_Type);
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.Byte:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], _SchemaSourceFinal[i].Data_Type_Code);
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.Char:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], _SchemaSourceFinal[i].Data_Type_Code);
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.DateTime:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
											{
												// A numeric text in a date column is read as an OLE
												// Automation date serial number; other text goes
												// through Convert.ChangeType as an ordinary date
												// string.
												if (IsNumeric(w_SourceRow[w_ColSource.Libelle].ToString()))
													w_Val = DateTime.FromOADate(Double.Parse(w_SourceRow[w_ColSource.Libelle].ToString()));
												else
													w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], _SchemaSourceFinal[i].Data_Type_Code);
											}
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.Decimal:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], _SchemaSourceFinal[i].Data_Type_Code, CultureInfo.InvariantCulture);
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.Double:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
											{
												// Numbers pass through decimal with the invariant
												// culture first, so "12.5" parses with a dot
												// separator and then converts to the target type;
												// for Int32, Convert rounds 12.5 to the even value
												// 12 and 13.5 to 14. A value out of range for the
												// target throws and is stored as DBNull.
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], typeof(decimal), CultureInfo.InvariantCulture);
												w_Val = Convert.ChangeType(w_Val, _SchemaSourceFinal[i].Data_Type_Code, CultureInfo.InvariantCulture);
											}
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.Single:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
											{
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], typeof(decimal), CultureInfo.InvariantCulture);
												w_Val = Convert.ChangeType(w_Val, _SchemaSourceFinal[i].Data_Type_Code, CultureInfo.InvariantCulture);
											}
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.Int16:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
											{
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], typeof(decimal), CultureInfo.InvariantCulture);
												w_Val = Convert.ChangeType(w_Val, _SchemaSourceFinal[i].Data_Type_Code, CultureInfo.InvariantCulture);
											}
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.Int32:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
											{
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], typeof(decimal), CultureInfo.InvariantCulture);
												w_Val = Convert.ChangeType(w_Val, _SchemaSourceFinal[i].Data_Type_Code, CultureInfo.InvariantCulture);
											}
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.Int64:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
											{
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], typeof(decimal), CultureInfo.InvariantCulture);
												w_Val = Convert.ChangeType(w_Val, _SchemaSourceFinal[i].Data_Type_Code, CultureInfo.InvariantCulture);
											}
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.UInt16:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
											{
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], typeof(decimal), CultureInfo.InvariantCulture);
												w_Val = Convert.ChangeType(w_Val, _SchemaSourceFinal[i].Data_Type_Code, CultureInfo.InvariantCulture);
											}
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.UInt32:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
											{
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], typeof(decimal), CultureInfo.InvariantCulture);
												w_Val = Convert.ChangeType(w_Val, _SchemaSourceFinal[i].Data_Type_Code, CultureInfo.InvariantCulture);
											}
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									case TypeCode.UInt64:

										try
										{
											if (w_SourceRow[w_ColSource.Libelle] != DBNull.Value && !string.IsNullOrWhiteSpace(w_SourceRow[w_ColSource.Libelle].ToString()))
											{
												w_Val = Convert.ChangeType(w_SourceRow[w_ColSource.Libelle], typeof(decimal), CultureInfo.InvariantCulture);
												w_Val = Convert.ChangeType(w_Val, _SchemaSourceFinal[i].Data_Type_Code, CultureInfo.InvariantCulture);
											}
											else
												w_Val = DBNull.Value;
										}
										catch (Exception)
										{
											w_Val = DBNull.Value;
										}
										break;

									default:
										break;
								}
							}
							else
							{
								// pas de conversion
								w_Val = w_SourceRow[w_ColSource.Libelle];
							}

							// The value goes into the column named after the raw column, so the
							// destination table must hold a column with that exact name.
							w_NewRow[w_ColSource.Libelle] = w_Val;
						}
					}
				}
			}
			catch (Exception e)
			{
				// Errors here are reported through LastError and the Error event but are not
				// rethrown, so Lire_Donnees continues with the rows written before the failure.
				_strLastError = e.Message;
				OnError();

			}
		}


		private bool IsNumeric(string value)
		{
			double parsed;
			// Uses NumberStyles.Any with the invariant culture, so "1,000", "1e3" and "-2.5" all
			// count as numeric.
			return double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture.NumberFormat, out parsed);
		}

		/// <summary>
		/// Throws on a null argument; in f_ConvertirDonneesVersSource the surrounding catch then
		/// stores an empty string.
		/// </summary>
		private string f_Replace_SemiColon(object p_Val)
		{
			string w_Val = p_Val.ToString();

			w_Val = w_Val.Replace(";", ";;");

			return w_Val;
		}


		public virtual string Converti_OrdreToString(int p_intOrdre)
		{
			return String.Empty;
		}

		/// <summary>
		/// Turns a number written in the current culture into invariant form: drops the group
		/// separator and turns the decimal separator into a dot. In a culture using a space for
		/// groups and a comma for decimals, "1 234,5" becomes "1234.5".
		/// </summary>
		private string f_ConvertStringToNumber(string p_Val)
		{
			string w_StrSep = CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator;
			string w_StrSepD = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

			return p_Val.Replace(w_StrSep, "").Replace(w_StrSepD, ".");
		}


		/// <summary>
		/// Builds the raw schema from the first table's columns, keyed and ordered by position
		/// 0..n-1; every entry is Standard, so every raw column takes part in row conversion.
		/// </summary>
		protected internal void f_LireSchemaCourant()
		{
			for (int i = 0; i <= _dsSourceBrut.Tables[0].Columns.Count - 1; i++)
			{
				var w_Colonne = new Colonne();
				var w_Column = _dsSourceBrut.Tables[0].Columns[i];

				if (w_Column == null)
					break;
				
				w_Colonne.Libelle = w_Column.ColumnName;
				w_Colonne.Data_Type = w_Column.DataType;
				w_Colonne.Colonne_Type = eTypeColonne.Standard;
				w_Colonne.Order = i;

				// maj du schema brut
				_SchemaSourceBrut.Add(i, w_Colonne);
			}
		}

		/// <summary>
		/// Aligns the final schema with the raw one, position by position, so positions and labels
		/// agree before the table is built. With an empty final schema it copies the raw one.
		/// Otherwise, at each raw position whose label differs from the final one, it either swaps
		/// in the final column that has the raw label, or inserts a copy of the raw column at the
		/// raw order and shifts later orders up. Entries beyond the raw column count are then
		/// trimmed. The result is always true in the code shown.
		/// </summary>
		protected internal bool f_Compare_Schemas_Sources()
		{
			// si le schema courant ne possede pas de colonne, il reprend les colonnes du brut
			if (_SchemaSourceFinal == null || _SchemaSourceFinal.Count == 0)
			{
				_SchemaSourceFinal = new Schema(_SchemaSourceBrut);
				return true;
			}


			for (int w_intCpt = 0; w_intCpt <= _SchemaSourceBrut.Count - 1; w_intCpt++)
			{
				// cas ou la colonne de la donnee brute n'existe pas/plus dans le schéma courant
				if (_SchemaSourceFinal.Count - 1 < w_intCpt)
				{
					// When the final schema is shorter, the raw column is appended at the end only
					// if no final column has its label, so a moved column is not duplicated.
					if (_SchemaSourceFinal.Values.FirstOrDefault(x => x.Libelle == _SchemaSourceBrut[w_intCpt].Libelle) == null)
					{
						_SchemaSourceFinal.Add(_SchemaSourceFinal.Count, new Colonne(_SchemaSourceBrut[w_intCpt]));
					}
				}

				// si l'ordre n'existe pas dans la schema final on créé
				// par contre s'il existe, on doit savoir si c bien celle qui est demandé dans le schema brut
				if (!_SchemaSourceFinal.ContainsKey(w_intCpt))
				{
					// An empty position is filled with the raw column object itself, not a copy.
					_SchemaSourceFinal.Add(w_intCpt, _SchemaSourceBrut[w_intCpt]);
				}


				if (_SchemaSourceBrut[w_intCpt].Libelle != _SchemaSourceFinal[w_intCpt].Libelle)
				{
					// On cherche colonne dans Schéma Final ...
					Colonne w_ColonneTrouvee = _SchemaSourceFinal.Values.FirstOrDefault(x => x.Libelle == _SchemaSourceBrut[w_intCpt].Libelle);

					// compare avec montable (cas ou la colonne de la donnee brute n'existe pas/plus dans le schéma final
					// trouve à partir de l'ordre sur final
					if (w_ColonneTrouvee == null)
					{
						// No final column has the raw label, so a final column with the same order
						// is taken as the one at this position; if there is none, a copy is added
						// under the raw order key.
						w_ColonneTrouvee = _SchemaSourceFinal.Values.FirstOrDefault(x => x.Order == _SchemaSourceBrut[w_intCpt].Order);


						// on check l'ordre dans final,
						if (w_ColonneTrouvee == null)
						{
							// pas trouve on rajoute a la fin
							_SchemaSourceFinal.Add(_SchemaSourceBrut[w_intCpt].Order, new Colonne(_SchemaSourceBrut[w_intCpt]));
						}
						else // on replace final avec brut
						{
							// Shifting and re-keying: with raw order 2 and final orders 2 and 3,
							// they become 3 and 4, are placed under keys 4 then 3 (highest first,
							// so no entry overwrites one not yet moved), and key 2 then receives a
							// copy of the raw column.
							var w_ldec_Ordre = _SchemaSourceFinal.Values.Where(x => x.Order >= _SchemaSourceBrut[w_intCpt].Order).Select(x => x.Order).ToList();
							foreach (var i in w_ldec_Ordre)
							{
								_SchemaSourceFinal[i].Order += 1;
							}

							// je les case depuis la fin
							foreach (var i in w_ldec_Ordre.OrderByDescending(x => x))
							{
								var w_temp = _SchemaSourceFinal[i];

								if (_SchemaSourceFinal.ContainsKey(w_temp.Order))
									_SchemaSourceFinal[w_temp.Order] = w_temp;
								else
									_SchemaSourceFinal.Add(w_temp.Order, w_temp);
							}

							// et je case la derniere
							_SchemaSourceFinal[_SchemaSourceBrut[w_intCpt].Order] = new Colonne(_SchemaSourceBrut[w_intCpt]);
						}

					}
						else
					{
						//invertion colonne final sur valeur brut
						var w_Cpt = w_ColonneTrouvee.Order;

						// Swap example: raw [A, B] against final [B, A]. At position 0 the raw
						// label A is found at order 1, so A takes key 0 with order 0 and B takes
						// key 1 with order 1, keeping the final columns' own settings.
						var w_temUnbool = _SchemaSourceFinal[w_intCpt];

						w_temUnbool.Order = w_ColonneTrouvee.Order;
						w_ColonneTrouvee.Order = w_intCpt;

						_SchemaSourceFinal[w_intCpt] = w_ColonneTrouvee;
						_SchemaSourceFinal[w_Cpt] = w_temUnbool;
					}

				}
			}


			// Each pass removes the entry keyed Count-1 until the final schema has no more entries
			// than the raw one, dropping columns that no longer exist in the source.
			while (_SchemaSourceBrut.Count < _SchemaSourceFinal.Count)
			{
				_SchemaSourceFinal.Remove(_SchemaSourceFinal.Count - 1);
			}


			// plus d'etape, on passe tt le schema final en attribut
			return true;
		}


		/// <summary>
		/// Parses text into the value type of p_TypeDest. Numeric targets widen: Decimal, Double
		/// and Single give a double, signed integers a long, unsigned ones a ulong. Text that does
		/// not parse gives 0 (or the minimum date), because TryParse overwrites its out value on
		/// failure. SByte, Object and other codes not listed give null.
		/// </summary>
		protected object f_ConvertFromString(string p_ValSource, Type p_TypeDest)
		{
			object w_ValDest = null;

			TypeCode w_TypeC = Type.GetTypeCode(p_TypeDest);
			string w_ValNorm;

			switch (w_TypeC)
			{
				case TypeCode.String:
					w_ValDest = p_ValSource;
					break;

				case TypeCode.Boolean:

					// Only "1", "O", "Y", "TRUE", "VRAI", "OUI" and "YES" (after trimming and
					// uppercasing) give true; every other text, including "FALSE", "FAUX", "NON",
					// "N" and "0", falls to the default false.
					w_ValNorm = p_ValSource.Trim().ToUpperInvariant();
					w_ValDest = false;

					switch (w_ValNorm.Length)
					{
						case 1:
							//0|1
							switch (w_ValNorm[0])
							{
								case '0':
								case 'N':
									w_ValDest = false;
									break;

								case '1':
								case 'O':
								case 'Y':
									w_ValDest = true;
									break;
							}

							break;

						case 4:
							//FALSE|TRUE|VRAI|FAUX
							switch (w_ValNorm[0])
							{
								case 'F':
									if (w_ValNorm == "FALSE")
										w_ValDest = false;
									break;

								case 'T':
									if (w_ValNorm == "TRUE")
										w_ValDest = true;
									break;

								case 'V':
									if (w_ValNorm == "VRAI")
										w_ValDest = true;
									break;
							}

							break;

						case 3:

							//NON|OUI|YES
							switch (w_ValNorm[0])
							{
								case 'N':
									if (w_ValNorm == "NON")
										w_ValDest = false;
									break;

								case 'O':
									if (w_ValNorm == "OUI")
										w_ValDest = true;
									break;

								case 'Y':
									if (w_ValNorm == "YES")
										w_ValDest = true;
									break;
							}

							break;

						case 5:

							//FAUX
							if (w_ValNorm == "FAUX")
								w_ValDest = false;

							break;

						case 2:

							w_ValDest = false;
							break;

						default:
							w_ValDest = false;
							break;
					}

					break;

				case TypeCode.Byte:

					byte w_ValByte = 0;
					byte.TryParse(p_ValSource, out w_ValByte);
					w_ValDest = w_ValByte;

					break;


				case TypeCode.Char:
					char w_ValChar = '\0';
					Char.TryParse(p_ValSource, out w_ValChar);
					w_ValDest = w_ValChar;
					break;

				case TypeCode.DateTime:
					DateTime w_ValDate = DateTime.MinValue;
					DateTime.TryParse(p_ValSource, out w_ValDate);
					w_ValDest = w_ValDate;
					break;

				case TypeCode.Decimal:
				case TypeCode.Double:
				case TypeCode.Single:

					Double w_ValDouble = Double.MinValue;
					Double.TryParse(p_ValSource, out w_ValDouble);
					w_ValDest = w_ValDouble;
					break;

				case TypeCode.Int16:
				case TypeCode.Int32:
				case TypeCode.Int64:

					long w_ValInt = Int64.MinValue;
					Int64.TryParse(p_ValSource, out w_ValInt);
					w_ValDest = w_ValInt;
					break;

				case TypeCode.UInt16:
				case TypeCode.UInt32:
				case TypeCode.UInt64:
					UInt64 w_ValUInt = 0;
					UInt64.TryParse(p_ValSource, out w_ValUInt);
					w_ValDest = w_ValUInt;
					break;
			}

			return w_ValDest;
		}


		/// <summary>
		/// Interprets a value of source type p_TypeSrc as a boolean: the texts OUI, YES, TRUE, O,
		/// Y, 1 and VRAI (uppercased, not trimmed), or numbers above zero. So -1 gives false and an
		/// unsigned value is true when non-zero. Any conversion error, and any source type not
		/// listed, gives false.
		/// </summary>
		protected bool f_ConvertToBoolean(object p_ValSource, Type p_TypeSrc)
		{
			bool w_ValDest = false;

			try
			{
				TypeCode w_TypeC = Type.GetTypeCode(p_TypeSrc);

				switch (w_TypeC)
				{
					case TypeCode.String:

						string w_strValue = p_ValSource.ToString().ToUpper();
						if (w_strValue == "OUI" || w_strValue == "YES" || w_strValue == "TRUE" || w_strValue == "O" || w_strValue == "Y" || w_strValue == "1" || w_strValue == "VRAI")
						{
							w_ValDest = true;
						}
						break;

					case TypeCode.Boolean:
						w_ValDest = (Boolean)p_ValSource;
						break;

					case TypeCode.Single:
					case TypeCode.Double:
						try
						{
							w_ValDest = Convert.ToDouble(p_ValSource) > 0;
						}
						catch (Exception)
						{
							w_ValDest = false;
						}
						break;


					case TypeCode.Int16:
					case TypeCode.Int32:
					case TypeCode.Int64:
						try
						{
							w_ValDest = (Convert.ToInt64(p_ValSource) > 0);
						}
						catch (Exception)
						{
							w_ValDest = false;
						}
						break;

					case TypeCode.UInt16:
					case TypeCode.UInt32:
					case TypeCode.UInt64:
						try
						{
							w_ValDest = (Convert.ToUInt64(p_ValSource) != 0);
						}
						catch (Exception)
						{
							w_ValDest = false;
						}
						break;

					case TypeCode.SByte:
					case TypeCode.Byte:
						try
						{
							// A negative SByte makes Convert.ToByte throw, so it gives false like
							// any other value not above zero.
							w_ValDest = Convert.ToByte(p_ValSource) > 0;
						}
						catch (Exception)
						{
							w_ValDest = false;
						}
						break;
				}
			}
			catch (Exception)
			{
				w_ValDest = false;
			}

			return w_ValDest;
		}

		/// <summary>
		/// Converts a decimal to the value type of p_TypeDest, widening the same way as
		/// f_ConvertFromString. Integer targets round to the even neighbour, so 2.5m gives 2L. A
		/// value that overflows, such as 300m to Byte, gives a boxed int 0 instead of the target
		/// type; codes not listed give null.
		/// </summary>
		protected object f_ConvertFromDecimal(decimal p_ValSource, Type p_TypeDest)
		{
			object w_ValDest = null;

			TypeCode w_TypeC = Type.GetTypeCode(p_TypeDest);

			switch (w_TypeC)
			{
				case TypeCode.String:
					w_ValDest = p_ValSource.ToString(CultureInfo.InvariantCulture);
					break;

				case TypeCode.Boolean:
					w_ValDest = p_ValSource != 0;
					break;

				case TypeCode.Single:
				case TypeCode.Double:
					try
					{
						w_ValDest = Convert.ToDouble(p_ValSource);
					}
					catch (Exception)
					{
						w_ValDest = 0;
					}
					break;

				case TypeCode.Int16:
				case TypeCode.Int32:
				case TypeCode.Int64:
					try
					{
						w_ValDest = Convert.ToInt64(p_ValSource);
					}
					catch (Exception)
					{
						w_ValDest = 0;
					}
					break;

				case TypeCode.UInt16:
				case TypeCode.UInt32:
				case TypeCode.UInt64:
					try
					{
						w_ValDest = Convert.ToUInt64(p_ValSource);
					}
					catch (Exception)
					{
						w_ValDest = 0;
					}
					break;

				case TypeCode.SByte:
				case TypeCode.Byte:
					try
					{
						w_ValDest = Convert.ToByte(p_ValSource);
					}
					catch (Exception)
					{
						w_ValDest = 0;
					}
					break;
			}

			return w_ValDest;
		}

		/// <summary>
		/// Same mapping as f_ConvertFromDecimal for an int source: -5 to an unsigned target
		/// overflows and gives a boxed int 0, 256 to Byte gives (byte)0, and Boolean is true for
		/// any non-zero value.
		/// </summary>
		protected object f_ConvertFromInteger(int p_ValSource, Type p_TypeDest)
		{
			object w_ValDest = null;

			TypeCode w_TypeC = Type.GetTypeCode(p_TypeDest);

			switch (w_TypeC)
			{
				case TypeCode.String:
					w_ValDest = p_ValSource.ToString(CultureInfo.InvariantCulture);
					break;

				case TypeCode.Boolean:
					w_ValDest = p_ValSource != 0;
					break;

				case TypeCode.Single:
				case TypeCode.Double:
					try
					{
						w_ValDest = Convert.ToDouble(p_ValSource);
					}
					catch (Exception)
					{
						w_ValDest = 0;
					}
					break;

				case TypeCode.Int16:
				case TypeCode.Int32:
				case TypeCode.Int64:
					try
					{
						w_ValDest = Convert.ToInt64(p_ValSource);
					}
					catch (Exception)
					{
						w_ValDest = 0;
					}
					break;

				case TypeCode.UInt16:
				case TypeCode.UInt32:
				case TypeCode.UInt64:
					try
					{
						w_ValDest = Convert.ToUInt64(p_ValSource);
					}
					catch (Exception)
					{
						w_ValDest = 0;
					}
					break;

				case TypeCode.SByte:
				case TypeCode.Byte:
					try
					{
						w_ValDest = Convert.ToByte(p_ValSource);
					}
					catch (Exception)
					{
						w_ValDest = (byte)0;
					}
					break;
			}

			return w_ValDest;
		}
		#endregion

	}
}
