/*
 * Exports calculated needs ("besoins") and resource availability to an .xlsx workbook in the temp
 * folder, then opens it with the associated program. Initialiser runs the base initialisation,
 * reads the XLSX format data and creates the claExportExcelXlsx writer and a timestamped file
 * name. Run then calls f_Excel, which runs the inherited calculation and goes through Ouvrir,
 * Ecrire (three sheets), Sauvegarder and Fermer in that order. Each sheet writer first rebuilds
 * the shared _colColonnesDates map from (date, slot) keys to sheet columns. Every later helper on
 * that sheet places and colours values by looking keys up in that map, so a helper is only correct
 * right after its own sheet's header has been written. Progress, logging and localized texts go
 * through the inherited _oBag, and errors the user should see are raised through MsgEvent.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using ClosedXML.Excel;
using ObvaLio.AppLayer;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// Classe de gestion des statistiques Excel,
    /// Hérite de la classe claAppGestionStatistique
    /// </summary>
    public class claAppGestionStatistiqueExcel : claAppGestionStatistique, IStatistiques, IDisposable
    {

        #region attributs
        /// <summary>
        /// Identity values exposed through CodeClasse, NomClasse and OrdreClasse. The constructor
        /// sets the order to 1 and Initialiser sets it to 0, so OrdreClasse reads differently
        /// before and after Initialiser.
        /// </summary>
        private Guid _guiCodeClasse;
        private string _strNomClasse;
        private int _intOrdre;
        /// <summary>
        /// Filled from the XLSX entry of eTypeExportFichier in Initialiser. _strExtensionExcel
        /// becomes the suffix of _filename in f_localiser, which is why Initialiser sets these
        /// fields before it calls f_localiser.
        /// </summary>
        private string _strExtensionExcel;
        private string _strDescriptionExcel;
        private string _strLocalisationExcel;

        private SaveFileDialog _SaveFileDialog;

        /// <summary>
        /// Bare file name with no folder, built once per Initialiser call. Ouvrir creates the
        /// workbook under this name in the temp folder, and Sauvegarder launches Path.GetTempPath()
        /// + _filename, so both steps must agree on the same folder.
        /// </summary>
        private string _filename;

        #endregion attributs

        public Guid CodeClasse { get { return _guiCodeClasse; } }
        public string NomClasse { get { return _strNomClasse; } }
        public int OrdreClasse { get { return _intOrdre; } }

        /// <summary>
        /// Numbers of the resources already written on the hourly-needs sheet. Nothing in this
        /// class clears the list, so it lasts for the object's lifetime. A resource met again under
        /// a later need, or in a later export by the same instance, is labelled as a remainder
        /// rather than as availability.
        /// </summary>
        private List<int> _lstRessourceAffichees = new List<int>();
        private bool disposedValue;

        /// <summary>
        /// Pair of start and end rows handed to GroupeLignes. FinLigne is 0 until a caller sets it.
        /// </summary>
        internal class Groupe
        {
            private int _intDebutLigne;
            private int _intFinLigne;

            public int DebutLigne
            {
                get { return _intDebutLigne; }
                set { _intDebutLigne = value; }
            }
            public int FinLigne
            {
                get { return _intFinLigne; }
                set { _intFinLigne = value; }
            }
        }

        private List<List<int>> _lstGroupRows5 = new List<List<int>>();
        /// <summary>
        /// Maps a (day, slot) key to the column of that slot on the current sheet. The daily sheet
        /// keys every day with slot 0 and gives it one column. The hourly sheets key each slot by
        /// its value in minutes and give it one column. Each sheet header clears and refills the
        /// map. The day-border loops rely on keys coming out grouped by day, in the order they were
        /// added.
        /// </summary>
        private Dictionary<Tuple<DateTime, int>, int> _colColonnesDates;
        /// <summary>
        /// Workbook writer shared by every write path. Initialiser sets it to null and f_localiser
        /// replaces it right away, so Ouvrir, Ecrire and the sheet writers all need Initialiser to
        /// have run first.
        /// </summary>
        private claExportExcelXlsx _claExcel;
        private Exception _exception;

        /// <summary>
        /// Raised for errors the user should see, carrying a localized text, buttons and icon.
        /// Every call uses ?. so nothing happens when no handler is attached.
        /// </summary>
        public event IStatistiques.MsgEventEventHandler MsgEvent;

        /// <summary>
        /// p_oBag is not stored here, and _oBag is not assigned in this class. Everything that
        /// reads _oBag or _claExcel therefore needs Initialiser to have run after construction.
        /// </summary>
        public claAppGestionStatistiqueExcel(claBag p_oBag)
        {
            _guiCodeClasse = new Guid("834D5975-8B3B-440C-981B-9D48153F54A5");
            _strNomClasse = "Excel";
            _intOrdre = 1;
            _exception = null ;
        }

        /// <summary>
        /// _niveau1, _niveau3 and _niveau5 hold the localized names of the three sheets that Ecrire
        /// selects or adds; f_localiser fills them.
        /// </summary>
        private string _niveau1;
        private string _niveau2;
        private string _niveau3;
        private string _niveau4;
        private string _niveau5;
        private decimal _decLargeurColonne;

        private void f_localiser()
        {
            // The output name is the localized export label, a timestamp from DateTimeTools, a dot
            // and _strExtensionExcel. Ouvrir deletes temp files whose path contains that same
            // label, so the label links the cleanup to the naming.
            _filename = _oBag.Local.GetText(Asy.Id_Res, "_#1867","Export des besoins") + DateTimeTools.NowToFileNameString() + "." + _strExtensionExcel;
            _claExcel = new claExportExcelXlsx();

            _niveau1 = _oBag.Local.GetText(Asy.Id_Res, "_#1868", "Besoins journaliers");
            _niveau3 = _oBag.Local.GetText(Asy.Id_Res, "_#1869", "Besoins horaires");
            _niveau5 = _oBag.Local.GetText(Asy.Id_Res, "_#1870", "Ressources horaires");
        }

        /// <summary>
        /// Lance la génération du fichier Excel
        ///  avec les Besoins selectionnés
        /// </summary>
        private bool f_Excel()
        {

            // LancerCalcul fills the inherited results. With no calculated needs or no date slots
            // there is nothing to lay out, and the sheet writers call Last() on the column map,
            // which throws on an empty map, so the export ends here with false.
            LancerCalcul();

            if (ListeBesoinsCalcules == null || ListeBesoinsCalcules.Count == 0 || _colDateCreneau == null || _colDateCreneau.Count == 0)
            {
                return false;
            }

            // The steps run in a fixed order: Ouvrir creates the workbook, Ecrire fills it,
            // Sauvegarder writes it and launches it, then Fermer. Because && short-circuits,
            // Fermer is only reached when Sauvegarder returns true. The error message and log
            // entry below are produced when that close then fails.
            if (((IStatistiques)this).Ouvrir())
            {
                if (((IStatistiques)this).Ecrire())
                {
                    if (((IStatistiques)this).Sauvegarder() && !((IStatistiques)this).Fermer())
                    {
                        MsgEvent?.Invoke(this, new claMsgEvent(
                                                    (_oBag.Local.GetText(Asy.Id_Res, "#0000", "Erreur d'écriture du fichier")),
                                                        MessageBoxButtons.OK,
                                                        MessageBoxIcon.Error
                                                    ));

                        _oBag.AjouterJournalEtTrace("Erreur de sauvegarde du fichier dans " + GetType().Name);
                        return false;
                    }
                }
                else
                {
                    // Covers a sheet writer that returned false without an exception; Ecrire has
                    // already stopped progress in its own catch when an exception occurred.
                    _oBag.Progression.Stop();
                    _oBag.AjouterJournalEtTrace("Erreur d'écriture du fichier dans " + GetType().Name);
                    return false;
                }
            }

            return true;

        }

        /// <summary>
        /// Méthode qui ouvre et crée les éléments du document Excel
        /// </summary>
        /// <returns></returns>
        bool IStatistiques.Ouvrir()
        {
            // Progress starts here without a cancel button. Fermer stops it, and so does any step
            // that fails.
            _oBag.Progression.Titre = _oBag.Local.GetText(Asy.Id_Res, "_#1871", "Création du fichier Excel");
            _oBag.Progression.EtatText = _oBag.Local.GetText(Asy.Id_Res, "_#0043", "Etat");
            _oBag.Progression.AfficherBoutonAnnuler = false;
            _oBag.Progression.Start();

            try
            {
                // Removes earlier exports: any file in the temp folder whose full path contains
                // the localized export label is deleted. If a delete throws, for example on a file
                // still in use, only the progress display stops. The method carries on and still
                // creates the new workbook.
                foreach (string file in Directory.GetFiles(Path.GetTempPath()))
                {
                    if (file.Contains(_oBag.Local.GetText(Asy.Id_Res, "_#1867", "Export des besoins")))
                    {
                        File.Delete(file);
                    }
                }
            }
            catch
            {
                _oBag.Progression.Stop();
            }

            try
            {
                // The writer is pointed at the temp folder and given only the file name, matching
                // the path Sauvegarder later launches. A failure is logged by stack trace, shown
                // through MsgEvent and returns false.
                _claExcel.Repertoire = Path.GetTempPath();
                _claExcel.Nouveau(Path.GetFileName(_filename), _oBag.Local.GetText(Asy.Id_Res, "_#1867", "Export des besoins"));
            }
            catch (System.Exception ex)
            {
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
                _oBag.Progression.Stop();

                MsgEvent?.Invoke(this, new claMsgEvent(
                                    (_oBag.Local.GetText(Asy.Id_Res, "#0000", "Erreur d'écriture du fichier")),
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error
                                ));
                return false;
            }

            return true;
        }

        bool IStatistiques.Fermer()
        {
            // A null writer counts as closed. Progress stops on both outcomes.
            if (_claExcel != null && (!_claExcel.Fermer()))
            {
                _oBag.Progression.Stop();
                return false;
            }

            _oBag.Progression.Stop();
            return true;
        }

        /// <summary>
        /// Méthode qui regle le document Excel pour fonctionner
        /// </summary>
        /// <returns></returns>
        bool IStatistiques.Ecrire()
        {
            try
            {
                // The first sheet reuses a sheet named "Export" or one already named after
                // _niveau1, renaming it to _niveau1. A sheet is only added when neither exists.
                // The other two sheets are selected if present, otherwise added. Each writer is
                // called right after its sheet is selected or added and writes through the same
                // _claExcel, so the select or add must come first. A false from any writer ends
                // the run with false.
                if (_claExcel.Selectionner_Feuille("Export") || _claExcel.Selectionner_Feuille(_niveau1))
                {
                    if (!_claExcel.Changer_Nom_Feuille(_niveau1))
                        return false;
                }
                else
                {
                    _claExcel.Ajouter_Feuille(_niveau1);
                }

                if (!Ecrire_Onglet1())
                    return false;

                if (!_claExcel.Selectionner_Feuille(_niveau3))
                {
                    _claExcel.Ajouter_Feuille(_niveau3);
                }

                if (!Ecrire_Onglet3())
                    return false;

                if (!_claExcel.Selectionner_Feuille(_niveau5))
                {
                    _claExcel.Ajouter_Feuille(_niveau5);
                }

                if (!Ecrire_Onglet5())
                    return false;
            }
            catch (Exception ex)
            {
                // Exceptions the sheet writers did not catch themselves end up here. They stop
                // progress and are logged by stack trace only, with no message to the user.
                _oBag.Progression.Stop();
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Méthode qui sauvegarde et ouvre le document Excel
        /// </summary>
        /// <returns></returns>
        bool IStatistiques.Sauvegarder()
        {
            if (_claExcel != null)
            {
                try
                {
                    // A failed save is reported to the user as a file that may already be open and
                    // returns false. In f_Excel that false skips Fermer.
                    _claExcel.Enregistrer();
                }
                catch (System.Exception ex)
                {
                    MsgEvent?.Invoke(this, new claMsgEvent(
                        (_oBag.Local.GetText(Asy.Id_Res, "#0000", "Imposible d'ouvrir le fichier, vérifiez qu'il ne soit pas déjà ouvert")),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error
                        ));

                    _oBag.AjouterJournalEtTrace(ex.StackTrace); 
                    return false;
                }

                try
                {
                    // Process.Start on a file path opens it with the program associated with its
                    // extension. GetTempPath ends with a directory separator, so plain
                    // concatenation gives the full path. A launch failure is logged and shown but
                    // still returns true, because the file has already been saved.
                    Process.Start(Path.GetTempPath()+_filename);
                }
                catch (Exception ex)
                {
                    _oBag.AjouterJournalEtTrace(ex.StackTrace);
                    MsgEvent?.Invoke(this, new claMsgEvent(
                        (_oBag.Local.GetText(Asy.Id_Res, "_#1872", "Erreur à l'ouverture du fichier")),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error
                        ));
                }
            }

            return true;
        }

        /// <summary>
        /// Colours the cell in the column of the (date, slot) key on row p_intLigne; nothing
        /// happens when the key has no column on the current sheet. Every caller passes an absolute
        /// value. So a positive value gets the fill and font colour of the first branch, and only
        /// zero gets the header fill used in the slot header.
        /// </summary>
        private void ColorisationSolde(DateTime p_Date, int p_intCreneau, int p_intLigne, int p_intValue)
        {
            Tuple<DateTime, int> key = new Tuple<DateTime, int>(p_Date, p_intCreneau);
            if (_colColonnesDates.TryGetValue(key, out int w_intColonne))
            {
                if (p_intValue > 0)
                {
                    _claExcel.Colorise(w_intColonne, p_intLigne, Color.FromArgb(0x01, 0xFF, 0x00, 0x00));
                    _claExcel.CouleurPolice(w_intColonne, p_intLigne, Color.FromArgb(0x01, 0xFF, 0xFF, 0xFF));
                }
                else
                {
                    _claExcel.Colorise(w_intColonne, p_intLigne, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
                }
            }
        }

        /// <summary>
        /// Three-way choice on the sign of a signed balance. Positive values get one fill. Negative
        /// values get another fill plus a font colour. Zero gets the header fill. For example, a
        /// resource balance of -2 written by f_parcourir_besoin4 takes the negative branch.
        /// </summary>
        private void ColorisationSolde(int p_intCol, int p_intLigne, int p_intValue)
        {
            if (p_intValue > 0)
            {
                _claExcel.Colorise(p_intCol, p_intLigne, Color.FromArgb(0x01, 0x92, 0xD0, 0x50));
            }
            else if (p_intValue < 0)
            {
                _claExcel.Colorise(p_intCol, p_intLigne, Color.FromArgb(0x01, 0xFF, 0x00, 0x00));
                _claExcel.CouleurPolice(p_intCol, p_intLigne, Color.FromArgb(0x01, 0xFF, 0xFF, 0xFF));
            } 
            else
            {
                _claExcel.Colorise(p_intCol, p_intLigne, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
            }

        }

        #region Sheets 

        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                disposedValue = true;
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Returns the column of the key that follows p_dateKey in the map's enumeration order. For
        /// example, with (D, 480) → 4 and (D, 540) → 5, passing (D, 480) gives 5. It gives -1 when
        /// the map is null or empty, the key is absent or last, or an exception is logged.
        /// </summary>
        private int getDateColonneApres(Tuple<DateTime, int> p_dateKey)
        {
            try
            {
                if (_colColonnesDates != null && _colColonnesDates.Count > 0)
                {
                    var keys = _colColonnesDates.Keys;

                    if (keys.ToList().IndexOf(p_dateKey) > -1 && keys.ToList().IndexOf(p_dateKey) + 1 < _colColonnesDates.Count)
                    {

                        return _colColonnesDates[keys.ToList()[keys.ToList().IndexOf(p_dateKey) + 1]];
                    }
                }
                else
                {
                    return -1;
                }
            }
            catch (Exception e)
            {
                _oBag.AjouterJournalEtTrace(e.StackTrace);
                return -1;
            }
            return -1;
        }

        /// <summary>
        /// Writes the slot header of an hourly sheet and refills _colColonnesDates. Slot columns
        /// start after column 3. Each date's slots take consecutive columns, and the date itself
        /// fills row 1 across those columns. For example, slots 480, 540 and 600 minutes on the
        /// first date give columns 4, 5 and 6, and the next date starts at column 7.
        /// </summary>
        private void f_ecrire_entete_date_creneau()
        {
            int w_intDeb = 3;
            int w_intDebCre = 0;
            int w_intAvancement = 0;
            _colColonnesDates.Clear();
            foreach (var w_dateDispo in _colDateCreneau)
            {
                w_intAvancement++;
                // Progress is the share of dates done. For example, 3 of 8 dates gives 37.5, which
                // Math.Round(…, 0) rounds to even, giving 38.
                _oBag.Progression.ModifierProgression1((short)Math.Round((w_intAvancement * 100) / (double)_colDateCreneau.Count, 0), _oBag.Local.GetText(Asy.Id_Res, "_#1873", "Ecriture des créneaux"));
                _claExcel.SetValeur(w_intDeb + 1, 1, w_intDeb + w_dateDispo.Value.Count, 1, w_dateDispo.Key);
                _claExcel.SetFormatDate(w_intDeb + 1, 1, w_intDeb + w_dateDispo.Value.Count, 1, "dddd " + System.Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern);
                _claExcel.Colorise(w_intDeb + 1, 1, w_intDeb + w_dateDispo.Value.Count, 1, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
                _claExcel.MilieuCentrer(w_intDeb + 1, 1, w_intDeb + w_dateDispo.Value.Count, 1);

                for (int w_intCpt = 0; w_intCpt <= w_dateDispo.Value.Count - 1; w_intCpt++)
                {
                    // A slot repeated within one date keeps the column of its first occurrence.
                    // The later occurrence still takes a column on the sheet but has no key
                    // pointing to it.
                    if (!_colColonnesDates.ContainsKey(new Tuple<DateTime, int>(w_dateDispo.Key, w_dateDispo.Value[w_intCpt])))
                    {
                        _colColonnesDates.Add(new Tuple<DateTime, int>(w_dateDispo.Key, w_dateDispo.Value[w_intCpt]), w_intDeb + w_intCpt + 1);
                    }
                }

                // For any interval other than whole days, row 2 gets one hh:mm label per slot; for
                // example, 540 minutes gives "09:00". TimeSpan.Hours drops whole days, so 1500
                // minutes would read "01:00". The freeze then keeps two header rows instead of
                // one.
                if (_eInterval != eTypeInterval.Jour)
                {foreach (var w_intHeure in w_dateDispo.Value)
                    {
                        _claExcel.SetValeur(w_intDeb + w_intDebCre + 1, 2, w_intDeb + w_intDebCre + 1, 2,
                                    TimeSpan.FromMinutes(w_intHeure).Hours.ToString("00") + ":" + TimeSpan.FromMinutes(w_intHeure).Minutes.ToString("00"));
                        // A slot before _dteDateDeb or after _dteDateFin (both limits included)
                        // has its column hidden. Partial first and last days keep their full slot
                        // layout but only show the selected range. The hour and minute come from
                        // the same TimeSpan, so the same day wrap applies here.
                        DateTime w_dteHeureCreneau = new DateTime(w_dateDispo.Key.Year, w_dateDispo.Key.Month, w_dateDispo.Key.Day,
                                                                                    TimeSpan.FromMinutes(w_intHeure).Hours, TimeSpan.FromMinutes(w_intHeure).Minutes, TimeSpan.FromMinutes(w_intHeure).Seconds);
                        if (_dteDateDeb > w_dteHeureCreneau || _dteDateFin < w_dteHeureCreneau)
                        {
                            _claExcel.CacherColonne(w_intDeb + w_intDebCre + 1);
                        }

                        _claExcel.MilieuCentrer(w_intDeb + w_intDebCre + 1, 2, w_intDeb + w_intDebCre + 1, 2);
                        _claExcel.LargeurColonne(w_intDeb + w_intDebCre + 1, (double)5.86);
                        _claExcel.Colorise(w_intDeb + w_intDebCre + 1, 2, w_intDeb + w_intDebCre + 1, 2, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
                        w_intDebCre++;
                    }
                    _claExcel.FigerLigne(2); 
                }
                else
                {
                    _claExcel.FigerLigne(1);
                }

                // Moves the column base past this date's slots, and w_intDebCre restarts at 0 for
                // the next date.
                w_intDeb += w_dateDispo.Value.Count;
                w_intDebCre = 0;

            }
        }

        /// <summary>
        /// For every mapped column, a cell on the given row that getValeur returns null for gets
        /// the header fill, so blank balance cells match the rest of the row. The ref parameter is
        /// only read, never changed.
        /// </summary>
        private void f_coloriser_cellules_soldes_vides(ref int p_intLigneSuivante)
        {
            foreach (var w_dateColonne in _colColonnesDates)
            {
                var valeur = _claExcel.getValeur(w_dateColonne.Value, p_intLigneSuivante);
                if (valeur == null)
                {
                    _claExcel.Colorise(w_dateColonne.Value, p_intLigneSuivante, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
                    _claExcel.Bordures(3, 2);
                }
            }
        }

        /// <summary>
        /// Positive assigned values get the assigned fill. Zero gets the header fill only when
        /// p_bln_valeur_totale is set, as on the total row in Ecrire_Onglet3. Negative values, and
        /// zeros without the flag, stay as written. &amp; on two bools evaluates both sides and
        /// gives the same result as &amp;&amp; here.
        /// </summary>
        private void f_coloriser_cellule_affecte(int p_intLigne, int p_intColonne, double p_decValeur, bool p_bln_valeur_totale = false)
        {
            if (p_decValeur > 0)
            {
                _claExcel.Colorise(p_intColonne, p_intLigne, Color.FromArgb(0x01, 0x00, 0xB0, 0xF0));
            }
            else if (p_decValeur == 0 & p_bln_valeur_totale)
            {
                _claExcel.Colorise(p_intColonne, p_intLigne, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
            }
        }

        /// <summary>
        /// Only positive balances are coloured; zero and negative balances keep the cell as
        /// written.
        /// </summary>
        private void f_coloriser_cellule_solde(int p_intLigne, int p_intColonne, double p_decValeur)
        {
            if (p_decValeur > 0)
            {
                _claExcel.Colorise(p_intColonne, p_intLigne, Color.FromArgb(0x01, 0x92, 0xD0, 0x50));
            }
        }

        /// <summary>
        /// Puts the balance title in column 2 of the given row with the header fill. The ref
        /// parameter is only read.
        /// </summary>
        private void f_ecrire_cellule_titre_solde(ref int p_intLigneSuivante)
        {
            _claExcel.SetValeur(2, p_intLigneSuivante, _oBag.Local.GetText(Asy.Id_Res, "_#1874", "Solde de disponibilité"));
            _claExcel.Colorise(2, p_intLigneSuivante, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
            _claExcel.Bordures(3, 2);
        }

        /// <summary>
        /// Base initialisation runs first; if it fails, this method returns false and leaves the
        /// object unprepared. Otherwise it resets identity, reads the XLSX format data, creates a
        /// fresh column map, and through f_localiser builds the file name, the sheet names and a
        /// new writer. Run relies on all of these, so it must follow a successful Initialiser.
        /// </summary>
        public override bool Initialiser(claBag p_oBag, ClaAppPlanning p_oPlanning, DateTime p_dteDateDeb, DateTime p_dteDateFin, eTypeInterval p_eInterval, List<claAppGestionBesoin> p_lstSelectionBesoins)
        {
            if (!base.Initialiser(p_oBag, p_oPlanning, p_dteDateDeb, p_dteDateFin, p_eInterval, p_lstSelectionBesoins))
            {
                return false;
            }

            _guiCodeClasse = new Guid("834D5975-8B3B-440C-981B-9D48153F54A5");
            _strNomClasse = "Excel";
            _intOrdre = 0;
            _strExtensionExcel = claEnumAcces.GetAttribut_Source(eTypeExportFichier.XLSX);
            _strDescriptionExcel = claEnumAcces.GetDescription(eTypeExportFichier.XLSX);
            _strLocalisationExcel = claEnumAcces.GetCodeLocalisation(eTypeExportFichier.XLSX);
            _SaveFileDialog = new SaveFileDialog();
            _colColonnesDates = new Dictionary<Tuple<DateTime, int>, int>();
            _claExcel = null;
            f_localiser();

            return true;
        }

        public void Close()
        {
        }

        public void Run([Optional] object p_frmParent)
        {
            // Runs the whole export. The boolean from f_Excel is not returned, so failures only
            // show up through MsgEvent and the log.
            f_Excel();
        }

        /// <summary>
        /// Méthode d'ecriture de l'onglet 1 avec Excel
        /// </summary>
        /// <returns></returns>
        public bool Ecrire_Onglet1()
        {
            IXLRows w_Rows = null;
            bool w_blnDejaEcrit = false;
            int w_intAvancement = 0;
            try
            {
                // Rows already in use before anything is written. They are used to skip a need
                // title whose label is already in column 1.
                w_Rows = _claExcel.getListeLignesUtilisees();
                // Columns 1 and 2 hold labels and stay frozen; dates start at column 3 with one
                // column per day.
                _claExcel.FigerColonne(2);
                _claExcel.LargeurColonne(1, 3.57);
                _claExcel.LargeurColonne(2, 42.29);

                // Refills the map for this sheet with one key (date, 0) per date. The inner loop
                // can only add that single key, so a date's slot count does not change its column.
                // For example, the first date maps to column 3 and the second to column 4.
                _colColonnesDates.Clear();
                int w_intDeb = 2;
                w_intAvancement = 0;
                foreach (var w_dateDispo in _colDateCreneau)
                {
                    w_intAvancement++;
                    _oBag.Progression.ModifierProgression1((short)Math.Round((w_intAvancement * 100) / (double)_colDateCreneau.Count, 0), _oBag.Local.GetText(Asy.Id_Res, "_#1873", "Ecriture des créneaux"));

                    _claExcel.SetValeur(w_intDeb + 1, 1, w_intDeb + 1, 1, w_dateDispo.Key);
                    _claExcel.SetFormatDate(w_intDeb + 1, 1, w_intDeb + 1, 1, "d/m");
                    _claExcel.Colorise(w_intDeb + 1, 1, w_intDeb + 1, 1, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
                    _claExcel.MilieuCentrer(w_intDeb + 1, 1, w_intDeb + 1, 1);
                    _claExcel.LargeurColonne(w_intDeb + 1, (double)5);

                    for (int w_intCpt = 0; w_intCpt <= w_dateDispo.Value.Count - 1; w_intCpt++)
                    {
                        if (!_colColonnesDates.ContainsKey(new Tuple<DateTime, int>(w_dateDispo.Key, 0)))
                        {
                            _colColonnesDates.Add(new Tuple<DateTime, int>(w_dateDispo.Key, 0), w_intDeb + 1);
                        }
                    }

                    w_intDeb++;
                }
                _claExcel.FigerLigne(1);

                bool w_blnResTraite = false;
                w_intAvancement = 0;
                // Needs are written in Ordre, and a need whose IdBesoin matches no entry in
                // _lstSelectionBesoins is skipped.
                foreach (var w_besoin in ListeBesoinsCalcules.OrderBy(x => x.Ordre))
                {
                    w_intAvancement++;
                    _oBag.Progression.ModifierProgression1((short)Math.Round((w_intAvancement * 100) / (double)_colDateCreneau.Count, 0), _oBag.Local.GetText(Asy.Id_Res, "_#1875", "Ecriture des besoins"));

                    claTotalisation w_oTotalBesoinsNonCouverts = new claTotalisation(_oBag);
                    claTotalisation w_oTotalBesoinsNonCouvertsMin = new claTotalisation(_oBag);
                    w_blnResTraite = false;
                    foreach (var item in _lstSelectionBesoins.Where(x => x.Identifiant == w_besoin.IdBesoin))
                    {
                        w_blnResTraite = true;
                        break;
                    }

                    if (!w_blnResTraite)
                    {
                        continue;
                    }

                    foreach (var item in w_Rows)
                    {
                        if (w_besoin.Libelle == item.Cell(1).GetString())
                        {
                            w_blnDejaEcrit = true;
                            break;
                        }
                    }

                    if (!w_blnDejaEcrit)
                    {
                        // The title goes just below the last used row. Every later call reads
                        // getDerniereLigneUtilisee again, so each step depends on the previous
                        // step having written its row.
                        _claExcel.SetValeur(1, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, 2, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, _oBag.Local.GetText(Asy.Id_Res, "_#1876", "Besoin : %1", w_besoin.Libelle));
                        _claExcel.Colorise(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 2, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0x00, 0x70, 0xC0));
                        _claExcel.CouleurPolice(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), 9, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0xFF, 0xFF, 0xFF));
                    }

                    _oBag.Progression.ModifierProgression1(100, _oBag.Local.GetText(Asy.Id_Res, "_#1875", "Ecriture des besoins"));

                    // The maximum-uncovered row comes right after the title; its per-day values
                    // are written by the loop below.
                    _claExcel.SetValeur(2, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, 2, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, _oBag.Local.GetText(Asy.Id_Res, "_#1877", "Besoins non couverts maximum"));
                    _claExcel.Colorise(2, _claExcel.getDerniereLigneUtilisee().RowNumber(), 2, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));

                    // Running minimum balance of the current day. int.MaxValue marks that no day
                    // has started yet, so the first key never flushes anything.
                    int w_intColonne2 = int.MaxValue;

                    DateTime w_dtePlageBesoin = DateTime.MinValue;
                    int w_intValeurSup = 0;
                    // Totaux keys arrive as (date, slot). When the date changes, the previous
                    // day's minimum is written to that day's column as an absolute value and
                    // coloured, and the minimum restarts from this slot. For example, balances 2,
                    // -3 and -5 on day D give a minimum of -5, written as 5. This relies on a
                    // day's keys coming together in Totaux.
                    foreach (var dt in _oClaCalcul.CollectionCalculs[w_besoin.IdBesoin].Totaux.Keys)
                    {
                        claDataTotalBesoinPeriode Total = _oClaCalcul.CollectionCalculs[w_besoin.IdBesoin].Totaux[dt];
                        if (w_dtePlageBesoin != dt.Item1)
                        {
                            if (w_intColonne2 < int.MaxValue && _colColonnesDates.TryGetValue(new Tuple<DateTime, int>(w_dtePlageBesoin, 0), out w_intValeurSup))
                            {
                                _claExcel.SetValeur(w_intValeurSup, _claExcel.getDerniereLigneUtilisee().RowNumber(), Math.Abs(w_intColonne2));
                                ColorisationSolde(w_dtePlageBesoin, 0, _claExcel.getDerniereLigneUtilisee().RowNumber(), Math.Abs(w_intColonne2));
                            }

                            w_intColonne2 = (int)Math.Round(Total.Solde, 0);
                            w_dtePlageBesoin = dt.Item1;
                        }
                        else
                        {
                            // Math.Min compares the raw Solde with the already rounded minimum,
                            // then rounds to a whole number. Math.Round rounds halves to even, so
                            // a minimum of -2.5 becomes -2.
                            w_intColonne2 = (int)Math.Round(Math.Min(Total.Solde, w_intColonne2), 0);
                        }
                    }
                    //derniere

                    if (w_intColonne2 < int.MaxValue && _colColonnesDates.TryGetValue(new Tuple<DateTime, int>(w_dtePlageBesoin,0), out w_intValeurSup))
                    {
                        // Without this step the final day's minimum would never be written,
                        // because only a change of date flushes inside the loop.
                        _claExcel.SetValeur(w_intValeurSup, _claExcel.getDerniereLigneUtilisee().RowNumber(), Math.Abs(w_intColonne2));
                        ColorisationSolde(w_dtePlageBesoin, 0, _claExcel.getDerniereLigneUtilisee().RowNumber(), Math.Abs(w_intColonne2));
                    }

                    // Borders the whole row across the two label columns and every date column
                    // (count + 2).
                    _claExcel.SelectionnePlage(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 2, _claExcel.getDerniereLigneUtilisee().RowNumber());
                    _claExcel.Bordures(2, 2);
                }

                // Centres from column 3, row 3 to the last date column and last row. Last() on an
                // empty map throws, and the catch turns that into false.
                _claExcel.Centrer(3, 3, _colColonnesDates[_colColonnesDates.Last().Key], _claExcel.getDerniereLigneUtilisee().RowNumber());

                // Draws one border per date, on the first column of that date, from row 1 to the
                // last row. With one column per date on this sheet, every date column gets
                // bordered.
                DateTime w_dteDate3 = claGlobalInfo.DATE_NULLE;
                foreach (var w_colonne in _colColonnesDates)
                {
                    if (w_dteDate3 != w_colonne.Key.Item1)
                    {
                        _claExcel.SelectionnePlage(w_colonne.Value, 1, w_colonne.Value, _claExcel.getDerniereLigneUtilisee().RowNumber());
                        _claExcel.Bordures(4, 2);
                        w_dteDate3 = w_colonne.Key.Item1;
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                // Logs the stack trace and also writes the exception to the console, then reports
                // failure to Ecrire.
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
                Console.WriteLine(ex);
                return false;
            }
        }

        /// <summary>
        /// Writes a per-need sheet with need totals, assigned counts and balances per slot. Labels
        /// use columns 1 to 3 and slots start at column 4. Ecrire does not call this method.
        /// </summary>
        public bool Ecrire_Onglet2()
        {
            try
            {
                _claExcel.FigerColonne(3);
                _claExcel.LargeurColonne(1, 22);
                _claExcel.LargeurColonne(2, 30);
                _claExcel.LargeurColonne(3, 21);

                f_ecrire_entete_date_creneau();
                f_ecrire_besoins2();

                // Centring starts at column 4 because this sheet uses three label columns.
                _claExcel.Centrer(4, 3, _colColonnesDates[_colColonnesDates.Last().Key], _claExcel.getDerniereLigneUtilisee().RowNumber());

                DateTime w_dteDate3 = claGlobalInfo.DATE_NULLE;
                foreach (var w_colonne in _colColonnesDates)
                {
                    if (w_dteDate3 != w_colonne.Key.Item1)
                    {
                        _claExcel.SelectionnePlage(w_colonne.Value, 1, w_colonne.Value, _claExcel.getDerniereLigneUtilisee().RowNumber());
                        _claExcel.Bordures(4, 2);
                        w_dteDate3 = w_colonne.Key.Item1;
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
                return false;
            }
        }

        private void f_ecrire_besoins2()
        {
            bool w_blnDejaEcrit = false;
            int w_intAvancement = 0;
            // Rows in use before writing, compared with each need label in column 1. Labels are
            // compared with null turned into an empty string.
            IXLRows w_lines = _claExcel.getListeLignesUtilisees();
            foreach (var w_besoin in ListeBesoinsCalcules.OrderBy(x => x.Ordre))
            {
                w_intAvancement++;
                _oBag.Progression.ModifierProgression1((short)Math.Round((w_intAvancement * 100) / (double)_colDateCreneau.Count, 0), _oBag.Local.GetText(Asy.Id_Res, "_#1875", "Ecriture des besoins"));

                claTotalisation w_oBesoinTotal = new claTotalisation(_oBag);

                bool w_blnResTraite = false;
                foreach (var item in _lstSelectionBesoins.Where(x => x.Identifiant == w_besoin.IdBesoin))
                {
                    w_blnResTraite = true;
                    break;
                }

                if (!w_blnResTraite)
                {
                    continue;
                }

                foreach (var item in w_lines)
                {
                    if ((w_besoin.Libelle ?? "") == (item.Cell(1).GetString() ?? ""))
                    {
                        w_blnDejaEcrit = true;
                        break;
                    }
                }

                if (!w_blnDejaEcrit)
                {
                    // Leaves one blank row between needs. When only the two header rows are used
                    // the title goes on row 3; otherwise, for example, a last used row of 15 puts
                    // the title on row 17.
                    var w_intDeplacementLigne = 2;
                    if (_claExcel.getDerniereLigneUtilisee().RowNumber() == 2)
                    {
                        w_intDeplacementLigne = 1;
                    }

                    _claExcel.SetValeur(1, _claExcel.getDerniereLigneUtilisee().RowNumber() + w_intDeplacementLigne, 3, _claExcel.getDerniereLigneUtilisee().RowNumber() + w_intDeplacementLigne, _oBag.Local.GetText(Asy.Id_Res, "_#1876", "Besoin : %1", w_besoin.Libelle));
                    _claExcel.Colorise(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0x00, 0x70, 0xC0));
                    _claExcel.CouleurPolice(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0xFF, 0xFF, 0xFF));
                    _claExcel.TaillePolice(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber(), 14);
                }

                // Passes every (date, slot) value of each resource's PlageBesoins to
                // w_oBesoinTotal.Add. Those totals are then read back per key with get_Total.
                foreach (claRessource w_Ressource in w_besoin.ListeRessource)
                {
                    foreach (KeyValuePair<Tuple<DateTime, int>, double> w_dispo in w_Ressource.PlageBesoins)
                    {
                        w_oBesoinTotal.Add(w_dispo.Key, w_dispo.Value);
                    }
                }

                // The maximum-needs row; the border selection spans this row and the next one.
                _claExcel.SetValeur(2, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, 3, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, _oBag.Local.GetText(Asy.Id_Res, "_#1878", "Besoins maximum"));
                _claExcel.SelectionnePlage(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1);
                _claExcel.Bordures(2, 2);

                // Only totals whose key has a column on this sheet are written.
                foreach (KeyValuePair<Tuple<DateTime, int>, double> w_totalBesoin in w_oBesoinTotal.ListeTotaux)
                {
                    int w_intTotalesColonne = 0;
                    if (_colColonnesDates.TryGetValue(w_totalBesoin.Key, out w_intTotalesColonne))
                    {
                        _claExcel.SetValeur(w_intTotalesColonne, _claExcel.getDerniereLigneUtilisee().RowNumber(), w_oBesoinTotal.get_Total(w_totalBesoin.Key));
                    }
                }

                _claExcel.Colorise(2, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0xDD, 0xEB, 0xF7));

                _claExcel.SetValeur(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), 1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _oBag.Local.GetText(Asy.Id_Res, "_#1879", "Besoins par machine"));
                _claExcel.Colorise(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), 1, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0xDD, 0xEB, 0xF7));
                _claExcel.Haut(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), 1, _claExcel.getDerniereLigneUtilisee().RowNumber());

                _oBag.Progression.ModifierProgression1(100, _oBag.Local.GetText(Asy.Id_Res, "_#1875", "Ecriture des besoins"));

                _claExcel.SetValeur(2, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, 3, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, _oBag.Local.GetText(Asy.Id_Res, "_#1880", "Ressources affectées au besoin"));
                _claExcel.Bordures(2, 2);

                // f_ecrire_affecte2 writes on the row just added and the row below it.
                // f_ecrire_totaux_RS_besoins then labels the last used row, which is that lower
                // balance row, so these two calls must stay in this order.
                f_ecrire_affecte2(w_besoin, w_oBesoinTotal);

                f_ecrire_totaux_RS_besoins(_claExcel.getDerniereLigneUtilisee().RowNumber());

                // Labels column 1 over the last two rows, which are the assigned row and the
                // uncovered row.
                _claExcel.SetValeur(1, _claExcel.getDerniereLigneUtilisee().RowNumber() - 1, 1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _oBag.Local.GetText(Asy.Id_Res, "_#1881", "Ressources associées"));
                _claExcel.Bordures(2, 2);
                _claExcel.Colorise(1, _claExcel.getDerniereLigneUtilisee().RowNumber() - 1, 1, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
                _claExcel.Haut(1, _claExcel.getDerniereLigneUtilisee().RowNumber() - 1, 1, _claExcel.getDerniereLigneUtilisee().RowNumber());
                _claExcel.Colorise(2, _claExcel.getDerniereLigneUtilisee().RowNumber() - 1, 2, _claExcel.getDerniereLigneUtilisee().RowNumber() - 1, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
            }
        }

        /// <summary>
        /// Labels row p_intLigne as uncovered needs in columns 2 and 3. The long row number is cast
        /// to int for the writer.
        /// </summary>
        private void f_ecrire_totaux_RS_besoins(long p_intLigne)
        {
            _claExcel.SetValeur(2, (int)p_intLigne, 3, (int)p_intLigne, _oBag.Local.GetText(Asy.Id_Res, "_#1882", "Besoins non couverts"));
            _claExcel.Colorise(2, (int)p_intLigne, 3, (int)p_intLigne, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
            _claExcel.Bordures(2, 2);
        }

        /// <summary>
        /// Starting from the last used row, handles each calculated slot that has both a column and
        /// an entry in p_oTotaux. It writes the assigned count on that row and the absolute balance
        /// on the row below, colouring both. For example, Affectes 2 and Solde -1.4 write 2 and
        /// 1.4, and the balance is coloured as round(1.4) = 1, which is positive.
        /// </summary>
        private void f_ecrire_affecte2(claBesoins p_besoin, claTotalisation p_oTotaux)
        {
            int w_intColDateCreneau = 0;
            int w_intLigne = _claExcel.getDerniereLigneUtilisee().RowNumber();
            foreach (var dt in _oClaCalcul.CollectionCalculs[p_besoin.IdBesoin].Totaux.Keys)
            {
                claDataTotalBesoinPeriode Total = _oClaCalcul.CollectionCalculs[p_besoin.IdBesoin].Totaux[dt];
                if (_colColonnesDates.TryGetValue(dt, out w_intColDateCreneau))
                {
                    double w_decValeur = Total.Affectes;
                    if (p_oTotaux.ListeTotaux.ContainsKey(dt))
                    {
                        _claExcel.SetValeur(w_intColDateCreneau, w_intLigne, w_decValeur);
                        f_coloriser_cellule_affecte(w_intLigne, w_intColDateCreneau, w_decValeur, false);

                        w_decValeur = Total.Solde;

                        _claExcel.SetValeur(w_intColDateCreneau, w_intLigne + 1, Math.Abs(w_decValeur));
                        ColorisationSolde(dt.Item1, dt.Item2, w_intLigne + 1, (int)Math.Round(Math.Abs(w_decValeur), 0));
                        _claExcel.Bordures(2, 2);
                    }
                }
            }
        }

        /// <summary>
        /// Méthode d'ecriture de l'onglet 3 avec Excel
        /// </summary>
        /// <returns></returns>
        public bool Ecrire_Onglet3()
        {
            IXLRows w_Rows = null;
            bool w_blnDejaEcrit = false;
            int w_intGroup3 = 1;
            int w_intAvancement = 0;
            try
            {
                // Rows in use before writing, used to skip need titles already present in column
                // 1.
                w_Rows = _claExcel.getListeLignesUtilisees();
                // Columns 1 to 3 hold labels and stay frozen; the shared header puts slots from
                // column 4.
                _claExcel.FigerColonne(3);
                _claExcel.LargeurColonne(1, 23.86);
                f_ecrire_entete_date_creneau();
                bool w_blnResTraite = false;
                w_intAvancement = 0;
                // Progress is counted before the selection check, so needs that are skipped still
                // advance it.
                int w_intTotalRes = ListeBesoinsCalcules.Count;
                foreach (var w_besoin in ListeBesoinsCalcules.OrderBy(x => x.Ordre))
                {
                    w_intAvancement++;
                    _oBag.Progression.ModifierProgression1((short)Math.Round((w_intAvancement * 100) / (double)w_intTotalRes, 0), _oBag.Local.GetText(Asy.Id_Res, "_#1875", "Ecriture des besoins"));

                    claTotalisation w_oSoldeBesoinsMax = new claTotalisation(_oBag);
                    claTotalisation w_oSoldeResDispo = new claTotalisation(_oBag);

                    w_blnResTraite = false;

                    foreach (var item in _lstSelectionBesoins.Where(x => x.Identifiant == w_besoin.IdBesoin))
                    {
                        w_blnResTraite = true;
                        break;
                    }

                    if (!w_blnResTraite)
                    {
                        continue;
                    }

                    foreach (var item in w_Rows)
                    {
                        if ((w_besoin.Libelle ?? "") == (item.Cell(1).GetString() ?? ""))
                        {
                            w_blnDejaEcrit = true;
                            break;
                        }
                    }

                    if (!w_blnDejaEcrit)
                    {
                        var w_intDeplacementLigne = 2;
                        if (_claExcel.getDerniereLigneUtilisee().RowNumber() == 2)
                        {
                            w_intDeplacementLigne = 1;
                        }

                        _claExcel.SetValeur(1, _claExcel.getDerniereLigneUtilisee().RowNumber() + w_intDeplacementLigne, 2, _claExcel.getDerniereLigneUtilisee().RowNumber() + w_intDeplacementLigne, _oBag.Local.GetText(Asy.Id_Res, "_#1876", "Besoin : %1", w_besoin.Libelle));
                        _claExcel.Colorise(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0x00, 0x70, 0xC0));
                        _claExcel.CouleurPolice(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), 9, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0xFF, 0xFF, 0xFF));
                        _claExcel.TaillePolice(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber(), 14);
                    }

                    // One row per machine, in Ordre, each placed right below the last used row.
                    // The machine rows are grouped from the first to the last one. With no
                    // machines, FinLigne stays 0.
                    claDataBesoinDisponibilites w_dataBDisp = _oClaCalcul.CollectionCalculs[w_besoin.IdBesoin];
                    claAppGestionStatistiqueExcel.Groupe w_Group = new claAppGestionStatistiqueExcel.Groupe();
                    w_Group.DebutLigne = _claExcel.getDerniereLigneUtilisee().RowNumber() + 1;


                    foreach (claMachineBesoinDisponibilites w_machine in w_dataBDisp.Machines.Values.OrderBy(x => x.Ordre))
                    {
                        var w_LigneAEcrire = _claExcel.getDerniereLigneUtilisee().RowNumber() + 1;

                        _claExcel.SetValeur(2, w_LigneAEcrire, 2, w_LigneAEcrire, w_machine.Libelle);
                        _claExcel.SetValeur(3, w_LigneAEcrire, 3, w_LigneAEcrire, _oBag.Local.GetText(Asy.Id_Res, "_#1883", "Besoins"));
                        foreach (Tuple<DateTime, int> key in w_machine.Besoins.Keys)
                        {
                            int w_intValeurColonne = 0;
                            if (_colColonnesDates.TryGetValue(key, out w_intValeurColonne))
                            {
                                double w_decValeur = w_machine.Besoins[key].Value;
                                _claExcel.SetValeur(w_intValeurColonne, w_LigneAEcrire, w_decValeur);
                            }
                        }

                        w_Group.FinLigne = Math.Max(w_Group.FinLigne, w_LigneAEcrire);
                    }

                    _claExcel.GroupeLignes(w_Group.DebutLigne, w_Group.FinLigne, true);

                    // The maximum-needs row takes each slot's Total from Totaux, written where the
                    // key has a column.
                    _claExcel.SetValeur(2, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, 3, _claExcel.getDerniereLigneUtilisee().RowNumber() + 1, _oBag.Local.GetText(Asy.Id_Res, "_#1878", "Besoins maximum"));
                    _claExcel.SelectionnePlage(1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber());
                    _claExcel.Bordures(2, 2);

                    foreach (Tuple<DateTime, int> item in w_dataBDisp.Totaux.Keys)
                    {
                        int w_intValeurTotauxBesoins = 0;
                        if (_colColonnesDates.TryGetValue(item, out w_intValeurTotauxBesoins))
                        {
                            _claExcel.SetValeur(w_intValeurTotauxBesoins, _claExcel.getDerniereLigneUtilisee().RowNumber(), w_dataBDisp.Totaux[item].Total);
                        }
                    }

                    // The outer border starts ListeRessource.Count + 1 rows above the totals row
                    // and ends one row above it.
                    _claExcel.SelectionnePlage(2, _claExcel.getDerniereLigneUtilisee().RowNumber() - 1 - w_besoin.ListeRessource.Count, _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber() - 1);
                    _claExcel.BorduresExterieur(2);
                    _claExcel.Colorise(2, _claExcel.getDerniereLigneUtilisee().RowNumber(), _colColonnesDates.Count + 3, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0xDD, 0xEB, 0xF7));

                    _claExcel.SetValeur(1, _claExcel.getDerniereLigneUtilisee().RowNumber() - w_besoin.ListeRessource.Count, 1, _claExcel.getDerniereLigneUtilisee().RowNumber(), _oBag.Local.GetText(Asy.Id_Res, "_#1879", "Besoins par machine"));
                    _claExcel.Colorise(1, _claExcel.getDerniereLigneUtilisee().RowNumber() - w_besoin.ListeRessource.Count, 1, _claExcel.getDerniereLigneUtilisee().RowNumber(), Color.FromArgb(0x01, 0xDD, 0xEB, 0xF7));
                    _claExcel.Haut(1, _claExcel.getDerniereLigneUtilisee().RowNumber() - w_besoin.ListeRessource.Count, 1, _claExcel.getDerniereLigneUtilisee().RowNumber());
                    long w_intLastRow = _claExcel.getDerniereLigneUtilisee().RowNumber();
                    // f_ecrire_ressources_associees3 writes the resource blocks and returns the
                    // row right after them, which becomes the assigned row; the balance row is the
                    // one after. For example, last used row 20 with two resources gives blocks on
                    // rows 21–23 and 24–26, a return of 27, and balances on row 28.
                    w_intLastRow = f_ecrire_ressources_associees3(w_besoin, w_intGroup3, w_oSoldeResDispo);

                    _oBag.Progression.ModifierProgression1(100, _oBag.Local.GetText(Asy.Id_Res, "_#1875", "Ecriture des besoins"));
                    _claExcel.SetValeur(2, (int)w_intLastRow, 3, (int)w_intLastRow, _oBag.Local.GetText(Asy.Id_Res, "_#1880", "Ressources affectées au besoin"));
                    _claExcel.Bordures(2, 2);
                    // For each slot with a column, writes the assigned count and the absolute
                    // balance. A zero assigned count gets the header fill because this is the
                    // total row.
                    foreach (Tuple<DateTime, int> key in _oClaCalcul.CollectionCalculs[w_besoin.IdBesoin].Totaux.Keys)
                    {
                        int col = 0;
                        if (_colColonnesDates.TryGetValue(key, out col))
                        {
                            claDataTotalBesoinPeriode rtm = w_dataBDisp.Totaux[key];
                            _claExcel.SetValeur(col, (int)w_intLastRow, rtm.Affectes);
                            _claExcel.Bordures(2, 2);
                            _claExcel.SetValeur(col, (int)w_intLastRow + 1, Math.Abs(rtm.Solde));
                            _claExcel.Bordures(2, 2);
                            f_coloriser_cellule_affecte((int)w_intLastRow, col, rtm.Affectes, true);
                            ColorisationSolde(key.Item1, key.Item2, (int)w_intLastRow + 1, (int)Math.Round(Math.Abs(rtm.Solde)));
                        }
                    }

                    // Labels row w_intLastRow + 1, the balance row written just above.
                    f_ecrire_totaux_RS_besoins(w_intLastRow + 1);
                }

                _claExcel.Centrer(4, 3, _colColonnesDates[_colColonnesDates.Last().Key], _claExcel.getDerniereLigneUtilisee().RowNumber());

                DateTime w_dteDate3 = claGlobalInfo.DATE_NULLE;
                foreach (var w_colonne in _colColonnesDates)
                {
                    if (w_dteDate3 != w_colonne.Key.Item1)
                    {
                        _claExcel.SelectionnePlage(w_colonne.Value, 1, w_colonne.Value, _claExcel.getDerniereLigneUtilisee().RowNumber());
                        _claExcel.Bordures(4, 2);
                        w_dteDate3 = w_colonne.Key.Item1;
                    }
                }

                // ClosedXML's AdjustToContents widens the label columns B and C to their longest
                // text, so it runs only after all labels are in.
                _claExcel.WorkSheet.Columns("B", "C").AdjustToContents();

                return true;
            }
            catch (Exception ex)
            {
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
                return false;
            }
        }

        private int f_ecrire_ressources_associees3(claBesoins p_besoin, int p_intLigneDebResAsso, claTotalisation p_oSoldeResDispo)
        {
            Dictionary<int, int> w_lstColumnRowRemaining = new Dictionary<int, int>();

            claDataBesoinDisponibilites w_dataBDisp = _oClaCalcul.CollectionCalculs[p_besoin.IdBesoin];


            // The resource blocks start right below the last used row, which is the maximum-needs
            // row written by Ecrire_Onglet3.
            int w_intLigne = _claExcel.getDerniereLigneUtilisee().RowNumber() + 1;

            int w_intLigneDebut2 = w_intLigne;

            // Each resource takes three rows: availability (or remainder), assigned to this need,
            // and balance. Each block gets an outer border and its own collapsible group.
            foreach (var rs in w_dataBDisp.Ressources.Keys)
            {
                claRessourcesBesoinDisponibilites ress = w_dataBDisp.Ressources[rs];
                claAppGestionStatistiqueExcel.Groupe w_Group = new claAppGestionStatistiqueExcel.Groupe();
                w_Group.DebutLigne = w_intLigne;

                _claExcel.SetValeur(2, w_intLigne, ress.Libelle);
                // The first time a resource appears on this sheet its row is labelled as
                // availability. Later appearances, even under another need, are labelled as the
                // remainder.
                if (!_lstRessourceAffichees.Contains(rs))
                {
                    _claExcel.SetValeur(3, w_intLigne, _oBag.Local.GetText(Asy.Id_Res, "_#1884", "Disponibilités"));
                    _lstRessourceAffichees.Add(rs);
                }
                else
                {
                    _claExcel.SetValeur(3, w_intLigne, _oBag.Local.GetText(Asy.Id_Res, "_#1885", "Reliquat de disponibilités"));
                }

                _claExcel.SetValeur(3, w_intLigne + 1, _oBag.Local.GetText(Asy.Id_Res, "_#1886", "Affectés à ce besoin"));
                _claExcel.SetValeur(3, w_intLigne + 2, _oBag.Local.GetText(Asy.Id_Res, "_#1887", "Solde disponibilités"));

                _claExcel.SelectionnePlage(2, w_intLigne, _colColonnesDates.Count + 3, w_intLigne + 2);
                _claExcel.BorduresExterieur(2);

                foreach (var dt in ress.Disponibilites.Keys)
                {
                    claDataDisponibilitesRessource w_dispo = ress.Disponibilites[dt];
                    int w_intColonneCreneau = 0;
                    if (_colColonnesDates.TryGetValue(dt, out w_intColonneCreneau))
                    {
                        // Slots with zero availability stay blank on all three rows. The assigned
                        // count is only written when it is nonzero.
                        if (w_dispo.Disponible != 0)
                        {
                            _claExcel.SetValeur(w_intColonneCreneau, w_intLigne, w_dispo.Disponible);

                            if (w_dispo.Affectes != 0)
                            {
                                _claExcel.SetValeur(w_intColonneCreneau, w_intLigne + 1, w_dispo.Affectes);
                                f_coloriser_cellule_affecte(w_intLigne + 1, w_intColonneCreneau, w_dispo.Affectes, false);
                            }

                            _claExcel.SetValeur(w_intColonneCreneau, w_intLigne + 2, w_dispo.Solde);
                            _claExcel.Bordures(2, 2);
                            f_coloriser_cellule_solde(w_intLigne + 2, w_intColonneCreneau, w_dispo.Solde);
                        }
                    }
                }

                w_intLigne += 3;

                w_Group.FinLigne = w_intLigne - 1;
                _claExcel.GroupeLignes(w_Group.DebutLigne, w_Group.FinLigne, true);
            }

            
            // The column 1 label is merged from the first block down to w_intLigne + 1. That range
            // also covers the assigned and balance rows that Ecrire_Onglet3 writes next.
            _claExcel.SetValeur(1, w_intLigneDebut2, 1, w_intLigneDebut2, _oBag.Local.GetText(Asy.Id_Res, "_#1881", "Ressources associées"));
            _claExcel.Fusionne(w_intLigneDebut2, 1, w_intLigne + 1, 1, true);
            _claExcel.Bordures(10, 2);
            _claExcel.Colorise(1, w_intLigneDebut2, 1, w_intLigne + 1, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
            _claExcel.Haut(1, w_intLigneDebut2, 1, w_intLigne + 1);
            _claExcel.Colorise(2, w_intLigne, 3, w_intLigne, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
            // Returns the first row after the last resource block.
            p_intLigneDebResAsso = w_intLigne;
            return p_intLigneDebResAsso;
        }

        /// <summary>
        /// Méthode d'ecriture de l'onglet 4 avec Excel
        /// </summary>
        /// <returns></returns>
        public bool Ecrire_Onglet4()
        {
            // Writes a resource-balance sheet. Column 3 is hidden, labels use columns 1 and 2, and
            // slots start at column 4 through the shared header. Ecrire does not call this method.
            try
            {
                _claExcel.getListeLignesUtilisees();
                _claExcel.FigerColonne(2);
                _claExcel.LargeurColonne(1, 23.86);
                _claExcel.LargeurColonne(2, 45);
                _claExcel.CacherColonne(3);
                f_ecrire_entete_date_creneau();
                f_ecrire_corps4();
                _claExcel.Centrer(4, 3, _colColonnesDates[_colColonnesDates.Last().Key], _claExcel.getDerniereLigneUtilisee().RowNumber());
                DateTime w_dteDate3 = claGlobalInfo.DATE_NULLE;
                foreach (var w_colonne in _colColonnesDates)
                {
                    if (w_dteDate3 != w_colonne.Key.Item1)
                    {
                        _claExcel.SelectionnePlage(w_colonne.Value, 1, w_colonne.Value, _claExcel.getDerniereLigneUtilisee().RowNumber());
                        _claExcel.Bordures(4, 2);
                        w_dteDate3 = w_colonne.Key.Item1;
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
                return false;
            }
        }

        private void f_ecrire_corps4()
        {
            try
            {
                // The title goes on row 3. Then each resource that has an assigned need
                // (EstBesoinAffecte) gets one row: its signed balance per slot, the balance title
                // in column 2 and its name in column 1. An exception is logged and ends the loop.
                Dictionary<Tuple<int, int>, int> w_lstBesoinLigne = new Dictionary<Tuple<int, int>, int>(); ;

                f_ecrire_ligne_titre();

                int w_intAvancement = 0;
                int w_intTotalRes = _oClaCalcul.Collection_Ressources_Besoins.Count;

                foreach (var w_res in _oClaCalcul.Collection_Ressources_Besoins.Values.OrderBy(x => x.Ordre_Ressource))
                {
                    if (!w_res.EstBesoinAffecte())
                    {
                        continue;
                    }

                    w_intAvancement++;
                    _oBag.Progression.ModifierProgression1((short)Math.Round((w_intAvancement * 100) / (double)w_intTotalRes, 0), _oBag.Local.GetText(Asy.Id_Res, "_#1888", "Ecriture des ressources"));

                    // Each resource row goes right below the last used row, so the first one lands
                    // on row 4, under the row 3 title.
                    int w_intPremiereLigneRes = _claExcel.getDerniereLigneUtilisee().RowNumber() + 1;
                    int w_intLigneSuivante = w_intPremiereLigneRes + 1;

                    f_parcourir_besoin4(w_res, w_intPremiereLigneRes, w_intLigneSuivante, w_lstBesoinLigne);
                    f_ecrire_cellule_titre_solde(ref w_intPremiereLigneRes);
                    f_coloriser_cellules_soldes_vides(ref w_intPremiereLigneRes);
                    f_ecrire_nom_ressource4(w_res, w_intPremiereLigneRes);
                }
            }

            catch (Exception ex)
            {
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
            }
        }

        /// <summary>
        /// Fills row 3 across the label columns and every slot column (count + 2) below the two
        /// header rows.
        /// </summary>
        private void f_ecrire_ligne_titre()
        {
            _claExcel.SetValeur(1, 3, 2, 3, _oBag.Local.GetText(Asy.Id_Res, "_#1889", "Liste des ressources"));
            _claExcel.TaillePolice(1, 3, 2, 3, 14);
            _claExcel.Colorise(1, 3, _colColonnesDates.Count + 2, 3, Color.FromArgb(0x01, 0x00, 0xB0, 0x50));
            _claExcel.CouleurPolice(1, 3, Color.White);
        }

        private void f_ecrire_nom_ressource4(claDataRessourcesBesoin p_claResSec, int p_intPremiereLigneRes)
        {
            _claExcel.SetValeur(1, p_intPremiereLigneRes, p_claResSec.Libelle_Ressource);
            _claExcel.Colorise(1, p_intPremiereLigneRes, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
        }

        /// <summary>
        /// Writes the signed balance of each mapped slot on the resource row and colours it by
        /// sign.
        /// </summary>
        private void f_parcourir_besoin4(claDataRessourcesBesoin p_claResSec, int p_intPremiereLigneRes, int p_intLigneSuivante, Dictionary<Tuple<int, int>, int> p_colLigneBesoin)
        {

            foreach (var w_besoin in p_claResSec.Datas)
            {
                Tuple<DateTime, int> w_jourHeure = w_besoin.Key;

                int w_intColonne = 0;
                if (_colColonnesDates.TryGetValue(w_jourHeure, out w_intColonne))
                {
                    _claExcel.SetValeur(w_intColonne, p_intPremiereLigneRes, w_besoin.Value.Solde);
                    ColorisationSolde(w_intColonne, p_intPremiereLigneRes, (int)Math.Round(w_besoin.Value.Solde));
                    _claExcel.Bordures(3, 2);
                }
            }
        }

        /// <summary>
        ///  Méthode de création de l'en - tête de de l'onglet 5 avec Excel
        /// </summary>
        /// <returns></returns>
        public bool Ecrire_Onglet5()
        {
            // Writes the used-resources sheet. Column 3 is hidden and slots start at column 4.
            // Each resource gets an availability row, one row per assigned need and a balance row.
            try
            {
                _claExcel.getListeLignesUtilisees();
                _claExcel.FigerColonne(2);
                _claExcel.LargeurColonne(1, 40);
                _claExcel.CacherColonne(3);
                f_ecrire_entete_date_creneau();
                f_ecrire_corps5();
                _claExcel.Centrer(4, 3, _colColonnesDates[_colColonnesDates.Last().Key], _claExcel.getDerniereLigneUtilisee().RowNumber());
                DateTime w_dteDate3 = claGlobalInfo.DATE_NULLE;
                foreach (var w_colonne in _colColonnesDates)
                {
                    if (w_dteDate3 != w_colonne.Key.Item1)
                    {
                        _claExcel.SelectionnePlage(w_colonne.Value, 1, w_colonne.Value, _claExcel.getDerniereLigneUtilisee().RowNumber());
                        _claExcel.Bordures(4, 2);
                        w_dteDate3 = w_colonne.Key.Item1;
                    }
                }

                // Widens column B to fit the "Affecté au besoin" labels once they are all written.
                _claExcel.WorkSheet.Columns("B").AdjustToContents();

                return true;
            }
            catch (Exception ex)
            {
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
                return false;
            }
        }

        private void f_ecrire_corps5()
        {
            try
            {
                // Shared by every resource and keyed by (resource number, need id), so each
                // resource still gets its own row for each need.
                Dictionary<Tuple<int, int>, int> w_lstBesoinLigne = new Dictionary<Tuple<int, int>, int>();
                f_ecrire_ligne_titre5();

                int w_intAvancement = 0;
                int w_intTotalRes = _oClaCalcul.Collection_Ressources_Besoins.Count;

                foreach (var w_res in _oClaCalcul.Collection_Ressources_Besoins.Values.OrderBy(x => x.Ordre_Ressource))
                {
                    if (!w_res.EstBesoinAffecte())
                    {
                        continue;
                    }

                    w_intAvancement++;
                    _oBag.Progression.ModifierProgression1((short)Math.Round((w_intAvancement * 100) / (double)w_intTotalRes, 0), _oBag.Local.GetText(Asy.Id_Res, "_#1888", "Ecriture des ressources"));

                    int w_intPremiereLigneRes = _claExcel.getDerniereLigneUtilisee().RowNumber() + 1;
                    int w_intLigneSuivante = w_intPremiereLigneRes + 1;
                    claAppGestionStatistiqueExcel.Groupe w_Group5 = new claAppGestionStatistiqueExcel.Groupe();
                    // f_parcourir_besoin5 moves w_intLigneSuivante past the need rows it reserves.
                    // The balance title, the fill of empty cells and the name range then all use
                    // that moved value.
                    f_ecrire_ligne_titre_disponibilite5(w_intPremiereLigneRes);
                    f_parcourir_besoin5(w_res, w_intPremiereLigneRes, ref w_intLigneSuivante, w_lstBesoinLigne);
                    f_ecrire_cellule_titre_solde(ref w_intLigneSuivante);
                    f_coloriser_cellules_soldes_vides(ref w_intLigneSuivante);
                    f_ecrire_nom_ressource5(w_res, w_intPremiereLigneRes, w_intLigneSuivante);
                    w_Group5.DebutLigne = w_intPremiereLigneRes;
                    // The group covers Nb_Besoin rows starting at the availability row.
                    w_Group5.FinLigne = w_intPremiereLigneRes + w_res.Nb_Besoin - 1;
                    _claExcel.GroupeLignes(w_Group5.DebutLigne, w_Group5.FinLigne, true);
                }
                
            }
            catch (Exception ex)
            {
                // An exception, such as an assigned need with no reserved row, stops the remaining
                // resources and is written to the console only.
                Console.WriteLine(ex.StackTrace);
            }
        }

        /// <summary>
        /// Labels the availability row in column 2.
        /// </summary>
        private void f_ecrire_ligne_titre_disponibilite5(int p_intPremiereLigneRes)
        {
            _claExcel.SetValeur(2, p_intPremiereLigneRes, _oBag.Local.GetText(Asy.Id_Res, "_#1890", "Disponibilité"));
            _claExcel.Bordures(4, 2);
        }

        private void f_ecrire_ligne_titre5()
        {
            _claExcel.SetValeur(1, 3, 2, 3, _oBag.Local.GetText(Asy.Id_Res, "_#1891", "Liste des ressources utilisées"));
            _claExcel.TaillePolice(1, 3, 2, 3, 14);
            // Same title as the resource-balance sheet, but the fill spans count + 3 columns
            // because this sheet has a third label column.
            _claExcel.Colorise(1, 3, _colColonnesDates.Count + 3, 3, Color.FromArgb(0x01, 0x00, 0xB0, 0x50));
            _claExcel.CouleurPolice(1, 3, Color.White);
        }

        private void f_ecrire_nom_ressource5(claDataRessourcesBesoin p_claResSec, int p_intPremiereLigneRes, int p_intLigneSuivante)
        {
            // The resource name fills column 1 from the availability row down to the balance row.
            _claExcel.SetValeur(1, p_intPremiereLigneRes, 1, p_intLigneSuivante, p_claResSec.Libelle_Ressource);
            _claExcel.Bordures(2, 2);
            _claExcel.Haut(1, p_intPremiereLigneRes, 1, p_intLigneSuivante);
            _claExcel.Colorise(1, p_intPremiereLigneRes, 1, p_intLigneSuivante, Color.FromArgb(0x01, 0xFF, 0xF2, 0xCC));
        }

        private void f_parcourir_besoin5(claDataRessourcesBesoin p_claResSec, int p_intPremiereLigneRes, ref int p_intLigneSuivante, Dictionary<Tuple<int, int>, int> p_colLigneBesoin)
        {
            int w_intColonneCreneau = 0;
            int w_intLigne = 0;
            // Reserves one row per distinct nonzero value in Besoins, taken in key order and
            // starting at p_intLigneSuivante. For example, an availability row 10 and values 7 and
            // 9 reserve rows 11 and 12, and p_intLigneSuivante ends at 13.
            foreach (var w_besoins1 in p_claResSec.Besoins.OrderBy(x => x.Key))
            {
                if (w_besoins1.Value == 0)
                {
                    continue;
                }

                Tuple<int, int> w_besoin1 = new Tuple<int, int>(p_claResSec.Numero_Ressource, w_besoins1.Value);
                if (!p_colLigneBesoin.ContainsKey(w_besoin1))
                {
                    p_colLigneBesoin.Add(w_besoin1, p_intLigneSuivante);
                    p_intLigneSuivante += 1;
                }
            }

            // For each mapped slot, writes the availability on the first row, then each assigned
            // need with a nonzero IdBesoin on its reserved row. The dictionary lookup throws
            // KeyNotFoundException for a need that was not reserved above.
            foreach (var w_besoin in p_claResSec.Datas)
            {
                Tuple<DateTime, int> w_jourHeure = w_besoin.Key;
                if (_colColonnesDates.TryGetValue(w_jourHeure, out w_intColonneCreneau))
                {
                    _claExcel.SetValeur(w_intColonneCreneau, p_intPremiereLigneRes, w_besoin.Value.Disponible);

                    foreach (claDataBesoin w_besoinAffecte in w_besoin.Value.Besoins_Affectes.Values.OrderBy(x => x.Ordre))
                    {
                        if (w_besoinAffecte.IdBesoin == 0)
                        {
                            continue;
                        }

                        Tuple<int, int> w_besoin2 = new Tuple<int, int>(p_claResSec.Numero_Ressource, w_besoinAffecte.IdBesoin);
                        w_intLigne = p_colLigneBesoin[w_besoin2];

                        _claExcel.SetValeur(2, w_intLigne, _oBag.Local.GetText(Asy.Id_Res, "_#1892", "Affecté au besoin : %1", w_besoinAffecte.Libelle_Besoin));
                        _claExcel.Bordures(4, 2);
                        // Only positive assigned counts are written and filled.
                        if (w_besoinAffecte.Affectes > 0)
                        {
                            _claExcel.SetValeur(w_intColonneCreneau, w_intLigne, w_besoinAffecte.Affectes);
                            _claExcel.Colorise(w_intColonneCreneau, w_intLigne, Color.FromArgb(0x01, 0x00, 0xB0, 0xF0));
                        }
                    }

                    // The balance goes Nb_Besoin rows below the availability row and is coloured
                    // by its sign.
                    _claExcel.SetValeur(w_intColonneCreneau, p_intPremiereLigneRes + p_claResSec.Nb_Besoin, w_besoin.Value.Solde);
                    ColorisationSolde(w_intColonneCreneau, p_intPremiereLigneRes + p_claResSec.Nb_Besoin, (int)Math.Round(w_besoin.Value.Solde));
                    _claExcel.Bordures(3, 2);
                }
            }
        }

        #endregion
    }


}
