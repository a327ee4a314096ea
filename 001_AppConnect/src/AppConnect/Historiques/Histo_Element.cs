/*
 * Holds one history entry as a DataRow, together with an optional reference copy, per-column
 * validation options and a link back to the owning history, and turns it into CSV text. The owning
 * history supplies the base-field count and the key column names. Both CSV writers and the
 * emptiness check skip the leading base columns and walk the rest by position. For each column,
 * ToCSV chooses between the current value, the reference value, a marker constant or nothing,
 * depending on the last action and the column's option. Comparer and Assigner move values between
 * rows by column name through Histo_Difference, and f_Converti_ToString renders every value with
 * invariant culture.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using AppConnect.Classes;
using System.Data;

namespace AppConnect.Historiques
{
    public partial class claHistoriqueElement : IHistorique_Element
    {
        #region Attributes
        /// <summary>
        /// _drItem is the row being recorded; its table's columns drive every loop below, and a
        /// null row makes Valider and Difference fail.
        /// </summary>
        protected DataRow _drItem;
        protected DataRow _drItemReference; //une copie de l'original afin de pouvoir realiser des comparaisons au moment de la création du 
        protected claHistorique _Historique; //référence vers l'historique qui a crée l'élément
        /// <summary>
        /// When set, EstVide always reports the element as not empty.
        /// </summary>
        protected bool _blnForcer;
        protected Dictionary<string, short> _dicOptions; //dictionnaire qui va contenir le nom de la colonne ainsi que l'option de validation qui lui est attachée
        #endregion

        #region Proprietes
        public eTypeDerniereAction Derniere_Action
        {
            get
            {
                // A DBNull field reads as Aucune rather than throwing.
                return (_drItem[cst.csES0062] == DBNull.Value) ? eTypeDerniereAction.Aucune : (eTypeDerniereAction) Enum.ToObject(typeof(eTypeDerniereAction), _drItem[cst.csES0062]);
            }
            set
            {
                _drItem[cst.csES0063] = (int) value;
            }
        }
        public DateTime Date_Action
        {
            get 
            {
                // A DBNull field reads as DateTime.MinValue.
                return (_drItem[cst.csES0061] == DBNull.Value) ? DateTime.MinValue : (DateTime) _drItem[cst.csES0061];
            }
            set
            {
                _drItem[cst.csES0059] = value;
            }
        }
        public DataRow ItemRow
        {
            get { return _drItem; }
            set { _drItem = value; }
        }
        public DataRow ItemRowReference
        {
            get { return _drItemReference; }
            set { _drItemReference = value; }
        }
        public bool Forcer
        {
            get { return _blnForcer; }
            set { _blnForcer = value; }
        }
        public Dictionary<string, short> Options
        {
            get { return _dicOptions; }
            set { _dicOptions = value; }
        }
        #endregion

        #region Constructeurs
        /// <summary>
        /// This constructor leaves _Historique null, yet EstVide, ToFullCSV and ToCSV dereference
        /// it, so those methods need an element that was given its history.
        /// </summary>
        public claHistoriqueElement()
            : base()
        {
            _drItem = null;
            _drItemReference = null; //par defaux, lorsque c'est un élément qui vient d'être créé
            _dicOptions = new Dictionary<string, short>();
        }

        public claHistoriqueElement(claHistorique p_Historique)
            : this()
        {
            _Historique = p_Historique;
        }
        #endregion

        #region 'IHistorique_Element' Implementation

        /// <summary>
        /// An element counts as valid as soon as it has a row; the row's content is not checked.
        /// </summary>
        public bool Valider()
        {
            if (_drItem == null)
                return false;
            return true;
        }

        /// <summary>
        /// The base version always throws; the histories shown set ItemRow from their own
        /// f_getNewDataRow instead.
        /// </summary>
        public virtual DataRow getNewDataRow()
        {
            throw new Exception(strings.rs0117_historisation_AucunRowDefini); 
        }

        /// <summary>
        /// Reports the element as empty unless some non-key column past the base fields holds a
        /// value and has option 0. Example: with a base count of 3 and one non-key column at index
        /// 4 holding a value with option 1, the result is true.
        /// </summary>
        public virtual Boolean EstVide()
        {
            Boolean blnRetour = false;
            Int16 intOption = -1;


            if (Forcer)  //on force pour une raison quelconque
                return false;

            for (int i = _Historique.NbChampsBase; i < _drItem.Table.Columns.Count; i++)
            {
                if (!_Historique.ChampsCle.Contains(_drItem.Table.Columns[i].ColumnName))
                {
                    intOption = -1;
                    // TryGetValue sets intOption to 0 when the column has no option. Columns
                    // without an entry therefore count the same as option 0, and one such filled
                    // column makes the element non-empty.
                    Options.TryGetValue(_drItem.Table.Columns[i].ColumnName, out intOption);

                    if (_drItem[i] != DBNull.Value && intOption == 0)
                    {
                        blnRetour = true;
                        break;
                    }
                }
            }

            // blnRetour means a reportable value was found, hence the negation.
            return !blnRetour;
        }

        #region to CSV

        /// <summary>
        /// Writes the heading with all four flags false, then every column from the base count on.
        /// Null fields are written as the csES0167 constant, and csES0082 goes between fields but
        /// not after the last.
        /// </summary>
        public string ToFullCSV()
        {
            StringBuilder strBuild = new StringBuilder();
            strBuild.Capacity = 1500;

            strBuild.Append(f_get_EnteteCSV(false, false, false, false));

            for (int i = _Historique.NbChampsBase; i < _drItem.Table.Columns.Count; i++)
            {
                if (_drItem[i] == DBNull.Value)
                {
                    strBuild.Append(cst.csES0167);
                }
                else
                {
                    strBuild.Append(f_Converti_ToString(_drItem[i]));
                }

                if (i < _drItem.Table.Columns.Count - 1)
                {
                    strBuild.Append(cst.csES0082);
                }
            }

            return strBuild.ToString();
        }

        /// <summary>
        /// Writes the heading for the given flags, then each column from the base count on. Columns
        /// without an option follow last-action rules for key, changed and unchanged fields, and
        /// columns with an option follow option 0, 1 or 2. Fields are separated by csES0081, with
        /// none after the last.
        /// </summary>
        public virtual string ToCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            StringBuilder strBuild = new StringBuilder();
            strBuild.Capacity = 1500;

            strBuild.Append(f_get_EnteteCSV(p_blnCreationSansErreur, p_blnCreationSansWarning, p_blnSuppressionSansErreur, p_blnSuppressionSansWarning));

            for (int i = _Historique.NbChampsBase; i < _drItem.Table.Columns.Count; i++)
            {
                Int16 intOption = 0;

                if (!Options.TryGetValue(_drItem.Table.Columns[i].ColumnName, out intOption))
                {
                    // For an addition or modification, key columns always show their value. Other
                    // columns show the new value only when it is non-null and its text differs
                    // from the reference; otherwise they show csES0166 followed by the reference
                    // value, or the marker alone when there is no reference row.
                    if (this.Derniere_Action.HasFlag(eTypeDerniereAction.Ajout) || this.Derniere_Action.HasFlag(eTypeDerniereAction.Modification))
                    {
                        if (_Historique.ChampsCle.Contains(_drItem.Table.Columns[i].ColumnName))
                        {
                            strBuild.Append(f_Converti_ToString(this.ItemRow[i]));
                        }
                        else if (_drItemReference != null)
                        {
                            if (_drItem[i] != DBNull.Value && _drItemReference[i].ToString() != _drItem[i].ToString())
                                strBuild.Append(f_Converti_ToString(_drItem[i]));
                            else
                                strBuild.Append(cst.csES0166 + f_Converti_ToString(_drItemReference[i]));
                        }
                        else
                            strBuild.Append(cst.csES0166);
                    }
                    else
                    {
                        // For any other action, deletion included, only key columns keep their
                        // value and the rest are left blank.
                        if (_Historique.ChampsCle.Contains(_drItem.Table.Columns[i].ColumnName))
                        {
                            strBuild.Append(f_Converti_ToString(this.ItemRow[i]));
                        }
                        else
                        {
                            strBuild.Append("");
                        }
                    }


                    if (i < _drItem.Table.Columns.Count - 1)
                    {
                        strBuild.Append(cst.csES0081);
                    }
                }
                else
                {
                    // A null field under addition or modification is written from the reference:
                    // option 0 prefixes it with csES0166, option 1 writes the reference alone, and
                    // option 2 writes only the marker for an addition. Without a reference row
                    // every option writes just the marker. Any other option value writes nothing
                    // for the field but still gets its separator.
                    if (_drItem[i] == DBNull.Value) 
                    {
                        if (this.Derniere_Action.HasFlag(eTypeDerniereAction.Ajout) || this.Derniere_Action.HasFlag(eTypeDerniereAction.Modification))
                        {
                            switch (intOption)
                            {
                                case 0: //il faut le signaler
                                    if (_drItemReference != null)
                                        strBuild.Append(cst.csES0166 + f_Converti_ToString(_drItemReference[i]));
                                    else
                                        strBuild.Append(cst.csES0166);
                                    break;
                                case 1:
                                    if (_drItemReference != null)
                                        strBuild.Append(f_Converti_ToString(_drItemReference[i]));
                                    else
                                        strBuild.Append(cst.csES0166);
                                    break;
                                case 2: //s'il ve en ajout sinon nouvelle valeur
                                    if (this.Derniere_Action.HasFlag(eTypeDerniereAction.Ajout))
                                        strBuild.Append(cst.csES0166);
                                    else if (_drItemReference != null)
                                        strBuild.Append(cst.csES0166 + f_Converti_ToString(_drItemReference[i]));
                                    else
                                        strBuild.Append(cst.csES0166);
                                    break;
                            }
                        }
                        else
                        {
                            strBuild.Append("");
                        }
                    }
                    else
                    {
                        // For a row whose last action includes Suppression, only the first column
                        // after the base fields passes, because the loop starts at the base count.
                        // With a base count of 3, only index 3 is written and the rest stay blank.
                        if (!this.Derniere_Action.HasFlag(eTypeDerniereAction.Suppression) ||
                           (this.Derniere_Action.HasFlag(eTypeDerniereAction.Suppression) &&
                            (i <= _Historique.NbChampsBase)
                            )
                           )
                        {
                            // Options 0 and 1 write the value as is; option 2 writes it plain for
                            // an addition and prefixed with csES0166 otherwise.
                            switch (intOption)
                            {
                                case 0:                         //c'est bon, on l'ajoute
                                    strBuild.Append(f_Converti_ToString(_drItem[i]));
                                    break;
                                case 1:
                                    strBuild.Append(f_Converti_ToString(_drItem[i]));
                                    break;
                                case 2: //s'il ve en ajout sinon nouvelle valeur
                                    if (this.Derniere_Action.HasFlag(eTypeDerniereAction.Ajout))
                                        strBuild.Append(f_Converti_ToString(_drItem[i]));
                                    else
                                        strBuild.Append(cst.csES0166 + f_Converti_ToString(_drItem[i]));
                                    break;
                            }
                        }
                        else
                        {
                            strBuild.Append("");
                        }
                    }

                    // The separator is written even when the field produced no text, so field
                    // positions stay aligned.
                    if (i < _drItem.Table.Columns.Count - 1)
                    {
                        strBuild.Append(cst.csES0081);
                    }
                }

            }

            return strBuild.ToString();
        }
        #endregion

        #endregion

        #region Methodes
        /// <summary>
        /// Walks the columns of this element's table by name and records, for each column where the
        /// two rows differ, the value from p_drRowTest. p_drRowTest must have every such column
        /// name, otherwise the DataRow indexer throws. DBNull fields compare equal, since
        /// DBNull.Value is a single instance.
        /// </summary>
        protected Histo_Difference Comparer(DataRow p_drRowCur, DataRow p_drRowTest)
        {
            Histo_Difference retour = new Histo_Difference();

            foreach(string si in _drItem.Table.Columns.Cast<DataColumn>().Select(dc => dc.ColumnName))
            {
                if (!object.Equals(p_drRowCur[si], p_drRowTest[si]))
                {
                    retour.Add(si, p_drRowTest[si]);
                }
            }

            return retour;
        }

        /// <summary>
        /// Writes each recorded value into _drItem by column name; columns not in the difference
        /// keep their value.
        /// </summary>
        protected void Assigner(Histo_Difference p_NewVal)
        {
            foreach (string sk in p_NewVal.Differences.Keys)
            {
                _drItem[sk] = p_NewVal.Differences[sk];
            }
        }

        protected void Changer_Action()
        {
            if (_drItem[cst.csES0056].ToString() == cst.csES0168)
                _drItem[cst.csES0056] = cst.csES0152; //cst.csES0152 = passage de IHM vers Background - cst.csES0168 = modification de la part d'un utilisateur dans le backgroud
        }

        /// <summary>
        /// Renders a value for CSV with invariant culture, so a decimal 1.5 becomes 1.5 whatever
        /// the thread culture. Booleans map to one of two constants, dates on or before 1900-01-01
        /// become empty, and null becomes empty. The result always passes through
        /// claTraitement.f_Remove_semicol.
        /// </summary>
        public static string f_Converti_ToString(object p_valeur)
        {
            string aRetourner = string.Empty;

            if (p_valeur != null)
            {
                switch (Type.GetTypeCode(p_valeur.GetType()))
                {
                    case TypeCode.Boolean:
                        if ((bool)p_valeur)
                            aRetourner = cst.csES0046;
                        else
                            aRetourner = cst.csES0128;
                        break;
                    case TypeCode.Char:
                    case TypeCode.Byte:
                        aRetourner = (string)Convert.ChangeType(p_valeur, typeof(string), System.Globalization.CultureInfo.InvariantCulture);
                        break;
                    case TypeCode.DateTime:
                        if ((DateTime)p_valeur > new DateTime(1900, 1, 1))
                        {
                            aRetourner = ((DateTime)p_valeur).ToString(cst.csES0064);
                        }
                        break;
                    case TypeCode.Double:
                    case TypeCode.Decimal:
                        aRetourner = (string)Convert.ChangeType(p_valeur, typeof(string), System.Globalization.CultureInfo.InvariantCulture);
                        break;
                    case TypeCode.SByte:
                    case TypeCode.Single:
                        aRetourner = (string)Convert.ChangeType(p_valeur, typeof(string), System.Globalization.CultureInfo.InvariantCulture);
                        break;
                    case TypeCode.Int16:
                    case TypeCode.UInt16:
                    case TypeCode.Int32:
                    case TypeCode.UInt32:
                    case TypeCode.Int64:
                    case TypeCode.UInt64:
                        aRetourner = (string)Convert.ChangeType(p_valeur, typeof(string), System.Globalization.CultureInfo.InvariantCulture);
                        break;
                    default:
                        aRetourner = (string)Convert.ChangeType(p_valeur, typeof(string), System.Globalization.CultureInfo.InvariantCulture);
                        break;
                }
            }

            return claTraitement.f_Remove_semicol(aRetourner).ToString();
        }

        /// <summary>
        /// Returns null when this element has no row; otherwise it returns the values of p_Element
        /// that differ from this element, keyed by column name.
        /// </summary>
        public Histo_Difference Difference(IHistorique_Element p_Element)
        {
            Histo_Difference retour;

            retour = new Histo_Difference();

            if (!Valider())
                return null;

            return Comparer(_drItem, p_Element.ItemRow);
        }

        #endregion 

    }

    /// <summary>
    /// Collects column values keyed by column name; Add overwrites an existing key, so the last
    /// value recorded for a column wins.
    /// </summary>
    public class Histo_Difference
    {
        private Dictionary<string, object> _tabDifference;
        private Dictionary<string, object> _tabReference;

        public Dictionary<string, object> Differences
        {
            get { return _tabDifference; }
            set { _tabDifference = value; }
        }

        public Dictionary<string, object> References
        {
            get { return _tabReference; }
            set { _tabReference = value; }
        }

        public Histo_Difference()
        {
            _tabDifference = new Dictionary<string, object>();
            _tabReference = new Dictionary<string, object>();
        }

        public void Add(string p_cle, object p_value)
        {
            if (!_tabDifference.ContainsKey(p_cle))
                _tabDifference.Add(p_cle, p_value);
            else
                _tabDifference[p_cle] = p_value;
        }
    }
}
