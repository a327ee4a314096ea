/*
 * Base for import converters. traitement walks the lines set through listATraiter and picks a
 * branch by the upper-cased record type in each line's first field. For each line it calls a
 * subclass's format check, then its data check, then its conversion, and stores only converted
 * lines in listTraite under the same key. Failures don't stop the loop: they go to the shared
 * journal through fm_Ecrire_Error_Journal, which raises ErreurRencontre, and the file of the
 * latest failing line is kept in dernierFichierErreur. _TypeDonnee_EnCours is set before each
 * line's checks, so journal entries written meanwhile are tagged with the record type.
 * listATraiter must be set before traitement is called.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using ObvaLio.AppLayer;
using CalreVo.Kernel;
using System.Data;
using System.Windows;
using ObvaLio.DataLayer;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Implements IDisposable, but Dispose below releases nothing; it only marks the instance as
    /// disposed.
    /// </summary>
    public abstract class claImportConversions : IDisposable
    {
        #region "champ interne"

        /// <summary>
        /// Input lines keyed by a strGestFichier carrying the file name and line number; set only
        /// through the listATraiter setter and read by traitement, which throws if it is still
        /// null.
        /// </summary>
        private Dictionary<claImportExportFichier.strGestFichier, string[]> _listATraiter;
        /// <summary>
        /// Output of traitement: rebuilt on each call, so an earlier result is dropped, and it
        /// holds only lines that passed both checks, mapped to their converted arrays.
        /// </summary>
        private Dictionary<claImportExportFichier.strGestFichier, string[]> _listTraite;

        /// <summary>
        /// Source of the localisation object and of the progress display that traitement updates.
        /// </summary>
        protected claBag _oBag;
        protected ClaAppPlanning _oPlanning;
        /// <summary>
        /// Taken from _oBag.Local at construction; supplies every localised message text and the
        /// location suffix of journal entries.
        /// </summary>
        protected ClaLocalisation _oLocal;
        /// <summary>
        /// Receives every error and warning entry; both kinds are written through AjouterWarning.
        /// </summary>
        protected claJournal _Journal;

        protected int _NbChamps_Entite;      // Nombre de champ pour la fiche ENTITY
        protected int _NbChamps_Element;      // Nombre de champ pour la fiche TECH
        protected int _NbChamps_Tache;      // Nombre de champ pour la fiche TASK
        protected int _NbChamps_Lien;      // Nombre de champ pour la fiche LINK
        protected int _NbChamps_Memos;     // Nombre de champ pour la fiche MEMO
        protected int _NbChamps_DonneeRef;     // Nombre de champ pour la fiche DONNEEREF
        protected int _NbChamps_InfoProcess;     // Nombre de champ pour la fiche TASK-IP
        protected int _NbChamps_Calendriers;     // Nombre de champ pour les fiche de calendrier
        protected int _NbChamps_RessourcesSec;     // Nombre de champ pour la fiche d'affectation des ressources secondaires.

        /// <summary>
        /// Reset by traitement at its start and set only by fm_Ecrire_Error_Journal, so it covers
        /// the whole run rather than one line.
        /// </summary>
        protected bool _ErreurRencontre;     // Permet de savoir si une ou plusieurs erreurs ont été trouvées dans la ligne.
        /// <summary>
        /// Reset by traitement at its start and set only by fm_Ecrire_Warning_Journal; a warning
        /// never sets the error flag.
        /// </summary>
        protected bool _WarningRencontre;    // Permet de savoir si un avertissemnet a été rencontré sur la ligne
        /// <summary>
        /// Returned by Numero_Version; this class only reads it.
        /// </summary>
        protected int _intNumVersion;        // Numéro de version du ficher XML
        /// <summary>
        /// File name of the line that failed most recently in traitement.
        /// </summary>
        private string _dernierFichierErreur;

        // Constantes
        protected const int TYPE_DONNEE = 0;
        /// <summary>
        /// With TYPE_DONNEE these name positions in a split line; position 0 is where traitement
        /// reads the record type.
        /// </summary>
        protected const int VERSION = 1;
        protected const int ACTION = 2;
        /// <summary>Action codes of a line: creation, modification.</summary>
        protected const string CST_DP_CREATION = "C";
        protected const string CST_DP_MODIFICATION = "M";
        /// <summary>
        /// convertirDuree treats a value equal to this as "leave unchanged", and the same character
        /// as a prefix marking a locked duration.
        /// </summary>
        protected const string ZONE_A_NE_PAS_MODIFIER = "@";

        // Signatures des méthodes de contrôle et de conversion d'une ligne
        private delegate bool dlgControleLigne(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        /// <summary>
        /// These signatures match the abstract validators and converters, so those methods can be
        /// passed as method groups to the local helpers in traitement.
        /// </summary>
        private delegate string[] dlgConversionLigne(ref string[] p_ligneImport);

        #endregion

        #region "        "

        /// <summary>
        /// Permet de savoir si le format de la ligne importée est valide.
        /// </summary>
        /// <param name="p_ligneImport"></param>
        /// <param name="p_NumLigne"></param>
        /// <param name="p_strFichier"></param>
        /// <returns></returns>
        public abstract bool validerFormatEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        /// <summary>
        /// traitement calls one validerFormat* method per line, chosen by the type prefix, and
        /// writes a generic format error itself when it returns false.
        /// </summary>
        public abstract bool validerFormattechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool validerFormatTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool validerFormatLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool validerFormatMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool validerFormatDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool validerFormatInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool validerFormatCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool validerFormatRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);

        /// <summary>
        /// Permet de savoir si pendant le déroulement du processus d'import, les données contrôlées sont valides.
        /// </summary>
        /// <param name="p_ligneImport"></param>
        /// <param name="p_NumLigne"></param>
        /// <param name="p_strFichier"></param>
        /// <returns></returns>
        public abstract bool controleDonneesEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        /// <summary>
        /// Called only after the matching validerFormat* returned true; on false traitement logs
        /// nothing and only records the file name, so any message must come from the
        /// implementation.
        /// </summary>
        public abstract bool controleDonneesTechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool controleDonneesTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool controleDonneesLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool controleDonneesMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool controleDonneesDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool controleDonneesInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool controleDonneesCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);
        public abstract bool controleDonneesRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier);


        /// <summary>
        /// Permet de convertir le type de la valeur si nécessaire ou de renseigner une valeur inexistante dans la fiche
        /// </summary>
        /// <param name="p_ligneImport"></param>
        /// <returns></returns>
        public abstract string[] convertitDonneesEntite(ref string[] p_ligneImport);
        /// <summary>
        /// Called only when both checks passed; the returned array, not the input, is what
        /// traitement stores in listTraite under the same key.
        /// </summary>
        public abstract string[] convertitDonneesTechnique(ref string[] p_ligneImport);
        public abstract string[] convertitDonneesTache(ref string[] p_ligneImport);
        public abstract string[] convertitDonneesLien(ref string[] p_ligneImport);
        public abstract string[] convertitDonneesMemo(ref string[] p_ligneImport);
        public abstract string[] convertitDonneesDonneeRef(ref string[] p_ligneImport);
        public abstract string[] convertitDonneesInfoProcess(ref string[] p_ligneImport);
        public abstract string[] convertitDonneesCalendrier(ref string[] p_ligneImport);
        public abstract string[] convertitDonneesRessourcesSec(ref string[] p_ligneImport);



        /// <summary>
        /// Initialise la conversion avec le contexte et le journal
        /// </summary>
        public claImportConversions(claBag p_oBag, ref claJournal p_journal)
        {
            // p_oBag must be non-null, since its Local is read at once.
            _oBag = p_oBag;
            _oLocal = p_oBag.Local;
            // p_journal is passed by ref, but only its current reference is kept; reassigning the
            // caller's variable later doesn't reach this object.
            _Journal = p_journal;
        }

        /// <summary>
        /// Permet d'exporter l'état actuel du planning.
        /// </summary>
        /// <returns></returns>
        public abstract bool Exporte_Taches(ref string p_MotifErreur);

        /// <summary>
        /// Permet de savoir la version du fichier XML
        /// </summary>
        public int Numero_Version
        {
            get
            {
                return this._intNumVersion;
            }
        }

        /// <summary>
        /// Permet de renseigner la liste des lignes à traiter
        /// </summary>
        public Dictionary<claImportExportFichier.strGestFichier, string[]> listATraiter
        {
            set
            {
                // Write-only; traitement reads its Count at the start, so leaving it null makes
                // traitement throw.
                _listATraiter = value;
            }
        }

        /// <summary>
        /// Permet de récupérer la liste des lignes dans la convention.
        /// </summary>
        public Dictionary<claImportExportFichier.strGestFichier, string[]> listTraite
        {
            // Null until traitement has run once.
            get { return _listTraite; }
        }

        /// <summary>
        /// traitement doesn't reset this, so after a run with no failure it keeps an earlier run's
        /// value, or stays null.
        /// </summary>
        public string dernierFichierErreur
        {
            get { return _dernierFichierErreur; }
        }

        /// <summary>
        /// Permet de savoir si la dernière exécution a été en erreur
        /// </summary>
        public bool ErreurRencontre
        {
            // Meaningful only after traitement, which resets it when it starts.
            get { return _ErreurRencontre; }
        }

        /// <summary>
        /// Permet de savoir si la dernière exécution a des warnings
        /// </summary>
        public bool WarningRencontre
        {
            get { return _WarningRencontre; }
        }

        /// <summary>
        /// Permet d'exécuter le préchargement XML pour en vérifier la convention
        /// </summary>
        /// <returns></returns>
        public bool traitement()
        {
            // Capacity is one more than the input count; strGestFichierComparer decides key
            // equality, and Add throws if two input keys compare equal under it.
            _listTraite = new Dictionary<claImportExportFichier.strGestFichier, string[]>(_listATraiter.Count + 1, new claImportExportFichier.strGestFichierComparer());
            string w_TypeDonnee;
            int w_nbLignes;
            int w_compteurLigne;

            w_nbLignes = _listATraiter.Count;
            // Starts at -1 and is incremented first in the loop body, so the first line reports
            // 0%.
            w_compteurLigne = -1;

            // Both flags are cleared here so they reflect only this run.
            _ErreurRencontre = false;
            _WarningRencontre = false;

            // Each line is fully checked and converted before the next; a failing line doesn't
            // stop the loop.
            foreach (KeyValuePair<claImportExportFichier.strGestFichier, string[]> w_ligne in _listATraiter)
            {
                // Copies the array reference into a local so it can go by ref; a validator that
                // replaces the array changes only that local, while edits to its elements hit the
                // stored array and are seen by the later data check and conversion.
                bool fm_Controler(dlgControleLigne p_methode)
                {
                    string[] w_valeurs = w_ligne.Value;
                    return p_methode(ref w_valeurs, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                }

                // Same pattern for converters; the array they return is what gets stored.
                string[] fm_Convertir(dlgConversionLigne p_methode)
                {
                    string[] w_valeurs = w_ligne.Value;
                    return p_methode(ref w_valeurs);
                }

				w_compteurLigne++;

                // Percent of lines already started: with 4 lines the counter runs 0 to 3, giving
                // 0, 25, 50 and 75, so 100 is never reported here; an empty input skips the loop,
                // so no division by zero occurs.
                _oBag.Progression.ModifierProgression2((short)Math.Round((100.0 / w_nbLignes) * w_compteurLigne), _oLocal.GetText(Asy.Id_Res, "_#0052", "Traitement en cours ...", new string[] { }));

                // The type is field 0, so every line needs at least one element; GetValue throws
                // on an empty array.
                w_TypeDonnee = w_ligne.Value.GetValue(0).ToString();
                // Upper-casing makes the tests below case-insensitive; their order matters, since
                // "TASK" is an exact match and lets "TASK-IP..." fall through to its own prefix
                // test further down.
                w_TypeDonnee = w_TypeDonnee.ToUpper();

                //////////////////////////////////
                /// Les données de type ENTITIES
                if (w_TypeDonnee.StartsWith("ENT"))
                {
                    // Set before the checks so every journal entry written for this line carries
                    // the localised type name in brackets.
                    _TypeDonnee_EnCours = _oLocal.GetText(Asy.Id_Res, "_#0112", "Entité", new string[] { });
                    // Format failure: a generic message with the line number is logged here, and
                    // the data check and conversion are skipped.
                    if (!fm_Controler(validerFormatEntite))
                    {
                        string str = _oLocal.GetText(Asy.Id_Res, "_#1321", "Le format de la ligne %1 n'est pas correcte", new string[] { w_ligne.Key.LigneFichier.ToString() });
                        fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else if (!fm_Controler(controleDonneesEntite))
                    {
                        // Data check failed: nothing is logged here, only the file name is
                        // recorded, and the line is left out of listTraite.
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else
                    {
                        // Reached only when both checks passed.
                        _listTraite.Add(w_ligne.Key, fm_Convertir(convertitDonneesEntite));
                    }
                }

                /////////////////////////////////////////
                // Les données de type ELEMENTS techniques
                else if (w_TypeDonnee.StartsWith("TEC"))
                {
                    // Matches "TECH" or any other type starting with "TEC".
                    _TypeDonnee_EnCours = _oLocal.GetText(Asy.Id_Res, "_#0996", "Elément technique", new string[] { });
                    if (!fm_Controler(validerFormattechnique))
                    {
                        string str = _oLocal.GetText(Asy.Id_Res, "_#1321", "Le format de la ligne %1 n'est pas correcte", new string[] { w_ligne.Key.LigneFichier.ToString() });
                        fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
						_dernierFichierErreur = w_ligne.Key.NomFichier;
					}
					else if (!fm_Controler(controleDonneesTechnique))
					{
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
					else
					{
						_listTraite.Add(w_ligne.Key, fm_Convertir(convertitDonneesTechnique));
					}
                }

                //////////////////////////////////
                /// Les données de type TASK
                else if (w_TypeDonnee == "TASK")
                {
                    // Exact match only: "TASKS" or "TASK-IP" don't enter here.
                    _TypeDonnee_EnCours = _oLocal.GetText(Asy.Id_Res, "_#0113", "Tâche", new string[] { });
                    if (!fm_Controler(validerFormatTache))
                    {
                        string str = _oLocal.GetText(Asy.Id_Res, "_#1321", "Le format de la ligne %1 n'est pas correcte", new string[] { w_ligne.Key.LigneFichier.ToString() });
                        fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else if (!fm_Controler(controleDonneesTache))
                    {
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else
                    {
                        _listTraite.Add(w_ligne.Key, fm_Convertir(convertitDonneesTache));
                    }
                }

                //////////////////////////////////
                /// Les données de type "LINK"
                else if (w_TypeDonnee == "LINK")
                {
                    // Exact match like TASK: "LINKS" goes to the unknown-type branch.
                    _TypeDonnee_EnCours = _oLocal.GetText(Asy.Id_Res, "_#0114", "Lien", new string[] { });
                    if (!fm_Controler(validerFormatLien))
                    {
                        string str = _oLocal.GetText(Asy.Id_Res, "_#1321", "Le format de la ligne %1 n'est pas correcte", new string[] { w_ligne.Key.LigneFichier.ToString() });
                        fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else if (!fm_Controler(controleDonneesLien))
                    {
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else
                    {
                        _listTraite.Add(w_ligne.Key, fm_Convertir(convertitDonneesLien));
                    }
                }

                //////////////////////////////////
                /// Les données de type "MEMO"
                else if (w_TypeDonnee == "MEMO")
                {
                    // Exact match: "MEMOS" goes to the unknown-type branch.
                    _TypeDonnee_EnCours = _oLocal.GetText(Asy.Id_Res, "_#1269", "Commentaires", new string[] { });
                    if (!fm_Controler(validerFormatMemo))
                    {
                        string str = _oLocal.GetText(Asy.Id_Res, "_#1321", "Le format de la ligne %1 n'est pas correcte", new string[] { w_ligne.Key.LigneFichier.ToString() });
                        fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else if (!fm_Controler(controleDonneesMemo))
                    {
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else
                    {
                        _listTraite.Add(w_ligne.Key, fm_Convertir(convertitDonneesMemo));
                    }
                }

                //////////////////////////////////
                /// Données de référence
                else if (w_TypeDonnee.StartsWith("DREF"))
                {
                    // Any type starting with "DREF" is handled as reference data.
                    _TypeDonnee_EnCours = _oLocal.GetText(Asy.Id_Res, "_#1356", "Donnée de référence", new string[] { });
                    if (!fm_Controler(validerFormatDonneeRef))
                    {
                        string str = _oLocal.GetText(Asy.Id_Res, "_#1321", "Le format de la ligne %1 n'est pas correcte", new string[] { w_ligne.Key.LigneFichier.ToString() });
                        fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else if (!fm_Controler(controleDonneesDonneeRef))
                    {
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else
                    {
                        _listTraite.Add(w_ligne.Key, fm_Convertir(convertitDonneesDonneeRef));
                    }
                }

                //////////////////////////////////
                /// Information process
                else if (w_TypeDonnee.StartsWith("TASK-IP"))
                {
                    // Reached only for types not caught earlier; because "TASK" is tested exactly,
                    // "TASK-IP" and longer forms land here.
                    _TypeDonnee_EnCours = _oLocal.GetText(Asy.Id_Res, "_#1475", "Information process", new string[] { });
                    if (!fm_Controler(validerFormatInfoProcess))
                    {
                        string str = _oLocal.GetText(Asy.Id_Res, "_#1321", "Le format de la ligne %1 n'est pas correcte", new string[] { w_ligne.Key.LigneFichier.ToString() });
                        fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else if (!fm_Controler(controleDonneesInfoProcess))
                    {
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else
                    {
                        _listTraite.Add(w_ligne.Key, fm_Convertir(convertitDonneesInfoProcess));
                    }
                }

                //////////////////////////////////
                /// Les données de type CAL
                else if (w_TypeDonnee.StartsWith("CAL-"))
                {
                    // The dash is required: "CALENDAR" goes to the unknown-type branch.
                    _TypeDonnee_EnCours = _oLocal.GetText(Asy.Id_Res, "_#1773", "Calendrier", new string[] { });
                    if (!fm_Controler(validerFormatCalendrier))
                    {
                        string str = _oLocal.GetText(Asy.Id_Res, "_#1321", "Le format de la ligne %1 n'est pas correcte", new string[] { w_ligne.Key.LigneFichier.ToString() });
                        fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else if (!fm_Controler(controleDonneesCalendrier))
                    {
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else
                    {
                        _listTraite.Add(w_ligne.Key, fm_Convertir(convertitDonneesCalendrier));
                    }
                }

                //////////////////////////////////
                /// Les données de type DISP-RS
                else if (w_TypeDonnee.StartsWith("DISP-RS"))
                {
                    // Last known type; the same three steps apply as in the branches above.
                    _TypeDonnee_EnCours = _oLocal.GetText(Asy.Id_Res, "_#1910", "Ressources secondaires", new string[] { });
                    if (!fm_Controler(validerFormatRessourcesSec))
                    {
                        string str = _oLocal.GetText(Asy.Id_Res, "_#1321", "Le format de la ligne %1 n'est pas correcte", new string[] { w_ligne.Key.LigneFichier.ToString() });
                        fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else if (!fm_Controler(controleDonneesRessourcesSec))
                    {
                        _dernierFichierErreur = w_ligne.Key.NomFichier;
                    }
                    else
                    {
                        _listTraite.Add(w_ligne.Key, fm_Convertir(convertitDonneesRessourcesSec));
                    }
                }

                //////////////////////////////////
                /// Autres
                else
                {
                    // Cleared so the message isn't tagged with the previous line's type; the
                    // unknown type itself goes into the text.
                    _TypeDonnee_EnCours = "";
                    string str = _oLocal.GetText(Asy.Id_Res, "_#0115", "Type non implémenté : %1", new string[] { w_TypeDonnee });
                    fm_Ecrire_Error_Journal(ref str, w_ligne.Key.LigneFichier, w_ligne.Key.NomFichier);
                    _dernierFichierErreur = w_ligne.Key.NomFichier;
                }
            }
                   

            // Cleared so journal calls made after the run carry no type tag.
            _TypeDonnee_EnCours = "";
            // Always true, even when lines failed; callers must read ErreurRencontre,
            // WarningRencontre and listTraite to learn the outcome.
            return true;
        }

        /// <summary>
        /// Permet de convertir une durée (heures:minutes ou minutes) en nombre de minutes
        /// </summary>
        /// <param name="p_duree">Durée à convertir, préfixée de "@" si verrouillée</param>
        /// <returns>Faux si la durée n'est pas valide</returns>
        protected bool convertirDuree(ref string p_duree)
        {
            string[] w_segDuree;
            int w_DureeHeure;
            int w_DureeMinute;
            // Set when the input starts with "@"; the prefix is stripped for parsing and put back
            // on the result.
            bool w_Locked = false;

            // The trimmed text is written back through the ref parameter even if the method later
            // returns false; null input throws here.
            p_duree = p_duree.Trim();

            // Empty text or a lone "@" means the field is left as is and counts as valid.
            if (p_duree.Length == 0 || p_duree == ZONE_A_NE_PAS_MODIFIER)
            {
                return true;
            }

            if (p_duree.StartsWith("@"))
            {
                w_Locked = true;
                p_duree = p_duree.Substring(1);
            }

            // Format heures:minutes
            w_segDuree = p_duree.Split(new[] { ':' });
            // Exactly one colon means hours:minutes, e.g. "2:30" gives 2*60+30 = 150; two or more
            // colons give more parts and fall to the decimal branch, where parsing fails.
            if (w_segDuree.Length == 2)
            {
                if (int.TryParse(w_segDuree[0], out w_DureeHeure) && int.TryParse(w_segDuree[1], out w_DureeMinute))
                {
                    // Minutes above 59 are rejected ("1:75" returns false); hours have no upper
                    // check here.
                    if (w_DureeMinute > 59)
                    {
                        return false;
                    }
                    w_DureeMinute = w_DureeMinute + (w_DureeHeure * 60);
                }
                else
                {
                    return false;
                }
            }
            else
            {
                // A comma is accepted as decimal separator by turning it into a dot before
                // invariant parsing; the changed text stays in p_duree if parsing fails.
                p_duree = p_duree.Replace(",", ".");
                decimal w_DureeDecimale;
                if (!decimal.TryParse(p_duree, NumberStyles.Number, CultureInfo.InvariantCulture.NumberFormat, out w_DureeDecimale))
                {
                    return false;
                }
                // The fraction is dropped downward: "90,7" becomes 90.7, then 90 minutes; a value
                // outside int range makes the decimal-to-int cast throw OverflowException.
                w_DureeMinute = (int)Math.Round(Math.Floor(w_DureeDecimale));
            }

            // The result is written back as a whole number of minutes with "@" restored, so
            // "@1:30" becomes "@90".
            p_duree = w_DureeMinute.ToString();
            if (w_Locked)
            {
                p_duree = "@" + p_duree;
            }

            return true;
        }


        /// <summary>
        /// Permet de convertir une valeur de type décimale en type entier
        /// </summary>
        /// <param name="p_valeur"></param>
        /// <returns></returns>
        protected int Convertir_Integer(string p_valeur)
        {
            decimal w_decimal = 0.0m;

            // Parses p_valeur into w_decimal and reports 1 or 0; the first value of w_result is
            // overwritten by TryParse, which uses the current culture and integer style.
            int tryParse()
            {
                int w_result = (int)Math.Round(w_decimal);
                bool w_res = int.TryParse(p_valeur, out w_result);
                w_decimal = (decimal)w_result;
                return w_res ? 1 : 0;
            }

            // Blank input returns 0; null input throws on Trim.
            if (p_valeur.Trim().Length == 0)
            {
                return 0;
            }
            else
            {
                // Keeps only the part before the first dot, or, when there is none, before the
                // first comma, so fractions are cut toward zero: "12.7" gives 12 and "-3,9" gives
                // -3.
                if (p_valeur.Contains("."))
                {
                    p_valeur = p_valeur.Substring(0, p_valeur.IndexOf("."));
                }
                else if (p_valeur.Contains(","))
                {
                    p_valeur = p_valeur.Substring(0, p_valeur.IndexOf(","));
                }

                // Spaces used as thousands separators are removed: "1 234,5" becomes "1 234" and
                // then 1234.
                p_valeur = p_valeur.Replace(" ", "");
                if (tryParse() == 1)
                {
                    return (int)Math.Round(w_decimal);
                }
                else
                {
                    // Any other unparsable text, including values outside int range, yields 0
                    // instead of an error.
                    return 0;
                }

            }


        }

        /// <summary>
        /// Permet d'enregistrer l'erreur dans le journal
        /// </summary>
        /// <param name="p_texte">Texte à y ajouter.</param>
        /// <param name="p_ligneFichier">Ligne ou se trouve l'erreur sur le fichier.</param>
        /// <param name="p_strFichier">Nom du fichier dans son intégralité</param>
        protected void fm_Ecrire_Error_Journal(ref string p_texte, int p_ligneFichier, string p_strFichier)
        {
            // Any logged error marks the run as failed, whatever the calling check returns.
            _ErreurRencontre = true;
            // Four layouts from two choices: a "[type] " tag when _TypeDonnee_EnCours is set, and
            // a localised location suffix unless the line number is -1.
            if (String.IsNullOrEmpty(_TypeDonnee_EnCours))
            {
                if (p_ligneFichier != -1)
                {
                    // " Error" padded to 13 characters plus "->>> " gives an 18-character prefix,
                    // the same width as warnings.
                    _Journal.AjouterWarning(" Error".PadRight(13) + "->>> " + p_texte + _oLocal.GetText(Asy.Id_Res, "_#1764", " ( ligne %1 sur le fichier %2 )", new string[] { p_ligneFichier.ToString(), p_strFichier }));
                }
                else
                {
                    _Journal.AjouterWarning(" Error".PadRight(13) + "->>> " + p_texte);
                }
            }
            else
            {
                if (p_ligneFichier != -1)
                {
                    _Journal.AjouterWarning(" Error".PadRight(13) + "->>> [" + _TypeDonnee_EnCours + "] " + p_texte + _oLocal.GetText(Asy.Id_Res, "_#1764", " ( ligne %1 sur le fichier %2 )", new string[] { p_ligneFichier.ToString(), p_strFichier }));
                }
                else
                {
                    _Journal.AjouterWarning(" Error".PadRight(13) + "->>> [" + _TypeDonnee_EnCours + "] " + p_texte);
                }
            }
        }


        /// <summary>
        /// Permet d'enregistrer l'avertissement dans le journal
        /// </summary>
        /// <param name="p_texte">Texte à y ajouter.</param>
        /// <param name="p_ligneFichier">Ligne ou se trouve l'avertissement sur le fichier.</param>
        /// <param name="p_strFichier">Nom du fichier dans son intégralité</param>
        protected void fm_Ecrire_Warning_Journal(ref string p_texte, int p_ligneFichier = -1, string p_strFichier = "")
        {
            // Sets only the warning flag, so warnings alone never mark the run as failed.
            _WarningRencontre = true;
            // Same four layouts as fm_Ecrire_Error_Journal; the default -1 leaves out the location
            // suffix, so callers may omit line and file.
            if (String.IsNullOrEmpty(_TypeDonnee_EnCours))
            {
                if (p_ligneFichier != -1)
                {
                    // " Warning" padded to 13 characters plus " ->> " also gives an 18-character
                    // prefix.
                    _Journal.AjouterWarning(" Warning".PadRight(13) + " ->> " + p_texte + _oLocal.GetText(Asy.Id_Res, "_#1764", " ( ligne %1 sur le fichier %2 )", new string[] { p_ligneFichier.ToString(), p_strFichier }));
                }
                else
                {
                    _Journal.AjouterWarning(" Warning".PadRight(13) + " ->> " + p_texte);
                }
            }
            else
            {
                if (p_ligneFichier != -1)
                {
                    _Journal.AjouterWarning(" Warning".PadRight(13) + " ->> [" + _TypeDonnee_EnCours + "] " + p_texte + _oLocal.GetText(Asy.Id_Res, "_#1764", " ( ligne %1 sur le fichier %2 )", new string[] { p_ligneFichier.ToString(), p_strFichier }));
                }
                else
                {
                    _Journal.AjouterWarning(" Warning".PadRight(13) + " ->> [" + _TypeDonnee_EnCours + "] " + p_texte);
                }
            }
        }

        /// <summary>
        /// Permet d'enregistrer une erreur qui sera ajoutée au journal concernant le champ en cours de lecture
        /// </summary>
        /// <param name="p_indice_champ"></param>
        /// <param name="p_texte"></param>
        /// <param name="p_NumLigne"></param>
        /// <param name="p_strFichier"></param>
        protected void fm_Ecrire_Error_Champ(Int16 p_indice_champ, String p_texte, int p_NumLigne, string p_strFichier)
        {
            // The zero-based field index is shown one-based: index 0 appears as "Champ N°1".
            string msgErreur = _oLocal.GetText(Asy.Id_Res, "_#0590", "Champ N°%1 : %2.", new string[] { (p_indice_champ + 1).ToString(), p_texte });

            // Goes through the error path, so it raises ErreurRencontre and carries the current
            // type tag.
            fm_Ecrire_Error_Journal(ref msgErreur, p_NumLigne, p_strFichier);
        }


        #region IDisposable Support
        /// <summary>
        /// Shared by traitement and the journal writers: the localised name of the record type
        /// being processed, or empty outside a typed line.
        /// </summary>
        protected string _TypeDonnee_EnCours = "";
        private bool disposedValue = false;
        /// <summary>
        /// Releases nothing; it only records that disposal happened, and repeated calls have no
        /// further effect.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
            }
            disposedValue = true;
        }

        public void Dispose()
        {
            // Calls the virtual overload with true, so a subclass override runs its own cleanup.
            Dispose(true);
            GC.SuppressFinalize(this);
        }


        #endregion
        #endregion
    }
}
