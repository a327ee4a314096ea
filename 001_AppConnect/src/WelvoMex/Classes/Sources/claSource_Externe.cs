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
	// Token: 0x0200000D RID: 13
	[XmlRoot("Sources_Externes")]
	public class claSource_Externe : IXmlSerializable, IList<claSource>, ICollection<claSource>, IEnumerable<claSource>, IEnumerable
	{
		private List<claSource> _LstSources;

		// Token: 0x17000030 RID: 48
		// (get) Token: 0x06000119 RID: 281 RVA: 0x00006224 File Offset: 0x00004424
		public int Count
		{
			get
			{
				return this._LstSources.Count;
			}
		}

		// Token: 0x17000034 RID: 52
		// (get) Token: 0x06000131 RID: 305 RVA: 0x00006541 File Offset: 0x00004741
		public bool IsReadOnly
		{
			get
			{
				return ((ICollection<claSource>)this._LstSources).IsReadOnly;
			}
		}

		// Token: 0x17000039 RID: 57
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

		// Token: 0x0600013A RID: 314 RVA: 0x0000654E File Offset: 0x0000474E
		public claSource_Externe()
		{
			this._LstSources = new List<claSource>();
		}

		// Token: 0x0600013B RID: 315 RVA: 0x00005B08 File Offset: 0x00003D08
		XmlSchema IXmlSerializable.GetSchema()
		{
			return null;
		}

		// Token: 0x0600013C RID: 316 RVA: 0x00006564 File Offset: 0x00004764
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

		// Token: 0x0600013D RID: 317 RVA: 0x000065E8 File Offset: 0x000047E8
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

		// Token: 0x0600013E RID: 318 RVA: 0x000062B4 File Offset: 0x000044B4
		public override string ToString()
		{
			return base.ToString();
		}

		// Token: 0x0600013F RID: 319 RVA: 0x00006634 File Offset: 0x00004834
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

		// Token: 0x06000151 RID: 337 RVA: 0x00006715 File Offset: 0x00004915
		public int IndexOf(claSource item)
		{
			return this._LstSources.IndexOf(item);
		}

		// Token: 0x06000152 RID: 338 RVA: 0x00006723 File Offset: 0x00004923
		public void Insert(int index, claSource item)
		{
			this._LstSources.Insert(index, item);
		}

		// Token: 0x06000153 RID: 339 RVA: 0x00006732 File Offset: 0x00004932
		public void RemoveAt(int index)
		{
			this._LstSources.RemoveAt(index);
		}

		// Token: 0x06000154 RID: 340 RVA: 0x00006740 File Offset: 0x00004940
		public void Add(claSource item)
		{
			this._LstSources.Add(item);
		}

		// Token: 0x06000155 RID: 341 RVA: 0x0000654E File Offset: 0x0000474E
		public void Clear()
		{
			this._LstSources.Clear();
		}

		// Token: 0x06000156 RID: 342 RVA: 0x0000674E File Offset: 0x0000494E
		public bool Contains(claSource item)
		{
			return this._LstSources.Contains(item);
		}

		// Token: 0x06000157 RID: 343 RVA: 0x0000675C File Offset: 0x0000495C
		public void CopyTo(claSource[] array, int arrayIndex)
		{
			this._LstSources.CopyTo(array, arrayIndex);
		}

		// Token: 0x06000158 RID: 344 RVA: 0x0000676B File Offset: 0x0000496B
		public bool Remove(claSource item)
		{
			return this._LstSources.Remove(item);
		}

		// Token: 0x06000159 RID: 345 RVA: 0x00006779 File Offset: 0x00004979
		public IEnumerator<claSource> GetEnumerator()
		{
			return this._LstSources.GetEnumerator();
		}

		// Token: 0x0600015A RID: 346 RVA: 0x00006779 File Offset: 0x00004979
		IEnumerator IEnumerable.GetEnumerator()
		{
			return this._LstSources.GetEnumerator();
		}

		// Token: 0x06000160 RID: 352 RVA: 0x0000687C File Offset: 0x00004A7C
		private List<Type> getListeSourcesExterne()
		{
			List<Type> lstTypesSources = new List<Type>();
			foreach (string strFichierDll in Directory.GetFiles(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "WelvoMex*.dll"))
			{
				foreach (Type type in this.f_getSources(strFichierDll))
				{
					if ((!type.IsAbstract && type.BaseType == typeof(claSource)) || (type.BaseType != null && type.BaseType.BaseType == typeof(claSource)))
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
