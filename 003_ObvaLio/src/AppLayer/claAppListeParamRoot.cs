/*
 * Base class for list screens: it loads a field and group configuration from an XML file chosen by
 * language, works out which columns a list table needs, and fills that table from a primary table
 * supplied by the subclass. Initialiser reads the XML into _dsListeConfig, lets the subclass add
 * its own categories and fields, then caches the group and field tables.
 * Creer_Colonnes_Dataset_Liste spreads required dependencies, adds typed columns in configured
 * order, and sets computed expressions only afterwards. Fill_Liste asks the subclass to fill
 * _dt_Primaire, applies the in-memory secondary filter and merges the result into the target's
 * first table. Fill_Picker_CodeLibelle builds code/label datasets for pickers from the planning
 * datasets.
 */
using System;
using System.Data;
using System.Resources;
using System.IO;
using CalreVo.Tools;
using System.Windows.Forms;
using CalreVo.Kernel;


namespace ObvaLio.AppLayer
{
    public  abstract class claAppListeParamRoot: claAppRoot
    {
        // Variables protégées
        protected ClaAppPlanning _oPlanning;
        /// <summary>
        /// Replaced by a new instance on each XML read, so rows added earlier through the setter or
        /// Schema_Ajouter_* are lost when Initialiser runs again.
        /// </summary>
        protected dsListeConfig _dsListeConfig;
        protected DataSet _dsListeData;
        protected DataTable _dt_Primaire;

        // Variables privées prépieds par les properties publics
        protected string _Filtre_Primaire="";         // Filtre sur la base de donnée : On rechargera les données (Réactuatiser le schéma)
        /// <summary>
        /// Used as a DataView RowFilter in Fill_Liste, so it must follow DataColumn expression
        /// syntax; an empty string keeps every row.
        /// </summary>
        protected string _Filtre_Secondaire="";       // Filtre sur le table en mémoire : les données restent en mémoires 
        protected const short ctWidthBoolean = 50;
        protected const short ctWidthDate = 95;
        protected const short ctWidthLib = 130;        

        // Table de référence des champs 
        protected dsListeConfig.dtListeChampDataTable _dt_ChampRef;
        protected dsListeConfig.dtListeGroupeDataTable _dt_Groupe;

        /// <summary>
        /// File name prefix; the language code and ".xml" are appended, so "Liste" with language
        /// "FR" gives \xml\ListeFR.xml under the startup folder. It must be set before Initialiser
        /// runs.
        /// </summary>
        protected string _Nom_Fichier = "";
        protected string _MessageRefus = "";





        // Dataset de travail, ayant les attributs spécifique à chaque schéma 
        protected DataSet _ds_Liste;

        #region public properties
        public string MessageRefus  { get { return _MessageRefus; } }
        public dsListeConfig dsListeConfig  { get { return _dsListeConfig; } set { _dsListeConfig=value;}}
        public string Filtre_Primaire { get { return _Filtre_Primaire ; } set { _Filtre_Primaire = value ; } }
        public string Filtre_Secondaire { get { return _Filtre_Secondaire ; } set { _Filtre_Secondaire = value ; } }
        public dsListeConfig.dtListeChampDataTable ChampRef { get { return _dt_ChampRef; } }
        public DataSet dsListe { get { return _ds_Liste; } }
        #endregion  public properties


        #region Constructeurs
        public claAppListeParamRoot(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag)
        {
            _oPlanning  = p_oPlanning;
        }
        #endregion Constructeurs


        #region Publics abstract
        public abstract claXMLListeParamRoot Get_New_ListeParam();
        #endregion Publics abstract


        #region Publics functions

        /// <summary>
        /// If the file is missing, it returns before caching, so _dt_Groupe and _dt_ChampRef keep
        /// their earlier values, which are null on a first call, and the parameterless Fill_Liste
        /// would then pass a null field table.
        /// </summary>
        public virtual void  Initialiser()
        {
            if (!f_Schema_Lire_Fichier_XML()) return;
            _dt_Groupe      = dsListeConfig.dtListeGroupe;
            _dt_ChampRef    = dsListeConfig.dtListeChamp;
        }

        #endregion Publics functions

        #region Abstarct functions et methodes

        protected abstract void Completer_Table_Categories();     
        protected abstract void Fill_DataTable_Primaire(dsListeConfig.dtListeChampDataTable dt_Champs, eDemandeRequeteSQL p_Demande_Requete);
        #endregion Abstarct methodes
                   
               

        #region Methodes protected : inhéritées     

        /// <summary>
        /// Returns false, after a warning box, when the file does not exist. The box is owned by
        /// Application.OpenForms[0], so at least one form must already be open.
        /// </summary>
        private bool f_Schema_Lire_Fichier_XML()
        {

            _dsListeConfig = new dsListeConfig();

            string p_path = System.Windows.Forms.Application.StartupPath + @"\xml\"+ _Nom_Fichier + _oBag.Local.Language + ".xml";

            if(!File.Exists(p_path))
            {
                MessageBox.Show((IWin32Window)Application.OpenForms[0] ,
                                _oBag.Local.GetText(Asy.Id_Res,
                                                     "_#0444",
                                                     "Chargement impossible des champs : Le fichier %1 n'existe pas", 
                                                      new string[] { p_path }),
                                    "DirectPlanning 4",
                                    MessageBoxButtons.OK, 
                                    MessageBoxIcon.Warning);
                return false;
            }

            _dsListeConfig.ReadXml(p_path);
            _dsListeConfig.dtListeChamp.TrimNames();                          // Les noms ne doivent pas contenir de caractère d'espacement. Sinon on aura des erreurs sur le champs calc
            // Runs after ReadXml so that fields the subclass adds through Schema_Ajouter_* are
            // checked against the rows just loaded and are not duplicated.
            Completer_Table_Categories();
            return true;

        }

        /// <summary>
        /// A group already present by name is left unchanged, so repeated calls are harmless; a
        /// position of -1 is passed on as given.
        /// </summary>
        protected void  Schema_Ajouter_1_Groupe(string p_Parent, string p_Groupe, string p_Lib , int p_Position = -1)
        {
            if (_dsListeConfig.dtListeGroupe.FindByGroupName(p_Groupe) == null)
            {
                _dsListeConfig.dtListeGroupe.AddNewRow(p_Parent, p_Groupe, p_Lib, p_Position);
            }
        }
        /// <summary>
        /// When the key already exists, the existing row is returned with its group and labels
        /// untouched. A new row gets the same text as both short and long label.
        /// </summary>
        protected dsListeConfig.dtListeChampRow Schema_Ajouter_1_Champ(string p_Group, string p_Key, string p_Lib)
        {
            dsListeConfig.dtListeChampRow row = _dsListeConfig.dtListeChamp.FindByFieldName(p_Key);  
            if(row== null)
            {
                row = _dsListeConfig.dtListeChamp.AddNewRow(p_Key, p_Lib, p_Lib);
                row.GroupName = p_Group;
            }
            return row;
        }
        /// <summary>
        /// Same as the overload above, but with separate short and long labels for a new row.
        /// </summary>
        protected dsListeConfig.dtListeChampRow Schema_Ajouter_1_Champ(string p_Group, string p_Key, string p_Lib_Court, string p_Lib_Long)
        {
            dsListeConfig.dtListeChampRow row = _dsListeConfig.dtListeChamp.FindByFieldName(p_Key);
            if (row== null)
            {
                row = _dsListeConfig.dtListeChamp.AddNewRow(p_Key, p_Lib_Court, p_Lib_Long);
                row.GroupName = p_Group;
            }
            return row;
        }
        #endregion Methodes protected : inhéritées


        #region Methodes  Protégées
             

        /// <summary>
        /// Création des colonnes de la table de liste.
        /// </summary>
        protected void Creer_Colonnes_Dataset_Liste(ref  DataTable dt_Liste, ref dsListeConfig.dtListeChampDataTable dt_Champs)
        {
            // The same view serves two passes: first every checked or required field gets a
            // column, then expressions are set. An expression can only refer to columns that
            // already exist in the table.
            DataView dv_CAC = new DataView();

            // On créé les colonnes 
            f_Checker_Champs_Dependants(ref dt_Champs);
            dv_CAC.Table = (DataTable)dt_Champs;
            // Columns are added in the configured "order", which fixes their position in the list
            // table.
            dv_CAC.RowFilter = "checked=TRUE OR required=TRUE";
            dv_CAC.Sort = "order";
            foreach (DataRowView rowView in dv_CAC)
            {
                Ajouter_1_Colonne_Dataset_Liste(ref dt_Liste, ref dt_Champs, (dsListeConfig.dtListeChampRow) rowView.Row);
            }

            // On créé les colonnes calculées (Nota : il faut que les colonnes requises soient créées avant d'attribuer cette expression 
            dv_CAC.RowFilter = "(checked=TRUE OR required=TRUE) AND LEN(calcexpression) > 0";
            foreach (DataRowView rowView in dv_CAC)
            {
                Set_Expression_1_Colonne_Dataset_Liste(ref dt_Liste, (dsListeConfig.dtListeChampRow)rowView.Row);
            }

        }


        /// <summary>
        /// Si un champs est requis pour un autre, on l'activé 
        /// </summary>
        private void f_Checker_Champs_Dependants(ref dsListeConfig.dtListeChampDataTable dt_Champs)
        {
            // Runs to a fixed point. If A requires "B;C" and C requires "D", one pass may mark
            // only B and C; the view count grows, so another pass marks D. It stops when a full
            // pass adds no field. Required only goes from false to true, so the count cannot grow
            // past the number of rows.
            DataView dv = new DataView();
            dv.Table = (DataTable)dt_Champs;
            dv.RowFilter = "checked=TRUE OR required=TRUE";

            // On répète tant que de nouveaux champs deviennent requis (dépendances en cascade)
            int nbAvant;
            do
            {
            nbAvant = dv.Count;
            foreach (DataRowView vue in dv)
            {
                dsListeConfig.dtListeChampRow rowParent = (dsListeConfig.dtListeChampRow)vue.Row;
                if (!rowParent.IsRequiredFieldsNull() && rowParent.RequiredFields.Length > 0)
                {
                    // Names are split on ';' and looked up exactly as written; a name with
                    // surrounding spaces or one that matches no field is silently skipped.
                    string[] arrayChamps = rowParent.RequiredFields.Split(';');
                    for (int i= 0 ; i <= arrayChamps.GetUpperBound(0) ; i++)
                    {
                        dsListeConfig.dtListeChampRow rowFils = dt_Champs.FindByFieldName(arrayChamps[i]);
                        if (rowFils != null) rowFils.Required = true;
                    }
                }
            }; 
            } while (dv.Count > nbAvant);
        }


        /// <summary>
        /// Supprimer les catégories de champs inutiles
        /// Si on enlève un champs après avoir choisi les catégories, on a plus de catégorie dans la barre 
        /// </summary>
        protected void  f_Desactiver_Categories_sans_groupe ()
        {
            // Any field whose group name is not in the group table is hidden from both grid and
            // filter. Fields are never re-enabled here, so a later return of the group needs its
            // flags set again elsewhere.
            foreach (dsListeConfig.dtListeChampRow rowChamp in _dsListeConfig.dtListeChamp)
            {
                if (!_dsListeConfig.dtListeGroupe.Contains(rowChamp.GroupName))
                {
                    rowChamp.GridEnabled     = false;   
                    rowChamp.FilterEnabled   = false;   
                }
            }

        }


        /// <summary>
        /// Ajout d'une colonne sur la table source.
        /// </summary>
        protected void Ajouter_1_Colonne_Dataset_Liste(ref DataTable dt_Liste, ref dsListeConfig.dtListeChampDataTable dt_Champs, dsListeConfig.dtListeChampRow p_row_champ)
        {
            // The column's .NET type comes from the field's style via claEnumAcces. A column that
            // already exists is not recreated, but the join step below still runs.
            eSchemaStyleChampListe   eSchemaStyle = (eSchemaStyleChampListe) p_row_champ.id_Style ;
            // Ajout requête 
            if (!dt_Liste.Columns.Contains(p_row_champ.FieldName)) 
            {
                Type type = Type.GetType(claEnumAcces.GetTypeConversion(eSchemaStyle).ConverterTypeName);
                DataColumn dc = new DataColumn(p_row_champ.FieldName, type  );
                dt_Liste.Columns.Add(dc); 
            };

            // Si le champ n'est pas requis par un autre mais qu'il est le code de sélection pour une jointure 
            // Dans ce cas il faut forcer le chargement 
            if(p_row_champ.JoinTable.Length > 0 && !p_row_champ.JoinPickerOnly)
            {
                dsListeConfig.dtListeChampRow  rowJoin = dt_Champs.FindByFieldName(p_row_champ.CodColumn);
                if (rowJoin != null)
                {
                    rowJoin.Required = true;
                    Ajouter_1_Colonne_Dataset_Liste(ref dt_Liste, ref dt_Champs, rowJoin);
                }
            }
        }

        protected void Set_Expression_1_Colonne_Dataset_Liste(ref DataTable dt_Liste, dsListeConfig.dtListeChampRow p_row_champ)
        {
            // A field without a column in the list table is skipped, so no exception is raised for
            // unselected fields.
            if (dt_Liste.Columns.Contains(p_row_champ.FieldName)) dt_Liste.Columns[p_row_champ.FieldName].Expression = p_row_champ.CalcExpression;
        }


        #endregion Méthodes Protégées

        #region Méthodes Publiques 

        public void Fill_Liste()
        {
            // Uses the cached field table and _ds_Liste, so Initialiser must have succeeded and
            // _ds_Liste must be assigned first.
            Fill_Liste(_ds_Liste, _dt_ChampRef, eDemandeRequeteSQL.Execution);
        }


        public void Fill_Liste(DataSet ds_Liste, dsListeConfig.dtListeChampDataTable dt_Champs, eDemandeRequeteSQL p_Demande_Requete)
        {
            // The subclass applies the primary filter while filling _dt_Primaire. For any request
            // other than Execution, the method stops after this call and ds_Liste is not touched.
            Fill_DataTable_Primaire(dt_Champs, p_Demande_Requete);
            if (p_Demande_Requete != eDemandeRequeteSQL.Execution) return;

            // Le filtre primaire est exécuté dans le Fill_DataTable_Primaire
            DataView dv = new DataView(_dt_Primaire, _Filtre_Secondaire, "", DataViewRowState.CurrentRows);
            // Ne pas créer un data table on génère une exception. On fait un merge sans ajouter les colonnes
            ds_Liste.Tables[0].Merge(dv.ToTable(), false, MissingSchemaAction.Add);
            // On n'oublie pas l'expression sur les colonnes 
            foreach (DataColumn column in _dt_Primaire.Columns)
            {
                // Each non-empty expression of _dt_Primaire is copied onto the same-named column
                // of the target; the Merge above ensures that column exists.
                if (column.Expression.Length > 0)   ds_Liste.Tables[0].Columns[column.ColumnName].Expression = column.Expression;
            }

        }

        public void  Fill_Picker_CodeLibelle(string p_Nom_Table, int p_NumDonnee, out DataSet ds, ref string p_Tri)
        {
            DataView dv;
            // A null table name is treated as empty and falls to the default case. Callers must
            // handle a null ds, which an unknown name or a failed configuration load returns.
            switch (p_Nom_Table ?? "")
		    {
                case "GROUPE_RESSOURCE":
                    // Whole-dataset copies ignore p_NumDonnee and sort by the ORDRE column; the
                    // copy can be changed without touching the planning data.
                    ds      = (DataSet) _oPlanning.dsGroupeRessource.Copy();
                    p_Tri   = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ORDREColumn.ColumnName;
                    break;
                case "RESSOURCE":
                    ds      = (DataSet) _oPlanning.dsRessource.Copy();
                    p_Tri   = _oPlanning.dsRessource.RESSOURCE.ORDREColumn.ColumnName;
                    break;
        
                case "ENTITE":
                    dv        = new DataView(_oPlanning.dsEntite.ENTITE);
                    // Keeps only rows whose number matches, for example "NUM_ENTITE=12" for
                    // p_NumDonnee 12, and sorts by code.
                    dv.RowFilter   = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + "=" + p_NumDonnee.ToString();
                    ds        = new DataSet();
                    ds.Tables.Add(dv.ToTable());
                    p_Tri     = _oPlanning.dsEntite.ENTITE.COD_ENTITEColumn.ColumnName;
                    break;      
        
                case "ELEMENT_TECHNIQUE":
                    dv          = new DataView(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE);
                    dv.RowFilter     = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName + "=" + p_NumDonnee.ToString();
                    ds          = new DataSet();
                    ds.Tables.Add(dv.ToTable());
                    p_Tri       = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn.ColumnName;
                    break;

                case "UNITE_OEUVRE":
                    ds      = (DataSet)_oPlanning.dsUniteOeuvre.Copy();
                    p_Tri   = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.ORDREColumn.ColumnName;
                    break;

                case "ACTIVITE":
                    ds      = (DataSet)_oPlanning.dsActivite.Copy();
                    p_Tri   = _oPlanning.dsActivite.ACTIVITE.ORDREColumn.ColumnName;
                    break;

                case "CONFIG_MARQUEUR":                    
                    claAppgestionConfigMarqueur  oCfg = new claAppgestionConfigMarqueur(_oBag, _oPlanning);
                    // Loads the configuration numbered p_NumDonnee; when loading fails, ds is null
                    // and the sort is empty. Decharger is called in both outcomes.
                    if (oCfg.Charger(p_NumDonnee))
                    {
                        ds = new DataSet();
                        oCfg.Fill_Liste_CodeLibelle_Etat(ref ds, ref p_Tri);
                    }
                    else
                    {
                        ds    = null;
                        p_Tri = "";
                    }
                    oCfg.Decharger();
                    break;


                case "DONNEE_REF":
                    dv            = new DataView(_oPlanning.dsDonneesReference.DONNEE_REF);
                    // Same pattern as ENTITE: a single filtered table for p_NumDonnee, sorted by
                    // its code column.
                    dv.RowFilter       = _oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn.ColumnName + "=" + p_NumDonnee.ToString();
                    ds            = new DataSet();
                    ds.Tables.Add(dv.ToTable());
                    p_Tri         = _oPlanning.dsDonneesReference.DONNEE_REF.COD_DONNEE_REFColumn.ColumnName;
                    break;

                default:
                    ds    = null;
                    p_Tri = "";
                    break;
		    }

        }        
        #endregion Methodes Publiques 
    
    }
}
