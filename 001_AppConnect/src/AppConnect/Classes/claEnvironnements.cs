using System;
using System.Collections.Generic;
using System.Linq;
using Operations = AppConnect.Generique.Op;
namespace AppConnect.Classes
{
    public class claEnvironnements
    {
        #region Let

        private Dictionary<Int16, claEnvironnement> _colEnvironnement;
        private claAppConnect _oAppConnect;

        #endregion Let

        #region Prop

        public Dictionary<Int16, claEnvironnement> Items
        {
            get
            {
                return _colEnvironnement;
            }
        }
        public claAppConnect Application
        {
            get
            {
                return _oAppConnect;
            }
        }

        #endregion Prop

        #region Constructeur

        public claEnvironnements(claAppConnect p_AppConnect)
        {
            _colEnvironnement = new Dictionary<short, claEnvironnement>();
            _oAppConnect = p_AppConnect;
        }

        #endregion Constructeur

        #region Methodes

        /// <summary>
        /// Get/set Item
        /// </summary>
        public claEnvironnement this[short key]
        {
            get
            {
                if (_colEnvironnement.ContainsKey(key))
                {
                    return _colEnvironnement[key];
                }
                else
                {
                    return null;
                }
            }
            set
            {
                if (_colEnvironnement.ContainsKey(key))
                {
                    _colEnvironnement[key] = value;
                }
                else
                {
                    _colEnvironnement.Add(key, value);
                }
            }
        }

        /// <summary>
        /// Ajout d'un élément dans la collection
        /// </summary>
        /// <param name="p_Item"></param>
        /// <returns></returns>
        public Int16 Add(claEnvironnement p_Item)
        {
            Int16 resultat = -1;

            if (p_Item.Numero < 0)
            {
                p_Item.Numero = f_getNextNumero();
            }

            Add(p_Item.Numero, p_Item);
            p_Item.setEnvironnements(this);
            p_Item.Bag = _oAppConnect.Bag;
            return resultat;
        }

        /// <summary>
        /// Ajout d'un élément dans la collection
        /// Diffère de la méthode add car prends un numéro en paramètre
        /// Retourne false si l'index existe déjà
        /// </summary>
        /// <param name="p_Index">(INT16) Index de l'élément dans la collection</param>
        /// <param name="p_Item">(claEnvironnement) Item à ajouter</param>
        public bool Add(Int16 p_Index, claEnvironnement p_Item)
        {
            if (_colEnvironnement.ContainsKey(p_Index))
            {
                return false;
            }
            else
            {
                _colEnvironnement.Add(p_Index, p_Item);
                p_Item.setEnvironnements(this);
                p_Item.Bag = _oAppConnect.Bag;
            }
            return true;
        }

        /// <summary>
        /// Nouvel enregistrement de la collection
        /// </summary>
        /// <returns>claEnvironnement</returns>
        public claEnvironnement AddNew()
        {
            claEnvironnement _claItem = new claEnvironnement();

            _claItem.Numero = f_getNextNumero();
            _colEnvironnement.Add(_claItem.Numero, _claItem);
            _claItem.setEnvironnements(this);
            _claItem.Bag = _oAppConnect.Bag;

            return _claItem;
        }

        /// <summary>
        /// Retourne le prochain code disponible
        /// </summary>
        /// <returns></returns>
        public Int16 getNumeroSuivant()
        {
            return f_getNextNumero();
        }

        /// <summary>
        /// Efface l'élément de la collection à partir de l'index passé en paramètre
        /// </summary>
        /// <param name="p_Key">Key</param>
        public bool Remove(Int16 p_Key)
        {
            return _colEnvironnement.Remove(p_Key);
        }

        /// <summary>
        /// Efface l'élément de la collection à partir de l'item passé en paramètre
        /// </summary>
        /// <param name="p_Item"></param>
        public bool Remove(claEnvironnement p_Item)
        {
            foreach (Int16 cle in _colEnvironnement.Keys)
            {
                claEnvironnement _claEnvironnement = _colEnvironnement[cle];

                //référence identique?
                if (_claEnvironnement == p_Item)
                {
                    return (_colEnvironnement.Remove(cle));
                }
                //Valeurs identiques?
                else if (_claEnvironnement.Numero == p_Item.Numero
                    & _claEnvironnement.Libelle == p_Item.Libelle)
                {
                    return (_colEnvironnement.Remove(cle));
                }
            }
            return false;
        }

        public claEnvironnement FindByLibelle(string p_strLibelle)
        {
            claEnvironnement _objEnvironnement = null;
            foreach (claEnvironnement _objEnv in _colEnvironnement.Values)
            {
                if (_objEnv.Libelle == p_strLibelle)
                {
                    _objEnvironnement = _objEnv;
                    break;
                }
            }
            return _objEnvironnement;
        }

        public DateTime DateEnvironnement(int p_numEnv)
        {
            return DateTime.MinValue;
        }

        public void setDateEnvironnement(int p_numEnv, DateTime p_Date)
        {

        }

        /// <summary>
        /// Pose le lock sur un environnement.
        /// ATTENTION : ne fait pas encore le lock
        /// </summary>
        /// <param name="p_numEnv">Code de l'environnement trouvé lors du lock</param>
        /// <returns>booléen qui indique si l'environnement était lockable ou pas</returns>
        public bool PoseLockEnvironnement(int p_numEnv)
        {
            return false;
        }

        public bool getLockEnvironnement(int p_numEnv)
        {
            return false;
        }

        private Int16 f_getNextNumero()
        {
            Int16 _intCode = 0;
            foreach (Int16 cle in _colEnvironnement.Keys)
            {
                _intCode = Math.Max(cle, _intCode);
            }
            _intCode++;

            return _intCode;
        }
        #endregion Methodes
    }
}
