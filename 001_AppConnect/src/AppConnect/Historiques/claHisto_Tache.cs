/*
 * Keeps a history of task records in a DataTable whose key is the string column IDERP,
 * specializing the claHistorique base for claHistoriqueElement_Tache elements. The constructor
 * names IDERP as the only key, Generer_Colonnes adds the task columns after the base ones, and
 * getNewElement hands out task elements that carry a row from f_getNewDataRow. A lookup runs from
 * Rechercher(element) through get_Historique into Rechercher(params object[]) and then the base
 * search, and each step narrows the input to exactly one string key. Modifier, Ajouter and
 * Comparer pass only task elements on to the base and return false or null for anything else, null
 * included.
 */
namespace AppConnect.Historiques
{
    using System.Data;
    using System.Xml.Serialization;

    /// <summary>
    /// XmlSerializer uses Historique_Tache as this type's XML name in place of the class name, so
    /// XML already written depends on this string and not on the class name; renaming the class
    /// keeps that XML readable, while changing this string does not.
    /// </summary>
    [XmlType("Historique_Tache")]
    public class claHisto_Tache : claHistorique
    {
        public claHisto_Tache()
        {
            // The key list holds the one name IDERP. The single-key test in Rechercher(params
            // object[]) and the IDERP read in Rechercher(element) both depend on there being
            // exactly one key, held in a string column, and Generer_Colonnes creates that column;
            // adding a second key here would need both overloads changed to match.
            DefinitCles(new[] {"IDERP"});
        }

        /// <summary>
        /// Returns exactly what the base returns, so task histories use the base's numbering field
        /// name; a task-specific name would be returned here.
        /// </summary>
        public override string Champ_Numero()
        {
            return base.Champ_Numero();
        }
        public override string get_Header()
        {
            // The header is the one label IDTache followed by Environment.NewLine, which is "\r\n"
            // on Windows and "\n" on other platforms, so code that compares the header text
            // literally has to allow for either line ending.
            return "IDTache" + System.Environment.NewLine;
        }
        public override IHistorique_Element getNewElement()
        {
            // ItemRow is assigned in the object initializer, which runs after the
            // claHistoriqueElement_Tache constructor has returned, so that constructor cannot yet
            // see the row; the element also keeps a reference to this history through the
            // constructor argument.
            return new claHistoriqueElement_Tache(this)
            {
                ItemRow = f_getNewDataRow()
            };
        }
        /// <summary>
        /// Finds the stored element whose IDERP equals the IDERP of the element passed in, without
        /// comparing any other column. A null argument, an element of another class, or a row whose
        /// IDERP is DBNull each give null before any search is made.
        /// </summary>
        public override IHistorique_Element Rechercher(IHistorique_Element p_Element)
        {
            if (p_Element is claHistoriqueElement_Tache)
            {
                // DBNull is the DataRow's marker for an unset cell; without this test the string
                // cast below would throw InvalidCastException for an element whose key was never
                // filled in. A row that has no IDERP column at all makes this indexer throw
                // ArgumentException instead of returning null.
                if (p_Element.ItemRow["IDERP"] != System.DBNull.Value)
                {
                    // The cast to string holds because Generer_Colonnes declares IDERP as a string
                    // column. Example: a row with IDERP "A12" calls get_Historique("A12"), which
                    // receives the one-element array {"A12"}; because that array is not an
                    // IHistorique_Element, it goes on to the params overload and not back into
                    // this method.
                    return this.get_Historique((string)p_Element.ItemRow["IDERP"]);
                }
            }

            return null;
        }
        /// <summary>
        /// Takes only a single key that is a string, matching the one IDERP key, and returns null
        /// for anything else before the base is asked. Examples: ("A12") goes on to
        /// base.Rechercher, while (12) and ("A12", "B") both return null.
        /// </summary>
        public override IHistorique_Element Rechercher(params object[] p_cles)
        {
            // Length is read before anything else, so p_cles itself must not be null or this line
            // throws NullReferenceException; an empty array returns null here.
            if (p_cles.Length != 1)
            {
                return null;
            }
            // A null first element also returns null, because the is test is false for null, and
            // so does a numeric key even when its digits match a stored IDERP.
            if (!(p_cles.GetValue(0) is string))
            {
                return null;
            }

            // The same array is handed on unchanged, so the base receives the one-element key
            // array exactly as checked above.
            return base.Rechercher(p_cles);
        }
        /// <summary>
        /// A null argument or an element of another class returns false without calling the base,
        /// so this method passes only task elements to base.Modifier.
        /// </summary>
        public override bool Modifier(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Tache))
                return false;

            return base.Modifier(p_Elem);
        }
        /// <summary>
        /// Uses the same guard as Modifier: only a claHistoriqueElement_Tache reaches base.Ajouter,
        /// and null or any other element gives false, with no exception.
        /// </summary>
        public override bool Ajouter(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Tache))
                return false;

            return base.Ajouter(p_Elem);
        }
        /// <summary>
        /// Returns null for a null argument or an element of another class; otherwise it returns
        /// whatever the base comparison returns.
        /// </summary>
        public override IHistorique_Element Comparer(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Tache))
                return null;

            return base.Comparer(p_Elem);
        }
        /// <summary>
        /// Builds the table layout in two stages, the base columns first and then the task columns.
        /// If the base stage reports failure, nothing is added and false is returned. Column names
        /// must be unique within a DataTable, so adding a name already present, whether from the
        /// base or repeated in this list, makes Columns.Add throw DuplicateNameException. A second
        /// call would throw in the same way if the base keeps the earlier columns.
        /// </summary>
        public override bool Generer_Colonnes()
        {
            if (!base.Generer_Colonnes())
                return false;

            // Colonnes écrites par le traitement (claTraitement) : la clé, le lien, et les champs des
            // tâches du dictionnaire (claDictionnaireDonneesDP) sur lesquels on mappe.
            this._DataTable.Columns.Add(new System.Data.DataColumn("IDERP", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("FOOLINK", typeof(string)));
            // Both loop bounds are inclusive. This loop adds TCH_Champ1 through TCH_Champ14 as
            // strings, and the next adds TCH_Numero1 through TCH_Numero3 as ints. Code that builds
            // these names must stay within those ranges, because reading a missing column name
            // through the DataRow indexer throws ArgumentException.
            for (int i = 1; i <= 14; i++)
                this._DataTable.Columns.Add(new System.Data.DataColumn("TCH_Champ" + i.ToString(), typeof(string)));
            for (int i = 1; i <= 3; i++)
                this._DataTable.Columns.Add(new System.Data.DataColumn("TCH_Numero" + i.ToString(), typeof(int)));
            // From here on each line adds one column, so the columns appear in the DataTable in
            // the order they are added. Code that reads columns by position rather than by name
            // relies on this order and on the base columns that come first.
            this._DataTable.Columns.Add(new System.Data.DataColumn("TY", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("T1", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("CODE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("LIBELLE", typeof(string)));
            // A value stored in a typed column is converted to that column's type when it is
            // assigned, and a value that cannot be converted throws ArgumentException. DBNull is
            // accepted, so an unset DateTime must be tested for DBNull before it is cast.
            this._DataTable.Columns.Add(new System.Data.DataColumn("DTCREATION", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("JMODIF", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TIMER", typeof(int)));
            // UJH, DEPENSE and RECETTE are the only decimal columns in this layout. TKMONTANT and
            // TKPRIX further down are declared as strings, so any arithmetic on them needs an
            // explicit parse.
            this._DataTable.Columns.Add(new System.Data.DataColumn("UJH", typeof(decimal)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DEPENSE", typeof(decimal)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("RECETTE", typeof(decimal)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PRIORITE", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("NATURE", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("CREELEPAR", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("MAJLEPAR", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DEBUTCO", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DEBUTBL", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("GERELOBJ", typeof(int)));
            // STRUCTURETACHE, CLOTUREE and METEO are the only bool columns here. A cell may also
            // hold DBNull, and unboxing DBNull to bool throws InvalidCastException, so reads
            // should check for DBNull first.
            this._DataTable.Columns.Add(new System.Data.DataColumn("STRUCTURETACHE", typeof(bool)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TACHEPERE", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TACHERACINE", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TACHERANGDANSSTRUCTURE", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DATEDEBUTTHEORIQUE", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DATEFINTHEORIQUE", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("NOTE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DATEDEBUTREEL", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DATEFINREEL", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("CLOTUREE", typeof(bool)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("METEO", typeof(bool)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("BUDGET", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMESSAGEDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMESSAGEFIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMESSAGEDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMESSAGEFIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEXECUTIONDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEXECUTIONFIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEFIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AFOLLOW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("RLVBUTTONSTYPE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DRDOFFSETDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DRDOFFSETFIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMREF", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("SPREADDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TDREF", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TFREF", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("EGEXECUTION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TKARG", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("MATERIAULEXECUTION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("FNEFFACEMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DRDSTATE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("CONDITION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("EGARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("CSVTOSAVE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TKAUTORECHERCHE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("MATERIAULEXECUTIONARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("FNEFFACEMENTARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("POSTEGRAPHIQUE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("EGSTATEARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("REFPM", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("RLVAUTOEXECUTION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("OFFSETROWS", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DATEDEBUTREELWEB", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DATEFINREELWEB", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("OFFSETTHEODEBUTIMPOSE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("OFFSETTHEOFININPOSE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("SUIVIMAINTENANCEENTITEREF", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEFINDATE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMETABASE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMESSAGEDEBUTARGUMENT", typeof(string)));
            // The type comes from typeof and not from the name. PMEMESSAGEFINARGUMENT is an int
            // while PMEMESSAGEDEBUTARGUMENT above it is a string, and the two AME…ARGUMENT columns
            // that follow are DateTime, so each value written must match the type declared on its
            // own line.
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMESSAGEFINARGUMENT", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMESSAGEDEBUTARGUMENT", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMESSAGEFINARGUMENT", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("OFFSETTHEODEBUTIMPOSE_REF2", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("OFFSETTHEOFININPOSE_REF2", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("OFFSETTHEODEBUTIMPOSE_REF3", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("OFFSETTHEOFININPOSE_REF3", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEFINDATEARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMETABASEARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEDEBUTARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEFINARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("UPDATEREMONTEETERM", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PERIODIQUECALCULQUANTITEDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PERIODIQUECALCULQUANTITEFIN", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMESENDMAILDEBUT", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMESENDMAILFIN", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("APREATTRIBUTIONTPSPASSE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("APREATTRIBUTION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("APREATTRIBUTIONARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("SYSTEMSTATUTSARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("APREEXECUTION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("APREEXECUTIONARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("APOSTEXECUTION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("APOSTEXECUTIONARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PREAMPLITUDE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("SCRIPTESI", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("SCRIPTESIARGUMENT", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PUSHMESSAGE", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("REFSYSTEMSTATUTS1", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PROGRAMMATIONDATEDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PROGRAMMATIONDATEFIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEPREREQUISDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEPREREQUISFIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("COMPLETION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ESTIMATEDENDDATE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ANOMALIE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TEMPLATE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DRDMARK", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ENDOFSERIALFROMTASK", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ENDOFSERIALFROMRESOURCE", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TaskResponseTime", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TaskEffectuationDateDebut", typeof(System.DateTime)));
            // TaskEffectuationDateFin is a string while TaskEffectuationDateDebut just above is a
            // DateTime, so code that handles the two ends of this pair has to read and convert
            // them differently.
            this._DataTable.Columns.Add(new System.Data.DataColumn("TaskEffectuationDateFin", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("BothEquipementAndLocalisation", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("UpdateDataCollectionFieldsExecution", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("UpdateDataCollectionFieldsExecutionArgument", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ShowITAppointment", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TemplateExecutionID", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("Base_Date", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TaskResponseTargetDate", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("QmpEnregistreRef", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ExecutantCorpsMetierRef", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TaskResponsibleDepartmentRef", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("WebActionsButtonRef", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ACCRef", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("STARTMCEXECUTION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ENDMCEXECUTION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("STARTMCEXECUTIONARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ENDMCEXECUTIONARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DOCUMENTPARENTREF", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("SECONDTYPECWIP", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("REPORTREF", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TryingToStartDate", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessSymodeTestOptionRef", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessTesMEStartDate", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessTestMEEndDate", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessTestTexte", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessRemainingTestmode", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessRemainingTimemode", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessHourTest", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessHoursRemainingTest", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessTextoAMessMess", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMemessTestdoubleConfText", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMETABASEIDEQUIPEMENT_REF", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMODEVALUATIONNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMODEPROGRAMMATIONNEWSTARTDATE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMODEPROGRAMMATIONNEWENDDATE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMESSAGEDEBUTNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMESSAGEFINNEWMESS", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEXECUTIONDEBUTDEBUT", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEXECUTIONDEBUTFIN", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMESSAGEDEBUTNEWPARAM", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMESSAGEFINNEWPARAM", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEXECUTIONDEBUTPARAM", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEXECUTIONFINPARAM", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DATEDEBUTBASEDONBT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("LFDEPINI", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("NATURETACHE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TKTPSPREV", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TKMONTANT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("SEUILPERFORMANCE", typeof(string)));
            // NUMERO is declared here as an int column, separate from whatever name Champ_Numero
            // returns from the base.
            this._DataTable.Columns.Add(new System.Data.DataColumn("NUMERO", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DATEDEMARRAGEREEL", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("DATEREPORT", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("TKPRIX", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEIDFULLFILE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEXECUTIONDEBUTNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEXECUTIONFINNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMETABASENEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEDEBUTNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEFINNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEFINDATENEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMETABASEARGUMENTNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEDEBUTARGUMENTNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEFINARGUMENTNEW", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEFINDATEARGUMENTNEW", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMEMETABASEARGUMENTNEWNEW", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEDEBUTARGUMENTNEWNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ALARMEMESSAGEFINARGUMENTNEWNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMESENDMAILDEBUTNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMESENDMAILFINNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AMETEXTEINTERNERECU", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMTRIGGEREXECUTIONDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ODOMETER1DEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMTRIGGEREXECUTIONFIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ODOMETER1FIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMTRIGGEREXECUTIONDEBUTARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMTRIGGEREXECUTIONFINARGUMENT", typeof(int)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("ITAPPOINTMENTARGUMENT", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("FNEFFACEMENTSTART", typeof(System.DateTime)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("FNEFFACEMENTSTARTARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AFOLLOWNEW", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AFOLLOWDEBUT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("AFOLLOWFIN", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PLMPROVIDERNOTIFICATION", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PLMPROVIDERNOTIFICATIONARGUMENT", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMODEVALUATIONRENEWAL", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMODEPROGRAMMATIONRENEWALSTARTDATE", typeof(string)));
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMODEPROGRAMMATIONRENEWALENDDATE", typeof(string)));
            // This is the last column added. A new column appended after it leaves every existing
            // position unchanged, while one inserted higher up moves every later column one place
            // along.
            this._DataTable.Columns.Add(new System.Data.DataColumn("PMEMESSAGEDEBUTRENEWAL", typeof(string)));

            // In total, 218 columns are added after the base ones: IDERP and FOOLINK, 17 from the
            // two loops, and one on each line from TY to here. True is reached only when the base
            // succeeded and every Add returned normally. No path returns false after a column has
            // been added, because a failure partway through throws instead.
            return true;
        }

        public override claHistoriqueElement get_Historique(params object[] p_IDERP)
        {
            // Goes straight to Rechercher(params object[]), so the one-string-key rule applies
            // here too. Passing an element instead of a string wraps it as the only array item,
            // and that returns null. The cast gives null when the search finds nothing, and throws
            // InvalidCastException if the base returns an element of another class.
            return (claHistoriqueElement_Tache)this.Rechercher(p_IDERP);
        }
    }
}
