/*
 * Holds a list of claSource objects, passing every IList member through to one private List, and
 * controls its own XML form so that subclasses defined in other assemblies can round-trip. ReadXml
 * and WriteXml both start by calling getListeSourcesExterne. That method scans this assembly's
 * folder for WelvoMex*.dll files and uses f_getSources to collect exported types that implement an
 * interface named ISource. It keeps only concrete, active claSource subclasses. The resulting list
 * is given to XmlSerializer as extra known types, so each read or write recognises only the
 * subclasses present when it runs.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using AppConnect.Classes;
using AppConnect.Sources;
using ObvaLio;

namespace WelvoMex.Classes.Sources
{
	[XmlRoot("Sources_Externes")]
	public class claSource_Externe : IXmlSerializable, IList<claSource>, ICollection<claSource>, IEnumerable<claSource>, IEnumerable
	{
		/// <summary>
		/// Backing list, created empty by the constructor and replaced by ReadXml when reading
		/// succeeds.
		/// </summary>
		private List<claSource> _LstSources;

		public int Count
		{
			get
			{
				return this._LstSources.Count;
			}
		}

		public bool IsReadOnly
		{
			get
			{
				// List<T> exposes IsReadOnly only through the interface, so the cast is needed; it
				// reports false.
				return ((ICollection<claSource>)this._LstSources).IsReadOnly;
			}
		}

		public claSource this[int index]
		{
			get
			{
				return this._LstSources[index];
			}
			set
			{
				this._LstSources[index] = value;
			}
		}

		public claSource_Externe()
		{
			this._LstSources = new List<claSource>();
		}

		XmlSchema IXmlSerializable.GetSchema()
		{
			return null;
		}

		/// <summary>
		/// ReadInnerXml consumes the whole element and returns the list element that WriteXml
		/// nested inside it; an empty element gives an empty list. Discovery runs before the try,
		/// so its exceptions propagate, while exceptions from reading or deserializing are
		/// discarded and the previous list stays in place.
		/// </summary>
		void IXmlSerializable.ReadXml(XmlReader reader)
		{
			string strXml = string.Empty;
			List<Type> sources_Externe = this.getListeSourcesExterne();
			try
			{
				strXml = reader.ReadInnerXml();
				if (!string.IsNullOrEmpty(strXml))
				{
					StringReader textReader = new StringReader(strXml);
					XmlSerializer xmlSerializer = new XmlSerializer(typeof(List<claSource>), sources_Externe.ToArray());
					this._LstSources = (List<claSource>)xmlSerializer.Deserialize(textReader);
				}
				else
				{
					this._LstSources = new List<claSource>();
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Writes the list, under its own root element, inside the element the caller has opened;
		/// any exception from serialization is discarded.
		/// </summary>
		void IXmlSerializable.WriteXml(XmlWriter writer)
		{
			List<Type> sources_Externe = this.getListeSourcesExterne();
			try
			{
				XmlSerializer xmlSerializer = new XmlSerializer(typeof(List<claSource>), sources_Externe.ToArray());
				xmlSerializer.Serialize(writer, this._LstSources);
			}
			catch (Exception)
			{
			}
		}

		public override string ToString()
		{
			// Returns Object's default text, the full type name.
			return base.ToString();
		}

		/// <summary>
		/// Returns an empty list if the file cannot be loaded or its exported types cannot be
		/// listed. Interfaces are matched by simple name only, so an ISource from any namespace
		/// qualifies, and a type is added once for each such interface it implements.
		/// </summary>
		private List<Type> f_getSources(string p_strFilePath)
		{
			List<Type> lstTypesSources = new List<Type>();
			Assembly assembly;
			try
			{
				assembly = Assembly.LoadFrom(p_strFilePath);
			}
			catch (Exception)
			{
				return lstTypesSources;
			}
			Type[] exportedTypes;
			try
			{
				exportedTypes = assembly.GetExportedTypes();
			}
			catch (Exception)
			{
				return lstTypesSources;
			}
			foreach (Type type in exportedTypes)
			{
				foreach (Type typeInterface in type.GetInterfaces())
				{
					if (typeInterface.Name == "ISource")
					{
						lstTypesSources.Add(type);
					}
				}
			}
			return lstTypesSources;
		}

		public int IndexOf(claSource item)
		{
			return this._LstSources.IndexOf(item);
		}

		public void Insert(int index, claSource item)
		{
			this._LstSources.Insert(index, item);
		}

		public void RemoveAt(int index)
		{
			this._LstSources.RemoveAt(index);
		}

		public void Add(claSource item)
		{
			this._LstSources.Add(item);
		}

		public void Clear()
		{
			this._LstSources.Clear();
		}

		public bool Contains(claSource item)
		{
			return this._LstSources.Contains(item);
		}

		public void CopyTo(claSource[] array, int arrayIndex)
		{
			this._LstSources.CopyTo(array, arrayIndex);
		}

		public bool Remove(claSource item)
		{
			return this._LstSources.Remove(item);
		}

		public IEnumerator<claSource> GetEnumerator()
		{
			return this._LstSources.GetEnumerator();
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this._LstSources.GetEnumerator();
		}

		/// <summary>
		/// Keeps a type only if it is concrete and claSource is its base or its base's base: B : A
		/// : claSource qualifies, but C : B does not. Each candidate is built through its
		/// parameterless constructor only to read EstActive, then dropped, and a constructor that
		/// throws is not caught here.
		/// </summary>
		private List<Type> getListeSourcesExterne()
		{
			List<Type> lstTypesSources = new List<Type>();
			// The pattern is searched in the folder of the assembly holding this code, not in the
			// working directory.
			foreach (string strFichierDll in Directory.GetFiles(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "WelvoMex*.dll"))
			{
				foreach (Type type in this.f_getSources(strFichierDll))
				{
					if (!type.IsAbstract && (type.BaseType == typeof(claSource) || (type.BaseType != null && type.BaseType.BaseType == typeof(claSource))))
					{
						if (((claSource)Activator.CreateInstance(type)).EstActive)
						{
							lstTypesSources.Add(type);
						}
					}
				}
			}
			return lstTypesSources;
		}
	}
}
