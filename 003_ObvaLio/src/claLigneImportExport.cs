/*
 * Holds one semicolon-separated line of an import/export file as columns keyed by position. Parse
 * splits a source line into columns starting at key 0, and Add and set_Item place values at chosen
 * keys. ToString joins the columns back into a line that ends with a newline. Reading a missing
 * key through get_Item throws.
 */
namespace ObvaLio
{
    public class claLigneImportExport : System.IDisposable
    {
        private System.Collections.Generic.SortedList<int, string> _oTabColonnes;

        private bool disposedValue;

        public claLigneImportExport(int p_intNbColonnes)
        {
            this._oTabColonnes = new System.Collections.Generic.SortedList<int, string>(p_intNbColonnes + 1);
        }

        public string get_Item(int w_intCpt)
        {
            return this._oTabColonnes[w_intCpt];
        }

        public void set_Item(int w_intCpt, string value)
        {
            this._oTabColonnes[w_intCpt] = value;
        }

        /// <summary>
        /// Permet d'extraire le contenu d'une ligne d'un fichier de sauvegarde et de le placer dans le sortedList
        /// </summary>
        /// <param name="p_strSource"></param>
        public bool Parse(string p_strSource)
        {
            // Split always returns at least one element, so an empty source gives a single empty
            // first column, which is rejected below.
            string[] w_tabColonne = p_strSource.Split(new[] { ';' });
            int w_intId = 0;

            try
            {
                foreach (string w_strColonne in w_tabColonne)
                {
                    if (w_intId == 0 && w_strColonne == "TITLE")
                    {
                        return false;
                    }
                    // Only the first column is tested, and this happens before anything is added,
                    // so a rejected line leaves the list unchanged.
                    if (w_intId == 0 && w_strColonne != "TASK" && w_strColonne != "LINK" && w_strColonne != "ENT" && w_strColonne != "ELT")
                    {
                        return false;
                    }
                    this._oTabColonnes.Add(w_intId, w_strColonne);
                    w_intId++;
                }
            }
            catch
            {
                // Add throws when a key already exists, for example when Parse runs twice on one
                // instance, and any columns added before that remain in the list.
                return false;
            }
            return true;
        }

        /// <summary>
        /// Permet de créer une chaine sous le format CSV à partir du sorted list
        /// </summary>
        /// <returns></returns>
        public new string ToString()
        {
            string w_strListeColonne = string.Empty;

            System.Text.StringBuilder ouTemp = new System.Text.StringBuilder();

            //vérifie si la colonne 0 est présente
            if (this._oTabColonnes.ContainsKey(0))
            {
                // With key 0 present, the keys must run from 0 to Count-1; without it, they must
                // run from 1 to Count. For example, keys 1, 2, 3 give a from 1 to 3. A gap throws
                // KeyNotFoundException, and every value, including the last, is followed by ';'.
                for (int a = 0, loopTo = this._oTabColonnes.Count - 1; a <= loopTo; a++)
                    ouTemp.Append(this._oTabColonnes[a]).Append(";");
            }
            else
            {
                for (int a = 1, loopTo1 = this._oTabColonnes.Count; a <= loopTo1; a++)
                    ouTemp.Append(this._oTabColonnes[a]).Append(";");
            }

            ouTemp.Append(System.Environment.NewLine);

            return ouTemp.ToString();
        }

        public bool Add(int w_intColonne, string w_strValeur)
        {
            try
            {
                this._oTabColonnes.Add(w_intColonne, w_strValeur);
            }
            catch
            {
                // Returns false instead of throwing when the column key is already present.
                return false;
            }
            return true;
        }

        // IDisposable
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposedValue)
            {
            }

            this.disposedValue = true;
        }

        public void Dispose()
        {
            this.Dispose(true);
            System.GC.SuppressFinalize(this);
        }
    }
}
