/*
 * Holds the XML-serializable description of one source: identifier, number, label, source type,
 * data number and its configuration text. Each of these is a read-write property that
 * XmlSerializer maps to the named element. The constructor resets every field except _typSource,
 * which keeps its enum default. Configuration_Source_Base is an empty class with only a
 * constructor.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace AppConnect.Sources
{
	public class Source_Configuration
	{

		public Source_Configuration()
		{
			_SchemaSource = new Dictionary<object, eTypeDonnee>();
			_numDonnee = 0;
			_strConfiguration = string.Empty;
			_strLibelle = string.Empty;
			_Guid = Guid.Empty;
			_Numero = 0;
		}

		private Guid _Guid;
		private string _strLibelle;
		private int _Numero;
		private eTypeSource _typSource;
		private int _numDonnee;
		private string _strConfiguration;

		/// <summary>
		/// Has no public accessor, so XmlSerializer never writes or reads it; it lives only in
		/// memory.
		/// </summary>
		private Dictionary<object, eTypeDonnee> _SchemaSource;

		[XmlElement(ElementName="GUID")]
		public Guid Guid
		{
			get
			{
				return this._Guid;
			}
			set
			{
				this._Guid = value;
			}
		}


		[XmlElement(ElementName="Numéro")]
		public int Numero
		{
			get
			{
				return this._Numero;
			}
			set
			{
				this._Numero = value;
			}
		}

		[XmlElement(ElementName="Libellé")]
		public string Libelle
		{
			get
			{
				return this._strLibelle;
			}
			set
			{
				this._strLibelle = value;
			}
		}

		[XmlElement(ElementName="Configuration")]
		public string Configuration
		{
			get
			{
				return this._strConfiguration;
			}
			set
			{
				this._strConfiguration = value;
			}
		}

		[XmlElement(ElementName="Type de source")]
		public eTypeSource Type_De_Source
		{
			get
			{
				return this._typSource;
			}
			set
			{
				this._typSource = value;
			}
		}

		[XmlElement(ElementName="Numéro de donnée")]
		public int Numero_Donnee
		{
			get
			{
				return this._numDonnee;
			}
			set
			{
				this._numDonnee = value;
			}
		}
	}

	public class Configuration_Source_Base
	{
		public Configuration_Source_Base()
		{
		}
	}

}
