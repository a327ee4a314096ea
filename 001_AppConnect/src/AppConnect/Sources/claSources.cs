/*
 * Keeps sources in two serialized lists, internal ones in Liste_Sources and external ones in
 * Sources_Externes, plus an in-memory dictionary keyed by source number. Activer rebuilds that
 * dictionary from both lists and hands each source the environment. Ajouter_Source,
 * Supprimer_Source and Remplace_Source then keep the dictionary and the matching list in step.
 * Which list a source belongs to is decided from its type by f_ISSourceExterne.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Linq;
using System.Reflection;

using Calrevo.Controls;
using CalreVo.Data;
using CalreVo.Kernel;
using AppConnect.Classes;

namespace AppConnect.Sources
{
	// *---------------------*
	// |   Classe Sources    |
	// |				     |
	// | Collection d'objets |
	// |        Source       |
	// *---------------------*
	/// <summary>		Cette classe permet d'ajouter directement à l'objet DirectPlanning les propriétés liées à une source</summary>
										
	public class claSources
	{

		/// <summary>
		/// Private, so it is not serialized; it stays empty until Activer or Ajouter_Source fills
		/// it.
		/// </summary>
		private Dictionary<short, claSource> _colSources;

		/// <summary>
		/// Each XmlArrayItem lets XmlSerializer write and read that subtype under its own element
		/// name.
		/// </summary>
		[XmlArray("Sources")]
		[XmlArrayItem("Source",			typeof(claSource))]
		[XmlArrayItem("Source_CSV",		typeof(Source_CSV))]
		[XmlArrayItem("Source_XML",		typeof(Source_XML))]
		[XmlArrayItem("Source_XLS",		typeof(Source_XLS))]
		[XmlArrayItem("Source_Cumul_XLS",			typeof(Source_Cumul_XLS))]
		[XmlArrayItem("Source_SQL",		typeof(Source_SQL))]

		[VSScriptAttr(eVSScriptElement.EsEmptyObject, 0, false)]
		public List<claSource> Liste_Sources;
		public WelvoMex.Classes.Sources.claSource_Externe Sources_Externes;

		[VSScriptAttr(eVSScriptElement.EsEmptyObject, 0, true)]
		public claSource Sources(short index)
		{
			claSource objSource = null;
			if (_colSources.ContainsKey(index))
			{
				objSource = _colSources[index];
			}

			return objSource;

		}


		[XmlIgnore()]
		public claEnvironnement Environnement
		{
			get { return _oEnvironnement; }
			set { _oEnvironnement = value; }
		}
		private claEnvironnement _oEnvironnement;


		public claSources()
		{
			_colSources = new Dictionary<short, claSource>();
			Liste_Sources = new List<claSource>();
			Sources_Externes = new WelvoMex.Classes.Sources.claSource_Externe();
		}


		public List<claSource> getListe_Sources()
		{
			List<claSource> l_listeSource = new List<claSource>();
			l_listeSource.AddRange(Liste_Sources);
			l_listeSource.AddRange(Sources_Externes);
			return l_listeSource;
		}

		public void Activer(claEnvironnement p_Environnement)
		{
			this._oEnvironnement = p_Environnement;
			// Clearing first lets Activer run again after a reload; Dictionary.Add throws if two
			// sources share a Numero.
			_colSources.Clear();
			foreach (claSource crtSource in Liste_Sources)
			{
				_colSources.Add(crtSource.Numero, crtSource);
				crtSource.Activer(p_Environnement);
			}
			foreach (claSource crtSource in Sources_Externes)
			{
				_colSources.Add(crtSource.Numero, crtSource);
				crtSource.Activer(p_Environnement);
			}
		}

		public bool Ajouter_Source(ISource p_Source, bool p_blnExterne)
		{
			// Calcul du numéro
			if (p_Source.Numero <= 0)
			{
				p_Source.Numero = getMextSourceNumber();
			}
			// Add throws on a number already taken, before either list is touched.
			_colSources.Add(p_Source.Numero, (claSource) p_Source);
			if (!p_blnExterne)
			{
				Liste_Sources.Add((claSource) p_Source);
			}
			else
			{
				Sources_Externes.Add((claSource) p_Source);
			}
			return true;
		}

		public short getMextSourceNumber()
		{
			// Starting at 0 makes an empty collection yield 1.
			short l_shtRes = 0;
			foreach (claSource crtSource in _colSources.Values)
			{
				l_shtRes = Math.Max(crtSource.Numero, l_shtRes);
			}
			return ((short) (l_shtRes + 1));
		}

		public bool Supprimer_Source(short p_numSource)
		{
			claSource objSource;

			objSource = Sources(p_numSource);
			if (objSource == null)
			{
				return false;
			}
			// Removes the source's table from the environment dataset along with the source
			// itself.
			if (_oEnvironnement.Dataset.Tables.Contains(objSource.NomTableEnvironnement))
			{
				_oEnvironnement.Dataset.Tables.Remove(objSource.NomTableEnvironnement);
			}

			if (!f_ISSourceExterne(objSource.GetType()))
			{
				Liste_Sources.Remove(objSource);
			}
			else
			{
				Sources_Externes.Remove(objSource);
			}
			_colSources.Remove(p_numSource);
			objSource = null;
			return true;
		}

		public bool Modifier_Source(short p_numSource)
		{
			return true;
		}

		public bool Remplace_Source(short p_numSource, claSource p_Source)
		{
			// Pas besoin de changer l'index car il n'a pas changé

			if (!_colSources.ContainsKey(p_numSource))
			{
				return false;
			}
			_colSources[p_numSource].Decharger_Donnees(false);
			_colSources[p_numSource].Fermer();
			if (!f_ISSourceExterne(_colSources[p_numSource].GetType()))
			{
				// The new source takes the old one's position, so list order is kept.
				Liste_Sources[Liste_Sources.IndexOf(_colSources[p_numSource])] = p_Source;
			}
			else
			{
				Sources_Externes[Sources_Externes.IndexOf(_colSources[p_numSource])] = p_Source;
			}
			_colSources[p_numSource] = p_Source;
			return true;
		}

		public claSource Nouvelle_Source(Type p_Type)
		{
			claSource l_Source;


			// p_Type needs a public parameterless constructor and must derive from claSource, or
			// CreateInstance or the cast throws.
			l_Source = (claSource) Activator.CreateInstance(p_Type);
			l_Source.Libelle = string.Empty;
			l_Source.setEnvironnement(ref _oEnvironnement);
			_oEnvironnement.Liste_Sources.Ajouter_Source(l_Source, f_ISSourceExterne(p_Type));
			return l_Source;
		}

		private bool f_ISSourceExterne(Type p_Type)
		{
			// A type is internal when its Name matches a type in this assembly that is a
			// non-abstract direct subclass of claSource or has claSource as its base's base. For
			// example, Source_SQL derives from Source_Base, which derives from claSource, so it is
			// internal. Any other type counts as external.
			foreach (Type l_t in Assembly.GetAssembly(typeof(claSources)).GetTypes())
			{
				if (!l_t.IsAbstract && l_t.BaseType == typeof(claSource) || l_t.BaseType != null && l_t.BaseType.BaseType == typeof(claSource))
					if (p_Type.Name == l_t.Name)
					{
						return false;
					}
			}
			return true;
		}

		public bool Test_Nom(string p_Nom, short p_shtNumero)
		{
			foreach (ISource l_source in _colSources.Values)
			{
				// The ToLower comparison ignores case and skips the source numbered p_shtNumero,
				// so a source may keep its own name; renaming to "Clients" fails only if another
				// source is named "clients".
				if (l_source.Numero != p_shtNumero && l_source.Libelle.ToLower() == p_Nom.ToLower())
				{
					return false;
				}
			}
			return true;
		}
	}
}
