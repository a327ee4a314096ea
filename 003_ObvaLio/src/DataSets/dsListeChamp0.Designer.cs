namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsListeChamp0 : global::System.Data.DataSet {

        public dsListeChamp0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public override global::System.Data.DataSet Clone() {
            dsListeChamp0 cln = ((dsListeChamp0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
        }

        private void InitClass() {
            this.DataSetName = "dsListeChamp0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsListeChamp0.xsd";
            this.EnforceConstraints = true;
        }

    }
}
