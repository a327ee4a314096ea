/*
 * Provides two data helpers: Row, a DataRow that exposes a column lookup by name, and
 * SerializableDictionary, a Dictionary that reads and writes itself as XML through
 * IXmlSerializable. Each entry is written as an item element holding a key element and a value
 * element, named by abstract properties that a subclass supplies. XmlSerializer for TKey and
 * TValue produces the content inside those elements.
 */
using System.Collections.Generic;

using System.Xml;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Data;

using Calrevo.Controls;

namespace WelvoMex.Classes
{
    [VSScriptAttr(eVSScriptElement.Class, OnlyIdChild = true)]
    [VSScriptAttr(eVSScriptElement.Class, DescendantOnly = true)]
    [VSScriptAttr(eVSScriptElement.Class, GenParent = true)]
    public class Row : DataRow
    {
        /// <summary>
        /// This signature lets a DataTable create Row instances from its row builder.
        /// </summary>
        public Row(DataRowBuilder builder) :
            base(builder)
        {
        }

        [VSScriptAttr(eVSScriptElement.Method, idChild = true)]
        [VSScriptParamAttr(1, "Nom de la colonne")]
        [VSScriptParamClassAttr(1, "string")]
        public object Field(string column)
        {
            // DataRow's string indexer throws ArgumentException for an unknown column and returns
            // DBNull.Value for an empty cell.
            return base[column];
        }
    }

    public abstract class SerializableDictionary<TKey, TValue> : Dictionary<TKey, TValue>, IXmlSerializable
    {
        #region IXmlSerializable Members
        public XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {
            XmlSerializer keySerializer = new XmlSerializer(typeof(TKey));
            XmlSerializer valueSerializer = new XmlSerializer(typeof(TValue));

            // Read here before Read moves past the wrapper start tag: an empty wrapper has no end
            // tag to consume, so the method returns at once.
            bool wasEmpty = reader.IsEmptyElement;
            reader.Read();

            if (wasEmpty)
                return;

            while (reader.NodeType != System.Xml.XmlNodeType.EndElement)
            {
                reader.ReadStartElement(this.itemName);

                reader.ReadStartElement(this.keyName);
                TKey key = (TKey)keySerializer.Deserialize(reader);
                reader.ReadEndElement();

                reader.ReadStartElement(this.valueName);
                TValue value = (TValue)valueSerializer.Deserialize(reader);
                reader.ReadEndElement();

                // A key repeated in the XML throws ArgumentException.
                this.Add(key, value);
                reader.ReadEndElement();
                // Skips whitespace between items so the loop condition sees the wrapper's end tag.
                reader.MoveToContent();
            }
            reader.ReadEndElement();
        }

        public void WriteXml(System.Xml.XmlWriter writer)
        {
            // Writes only the items; the enclosing element comes from the caller, matching the
            // wrapper that ReadXml consumes.
            XmlSerializer keySerializer = new XmlSerializer(typeof(TKey));
            XmlSerializer valueSerializer = new XmlSerializer(typeof(TValue));

            foreach (TKey key in this.Keys)
            {
                writer.WriteStartElement(this.itemName);

                writer.WriteStartElement(this.keyName);
                keySerializer.Serialize(writer, key);
                writer.WriteEndElement();

                writer.WriteStartElement(this.valueName);
                TValue value = this[key];
                valueSerializer.Serialize(writer, value);
                writer.WriteEndElement();

                writer.WriteEndElement();
            }
        }
        #endregion

        protected abstract string itemName
        {
            get;
        }

        protected abstract string keyName
        {
            get;
        }

        protected abstract string valueName
        {
            get;
        }
    }
}
