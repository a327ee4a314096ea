/*
 * Builds, for a date range, per-need resource quantities keyed by date and slot start, using the
 * tables produced by a claAppCalculBesoinsDisponibilites object. Initialiser stores the context,
 * fills in default dates and creates the calculator and empty collections, so it must run before
 * LancerCalcul. LancerCalcul runs the calculator, fills the date-to-slot map from its Creneaux
 * table, and then walks the DtBesoins rows to build the claBesoins list exposed by
 * ListeBesoinsCalcules. Progress text and percentages are shown through the bag's Progression
 * object during each pass.
 */
using System;
using System.Collections.Generic;
using System.Data;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    [System.Reflection.Obfuscation(Exclude = true, ApplyToMembers = false)]
    public abstract class claAppGestionStatistique
    {
        protected eTypeFiltreBesoins _eTypeFiltre;
        protected ClaAppPlanning _oPlanning;
        protected claBag _oBag;
        protected DateTime _dteDateDeb;
        protected DateTime _dteDateFin;
        protected eTypeInterval _eInterval;
        protected List<claAppGestionBesoin> _lstSelectionBesoins;
        /// <summary>
        /// Stays null until Initialiser runs; filled only by f_calcul_besoinsRessources.
        /// </summary>
        private List<claBesoins> _lstBesoinsCalcules;
        public List<claBesoins> ListeBesoinsCalcules
        {
            get { return _lstBesoinsCalcules; }
        }
        /// <summary>
        /// Maps each date to its distinct "De" slot-start values, in ascending order because the
        /// source rows are read sorted by Date then De.
        /// </summary>
        protected Dictionary<DateTime, List<int>> _colDateCreneau;

        protected claAppCalculBesoinsDisponibilites _oClaCalcul;

        public claAppGestionStatistique() { }

        /// <summary>
        /// Assigns every field and builds the calculator before checking for a null bag or
        /// planning, so a false return still leaves the object partly set up. Example: a start date
        /// of 1 Jan 1900 becomes today, and an end date of 1 Jan 1900 becomes today plus 30 days.
        /// </summary>
        public virtual Boolean Initialiser(claBag p_oBag, ClaAppPlanning p_oPlanning, DateTime p_dteDateDeb, DateTime p_dteDateFin, eTypeInterval p_eInterval, List<claAppGestionBesoin> p_lstSelectionBesoins)
        {
            this._oBag = p_oBag;
            this._oPlanning = p_oPlanning;
            this._dteDateDeb = p_dteDateDeb;
            this._dteDateFin = p_dteDateFin;
            this._eInterval = p_eInterval;
            this._lstSelectionBesoins = p_lstSelectionBesoins;
            this._colDateCreneau = null;

            // The calculator receives the bag and planning exactly as passed, even when one of
            // them is null.
            this._oClaCalcul = new claAppCalculBesoinsDisponibilites(_oBag, _oPlanning);
            this._lstBesoinsCalcules = new List<claBesoins>();

            this._colDateCreneau = new Dictionary<DateTime, List<int>>();

            // Gérer les valeurs par défaut
            if (_dteDateDeb == DateTime.MinValue || _dteDateDeb.Year == 1900)
            {
                this._dteDateDeb = DateTime.Today;
            }
            if (_dteDateFin == DateTime.MinValue || _dteDateFin.Year == 1900)
            {
                this._dteDateFin = DateTime.Today.AddDays(30);
            }
            // A Creneau interval is replaced by Heure before the calculator ever sees it.
            if (_eInterval == eTypeInterval.Creneau)
            {
                this._eInterval = eTypeInterval.Heure;
            }

            if (this._oBag == null | this._oPlanning == null)
            {
                return false;
            }
            return true;
        }
        
        /// <summary>
        /// Any exception is written to the journal as its stack trace and is not rethrown, so
        /// callers cannot tell a failed run from an empty one. The finally block stops the progress
        /// display on every path.
        /// </summary>
        protected void LancerCalcul()
        {
            try
            {
                // The selection list is passed by ref, so the calculator may replace the list this
                // object holds.
                if (_oClaCalcul.Lancer_Calcul(_dteDateDeb, _dteDateFin, _eInterval, ref _lstSelectionBesoins))
                {
                    // Returns false after showing a message when there are no slots; the need
                    // calculation is then skipped.
                    if (f_remplir_collection_date_creneau())
                    {
                        _oBag.Progression.Titre = _oBag.Local.GetText(Asy.Id_Res, "_#1865", "Calcul des besoins en cours");
                        _oBag.Progression.EtatText = _oBag.Local.GetText(Asy.Id_Res, "_#0043", "Etat");
                        _oBag.Progression.AfficherBoutonAnnuler = false;
                        _oBag.Progression.Start();

                        f_calcul_besoinsRessources();

                        _oBag.Progression.Stop();
                    }
                }
                _oBag.Progression.Stop();
            }
            catch (Exception exc)
            {
                _oBag.AjouterJournalEtTrace(exc.StackTrace);
            }
            finally
            {
                _oBag.Progression.Stop();
            }
        }

        /// <summary>
        /// Rows are grouped by comparing each Id_Besoin only with the previous row's, so grouping
        /// relies on rows of one need being contiguous. Example: ids 5, 5, 7, 5 produce three
        /// claBesoins entries, two of them for need 5.
        /// </summary>
        private void f_calcul_besoinsRessources()
        {
            claBesoins w_objBesoin = null;
            claRessource w_objRessource = null;

            Int32 w_intIndex = 0;

            foreach (DataRow dr in _oClaCalcul.DtBesoins.Rows)
            {
                w_intIndex++;

                // Percentage is index times 100 over the row count. Example: row 3 of 8 gives
                // 37.5, which Math.Round's default to-even rounding turns into 38.
                _oBag.Progression.ModifierProgression1((Int16)Math.Round((Double)(w_intIndex * 100) / _oClaCalcul.DtBesoins.Rows.Count), _oBag.Local.GetText(Asy.Id_Res, "#0000", $"Calcul pour le besoin {dr["Lib_Besoin"]}"));

                // Key is the row's date plus slot start; the same key identifies the slot in every
                // resource's PlageBesoins.
                Tuple<DateTime, Int32> w_objKey = new Tuple<DateTime, int>((DateTime)dr["Date"], (Int32)dr["De"]);

                if (w_objBesoin == null || w_objBesoin.IdBesoin != (Int32)dr["Id_Besoin"])
                {
                    List<claRessource> w_lstRessource = new List<claRessource>();
                    w_objRessource = new claRessource()
                    {
                        IdRessource = dr["Code_Ressource"].ToString(),
                        Libelle = dr["Lib_Ressource"].ToString()
                    };
                    w_objRessource.PlageBesoins.Add(w_objKey, (Double)dr["Qte"]);
                    w_lstRessource.Add(w_objRessource);
                    
                    claAppGestionBesoin w_objBesoinApp = new claAppGestionBesoin(_oBag, _oPlanning);
                    // The instance built on the previous line is replaced through the out
                    // parameter; only Couleur and Ordre are read from the result.
                    claAppGestionBesoin.Factory(_oPlanning, (Int32)dr["Id_Besoin"], out w_objBesoinApp, true);

                    w_objBesoin = new claBesoins()
                    {
                        IdBesoin = (Int32)dr["Id_Besoin"],
                        Libelle = dr["Lib_Besoin"].ToString(),
                        Couleur = w_objBesoinApp.Couleur,
                        Ordre = w_objBesoinApp.Ordre,
                        ListeRessource = w_lstRessource
                    };
                    _lstBesoinsCalcules.Add(w_objBesoin);
                }
                else
                {
                    // Linear search for the row's resource within the current need. When the key
                    // already exists, the later row's quantity overwrites the earlier one.
                    Boolean w_blnFound = false;
                    foreach (claRessource w_objRes in w_objBesoin.ListeRessource)
                    {
                        if (w_objRes.IdRessource == dr["Code_Ressource"].ToString())
                        {
                            if (w_objRes.PlageBesoins.ContainsKey(w_objKey))
                            {
                                w_objRes.PlageBesoins[w_objKey] = (Double)dr["Qte"];
                            }
                            else
                            {
                                w_objRes.PlageBesoins.Add(w_objKey, (Double)dr["Qte"]);
                            }
                            w_blnFound = true;
                            break;
                        }
                    }

                    if (!w_blnFound)
                    {
                        w_objRessource = new claRessource()
                        {
                            IdRessource = dr["Code_Ressource"].ToString(),
                            Libelle = dr["Lib_Ressource"].ToString()
                        };
                        w_objRessource.PlageBesoins.Add(w_objKey, (Double)dr["Qte"]);
                        w_objBesoin.ListeRessource.Add(w_objRessource);
                    }
                }
            }
        }

        /// <summary>
        /// For one secondary resource, reads the Totaux_Ressources rows whose ID_RS matches and
        /// creates or reuses a claDisponibiliteBesoins per date and slot key. For each column
        /// matching Id_Besoin_&lt;n&gt;_Affectes with a positive value, it records the rounded
        /// count under need n. The progress denominator is the whole table's row count, not the
        /// filtered rows.
        /// </summary>
        private void f_ListerDisposAffectationBesoins(ref List<claBesoinAffecte> p_lstClaBesAffecte, ref claResSec p_claResSec)
        {
            claBesoinAffecte w_objBesAffecte = null;

            Int32 w_intIndex = 0;
            foreach (DataRow w_drRowRS in _oClaCalcul.Totaux_Ressources.Select("ID_RS = " + p_claResSec.IdResSec.ToString()))
            {
                w_intIndex++;

                _oBag.Progression.ModifierProgression1((Int16)Math.Round((Double)(w_intIndex * 100) / _oClaCalcul.Totaux_Ressources.Rows.Count), _oBag.Local.GetText(Asy.Id_Res, "#0000", "Tri des affectations des besoins pour les ressources"));

                Tuple<DateTime, Int32> w_objKey = new Tuple<DateTime, int>((DateTime)w_drRowRS["Date"], (Int32)w_drRowRS["De"]);

                if (!p_claResSec.CollectionDispoBesoin.ContainsKey(w_objKey))
                {
                    p_claResSec.CollectionDispoBesoin.Add(w_objKey, new claDisponibiliteBesoins());
                }

                claDisponibiliteBesoins w_objNewDispoBesoin = p_claResSec.CollectionDispoBesoin[w_objKey];
                
                Int32 w_intCurId = 0;
                foreach (DataColumn col in _oClaCalcul.Totaux_Ressources.Columns)
                {
                    // Example: column Id_Besoin_12_Affectes splits on '_' into Id, Besoin, 12,
                    // Affectes, so index 2 gives the id 12 and index 3 must equal "Affectes".
                    // DBNull cells are skipped before any cast.
                    if (col.ColumnName.Contains("Id_Besoin") && System.Text.RegularExpressions.Regex.IsMatch(col.ColumnName, @"^Id_Besoin_\d") && !(w_drRowRS[col.ColumnName] is DBNull))
                    {
                        if (Int32.TryParse(col.ColumnName.Split('_').GetValue(2).ToString(), out w_intCurId))
                        {
                            if (col.ColumnName.Split('_').GetValue(3).ToString() == "Affectes")
                            {
                                if ((Double)w_drRowRS[col.ColumnName] > 0)
                                {
                                    w_objBesAffecte = w_objNewDispoBesoin.ListeBesoinsAffectes.Find(x => x.ID == w_intCurId);
                                    if (w_objBesAffecte == null)
                                    {
                                        w_objBesAffecte = new claBesoinAffecte
                                        {
                                            ID = w_intCurId,
                                            Ordre = p_claResSec.Ordre,
                                            Libelle = ""
                                        };
                                        w_objNewDispoBesoin.ListeBesoinsAffectes.Add(w_objBesAffecte);
                                    }
                                    // Overwrites any earlier count for this need and key. Example:
                                    // 2.5 rounds to even, giving 2.
                                    w_objBesAffecte.Affecte = (Int32)Math.Round((Double)w_drRowRS[col.ColumnName]);
                                }
                            }
                        }
                    }
                }

                // Solde and Disponible are cast straight to Int32, so these columns must hold
                // Int32 values in every row read.
                w_objNewDispoBesoin.Solde = (Int32)w_drRowRS["Solde"];
                w_objNewDispoBesoin.Disponibilite = (Int32)w_drRowRS["Disponible"];
            }
        }

        /// <summary>
        /// Shows an information box and returns false when the calculator found no slots. Otherwise
        /// it adds each date's slot starts to the map, skipping duplicates.
        /// </summary>
        private Boolean f_remplir_collection_date_creneau()
        {
            if (_oClaCalcul.Creneaux.Rows.Count == 0)
            {
                System.Windows.Forms.MessageBox.Show(_oBag.Local.GetText(Asy.Id_Res, "_#1866", "Il n'y a pas de besoin dans cette période."), "ObvaLio 4", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                return false;
            }

            // An empty filter selects all rows, and the sort string orders them by Date then De.
            foreach (DataRow dr in _oClaCalcul.Creneaux.Select("", "Date, De"))
            {
                if (_colDateCreneau.ContainsKey((DateTime)dr["Date"]))
                {
                    if (!_colDateCreneau[(DateTime)dr["Date"]].Contains((Int32)dr["De"]))
                    {
                        _colDateCreneau[(DateTime)dr["Date"]].Add((Int32)dr["De"]);
                    }
                }
                else
                {
                    _colDateCreneau.Add((DateTime)dr["Date"], new List<int>() { (Int32)dr["De"] });
                }
            }
            return true;
        }
         
    }
}
