using System;
using System.Collections.Generic;
using System.Collections;
using System.Text.RegularExpressions;
using System.Linq;
using CalreVo.Controls;
using System.Windows.Forms;
namespace AppConnect.Generique
{
    public enum Op
    {
        /// <summary>
        /// Check if the values are equals.
        /// </summary>
        Equals,
        /// <summary>
        /// Check if the values Not equals.
        /// </summary>
        NotEquals,
        /// <summary>
        /// Check if the values are equals or null.
        /// </summary>
        EqualsOrNull,
        /// <summary>
        /// Check if the values are equals and not null.
        /// </summary>
        EqualsAndNotNull,
        /// <summary>
        /// Check if the property value is greater than the passed in value.
        /// </summary>
        GreaterThan,
        /// <summary>
        /// Check if the property value is greater than or equal to the passed in value.
        /// </summary>
        GreaterThanOrEqual,
        /// <summary>
        /// Check if the property value is less than the passed in value.
        /// </summary>
        LessThan,
        /// <summary>
        /// Check if the property value is less than or equal to the passed in value.
        /// </summary>
        LessThanOrEqual,
        /// <summary>
        /// Check if the string value contains the passed in value.
        /// </summary>
        Contains,
        /// <summary>
        /// Check if the enumerable value is in the passed in list of values.
        /// </summary>
        In,
        /// <summary>
        /// Check if the enumerable value is NOT in the passed in list of values.
        /// </summary>
        NotIn,
        /// <summary>
        /// Check if the string value starts with the passed in value.
        /// </summary>
        StartsWith,
        /// <summary>
        /// Check if the string value does not start with the passed in value.
        /// </summary>
        NotStartsWith,
        /// <summary>
        /// Check if the string value ends with the passed in value.
        /// </summary>
        EndsWith,
        /// <summary>
        /// Check if the string value does not end with the passed in value.
        /// </summary>
        NotEndsWith,
        /// <summary>
        /// Check if the string value is not contains the passed in value.
        /// </summary>
        NotContains,
        /// <summary>
        /// check if the string value is like .
        /// </summary>
        Like,
        NotLike
    }

    public class Filter
    {
        public string PropertyName { get; set; }
        public Op Operation { get; set; }
        public object Value { get; set; }


        /// <summary>
        /// On récupère le filtre dans la ligne de la grille
        /// </summary>
        /// <param name="p_strNomColonne">nom du filtre</param>
        /// <param name="p_strFiltre">valeur du filtre</param>
        /// <param name="p_typDonnee">type de la colonne du filtre</param>
        /// <returns>filtre créé</returns>
        public static List<Filter> getFilters(string p_strNomColonne, string p_strFiltre, eTextBoxColumnType p_typDonnee)
        {
            List<Filter> _lstReturn = new List<Filter>();
            string[] _strTemplist;
            Filter _objFilterToExec = null;
            object _objValMin;
            object _objValMax;
            bool _bToAdd = !p_strFiltre.Contains("..") && !p_strFiltre.Contains("--"); // min..max ou min--max : filtres de bornes plus bas
            _strTemplist = p_strFiltre.Split(';');
            if (_strTemplist.Length > 1) // cas du filtre déroulant geré de base dans la grille avec les valeurs séparée par ;
            {
                _objFilterToExec = new Filter();
                _objFilterToExec.Operation = Op.In;
                _objFilterToExec.PropertyName = p_strNomColonne;
                Type _typData = ToType(p_typDonnee);
                // on créé la liste en fonction du type de valeur contenu dans la colonne
                IList _lstTemp = Generique.Extensions.createList(_typData);
                foreach (string _strElement in _strTemplist)
                {
                    try
                    {
                        object _objTempVal = Convert.ChangeType(_strElement, _typData);
                        _lstTemp.Add(_objTempVal);
                    }
                    catch (Exception)
                    {

                        
                    }
                }
                _objFilterToExec.Value = _lstTemp;
                _lstReturn.Add(_objFilterToExec);
            }
            else // sinon on détermine dans la valeur quel est le opérateur
            {
                Regex _regex = new Regex(@"([<>=!]*)(.*)");
                Match _match = _regex.Match(p_strFiltre);
                _objFilterToExec = new Filter();
                _objFilterToExec.PropertyName = p_strNomColonne;

                try
                {
                    _objFilterToExec.Value = Convert.ChangeType(_match.Groups[2].Value, ToType(p_typDonnee));
                    if (_bToAdd)
                    {
                        _lstReturn.Add(_objFilterToExec);
                    }
                }
                catch (Exception)
                {

                   
                }
                
                

                if (_bToAdd && _match.Success && _match.Groups.Count == 3)
                {
                    switch (_match.Groups[1].Value)
                    {
                        case ">":
                            _objFilterToExec.Operation = Op.GreaterThan;
                            break;
                        case ">=":
                            _objFilterToExec.Operation = Op.GreaterThanOrEqual;
                            if (p_typDonnee == eTextBoxColumnType.String || p_typDonnee == eTextBoxColumnType.Text)
                                _objFilterToExec.Operation = Op.StartsWith;
                            break;
                        case "<":
                            _objFilterToExec.Operation = Op.LessThan;
                            break;
                        case "<=":
                            _objFilterToExec.Operation = Op.LessThanOrEqual;
                            break;
                        case "=":
                            _objFilterToExec.Operation = Op.Equals;
                            break;
                        case "<>":
                        case "!=":
                        case "=!":
                            _objFilterToExec.Operation = Op.NotEquals;
                            if (p_typDonnee == eTextBoxColumnType.String || p_typDonnee == eTextBoxColumnType.Text)
                            {
                                _bToAdd = false;
                                _objFilterToExec.Operation = Op.NotEquals;
                            }
                        
                            break;
                        default:
                            _objFilterToExec.Operation = Op.Equals;
                            if (_match.Value.Contains("%") || _match.Value.Contains("?") || _match.Value.Contains("*"))
                            {
                                _objFilterToExec.Operation = Op.Like;
                                _objFilterToExec.Value = _match.Value.Replace("*", "%");
                            }
                            // Cas ou on a directement le filtre sans opérateur pour les champs de type texte ou nombre (on met donc LIKE xxx et on autorise %)
                            else if (p_typDonnee == eTextBoxColumnType.Text && !_objFilterToExec.Value.ToString().StartsWith("0"))
                            {
                                _objFilterToExec.Operation = Op.Like;
                                _objFilterToExec.Value = _objFilterToExec.Value + "%";
                            }
                            break;
                    }
                }
                else if (p_strFiltre.Contains(".."))
                {
                    if (getValeursBornes(p_strFiltre, ToType(p_typDonnee), "..", out _objValMin, out _objValMax))
                    {
                        // on créé le premier filtre > min
                        _objFilterToExec = new Filter();
                        _objFilterToExec.Operation = Op.GreaterThan;
                        _objFilterToExec.PropertyName = p_strNomColonne;
                        _objFilterToExec.Value = _objValMin;
                        _lstReturn.Add(_objFilterToExec);
                        // on créé le deuxième filtre < max
                        _objFilterToExec = new Filter();
                        _objFilterToExec.Operation = Op.LessThan;
                        _objFilterToExec.PropertyName = p_strNomColonne;
                        _objFilterToExec.Value = _objValMax;
                        _lstReturn.Add(_objFilterToExec);
                    }
                }
                else if (p_strFiltre.Contains("--"))
                {
                    if (getValeursBornes(p_strFiltre, ToType(p_typDonnee), "--", out _objValMin, out _objValMax))
                    {
                        // on créé le premier filtre >= min
                        _objFilterToExec = new Filter();
                        _objFilterToExec.Operation = Op.GreaterThanOrEqual;
                        _objFilterToExec.PropertyName = p_strNomColonne;
                        _objFilterToExec.Value = _objValMin;
                        _lstReturn.Add(_objFilterToExec);
                        // on créé le deuxième filtre <= max
                        _objFilterToExec = new Filter();
                        _objFilterToExec.Operation = Op.LessThanOrEqual;
                        _objFilterToExec.PropertyName = p_strNomColonne;
                        _objFilterToExec.Value = _objValMax;
                        _lstReturn.Add(_objFilterToExec);
                    }
                    
                }

            }

            return _lstReturn;
        }

        /// <summary>
        /// permet de recuperer les valeurs max & Min d'une bornes de recherche
        /// </summary>
        /// <param name="p_strFiltre">filtre de lagrille</param>
        /// <param name="p_typDonnee">type de la donnée</param>
        /// <param name="p_strSeparateur">.. ou --</param>
        /// <param name="p_oValeurMin">valeur inférieur</param>
        /// <param name="p_oValeurMax">valeur supérieure</param>
        public static bool getValeursBornes(string p_strFiltre, Type p_typDonnee, string p_strSeparateur, out object p_oValeurMin, out object p_oValeurMax)
        {
            string _strValMin = string.Empty;
            string _strValMax = string.Empty;
            p_oValeurMin = null;
            p_oValeurMax = null;
            int _iPos = p_strFiltre.IndexOf(p_strSeparateur);
            if (_iPos >= 0)
            {
                _strValMin = p_strFiltre.Substring(0, _iPos);
                _strValMax = p_strFiltre.Substring(_iPos + p_strSeparateur.Length);
                try
                {
                    p_oValeurMin = Convert.ChangeType(_strValMin, p_typDonnee);
                    p_oValeurMax = Convert.ChangeType(_strValMax, p_typDonnee);
                }
                catch (Exception)
                {
                    return false;
                }            
            }
            return true;
        }

        /// <summary>
        /// convertit le type de la grille dans sa version C#
        /// </summary>
        public static Type ToType(eTextBoxColumnType code)
        {
            switch (code)
            {
                case eTextBoxColumnType.Boolean:
                    return (typeof(Boolean));
                case eTextBoxColumnType.Integer:
                    return (typeof(long));
                case eTextBoxColumnType.Decimal:
                    return (typeof(Decimal));
                case eTextBoxColumnType.Date:
                case eTextBoxColumnType.DateTime:
                    return (typeof(DateTime));
                case eTextBoxColumnType.String:
                case eTextBoxColumnType.Text:
                    return (typeof(string));
                case eTextBoxColumnType.TimeSpan:
                    return (typeof(TimeSpan));
                default:
                    return (typeof(string));
            }
        }

        /// <summary>
        /// récupère l'ensemble des filtres saisis dans la barre de filtre de la grille
        /// </summary>
        /// <param name="p_DataGridFilter">barre de filtre de la grille</param>
        /// <returns>liste des filtres créés</returns>
        public static List<Filter> getFilterGrid(VSDataGridViewFilterBar p_DataGridFilter)
        {
            string _strFiltreLigne = string.Empty;
            List<Filter> _lstReturn = new List<Filter>();
            if (p_DataGridFilter.DataGridView != null)
            {
                for (int i = 0; i < p_DataGridFilter.Filters.Count; i++)
                {
                    _strFiltreLigne = p_DataGridFilter.Filters[i];
                    if (!string.IsNullOrWhiteSpace(_strFiltreLigne))
                    {
                        VSDataGridViewColumn _colFiltre = (VSDataGridViewColumn)p_DataGridFilter.DataGridView.Columns.Columns[i];
                        //on tranforme la valeur textuel en valeur reconnaissable avant le getFilters
                        if (_colFiltre.ColumnType == eTextBoxColumnType.Boolean)
                            _strFiltreLigne = f_Convertir_TextetoBooleen(_strFiltreLigne);

                        _lstReturn.AddRange(Filter.getFilters(p_DataGridFilter.DataGridView.Columns.Columns[i].DataPropertyName, _strFiltreLigne, _colFiltre.ColumnType));
                    }
                }
            }

            return _lstReturn;
        }

        /// <summary>
        /// Permet de convertir un texte en un true ou false  déclencée uniquement si la colonnes est de type Bool
        /// </summary>
        public static string f_Convertir_TextetoBooleen(string p_strValeur)
        {
            string _strValeur = "False";
            p_strValeur = p_strValeur.ToUpperInvariant();
            if (p_strValeur == "O"
                || p_strValeur == "OUI"
                || p_strValeur == "VRAI"
                || p_strValeur == "TRUE"
                || p_strValeur == "T")
            {
                _strValeur = "True";
            }
            return _strValeur;
        }
    }

}
