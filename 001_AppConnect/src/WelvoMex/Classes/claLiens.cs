/*
 * Holds a list of task links with no duplicates as claLienElement defines them. Ajouter returns
 * false instead of adding a link already present. Supprimer and Contient find entries through
 * f_FindIndex, which tests reference identity first and then that equality.
 */
using System;
using System.Collections.Generic;


namespace WelvoMex.Classes
{
    public class claLiens
    {
        List<claLienElement> _lstLiens;
        /// <summary>
        /// Exposes the live list, so items added through it bypass the duplicate check in Ajouter.
        /// </summary>
        public List<claLienElement> Items
        {
            get
            {
                return this._lstLiens;
            }
        }

        public claLiens()
        {
            this._lstLiens = new List<claLienElement>();
        }

        public bool Ajouter(claLienElement p_Lien)
        {
            if (this._lstLiens.Contains(p_Lien))
                return false;

            this._lstLiens.Add(p_Lien);
            return true;
        }

        public bool Ajouter(string p_strIDsrc, string p_strIDdest, eTypeLien p_TypeLien, int p_intDuree)
        {
            claLienElement NouveauLien = new claLienElement(p_strIDsrc, p_strIDdest, p_TypeLien, p_intDuree);
            return this.Ajouter(NouveauLien);
        }

        public bool Supprimer(string p_strIDsrc, string p_strIDdest, eTypeLien p_TypeLien)
        {
            int idx = 0;
            // The probe's duration of 0 has no effect because equality ignores duration; only the
            // first matching link is removed.
            claLienElement tmp = new claLienElement(p_strIDsrc, p_strIDdest, p_TypeLien, 0);
            idx = this.f_FindIndex(tmp);

            if (idx != -1) this._lstLiens.RemoveAt(idx);
            else
                return false;

            return true;
        }

        public bool Contient(claLienElement p_Lien)
        {
            return (this.f_FindIndex(p_Lien) != -1);
        }

        private int f_FindIndex(claLienElement p_Lien)
        {
            int idx = -1;
            for (int i = 0; i < this._lstLiens.Count; i++)
            {
                if (this._lstLiens[i] == p_Lien
                    || (this._lstLiens[i] != null && p_Lien != null && ((IEquatable<claLienElement>)this._lstLiens[i]).Equals(p_Lien)))
                {
                    idx = i;
                    break;
                }
            }
            return idx;
        }
    }
}
