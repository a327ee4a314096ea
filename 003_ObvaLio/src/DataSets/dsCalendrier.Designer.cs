namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsCalendrier : global::System.Data.DataSet {
        private JOUR_TYPEDataTable tableJOUR_TYPE;
        private DETAIL_JOUR_TYPEDataTable tableDETAIL_JOUR_TYPE;
        private SEMAINE_TYPEDataTable tableSEMAINE_TYPE;
        private CALENDRIER_SEMAINEDataTable tableCALENDRIER_SEMAINE;
        private CALENDRIER_ANNEEDataTable tableCALENDRIER_ANNEE;
        private FERIE_ANNEE_PAYSDataTable tableFERIE_ANNEE_PAYS;
        private FERIE_JOURSDataTable tableFERIE_JOURS;
        private JOUR_TYPE_OLDDataTable tableJOUR_TYPE_OLD;
        private global::System.Data.DataRelation relationSEMAINE_TYPE_CALENDRIER_ANNEE;
        private global::System.Data.DataRelation relationCALENDRIER_ANNEE_CALENDRIER_SEMAINE;
        private global::System.Data.DataRelation relationSEMAINE_TYPE_EXCEPTIONNELLE;
        private global::System.Data.DataRelation relationSEMAINE_TYPE_HEBDO;
        private global::System.Data.DataRelation relationJOUR_TYPE_DETAIL_JOUR_TYPE;

        public dsCalendrier() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public JOUR_TYPEDataTable JOUR_TYPE {
            get { return this.tableJOUR_TYPE; }
        }

        public DETAIL_JOUR_TYPEDataTable DETAIL_JOUR_TYPE {
            get { return this.tableDETAIL_JOUR_TYPE; }
        }

        public SEMAINE_TYPEDataTable SEMAINE_TYPE {
            get { return this.tableSEMAINE_TYPE; }
        }

        public CALENDRIER_SEMAINEDataTable CALENDRIER_SEMAINE {
            get { return this.tableCALENDRIER_SEMAINE; }
        }

        public CALENDRIER_ANNEEDataTable CALENDRIER_ANNEE {
            get { return this.tableCALENDRIER_ANNEE; }
        }

        public FERIE_ANNEE_PAYSDataTable FERIE_ANNEE_PAYS {
            get { return this.tableFERIE_ANNEE_PAYS; }
        }

        public FERIE_JOURSDataTable FERIE_JOURS {
            get { return this.tableFERIE_JOURS; }
        }

        public JOUR_TYPE_OLDDataTable JOUR_TYPE_OLD {
            get { return this.tableJOUR_TYPE_OLD; }
        }

        public override global::System.Data.DataSet Clone() {
            dsCalendrier cln = ((dsCalendrier)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableJOUR_TYPE = ((JOUR_TYPEDataTable)(base.Tables["JOUR_TYPE"]));
            if ((this.tableJOUR_TYPE != null)) {
                this.tableJOUR_TYPE.InitVars();
            }
            this.tableDETAIL_JOUR_TYPE = ((DETAIL_JOUR_TYPEDataTable)(base.Tables["DETAIL_JOUR_TYPE"]));
            if ((this.tableDETAIL_JOUR_TYPE != null)) {
                this.tableDETAIL_JOUR_TYPE.InitVars();
            }
            this.tableSEMAINE_TYPE = ((SEMAINE_TYPEDataTable)(base.Tables["SEMAINE_TYPE"]));
            if ((this.tableSEMAINE_TYPE != null)) {
                this.tableSEMAINE_TYPE.InitVars();
            }
            this.tableCALENDRIER_SEMAINE = ((CALENDRIER_SEMAINEDataTable)(base.Tables["CALENDRIER_SEMAINE"]));
            if ((this.tableCALENDRIER_SEMAINE != null)) {
                this.tableCALENDRIER_SEMAINE.InitVars();
            }
            this.tableCALENDRIER_ANNEE = ((CALENDRIER_ANNEEDataTable)(base.Tables["CALENDRIER_ANNEE"]));
            if ((this.tableCALENDRIER_ANNEE != null)) {
                this.tableCALENDRIER_ANNEE.InitVars();
            }
            this.tableFERIE_ANNEE_PAYS = ((FERIE_ANNEE_PAYSDataTable)(base.Tables["FERIE_ANNEE_PAYS"]));
            if ((this.tableFERIE_ANNEE_PAYS != null)) {
                this.tableFERIE_ANNEE_PAYS.InitVars();
            }
            this.tableFERIE_JOURS = ((FERIE_JOURSDataTable)(base.Tables["FERIE_JOURS"]));
            if ((this.tableFERIE_JOURS != null)) {
                this.tableFERIE_JOURS.InitVars();
            }
            this.tableJOUR_TYPE_OLD = ((JOUR_TYPE_OLDDataTable)(base.Tables["JOUR_TYPE_OLD"]));
            if ((this.tableJOUR_TYPE_OLD != null)) {
                this.tableJOUR_TYPE_OLD.InitVars();
            }
            this.relationSEMAINE_TYPE_CALENDRIER_ANNEE = this.Relations["SEMAINE_TYPE_CALENDRIER_ANNEE"];
            this.relationCALENDRIER_ANNEE_CALENDRIER_SEMAINE = this.Relations["CALENDRIER_ANNEE_CALENDRIER_SEMAINE"];
            this.relationSEMAINE_TYPE_EXCEPTIONNELLE = this.Relations["SEMAINE_TYPE_EXCEPTIONNELLE"];
            this.relationSEMAINE_TYPE_HEBDO = this.Relations["SEMAINE_TYPE_HEBDO"];
            this.relationJOUR_TYPE_DETAIL_JOUR_TYPE = this.Relations["JOUR_TYPE_DETAIL_JOUR_TYPE"];
        }

        private void InitClass() {
            this.DataSetName = "dsCalendrier";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsCalendrier.xsd";
            this.EnforceConstraints = true;
            this.tableJOUR_TYPE = new JOUR_TYPEDataTable();
            base.Tables.Add(this.tableJOUR_TYPE);
            this.tableDETAIL_JOUR_TYPE = new DETAIL_JOUR_TYPEDataTable();
            base.Tables.Add(this.tableDETAIL_JOUR_TYPE);
            this.tableSEMAINE_TYPE = new SEMAINE_TYPEDataTable();
            base.Tables.Add(this.tableSEMAINE_TYPE);
            this.tableCALENDRIER_SEMAINE = new CALENDRIER_SEMAINEDataTable();
            base.Tables.Add(this.tableCALENDRIER_SEMAINE);
            this.tableCALENDRIER_ANNEE = new CALENDRIER_ANNEEDataTable();
            base.Tables.Add(this.tableCALENDRIER_ANNEE);
            this.tableFERIE_ANNEE_PAYS = new FERIE_ANNEE_PAYSDataTable();
            base.Tables.Add(this.tableFERIE_ANNEE_PAYS);
            this.tableFERIE_JOURS = new FERIE_JOURSDataTable();
            base.Tables.Add(this.tableFERIE_JOURS);
            this.tableJOUR_TYPE_OLD = new JOUR_TYPE_OLDDataTable();
            base.Tables.Add(this.tableJOUR_TYPE_OLD);
            this.relationSEMAINE_TYPE_CALENDRIER_ANNEE = new global::System.Data.DataRelation("SEMAINE_TYPE_CALENDRIER_ANNEE", new global::System.Data.DataColumn[] {
                        this.tableSEMAINE_TYPE.COD_SEMAINE_TYPEColumn}, new global::System.Data.DataColumn[] {
                        this.tableCALENDRIER_ANNEE.COD_SEMAINE_TYPE_ANNUELLEColumn}, false);
            this.Relations.Add(this.relationSEMAINE_TYPE_CALENDRIER_ANNEE);
            this.relationCALENDRIER_ANNEE_CALENDRIER_SEMAINE = new global::System.Data.DataRelation("CALENDRIER_ANNEE_CALENDRIER_SEMAINE", new global::System.Data.DataColumn[] {
                        this.tableCALENDRIER_ANNEE.COD_CALENDRIERColumn, this.tableCALENDRIER_ANNEE.ANNEEColumn}, new global::System.Data.DataColumn[] {
                        this.tableCALENDRIER_SEMAINE.COD_CALENDRIERColumn, this.tableCALENDRIER_SEMAINE.ANNEEColumn}, false);
            this.Relations.Add(this.relationCALENDRIER_ANNEE_CALENDRIER_SEMAINE);
            this.relationSEMAINE_TYPE_EXCEPTIONNELLE = new global::System.Data.DataRelation("SEMAINE_TYPE_EXCEPTIONNELLE", new global::System.Data.DataColumn[] {
                        this.tableSEMAINE_TYPE.COD_SEMAINE_TYPEColumn}, new global::System.Data.DataColumn[] {
                        this.tableCALENDRIER_SEMAINE.COD_SEMAINE_EXCEPTIONNELLEColumn}, false);
            this.Relations.Add(this.relationSEMAINE_TYPE_EXCEPTIONNELLE);
            this.relationSEMAINE_TYPE_HEBDO = new global::System.Data.DataRelation("SEMAINE_TYPE_HEBDO", new global::System.Data.DataColumn[] {
                        this.tableSEMAINE_TYPE.COD_SEMAINE_TYPEColumn}, new global::System.Data.DataColumn[] {
                        this.tableCALENDRIER_SEMAINE.COD_SEMAINE_TYPE_HEBDOColumn}, false);
            this.Relations.Add(this.relationSEMAINE_TYPE_HEBDO);
            this.relationJOUR_TYPE_DETAIL_JOUR_TYPE = new global::System.Data.DataRelation("JOUR_TYPE_DETAIL_JOUR_TYPE", new global::System.Data.DataColumn[] {
                        this.tableJOUR_TYPE.COD_JOUR_TYPEColumn}, new global::System.Data.DataColumn[] {
                        this.tableDETAIL_JOUR_TYPE.COD_JOUR_TYPEColumn}, false);
            this.Relations.Add(this.relationJOUR_TYPE_DETAIL_JOUR_TYPE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class JOUR_TYPEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<JOUR_TYPERow> {

            private global::System.Data.DataColumn columnCOD_JOUR_TYPE;
            private global::System.Data.DataColumn columnLIB_JOUR_TYPE;
            private global::System.Data.DataColumn columnCATEGORIE_JOUR_TYPE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;
            private global::System.Data.DataColumn columnFLAG_SUPPRIMABLE;
            private global::System.Data.DataColumn columnFLAG_FACTION_JOUR_ACTIVE;
            private global::System.Data.DataColumn columnFLAG_FACTION_MATIN_ACTIVE;
            private global::System.Data.DataColumn columnFLAG_FACTION_APRESMIDI_ACTIVE;
            private global::System.Data.DataColumn columnFLAG_FACTION_NUIT_ACTIVE;

            public JOUR_TYPEDataTable() {
                this.TableName = "JOUR_TYPE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_JOUR_TYPEColumn {
                get { return this.columnCOD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn LIB_JOUR_TYPEColumn {
                get { return this.columnLIB_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn CATEGORIE_JOUR_TYPEColumn {
                get { return this.columnCATEGORIE_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }
            public global::System.Data.DataColumn FLAG_SUPPRIMABLEColumn {
                get { return this.columnFLAG_SUPPRIMABLE; }
            }
            public global::System.Data.DataColumn FLAG_FACTION_JOUR_ACTIVEColumn {
                get { return this.columnFLAG_FACTION_JOUR_ACTIVE; }
            }
            public global::System.Data.DataColumn FLAG_FACTION_MATIN_ACTIVEColumn {
                get { return this.columnFLAG_FACTION_MATIN_ACTIVE; }
            }
            public global::System.Data.DataColumn FLAG_FACTION_APRESMIDI_ACTIVEColumn {
                get { return this.columnFLAG_FACTION_APRESMIDI_ACTIVE; }
            }
            public global::System.Data.DataColumn FLAG_FACTION_NUIT_ACTIVEColumn {
                get { return this.columnFLAG_FACTION_NUIT_ACTIVE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public JOUR_TYPERow this[int index] {
                get { return ((JOUR_TYPERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<JOUR_TYPERow> GetEnumerator() {
                foreach (JOUR_TYPERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddJOUR_TYPERow(JOUR_TYPERow row) {
                this.Rows.Add(row);
            }

            public JOUR_TYPERow FindByCOD_JOUR_TYPE(string COD_JOUR_TYPE) {
                return ((JOUR_TYPERow)(this.Rows.Find(new object[] {
                            COD_JOUR_TYPE})));
            }

            public override global::System.Data.DataTable Clone() {
                JOUR_TYPEDataTable cln = ((JOUR_TYPEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new JOUR_TYPEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_JOUR_TYPE = base.Columns["COD_JOUR_TYPE"];
                this.columnLIB_JOUR_TYPE = base.Columns["LIB_JOUR_TYPE"];
                this.columnCATEGORIE_JOUR_TYPE = base.Columns["CATEGORIE_JOUR_TYPE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
                this.columnFLAG_SUPPRIMABLE = base.Columns["FLAG_SUPPRIMABLE"];
                this.columnFLAG_FACTION_JOUR_ACTIVE = base.Columns["FLAG_FACTION_JOUR_ACTIVE"];
                this.columnFLAG_FACTION_MATIN_ACTIVE = base.Columns["FLAG_FACTION_MATIN_ACTIVE"];
                this.columnFLAG_FACTION_APRESMIDI_ACTIVE = base.Columns["FLAG_FACTION_APRESMIDI_ACTIVE"];
                this.columnFLAG_FACTION_NUIT_ACTIVE = base.Columns["FLAG_FACTION_NUIT_ACTIVE"];
            }

            private void InitClass() {
                this.columnCOD_JOUR_TYPE = new global::System.Data.DataColumn("COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_JOUR_TYPE);
                this.columnCATEGORIE_JOUR_TYPE = new global::System.Data.DataColumn("CATEGORIE_JOUR_TYPE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCATEGORIE_JOUR_TYPE);
                this.columnLIB_JOUR_TYPE = new global::System.Data.DataColumn("LIB_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_JOUR_TYPE);
                this.columnFLAG_SUPPRIMABLE = new global::System.Data.DataColumn("FLAG_SUPPRIMABLE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_SUPPRIMABLE);
                this.columnFLAG_FACTION_JOUR_ACTIVE = new global::System.Data.DataColumn("FLAG_FACTION_JOUR_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_FACTION_JOUR_ACTIVE);
                this.columnFLAG_FACTION_MATIN_ACTIVE = new global::System.Data.DataColumn("FLAG_FACTION_MATIN_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_FACTION_MATIN_ACTIVE);
                this.columnFLAG_FACTION_APRESMIDI_ACTIVE = new global::System.Data.DataColumn("FLAG_FACTION_APRESMIDI_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_FACTION_APRESMIDI_ACTIVE);
                this.columnFLAG_FACTION_NUIT_ACTIVE = new global::System.Data.DataColumn("FLAG_FACTION_NUIT_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_FACTION_NUIT_ACTIVE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_JOUR_TYPE}, true));
                this.columnCOD_JOUR_TYPE.AllowDBNull = false;
            }

            public JOUR_TYPERow NewJOUR_TYPERow() {
                return ((JOUR_TYPERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new JOUR_TYPERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(JOUR_TYPERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class DETAIL_JOUR_TYPEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<DETAIL_JOUR_TYPERow> {

            private global::System.Data.DataColumn columnCOD_JOUR_TYPE;
            private global::System.Data.DataColumn columnFACTION;
            private global::System.Data.DataColumn columnHEURE_DEBUT_FACTION;
            private global::System.Data.DataColumn columnHEURE_FIN_FACTION;
            private global::System.Data.DataColumn columnFLAG_PAUSE_1_ACTIVE;
            private global::System.Data.DataColumn columnHEURE_DEBUT_PAUSE_1;
            private global::System.Data.DataColumn columnHEURE_FIN_PAUSE_1;
            private global::System.Data.DataColumn columnFLAG_PAUSE_2_ACTIVE;
            private global::System.Data.DataColumn columnHEURE_DEBUT_PAUSE_2;
            private global::System.Data.DataColumn columnHEURE_FIN_PAUSE_2;
            private global::System.Data.DataColumn columnFLAG_PAUSE_3_ACTIVE;
            private global::System.Data.DataColumn columnHEURE_DEBUT_PAUSE_3;
            private global::System.Data.DataColumn columnHEURE_FIN_PAUSE_3;
            private global::System.Data.DataColumn columnFLAG_PAUSE_4_ACTIVE;
            private global::System.Data.DataColumn columnHEURE_DEBUT_PAUSE_4;
            private global::System.Data.DataColumn columnHEURE_FIN_PAUSE_4;

            public DETAIL_JOUR_TYPEDataTable() {
                this.TableName = "DETAIL_JOUR_TYPE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_JOUR_TYPEColumn {
                get { return this.columnCOD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn FACTIONColumn {
                get { return this.columnFACTION; }
            }
            public global::System.Data.DataColumn HEURE_DEBUT_FACTIONColumn {
                get { return this.columnHEURE_DEBUT_FACTION; }
            }
            public global::System.Data.DataColumn HEURE_FIN_FACTIONColumn {
                get { return this.columnHEURE_FIN_FACTION; }
            }
            public global::System.Data.DataColumn FLAG_PAUSE_1_ACTIVEColumn {
                get { return this.columnFLAG_PAUSE_1_ACTIVE; }
            }
            public global::System.Data.DataColumn HEURE_DEBUT_PAUSE_1Column {
                get { return this.columnHEURE_DEBUT_PAUSE_1; }
            }
            public global::System.Data.DataColumn HEURE_FIN_PAUSE_1Column {
                get { return this.columnHEURE_FIN_PAUSE_1; }
            }
            public global::System.Data.DataColumn FLAG_PAUSE_2_ACTIVEColumn {
                get { return this.columnFLAG_PAUSE_2_ACTIVE; }
            }
            public global::System.Data.DataColumn HEURE_DEBUT_PAUSE_2Column {
                get { return this.columnHEURE_DEBUT_PAUSE_2; }
            }
            public global::System.Data.DataColumn HEURE_FIN_PAUSE_2Column {
                get { return this.columnHEURE_FIN_PAUSE_2; }
            }
            public global::System.Data.DataColumn FLAG_PAUSE_3_ACTIVEColumn {
                get { return this.columnFLAG_PAUSE_3_ACTIVE; }
            }
            public global::System.Data.DataColumn HEURE_DEBUT_PAUSE_3Column {
                get { return this.columnHEURE_DEBUT_PAUSE_3; }
            }
            public global::System.Data.DataColumn HEURE_FIN_PAUSE_3Column {
                get { return this.columnHEURE_FIN_PAUSE_3; }
            }
            public global::System.Data.DataColumn FLAG_PAUSE_4_ACTIVEColumn {
                get { return this.columnFLAG_PAUSE_4_ACTIVE; }
            }
            public global::System.Data.DataColumn HEURE_DEBUT_PAUSE_4Column {
                get { return this.columnHEURE_DEBUT_PAUSE_4; }
            }
            public global::System.Data.DataColumn HEURE_FIN_PAUSE_4Column {
                get { return this.columnHEURE_FIN_PAUSE_4; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public DETAIL_JOUR_TYPERow this[int index] {
                get { return ((DETAIL_JOUR_TYPERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<DETAIL_JOUR_TYPERow> GetEnumerator() {
                foreach (DETAIL_JOUR_TYPERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddDETAIL_JOUR_TYPERow(DETAIL_JOUR_TYPERow row) {
                this.Rows.Add(row);
            }

            public DETAIL_JOUR_TYPERow FindByCOD_JOUR_TYPEFACTION(string COD_JOUR_TYPE, byte FACTION) {
                return ((DETAIL_JOUR_TYPERow)(this.Rows.Find(new object[] {
                            COD_JOUR_TYPE,
                            FACTION})));
            }

            public override global::System.Data.DataTable Clone() {
                DETAIL_JOUR_TYPEDataTable cln = ((DETAIL_JOUR_TYPEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new DETAIL_JOUR_TYPEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_JOUR_TYPE = base.Columns["COD_JOUR_TYPE"];
                this.columnFACTION = base.Columns["FACTION"];
                this.columnHEURE_DEBUT_FACTION = base.Columns["HEURE_DEBUT_FACTION"];
                this.columnHEURE_FIN_FACTION = base.Columns["HEURE_FIN_FACTION"];
                this.columnFLAG_PAUSE_1_ACTIVE = base.Columns["FLAG_PAUSE_1_ACTIVE"];
                this.columnHEURE_DEBUT_PAUSE_1 = base.Columns["HEURE_DEBUT_PAUSE_1"];
                this.columnHEURE_FIN_PAUSE_1 = base.Columns["HEURE_FIN_PAUSE_1"];
                this.columnFLAG_PAUSE_2_ACTIVE = base.Columns["FLAG_PAUSE_2_ACTIVE"];
                this.columnHEURE_DEBUT_PAUSE_2 = base.Columns["HEURE_DEBUT_PAUSE_2"];
                this.columnHEURE_FIN_PAUSE_2 = base.Columns["HEURE_FIN_PAUSE_2"];
                this.columnFLAG_PAUSE_3_ACTIVE = base.Columns["FLAG_PAUSE_3_ACTIVE"];
                this.columnHEURE_DEBUT_PAUSE_3 = base.Columns["HEURE_DEBUT_PAUSE_3"];
                this.columnHEURE_FIN_PAUSE_3 = base.Columns["HEURE_FIN_PAUSE_3"];
                this.columnFLAG_PAUSE_4_ACTIVE = base.Columns["FLAG_PAUSE_4_ACTIVE"];
                this.columnHEURE_DEBUT_PAUSE_4 = base.Columns["HEURE_DEBUT_PAUSE_4"];
                this.columnHEURE_FIN_PAUSE_4 = base.Columns["HEURE_FIN_PAUSE_4"];
            }

            private void InitClass() {
                this.columnCOD_JOUR_TYPE = new global::System.Data.DataColumn("COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_JOUR_TYPE);
                this.columnFACTION = new global::System.Data.DataColumn("FACTION", typeof(byte), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFACTION);
                this.columnHEURE_DEBUT_FACTION = new global::System.Data.DataColumn("HEURE_DEBUT_FACTION", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_DEBUT_FACTION);
                this.columnHEURE_FIN_FACTION = new global::System.Data.DataColumn("HEURE_FIN_FACTION", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_FIN_FACTION);
                this.columnFLAG_PAUSE_1_ACTIVE = new global::System.Data.DataColumn("FLAG_PAUSE_1_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PAUSE_1_ACTIVE);
                this.columnHEURE_DEBUT_PAUSE_1 = new global::System.Data.DataColumn("HEURE_DEBUT_PAUSE_1", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_DEBUT_PAUSE_1);
                this.columnHEURE_FIN_PAUSE_1 = new global::System.Data.DataColumn("HEURE_FIN_PAUSE_1", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_FIN_PAUSE_1);
                this.columnFLAG_PAUSE_2_ACTIVE = new global::System.Data.DataColumn("FLAG_PAUSE_2_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PAUSE_2_ACTIVE);
                this.columnHEURE_DEBUT_PAUSE_2 = new global::System.Data.DataColumn("HEURE_DEBUT_PAUSE_2", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_DEBUT_PAUSE_2);
                this.columnHEURE_FIN_PAUSE_2 = new global::System.Data.DataColumn("HEURE_FIN_PAUSE_2", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_FIN_PAUSE_2);
                this.columnFLAG_PAUSE_3_ACTIVE = new global::System.Data.DataColumn("FLAG_PAUSE_3_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PAUSE_3_ACTIVE);
                this.columnHEURE_DEBUT_PAUSE_3 = new global::System.Data.DataColumn("HEURE_DEBUT_PAUSE_3", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_DEBUT_PAUSE_3);
                this.columnHEURE_FIN_PAUSE_3 = new global::System.Data.DataColumn("HEURE_FIN_PAUSE_3", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_FIN_PAUSE_3);
                this.columnFLAG_PAUSE_4_ACTIVE = new global::System.Data.DataColumn("FLAG_PAUSE_4_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PAUSE_4_ACTIVE);
                this.columnHEURE_DEBUT_PAUSE_4 = new global::System.Data.DataColumn("HEURE_DEBUT_PAUSE_4", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_DEBUT_PAUSE_4);
                this.columnHEURE_FIN_PAUSE_4 = new global::System.Data.DataColumn("HEURE_FIN_PAUSE_4", typeof(uint), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHEURE_FIN_PAUSE_4);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_JOUR_TYPE, this.columnFACTION}, true));
                this.columnCOD_JOUR_TYPE.AllowDBNull = false;
                this.columnFACTION.AllowDBNull = false;
            }

            public DETAIL_JOUR_TYPERow NewDETAIL_JOUR_TYPERow() {
                return ((DETAIL_JOUR_TYPERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new DETAIL_JOUR_TYPERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(DETAIL_JOUR_TYPERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class SEMAINE_TYPEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<SEMAINE_TYPERow> {

            private global::System.Data.DataColumn columnCOD_SEMAINE_TYPE;
            private global::System.Data.DataColumn columnLIB_SEMAINE_TYPE;
            private global::System.Data.DataColumn columnCATEGORIE_SEMAINE_TYPE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;
            private global::System.Data.DataColumn columnFLAG_SUPPRIMABLE;
            private global::System.Data.DataColumn columnJ1_COD_JOUR_TYPE;
            private global::System.Data.DataColumn columnJ2_COD_JOUR_TYPE;
            private global::System.Data.DataColumn columnJ3_COD_JOUR_TYPE;
            private global::System.Data.DataColumn columnJ4_COD_JOUR_TYPE;
            private global::System.Data.DataColumn columnJ5_COD_JOUR_TYPE;
            private global::System.Data.DataColumn columnJ6_COD_JOUR_TYPE;
            private global::System.Data.DataColumn columnJ7_COD_JOUR_TYPE;
            private global::System.Data.DataColumn columnFLAG_J1_JOUR_TYPE_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J2_JOUR_TYPE_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J3_JOUR_TYPE_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J4_JOUR_TYPE_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J5_JOUR_TYPE_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J6_JOUR_TYPE_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J7_JOUR_TYPE_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF;
            private global::System.Data.DataColumn columnFLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF;
            private global::System.Data.DataColumn columnFLAG_PLAGE_1_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_1_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_1_FIN;
            private global::System.Data.DataColumn columnFLAG_PLAGE_2_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_2_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_2_FIN;
            private global::System.Data.DataColumn columnFLAG_PLAGE_3_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_3_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_3_FIN;
            private global::System.Data.DataColumn columnFLAG_PLAGE_4_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_4_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_4_FIN;
            private global::System.Data.DataColumn columnFLAG_PLAGE_5_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_5_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_5_FIN;

            public SEMAINE_TYPEDataTable() {
                this.TableName = "SEMAINE_TYPE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_SEMAINE_TYPEColumn {
                get { return this.columnCOD_SEMAINE_TYPE; }
            }
            public global::System.Data.DataColumn LIB_SEMAINE_TYPEColumn {
                get { return this.columnLIB_SEMAINE_TYPE; }
            }
            public global::System.Data.DataColumn CATEGORIE_SEMAINE_TYPEColumn {
                get { return this.columnCATEGORIE_SEMAINE_TYPE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }
            public global::System.Data.DataColumn FLAG_SUPPRIMABLEColumn {
                get { return this.columnFLAG_SUPPRIMABLE; }
            }
            public global::System.Data.DataColumn J1_COD_JOUR_TYPEColumn {
                get { return this.columnJ1_COD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn J2_COD_JOUR_TYPEColumn {
                get { return this.columnJ2_COD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn J3_COD_JOUR_TYPEColumn {
                get { return this.columnJ3_COD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn J4_COD_JOUR_TYPEColumn {
                get { return this.columnJ4_COD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn J5_COD_JOUR_TYPEColumn {
                get { return this.columnJ5_COD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn J6_COD_JOUR_TYPEColumn {
                get { return this.columnJ6_COD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn J7_COD_JOUR_TYPEColumn {
                get { return this.columnJ7_COD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn FLAG_J1_JOUR_TYPE_ACTIFColumn {
                get { return this.columnFLAG_J1_JOUR_TYPE_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J2_JOUR_TYPE_ACTIFColumn {
                get { return this.columnFLAG_J2_JOUR_TYPE_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J3_JOUR_TYPE_ACTIFColumn {
                get { return this.columnFLAG_J3_JOUR_TYPE_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J4_JOUR_TYPE_ACTIFColumn {
                get { return this.columnFLAG_J4_JOUR_TYPE_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J5_JOUR_TYPE_ACTIFColumn {
                get { return this.columnFLAG_J5_JOUR_TYPE_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J6_JOUR_TYPE_ACTIFColumn {
                get { return this.columnFLAG_J6_JOUR_TYPE_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J7_JOUR_TYPE_ACTIFColumn {
                get { return this.columnFLAG_J7_JOUR_TYPE_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIFColumn {
                get { return this.columnFLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIFColumn {
                get { return this.columnFLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIFColumn {
                get { return this.columnFLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIFColumn {
                get { return this.columnFLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIFColumn {
                get { return this.columnFLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIFColumn {
                get { return this.columnFLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIFColumn {
                get { return this.columnFLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_1_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_1_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_1_DEBUTColumn {
                get { return this.columnDP_PLAGE_1_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_1_FINColumn {
                get { return this.columnDP_PLAGE_1_FIN; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_2_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_2_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_2_DEBUTColumn {
                get { return this.columnDP_PLAGE_2_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_2_FINColumn {
                get { return this.columnDP_PLAGE_2_FIN; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_3_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_3_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_3_DEBUTColumn {
                get { return this.columnDP_PLAGE_3_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_3_FINColumn {
                get { return this.columnDP_PLAGE_3_FIN; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_4_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_4_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_4_DEBUTColumn {
                get { return this.columnDP_PLAGE_4_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_4_FINColumn {
                get { return this.columnDP_PLAGE_4_FIN; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_5_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_5_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_5_DEBUTColumn {
                get { return this.columnDP_PLAGE_5_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_5_FINColumn {
                get { return this.columnDP_PLAGE_5_FIN; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public SEMAINE_TYPERow this[int index] {
                get { return ((SEMAINE_TYPERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<SEMAINE_TYPERow> GetEnumerator() {
                foreach (SEMAINE_TYPERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddSEMAINE_TYPERow(SEMAINE_TYPERow row) {
                this.Rows.Add(row);
            }

            public SEMAINE_TYPERow FindByCOD_SEMAINE_TYPE(string COD_SEMAINE_TYPE) {
                return ((SEMAINE_TYPERow)(this.Rows.Find(new object[] {
                            COD_SEMAINE_TYPE})));
            }

            public override global::System.Data.DataTable Clone() {
                SEMAINE_TYPEDataTable cln = ((SEMAINE_TYPEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new SEMAINE_TYPEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_SEMAINE_TYPE = base.Columns["COD_SEMAINE_TYPE"];
                this.columnLIB_SEMAINE_TYPE = base.Columns["LIB_SEMAINE_TYPE"];
                this.columnCATEGORIE_SEMAINE_TYPE = base.Columns["CATEGORIE_SEMAINE_TYPE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
                this.columnFLAG_SUPPRIMABLE = base.Columns["FLAG_SUPPRIMABLE"];
                this.columnJ1_COD_JOUR_TYPE = base.Columns["J1_COD_JOUR_TYPE"];
                this.columnJ2_COD_JOUR_TYPE = base.Columns["J2_COD_JOUR_TYPE"];
                this.columnJ3_COD_JOUR_TYPE = base.Columns["J3_COD_JOUR_TYPE"];
                this.columnJ4_COD_JOUR_TYPE = base.Columns["J4_COD_JOUR_TYPE"];
                this.columnJ5_COD_JOUR_TYPE = base.Columns["J5_COD_JOUR_TYPE"];
                this.columnJ6_COD_JOUR_TYPE = base.Columns["J6_COD_JOUR_TYPE"];
                this.columnJ7_COD_JOUR_TYPE = base.Columns["J7_COD_JOUR_TYPE"];
                this.columnFLAG_J1_JOUR_TYPE_ACTIF = base.Columns["FLAG_J1_JOUR_TYPE_ACTIF"];
                this.columnFLAG_J2_JOUR_TYPE_ACTIF = base.Columns["FLAG_J2_JOUR_TYPE_ACTIF"];
                this.columnFLAG_J3_JOUR_TYPE_ACTIF = base.Columns["FLAG_J3_JOUR_TYPE_ACTIF"];
                this.columnFLAG_J4_JOUR_TYPE_ACTIF = base.Columns["FLAG_J4_JOUR_TYPE_ACTIF"];
                this.columnFLAG_J5_JOUR_TYPE_ACTIF = base.Columns["FLAG_J5_JOUR_TYPE_ACTIF"];
                this.columnFLAG_J6_JOUR_TYPE_ACTIF = base.Columns["FLAG_J6_JOUR_TYPE_ACTIF"];
                this.columnFLAG_J7_JOUR_TYPE_ACTIF = base.Columns["FLAG_J7_JOUR_TYPE_ACTIF"];
                this.columnFLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF = base.Columns["FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF"];
                this.columnFLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF = base.Columns["FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF"];
                this.columnFLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF = base.Columns["FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF"];
                this.columnFLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF = base.Columns["FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF"];
                this.columnFLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF = base.Columns["FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF"];
                this.columnFLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF = base.Columns["FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF"];
                this.columnFLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF = base.Columns["FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF"];
                this.columnFLAG_PLAGE_1_ACTIVE = base.Columns["FLAG_PLAGE_1_ACTIVE"];
                this.columnDP_PLAGE_1_DEBUT = base.Columns["DP_PLAGE_1_DEBUT"];
                this.columnDP_PLAGE_1_FIN = base.Columns["DP_PLAGE_1_FIN"];
                this.columnFLAG_PLAGE_2_ACTIVE = base.Columns["FLAG_PLAGE_2_ACTIVE"];
                this.columnDP_PLAGE_2_DEBUT = base.Columns["DP_PLAGE_2_DEBUT"];
                this.columnDP_PLAGE_2_FIN = base.Columns["DP_PLAGE_2_FIN"];
                this.columnFLAG_PLAGE_3_ACTIVE = base.Columns["FLAG_PLAGE_3_ACTIVE"];
                this.columnDP_PLAGE_3_DEBUT = base.Columns["DP_PLAGE_3_DEBUT"];
                this.columnDP_PLAGE_3_FIN = base.Columns["DP_PLAGE_3_FIN"];
                this.columnFLAG_PLAGE_4_ACTIVE = base.Columns["FLAG_PLAGE_4_ACTIVE"];
                this.columnDP_PLAGE_4_DEBUT = base.Columns["DP_PLAGE_4_DEBUT"];
                this.columnDP_PLAGE_4_FIN = base.Columns["DP_PLAGE_4_FIN"];
                this.columnFLAG_PLAGE_5_ACTIVE = base.Columns["FLAG_PLAGE_5_ACTIVE"];
                this.columnDP_PLAGE_5_DEBUT = base.Columns["DP_PLAGE_5_DEBUT"];
                this.columnDP_PLAGE_5_FIN = base.Columns["DP_PLAGE_5_FIN"];
            }

            private void InitClass() {
                this.columnCOD_SEMAINE_TYPE = new global::System.Data.DataColumn("COD_SEMAINE_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_SEMAINE_TYPE);
                this.columnCATEGORIE_SEMAINE_TYPE = new global::System.Data.DataColumn("CATEGORIE_SEMAINE_TYPE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCATEGORIE_SEMAINE_TYPE);
                this.columnLIB_SEMAINE_TYPE = new global::System.Data.DataColumn("LIB_SEMAINE_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_SEMAINE_TYPE);
                this.columnFLAG_J1_JOUR_TYPE_ACTIF = new global::System.Data.DataColumn("FLAG_J1_JOUR_TYPE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J1_JOUR_TYPE_ACTIF);
                this.columnFLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF = new global::System.Data.DataColumn("FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF);
                this.columnJ1_COD_JOUR_TYPE = new global::System.Data.DataColumn("J1_COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJ1_COD_JOUR_TYPE);
                this.columnFLAG_J2_JOUR_TYPE_ACTIF = new global::System.Data.DataColumn("FLAG_J2_JOUR_TYPE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J2_JOUR_TYPE_ACTIF);
                this.columnFLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF = new global::System.Data.DataColumn("FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF);
                this.columnJ2_COD_JOUR_TYPE = new global::System.Data.DataColumn("J2_COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJ2_COD_JOUR_TYPE);
                this.columnFLAG_J3_JOUR_TYPE_ACTIF = new global::System.Data.DataColumn("FLAG_J3_JOUR_TYPE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J3_JOUR_TYPE_ACTIF);
                this.columnFLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF = new global::System.Data.DataColumn("FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF);
                this.columnJ3_COD_JOUR_TYPE = new global::System.Data.DataColumn("J3_COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJ3_COD_JOUR_TYPE);
                this.columnFLAG_J4_JOUR_TYPE_ACTIF = new global::System.Data.DataColumn("FLAG_J4_JOUR_TYPE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J4_JOUR_TYPE_ACTIF);
                this.columnFLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF = new global::System.Data.DataColumn("FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF);
                this.columnJ4_COD_JOUR_TYPE = new global::System.Data.DataColumn("J4_COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJ4_COD_JOUR_TYPE);
                this.columnFLAG_J5_JOUR_TYPE_ACTIF = new global::System.Data.DataColumn("FLAG_J5_JOUR_TYPE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J5_JOUR_TYPE_ACTIF);
                this.columnFLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF = new global::System.Data.DataColumn("FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF);
                this.columnJ5_COD_JOUR_TYPE = new global::System.Data.DataColumn("J5_COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJ5_COD_JOUR_TYPE);
                this.columnFLAG_J6_JOUR_TYPE_ACTIF = new global::System.Data.DataColumn("FLAG_J6_JOUR_TYPE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J6_JOUR_TYPE_ACTIF);
                this.columnFLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF = new global::System.Data.DataColumn("FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF);
                this.columnJ6_COD_JOUR_TYPE = new global::System.Data.DataColumn("J6_COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJ6_COD_JOUR_TYPE);
                this.columnFLAG_J7_JOUR_TYPE_ACTIF = new global::System.Data.DataColumn("FLAG_J7_JOUR_TYPE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J7_JOUR_TYPE_ACTIF);
                this.columnFLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF = new global::System.Data.DataColumn("FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF);
                this.columnJ7_COD_JOUR_TYPE = new global::System.Data.DataColumn("J7_COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJ7_COD_JOUR_TYPE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnFLAG_SUPPRIMABLE = new global::System.Data.DataColumn("FLAG_SUPPRIMABLE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_SUPPRIMABLE);
                this.columnFLAG_PLAGE_1_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_1_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_1_ACTIVE);
                this.columnDP_PLAGE_1_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_1_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_1_DEBUT);
                this.columnDP_PLAGE_1_FIN = new global::System.Data.DataColumn("DP_PLAGE_1_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_1_FIN);
                this.columnFLAG_PLAGE_2_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_2_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_2_ACTIVE);
                this.columnDP_PLAGE_2_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_2_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_2_DEBUT);
                this.columnDP_PLAGE_2_FIN = new global::System.Data.DataColumn("DP_PLAGE_2_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_2_FIN);
                this.columnFLAG_PLAGE_3_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_3_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_3_ACTIVE);
                this.columnDP_PLAGE_3_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_3_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_3_DEBUT);
                this.columnDP_PLAGE_3_FIN = new global::System.Data.DataColumn("DP_PLAGE_3_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_3_FIN);
                this.columnFLAG_PLAGE_4_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_4_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_4_ACTIVE);
                this.columnDP_PLAGE_4_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_4_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_4_DEBUT);
                this.columnDP_PLAGE_4_FIN = new global::System.Data.DataColumn("DP_PLAGE_4_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_4_FIN);
                this.columnFLAG_PLAGE_5_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_5_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_5_ACTIVE);
                this.columnDP_PLAGE_5_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_5_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_5_DEBUT);
                this.columnDP_PLAGE_5_FIN = new global::System.Data.DataColumn("DP_PLAGE_5_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_5_FIN);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_SEMAINE_TYPE}, true));
                this.columnCOD_SEMAINE_TYPE.AllowDBNull = false;
            }

            public SEMAINE_TYPERow NewSEMAINE_TYPERow() {
                return ((SEMAINE_TYPERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new SEMAINE_TYPERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(SEMAINE_TYPERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class CALENDRIER_SEMAINEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<CALENDRIER_SEMAINERow> {

            private global::System.Data.DataColumn columnCOD_CALENDRIER;
            private global::System.Data.DataColumn columnDATE_DEBUT_SEMAINE;
            private global::System.Data.DataColumn columnANNEE;
            private global::System.Data.DataColumn columnCOD_SEMAINE_TYPE_HEBDO;
            private global::System.Data.DataColumn columnFLAG_SEMAINE_TYPE_HEBDO_ACTIVE;
            private global::System.Data.DataColumn columnCOD_SEMAINE_EXCEPTIONNELLE;
            private global::System.Data.DataColumn columnFLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE;

            public CALENDRIER_SEMAINEDataTable() {
                this.TableName = "CALENDRIER_SEMAINE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_CALENDRIERColumn {
                get { return this.columnCOD_CALENDRIER; }
            }
            public global::System.Data.DataColumn DATE_DEBUT_SEMAINEColumn {
                get { return this.columnDATE_DEBUT_SEMAINE; }
            }
            public global::System.Data.DataColumn ANNEEColumn {
                get { return this.columnANNEE; }
            }
            public global::System.Data.DataColumn COD_SEMAINE_TYPE_HEBDOColumn {
                get { return this.columnCOD_SEMAINE_TYPE_HEBDO; }
            }
            public global::System.Data.DataColumn FLAG_SEMAINE_TYPE_HEBDO_ACTIVEColumn {
                get { return this.columnFLAG_SEMAINE_TYPE_HEBDO_ACTIVE; }
            }
            public global::System.Data.DataColumn COD_SEMAINE_EXCEPTIONNELLEColumn {
                get { return this.columnCOD_SEMAINE_EXCEPTIONNELLE; }
            }
            public global::System.Data.DataColumn FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVEColumn {
                get { return this.columnFLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public CALENDRIER_SEMAINERow this[int index] {
                get { return ((CALENDRIER_SEMAINERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<CALENDRIER_SEMAINERow> GetEnumerator() {
                foreach (CALENDRIER_SEMAINERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddCALENDRIER_SEMAINERow(CALENDRIER_SEMAINERow row) {
                this.Rows.Add(row);
            }

            public CALENDRIER_SEMAINERow FindByCOD_CALENDRIERDATE_DEBUT_SEMAINE(string COD_CALENDRIER, global::System.DateTime DATE_DEBUT_SEMAINE) {
                return ((CALENDRIER_SEMAINERow)(this.Rows.Find(new object[] {
                            COD_CALENDRIER,
                            DATE_DEBUT_SEMAINE})));
            }

            public override global::System.Data.DataTable Clone() {
                CALENDRIER_SEMAINEDataTable cln = ((CALENDRIER_SEMAINEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new CALENDRIER_SEMAINEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_CALENDRIER = base.Columns["COD_CALENDRIER"];
                this.columnDATE_DEBUT_SEMAINE = base.Columns["DATE_DEBUT_SEMAINE"];
                this.columnANNEE = base.Columns["ANNEE"];
                this.columnCOD_SEMAINE_TYPE_HEBDO = base.Columns["COD_SEMAINE_TYPE_HEBDO"];
                this.columnFLAG_SEMAINE_TYPE_HEBDO_ACTIVE = base.Columns["FLAG_SEMAINE_TYPE_HEBDO_ACTIVE"];
                this.columnCOD_SEMAINE_EXCEPTIONNELLE = base.Columns["COD_SEMAINE_EXCEPTIONNELLE"];
                this.columnFLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = base.Columns["FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE"];
            }

            private void InitClass() {
                this.columnCOD_CALENDRIER = new global::System.Data.DataColumn("COD_CALENDRIER", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_CALENDRIER);
                this.columnDATE_DEBUT_SEMAINE = new global::System.Data.DataColumn("DATE_DEBUT_SEMAINE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_SEMAINE);
                this.columnANNEE = new global::System.Data.DataColumn("ANNEE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnANNEE);
                this.columnCOD_SEMAINE_TYPE_HEBDO = new global::System.Data.DataColumn("COD_SEMAINE_TYPE_HEBDO", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_SEMAINE_TYPE_HEBDO);
                this.columnFLAG_SEMAINE_TYPE_HEBDO_ACTIVE = new global::System.Data.DataColumn("FLAG_SEMAINE_TYPE_HEBDO_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_SEMAINE_TYPE_HEBDO_ACTIVE);
                this.columnCOD_SEMAINE_EXCEPTIONNELLE = new global::System.Data.DataColumn("COD_SEMAINE_EXCEPTIONNELLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_SEMAINE_EXCEPTIONNELLE);
                this.columnFLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = new global::System.Data.DataColumn("FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_CALENDRIER, this.columnDATE_DEBUT_SEMAINE}, true));
                this.columnCOD_CALENDRIER.AllowDBNull = false;
                this.columnDATE_DEBUT_SEMAINE.AllowDBNull = false;
            }

            public CALENDRIER_SEMAINERow NewCALENDRIER_SEMAINERow() {
                return ((CALENDRIER_SEMAINERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new CALENDRIER_SEMAINERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(CALENDRIER_SEMAINERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class CALENDRIER_ANNEEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<CALENDRIER_ANNEERow> {

            private global::System.Data.DataColumn columnCOD_CALENDRIER;
            private global::System.Data.DataColumn columnANNEE;
            private global::System.Data.DataColumn columnCOD_SEMAINE_TYPE_ANNUELLE;

            public CALENDRIER_ANNEEDataTable() {
                this.TableName = "CALENDRIER_ANNEE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_CALENDRIERColumn {
                get { return this.columnCOD_CALENDRIER; }
            }
            public global::System.Data.DataColumn ANNEEColumn {
                get { return this.columnANNEE; }
            }
            public global::System.Data.DataColumn COD_SEMAINE_TYPE_ANNUELLEColumn {
                get { return this.columnCOD_SEMAINE_TYPE_ANNUELLE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public CALENDRIER_ANNEERow this[int index] {
                get { return ((CALENDRIER_ANNEERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<CALENDRIER_ANNEERow> GetEnumerator() {
                foreach (CALENDRIER_ANNEERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddCALENDRIER_ANNEERow(CALENDRIER_ANNEERow row) {
                this.Rows.Add(row);
            }

            public CALENDRIER_ANNEERow FindByCOD_CALENDRIERANNEE(string COD_CALENDRIER, short ANNEE) {
                return ((CALENDRIER_ANNEERow)(this.Rows.Find(new object[] {
                            COD_CALENDRIER,
                            ANNEE})));
            }

            public override global::System.Data.DataTable Clone() {
                CALENDRIER_ANNEEDataTable cln = ((CALENDRIER_ANNEEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new CALENDRIER_ANNEEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_CALENDRIER = base.Columns["COD_CALENDRIER"];
                this.columnANNEE = base.Columns["ANNEE"];
                this.columnCOD_SEMAINE_TYPE_ANNUELLE = base.Columns["COD_SEMAINE_TYPE_ANNUELLE"];
            }

            private void InitClass() {
                this.columnCOD_CALENDRIER = new global::System.Data.DataColumn("COD_CALENDRIER", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_CALENDRIER);
                this.columnANNEE = new global::System.Data.DataColumn("ANNEE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnANNEE);
                this.columnCOD_SEMAINE_TYPE_ANNUELLE = new global::System.Data.DataColumn("COD_SEMAINE_TYPE_ANNUELLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_SEMAINE_TYPE_ANNUELLE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_CALENDRIER, this.columnANNEE}, true));
                this.columnCOD_CALENDRIER.AllowDBNull = false;
                this.columnANNEE.AllowDBNull = false;
            }

            public CALENDRIER_ANNEERow NewCALENDRIER_ANNEERow() {
                return ((CALENDRIER_ANNEERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new CALENDRIER_ANNEERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(CALENDRIER_ANNEERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class FERIE_ANNEE_PAYSDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<FERIE_ANNEE_PAYSRow> {

            private global::System.Data.DataColumn columnID;
            private global::System.Data.DataColumn columnCODE_PAYS;
            private global::System.Data.DataColumn columnANNEE;

            public FERIE_ANNEE_PAYSDataTable() {
                this.TableName = "FERIE_ANNEE_PAYS";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn IDColumn {
                get { return this.columnID; }
            }
            public global::System.Data.DataColumn CODE_PAYSColumn {
                get { return this.columnCODE_PAYS; }
            }
            public global::System.Data.DataColumn ANNEEColumn {
                get { return this.columnANNEE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public FERIE_ANNEE_PAYSRow this[int index] {
                get { return ((FERIE_ANNEE_PAYSRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<FERIE_ANNEE_PAYSRow> GetEnumerator() {
                foreach (FERIE_ANNEE_PAYSRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public FERIE_ANNEE_PAYSRow FindByID(int ID) {
                return ((FERIE_ANNEE_PAYSRow)(this.Rows.Find(new object[] {
                            ID})));
            }

            public override global::System.Data.DataTable Clone() {
                FERIE_ANNEE_PAYSDataTable cln = ((FERIE_ANNEE_PAYSDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new FERIE_ANNEE_PAYSDataTable();
            }

            internal void InitVars() {
                this.columnID = base.Columns["ID"];
                this.columnCODE_PAYS = base.Columns["CODE_PAYS"];
                this.columnANNEE = base.Columns["ANNEE"];
            }

            private void InitClass() {
                this.columnID = new global::System.Data.DataColumn("ID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnCODE_PAYS = new global::System.Data.DataColumn("CODE_PAYS", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCODE_PAYS);
                this.columnANNEE = new global::System.Data.DataColumn("ANNEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnANNEE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID}, true));
                this.columnID.AllowDBNull = false;
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new FERIE_ANNEE_PAYSRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(FERIE_ANNEE_PAYSRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class FERIE_JOURSDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<FERIE_JOURSRow> {

            private global::System.Data.DataColumn columnID_ANNEE;
            private global::System.Data.DataColumn columnDATE_JOUR;
            private global::System.Data.DataColumn columnLIBELLE;

            public FERIE_JOURSDataTable() {
                this.TableName = "FERIE_JOURS";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_ANNEEColumn {
                get { return this.columnID_ANNEE; }
            }
            public global::System.Data.DataColumn DATE_JOURColumn {
                get { return this.columnDATE_JOUR; }
            }
            public global::System.Data.DataColumn LIBELLEColumn {
                get { return this.columnLIBELLE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public FERIE_JOURSRow this[int index] {
                get { return ((FERIE_JOURSRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<FERIE_JOURSRow> GetEnumerator() {
                foreach (FERIE_JOURSRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public override global::System.Data.DataTable Clone() {
                FERIE_JOURSDataTable cln = ((FERIE_JOURSDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new FERIE_JOURSDataTable();
            }

            internal void InitVars() {
                this.columnID_ANNEE = base.Columns["ID_ANNEE"];
                this.columnDATE_JOUR = base.Columns["DATE_JOUR"];
                this.columnLIBELLE = base.Columns["LIBELLE"];
            }

            private void InitClass() {
                this.columnID_ANNEE = new global::System.Data.DataColumn("ID_ANNEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_ANNEE);
                this.columnDATE_JOUR = new global::System.Data.DataColumn("DATE_JOUR", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_JOUR);
                this.columnLIBELLE = new global::System.Data.DataColumn("LIBELLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIBELLE);
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new FERIE_JOURSRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(FERIE_JOURSRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class JOUR_TYPE_OLDDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<JOUR_TYPE_OLDRow> {

            private global::System.Data.DataColumn columnCOD_JOUR_TYPE;
            private global::System.Data.DataColumn columnLIB_JOUR_TYPE;
            private global::System.Data.DataColumn columnCATEGORIE_JOUR_TYPE;
            private global::System.Data.DataColumn columnFLAG_SUPPRIMABLE;
            private global::System.Data.DataColumn columnFLAG_PLAGE_1_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_1_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_1_FIN;
            private global::System.Data.DataColumn columnFLAG_PLAGE_2_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_2_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_2_FIN;
            private global::System.Data.DataColumn columnFLAG_PLAGE_3_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_3_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_3_FIN;
            private global::System.Data.DataColumn columnFLAG_PLAGE_4_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_4_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_4_FIN;
            private global::System.Data.DataColumn columnFLAG_PLAGE_5_ACTIVE;
            private global::System.Data.DataColumn columnDP_PLAGE_5_DEBUT;
            private global::System.Data.DataColumn columnDP_PLAGE_5_FIN;

            public JOUR_TYPE_OLDDataTable() {
                this.TableName = "JOUR_TYPE_OLD";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_JOUR_TYPEColumn {
                get { return this.columnCOD_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn LIB_JOUR_TYPEColumn {
                get { return this.columnLIB_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn CATEGORIE_JOUR_TYPEColumn {
                get { return this.columnCATEGORIE_JOUR_TYPE; }
            }
            public global::System.Data.DataColumn FLAG_SUPPRIMABLEColumn {
                get { return this.columnFLAG_SUPPRIMABLE; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_1_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_1_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_1_DEBUTColumn {
                get { return this.columnDP_PLAGE_1_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_1_FINColumn {
                get { return this.columnDP_PLAGE_1_FIN; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_2_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_2_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_2_DEBUTColumn {
                get { return this.columnDP_PLAGE_2_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_2_FINColumn {
                get { return this.columnDP_PLAGE_2_FIN; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_3_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_3_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_3_DEBUTColumn {
                get { return this.columnDP_PLAGE_3_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_3_FINColumn {
                get { return this.columnDP_PLAGE_3_FIN; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_4_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_4_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_4_DEBUTColumn {
                get { return this.columnDP_PLAGE_4_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_4_FINColumn {
                get { return this.columnDP_PLAGE_4_FIN; }
            }
            public global::System.Data.DataColumn FLAG_PLAGE_5_ACTIVEColumn {
                get { return this.columnFLAG_PLAGE_5_ACTIVE; }
            }
            public global::System.Data.DataColumn DP_PLAGE_5_DEBUTColumn {
                get { return this.columnDP_PLAGE_5_DEBUT; }
            }
            public global::System.Data.DataColumn DP_PLAGE_5_FINColumn {
                get { return this.columnDP_PLAGE_5_FIN; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public JOUR_TYPE_OLDRow this[int index] {
                get { return ((JOUR_TYPE_OLDRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<JOUR_TYPE_OLDRow> GetEnumerator() {
                foreach (JOUR_TYPE_OLDRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddJOUR_TYPE_OLDRow(JOUR_TYPE_OLDRow row) {
                this.Rows.Add(row);
            }

            public JOUR_TYPE_OLDRow FindByCOD_JOUR_TYPE(string COD_JOUR_TYPE) {
                return ((JOUR_TYPE_OLDRow)(this.Rows.Find(new object[] {
                            COD_JOUR_TYPE})));
            }

            public override global::System.Data.DataTable Clone() {
                JOUR_TYPE_OLDDataTable cln = ((JOUR_TYPE_OLDDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new JOUR_TYPE_OLDDataTable();
            }

            internal void InitVars() {
                this.columnCOD_JOUR_TYPE = base.Columns["COD_JOUR_TYPE"];
                this.columnLIB_JOUR_TYPE = base.Columns["LIB_JOUR_TYPE"];
                this.columnCATEGORIE_JOUR_TYPE = base.Columns["CATEGORIE_JOUR_TYPE"];
                this.columnFLAG_SUPPRIMABLE = base.Columns["FLAG_SUPPRIMABLE"];
                this.columnFLAG_PLAGE_1_ACTIVE = base.Columns["FLAG_PLAGE_1_ACTIVE"];
                this.columnDP_PLAGE_1_DEBUT = base.Columns["DP_PLAGE_1_DEBUT"];
                this.columnDP_PLAGE_1_FIN = base.Columns["DP_PLAGE_1_FIN"];
                this.columnFLAG_PLAGE_2_ACTIVE = base.Columns["FLAG_PLAGE_2_ACTIVE"];
                this.columnDP_PLAGE_2_DEBUT = base.Columns["DP_PLAGE_2_DEBUT"];
                this.columnDP_PLAGE_2_FIN = base.Columns["DP_PLAGE_2_FIN"];
                this.columnFLAG_PLAGE_3_ACTIVE = base.Columns["FLAG_PLAGE_3_ACTIVE"];
                this.columnDP_PLAGE_3_DEBUT = base.Columns["DP_PLAGE_3_DEBUT"];
                this.columnDP_PLAGE_3_FIN = base.Columns["DP_PLAGE_3_FIN"];
                this.columnFLAG_PLAGE_4_ACTIVE = base.Columns["FLAG_PLAGE_4_ACTIVE"];
                this.columnDP_PLAGE_4_DEBUT = base.Columns["DP_PLAGE_4_DEBUT"];
                this.columnDP_PLAGE_4_FIN = base.Columns["DP_PLAGE_4_FIN"];
                this.columnFLAG_PLAGE_5_ACTIVE = base.Columns["FLAG_PLAGE_5_ACTIVE"];
                this.columnDP_PLAGE_5_DEBUT = base.Columns["DP_PLAGE_5_DEBUT"];
                this.columnDP_PLAGE_5_FIN = base.Columns["DP_PLAGE_5_FIN"];
            }

            private void InitClass() {
                this.columnCOD_JOUR_TYPE = new global::System.Data.DataColumn("COD_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_JOUR_TYPE);
                this.columnLIB_JOUR_TYPE = new global::System.Data.DataColumn("LIB_JOUR_TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_JOUR_TYPE);
                this.columnCATEGORIE_JOUR_TYPE = new global::System.Data.DataColumn("CATEGORIE_JOUR_TYPE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCATEGORIE_JOUR_TYPE);
                this.columnFLAG_SUPPRIMABLE = new global::System.Data.DataColumn("FLAG_SUPPRIMABLE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_SUPPRIMABLE);
                this.columnFLAG_PLAGE_1_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_1_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_1_ACTIVE);
                this.columnDP_PLAGE_1_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_1_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_1_DEBUT);
                this.columnDP_PLAGE_1_FIN = new global::System.Data.DataColumn("DP_PLAGE_1_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_1_FIN);
                this.columnFLAG_PLAGE_2_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_2_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_2_ACTIVE);
                this.columnDP_PLAGE_2_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_2_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_2_DEBUT);
                this.columnDP_PLAGE_2_FIN = new global::System.Data.DataColumn("DP_PLAGE_2_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_2_FIN);
                this.columnFLAG_PLAGE_3_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_3_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_3_ACTIVE);
                this.columnDP_PLAGE_3_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_3_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_3_DEBUT);
                this.columnDP_PLAGE_3_FIN = new global::System.Data.DataColumn("DP_PLAGE_3_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_3_FIN);
                this.columnFLAG_PLAGE_4_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_4_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_4_ACTIVE);
                this.columnDP_PLAGE_4_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_4_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_4_DEBUT);
                this.columnDP_PLAGE_4_FIN = new global::System.Data.DataColumn("DP_PLAGE_4_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_4_FIN);
                this.columnFLAG_PLAGE_5_ACTIVE = new global::System.Data.DataColumn("FLAG_PLAGE_5_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_PLAGE_5_ACTIVE);
                this.columnDP_PLAGE_5_DEBUT = new global::System.Data.DataColumn("DP_PLAGE_5_DEBUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_5_DEBUT);
                this.columnDP_PLAGE_5_FIN = new global::System.Data.DataColumn("DP_PLAGE_5_FIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDP_PLAGE_5_FIN);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_JOUR_TYPE}, true));
                this.columnCOD_JOUR_TYPE.AllowDBNull = false;
            }

            public JOUR_TYPE_OLDRow NewJOUR_TYPE_OLDRow() {
                return ((JOUR_TYPE_OLDRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new JOUR_TYPE_OLDRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(JOUR_TYPE_OLDRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class JOUR_TYPERow : global::System.Data.DataRow {

            private JOUR_TYPEDataTable tableJOUR_TYPE;

            internal JOUR_TYPERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableJOUR_TYPE = ((JOUR_TYPEDataTable)(this.Table));
            }

            public string COD_JOUR_TYPE {
                get { return ((string)(this[this.tableJOUR_TYPE.COD_JOUR_TYPEColumn])); }
                set { this[this.tableJOUR_TYPE.COD_JOUR_TYPEColumn] = value; }
            }

            public string LIB_JOUR_TYPE {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE.LIB_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_JOUR_TYPE\' in table \'JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE.LIB_JOUR_TYPEColumn] = value; }
            }

            public short CATEGORIE_JOUR_TYPE {
                get {
                    try { return ((short)(this[this.tableJOUR_TYPE.CATEGORIE_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CATEGORIE_JOUR_TYPE\' in table \'JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE.CATEGORIE_JOUR_TYPEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableJOUR_TYPE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableJOUR_TYPE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE.COULEURColumn] = value; }
            }

            public bool FLAG_SUPPRIMABLE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE.FLAG_SUPPRIMABLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_SUPPRIMABLE\' in table \'JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE.FLAG_SUPPRIMABLEColumn] = value; }
            }

            public bool FLAG_FACTION_JOUR_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE.FLAG_FACTION_JOUR_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_FACTION_JOUR_ACTIVE\' in table \'JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE.FLAG_FACTION_JOUR_ACTIVEColumn] = value; }
            }

            public bool FLAG_FACTION_MATIN_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE.FLAG_FACTION_MATIN_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_FACTION_MATIN_ACTIVE\' in table \'JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE.FLAG_FACTION_MATIN_ACTIVEColumn] = value; }
            }

            public bool FLAG_FACTION_APRESMIDI_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE.FLAG_FACTION_APRESMIDI_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_FACTION_APRESMIDI_ACTIVE\' in table \'JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE.FLAG_FACTION_APRESMIDI_ACTIVEColumn] = value; }
            }

            public bool FLAG_FACTION_NUIT_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE.FLAG_FACTION_NUIT_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_FACTION_NUIT_ACTIVE\' in table \'JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE.FLAG_FACTION_NUIT_ACTIVEColumn] = value; }
            }

            public DETAIL_JOUR_TYPERow[] GetDETAIL_JOUR_TYPERows() {
                if ((this.Table.ChildRelations["JOUR_TYPE_DETAIL_JOUR_TYPE"] == null)) {
                    return new DETAIL_JOUR_TYPERow[0];
                }
                return ((DETAIL_JOUR_TYPERow[])(base.GetChildRows(this.Table.ChildRelations["JOUR_TYPE_DETAIL_JOUR_TYPE"])));
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class DETAIL_JOUR_TYPERow : global::System.Data.DataRow {

            private DETAIL_JOUR_TYPEDataTable tableDETAIL_JOUR_TYPE;

            internal DETAIL_JOUR_TYPERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableDETAIL_JOUR_TYPE = ((DETAIL_JOUR_TYPEDataTable)(this.Table));
            }

            public string COD_JOUR_TYPE {
                get { return ((string)(this[this.tableDETAIL_JOUR_TYPE.COD_JOUR_TYPEColumn])); }
                set { this[this.tableDETAIL_JOUR_TYPE.COD_JOUR_TYPEColumn] = value; }
            }

            public byte FACTION {
                get { return ((byte)(this[this.tableDETAIL_JOUR_TYPE.FACTIONColumn])); }
                set { this[this.tableDETAIL_JOUR_TYPE.FACTIONColumn] = value; }
            }

            public uint HEURE_DEBUT_FACTION {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_FACTIONColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_DEBUT_FACTION\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_FACTIONColumn] = value; }
            }

            public uint HEURE_FIN_FACTION {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_FACTIONColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_FIN_FACTION\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_FACTIONColumn] = value; }
            }

            public bool FLAG_PAUSE_1_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableDETAIL_JOUR_TYPE.FLAG_PAUSE_1_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PAUSE_1_ACTIVE\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.FLAG_PAUSE_1_ACTIVEColumn] = value; }
            }

            public uint HEURE_DEBUT_PAUSE_1 {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_DEBUT_PAUSE_1\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_1Column] = value; }
            }

            public uint HEURE_FIN_PAUSE_1 {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_FIN_PAUSE_1\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_1Column] = value; }
            }

            public bool FLAG_PAUSE_2_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableDETAIL_JOUR_TYPE.FLAG_PAUSE_2_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PAUSE_2_ACTIVE\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.FLAG_PAUSE_2_ACTIVEColumn] = value; }
            }

            public uint HEURE_DEBUT_PAUSE_2 {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_DEBUT_PAUSE_2\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_2Column] = value; }
            }

            public uint HEURE_FIN_PAUSE_2 {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_FIN_PAUSE_2\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_2Column] = value; }
            }

            public bool FLAG_PAUSE_3_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableDETAIL_JOUR_TYPE.FLAG_PAUSE_3_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PAUSE_3_ACTIVE\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.FLAG_PAUSE_3_ACTIVEColumn] = value; }
            }

            public uint HEURE_DEBUT_PAUSE_3 {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_DEBUT_PAUSE_3\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_3Column] = value; }
            }

            public uint HEURE_FIN_PAUSE_3 {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_FIN_PAUSE_3\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_3Column] = value; }
            }

            public bool FLAG_PAUSE_4_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableDETAIL_JOUR_TYPE.FLAG_PAUSE_4_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PAUSE_4_ACTIVE\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.FLAG_PAUSE_4_ACTIVEColumn] = value; }
            }

            public uint HEURE_DEBUT_PAUSE_4 {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_DEBUT_PAUSE_4\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_4Column] = value; }
            }

            public uint HEURE_FIN_PAUSE_4 {
                get {
                    try { return ((uint)(this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HEURE_FIN_PAUSE_4\' in table \'DETAIL_JOUR_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_4Column] = value; }
            }

            public bool IsHEURE_DEBUT_PAUSE_1Null() { return this.IsNull(this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_1Column); }
            public void SetHEURE_DEBUT_PAUSE_1Null() { this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_1Column] = global::System.Convert.DBNull; }

            public bool IsHEURE_FIN_PAUSE_1Null() { return this.IsNull(this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_1Column); }
            public void SetHEURE_FIN_PAUSE_1Null() { this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_1Column] = global::System.Convert.DBNull; }

            public bool IsHEURE_DEBUT_PAUSE_2Null() { return this.IsNull(this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_2Column); }
            public void SetHEURE_DEBUT_PAUSE_2Null() { this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_2Column] = global::System.Convert.DBNull; }

            public bool IsHEURE_FIN_PAUSE_2Null() { return this.IsNull(this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_2Column); }
            public void SetHEURE_FIN_PAUSE_2Null() { this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_2Column] = global::System.Convert.DBNull; }

            public bool IsHEURE_DEBUT_PAUSE_3Null() { return this.IsNull(this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_3Column); }
            public void SetHEURE_DEBUT_PAUSE_3Null() { this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_3Column] = global::System.Convert.DBNull; }

            public bool IsHEURE_FIN_PAUSE_3Null() { return this.IsNull(this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_3Column); }
            public void SetHEURE_FIN_PAUSE_3Null() { this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_3Column] = global::System.Convert.DBNull; }

            public bool IsHEURE_DEBUT_PAUSE_4Null() { return this.IsNull(this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_4Column); }
            public void SetHEURE_DEBUT_PAUSE_4Null() { this[this.tableDETAIL_JOUR_TYPE.HEURE_DEBUT_PAUSE_4Column] = global::System.Convert.DBNull; }

            public bool IsHEURE_FIN_PAUSE_4Null() { return this.IsNull(this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_4Column); }
            public void SetHEURE_FIN_PAUSE_4Null() { this[this.tableDETAIL_JOUR_TYPE.HEURE_FIN_PAUSE_4Column] = global::System.Convert.DBNull; }

            public JOUR_TYPERow JOUR_TYPERow {
                get { return ((JOUR_TYPERow)(this.GetParentRow(this.Table.ParentRelations["JOUR_TYPE_DETAIL_JOUR_TYPE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["JOUR_TYPE_DETAIL_JOUR_TYPE"]); }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class SEMAINE_TYPERow : global::System.Data.DataRow {

            private SEMAINE_TYPEDataTable tableSEMAINE_TYPE;

            internal SEMAINE_TYPERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSEMAINE_TYPE = ((SEMAINE_TYPEDataTable)(this.Table));
            }

            public string COD_SEMAINE_TYPE {
                get { return ((string)(this[this.tableSEMAINE_TYPE.COD_SEMAINE_TYPEColumn])); }
                set { this[this.tableSEMAINE_TYPE.COD_SEMAINE_TYPEColumn] = value; }
            }

            public string LIB_SEMAINE_TYPE {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.LIB_SEMAINE_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_SEMAINE_TYPE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.LIB_SEMAINE_TYPEColumn] = value; }
            }

            public short CATEGORIE_SEMAINE_TYPE {
                get {
                    try { return ((short)(this[this.tableSEMAINE_TYPE.CATEGORIE_SEMAINE_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CATEGORIE_SEMAINE_TYPE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.CATEGORIE_SEMAINE_TYPEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableSEMAINE_TYPE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableSEMAINE_TYPE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.COULEURColumn] = value; }
            }

            public bool FLAG_SUPPRIMABLE {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_SUPPRIMABLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_SUPPRIMABLE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_SUPPRIMABLEColumn] = value; }
            }

            public string J1_COD_JOUR_TYPE {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.J1_COD_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'J1_COD_JOUR_TYPE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.J1_COD_JOUR_TYPEColumn] = value; }
            }

            public string J2_COD_JOUR_TYPE {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.J2_COD_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'J2_COD_JOUR_TYPE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.J2_COD_JOUR_TYPEColumn] = value; }
            }

            public string J3_COD_JOUR_TYPE {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.J3_COD_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'J3_COD_JOUR_TYPE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.J3_COD_JOUR_TYPEColumn] = value; }
            }

            public string J4_COD_JOUR_TYPE {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.J4_COD_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'J4_COD_JOUR_TYPE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.J4_COD_JOUR_TYPEColumn] = value; }
            }

            public string J5_COD_JOUR_TYPE {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.J5_COD_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'J5_COD_JOUR_TYPE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.J5_COD_JOUR_TYPEColumn] = value; }
            }

            public string J6_COD_JOUR_TYPE {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.J6_COD_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'J6_COD_JOUR_TYPE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.J6_COD_JOUR_TYPEColumn] = value; }
            }

            public string J7_COD_JOUR_TYPE {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.J7_COD_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'J7_COD_JOUR_TYPE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.J7_COD_JOUR_TYPEColumn] = value; }
            }

            public bool FLAG_J1_JOUR_TYPE_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J1_JOUR_TYPE_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J1_JOUR_TYPE_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J1_JOUR_TYPE_ACTIFColumn] = value; }
            }

            public bool FLAG_J2_JOUR_TYPE_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J2_JOUR_TYPE_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J2_JOUR_TYPE_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J2_JOUR_TYPE_ACTIFColumn] = value; }
            }

            public bool FLAG_J3_JOUR_TYPE_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J3_JOUR_TYPE_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J3_JOUR_TYPE_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J3_JOUR_TYPE_ACTIFColumn] = value; }
            }

            public bool FLAG_J4_JOUR_TYPE_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J4_JOUR_TYPE_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J4_JOUR_TYPE_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J4_JOUR_TYPE_ACTIFColumn] = value; }
            }

            public bool FLAG_J5_JOUR_TYPE_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J5_JOUR_TYPE_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J5_JOUR_TYPE_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J5_JOUR_TYPE_ACTIFColumn] = value; }
            }

            public bool FLAG_J6_JOUR_TYPE_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J6_JOUR_TYPE_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J6_JOUR_TYPE_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J6_JOUR_TYPE_ACTIFColumn] = value; }
            }

            public bool FLAG_J7_JOUR_TYPE_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J7_JOUR_TYPE_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J7_JOUR_TYPE_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J7_JOUR_TYPE_ACTIFColumn] = value; }
            }

            public bool FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIFColumn] = value; }
            }

            public bool FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIFColumn] = value; }
            }

            public bool FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIFColumn] = value; }
            }

            public bool FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIFColumn] = value; }
            }

            public bool FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIFColumn] = value; }
            }

            public bool FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIFColumn] = value; }
            }

            public bool FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIFColumn] = value; }
            }

            public bool FLAG_PLAGE_1_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_PLAGE_1_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_1_ACTIVE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_PLAGE_1_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_1_DEBUT {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_1_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_1_DEBUT\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_1_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_1_FIN {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_1_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_1_FIN\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_1_FINColumn] = value; }
            }

            public bool FLAG_PLAGE_2_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_PLAGE_2_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_2_ACTIVE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_PLAGE_2_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_2_DEBUT {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_2_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_2_DEBUT\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_2_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_2_FIN {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_2_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_2_FIN\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_2_FINColumn] = value; }
            }

            public bool FLAG_PLAGE_3_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_PLAGE_3_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_3_ACTIVE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_PLAGE_3_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_3_DEBUT {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_3_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_3_DEBUT\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_3_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_3_FIN {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_3_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_3_FIN\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_3_FINColumn] = value; }
            }

            public bool FLAG_PLAGE_4_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_PLAGE_4_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_4_ACTIVE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_PLAGE_4_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_4_DEBUT {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_4_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_4_DEBUT\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_4_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_4_FIN {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_4_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_4_FIN\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_4_FINColumn] = value; }
            }

            public bool FLAG_PLAGE_5_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableSEMAINE_TYPE.FLAG_PLAGE_5_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_5_ACTIVE\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.FLAG_PLAGE_5_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_5_DEBUT {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_5_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_5_DEBUT\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_5_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_5_FIN {
                get {
                    try { return ((string)(this[this.tableSEMAINE_TYPE.DP_PLAGE_5_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_5_FIN\' in table \'SEMAINE_TYPE\' is DBNull.", e); }
                }
                set { this[this.tableSEMAINE_TYPE.DP_PLAGE_5_FINColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class CALENDRIER_SEMAINERow : global::System.Data.DataRow {

            private CALENDRIER_SEMAINEDataTable tableCALENDRIER_SEMAINE;

            internal CALENDRIER_SEMAINERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCALENDRIER_SEMAINE = ((CALENDRIER_SEMAINEDataTable)(this.Table));
            }

            public string COD_CALENDRIER {
                get { return ((string)(this[this.tableCALENDRIER_SEMAINE.COD_CALENDRIERColumn])); }
                set { this[this.tableCALENDRIER_SEMAINE.COD_CALENDRIERColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT_SEMAINE {
                get { return ((global::System.DateTime)(this[this.tableCALENDRIER_SEMAINE.DATE_DEBUT_SEMAINEColumn])); }
                set { this[this.tableCALENDRIER_SEMAINE.DATE_DEBUT_SEMAINEColumn] = value; }
            }

            public short ANNEE {
                get {
                    try { return ((short)(this[this.tableCALENDRIER_SEMAINE.ANNEEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ANNEE\' in table \'CALENDRIER_SEMAINE\' is DBNull.", e); }
                }
                set { this[this.tableCALENDRIER_SEMAINE.ANNEEColumn] = value; }
            }

            public string COD_SEMAINE_TYPE_HEBDO {
                get {
                    try { return ((string)(this[this.tableCALENDRIER_SEMAINE.COD_SEMAINE_TYPE_HEBDOColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_SEMAINE_TYPE_HEBDO\' in table \'CALENDRIER_SEMAINE\' is DBNull.", e); }
                }
                set { this[this.tableCALENDRIER_SEMAINE.COD_SEMAINE_TYPE_HEBDOColumn] = value; }
            }

            public bool FLAG_SEMAINE_TYPE_HEBDO_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableCALENDRIER_SEMAINE.FLAG_SEMAINE_TYPE_HEBDO_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_SEMAINE_TYPE_HEBDO_ACTIVE\' in table \'CALENDRIER_SEMAINE\' is DBNull.", e); }
                }
                set { this[this.tableCALENDRIER_SEMAINE.FLAG_SEMAINE_TYPE_HEBDO_ACTIVEColumn] = value; }
            }

            public string COD_SEMAINE_EXCEPTIONNELLE {
                get {
                    try { return ((string)(this[this.tableCALENDRIER_SEMAINE.COD_SEMAINE_EXCEPTIONNELLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_SEMAINE_EXCEPTIONNELLE\' in table \'CALENDRIER_SEMAINE\' is DBNull.", e); }
                }
                set { this[this.tableCALENDRIER_SEMAINE.COD_SEMAINE_EXCEPTIONNELLEColumn] = value; }
            }

            public bool FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableCALENDRIER_SEMAINE.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE\' in table \'CALENDRIER_SEMAINE\' is DBNull.", e); }
                }
                set { this[this.tableCALENDRIER_SEMAINE.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVEColumn] = value; }
            }

            public SEMAINE_TYPERow SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE {
                get { return ((SEMAINE_TYPERow)(this.GetParentRow(this.Table.ParentRelations["SEMAINE_TYPE_EXCEPTIONNELLE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["SEMAINE_TYPE_EXCEPTIONNELLE"]); }
            }

            public SEMAINE_TYPERow SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO {
                get { return ((SEMAINE_TYPERow)(this.GetParentRow(this.Table.ParentRelations["SEMAINE_TYPE_HEBDO"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["SEMAINE_TYPE_HEBDO"]); }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class CALENDRIER_ANNEERow : global::System.Data.DataRow {

            private CALENDRIER_ANNEEDataTable tableCALENDRIER_ANNEE;

            internal CALENDRIER_ANNEERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCALENDRIER_ANNEE = ((CALENDRIER_ANNEEDataTable)(this.Table));
            }

            public string COD_CALENDRIER {
                get { return ((string)(this[this.tableCALENDRIER_ANNEE.COD_CALENDRIERColumn])); }
                set { this[this.tableCALENDRIER_ANNEE.COD_CALENDRIERColumn] = value; }
            }

            public short ANNEE {
                get { return ((short)(this[this.tableCALENDRIER_ANNEE.ANNEEColumn])); }
                set { this[this.tableCALENDRIER_ANNEE.ANNEEColumn] = value; }
            }

            public string COD_SEMAINE_TYPE_ANNUELLE {
                get {
                    try { return ((string)(this[this.tableCALENDRIER_ANNEE.COD_SEMAINE_TYPE_ANNUELLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_SEMAINE_TYPE_ANNUELLE\' in table \'CALENDRIER_ANNEE\' is DBNull.", e); }
                }
                set { this[this.tableCALENDRIER_ANNEE.COD_SEMAINE_TYPE_ANNUELLEColumn] = value; }
            }

            public SEMAINE_TYPERow SEMAINE_TYPERow {
                get { return ((SEMAINE_TYPERow)(this.GetParentRow(this.Table.ParentRelations["SEMAINE_TYPE_CALENDRIER_ANNEE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["SEMAINE_TYPE_CALENDRIER_ANNEE"]); }
            }

            public CALENDRIER_SEMAINERow[] GetCALENDRIER_SEMAINERows() {
                if ((this.Table.ChildRelations["CALENDRIER_ANNEE_CALENDRIER_SEMAINE"] == null)) {
                    return new CALENDRIER_SEMAINERow[0];
                }
                return ((CALENDRIER_SEMAINERow[])(base.GetChildRows(this.Table.ChildRelations["CALENDRIER_ANNEE_CALENDRIER_SEMAINE"])));
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class FERIE_ANNEE_PAYSRow : global::System.Data.DataRow {

            private FERIE_ANNEE_PAYSDataTable tableFERIE_ANNEE_PAYS;

            internal FERIE_ANNEE_PAYSRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableFERIE_ANNEE_PAYS = ((FERIE_ANNEE_PAYSDataTable)(this.Table));
            }

            public int ID {
                get { return ((int)(this[this.tableFERIE_ANNEE_PAYS.IDColumn])); }
                set { this[this.tableFERIE_ANNEE_PAYS.IDColumn] = value; }
            }

            public string CODE_PAYS {
                get {
                    try { return ((string)(this[this.tableFERIE_ANNEE_PAYS.CODE_PAYSColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CODE_PAYS\' in table \'FERIE_ANNEE_PAYS\' is DBNull.", e); }
                }
                set { this[this.tableFERIE_ANNEE_PAYS.CODE_PAYSColumn] = value; }
            }

            public int ANNEE {
                get {
                    try { return ((int)(this[this.tableFERIE_ANNEE_PAYS.ANNEEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ANNEE\' in table \'FERIE_ANNEE_PAYS\' is DBNull.", e); }
                }
                set { this[this.tableFERIE_ANNEE_PAYS.ANNEEColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class FERIE_JOURSRow : global::System.Data.DataRow {

            private FERIE_JOURSDataTable tableFERIE_JOURS;

            internal FERIE_JOURSRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableFERIE_JOURS = ((FERIE_JOURSDataTable)(this.Table));
            }

            public int ID_ANNEE {
                get {
                    try { return ((int)(this[this.tableFERIE_JOURS.ID_ANNEEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_ANNEE\' in table \'FERIE_JOURS\' is DBNull.", e); }
                }
                set { this[this.tableFERIE_JOURS.ID_ANNEEColumn] = value; }
            }

            public global::System.DateTime DATE_JOUR {
                get {
                    try { return ((global::System.DateTime)(this[this.tableFERIE_JOURS.DATE_JOURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_JOUR\' in table \'FERIE_JOURS\' is DBNull.", e); }
                }
                set { this[this.tableFERIE_JOURS.DATE_JOURColumn] = value; }
            }

            public string LIBELLE {
                get {
                    try { return ((string)(this[this.tableFERIE_JOURS.LIBELLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIBELLE\' in table \'FERIE_JOURS\' is DBNull.", e); }
                }
                set { this[this.tableFERIE_JOURS.LIBELLEColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class JOUR_TYPE_OLDRow : global::System.Data.DataRow {

            private JOUR_TYPE_OLDDataTable tableJOUR_TYPE_OLD;

            internal JOUR_TYPE_OLDRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableJOUR_TYPE_OLD = ((JOUR_TYPE_OLDDataTable)(this.Table));
            }

            public string COD_JOUR_TYPE {
                get { return ((string)(this[this.tableJOUR_TYPE_OLD.COD_JOUR_TYPEColumn])); }
                set { this[this.tableJOUR_TYPE_OLD.COD_JOUR_TYPEColumn] = value; }
            }

            public string LIB_JOUR_TYPE {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.LIB_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_JOUR_TYPE\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.LIB_JOUR_TYPEColumn] = value; }
            }

            public short CATEGORIE_JOUR_TYPE {
                get {
                    try { return ((short)(this[this.tableJOUR_TYPE_OLD.CATEGORIE_JOUR_TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CATEGORIE_JOUR_TYPE\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.CATEGORIE_JOUR_TYPEColumn] = value; }
            }

            public bool FLAG_SUPPRIMABLE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE_OLD.FLAG_SUPPRIMABLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_SUPPRIMABLE\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.FLAG_SUPPRIMABLEColumn] = value; }
            }

            public bool FLAG_PLAGE_1_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_1_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_1_ACTIVE\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_1_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_1_DEBUT {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_1_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_1_DEBUT\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_1_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_1_FIN {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_1_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_1_FIN\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_1_FINColumn] = value; }
            }

            public bool FLAG_PLAGE_2_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_2_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_2_ACTIVE\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_2_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_2_DEBUT {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_2_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_2_DEBUT\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_2_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_2_FIN {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_2_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_2_FIN\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_2_FINColumn] = value; }
            }

            public bool FLAG_PLAGE_3_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_3_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_3_ACTIVE\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_3_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_3_DEBUT {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_3_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_3_DEBUT\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_3_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_3_FIN {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_3_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_3_FIN\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_3_FINColumn] = value; }
            }

            public bool FLAG_PLAGE_4_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_4_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_4_ACTIVE\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_4_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_4_DEBUT {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_4_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_4_DEBUT\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_4_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_4_FIN {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_4_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_4_FIN\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_4_FINColumn] = value; }
            }

            public bool FLAG_PLAGE_5_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_5_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_PLAGE_5_ACTIVE\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.FLAG_PLAGE_5_ACTIVEColumn] = value; }
            }

            public string DP_PLAGE_5_DEBUT {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_5_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_5_DEBUT\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_5_DEBUTColumn] = value; }
            }

            public string DP_PLAGE_5_FIN {
                get {
                    try { return ((string)(this[this.tableJOUR_TYPE_OLD.DP_PLAGE_5_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DP_PLAGE_5_FIN\' in table \'JOUR_TYPE_OLD\' is DBNull.", e); }
                }
                set { this[this.tableJOUR_TYPE_OLD.DP_PLAGE_5_FINColumn] = value; }
            }
        }

    }
}
