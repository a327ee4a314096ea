namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsConfigMarqueur0 : global::System.Data.DataSet {
        private CONFIG_MARQUEURDataTable tableCONFIG_MARQUEUR;

        public dsConfigMarqueur0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public CONFIG_MARQUEURDataTable CONFIG_MARQUEUR {
            get { return this.tableCONFIG_MARQUEUR; }
        }

        public override global::System.Data.DataSet Clone() {
            dsConfigMarqueur0 cln = ((dsConfigMarqueur0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableCONFIG_MARQUEUR = ((CONFIG_MARQUEURDataTable)(base.Tables["CONFIG_MARQUEUR"]));
            if ((this.tableCONFIG_MARQUEUR != null)) {
                this.tableCONFIG_MARQUEUR.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsConfigMarqueur0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsConfigMarqueur0.xsd";
            this.EnforceConstraints = true;
            this.tableCONFIG_MARQUEUR = new CONFIG_MARQUEURDataTable();
            base.Tables.Add(this.tableCONFIG_MARQUEUR);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class CONFIG_MARQUEURDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<CONFIG_MARQUEURRow> {

            private global::System.Data.DataColumn columnNUM_MARQUEUR;
            private global::System.Data.DataColumn columnLABEL_MARQUEUR;
            private global::System.Data.DataColumn columnTYPE_MARQUEUR;
            private global::System.Data.DataColumn columnFLAG_ACTIF;
            private global::System.Data.DataColumn columnFLAG_INACTIF_VISIBLE;
            private global::System.Data.DataColumn columnCOULEUR_INACTIF;
            private global::System.Data.DataColumn columnCOULEUR_SIMPLE;
            private global::System.Data.DataColumn columnMOTIF_SIMPLE;
            private global::System.Data.DataColumn columnCOULEUR_ALERTE;
            private global::System.Data.DataColumn columnNUM_ENTITE_PORTEE;
            private global::System.Data.DataColumn columnFLAG_ALERTE_ELEMENT_NON_RECU;
            private global::System.Data.DataColumn columnTYPE_PARAM_1;
            private global::System.Data.DataColumn columnTYPE_PARAM_2;
            private global::System.Data.DataColumn columnTYPE_PARAM_3;
            private global::System.Data.DataColumn columnTYPE_PARAM_4;
            private global::System.Data.DataColumn columnTYPE_PARAM_5;
            private global::System.Data.DataColumn columnTYPE_PARAM_6;
            private global::System.Data.DataColumn columnTYPE_PARAM_7;
            private global::System.Data.DataColumn columnTYPE_PARAM_8;
            private global::System.Data.DataColumn columnTYPE_PARAM_9;
            private global::System.Data.DataColumn columnTYPE_PARAM_10;
            private global::System.Data.DataColumn columnLABEL_PARAM_1;
            private global::System.Data.DataColumn columnLABEL_PARAM_2;
            private global::System.Data.DataColumn columnLABEL_PARAM_3;
            private global::System.Data.DataColumn columnLABEL_PARAM_4;
            private global::System.Data.DataColumn columnLABEL_PARAM_5;
            private global::System.Data.DataColumn columnLABEL_PARAM_6;
            private global::System.Data.DataColumn columnLABEL_PARAM_7;
            private global::System.Data.DataColumn columnLABEL_PARAM_8;
            private global::System.Data.DataColumn columnLABEL_PARAM_9;
            private global::System.Data.DataColumn columnLABEL_PARAM_10;
            private global::System.Data.DataColumn columnLABEL_ETAT_1;
            private global::System.Data.DataColumn columnLABEL_ETAT_2;
            private global::System.Data.DataColumn columnLABEL_ETAT_3;
            private global::System.Data.DataColumn columnLABEL_ETAT_4;
            private global::System.Data.DataColumn columnLABEL_ETAT_5;
            private global::System.Data.DataColumn columnCOULEUR_ETAT_1;
            private global::System.Data.DataColumn columnCOULEUR_ETAT_2;
            private global::System.Data.DataColumn columnCOULEUR_ETAT_3;
            private global::System.Data.DataColumn columnCOULEUR_ETAT_4;
            private global::System.Data.DataColumn columnCOULEUR_ETAT_5;
            private global::System.Data.DataColumn columnMOTIF_ETAT_1;
            private global::System.Data.DataColumn columnMOTIF_ETAT_2;
            private global::System.Data.DataColumn columnMOTIF_ETAT_3;
            private global::System.Data.DataColumn columnMOTIF_ETAT_4;
            private global::System.Data.DataColumn columnMOTIF_ETAT_5;
            private global::System.Data.DataColumn columnRECEPTION_ELEMENT_ETAT_1;
            private global::System.Data.DataColumn columnRECEPTION_ELEMENT_ETAT_2;
            private global::System.Data.DataColumn columnRECEPTION_ELEMENT_ETAT_3;
            private global::System.Data.DataColumn columnRECEPTION_ELEMENT_ETAT_4;
            private global::System.Data.DataColumn columnRECEPTION_ELEMENT_ETAT_5;

            public CONFIG_MARQUEURDataTable() {
                this.TableName = "CONFIG_MARQUEUR";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NUM_MARQUEURColumn {
                get { return this.columnNUM_MARQUEUR; }
            }
            public global::System.Data.DataColumn LABEL_MARQUEURColumn {
                get { return this.columnLABEL_MARQUEUR; }
            }
            public global::System.Data.DataColumn TYPE_MARQUEURColumn {
                get { return this.columnTYPE_MARQUEUR; }
            }
            public global::System.Data.DataColumn FLAG_ACTIFColumn {
                get { return this.columnFLAG_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_INACTIF_VISIBLEColumn {
                get { return this.columnFLAG_INACTIF_VISIBLE; }
            }
            public global::System.Data.DataColumn COULEUR_INACTIFColumn {
                get { return this.columnCOULEUR_INACTIF; }
            }
            public global::System.Data.DataColumn COULEUR_SIMPLEColumn {
                get { return this.columnCOULEUR_SIMPLE; }
            }
            public global::System.Data.DataColumn MOTIF_SIMPLEColumn {
                get { return this.columnMOTIF_SIMPLE; }
            }
            public global::System.Data.DataColumn COULEUR_ALERTEColumn {
                get { return this.columnCOULEUR_ALERTE; }
            }
            public global::System.Data.DataColumn NUM_ENTITE_PORTEEColumn {
                get { return this.columnNUM_ENTITE_PORTEE; }
            }
            public global::System.Data.DataColumn FLAG_ALERTE_ELEMENT_NON_RECUColumn {
                get { return this.columnFLAG_ALERTE_ELEMENT_NON_RECU; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_1Column {
                get { return this.columnTYPE_PARAM_1; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_2Column {
                get { return this.columnTYPE_PARAM_2; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_3Column {
                get { return this.columnTYPE_PARAM_3; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_4Column {
                get { return this.columnTYPE_PARAM_4; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_5Column {
                get { return this.columnTYPE_PARAM_5; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_6Column {
                get { return this.columnTYPE_PARAM_6; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_7Column {
                get { return this.columnTYPE_PARAM_7; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_8Column {
                get { return this.columnTYPE_PARAM_8; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_9Column {
                get { return this.columnTYPE_PARAM_9; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_10Column {
                get { return this.columnTYPE_PARAM_10; }
            }
            public global::System.Data.DataColumn LABEL_PARAM_1Column {
                get { return this.columnLABEL_PARAM_1; }
            }
            public global::System.Data.DataColumn LABEL_ETAT_4Column {
                get { return this.columnLABEL_ETAT_4; }
            }
            public global::System.Data.DataColumn RECEPTION_ELEMENT_ETAT_3Column {
                get { return this.columnRECEPTION_ELEMENT_ETAT_3; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public CONFIG_MARQUEURRow this[int index] {
                get { return ((CONFIG_MARQUEURRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<CONFIG_MARQUEURRow> GetEnumerator() {
                foreach (CONFIG_MARQUEURRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddCONFIG_MARQUEURRow(CONFIG_MARQUEURRow row) {
                this.Rows.Add(row);
            }

            public CONFIG_MARQUEURRow FindByNUM_MARQUEUR(short NUM_MARQUEUR) {
                return ((CONFIG_MARQUEURRow)(this.Rows.Find(new object[] {
                            NUM_MARQUEUR})));
            }

            public override global::System.Data.DataTable Clone() {
                CONFIG_MARQUEURDataTable cln = ((CONFIG_MARQUEURDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new CONFIG_MARQUEURDataTable();
            }

            internal void InitVars() {
                this.columnNUM_MARQUEUR = base.Columns["NUM_MARQUEUR"];
                this.columnLABEL_MARQUEUR = base.Columns["LABEL_MARQUEUR"];
                this.columnTYPE_MARQUEUR = base.Columns["TYPE_MARQUEUR"];
                this.columnFLAG_ACTIF = base.Columns["FLAG_ACTIF"];
                this.columnFLAG_INACTIF_VISIBLE = base.Columns["FLAG_INACTIF_VISIBLE"];
                this.columnCOULEUR_INACTIF = base.Columns["COULEUR_INACTIF"];
                this.columnCOULEUR_SIMPLE = base.Columns["COULEUR_SIMPLE"];
                this.columnMOTIF_SIMPLE = base.Columns["MOTIF_SIMPLE"];
                this.columnCOULEUR_ALERTE = base.Columns["COULEUR_ALERTE"];
                this.columnNUM_ENTITE_PORTEE = base.Columns["NUM_ENTITE_PORTEE"];
                this.columnFLAG_ALERTE_ELEMENT_NON_RECU = base.Columns["FLAG_ALERTE_ELEMENT_NON_RECU"];
                this.columnTYPE_PARAM_1 = base.Columns["TYPE_PARAM_1"];
                this.columnTYPE_PARAM_2 = base.Columns["TYPE_PARAM_2"];
                this.columnTYPE_PARAM_3 = base.Columns["TYPE_PARAM_3"];
                this.columnTYPE_PARAM_4 = base.Columns["TYPE_PARAM_4"];
                this.columnTYPE_PARAM_5 = base.Columns["TYPE_PARAM_5"];
                this.columnTYPE_PARAM_6 = base.Columns["TYPE_PARAM_6"];
                this.columnTYPE_PARAM_7 = base.Columns["TYPE_PARAM_7"];
                this.columnTYPE_PARAM_8 = base.Columns["TYPE_PARAM_8"];
                this.columnTYPE_PARAM_9 = base.Columns["TYPE_PARAM_9"];
                this.columnTYPE_PARAM_10 = base.Columns["TYPE_PARAM_10"];
                this.columnLABEL_PARAM_1 = base.Columns["LABEL_PARAM_1"];
                this.columnLABEL_PARAM_2 = base.Columns["LABEL_PARAM_2"];
                this.columnLABEL_PARAM_3 = base.Columns["LABEL_PARAM_3"];
                this.columnLABEL_PARAM_4 = base.Columns["LABEL_PARAM_4"];
                this.columnLABEL_PARAM_5 = base.Columns["LABEL_PARAM_5"];
                this.columnLABEL_PARAM_6 = base.Columns["LABEL_PARAM_6"];
                this.columnLABEL_PARAM_7 = base.Columns["LABEL_PARAM_7"];
                this.columnLABEL_PARAM_8 = base.Columns["LABEL_PARAM_8"];
                this.columnLABEL_PARAM_9 = base.Columns["LABEL_PARAM_9"];
                this.columnLABEL_PARAM_10 = base.Columns["LABEL_PARAM_10"];
                this.columnLABEL_ETAT_1 = base.Columns["LABEL_ETAT_1"];
                this.columnLABEL_ETAT_2 = base.Columns["LABEL_ETAT_2"];
                this.columnLABEL_ETAT_3 = base.Columns["LABEL_ETAT_3"];
                this.columnLABEL_ETAT_4 = base.Columns["LABEL_ETAT_4"];
                this.columnLABEL_ETAT_5 = base.Columns["LABEL_ETAT_5"];
                this.columnCOULEUR_ETAT_1 = base.Columns["COULEUR_ETAT_1"];
                this.columnCOULEUR_ETAT_2 = base.Columns["COULEUR_ETAT_2"];
                this.columnCOULEUR_ETAT_3 = base.Columns["COULEUR_ETAT_3"];
                this.columnCOULEUR_ETAT_4 = base.Columns["COULEUR_ETAT_4"];
                this.columnCOULEUR_ETAT_5 = base.Columns["COULEUR_ETAT_5"];
                this.columnMOTIF_ETAT_1 = base.Columns["MOTIF_ETAT_1"];
                this.columnMOTIF_ETAT_2 = base.Columns["MOTIF_ETAT_2"];
                this.columnMOTIF_ETAT_3 = base.Columns["MOTIF_ETAT_3"];
                this.columnMOTIF_ETAT_4 = base.Columns["MOTIF_ETAT_4"];
                this.columnMOTIF_ETAT_5 = base.Columns["MOTIF_ETAT_5"];
                this.columnRECEPTION_ELEMENT_ETAT_1 = base.Columns["RECEPTION_ELEMENT_ETAT_1"];
                this.columnRECEPTION_ELEMENT_ETAT_2 = base.Columns["RECEPTION_ELEMENT_ETAT_2"];
                this.columnRECEPTION_ELEMENT_ETAT_3 = base.Columns["RECEPTION_ELEMENT_ETAT_3"];
                this.columnRECEPTION_ELEMENT_ETAT_4 = base.Columns["RECEPTION_ELEMENT_ETAT_4"];
                this.columnRECEPTION_ELEMENT_ETAT_5 = base.Columns["RECEPTION_ELEMENT_ETAT_5"];
            }

            private void InitClass() {
                this.columnNUM_MARQUEUR = new global::System.Data.DataColumn("NUM_MARQUEUR", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_MARQUEUR);
                this.columnLABEL_MARQUEUR = new global::System.Data.DataColumn("LABEL_MARQUEUR", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_MARQUEUR);
                this.columnTYPE_MARQUEUR = new global::System.Data.DataColumn("TYPE_MARQUEUR", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_MARQUEUR);
                this.columnFLAG_ACTIF = new global::System.Data.DataColumn("FLAG_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIF);
                this.columnFLAG_INACTIF_VISIBLE = new global::System.Data.DataColumn("FLAG_INACTIF_VISIBLE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_INACTIF_VISIBLE);
                this.columnCOULEUR_INACTIF = new global::System.Data.DataColumn("COULEUR_INACTIF", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_INACTIF);
                this.columnCOULEUR_SIMPLE = new global::System.Data.DataColumn("COULEUR_SIMPLE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_SIMPLE);
                this.columnMOTIF_SIMPLE = new global::System.Data.DataColumn("MOTIF_SIMPLE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMOTIF_SIMPLE);
                this.columnCOULEUR_ALERTE = new global::System.Data.DataColumn("COULEUR_ALERTE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_ALERTE);
                this.columnNUM_ENTITE_PORTEE = new global::System.Data.DataColumn("NUM_ENTITE_PORTEE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ENTITE_PORTEE);
                this.columnFLAG_ALERTE_ELEMENT_NON_RECU = new global::System.Data.DataColumn("FLAG_ALERTE_ELEMENT_NON_RECU", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ALERTE_ELEMENT_NON_RECU);
                this.columnTYPE_PARAM_1 = new global::System.Data.DataColumn("TYPE_PARAM_1", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_1);
                this.columnTYPE_PARAM_2 = new global::System.Data.DataColumn("TYPE_PARAM_2", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_2);
                this.columnTYPE_PARAM_3 = new global::System.Data.DataColumn("TYPE_PARAM_3", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_3);
                this.columnTYPE_PARAM_4 = new global::System.Data.DataColumn("TYPE_PARAM_4", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_4);
                this.columnTYPE_PARAM_5 = new global::System.Data.DataColumn("TYPE_PARAM_5", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_5);
                this.columnTYPE_PARAM_6 = new global::System.Data.DataColumn("TYPE_PARAM_6", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_6);
                this.columnTYPE_PARAM_7 = new global::System.Data.DataColumn("TYPE_PARAM_7", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_7);
                this.columnTYPE_PARAM_8 = new global::System.Data.DataColumn("TYPE_PARAM_8", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_8);
                this.columnTYPE_PARAM_9 = new global::System.Data.DataColumn("TYPE_PARAM_9", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_9);
                this.columnTYPE_PARAM_10 = new global::System.Data.DataColumn("TYPE_PARAM_10", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_10);
                this.columnLABEL_PARAM_1 = new global::System.Data.DataColumn("LABEL_PARAM_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_1);
                this.columnLABEL_PARAM_2 = new global::System.Data.DataColumn("LABEL_PARAM_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_2);
                this.columnLABEL_PARAM_3 = new global::System.Data.DataColumn("LABEL_PARAM_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_3);
                this.columnLABEL_PARAM_4 = new global::System.Data.DataColumn("LABEL_PARAM_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_4);
                this.columnLABEL_PARAM_5 = new global::System.Data.DataColumn("LABEL_PARAM_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_5);
                this.columnLABEL_PARAM_6 = new global::System.Data.DataColumn("LABEL_PARAM_6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_6);
                this.columnLABEL_PARAM_7 = new global::System.Data.DataColumn("LABEL_PARAM_7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_7);
                this.columnLABEL_PARAM_8 = new global::System.Data.DataColumn("LABEL_PARAM_8", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_8);
                this.columnLABEL_PARAM_9 = new global::System.Data.DataColumn("LABEL_PARAM_9", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_9);
                this.columnLABEL_PARAM_10 = new global::System.Data.DataColumn("LABEL_PARAM_10", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_10);
                this.columnLABEL_ETAT_1 = new global::System.Data.DataColumn("LABEL_ETAT_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_ETAT_1);
                this.columnLABEL_ETAT_2 = new global::System.Data.DataColumn("LABEL_ETAT_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_ETAT_2);
                this.columnLABEL_ETAT_3 = new global::System.Data.DataColumn("LABEL_ETAT_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_ETAT_3);
                this.columnLABEL_ETAT_4 = new global::System.Data.DataColumn("LABEL_ETAT_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_ETAT_4);
                this.columnLABEL_ETAT_5 = new global::System.Data.DataColumn("LABEL_ETAT_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_ETAT_5);
                this.columnCOULEUR_ETAT_1 = new global::System.Data.DataColumn("COULEUR_ETAT_1", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_ETAT_1);
                this.columnCOULEUR_ETAT_2 = new global::System.Data.DataColumn("COULEUR_ETAT_2", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_ETAT_2);
                this.columnCOULEUR_ETAT_3 = new global::System.Data.DataColumn("COULEUR_ETAT_3", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_ETAT_3);
                this.columnCOULEUR_ETAT_4 = new global::System.Data.DataColumn("COULEUR_ETAT_4", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_ETAT_4);
                this.columnCOULEUR_ETAT_5 = new global::System.Data.DataColumn("COULEUR_ETAT_5", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_ETAT_5);
                this.columnMOTIF_ETAT_1 = new global::System.Data.DataColumn("MOTIF_ETAT_1", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMOTIF_ETAT_1);
                this.columnMOTIF_ETAT_2 = new global::System.Data.DataColumn("MOTIF_ETAT_2", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMOTIF_ETAT_2);
                this.columnMOTIF_ETAT_3 = new global::System.Data.DataColumn("MOTIF_ETAT_3", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMOTIF_ETAT_3);
                this.columnMOTIF_ETAT_4 = new global::System.Data.DataColumn("MOTIF_ETAT_4", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMOTIF_ETAT_4);
                this.columnMOTIF_ETAT_5 = new global::System.Data.DataColumn("MOTIF_ETAT_5", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMOTIF_ETAT_5);
                this.columnRECEPTION_ELEMENT_ETAT_1 = new global::System.Data.DataColumn("RECEPTION_ELEMENT_ETAT_1", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRECEPTION_ELEMENT_ETAT_1);
                this.columnRECEPTION_ELEMENT_ETAT_2 = new global::System.Data.DataColumn("RECEPTION_ELEMENT_ETAT_2", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRECEPTION_ELEMENT_ETAT_2);
                this.columnRECEPTION_ELEMENT_ETAT_3 = new global::System.Data.DataColumn("RECEPTION_ELEMENT_ETAT_3", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRECEPTION_ELEMENT_ETAT_3);
                this.columnRECEPTION_ELEMENT_ETAT_4 = new global::System.Data.DataColumn("RECEPTION_ELEMENT_ETAT_4", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRECEPTION_ELEMENT_ETAT_4);
                this.columnRECEPTION_ELEMENT_ETAT_5 = new global::System.Data.DataColumn("RECEPTION_ELEMENT_ETAT_5", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRECEPTION_ELEMENT_ETAT_5);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnNUM_MARQUEUR}, true));
                this.columnNUM_MARQUEUR.AllowDBNull = false;
            }

            public CONFIG_MARQUEURRow NewCONFIG_MARQUEURRow() {
                return ((CONFIG_MARQUEURRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new CONFIG_MARQUEURRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(CONFIG_MARQUEURRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class CONFIG_MARQUEURRow : global::System.Data.DataRow {

            private CONFIG_MARQUEURDataTable tableCONFIG_MARQUEUR;

            internal CONFIG_MARQUEURRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCONFIG_MARQUEUR = ((CONFIG_MARQUEURDataTable)(this.Table));
            }

            public short NUM_MARQUEUR {
                get { return ((short)(this[this.tableCONFIG_MARQUEUR.NUM_MARQUEURColumn])); }
                set { this[this.tableCONFIG_MARQUEUR.NUM_MARQUEURColumn] = value; }
            }

            public string LABEL_MARQUEUR {
                get {
                    try { return ((string)(this[this.tableCONFIG_MARQUEUR.LABEL_MARQUEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_MARQUEUR\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.LABEL_MARQUEURColumn] = value; }
            }

            public short TYPE_MARQUEUR {
                get {
                    try { return ((short)(this[this.tableCONFIG_MARQUEUR.TYPE_MARQUEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_MARQUEUR\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.TYPE_MARQUEURColumn] = value; }
            }

            public bool FLAG_ACTIF {
                get {
                    try { return ((bool)(this[this.tableCONFIG_MARQUEUR.FLAG_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ACTIF\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.FLAG_ACTIFColumn] = value; }
            }

            public bool FLAG_INACTIF_VISIBLE {
                get {
                    try { return ((bool)(this[this.tableCONFIG_MARQUEUR.FLAG_INACTIF_VISIBLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_INACTIF_VISIBLE\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.FLAG_INACTIF_VISIBLEColumn] = value; }
            }

            public int COULEUR_INACTIF {
                get {
                    try { return ((int)(this[this.tableCONFIG_MARQUEUR.COULEUR_INACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR_INACTIF\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.COULEUR_INACTIFColumn] = value; }
            }

            public int COULEUR_SIMPLE {
                get {
                    try { return ((int)(this[this.tableCONFIG_MARQUEUR.COULEUR_SIMPLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR_SIMPLE\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.COULEUR_SIMPLEColumn] = value; }
            }

            public short MOTIF_SIMPLE {
                get {
                    try { return ((short)(this[this.tableCONFIG_MARQUEUR.MOTIF_SIMPLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'MOTIF_SIMPLE\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.MOTIF_SIMPLEColumn] = value; }
            }

            public int COULEUR_ALERTE {
                get {
                    try { return ((int)(this[this.tableCONFIG_MARQUEUR.COULEUR_ALERTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR_ALERTE\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.COULEUR_ALERTEColumn] = value; }
            }

            public short NUM_ENTITE_PORTEE {
                get {
                    try { return ((short)(this[this.tableCONFIG_MARQUEUR.NUM_ENTITE_PORTEEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ENTITE_PORTEE\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.NUM_ENTITE_PORTEEColumn] = value; }
            }

            public bool FLAG_ALERTE_ELEMENT_NON_RECU {
                get {
                    try { return ((bool)(this[this.tableCONFIG_MARQUEUR.FLAG_ALERTE_ELEMENT_NON_RECUColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ALERTE_ELEMENT_NON_RECU\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.FLAG_ALERTE_ELEMENT_NON_RECUColumn] = value; }
            }

            public string LABEL_PARAM_1 {
                get {
                    try { return ((string)(this[this.tableCONFIG_MARQUEUR.LABEL_PARAM_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_PARAM_1\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.LABEL_PARAM_1Column] = value; }
            }

            public string LABEL_ETAT_4 {
                get {
                    try { return ((string)(this[this.tableCONFIG_MARQUEUR.LABEL_ETAT_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_ETAT_4\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.LABEL_ETAT_4Column] = value; }
            }

            public short RECEPTION_ELEMENT_ETAT_3 {
                get {
                    try { return ((short)(this[this.tableCONFIG_MARQUEUR.RECEPTION_ELEMENT_ETAT_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'RECEPTION_ELEMENT_ETAT_3\' in table \'CONFIG_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_MARQUEUR.RECEPTION_ELEMENT_ETAT_3Column] = value; }
            }

            public bool IsFLAG_ACTIFNull() { return this.IsNull(this.tableCONFIG_MARQUEUR.FLAG_ACTIFColumn); }
            public void SetFLAG_ACTIFNull() { this[this.tableCONFIG_MARQUEUR.FLAG_ACTIFColumn] = global::System.Convert.DBNull; }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsConfigMarqueur : dsConfigMarqueur0 {
        public dsConfigMarqueur() {
        }
    }
}
