/*
 * Imports a batch of import files into the planning after taking a lock, creating the dated
 * history directory and triggering a backup. Each file is read line by line into a dictionary
 * keyed by strGestFichier, checked for a single import version between 1 and 4, and passed through
 * a chain of adapter objects. The results are appended to the shared _listElements. Once every
 * file is in, the accumulated elements are formatted into typed entries (_listTraitements), sorted
 * and validated, in that order. The first blocking problem stops the whole run, with the error
 * flags and journal explaining why.
 */
#undef DEBUG
#pragma warning disable
using System.Drawing;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using Color = System.Drawing.Color;
using Microsoft.VisualBasic;

namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        #region "f_traiteFichiers"
        /// <summary>
        /// Returns true only if every file was read and adapted and the formatting, sorting and
        /// validation steps all succeeded. A false return leaves the cause in _blnErreurFichier /
        /// _intNumeroErreurFichier and _erreurRencontre. Later files are not processed once one
        /// fails.
        /// </summary>
        private bool f_traiteFichiers()
        {
            _oBag.Progression.Titre = _oBag.Local.GetText(Asy.Id_Res, "_#0123", "Import de nouveaux éléments");
            _oBag.Progression.Start();

            _oBag.Progression.ModifierProgression1(0, _oBag.Local.GetText(Asy.Id_Res, "_#0124", "Création du lock"));
            // The lock must be obtained before anything else is touched. Without it the import
            // stops immediately and nothing else is created or read.
            if (!f_creerLock(true))
            {
                fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#0125", "Impossible de poser un lock"), -1, "");
                return false;
            }

            // -1 means "no version seen yet". The per-file check below relies on this sentinel to
            // accept the first valid version it meets.
            _intNumVersion = -1;

            _oBag.Progression.ModifierProgression1(2, _oBag.Local.GetText(Asy.Id_Res, "_#0126", "Création du répertoire d'historisation"));
            // If creating the history directory fails, the lock just taken is released before
            // returning, so a failed start does not leave the base locked.
            if (!System.IO.Directory.Exists(_repertoire_histo_date))
            {
                try
                {
                    Directory.CreateDirectory(_repertoire_histo_date);
                }
                catch (Exception ex)
                {
                    fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#0000", "Impossible de créer le répertoire d'historisation : %1/%%2", _repertoire_histo_date, ex.Message), -1, "");
                    f_supprimeLock();
                    return false;
                }
            }

            // The backup path is built by plain concatenation, so _repertoire_histo_date must
            // already end with a path separator. For example, directory "H\", current base name
            // "BASE" and _dateFichier "D" give "H\BASE.D.dpl2".
            _fichierSauvegarde = _repertoire_histo_date + (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base) + "." + _dateFichier + ".dpl2";
            f_ProcessusTraitementSauvegarde(_fichierSauvegarde);

            _oBag.Progression.ModifierProgression1(5, _oBag.Local.GetText(Asy.Id_Res, "_#0127", "Traitement des fichiers"));

            // Files are processed in the order this list returns them. Elements from earlier files
            // are placed first in _listElements.
            var w_fichier_list = f_getListeFichiersImportTriee(_nomRepertoire);
            int w_nb = w_fichier_list.Count();
            int i = 0;
            fm_Ecrire_Info_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1182", "Adaptation des fichiers d'import"));
            foreach (string w_fichier in w_fichier_list)
            {
                i = i + 1;
                int j = -1;
                string w_msg = _oLocal.GetText(Asy.Id_Res, "_#0128", "Import du fichier %1.", w_fichier);
                fm_Ecrire_Info_Journal(w_msg);
                // The second progress bar shows the share of files started. With 4 files, the
                // third one sets it to round(100 / 4 * 3) = 75. An empty list never enters the
                // loop, so the division by w_nb cannot run with zero.
                _oBag.Progression.ModifierProgression2((short)Math.Round(100 / (double)w_nb * i), _oBag.Local.GetText(Asy.Id_Res, "_#0129", "Traitement du fichier '%1'", w_fichier));

                // An unreadable file is fatal for the whole batch: error number 1 is set and no
                // later file is looked at.
                if (!f_testAccesFichier(w_fichier))
                {
                    _blnErreurFichier = true;
                    _intNumeroErreurFichier = 1;
                    return false;
                }

                // The version is reset for every file, so each file only has to be consistent with
                // itself, not with the files before it.
                _intNumVersion = -1;

                FileInfo w_fi;

                // k is the 1-based physical line number in the file. It is also incremented for
                // blank and comment lines, so journal messages point at the real line.
                int k = 1;
                var w_lignes_new = f_lireFichier(w_fichier);
                int w_nb_new = w_lignes_new.Length;
                // Keys are compared with strGestFichierComparer. If Add meets a key that the
                // comparer judges equal to an existing one, it throws, and the catch below reports
                // that line as unreadable.
                Dictionary<strGestFichier, string[]> w_listElements_Fichier = new Dictionary<strGestFichier, string[]>(w_nb_new + 1, new strGestFichierComparer());
                w_fi = new FileInfo(w_fichier);
                foreach (string w_ligne in w_lignes_new)
                {
                    j = j + 1;
                    // Adds the share of lines read to the file share. For example, with 4 files, i
                    // = 1, 10 lines and j = 3, this gives round(25 + 30) = 55.
                    _oBag.Progression.ModifierProgression2((short)Math.Round(100 / (double)w_nb * i + 100 / (double)w_nb_new * j), _oBag.Local.GetText(Asy.Id_Res, "_#0129", "Traitement du fichier '%1'", w_fichier));

                    // Blank lines and lines beginning with '#' are skipped. They never reach the
                    // dictionary, but k still counts them.
                    if (w_ligne.Trim().Length > 0 && !w_ligne.StartsWith("#"))
                    {
                        try
                        {
                            // Double quotes become single quotes before splitting on ';'. Field 0
                            // is the type code, field 1 the version, and field 2 may end with
                            // -NOERROR or -NOWARNING. A line with fewer than three fields throws
                            // here and lands in the catch.
                            var w_newLigne = w_ligne.Replace("\"", "'").Split(new char[] { ';' });
                            bool w_NoError = w_newLigne[2].EndsWith("-NOERROR");
                            bool w_NoWarning = w_newLigne[2].EndsWith("-NOWARNING");
                            // Lines whose field 1 or field 2 is blank after trimming are dropped
                            // silently, with no journal entry.
                            if (w_newLigne[2].Trim().Length > 0 && w_newLigne[1].Trim().Length > 0)
                            {
                                w_listElements_Fichier.Add(new strGestFichier(k, w_fi.Name, w_NoError, w_NoWarning), w_newLigne);
                            }
                        }
                        catch
                        {
                            // A bad line does not stop reading. The rest of the file is still
                            // parsed, but the file is recorded in _listFichiersErreur and error
                            // number 2 is set.
                            fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#0130", "Impossible de lire la ligne %1 du fichier %2", k.ToString(), w_fichier), -1, "");
                            _listFichiersErreur.Add(w_fichier);
                            _erreurRencontre = true;
                            _blnErreurFichier = true;
                            _intNumeroErreurFichier = 2;
                        }
                    }

                    k = k + 1;
                }

                k = 0;
                foreach (string[] w_Val in w_listElements_Fichier.Values)
                {
                    // Every kept line must carry an integer version. The first line that does not
                    // aborts the whole import.
                    if (!int.TryParse(w_Val[1], out var w_version))
                    {
                        fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#0131", "Impossible de lire la version d'import. Fichier en erreur : %1", w_fichier), -1, "");
                        _erreurRencontre = true;
                        _blnErreurFichier = true;
                        _intNumeroErreurFichier = 2;
                        return false;
                    }

                    // Only versions 1 to 4 are accepted. For example, "0" or "5" stops the import
                    // with error number 2.
                    if (w_version <= 0 || w_version > 4)
                    {
                        fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1322", "Un numéro de version n'est pas correct. Fichier en erreur : %1", w_fichier), -1, "");
                        _erreurRencontre = true;
                        _blnErreurFichier = true;
                        _intNumeroErreurFichier = 2;
                        return false;
                    }

                    // The first valid line fixes the file's version. Any later line with a
                    // different number aborts the import. A file with no kept lines leaves
                    // _intNumVersion at -1.
                    if (w_version != _intNumVersion)
                    {
                        if (_intNumVersion == -1)
                        {
                            // int.Parse cannot fail here because TryParse on the same field
                            // succeeded just above.
                            _intNumVersion = int.Parse(w_Val[1]);
                        }
                        else
                        {
                            fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#0132", "La version d'import doit être la même pour toutes les lignes du fichier. Fichier en erreur : %1", w_fichier), -1, "");
                            _erreurRencontre = true;
                            _blnErreurFichier = true;
                            _intNumeroErreurFichier = 2;
                            return false;
                        }
                    }
                }

                // Per-file counters are cleared before adapting: 10 entity slots (indexes 0 to 9)
                // and 20 technique slots (0 to 19), each with an error and an OK count.
                for (int w_index = 0, loopTo2 = 9; w_index <= loopTo2; w_index++)
                {
                    _NbEntite[w_index].ErrorCounter = 0;
                    _NbEntite[w_index].OkCounter = 0;
                }

                for (int w_index = 0, loopTo3 = 19; w_index <= loopTo3; w_index++)
                {
                    _NbTechnique[w_index].ErrorCounter = 0;
                    _NbTechnique[w_index].OkCounter = 0;
                }

                _NbTask.Create.ErrorCounter = 0;
                _NbTask.Create.OkCounter = 0;
                _NbTask.Modify.ErrorCounter = 0;
                _NbTask.Modify.OkCounter = 0;
                _NbTask.Delete.ErrorCounter = 0;
                _NbTask.Delete.OkCounter = 0;
                _NbTask.Create.ErrorCounter = 0;
                _NbTask.Create.OkCounter = 0;
                _NbTask.Modify.ErrorCounter = 0;
                _NbTask.Modify.OkCounter = 0;
                _NbTask.Delete.ErrorCounter = 0;
                _NbTask.Delete.OkCounter = 0;

                _oBag.Progression.ModifierProgression1(30, _oBag.Local.GetText(Asy.Id_Res, "_#0133", "Adaptation des éléments"));
                // Converts this file's lines from its version through the adapter chain and
                // appends them to _listElements. A failure here abandons the remaining files.
                if (!f_adapteFichier(w_listElements_Fichier))
                {
                    _erreurRencontre = true;
                    return false;
                }

            }

            // The steps below run once over the elements gathered from all files, and their order
            // matters. Formatting builds _listTraitements, which sorting then reorders before
            // validation.
            _oBag.Progression.ModifierProgression1(40, _oBag.Local.GetText(Asy.Id_Res, "_#0134", "Formatage des éléments"));
            if (!f_FormatElements())
            {
                _erreurRencontre = true;
                return false;
            }

            _oBag.Progression.ModifierProgression1(50, _oBag.Local.GetText(Asy.Id_Res, "_#0135", "Organisation des éléments"));
            if (!f_Trier_Elements())
            {
                _erreurRencontre = true;
                return false;
            }

            fm_Ecrire_Info_Journal(_oLocal.GetText(Asy.Id_Res, "_#0118", "Début de l'import"));

            _oBag.Progression.ModifierProgression1(60, _oBag.Local.GetText(Asy.Id_Res, "_#1684", "Validation des données"));
            if (!f_ValideTraitements())
            {
                _erreurRencontre = true;
                return false;
            }

            // The progress display is stopped only on the success path.
            _oBag.Progression.Stop();
            return true;

        }
        #endregion

        #region "f_adapteFichier"
        /// <summary>
        /// The file's lines pass through the adapters in _lstClassesImport, starting at the index
        /// equal to the file's version and stepping up by one. Each adapter receives the previous
        /// adapter's listTraite as its listATraiter, so the output of one step is the input of the
        /// next. The final list is then appended after the existing _listElements.
        /// </summary>
        private bool f_adapteFichier(Dictionary<strGestFichier, string[]> p_listElements_Fichier)
        {
            // An empty file skips the adapters entirely. This also avoids indexing the adapters
            // with the -1 version a file with no kept lines leaves behind.
            if (p_listElements_Fichier.Count > 0)
            {
                for (int w_version = _intNumVersion, loopTo = _lstClassesImport.Count; w_version <= loopTo; w_version++)
                {
                    var w_Adapter = _lstClassesImport[w_version];
                    w_Adapter.listATraiter = p_listElements_Fichier;
                    // A false return from traitement is fatal. The adapter's last error file is
                    // recorded and nothing from this file is merged.
                    if (!w_Adapter.traitement())
                    {
                        _listFichiersErreur.Add(w_Adapter.dernierFichierErreur);
                        return false;
                    }

                    p_listElements_Fichier = w_Adapter.listTraite;

                    // ErreurRencontre and WarningRencontre are not fatal. They only raise the
                    // global flags, and the chain continues to the next adapter.
                    if (w_Adapter.ErreurRencontre)
                    {
                        _erreurRencontre = true;
                        if (!string.IsNullOrWhiteSpace(w_Adapter.dernierFichierErreur))
                        {
                            _listFichiersErreur.Add(w_Adapter.dernierFichierErreur);
                        }
                    }

                    if (w_Adapter.WarningRencontre)
                    {
                        _warningRencontre = true;
                    }
                }
            }

            // Builds a new dictionary instead of adding into _listElements, so existing elements
            // keep their place and this file's elements follow them. Add throws, uncaught here, if
            // the comparer finds a key already present.
            var w_newlist = new Dictionary<strGestFichier, string[]>(_listElements.Count + p_listElements_Fichier.Count, new strGestFichierComparer());
            foreach (var w_Aj in _listElements)
                w_newlist.Add(w_Aj.Key, w_Aj.Value);
            foreach (var w_Aj in p_listElements_Fichier)
                w_newlist.Add(w_Aj.Key, w_Aj.Value);
            _listElements = w_newlist;

            return true;
        }
        #endregion

        #region "f_FormatElements"
        /// <summary>
        /// Rebuilds every typed list from scratch, then dispatches each element on its type code in
        /// field 0. The order of tests matters: "TASK-IP" is a prefix test checked before the exact
        /// "TASK" match. "DREF", "ENT", "TEC", "CAL-" and "DISP-RS" are prefix tests, while "TASK",
        /// "LINK" and "MEMO" must match exactly. An unknown code stops formatting and returns
        /// false.
        /// </summary>
        private bool f_FormatElements()
        {
            var w_DonneeRefTypee = default(strListElementImport);
            string w_ligne_formated;
            int w_nb = _listElements.Count;
            int i;
            i = -1;

            // The _listDonneeRefTypes, _listInfoProcessTypes, _listEntitesTypes and
            // _listTechniqueTypes lists and the three dictionaries are only created empty here.
            _listTraitements = new List<strListElementImport>(_listElements.Count + 1);

            _listDonneeRefTypes = new List<strListElementImport>(_listElements.Count);

            _listInfoProcessTypes = new List<strListElementImport>(_listElements.Count);

            _listEntitesTypes = new List<strListElementImport>(_listElements.Count);

            _listTechniqueTypes = new List<strListElementImport>(_listElements.Count);

            _listTachesTypes = new Dictionary<strGestFichier, List<object>>(_listElements.Count, new strGestFichierComparer());

            _listLiensTypes = new Dictionary<strGestFichier, List<object>>(_listElements.Count, new strGestFichierComparer());

            _listMemosTypes = new Dictionary<strGestFichier, List<object>>(_listElements.Count, new strGestFichierComparer());

            fm_Ecrire_Info_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1183", "Formatage des valeurs des différents éléments"));
            foreach (var w_ligne in _listElements)
            {
                i++;
                _oBag.Progression.ModifierProgression2((short)Math.Round(100 / (double)w_nb * i), _oBag.Local.GetText(Asy.Id_Res, "_#0052", "Traitement en cours ..."));
                w_ligne_formated = w_ligne.Value[0];
                if (w_ligne_formated.StartsWith("DREF"))
                {
                    // ' DonneeRef
                    w_DonneeRefTypee = f_FormatDonneeRef(w_ligne);
                    // The four formatters in this group return default, with NumElement 0, when
                    // the number or version cannot be parsed, so such lines are dropped here. A
                    // line whose element number really is 0 is dropped the same way. The other
                    // types below are added without this check.
                    if (w_DonneeRefTypee.NumElement != 0)
                    {
                        _listTraitements.Add(w_DonneeRefTypee);
                    }
                }
                else if (w_ligne_formated.StartsWith("TASK-IP"))
                {
                    // ' TASK-IP
                    w_DonneeRefTypee = f_FormatInfoProcess(w_ligne);
                    if (w_DonneeRefTypee.NumElement != 0)
                    {
                        _listTraitements.Add(w_DonneeRefTypee);
                    }
                }
                else if (w_ligne_formated.StartsWith("ENT"))
                {
                    // ' Entite
                    w_DonneeRefTypee = f_FormatEntite(w_ligne);
                    if (w_DonneeRefTypee.NumElement != 0)
                    {
                        _listTraitements.Add(w_DonneeRefTypee);
                    }
                }
                else if (w_ligne_formated.StartsWith("TEC"))
                {
                    // ' Technique
                    w_DonneeRefTypee = f_FormatTechnique(w_ligne);
                    if (w_DonneeRefTypee.NumElement != 0)
                    {
                        _listTraitements.Add(w_DonneeRefTypee);
                    }
                }
                else if (w_ligne_formated == "TASK")
                {
                    // ' Tache
                    w_DonneeRefTypee = f_FormatTachesNew(w_ligne);
                    _listTraitements.Add(w_DonneeRefTypee);
                }
                else if (w_ligne_formated == "LINK")
                {
                    // ' Lien
                    _listTraitements.Add(f_FormatLiensNew(w_ligne));
                }
                else if (w_ligne_formated == "MEMO")
                {
                    // ' Memo
                    _listTraitements.Add(f_FormatMemosNew(w_ligne));
                }
                else if (w_ligne_formated.StartsWith("CAL-"))
                {
                    // ' Calendrier
                    _listTraitements.Add(f_FormatCalendrier(w_ligne));
                }
                else if (w_ligne_formated.StartsWith("DISP-RS"))
                {
                    // ' DispoRessource
                    _listTraitements.Add(f_FormatDispoRessourcesSec(w_ligne));
                }
                else
                {
                    // The journal message points at the element's own file and line through its
                    // key, and the whole formatting step fails.
                    fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0139", "Type de donnée non implémenté : %1", w_ligne.Value[0]), w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier, false);
                    return false;
                }
            }
            return true;
        }
        #endregion

        /// <summary>
        /// Trims every field in place, which also changes the array held in _listElements, and
        /// copies the fields into listObjets. Field 1 is then replaced by the int version and field
        /// 5 by a color or null. The element number is whatever follows the four-character "DREF"
        /// prefix, so "DREF12" gives 12. The method assumes at least six fields.
        /// </summary>
        private strListElementImport f_FormatDonneeRef(KeyValuePair<strGestFichier, string[]> p_LignesFichier)
        {
            var w_DonneeRefTypee = new strListElementImport();
            var w_ligne = p_LignesFichier.Value;

            // Parses the text after the prefix and writes the result back into the struct's
            // NumElement, returning whether the parse worked.
            bool tryParseNumElement() { var tmp = w_DonneeRefTypee.NumElement; var ok = int.TryParse(w_ligne[0].Substring(4), out tmp); w_DonneeRefTypee.NumElement = tmp; return ok; }

            _blnInfoProvenanceAffichee = false;
            int w_version;

            for (int x = 0, loopTo = w_ligne.Length - 1; x <= loopTo; x++)
                w_ligne[x] = w_ligne[x].Trim();

            w_DonneeRefTypee.listObjets = new List<object>();
            w_DonneeRefTypee.listObjets.AddRange(w_ligne);

            // The length test short-circuits, so Substring(4) only runs when at least one
            // character follows "DREF".
            if (w_ligne[0].Length < 5 || !tryParseNumElement())
            {
                fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1481", "Impossible de convertir le numéro de donnée de référence"), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
                return default;
            }

            w_DonneeRefTypee.numLigne = p_LignesFichier.Key.LigneFichier;
            w_DonneeRefTypee.NomFichier = p_LignesFichier.Key.NomFichier;

            w_version = 0;
            if (!int.TryParse(w_ligne[1], out w_version))
            {
                fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import"), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
                return default;
            }
            w_DonneeRefTypee.listObjets[1] = w_version;

            // A blank value, a value starting with '@', or "RANDOM" in any case stores null. Any
            // other value is converted by fm_construit_couleur.
            if (w_ligne[5].Trim().Length != 0 && !w_ligne[5].StartsWith("@") && w_ligne[5].ToUpper() != "RANDOM")
            {
                w_DonneeRefTypee.listObjets[5] = fm_construit_couleur(w_ligne[5]);
            }
            else
            {
                w_DonneeRefTypee.listObjets[5] = null;
            }
            return w_DonneeRefTypee;
        }

        /// <summary>
        /// Builds the typed entry for a "TASK-IP" line. The number follows the seven-character
        /// prefix, so "TASK-IP3" gives 3. Fields 4 to 13 are then converted according to the
        /// configuration of that information process, loaded read-only.
        /// </summary>
        private strListElementImport f_FormatInfoProcess(KeyValuePair<strGestFichier, string[]> p_LignesFichier)
        {
            var w_InfoProcessTypee = new strListElementImport();
            var w_ligne = p_LignesFichier.Value;

            bool tryParseNumElement() { var tmp = w_InfoProcessTypee.NumElement; var ok = int.TryParse(w_ligne[0].Substring(7), out tmp); w_InfoProcessTypee.NumElement = tmp; return ok; }

            claAppGestionConfigInformationProcess w_InfoProcess;
            int i;
            string w_rejet = string.Empty;
            _blnInfoProvenanceAffichee = false;
            int w_version;

            for (int x = 0, loopTo = w_ligne.Length - 1; x <= loopTo; x++)
                w_ligne[x] = w_ligne[x].Trim();

            w_InfoProcessTypee.listObjets = new List<object>();
            w_InfoProcessTypee.listObjets.AddRange(w_ligne);

            if (w_ligne[0].Length < 8 || !tryParseNumElement())
            {
                fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1483", "Impossible de convertir le numéro d'information process"), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
                return default;
            }

            w_InfoProcessTypee.numLigne = p_LignesFichier.Key.LigneFichier;
            w_InfoProcessTypee.NomFichier = p_LignesFichier.Key.NomFichier;

            w_version = 0;
            if (!int.TryParse(w_ligne[1], out w_version))
            {
                fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import"), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
                return default;
            }
            w_InfoProcessTypee.listObjets[1] = w_version;

            w_InfoProcess = new claAppGestionConfigInformationProcess(_oBag, _oPlanning);
            w_InfoProcess.Lecture_Seule = true;
            // If the information process cannot be loaded, fields 4 to 13 stay as trimmed strings
            // and no conversion warning is written.
            if (w_InfoProcess.Charger(w_InfoProcessTypee.NumElement))
            {
                for (int x = 4; x <= 13; x++)
                {
                    // Field x maps to configurable parameter x - 3. For example, field 4 is
                    // parameter 1 and field 13 is parameter 10.
                    i = x - 4 + 1;
                    // A field is converted only when it is non-empty, does not start with '@', and
                    // its parameter is active. Anything else is left as the original string.
                    if (!(!string.IsNullOrEmpty(w_InfoProcessTypee.listObjets[x].ToString()) & !w_InfoProcessTypee.listObjets[x].ToString().StartsWith("@") && w_InfoProcess.get_Param_Actif(i)))
                        continue;
                    // The converted object replaces the string in listObjets. w_rejet receives a
                    // rejection reason when the value does not fit the parameter type.
                    w_InfoProcessTypee.listObjets[x] = fm_ConvertImportObject(w_InfoProcess.get_Type_Parametre(i), w_InfoProcessTypee.listObjets[x].ToString(), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, ref w_rejet);
                    // Rejections are journaled as warnings unless _noWarning is set. The entry is
                    // still returned and kept.
                    if (!string.IsNullOrEmpty(w_rejet) && !_noWarning)
                    {
                        string w_msg = _oBag.Local.GetText(Asy.Id_Res, "_#1622", "Impossible de convertir la zone configurable %1 ( %4 ) de l'information process %2 (%3)", i.ToString(), w_InfoProcessTypee.NumElement.ToString(), w_InfoProcess.get_Libelle_Param(i), w_InfoProcess.Libelle) + "( " + w_rejet + " )";
                        fm_Ecrire_Warning_Journal(w_msg, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
                    }
                }
            }

            // Decharger is called whether or not Charger succeeded.
            w_InfoProcess.Decharger();
            return w_InfoProcessTypee;
        }

        /// <summary>
        /// Builds the typed entry for an "ENT" line. The number follows the three-character prefix,
        /// so "ENT7" gives 7. Field 15 holds a color, and fields 5 to 14 are converted through the
        /// loaded entity configuration. The method assumes at least sixteen fields.
        /// </summary>
        private strListElementImport f_FormatEntite(KeyValuePair<strGestFichier, string[]> p_LignesFichier)
        {
            var w_entiteType = new strListElementImport();
            var w_ligne = p_LignesFichier.Value;

            bool tryParseNumElement() { var tmp = w_entiteType.NumElement; var ok = int.TryParse(w_ligne[0].Substring(3), out tmp); w_entiteType.NumElement = tmp; return ok; }

            claAppGestionConfigEntite w_entite;
            string w_rejet = string.Empty;
            _blnInfoProvenanceAffichee = false;
            int w_version;

            for (int x = 0, loopTo = w_ligne.Length - 1; x <= loopTo; x++)
                w_ligne[x] = w_ligne[x].Trim();

            w_entiteType.listObjets = new List<object>();
            w_entiteType.listObjets.AddRange(w_ligne);

            // There is no length test here. "ENT" alone gives an empty string, TryParse fails, and
            // default is returned.
            if (!tryParseNumElement())
            {
                fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1185", "Impossible de convertir le numéro de l'élément technique"), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
                return default;
            }

            w_entiteType.numLigne = p_LignesFichier.Key.LigneFichier;
            w_entiteType.NomFichier = p_LignesFichier.Key.NomFichier;

            w_version = 0;
            if (!int.TryParse(w_ligne[1], out w_version))
            {
                fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import"), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
                return default;
            }
            w_entiteType.listObjets[1] = w_version;

            // Unlike the reference-data and technique formatters, a blank, '@' or "RANDOM" color
            // is not replaced by null. The trimmed string stays in field 15.
            if (w_ligne[15].Trim().Length != 0 && !w_ligne[15].StartsWith("@") && w_ligne[15].ToUpper() != "RANDOM")
            {
                w_entiteType.listObjets[15] = fm_construit_couleur(w_ligne[15]);
            }

            w_entite = new claAppGestionConfigEntite(_oBag, _oPlanning);
            w_entite.Lecture_Seule = true;
            if (w_entite.Charger(w_entiteType.NumElement))
            {
                // Field x maps to parameter x - 4. For example, field 5 is parameter 1 and field
                // 14 is parameter 10.
                for (int x = 5; x <= 14; x++)
                {
                    // w_rejet is cleared on each pass, so a warning is written only for the field
                    // whose conversion was actually rejected.
                    w_rejet = string.Empty;
                    if (!(!string.IsNullOrEmpty(w_entiteType.listObjets[x].ToString()) & !w_entiteType.listObjets[x].ToString().StartsWith("@") && w_entite.get_Param_Actif(x - 4)))
                        continue;
                    w_entiteType.listObjets[x] = fm_ConvertImportObject(w_entite.get_Type_Parametre(x - 4), w_entiteType.listObjets[x].ToString(), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, ref w_rejet);
                    if (!string.IsNullOrEmpty(w_rejet) && !_noWarning)
                    {
                        fm_Ecrire_Warning_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1161", "Impossible de convertir la zone configurable %1 ( %3 ) de l'entité %2 (%4)", (x - 4).ToString(), w_entiteType.NumElement.ToString(), w_entite.get_Libelle_Parametre(x - 4), w_entite.Libelle) + "( " + w_rejet + " )", p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
                    }
                }
            }

            w_entite.Decharger();
            return w_entiteType;
        }

        /// <summary>
        /// Builds the typed entry for a "TEC" line: trimmed fields, NumElement from the text after
        /// the three-character prefix, an int version in field 1, and a color or null in field 5.
        /// No configuration is loaded, so no other field is converted.
        /// </summary>
        private strListElementImport f_FormatTechnique(KeyValuePair<strGestFichier, string[]> p_LignesFichier)
        {
            _blnInfoProvenanceAffichee = false;
            var w_TechniqueType = new strListElementImport();
            var w_ligne = p_LignesFichier.Value;

            bool tryParseNumElement() { var tmp = w_TechniqueType.NumElement; var ok = int.TryParse(w_ligne[0].Substring(3), out tmp); w_TechniqueType.NumElement = tmp; return ok; }

            int w_version;

            for (int x = 0, loopTo = w_ligne.Length - 1; x <= loopTo; x++)
                w_ligne[x] = w_ligne[x].Trim();

            w_TechniqueType.listObjets = new List<object>();
            w_TechniqueType.listObjets.AddRange(w_ligne);

            if (!tryParseNumElement())
            {
                string w_msg = _oBag.Local.GetText(Asy.Id_Res, "_#1185", "Impossible de convertir le numéro de l'élément technique");
                fm_Ecrire_Error_Journal(w_msg, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
                return default;
            }

            w_TechniqueType.numLigne = p_LignesFichier.Key.LigneFichier;
            w_TechniqueType.NomFichier = p_LignesFichier.Key.NomFichier;

            w_version = 0;
            if (!int.TryParse(w_ligne[1], out w_version))
            {
                fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import"), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
                return default;
            }
            w_TechniqueType.listObjets[1] = w_version;

            // Same color rule as for reference data. Blank, '@'-prefixed or "RANDOM" values become
            // null, and anything else goes through fm_construit_couleur.
            if (w_ligne[5].Trim().Length != 0 && !w_ligne[5].StartsWith("@") && w_ligne[5].ToUpper() != "RANDOM")
            {
                w_TechniqueType.listObjets[5] = fm_construit_couleur(w_ligne[5]);
            }
            else
            {
                w_TechniqueType.listObjets[5] = null;
            }
            return w_TechniqueType;
        }
    }
}
