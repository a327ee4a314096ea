/*
 * Keeps the users tied to the shared claBag in a list, implementing IList by delegating to an
 * inner List. It adds lookups by login or id, loading from and saving to the SYS_USER table of a
 * dsSysUser, and a current-user pointer restricted to members of the list. Charger replaces the
 * contents with one user per row. Sauvegarder writes back only modified users, matching them to
 * rows by ID.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;


namespace ObvaLio
{
    public class claUserCollection : IList<claUser>, ICollection<claUser>, IEnumerable<claUser>, System.Collections.IEnumerable
    {
        private claBag _oBag;
        [Bindable(true), ListBindable(true)]
        private List<claUser> _oListUser;
        private claUser _oCurrentUser = null;

        public claUserCollection(claBag p_bag)
        {
            _oListUser = new List<claUser>();
            _oBag = p_bag;
        }

        public claUser Utilisateur_Courant
        {
            get => this._oCurrentUser;
            // Accepts only null or a user already in the list, otherwise it throws. Remove and
            // Clear do not reset the current user.
            set
            {
                if (value == null)
                    _oCurrentUser = null;
                else
                {
                    if (this._oListUser.Contains(value))
                    {
                        this._oCurrentUser = value;
                    }
                    else
                    {
                        throw (new Exception("Internal error : this user doesn't exist in this planning"));
                    }

                }
            }
        }

        /// <summary>
        /// The comparison is case-insensitive through ToLower; the first match wins, and null means
        /// no match.
        /// </summary>
        public claUser Find(string p_strLogin)
        {
            foreach (claUser o in this._oListUser)
            {
                if (o.Login.ToLower() == p_strLogin.ToLower())
                    return o;
            }

            return null;
        }

        public claUser Find(int p_idUser)
        {
            foreach (claUser o in this._oListUser)
            {
                if (o.Identifiant == p_idUser)
                    return o;
            }

            return null;
        }

        /// <summary>
        /// Returns false for a null dataset or any exception. The list is cleared before filling,
        /// so a failure partway leaves only the rows read so far.
        /// </summary>
        public bool Charger(dsSysUser p_dsUser)
        {
            try
            {
                if (p_dsUser == null)
                    return false;

                int i = p_dsUser.SYS_USER.Count;
                _oListUser.Clear();
                claUser oNewUser;
                foreach (dsSysUser.SYS_USERRow r in p_dsUser.SYS_USER.Rows)
                {
                    oNewUser = new claUser(this._oBag, r);
                    this._oListUser.Add(oNewUser);
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Fails on a null or empty table. It stops at the first modified user with no matching row
        /// and returns false, and users earlier in the list have already been saved by then.
        /// </summary>
        public bool Sauvegarder(dsSysUser p_dsUser)
        {
            try
            {
                if (p_dsUser == null)
                    return false;
                if (p_dsUser.SYS_USER.Count == 0)
                    return false;

                dsSysUser.SYS_USERRow r;
                foreach (claUser o in this._oListUser)
                {
                    if (o.Est_Modifier)
                    {
                        //On récupère le SYS_USER en mémoire
                        r = p_dsUser.SYS_USER.FindByID_USER(o.Identifiant);
                        if (r != null)
                        {
                            // The user's own Sauvegarder receives both its row and the whole
                            // dataset.
                            o.Sauvegarder(r, p_dsUser);
                        }
                        else
                        {
                            return false;
                        }
                        r = null;
                    }
                }
            }
            catch (Exception ex)
            {
                return false;

            }

            return true;
        }

        #region "Interface IList"
        /// <summary>
        /// No duplicate check is made, unlike the Contains guard on Utilisateur_Courant.
        /// </summary>
        public void Add(claUser p_Item)
        {
            this._oListUser.Add(p_Item);
        }

        public void Clear()
        {
            this._oListUser.Clear();
        }

        public bool Contains(claUser p_item)
        {
            return this._oListUser.Contains(p_item);
        }

        public void CopyTo(claUser[] p_Array, int p_ArrayIndex)
        {
            this._oListUser.CopyTo(p_Array, p_ArrayIndex);
        }

        public int Count
        {
            get { return this._oListUser.Count; }
        }

        public bool IsReadOnly
        {
            get { return false; }
        }

        public bool Remove(claUser p_Item)
        {
            return this._oListUser.Remove(p_Item);
        }

        
        /// <summary>
        /// Returns the inner List enumerator, so changing the collection while enumerating throws,
        /// as it does for List.
        /// </summary>
        public IEnumerator<claUser> GetEnumerator()
        {
            return ((IEnumerator<claUser>)_oListUser.GetEnumerator());
        }

        public int IndexOf(claUser p_Item)
        {
            return this._oListUser.IndexOf(p_Item);
        }

        public void Insert(int p_Index, claUser p_Item)
        {
            this._oListUser.Insert(p_Index, p_Item);
        }

        public claUser this[int p_Item]
        {
            get { return this._oListUser[p_Item]; }
            set { this._oListUser[p_Item] = value; }
        }

        public void RemoveAt(int p_Index)
        {
            this._oListUser.RemoveAt(p_Index);
        }
        private System.Collections.IEnumerator GetEnumerator1()
        {
            return ((System.Collections.IEnumerator)_oListUser.GetEnumerator());
        }

        /// <summary>
        /// The non-generic enumerator, also taken from the inner list.
        /// </summary>
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator1();
        }
        #endregion
    }
}
