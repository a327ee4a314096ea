namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsRessourceSecondaire : global::System.Data.DataSet {
        private BESOINDataTable tableBESOIN;
        private TACHE_BESOINDataTable tableTACHE_BESOIN;
        private Ressource_SecondaireDataTable tableRessource_Secondaire;
        private Famille_Ressource_SecondaireDataTable tableFamille_Ressource_Secondaire;
        private Calendrier_Ressource_SecondaireDataTable tableCalendrier_Ressource_Secondaire;
        private Ressource_BesoinDataTable tableRessource_Besoin;
        private Besoin_Ressource_SecondaireDataTable tableBesoin_Ressource_Secondaire;
        private global::System.Data.DataRelation relationRS_BESOIN_RESSOURCE_SECONDAIRE;
        private global::System.Data.DataRelation relationBESOIN_BESOIN_RESSOURCE_SECONDAIRE;

        public dsRessourceSecondaire() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public BESOINDataTable BESOIN {
            get { return this.tableBESOIN; }
        }

        public TACHE_BESOINDataTable TACHE_BESOIN {
            get { return this.tableTACHE_BESOIN; }
        }

        public Ressource_SecondaireDataTable Ressource_Secondaire {
            get { return this.tableRessource_Secondaire; }
        }

        public Famille_Ressource_SecondaireDataTable Famille_Ressource_Secondaire {
            get { return this.tableFamille_Ressource_Secondaire; }
        }

        public Calendrier_Ressource_SecondaireDataTable Calendrier_Ressource_Secondaire {
            get { return this.tableCalendrier_Ressource_Secondaire; }
        }

        public Ressource_BesoinDataTable Ressource_Besoin {
            get { return this.tableRessource_Besoin; }
        }

        public Besoin_Ressource_SecondaireDataTable Besoin_Ressource_Secondaire {
            get { return this.tableBesoin_Ressource_Secondaire; }
        }

        public override global::System.Data.DataSet Clone() {
            dsRessourceSecondaire cln = ((dsRessourceSecondaire)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableBESOIN = ((BESOINDataTable)(base.Tables["BESOIN"]));
            if ((this.tableBESOIN != null)) {
                this.tableBESOIN.InitVars();
            }
            this.tableTACHE_BESOIN = ((TACHE_BESOINDataTable)(base.Tables["TACHE_BESOIN"]));
            if ((this.tableTACHE_BESOIN != null)) {
                this.tableTACHE_BESOIN.InitVars();
            }
            this.tableRessource_Secondaire = ((Ressource_SecondaireDataTable)(base.Tables["Ressource_Secondaire"]));
            if ((this.tableRessource_Secondaire != null)) {
                this.tableRessource_Secondaire.InitVars();
            }
            this.tableFamille_Ressource_Secondaire = ((Famille_Ressource_SecondaireDataTable)(base.Tables["Famille_Ressource_Secondaire"]));
            if ((this.tableFamille_Ressource_Secondaire != null)) {
                this.tableFamille_Ressource_Secondaire.InitVars();
            }
            this.tableCalendrier_Ressource_Secondaire = ((Calendrier_Ressource_SecondaireDataTable)(base.Tables["Calendrier_Ressource_Secondaire"]));
            if ((this.tableCalendrier_Ressource_Secondaire != null)) {
                this.tableCalendrier_Ressource_Secondaire.InitVars();
            }
            this.tableRessource_Besoin = ((Ressource_BesoinDataTable)(base.Tables["Ressource_Besoin"]));
            if ((this.tableRessource_Besoin != null)) {
                this.tableRessource_Besoin.InitVars();
            }
            this.tableBesoin_Ressource_Secondaire = ((Besoin_Ressource_SecondaireDataTable)(base.Tables["Besoin_Ressource_Secondaire"]));
            if ((this.tableBesoin_Ressource_Secondaire != null)) {
                this.tableBesoin_Ressource_Secondaire.InitVars();
            }
            this.relationRS_BESOIN_RESSOURCE_SECONDAIRE = this.Relations["RS_BESOIN_RESSOURCE_SECONDAIRE"];
            this.relationBESOIN_BESOIN_RESSOURCE_SECONDAIRE = this.Relations["BESOIN_BESOIN_RESSOURCE_SECONDAIRE"];
        }

        private void InitClass() {
            this.DataSetName = "dsRessourceSecondaire";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsRessourceSecondaire.xsd";
            this.EnforceConstraints = true;
            this.tableBESOIN = new BESOINDataTable();
            base.Tables.Add(this.tableBESOIN);
            this.tableTACHE_BESOIN = new TACHE_BESOINDataTable();
            base.Tables.Add(this.tableTACHE_BESOIN);
            this.tableRessource_Secondaire = new Ressource_SecondaireDataTable();
            base.Tables.Add(this.tableRessource_Secondaire);
            this.tableFamille_Ressource_Secondaire = new Famille_Ressource_SecondaireDataTable();
            base.Tables.Add(this.tableFamille_Ressource_Secondaire);
            this.tableCalendrier_Ressource_Secondaire = new Calendrier_Ressource_SecondaireDataTable();
            base.Tables.Add(this.tableCalendrier_Ressource_Secondaire);
            this.tableRessource_Besoin = new Ressource_BesoinDataTable();
            base.Tables.Add(this.tableRessource_Besoin);
            this.tableBesoin_Ressource_Secondaire = new Besoin_Ressource_SecondaireDataTable();
            base.Tables.Add(this.tableBesoin_Ressource_Secondaire);
            this.relationRS_BESOIN_RESSOURCE_SECONDAIRE = new global::System.Data.DataRelation("RS_BESOIN_RESSOURCE_SECONDAIRE", new global::System.Data.DataColumn[] {
                        this.tableRessource_Secondaire.ID_RSColumn}, new global::System.Data.DataColumn[] {
                        this.tableBesoin_Ressource_Secondaire.ID_RSColumn}, false);
            this.Relations.Add(this.relationRS_BESOIN_RESSOURCE_SECONDAIRE);
            this.relationBESOIN_BESOIN_RESSOURCE_SECONDAIRE = new global::System.Data.DataRelation("BESOIN_BESOIN_RESSOURCE_SECONDAIRE", new global::System.Data.DataColumn[] {
                        this.tableBESOIN.ID_BESOINColumn}, new global::System.Data.DataColumn[] {
                        this.tableBesoin_Ressource_Secondaire.ID_BESOINColumn}, false);
            this.Relations.Add(this.relationBESOIN_BESOIN_RESSOURCE_SECONDAIRE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class BESOINDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<BESOINRow> {

            private global::System.Data.DataColumn columnID_BESOIN;
            private global::System.Data.DataColumn columnLIB_BESOIN;
            private global::System.Data.DataColumn columnORDRE_BESOIN;
            private global::System.Data.DataColumn columnCOULEUR;
            private global::System.Data.DataColumn columnSUP_NB_MACHINE_ASSOCIEES;
            private global::System.Data.DataColumn columnSUP_NB_RS_AFFECTES;

            public BESOINDataTable() {
                this.TableName = "BESOIN";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_BESOINColumn {
                get { return this.columnID_BESOIN; }
            }
            public global::System.Data.DataColumn LIB_BESOINColumn {
                get { return this.columnLIB_BESOIN; }
            }
            public global::System.Data.DataColumn ORDRE_BESOINColumn {
                get { return this.columnORDRE_BESOIN; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }
            public global::System.Data.DataColumn SUP_NB_MACHINE_ASSOCIEESColumn {
                get { return this.columnSUP_NB_MACHINE_ASSOCIEES; }
            }
            public global::System.Data.DataColumn SUP_NB_RS_AFFECTESColumn {
                get { return this.columnSUP_NB_RS_AFFECTES; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public BESOINRow this[int index] {
                get { return ((BESOINRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<BESOINRow> GetEnumerator() {
                foreach (BESOINRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddBESOINRow(BESOINRow row) {
                this.Rows.Add(row);
            }

            public BESOINRow FindByID_BESOIN(int ID_BESOIN) {
                return ((BESOINRow)(this.Rows.Find(new object[] {
                            ID_BESOIN})));
            }

            public override global::System.Data.DataTable Clone() {
                BESOINDataTable cln = ((BESOINDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new BESOINDataTable();
            }

            internal void InitVars() {
                this.columnID_BESOIN = base.Columns["ID_BESOIN"];
                this.columnLIB_BESOIN = base.Columns["LIB_BESOIN"];
                this.columnORDRE_BESOIN = base.Columns["ORDRE_BESOIN"];
                this.columnCOULEUR = base.Columns["COULEUR"];
                this.columnSUP_NB_MACHINE_ASSOCIEES = base.Columns["SUP_NB_MACHINE_ASSOCIEES"];
                this.columnSUP_NB_RS_AFFECTES = base.Columns["SUP_NB_RS_AFFECTES"];
            }

            private void InitClass() {
                this.columnID_BESOIN = new global::System.Data.DataColumn("ID_BESOIN", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_BESOIN);
                this.columnLIB_BESOIN = new global::System.Data.DataColumn("LIB_BESOIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_BESOIN);
                this.columnORDRE_BESOIN = new global::System.Data.DataColumn("ORDRE_BESOIN", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE_BESOIN);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.columnSUP_NB_MACHINE_ASSOCIEES = new global::System.Data.DataColumn("SUP_NB_MACHINE_ASSOCIEES", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_NB_MACHINE_ASSOCIEES);
                this.columnSUP_NB_RS_AFFECTES = new global::System.Data.DataColumn("SUP_NB_RS_AFFECTES", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_NB_RS_AFFECTES);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_BESOIN}, true));
                this.columnID_BESOIN.AllowDBNull = false;
            }

            public BESOINRow NewBESOINRow() {
                return ((BESOINRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new BESOINRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(BESOINRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHE_BESOINDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<TACHE_BESOINRow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnID_BESOIN;
            private global::System.Data.DataColumn columnQTE_BESOIN;

            public TACHE_BESOINDataTable() {
                this.TableName = "TACHE_BESOIN";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn ID_BESOINColumn {
                get { return this.columnID_BESOIN; }
            }
            public global::System.Data.DataColumn QTE_BESOINColumn {
                get { return this.columnQTE_BESOIN; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHE_BESOINRow this[int index] {
                get { return ((TACHE_BESOINRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<TACHE_BESOINRow> GetEnumerator() {
                foreach (TACHE_BESOINRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddTACHE_BESOINRow(TACHE_BESOINRow row) {
                this.Rows.Add(row);
            }

            public TACHE_BESOINRow FindByID_TACHEID_BESOIN(long ID_TACHE, int ID_BESOIN) {
                return ((TACHE_BESOINRow)(this.Rows.Find(new object[] {
                            ID_TACHE,
                            ID_BESOIN})));
            }

            public override global::System.Data.DataTable Clone() {
                TACHE_BESOINDataTable cln = ((TACHE_BESOINDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHE_BESOINDataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnID_BESOIN = base.Columns["ID_BESOIN"];
                this.columnQTE_BESOIN = base.Columns["QTE_BESOIN"];
            }

            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnID_BESOIN = new global::System.Data.DataColumn("ID_BESOIN", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_BESOIN);
                this.columnQTE_BESOIN = new global::System.Data.DataColumn("QTE_BESOIN", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_BESOIN);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_TACHE, this.columnID_BESOIN}, true));
                this.columnID_TACHE.AllowDBNull = false;
                this.columnID_BESOIN.AllowDBNull = false;
            }

            public TACHE_BESOINRow NewTACHE_BESOINRow() {
                return ((TACHE_BESOINRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHE_BESOINRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(TACHE_BESOINRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class Ressource_SecondaireDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<Ressource_SecondaireRow> {

            private global::System.Data.DataColumn columnID_RS;
            private global::System.Data.DataColumn columnLIB_RS;
            private global::System.Data.DataColumn columnORDRE_RS;
            private global::System.Data.DataColumn columnCOULEUR_RS;
            private global::System.Data.DataColumn columnTYPE_RS;
            private global::System.Data.DataColumn columnID_FAMILLE;
            private global::System.Data.DataColumn columnINTERVAL_SAISIE;
            private global::System.Data.DataColumn columnFLAG_FACTION_JOUR_ACTIF;
            private global::System.Data.DataColumn columnFLAG_FACTION_MATIN_ACTIF;
            private global::System.Data.DataColumn columnFLAG_FACTION_APREM_ACTIF;
            private global::System.Data.DataColumn columnFLAG_FACTION_NUIT_ACTIF;
            private global::System.Data.DataColumn columnQTE_DISPO_JOUR;
            private global::System.Data.DataColumn columnQTE_DISPO_MATIN;
            private global::System.Data.DataColumn columnQTE_DISPO_APREM;
            private global::System.Data.DataColumn columnQTE_DISPO_NUIT;
            private global::System.Data.DataColumn columnSUP_LIB_FAMILLE;
            private global::System.Data.DataColumn columnSUP_NB_BS_AFFECTES;

            public Ressource_SecondaireDataTable() {
                this.TableName = "Ressource_Secondaire";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_RSColumn {
                get { return this.columnID_RS; }
            }
            public global::System.Data.DataColumn LIB_RSColumn {
                get { return this.columnLIB_RS; }
            }
            public global::System.Data.DataColumn ORDRE_RSColumn {
                get { return this.columnORDRE_RS; }
            }
            public global::System.Data.DataColumn COULEUR_RSColumn {
                get { return this.columnCOULEUR_RS; }
            }
            public global::System.Data.DataColumn TYPE_RSColumn {
                get { return this.columnTYPE_RS; }
            }
            public global::System.Data.DataColumn ID_FAMILLEColumn {
                get { return this.columnID_FAMILLE; }
            }
            public global::System.Data.DataColumn INTERVAL_SAISIEColumn {
                get { return this.columnINTERVAL_SAISIE; }
            }
            public global::System.Data.DataColumn FLAG_FACTION_JOUR_ACTIFColumn {
                get { return this.columnFLAG_FACTION_JOUR_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_FACTION_MATIN_ACTIFColumn {
                get { return this.columnFLAG_FACTION_MATIN_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_FACTION_APREM_ACTIFColumn {
                get { return this.columnFLAG_FACTION_APREM_ACTIF; }
            }
            public global::System.Data.DataColumn FLAG_FACTION_NUIT_ACTIFColumn {
                get { return this.columnFLAG_FACTION_NUIT_ACTIF; }
            }
            public global::System.Data.DataColumn QTE_DISPO_JOURColumn {
                get { return this.columnQTE_DISPO_JOUR; }
            }
            public global::System.Data.DataColumn QTE_DISPO_MATINColumn {
                get { return this.columnQTE_DISPO_MATIN; }
            }
            public global::System.Data.DataColumn QTE_DISPO_APREMColumn {
                get { return this.columnQTE_DISPO_APREM; }
            }
            public global::System.Data.DataColumn QTE_DISPO_NUITColumn {
                get { return this.columnQTE_DISPO_NUIT; }
            }
            public global::System.Data.DataColumn SUP_LIB_FAMILLEColumn {
                get { return this.columnSUP_LIB_FAMILLE; }
            }
            public global::System.Data.DataColumn SUP_NB_BS_AFFECTESColumn {
                get { return this.columnSUP_NB_BS_AFFECTES; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public Ressource_SecondaireRow this[int index] {
                get { return ((Ressource_SecondaireRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<Ressource_SecondaireRow> GetEnumerator() {
                foreach (Ressource_SecondaireRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddRessource_SecondaireRow(Ressource_SecondaireRow row) {
                this.Rows.Add(row);
            }

            public Ressource_SecondaireRow FindByID_RS(int ID_RS) {
                return ((Ressource_SecondaireRow)(this.Rows.Find(new object[] {
                            ID_RS})));
            }

            public override global::System.Data.DataTable Clone() {
                Ressource_SecondaireDataTable cln = ((Ressource_SecondaireDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new Ressource_SecondaireDataTable();
            }

            internal void InitVars() {
                this.columnID_RS = base.Columns["ID_RS"];
                this.columnLIB_RS = base.Columns["LIB_RS"];
                this.columnORDRE_RS = base.Columns["ORDRE_RS"];
                this.columnCOULEUR_RS = base.Columns["COULEUR_RS"];
                this.columnTYPE_RS = base.Columns["TYPE_RS"];
                this.columnID_FAMILLE = base.Columns["ID_FAMILLE"];
                this.columnINTERVAL_SAISIE = base.Columns["INTERVAL_SAISIE"];
                this.columnFLAG_FACTION_JOUR_ACTIF = base.Columns["FLAG_FACTION_JOUR_ACTIF"];
                this.columnFLAG_FACTION_MATIN_ACTIF = base.Columns["FLAG_FACTION_MATIN_ACTIF"];
                this.columnFLAG_FACTION_APREM_ACTIF = base.Columns["FLAG_FACTION_APREM_ACTIF"];
                this.columnFLAG_FACTION_NUIT_ACTIF = base.Columns["FLAG_FACTION_NUIT_ACTIF"];
                this.columnQTE_DISPO_JOUR = base.Columns["QTE_DISPO_JOUR"];
                this.columnQTE_DISPO_MATIN = base.Columns["QTE_DISPO_MATIN"];
                this.columnQTE_DISPO_APREM = base.Columns["QTE_DISPO_APREM"];
                this.columnQTE_DISPO_NUIT = base.Columns["QTE_DISPO_NUIT"];
                this.columnSUP_LIB_FAMILLE = base.Columns["SUP_LIB_FAMILLE"];
                this.columnSUP_NB_BS_AFFECTES = base.Columns["SUP_NB_BS_AFFECTES"];
            }

            private void InitClass() {
                this.columnID_RS = new global::System.Data.DataColumn("ID_RS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_RS);
                this.columnLIB_RS = new global::System.Data.DataColumn("LIB_RS", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_RS);
                this.columnORDRE_RS = new global::System.Data.DataColumn("ORDRE_RS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE_RS);
                this.columnCOULEUR_RS = new global::System.Data.DataColumn("COULEUR_RS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_RS);
                this.columnTYPE_RS = new global::System.Data.DataColumn("TYPE_RS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_RS);
                this.columnID_FAMILLE = new global::System.Data.DataColumn("ID_FAMILLE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_FAMILLE);
                this.columnINTERVAL_SAISIE = new global::System.Data.DataColumn("INTERVAL_SAISIE", typeof(sbyte), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnINTERVAL_SAISIE);
                this.columnFLAG_FACTION_JOUR_ACTIF = new global::System.Data.DataColumn("FLAG_FACTION_JOUR_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_FACTION_JOUR_ACTIF);
                this.columnFLAG_FACTION_MATIN_ACTIF = new global::System.Data.DataColumn("FLAG_FACTION_MATIN_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_FACTION_MATIN_ACTIF);
                this.columnFLAG_FACTION_APREM_ACTIF = new global::System.Data.DataColumn("FLAG_FACTION_APREM_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_FACTION_APREM_ACTIF);
                this.columnFLAG_FACTION_NUIT_ACTIF = new global::System.Data.DataColumn("FLAG_FACTION_NUIT_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_FACTION_NUIT_ACTIF);
                this.columnQTE_DISPO_JOUR = new global::System.Data.DataColumn("QTE_DISPO_JOUR", typeof(double), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_DISPO_JOUR);
                this.columnQTE_DISPO_MATIN = new global::System.Data.DataColumn("QTE_DISPO_MATIN", typeof(double), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_DISPO_MATIN);
                this.columnQTE_DISPO_APREM = new global::System.Data.DataColumn("QTE_DISPO_APREM", typeof(double), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_DISPO_APREM);
                this.columnQTE_DISPO_NUIT = new global::System.Data.DataColumn("QTE_DISPO_NUIT", typeof(double), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_DISPO_NUIT);
                this.columnSUP_LIB_FAMILLE = new global::System.Data.DataColumn("SUP_LIB_FAMILLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_FAMILLE);
                this.columnSUP_NB_BS_AFFECTES = new global::System.Data.DataColumn("SUP_NB_BS_AFFECTES", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_NB_BS_AFFECTES);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_RS}, true));
                this.columnID_RS.AllowDBNull = false;
            }

            public Ressource_SecondaireRow NewRessource_SecondaireRow() {
                return ((Ressource_SecondaireRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new Ressource_SecondaireRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(Ressource_SecondaireRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class Famille_Ressource_SecondaireDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<Famille_Ressource_SecondaireRow> {

            private global::System.Data.DataColumn columnID_FAMILLE;
            private global::System.Data.DataColumn columnLIB_FAMILLE;
            private global::System.Data.DataColumn columnORDRE;

            public Famille_Ressource_SecondaireDataTable() {
                this.TableName = "Famille_Ressource_Secondaire";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_FAMILLEColumn {
                get { return this.columnID_FAMILLE; }
            }
            public global::System.Data.DataColumn LIB_FAMILLEColumn {
                get { return this.columnLIB_FAMILLE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public Famille_Ressource_SecondaireRow this[int index] {
                get { return ((Famille_Ressource_SecondaireRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<Famille_Ressource_SecondaireRow> GetEnumerator() {
                foreach (Famille_Ressource_SecondaireRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddFamille_Ressource_SecondaireRow(Famille_Ressource_SecondaireRow row) {
                this.Rows.Add(row);
            }

            public Famille_Ressource_SecondaireRow FindByID_FAMILLE(int ID_FAMILLE) {
                return ((Famille_Ressource_SecondaireRow)(this.Rows.Find(new object[] {
                            ID_FAMILLE})));
            }

            public override global::System.Data.DataTable Clone() {
                Famille_Ressource_SecondaireDataTable cln = ((Famille_Ressource_SecondaireDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new Famille_Ressource_SecondaireDataTable();
            }

            internal void InitVars() {
                this.columnID_FAMILLE = base.Columns["ID_FAMILLE"];
                this.columnLIB_FAMILLE = base.Columns["LIB_FAMILLE"];
                this.columnORDRE = base.Columns["ORDRE"];
            }

            private void InitClass() {
                this.columnID_FAMILLE = new global::System.Data.DataColumn("ID_FAMILLE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_FAMILLE);
                this.columnLIB_FAMILLE = new global::System.Data.DataColumn("LIB_FAMILLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_FAMILLE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_FAMILLE}, true));
                this.columnID_FAMILLE.AllowDBNull = false;
            }

            public Famille_Ressource_SecondaireRow NewFamille_Ressource_SecondaireRow() {
                return ((Famille_Ressource_SecondaireRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new Famille_Ressource_SecondaireRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(Famille_Ressource_SecondaireRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class Calendrier_Ressource_SecondaireDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<Calendrier_Ressource_SecondaireRow> {

            private global::System.Data.DataColumn columnID_CAL;
            private global::System.Data.DataColumn columnID_RS;
            private global::System.Data.DataColumn columnDATE_DEBUT;
            private global::System.Data.DataColumn columnDATE_FIN;
            private global::System.Data.DataColumn columnQTE_DISPONIBLE;

            public Calendrier_Ressource_SecondaireDataTable() {
                this.TableName = "Calendrier_Ressource_Secondaire";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_CALColumn {
                get { return this.columnID_CAL; }
            }
            public global::System.Data.DataColumn ID_RSColumn {
                get { return this.columnID_RS; }
            }
            public global::System.Data.DataColumn DATE_DEBUTColumn {
                get { return this.columnDATE_DEBUT; }
            }
            public global::System.Data.DataColumn DATE_FINColumn {
                get { return this.columnDATE_FIN; }
            }
            public global::System.Data.DataColumn QTE_DISPONIBLEColumn {
                get { return this.columnQTE_DISPONIBLE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public Calendrier_Ressource_SecondaireRow this[int index] {
                get { return ((Calendrier_Ressource_SecondaireRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<Calendrier_Ressource_SecondaireRow> GetEnumerator() {
                foreach (Calendrier_Ressource_SecondaireRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddCalendrier_Ressource_SecondaireRow(Calendrier_Ressource_SecondaireRow row) {
                this.Rows.Add(row);
            }

            public Calendrier_Ressource_SecondaireRow FindByID_CAL(int ID_CAL) {
                return ((Calendrier_Ressource_SecondaireRow)(this.Rows.Find(new object[] {
                            ID_CAL})));
            }

            public override global::System.Data.DataTable Clone() {
                Calendrier_Ressource_SecondaireDataTable cln = ((Calendrier_Ressource_SecondaireDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new Calendrier_Ressource_SecondaireDataTable();
            }

            internal void InitVars() {
                this.columnID_CAL = base.Columns["ID_CAL"];
                this.columnID_RS = base.Columns["ID_RS"];
                this.columnDATE_DEBUT = base.Columns["DATE_DEBUT"];
                this.columnDATE_FIN = base.Columns["DATE_FIN"];
                this.columnQTE_DISPONIBLE = base.Columns["QTE_DISPONIBLE"];
            }

            private void InitClass() {
                this.columnID_CAL = new global::System.Data.DataColumn("ID_CAL", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_CAL);
                this.columnID_RS = new global::System.Data.DataColumn("ID_RS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_RS);
                this.columnDATE_DEBUT = new global::System.Data.DataColumn("DATE_DEBUT", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT);
                this.columnDATE_FIN = new global::System.Data.DataColumn("DATE_FIN", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FIN);
                this.columnQTE_DISPONIBLE = new global::System.Data.DataColumn("QTE_DISPONIBLE", typeof(double), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_DISPONIBLE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_CAL}, true));
                this.columnID_CAL.AllowDBNull = false;
            }

            public Calendrier_Ressource_SecondaireRow NewCalendrier_Ressource_SecondaireRow() {
                return ((Calendrier_Ressource_SecondaireRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new Calendrier_Ressource_SecondaireRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(Calendrier_Ressource_SecondaireRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class Ressource_BesoinDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<Ressource_BesoinRow> {

            private global::System.Data.DataColumn columnCOD_RESSOURCE;
            private global::System.Data.DataColumn columnID_BESOIN;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnQTE_PAR_DEFAUT;
            private global::System.Data.DataColumn columnFLAG_FORMULE_ACTIVE;
            private global::System.Data.DataColumn columnID_FORMULE_BESOIN;

            public Ressource_BesoinDataTable() {
                this.TableName = "Ressource_Besoin";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_RESSOURCEColumn {
                get { return this.columnCOD_RESSOURCE; }
            }
            public global::System.Data.DataColumn ID_BESOINColumn {
                get { return this.columnID_BESOIN; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn QTE_PAR_DEFAUTColumn {
                get { return this.columnQTE_PAR_DEFAUT; }
            }
            public global::System.Data.DataColumn FLAG_FORMULE_ACTIVEColumn {
                get { return this.columnFLAG_FORMULE_ACTIVE; }
            }
            public global::System.Data.DataColumn ID_FORMULE_BESOINColumn {
                get { return this.columnID_FORMULE_BESOIN; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public Ressource_BesoinRow this[int index] {
                get { return ((Ressource_BesoinRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<Ressource_BesoinRow> GetEnumerator() {
                foreach (Ressource_BesoinRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddRessource_BesoinRow(Ressource_BesoinRow row) {
                this.Rows.Add(row);
            }

            public Ressource_BesoinRow FindByCOD_RESSOURCEID_BESOIN(string COD_RESSOURCE, int ID_BESOIN) {
                return ((Ressource_BesoinRow)(this.Rows.Find(new object[] {
                            COD_RESSOURCE,
                            ID_BESOIN})));
            }

            public override global::System.Data.DataTable Clone() {
                Ressource_BesoinDataTable cln = ((Ressource_BesoinDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new Ressource_BesoinDataTable();
            }

            internal void InitVars() {
                this.columnCOD_RESSOURCE = base.Columns["COD_RESSOURCE"];
                this.columnID_BESOIN = base.Columns["ID_BESOIN"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnQTE_PAR_DEFAUT = base.Columns["QTE_PAR_DEFAUT"];
                this.columnFLAG_FORMULE_ACTIVE = base.Columns["FLAG_FORMULE_ACTIVE"];
                this.columnID_FORMULE_BESOIN = base.Columns["ID_FORMULE_BESOIN"];
            }

            private void InitClass() {
                this.columnCOD_RESSOURCE = new global::System.Data.DataColumn("COD_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE);
                this.columnID_BESOIN = new global::System.Data.DataColumn("ID_BESOIN", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_BESOIN);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnQTE_PAR_DEFAUT = new global::System.Data.DataColumn("QTE_PAR_DEFAUT", typeof(double), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_PAR_DEFAUT);
                this.columnFLAG_FORMULE_ACTIVE = new global::System.Data.DataColumn("FLAG_FORMULE_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_FORMULE_ACTIVE);
                this.columnID_FORMULE_BESOIN = new global::System.Data.DataColumn("ID_FORMULE_BESOIN", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_FORMULE_BESOIN);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_RESSOURCE, this.columnID_BESOIN}, true));
                this.columnCOD_RESSOURCE.AllowDBNull = false;
                this.columnID_BESOIN.AllowDBNull = false;
            }

            public Ressource_BesoinRow NewRessource_BesoinRow() {
                return ((Ressource_BesoinRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new Ressource_BesoinRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(Ressource_BesoinRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class Besoin_Ressource_SecondaireDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<Besoin_Ressource_SecondaireRow> {

            private global::System.Data.DataColumn columnID_BESOIN;
            private global::System.Data.DataColumn columnID_RS;
            private global::System.Data.DataColumn columnORDRE;

            public Besoin_Ressource_SecondaireDataTable() {
                this.TableName = "Besoin_Ressource_Secondaire";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_BESOINColumn {
                get { return this.columnID_BESOIN; }
            }
            public global::System.Data.DataColumn ID_RSColumn {
                get { return this.columnID_RS; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public Besoin_Ressource_SecondaireRow this[int index] {
                get { return ((Besoin_Ressource_SecondaireRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<Besoin_Ressource_SecondaireRow> GetEnumerator() {
                foreach (Besoin_Ressource_SecondaireRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddBesoin_Ressource_SecondaireRow(Besoin_Ressource_SecondaireRow row) {
                this.Rows.Add(row);
            }

            public Besoin_Ressource_SecondaireRow FindByID_BESOINID_RS(int ID_BESOIN, int ID_RS) {
                return ((Besoin_Ressource_SecondaireRow)(this.Rows.Find(new object[] {
                            ID_BESOIN,
                            ID_RS})));
            }

            public override global::System.Data.DataTable Clone() {
                Besoin_Ressource_SecondaireDataTable cln = ((Besoin_Ressource_SecondaireDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new Besoin_Ressource_SecondaireDataTable();
            }

            internal void InitVars() {
                this.columnID_BESOIN = base.Columns["ID_BESOIN"];
                this.columnID_RS = base.Columns["ID_RS"];
                this.columnORDRE = base.Columns["ORDRE"];
            }

            private void InitClass() {
                this.columnID_BESOIN = new global::System.Data.DataColumn("ID_BESOIN", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_BESOIN);
                this.columnID_RS = new global::System.Data.DataColumn("ID_RS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_RS);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_BESOIN, this.columnID_RS}, true));
                this.columnID_BESOIN.AllowDBNull = false;
                this.columnID_RS.AllowDBNull = false;
            }

            public Besoin_Ressource_SecondaireRow NewBesoin_Ressource_SecondaireRow() {
                return ((Besoin_Ressource_SecondaireRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new Besoin_Ressource_SecondaireRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(Besoin_Ressource_SecondaireRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class BESOINRow : global::System.Data.DataRow {

            private BESOINDataTable tableBESOIN;

            internal BESOINRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableBESOIN = ((BESOINDataTable)(this.Table));
            }

            public int ID_BESOIN {
                get { return ((int)(this[this.tableBESOIN.ID_BESOINColumn])); }
                set { this[this.tableBESOIN.ID_BESOINColumn] = value; }
            }

            public string LIB_BESOIN {
                get {
                    try { return ((string)(this[this.tableBESOIN.LIB_BESOINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_BESOIN\' in table \'BESOIN\' is DBNull.", e); }
                }
                set { this[this.tableBESOIN.LIB_BESOINColumn] = value; }
            }

            public int ORDRE_BESOIN {
                get {
                    try { return ((int)(this[this.tableBESOIN.ORDRE_BESOINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE_BESOIN\' in table \'BESOIN\' is DBNull.", e); }
                }
                set { this[this.tableBESOIN.ORDRE_BESOINColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableBESOIN.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'BESOIN\' is DBNull.", e); }
                }
                set { this[this.tableBESOIN.COULEURColumn] = value; }
            }

            public int SUP_NB_MACHINE_ASSOCIEES {
                get {
                    try { return ((int)(this[this.tableBESOIN.SUP_NB_MACHINE_ASSOCIEESColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_NB_MACHINE_ASSOCIEES\' in table \'BESOIN\' is DBNull.", e); }
                }
                set { this[this.tableBESOIN.SUP_NB_MACHINE_ASSOCIEESColumn] = value; }
            }

            public int SUP_NB_RS_AFFECTES {
                get {
                    try { return ((int)(this[this.tableBESOIN.SUP_NB_RS_AFFECTESColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_NB_RS_AFFECTES\' in table \'BESOIN\' is DBNull.", e); }
                }
                set { this[this.tableBESOIN.SUP_NB_RS_AFFECTESColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHE_BESOINRow : global::System.Data.DataRow {

            private TACHE_BESOINDataTable tableTACHE_BESOIN;

            internal TACHE_BESOINRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE_BESOIN = ((TACHE_BESOINDataTable)(this.Table));
            }

            public long ID_TACHE {
                get { return ((long)(this[this.tableTACHE_BESOIN.ID_TACHEColumn])); }
                set { this[this.tableTACHE_BESOIN.ID_TACHEColumn] = value; }
            }

            public int ID_BESOIN {
                get { return ((int)(this[this.tableTACHE_BESOIN.ID_BESOINColumn])); }
                set { this[this.tableTACHE_BESOIN.ID_BESOINColumn] = value; }
            }

            public decimal QTE_BESOIN {
                get {
                    try { return ((decimal)(this[this.tableTACHE_BESOIN.QTE_BESOINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QTE_BESOIN\' in table \'TACHE_BESOIN\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_BESOIN.QTE_BESOINColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class Ressource_SecondaireRow : global::System.Data.DataRow {

            private Ressource_SecondaireDataTable tableRessource_Secondaire;

            internal Ressource_SecondaireRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableRessource_Secondaire = ((Ressource_SecondaireDataTable)(this.Table));
            }

            public int ID_RS {
                get { return ((int)(this[this.tableRessource_Secondaire.ID_RSColumn])); }
                set { this[this.tableRessource_Secondaire.ID_RSColumn] = value; }
            }

            public string LIB_RS {
                get {
                    try { return ((string)(this[this.tableRessource_Secondaire.LIB_RSColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_RS\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.LIB_RSColumn] = value; }
            }

            public int ORDRE_RS {
                get {
                    try { return ((int)(this[this.tableRessource_Secondaire.ORDRE_RSColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE_RS\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.ORDRE_RSColumn] = value; }
            }

            public int COULEUR_RS {
                get {
                    try { return ((int)(this[this.tableRessource_Secondaire.COULEUR_RSColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR_RS\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.COULEUR_RSColumn] = value; }
            }

            public int TYPE_RS {
                get {
                    try { return ((int)(this[this.tableRessource_Secondaire.TYPE_RSColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_RS\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.TYPE_RSColumn] = value; }
            }

            public int ID_FAMILLE {
                get {
                    try { return ((int)(this[this.tableRessource_Secondaire.ID_FAMILLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_FAMILLE\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.ID_FAMILLEColumn] = value; }
            }

            public sbyte INTERVAL_SAISIE {
                get {
                    try { return ((sbyte)(this[this.tableRessource_Secondaire.INTERVAL_SAISIEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'INTERVAL_SAISIE\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.INTERVAL_SAISIEColumn] = value; }
            }

            public bool FLAG_FACTION_JOUR_ACTIF {
                get {
                    try { return ((bool)(this[this.tableRessource_Secondaire.FLAG_FACTION_JOUR_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_FACTION_JOUR_ACTIF\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.FLAG_FACTION_JOUR_ACTIFColumn] = value; }
            }

            public bool FLAG_FACTION_MATIN_ACTIF {
                get {
                    try { return ((bool)(this[this.tableRessource_Secondaire.FLAG_FACTION_MATIN_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_FACTION_MATIN_ACTIF\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.FLAG_FACTION_MATIN_ACTIFColumn] = value; }
            }

            public bool FLAG_FACTION_APREM_ACTIF {
                get {
                    try { return ((bool)(this[this.tableRessource_Secondaire.FLAG_FACTION_APREM_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_FACTION_APREM_ACTIF\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.FLAG_FACTION_APREM_ACTIFColumn] = value; }
            }

            public bool FLAG_FACTION_NUIT_ACTIF {
                get {
                    try { return ((bool)(this[this.tableRessource_Secondaire.FLAG_FACTION_NUIT_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_FACTION_NUIT_ACTIF\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.FLAG_FACTION_NUIT_ACTIFColumn] = value; }
            }

            public double QTE_DISPO_JOUR {
                get {
                    try { return ((double)(this[this.tableRessource_Secondaire.QTE_DISPO_JOURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QTE_DISPO_JOUR\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.QTE_DISPO_JOURColumn] = value; }
            }

            public double QTE_DISPO_MATIN {
                get {
                    try { return ((double)(this[this.tableRessource_Secondaire.QTE_DISPO_MATINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QTE_DISPO_MATIN\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.QTE_DISPO_MATINColumn] = value; }
            }

            public double QTE_DISPO_APREM {
                get {
                    try { return ((double)(this[this.tableRessource_Secondaire.QTE_DISPO_APREMColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QTE_DISPO_APREM\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.QTE_DISPO_APREMColumn] = value; }
            }

            public double QTE_DISPO_NUIT {
                get {
                    try { return ((double)(this[this.tableRessource_Secondaire.QTE_DISPO_NUITColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QTE_DISPO_NUIT\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.QTE_DISPO_NUITColumn] = value; }
            }

            public string SUP_LIB_FAMILLE {
                get {
                    try { return ((string)(this[this.tableRessource_Secondaire.SUP_LIB_FAMILLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_FAMILLE\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.SUP_LIB_FAMILLEColumn] = value; }
            }

            public int SUP_NB_BS_AFFECTES {
                get {
                    try { return ((int)(this[this.tableRessource_Secondaire.SUP_NB_BS_AFFECTESColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_NB_BS_AFFECTES\' in table \'Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Secondaire.SUP_NB_BS_AFFECTESColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class Famille_Ressource_SecondaireRow : global::System.Data.DataRow {

            private Famille_Ressource_SecondaireDataTable tableFamille_Ressource_Secondaire;

            internal Famille_Ressource_SecondaireRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableFamille_Ressource_Secondaire = ((Famille_Ressource_SecondaireDataTable)(this.Table));
            }

            public int ID_FAMILLE {
                get { return ((int)(this[this.tableFamille_Ressource_Secondaire.ID_FAMILLEColumn])); }
                set { this[this.tableFamille_Ressource_Secondaire.ID_FAMILLEColumn] = value; }
            }

            public string LIB_FAMILLE {
                get {
                    try { return ((string)(this[this.tableFamille_Ressource_Secondaire.LIB_FAMILLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_FAMILLE\' in table \'Famille_Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableFamille_Ressource_Secondaire.LIB_FAMILLEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableFamille_Ressource_Secondaire.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'Famille_Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableFamille_Ressource_Secondaire.ORDREColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class Calendrier_Ressource_SecondaireRow : global::System.Data.DataRow {

            private Calendrier_Ressource_SecondaireDataTable tableCalendrier_Ressource_Secondaire;

            internal Calendrier_Ressource_SecondaireRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCalendrier_Ressource_Secondaire = ((Calendrier_Ressource_SecondaireDataTable)(this.Table));
            }

            public int ID_CAL {
                get { return ((int)(this[this.tableCalendrier_Ressource_Secondaire.ID_CALColumn])); }
                set { this[this.tableCalendrier_Ressource_Secondaire.ID_CALColumn] = value; }
            }

            public int ID_RS {
                get {
                    try { return ((int)(this[this.tableCalendrier_Ressource_Secondaire.ID_RSColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_RS\' in table \'Calendrier_Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableCalendrier_Ressource_Secondaire.ID_RSColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT {
                get {
                    try { return ((global::System.DateTime)(this[this.tableCalendrier_Ressource_Secondaire.DATE_DEBUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_DEBUT\' in table \'Calendrier_Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableCalendrier_Ressource_Secondaire.DATE_DEBUTColumn] = value; }
            }

            public global::System.DateTime DATE_FIN {
                get {
                    try { return ((global::System.DateTime)(this[this.tableCalendrier_Ressource_Secondaire.DATE_FINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_FIN\' in table \'Calendrier_Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableCalendrier_Ressource_Secondaire.DATE_FINColumn] = value; }
            }

            public double QTE_DISPONIBLE {
                get {
                    try { return ((double)(this[this.tableCalendrier_Ressource_Secondaire.QTE_DISPONIBLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QTE_DISPONIBLE\' in table \'Calendrier_Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableCalendrier_Ressource_Secondaire.QTE_DISPONIBLEColumn] = value; }
            }

            public bool IsDATE_DEBUTNull() { return this.IsNull(this.tableCalendrier_Ressource_Secondaire.DATE_DEBUTColumn); }
            public void SetDATE_DEBUTNull() { this[this.tableCalendrier_Ressource_Secondaire.DATE_DEBUTColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_FINNull() { return this.IsNull(this.tableCalendrier_Ressource_Secondaire.DATE_FINColumn); }
            public void SetDATE_FINNull() { this[this.tableCalendrier_Ressource_Secondaire.DATE_FINColumn] = global::System.Convert.DBNull; }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class Ressource_BesoinRow : global::System.Data.DataRow {

            private Ressource_BesoinDataTable tableRessource_Besoin;

            internal Ressource_BesoinRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableRessource_Besoin = ((Ressource_BesoinDataTable)(this.Table));
            }

            public string COD_RESSOURCE {
                get { return ((string)(this[this.tableRessource_Besoin.COD_RESSOURCEColumn])); }
                set { this[this.tableRessource_Besoin.COD_RESSOURCEColumn] = value; }
            }

            public int ID_BESOIN {
                get { return ((int)(this[this.tableRessource_Besoin.ID_BESOINColumn])); }
                set { this[this.tableRessource_Besoin.ID_BESOINColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableRessource_Besoin.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'Ressource_Besoin\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Besoin.ORDREColumn] = value; }
            }

            public double QTE_PAR_DEFAUT {
                get {
                    try { return ((double)(this[this.tableRessource_Besoin.QTE_PAR_DEFAUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QTE_PAR_DEFAUT\' in table \'Ressource_Besoin\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Besoin.QTE_PAR_DEFAUTColumn] = value; }
            }

            public bool FLAG_FORMULE_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableRessource_Besoin.FLAG_FORMULE_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_FORMULE_ACTIVE\' in table \'Ressource_Besoin\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Besoin.FLAG_FORMULE_ACTIVEColumn] = value; }
            }

            public int ID_FORMULE_BESOIN {
                get {
                    try { return ((int)(this[this.tableRessource_Besoin.ID_FORMULE_BESOINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_FORMULE_BESOIN\' in table \'Ressource_Besoin\' is DBNull.", e); }
                }
                set { this[this.tableRessource_Besoin.ID_FORMULE_BESOINColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class Besoin_Ressource_SecondaireRow : global::System.Data.DataRow {

            private Besoin_Ressource_SecondaireDataTable tableBesoin_Ressource_Secondaire;

            internal Besoin_Ressource_SecondaireRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableBesoin_Ressource_Secondaire = ((Besoin_Ressource_SecondaireDataTable)(this.Table));
            }

            public int ID_BESOIN {
                get { return ((int)(this[this.tableBesoin_Ressource_Secondaire.ID_BESOINColumn])); }
                set { this[this.tableBesoin_Ressource_Secondaire.ID_BESOINColumn] = value; }
            }

            public int ID_RS {
                get { return ((int)(this[this.tableBesoin_Ressource_Secondaire.ID_RSColumn])); }
                set { this[this.tableBesoin_Ressource_Secondaire.ID_RSColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableBesoin_Ressource_Secondaire.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'Besoin_Ressource_Secondaire\' is DBNull.", e); }
                }
                set { this[this.tableBesoin_Ressource_Secondaire.ORDREColumn] = value; }
            }

            public Ressource_SecondaireRow RSRow {
                get { return ((Ressource_SecondaireRow)(this.GetParentRow(this.Table.ParentRelations["RS_BESOIN_RESSOURCE_SECONDAIRE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["RS_BESOIN_RESSOURCE_SECONDAIRE"]); }
            }

            public BESOINRow BESOINRow {
                get { return ((BESOINRow)(this.GetParentRow(this.Table.ParentRelations["BESOIN_BESOIN_RESSOURCE_SECONDAIRE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["BESOIN_BESOIN_RESSOURCE_SECONDAIRE"]); }
            }
        }

    }
}
