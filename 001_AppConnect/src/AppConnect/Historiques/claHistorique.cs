namespace AppConnect.Historiques
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;
    using System.Text;
    using System.Xml.Serialization;
    using AppConnect.Classes;
    using CalreVo.Kernel;

    /// <summary>
    /// Classe gérant les historique des différents éléments de l'application
    /// </summary>
    /// <remarks></remarks>
    [XmlType("Historique")]
    public abstract class claHistorique
    {
        public const string ctColonneLastAction = "Last_Action";
        public const string ctColonneDateAction = "Date_Action";

        #region Déclarations des variables

        protected int _intNbChampsBase = 0;
        protected DataSet _DataSource;
        protected DataTable _DataTable;
        protected eTypeHistorique _Type;
        protected claEnvironnement _oEnvironnement;
        protected string _strNomTable;

        private string[] _strChampsCle;
        private eTypeActionCreationDefaut _eTypeActionCreationDefaut;
        protected List<IHistorique_Element> _colElements;
        private bool _blnMultiActions;
        private int _intNbAjouts;

        #endregion

        #region Déclaration des propriétés

        /// <summary>
        /// DataSet représentant l'historique
        /// </summary>
        /// <remarks></remarks>
        public DataSet DataSource
        {
            get
            {
                return _DataSource;
            }

            set
            {
                _DataSource = value;
            }
        }

        /// <summary>
        /// Type d'historique :: 1 Magasins / 2 Flux / 3 Tâches / 4 Planifications / 5 OKPlanifications / 6 Tablettes / 7 Personnels / 8 TLVInventaires
        /// </summary>
        /// <remarks></remarks>
        public eTypeHistorique Type
        {
            get
            {
                return _Type;
            }

            set
            {
                _Type = value;
            }
        }

        /// <summary>
        /// Type de l'action de création par défaut::1 Création
        /// sans erreur / 2 Création sans warning / 3 Modification
        /// </summary>
        /// <remarks></remarks>
        public eTypeActionCreationDefaut TypeAction_CreationDefaut
        {
            get
            {
                return _eTypeActionCreationDefaut;
            }

            set
            {
                _eTypeActionCreationDefaut = value;
            }
        }

        /// <summary>
        /// Nombre de champs de base de la table
        /// </summary>
        /// <remarks></remarks>
        public int NbChampsBase
        {
            get
            {
                return _intNbChampsBase;
            }

            set
            {
                _intNbChampsBase = value;
            }
        }

        /// <summary>
        /// Champs pouvant être utilisés comme clé de recherche de
        /// l'élément dans la collection
        /// </summary>
        /// <remarks></remarks>
        public string[] ChampsCle
        {
            get
            {
                return _strChampsCle;
            }
            set
            {
                _strChampsCle = value;
            }
        }

        /// <summary>
        /// Nom de la table d'historique
        /// </summary>
        /// <remarks></remarks>
        public string NomTable
        {
            get
            {
                return _strNomTable;
            }

            set
            {
                _strNomTable = value;
            }
        }

        /// <summary>
        /// Nombre d'élement d'historique
        /// </summary>
        /// <remarks></remarks>
        public int Count
        {
            get
            {
                return this._DataTable.Rows.Count;
            }
        }

        /// <summary>
        /// Indique si l'on peut ajouter des multi-actions dans l'historique
        /// </summary>
        /// <remarks></remarks>
        public bool Autorise_MultiAction
        {
            get
            {
                return _blnMultiActions;
            }

            set
            {
                _blnMultiActions = value;
            }
        }

        /// <summary>
        /// Nombre d'ajouts pour le stockage
        /// </summary>
        /// <remarks></remarks>
        public int NbAjouts
        {
            get
            {
                return _intNbAjouts;
            }

            set
            {
                _intNbAjouts = value;
            }
        }

        #endregion

        #region Constructeurs de la classe


        /// <summary>
        /// Constructeur par défaut d'un élément d'historique
        /// </summary> 
        /// <remarks></remarks>
        public claHistorique()
        {
            this._Type = eTypeHistorique.Tache;
            this._strNomTable = "Taches";
            this._strChampsCle = new string[0];
            _eTypeActionCreationDefaut = eTypeActionCreationDefaut.CM;
            _colElements = new List<IHistorique_Element>();
            this._intNbChampsBase = 2;
            this._blnMultiActions = false;
            this._intNbAjouts = 0;
            _DataSource = new DataSet("Historiques");
        }

        /// <summary>
        /// Constructeur par défaut d'un élément d'historique
        /// </summary> 
        /// <remarks></remarks>
        public claHistorique(eTypeHistorique p_eType)
            : this()
        {
            _Type = p_eType;
        }

        #endregion

        #region Méthodes de classes externes
        /// <summary>
        /// Génère l'entête des lignes sous format CSV
        /// </summary> 
        /// <remarks></remarks>
        public virtual string get_Header()
        {
            string strRes = string.Empty + Environment.NewLine;
            return strRes;
        }

        /// <summary>
        /// Accède au champ numéro dans l'historique
        /// </summary> 
        /// <remarks></remarks>
        public virtual string Champ_Numero()
        {
            return string.Empty;
        }

        /// <summary>
        /// Ajoute ou met à jour un élément dans la table d'historique
        /// </summary>
        /// <param name="p_Elem">Elément à ajouter ou modifier</param>
        /// <returns>True si ok sinon false</returns>
        /// <remarks></remarks>
        public virtual bool Ajouter(IHistorique_Element p_Elem)
        {

            IHistorique_Element hfxCompare = this.Rechercher(p_Elem);
            if (hfxCompare != null)
            {
                if ((_blnMultiActions == true && p_Elem.Derniere_Action == hfxCompare.Derniere_Action) || _blnMultiActions == false)
                {
                    return f_Modifier(hfxCompare, p_Elem);
                }
                else
                {
                    return f_Ajouter(p_Elem);
                }
            }
            else
            {
                return f_Ajouter(p_Elem);
            }
        }

        /// <summary>
        /// Ajouter un élément dans la table d'historique
        /// </summary>
        /// <param name="p_Elem">Element à ajouter</param>
        /// <returns>True si OK sinon false</returns>
        /// <remarks></remarks>
        private bool f_Ajouter(IHistorique_Element p_Elem)
        {
            try
            {
                DataRow _DR_inst = this._DataTable.NewRow();
                _DR_inst.ItemArray = p_Elem.ItemRow.ItemArray;
                p_Elem.ItemRow = _DR_inst;
                this._DataTable.Rows.Add(p_Elem.ItemRow);
                _colElements.Add(p_Elem);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Modifier l'élément passé en paramètre dans la table d'historique
        /// </summary>
        /// <param name="p_Elem">Elément à modifier</param>
        /// <returns>True si ok sinon False</returns>
        /// <remarks></remarks>
        public virtual bool Modifier(IHistorique_Element p_Elem)
        {
            IHistorique_Element elem = this.Rechercher(p_Elem);
            if (elem != null)
            {
                return f_Modifier(elem, p_Elem);
            }
            else
            {
                return f_Ajouter(p_Elem);
            }
        }

        /// <summary>
        /// Modifier l'élément passé en paramètre dans la table d'historique
        /// </summary>
        /// <param name="p_ElemCible">Elément à modifier</param>
        /// <param name="p_ElemSource">Elément contenant les nouvelles informations</param>
        /// <returns>True si ok sinon False</returns>
        /// <remarks></remarks>
        private bool f_Modifier(IHistorique_Element p_ElemCible, IHistorique_Element p_ElemSource)
        {
            for (int i = 0; i < p_ElemCible.ItemRow.Table.Columns.Count; i++)
            {
                if (p_ElemCible.ItemRow[i].ToString() != p_ElemSource.ItemRow[i].ToString())
                {
                    if ((p_ElemCible.ItemRow[i] == null && p_ElemSource.ItemRow[i] != null) || (p_ElemCible.ItemRow[i] != null && p_ElemSource.ItemRow[i] != null))
                    {
                        if (p_ElemSource.ItemRow[i] != DBNull.Value)
                        {
                            p_ElemCible.ItemRow[i] = p_ElemSource.ItemRow[i];
                        }
                    }
                }
            }

            p_ElemCible.ItemRow.EndEdit();
            return true;
        }

        /// <summary>
        /// On procède à la comparaison de l'élément passé en paramètre avec l'élément de référence s'il existe pour déterminer
        /// une action (Rien, Modification, Création, Suppression)
        /// </summary>
        /// <param name="p_Elem">Elément à comparer avec la référence</param>
        /// <returns>Element résultant de la comparaison ou Nothing</returns>
        /// <remarks></remarks>
        public virtual IHistorique_Element Comparer(IHistorique_Element p_Elem)
        {
            short shBit = 0;
            IHistorique_Element hfxRes;
            IHistorique_Element oElemHistorique = this.Rechercher(p_Elem);

            hfxRes = this.getNewElement();

            if (((eTypeDerniereAction)p_Elem.Derniere_Action & eTypeDerniereAction.Cloture) == eTypeDerniereAction.Cloture && oElemHistorique != null)
            {
                oElemHistorique.Derniere_Action = eTypeDerniereAction.Cloture;
                oElemHistorique.ItemRow.EndEdit();
            }
            hfxRes.Options = p_Elem.Options;
            if (oElemHistorique != null && !(((eTypeDerniereAction)oElemHistorique.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression) && !(((eTypeDerniereAction)p_Elem.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression))
            {
                for (int i = 0; i < oElemHistorique.ItemRow.Table.Columns.Count; i++)
                {
                    if (!p_Elem.Options.TryGetValue(oElemHistorique.ItemRow.Table.Columns[i].ColumnName, out shBit))
                    {
                        hfxRes.ItemRow[i] = DBNull.Value;
                    }
                    else if (p_Elem.ItemRow[i].ToString() == oElemHistorique.ItemRow[i].ToString())
                    {
                        hfxRes.ItemRow[i] = DBNull.Value;
                    }
                    else if (p_Elem.ItemRow[i] != DBNull.Value)
                    {
                        hfxRes.ItemRow[i] = p_Elem.ItemRow[i];
                    }
                    else
                    {
                        hfxRes.ItemRow[i] = DBNull.Value;
                    }
                }
                hfxRes.Derniere_Action = p_Elem.Derniere_Action;
            }
            else if (oElemHistorique != null && ((eTypeDerniereAction)oElemHistorique.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression && (((eTypeDerniereAction)p_Elem.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression))
            {//cas où on supprime une donnée déjà supprimée (on ne fait rien...
                return hfxRes;
            }
            else if (oElemHistorique != null && (((eTypeDerniereAction)p_Elem.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression))
            {
                for (int i = 0; i < hfxRes.ItemRow.Table.Columns.Count; i++)
                {
                    if (!p_Elem.Options.TryGetValue(oElemHistorique.ItemRow.Table.Columns[i].ColumnName, out shBit))
                    {
                        hfxRes.ItemRow[i] = DBNull.Value;
                    }
                    else
                    {
                        hfxRes.ItemRow[i] = p_Elem.ItemRow[i];
                    }
                }
                hfxRes.Derniere_Action = p_Elem.Derniere_Action;
            }
            else if (oElemHistorique == null && (((eTypeDerniereAction)p_Elem.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression))
            {
                for (int i = 0; i < hfxRes.ItemRow.Table.Columns.Count; i++)
                {
                    if (!hfxRes.Options.TryGetValue(hfxRes.ItemRow.Table.Columns[i].ColumnName, out shBit))
                    {
                        hfxRes.ItemRow[i] = DBNull.Value;
                    }
                    else
                    {
                        hfxRes.ItemRow[i] = p_Elem.ItemRow[i];
                    }
                }
                hfxRes.Derniere_Action = p_Elem.Derniere_Action;
            }
            else
            {
                if (oElemHistorique != null)
                {
                    for (int i = 0; i < oElemHistorique.ItemRow.Table.Columns.Count; i++)
                    {
                        if (!p_Elem.Options.TryGetValue(oElemHistorique.ItemRow.Table.Columns[i].ColumnName, out shBit))
                        {
                            hfxRes.ItemRow[i] = DBNull.Value;
                        }
                        else if (p_Elem.ItemRow[i].ToString() == oElemHistorique.ItemRow[i].ToString())
                        {
                            hfxRes.ItemRow[i] = DBNull.Value;
                        }
                        else
                        {
                            hfxRes.ItemRow[i] = p_Elem.ItemRow[i];
                        }
                    }
                    hfxRes.Forcer = true;
                }
                else
                {
                    for (int i = 0; i < hfxRes.ItemRow.Table.Columns.Count; i++)
                    {
                        if (!p_Elem.Options.TryGetValue(p_Elem.ItemRow.Table.Columns[i].ColumnName, out shBit))
                        {
                            hfxRes.ItemRow[i] = DBNull.Value;
                        }
                        else
                        {
                            hfxRes.ItemRow[i] = p_Elem.ItemRow[i];
                        }
                    }
                }
                hfxRes.Derniere_Action = p_Elem.Derniere_Action;
            }
            // On recopie la clé primaire
            foreach (string sh in this._strChampsCle)
            {
                hfxRes.ItemRow[sh] = p_Elem.ItemRow[sh];
            }
            if (oElemHistorique != null)
            { // On met l'enregistrement de référence
                hfxRes.ItemRowReference = oElemHistorique.ItemRow.Table.NewRow();
                hfxRes.ItemRowReference.ItemArray = oElemHistorique.ItemRow.ItemArray;
            }
            return hfxRes;
        }

        /// <summary>
        /// Accede à la valeur par défaut du type passé en paramètre
        /// </summary>
        /// <param name="p_Type">Valeur de la propriété TypeCode de la classe Type</param>
        /// <returns>Valeur par défaut du type</returns>
        /// <remarks></remarks>
        private object f_getValeurDefaut(TypeCode p_Type)
        {
            object sh;
            switch (p_Type)
            {
                case TypeCode.Empty:
                    sh = null;
                    break;
                case TypeCode.Object:
                    sh = new object();
                    break;
                case TypeCode.DBNull:
                    sh = DBNull.Value;
                    break;
                case TypeCode.Boolean:
                    sh = false;
                    break;
                case TypeCode.Char:
                    sh = '\0';
                    break;
                case TypeCode.SByte:
                    sh = (sbyte)0;
                    break;
                case TypeCode.Byte:
                    sh = (byte)0;
                    break;
                case TypeCode.Int16:
                    sh = (short)0;
                    break;
                case TypeCode.UInt16:
                    sh = (ushort)0;
                    break;
                case TypeCode.Int32:
                    sh = 0;
                    break;
                case TypeCode.UInt32:
                    sh = (uint)0;
                    break;
                case TypeCode.Int64:
                    sh = (long)0;
                    break;
                case TypeCode.UInt64:
                    sh = (ulong)0;
                    break;
                case TypeCode.Single:
                    sh = (float)0;
                    break;
                case TypeCode.Double:
                    sh = (double)0;
                    break;
                case TypeCode.Decimal:
                    sh = (decimal)0;
                    break;
                case TypeCode.DateTime:
                    sh = DateTime.MinValue;
                    break;
                case TypeCode.String:
                    sh = string.Empty;
                    break;
                default:
                    sh = string.Empty;
                    break;
            }
            return sh;
        }

        /// <summary>
        /// Accède à un élément d'historique vide
        /// </summary>
        /// <returns>Nouvel élément d'historique</returns>
        /// <remarks></remarks>
        public virtual IHistorique_Element getNewElement()
        {
            return null;
        }

        /// <summary>
        /// Accède à une nouvelle DataRow basée sur la table d'historique
        /// </summary>
        /// <returns>DataRow vide contenant la structure de la table d'historique</returns>
        /// <remarks></remarks>
        protected DataRow f_getNewDataRow()
        {
            return this._DataTable.NewRow();
        }

        public virtual IHistorique_Element Rechercher(IHistorique_Element p_Element)
        {
            object[] strClesRecherche = new object[_strChampsCle.Length];
            for (int k = 0; k < _strChampsCle.Length; k++)
            {
                strClesRecherche[k] = p_Element.ItemRow[_strChampsCle[k]];
            }
            return Rechercher(strClesRecherche);
        }

        /// <summary>
        /// Recherche un élément en fonction des clés de recherche
        /// </summary>
        /// <param name="p_cles">Clés à rechercher</param>
        /// <returns>IHistorique_Element accordé ou NOTHING</returns>
        /// <remarks></remarks>
        public virtual IHistorique_Element Rechercher(params object[] p_cles)
        {
            IHistorique_Element p_ElementHistorique = getNewElement();
            string strFiltre = string.Empty;
            if (p_cles.Length != _strChampsCle.Length)
            {
                return null;
            }
            for (int k = 0; k <= _strChampsCle.Length - 1; k++)
            {
                string strNomChamps = _strChampsCle[k];
                object objValide = p_cles[k];
                if (!(string.IsNullOrWhiteSpace(strFiltre)))
                {
                    strFiltre += " And ";
                }
                strFiltre += strNomChamps + " = " + SqlTools.Prepare(objValide);
            }
            DataRow[] lstLignes = _DataTable.Select(strFiltre);
            if (lstLignes.Length == 1)
            {
                p_ElementHistorique.ItemRow = lstLignes[0];
            }
            else
            {
                return null;
            }
            return p_ElementHistorique;
        }

        /// <summary>
        /// Convertit l'élément en valeurs CSV
        /// </summary>
        /// <param name="p_blnCreationSansErreur">True si la forçage en création sans erreur ou false en création sans warning</param>
        /// <param name="p_blnCreationSansWarning">True si la forçage en création sans erreur ou false en création sans warning</param>
        /// <param name="p_blnSuppressionSansErreur">True si la forçage en suppression sans erreur ou false en suppression avec warning</param>
        /// <param name="p_blnSuppressionSansWarning">True si la forçage en suppression sans warning ou false en suppression avec warning</param>
        /// <returns>Element converti en valeurs CSV</returns>
        /// <remarks></remarks>
        public virtual string ToCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            StringBuilder strRes = new StringBuilder(10000);
            if (_colElements.Count > 0)
            {
                strRes.Append(get_Header());
            }

            foreach (claHistoriqueElement hfxElement in this._colElements)
            {
                strRes.Append(hfxElement.ToCSV(p_blnCreationSansErreur, p_blnCreationSansWarning, p_blnSuppressionSansErreur, p_blnSuppressionSansWarning));
                strRes.Append(Environment.NewLine);
            }
            return strRes.ToString();
        }

        /// <summary>
        /// Initialise l'environement et la table d'historiques sur demande de la classe révisions
        /// </summary>
        /// <param name="p_Env"></param>
        /// <remarks></remarks>
        public void Activer(claEnvironnement p_Env)
        {
            _oEnvironnement = p_Env;

            this._DataTable = this._DataSource.Tables[this._strNomTable];
        }

        public virtual bool Generer_Table()
        {
            this._DataTable = new DataTable(_strNomTable);
            _DataSource.Tables.Add(this._DataTable);
            return true;
        }

        /// <summary>
        /// Charge les éléments d'historique dans la table d'historique
        /// </summary>
        /// <returns>True si OK sinon false</returns>
        /// <remarks></remarks>
        public virtual bool Charger_Historiques()
        {
            return false;
        }

        /// <summary>
        /// Génère les colonnes des historiques
        /// </summary>
        /// <returns>True si OK sinon false</returns>
        /// <remarks></remarks>
        public virtual bool Generer_Colonnes()
        {
            if (this._DataTable == null)
            {
                return false;
            }
            _DataTable.Columns.Add(new DataColumn(claHistorique.ctColonneLastAction, typeof(int)));
            this._DataTable.Columns.Add(new DataColumn(claHistorique.ctColonneDateAction, typeof(DateTime)));
            return true;
        }

        /// <summary>
        /// Obtention de l'élément d'historique désiré en passant ses clés de recherche en paramètre
        /// </summary>
        /// <param name="p_IDRecherche">Clés de recherche</param>
        /// <returns>Element d'historique accordé sinon nothing</returns>
        /// <remarks></remarks>
        public virtual claHistoriqueElement get_Historique(params object[] p_IDRecherche)
        {
            return (claHistoriqueElement)this.Rechercher(p_IDRecherche);
        }

        /// <summary>
        /// Supprimer la valeur des champs pour tout le tableau
        /// </summary> 
        /// <param name="p_NomChamp">Nom du champs</param>
        /// <param name="p_intNumeroElement">Numero de l'element sur lequel ses champs seront vider</param>
        /// <remarks></remarks>
        public bool Supprimer_Champs(string p_NomChamp, int p_intNumeroElement)
        {
            try
            {
                if (this._DataTable != null)
                {
                    if (this._DataTable.Columns.Contains(p_NomChamp))
                    {
                        for (int i = 0; i < _DataTable.Rows.Count; i++)
                        {
                            if (p_intNumeroElement == -1 || (string.IsNullOrWhiteSpace(Champ_Numero())) || ((int)_DataTable.Rows[i][Champ_Numero()] == p_intNumeroElement))
                            {
                                _DataTable.Rows[i][p_NomChamp] = DBNull.Value;
                            }
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Augmente la capacité de la table dans le cas où les ajouts sont connus
        /// </summary>
        /// <param name="p_nbAjouts">Nombre d'ajouts</param>
        /// <remarks></remarks>
        public void AugmenteCapacite(int p_nbAjouts)
        {
            if (this._colElements.Capacity - this._colElements.Count > p_nbAjouts)
            {
                this._colElements.Capacity += p_nbAjouts;
            }
        }

        public bool EstModifier()
        {
            if (this._DataTable != null)
            {
                return (this._DataTable.GetChanges() != null && this._DataTable.GetChanges().Rows.Count > 0);
            }
            else
            {
                return false;
            }
        }
        public void Sauvegarder()
        {
            if (_DataTable != null)
            {
                this._DataTable.AcceptChanges();
            }
        }

        public bool Supprimer_Historiques()
        {
            this._DataSource.Clear();
            this._colElements.Clear();
            return true;
        }
        #endregion

        /// <summary>
        /// Défini les clés de recherche
        /// </summary>
        /// <param name="p_Cles">listes des clés</param>
        /// <remarks></remarks>
        protected void DefinitCles(params string[] p_Cles)
        {
            _strChampsCle = p_Cles;
        }

    }
}
