#pragma warning disable 1591

namespace ObvaLio {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("dsSysUser")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    public partial class dsSysUser : global::System.Data.DataSet {
        public delegate void SYS_USERRowChangeEventHandler(object sender, SYS_USERRowChangeEvent e);
        
        public delegate void SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEventHandler(object sender, SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEvent e);
        
        public delegate void SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEventHandler(object sender, SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEvent e);
    }
}

#pragma warning restore 1591
