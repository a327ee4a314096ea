/*
 * Checks imported link, memo and calendar entries against the loaded planning and applies them.
 * Each entry is a list of columns: column 2 is the action code, 3 the source identifier, 4 the
 * destination identifier and 5 the duration or extra value. For links, both tasks are resolved by
 * internal number ("#n") or external identifier, then a direct link is added or looked up, changed
 * or marked deleted, validated, saved, and both ends are rescheduled. Every task or link object
 * gets handlers attached before use and detached before each return. Failures go to the import
 * journal and raise the shared _NbLink error counters, while the memo and calendar methods set the
 * shared _noError and _noWarning flags before calling the creation or modification methods.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Import/export fichier.
    /// </summary>
    public partial class claImportExportFichier : claAppRoot
    {
        /// <summary>
        /// Valider et creer le lien.
        /// </summary>
        private bool f_validerCreationLien(KeyValuePair<claImportExportFichier.strGestFichier, List<object>> p_lien)
        {
            // Link manager used for the whole creation; Ajouter fills its record, and Valider
            // later checks it.
            claAppGestionLien l_gestLien;

            // Both task references start null so that f_RemoveHandlers gets a defined value on
            // every early return.
            claAppGestionTache l_tacheSource = null;
            claAppGestionTache l_tacheDestination = null;
            long l_idTacheSource;
            long l_idTacheDestination;
            string l_Str;
            // Error prefix shared by every failure branch below, so each journal line names both
            // identifiers from the file.
            string l_journalEntete = string.Empty;

            l_Str = string.Empty;
            // A new link manager is built on the shared bag and planning for each entry. With its
            // message events off, the failure text is read from Dernier_Message and written to the
            // import journal instead.
            l_gestLien = new claAppGestionLien(_oBag, _oPlanning);
            l_gestLien.Active_Evenement_Message = false;
            // %1 and %2 take the raw texts of columns 3 and 4, sharp included. For example, "#12"
            // and "A-40" give a header naming [ID : #12] and [ID: A-40].
            l_journalEntete = _oLocal.GetText(
                Asy.Id_Res,
                "_#1728",
                "Tentative de création de lien entre tâches [ID : %1] vers [ID: %2] : ",
                new string[] { p_lien.Value[3].ToString(), p_lien.Value[4].ToString() }
            );

            // - recupere l'id tache source.
            bool l_trouve = false;
            // A leading "#" means an internal task number that follows the sharp; anything else is
            // looked up as an external ERP identifier.
            if (p_lien.Value[3].ToString().StartsWith("#"))
            {
                // For "#12", fm_Supprime_sharp leaves "12" and long.Parse gives 12. Text after the
                // sharp that is not a number makes long.Parse throw, and this method has no try
                // block, so the exception reaches the caller.
                l_trouve = claAppGestionTache.Factory(
                    _oPlanning,
                    long.Parse(fm_Supprime_sharp(p_lien.Value[3].ToString())),
                    out l_tacheSource,
                    true
                );
            }
            else
            {
                // The whole column text is matched as the external identifier. Unlike the
                // modification methods, no search for subdivided tasks is made when this lookup
                // fails.
                l_trouve = claAppGestionTache.FactoryIDERP(
                    _oPlanning,
                    p_lien.Value[3].ToString(),
                    out l_tacheSource
                );
            }
            // Handlers are attached before the lookup result is checked, so every return below
            // must detach them, including on failure.
            f_AddHandlers(l_tacheSource);
            // l_trouve now holds the source lookup result; it is reused for the destination below.
            if (l_trouve)
            {
                // The identifier stays a long here, as Ajouter takes it; the modification methods
                // narrow it to int instead.
                l_idTacheSource = l_tacheSource.Identifiant;
            }
            else
            {
                // The line number, file name and NoError flag of the entry go with the message, so
                // the journal can place the error in the imported file.
                fm_Ecrire_Error_Journal(
                    l_journalEntete
                        + _oLocal.GetText(
                            Asy.Id_Res,
                            "_#0169",
                            "ID Externe Source (%1) inconnu",
                            new string[] { p_lien.Value[3].ToString() }
                        ),
                    p_lien.Key.LigneFichier,
                    p_lien.Key.NomFichier,
                    p_lien.Key.NoError
                );
                // Entries flagged NoError are still written to the journal (the flag goes with
                // them) but are not counted as creation errors.
                if (!p_lien.Key.NoError)
                {
                    // Creation failures count in the Create section of _NbLink; the modification
                    // and deletion methods count in Modify.
                    _NbLink.Create.ErrorCounter = _NbLink.Create.ErrorCounter + 1;
                }
                // The lookup failed, so l_tacheSource may be null here; f_RemoveHandlers receives
                // whatever Factory left in the out parameter.
                f_RemoveHandlers(l_tacheSource);

                // Returning here leaves the destination unresolved and creates no link.
                return false;
            }

            // - recupere l'id tache destination.
            l_trouve = false;
            // The destination follows the same "#n" or external-identifier rule as the source.
            if (p_lien.Value[4].ToString().StartsWith("#"))
            {
                // A malformed number after the sharp throws here just as for the source, after the
                // source handlers are already attached.
                l_trouve = claAppGestionTache.Factory(
                    _oPlanning,
                    long.Parse(fm_Supprime_sharp(p_lien.Value[4].ToString())),
                    out l_tacheDestination,
                    true
                );
            }
            else
            {
                // No subdivided-task fallback here either: an unknown external destination ends
                // the creation.
                l_trouve = claAppGestionTache.FactoryIDERP(
                    _oPlanning,
                    p_lien.Value[4].ToString(),
                    out l_tacheDestination
                );
            }
            // Attached before the result test, like the source, so the failure branch below must
            // detach both tasks.
            f_AddHandlers(l_tacheDestination);
            if (l_trouve)
            {
                // Both identifiers are known past this point; the link itself is not touched yet.
                l_idTacheDestination = l_tacheDestination.Identifiant;
            }
            else
            {
                // Same journal layout as the source failure, with the destination text as %1.
                fm_Ecrire_Error_Journal(
                    l_journalEntete
                        + _oLocal.GetText(
                            Asy.Id_Res,
                            "_#0170",
                            "ID Externe Destination (%1) inconnu",
                            new string[] { p_lien.Value[4].ToString() }
                        ),
                    p_lien.Key.LigneFichier,
                    p_lien.Key.NomFichier,
                    p_lien.Key.NoError
                );
                if (!p_lien.Key.NoError)
                {
                    // One error is counted per rejected entry, whichever end failed.
                    _NbLink.Create.ErrorCounter = _NbLink.Create.ErrorCounter + 1;
                }
                // Both tasks were given handlers above, so both are detached before leaving.
                f_RemoveHandlers(l_tacheSource);
                f_RemoveHandlers(l_tacheDestination);
                return false;
            }

            // - verifie l'existence des taches.
            if (
                !l_gestLien.Ajouter(
                    l_idTacheSource,
                    l_idTacheDestination,
                    (short)eTypeLien.Direct
                )
            )
            {
                // Ajouter reports its own reason through Dernier_Message, which is appended to the
                // attempt header.
                fm_Ecrire_Error_Journal(
                    l_journalEntete + l_gestLien.Dernier_Message,
                    p_lien.Key.LigneFichier,
                    p_lien.Key.NomFichier,
                    p_lien.Key.NoError
                );
                if (!p_lien.Key.NoError)
                {
                    _NbLink.Create.ErrorCounter = _NbLink.Create.ErrorCounter + 1;
                }
                // No link was added, so only the task handlers need removing; Decharger is called
                // only on the validation failure path.
                f_RemoveHandlers(l_tacheSource);
                f_RemoveHandlers(l_tacheDestination);
                return false;
            }

            // - initialise duree lien.
            if (!string.IsNullOrEmpty(p_lien.Value[5].ToString()))
            {
                // A non-empty column 5 must be a boxed int. Unboxing a long or a string such as
                // "3" throws InvalidCastException, which this method does not catch. An empty text
                // leaves DUREE_LIEN as Ajouter left it.
                l_gestLien.Enregistrement.DUREE_LIEN = (int)p_lien.Value[5];
            }

            // - valide l'enregistrement.
            int l_NoRow = -1;
            // l_NoRow starts at -1 and is passed by reference; its value after the call is not
            // read in this method.
            if (l_gestLien.Valider(ref l_NoRow))
            {
                // %1 and %2 come from the stored record, %3 and %4 from the file. For example,
                // columns "#12" and "A-40" resolving to tasks 12 and 57 give "entre tâches [ID:
                // #12] vers [ID: A-40] (n° 12 vers n° 57)".
                l_Str = _oLocal.GetText(
                    Asy.Id_Res,
                    "_#0171",
                    "entre tâches [ID: %3] vers [ID: %4] (n° %1 vers n° %2)",
                    new string[]
                    {
                        l_gestLien.Enregistrement.ID_TACHE_SOURCE.ToString(),
                        l_gestLien.Enregistrement.ID_TACHE_DESTINATION.ToString(),
                        p_lien.Value[3].ToString(),
                        p_lien.Value[4].ToString()
                    }
                );
                // A successful creation is journaled as an info entry of type Creation on object
                // Lien, carrying the text built above.
                fm_Ecrire_Info_Journal(
                    (short)claAppJournal.TypeInfoJournal.Creation,
                    (short)claAppJournal.TypeObjetJournal.Lien,
                    0,
                    "",
                    l_Str
                );
                // The link is saved before tasks are rescheduled, so propagation sees the new
                // link.
                f_enregistreLiens(p_lien.Key, l_gestLien);

                // - replanifie les taches "classique".
                if (l_tacheSource != null)
                {
                    // Constraints are propagated only when the task has an entered earliest start
                    // or latest finish; otherwise only its links and routing are refreshed.
                    if (
                        l_tacheSource.Date_Fin_Plus_Tard_Saisie
                            != claGlobalInfo.XGANTT_DATE_NULLE
                        || l_tacheSource.Date_Debut_Plus_Tot_Saisie
                            != claGlobalInfo.XGANTT_DATE_NULLE
                    )
                    {
                        // PropagerContraintes runs only inside this date test, while the refresh
                        // calls after it run for every non-null source.
                        l_tacheSource.PropagerContraintes(false);
                    }
                    // The source refreshes its outgoing links and the destination its incoming
                    // links, so each end updates the side the new link touches.
                    l_tacheSource.Actualise_LiensSortants();
                    // Each call gets its own new empty list; none is shared between the two tasks.
                    l_tacheSource.Actualise_Gamme(new List<long>());
                }
                // The destination goes through the same date test and refresh as the source, using
                // its own entered dates.
                if (l_tacheDestination != null)
                {
                    if (
                        l_tacheDestination.Date_Fin_Plus_Tard_Saisie
                            != claGlobalInfo.XGANTT_DATE_NULLE
                        || l_tacheDestination.Date_Debut_Plus_Tot_Saisie
                            != claGlobalInfo.XGANTT_DATE_NULLE
                    )
                    {
                        l_tacheDestination.PropagerContraintes(false);
                    }
                    // Called after the destination's constraints, so the incoming-link refresh
                    // sees the propagated dates.
                    l_tacheDestination.Actualise_LiensEntrants();
                    // Routing refresh for the destination, again with a fresh empty list.
                    l_tacheDestination.Actualise_Gamme(new List<long>());
                }
                // This check is separate from the first source block, so Reporter_Enfants runs
                // only after the destination has been handled.
                if (l_tacheSource != null)
                {
                    // Children of the source are shifted last, after both ends have their links
                    // refreshed.
                    l_tacheSource.Reporter_Enfants(false);
                }

                // Handlers come off only after all rescheduling, so events raised during
                // propagation are still handled.
                f_RemoveHandlers(l_tacheSource);
                f_RemoveHandlers(l_tacheDestination);
                // True is returned only on this path, after validation, saving, journaling and
                // rescheduling.
                return true;
            }
            else
            {
                // The validation failure text from the link manager is written under the same
                // attempt header.
                fm_Ecrire_Error_Journal(
                    l_journalEntete + l_gestLien.Dernier_Message,
                    p_lien.Key.LigneFichier,
                    p_lien.Key.NomFichier,
                    p_lien.Key.NoError
                );
                if (!p_lien.Key.NoError)
                {
                    _NbLink.Create.ErrorCounter = _NbLink.Create.ErrorCounter + 1;
                }
                // On a failed validation the link is unloaded so the rejected record is not kept
                // in the planning data.
                l_gestLien.Decharger();
                // Both tasks are detached after Decharger, matching the other failure returns.
                f_RemoveHandlers(l_tacheSource);
                f_RemoveHandlers(l_tacheDestination);

                // The failure has already been counted above unless NoError is set.
                return false;
            }
        }

        /// <summary>
        /// Deletes every outgoing link of each task matched by a LIKE pattern. Each match is
        /// reloaded as a task; each loaded link is marked deleted, validated and saved; the
        /// destination is refreshed and journaled; and the source is refreshed once at the end.
        /// Reached from f_validerModificationLien when a deletion source ends with "*".
        /// </summary>
        private bool f_validerSuppressionLienMultiples(
            KeyValuePair<claImportExportFichier.strGestFichier, List<object>> p_lien
        )
        {
            // supprime les liens d'une tache et de son parent.
            claAppGestionTache l_tacheSource = null;
            // Reassigned for each link of each source; it keeps the last value Factory wrote.
            claAppGestionTache l_tacheDestination = null;
            bool l_trouve = false;
            // Rows of the TACHE table matching the pattern, from the current planning dataset.
            dsTache1.TACHERow[] l_toutesTachesSource = null;

            // Rebuilt for each journaled deletion; no header prefix is used in this method.
            string l_Str = string.Empty;

            // The source text goes through SqlTools.PrepareString into a LIKE filter on ID_TACHE
            // or ID_TACHE_ERP, so one entry can match several tasks. For example, "#12*" strips
            // the sharp and keeps the asterisk in the pattern.
            if (p_lien.Value[3].ToString().StartsWith("#"))
                l_toutesTachesSource =
                    (dsTache1.TACHERow[])
                        _oPlanning.dsTache.TACHE.Select(
                            "Convert(" + _oPlanning.dsTache.TACHE.ID_TACHEColumn.ColumnName
                                + ", 'System.String') LIKE "
                                + CalreVo.Kernel.SqlTools.PrepareString(
                                    fm_Supprime_sharp(p_lien.Value[3].ToString()),
                                    true
                                ),
                            "",
                            DataViewRowState.CurrentRows
                        );
            else
                l_toutesTachesSource =
                    (dsTache1.TACHERow[])
                        _oPlanning.dsTache.TACHE.Select(
                            _oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName
                                + " LIKE "
                                + CalreVo.Kernel.SqlTools.PrepareString(p_lien.Value[3].ToString(), true),
                            "",
                            DataViewRowState.CurrentRows
                        );

            // Rows are taken in the order Select returns them, since the sort argument is empty.
            // An empty array skips the loop and still returns true.
            foreach (dsTache1.TACHERow l_rowTache in l_toutesTachesSource)
            {
                // Select with CurrentRows already leaves out deleted rows; this test also guards
                // against detached rows.
                if (
                    l_rowTache != null
                    && l_rowTache.RowState != DataRowState.Deleted
                    && l_rowTache.RowState != DataRowState.Detached
                )
                {
                    // The row's own numeric ID_TACHE is turned back into text and parsed, so the
                    // task is reloaded as a full object with its link lists and handlers.
                    l_trouve = claAppGestionTache.Factory(
                        _oPlanning,
                        long.Parse(fm_Supprime_sharp(l_rowTache.ID_TACHE.ToString())),
                        out l_tacheSource,
                        true
                    );
                    // Handlers are attached whether or not Factory succeeded, and detached at the
                    // end of this row.
                    f_AddHandlers(l_tacheSource);

                    // A row whose task cannot be loaded is skipped without a journal entry.
                    if (l_trouve)
                    {
                        // Each loaded outgoing link is marked deleted, validated and saved one at
                        // a time. A link that fails validation is skipped and logged nowhere.
                        foreach (claAppGestionLien l_lien in l_tacheSource.LiensSortants(false))
                        {
                            // Only links whose EstCharger is true are deleted; others are left in
                            // the planning untouched.
                            if (l_lien.EstCharger)
                            {
                                // l_trouve is reused and now reflects the destination lookup; the
                                // source test above has already passed.
                                l_trouve = claAppGestionTache.Factory(
                                    _oPlanning,
                                    l_lien.Identifiant_Destination,
                                    out l_tacheDestination,
                                    true
                                );
                                f_AddHandlers(l_tacheDestination);
                                // Supprimer comes before Valider, so validation checks the link in
                                // its deleted state.
                                l_lien.Supprimer();
                                // Passed by reference to Valider and not read afterwards.
                                int NoRow = -1;
                                // Valider must succeed before the deletion is saved; on failure
                                // the link is neither saved nor journaled.
                                if (l_lien.Valider(ref NoRow))
                                {
                                    // Each link is saved on its own through Enregistrer, not
                                    // through f_enregistreLiens as in creation.
                                    l_lien.Enregistrer(true);
                                    // The journal entry and destination refresh need the
                                    // destination task; if the destination cannot be loaded, the
                                    // link is still deleted but not logged.
                                    if (l_trouve)
                                    {
                                        // The destination loses an incoming link, so its
                                        // constraints and incoming list are refreshed right after
                                        // each save.
                                        l_tacheDestination.PropagerContraintes(false);
                                        l_tacheDestination.Actualise_LiensEntrants();
                                        l_Str = string.Empty;
                                        // External identifiers are trimmed, and internal
                                        // identifiers are written as plain numbers. For example, "
                                        // A-10 " becomes "A-10".
                                        string l_idtacheSource =
                                            l_tacheSource.Identifiant_ERP.Trim();
                                        string l_idTacheDestinationERP =
                                            l_tacheDestination.Identifiant_ERP.Trim();
                                        string l_idtacheSourceCourant =
                                            l_tacheSource.Identifiant.ToString();
                                        string l_idtacheDestCourant =
                                            l_tacheDestination.Identifiant.ToString();

                                        // Here %1 and %2 are the external identifiers and %3 and
                                        // %4 the internal numbers, the reverse of the creation
                                        // message layout.
                                        l_Str = _oLocal.GetText(
                                            Asy.Id_Res,
                                            "_#1591",
                                            "entre tâches [ID: %1] vers [ID: %2] (n° %3 vers n° %4)",
                                            new string[]
                                            {
                                                l_idtacheSource,
                                                l_idTacheDestinationERP,
                                                l_idtacheSourceCourant,
                                                l_idtacheDestCourant
                                            }
                                        );
                                        // One Suppression info entry is written per deleted link.
                                        fm_Ecrire_Info_Journal(
                                            (short)claAppJournal.TypeInfoJournal.Suppression,
                                            (short)claAppJournal.TypeObjetJournal.Lien,
                                            0,
                                            "",
                                            l_Str
                                        );
                                    }
                                }
                                // Removing handlers uses the latest l_tacheDestination even when
                                // Factory fails for it, which leaves the previous one or null in
                                // the variable.
                                f_RemoveHandlers(l_tacheDestination);
                            }
                        }
                        // The source is re-propagated once after all its outgoing links are gone,
                        // not once per link.
                        l_tacheSource.PropagerContraintes(false);
                        // The outgoing list is refreshed after the last deletion so that it no
                        // longer lists the removed links.
                        l_tacheSource.Actualise_LiensSortants();
                    }

                    // Detached once per matched row, including rows whose task failed to load.
                    f_RemoveHandlers(l_tacheSource);
                }
            }

            // Always returns true and never touches the error counters, even when no task matches.
            return true;
        }

        /// <summary>
        /// Overload for entries read as strListElementImport, reading columns from listObjets
        /// instead of the pair's value. Reached from f_validerModification1Lien for wildcard
        /// deletions.
        /// </summary>
        private bool f_validerSuppressionLienMultiples(claImportExportFichier.strListElementImport p_lien)
        {
            // supprime les liens d'une tache et de son parent.
            claAppGestionTache l_tacheSource = null;
            // Carries the last destination loaded across links and rows, as in the other overload.
            claAppGestionTache l_tacheDestination = null;
            bool l_trouve = false;
            dsTache1.TACHERow[] l_toutesTachesSource = null;
            string l_Str = string.Empty;

            // A leading "#" filters on the numeric ID_TACHE turned into text; anything else
            // filters on ID_TACHE_ERP. In both cases the text goes through SqlTools.PrepareString.
            if (p_lien.listObjets[3].ToString().StartsWith("#"))
                l_toutesTachesSource =
                    (dsTache1.TACHERow[])
                        _oPlanning.dsTache.TACHE.Select(
                            "Convert(" + _oPlanning.dsTache.TACHE.ID_TACHEColumn.ColumnName
                                + ", 'System.String') LIKE "
                                + CalreVo.Kernel.SqlTools.PrepareString(
                                    fm_Supprime_sharp(p_lien.listObjets[3].ToString()),
                                    true
                                ),
                            "",
                            DataViewRowState.CurrentRows
                        );
            else
                l_toutesTachesSource =
                    (dsTache1.TACHERow[])
                        _oPlanning.dsTache.TACHE.Select(
                            _oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName
                                + " LIKE "
                                + CalreVo.Kernel.SqlTools.PrepareString(p_lien.listObjets[3].ToString(), true),
                            "",
                            DataViewRowState.CurrentRows
                        );

            // Same processing as the KeyValuePair overload, for entries read through
            // strListElementImport.
            foreach (dsTache1.TACHERow l_rowTache in l_toutesTachesSource)
            {
                // Null, deleted and detached rows are skipped, as in the KeyValuePair overload.
                if (
                    l_rowTache != null
                    && l_rowTache.RowState != DataRowState.Deleted
                    && l_rowTache.RowState != DataRowState.Detached
                )
                {
                    // Reloads the matched row as a task object through its numeric identifier.
                    l_trouve = claAppGestionTache.Factory(
                        _oPlanning,
                        long.Parse(fm_Supprime_sharp(l_rowTache.ID_TACHE.ToString())),
                        out l_tacheSource,
                        true
                    );
                    // Handlers are attached before the result test and removed at the end of the
                    // row.
                    f_AddHandlers(l_tacheSource);

                    if (l_trouve)
                    {
                        // The loaded outgoing links of the source are walked once.
                        foreach (claAppGestionLien l_lien in l_tacheSource.LiensSortants(false))
                        {
                            // Links whose EstCharger is false are left in place.
                            if (l_lien.EstCharger)
                            {
                                // Overwrites l_trouve with the destination result, which then
                                // decides whether the deletion is journaled.
                                l_trouve = claAppGestionTache.Factory(
                                    _oPlanning,
                                    l_lien.Identifiant_Destination,
                                    out l_tacheDestination,
                                    true
                                );
                                f_AddHandlers(l_tacheDestination);
                                // Marked deleted before validation, as in the other overload.
                                l_lien.Supprimer();
                                int NoRow = -1;
                                // A failed validation skips the save and writes nothing.
                                if (l_lien.Valider(ref NoRow))
                                {
                                    // The deletion is saved per link, before the destination is
                                    // refreshed.
                                    l_lien.Enregistrer(true);
                                    if (l_trouve)
                                    {
                                        l_tacheDestination.PropagerContraintes(false);
                                        l_tacheDestination.Actualise_LiensEntrants();
                                        l_Str = string.Empty;
                                        string l_idtacheSource =
                                            l_tacheSource.Identifiant_ERP.Trim();
                                        string l_idTacheDestinationERP =
                                            l_tacheDestination.Identifiant_ERP.Trim();
                                        string l_idtacheSourceCourant =
                                            l_tacheSource.Identifiant.ToString();
                                        string l_idtacheDestCourant =
                                            l_tacheDestination.Identifiant.ToString();

                                        l_Str = _oLocal.GetText(
                                            Asy.Id_Res,
                                            "_#1591",
                                            "entre tâches [ID: %1] vers [ID: %2] (n° %3 vers n° %4)",
                                            new string[]
                                            {
                                                l_idtacheSource,
                                                l_idTacheDestinationERP,
                                                l_idtacheSourceCourant,
                                                l_idtacheDestCourant
                                            }
                                        );
                                        fm_Ecrire_Info_Journal(
                                            (short)claAppJournal.TypeInfoJournal.Suppression,
                                            (short)claAppJournal.TypeObjetJournal.Lien,
                                            0,
                                            "",
                                            l_Str
                                        );
                                    }
                                }
                                // Detaches whatever l_tacheDestination holds after this link's
                                // lookup.
                                f_RemoveHandlers(l_tacheDestination);
                            }
                        }
                        // The source is re-propagated once per row, after all its links are
                        // processed.
                        l_tacheSource.PropagerContraintes(false);
                        l_tacheSource.Actualise_LiensSortants();
                    }

                    // Detaches the source of this row before the next matched row.
                    f_RemoveHandlers(l_tacheSource);
                }
            }

            // No failure from this method reaches the error counters; the caller gets true.
            return true;
        }

        /// <summary>
        /// Validation: Mise a jour et suppression des taches selons ID Tache ERP.
        /// </summary>
        private bool f_validerModificationLien(
            KeyValuePair<claImportExportFichier.strGestFichier, List<object>> p_lien,
            bool p_suppression
        )
        {
            // Starts as a new manager, then is replaced by the out value of
            // claAppGestionLien.Factory once both tasks are known.
            claAppGestionLien l_gestLien;
            claAppGestionTache l_tacheSource = null;
            claAppGestionTache l_tacheDestination = null;
            // int rather than long, because claAppGestionLien.Factory takes int identifiers here.
            int l_idTacheSource;
            int l_idTacheDestination;
            List<claAppGestionTache> l_taches;
            string l_Str = string.Empty;
            string l_journalEntete = string.Empty;
            // Prefix for warnings about subdivided tasks and missing links, while l_journalEntete
            // prefixes errors.
            string l_modifCréation = string.Empty;

            // The manager built here is only a starting value; the existing link is fetched into
            // the same variable further down.
            l_gestLien = new claAppGestionLien(_oBag, _oPlanning);
            l_gestLien.Active_Evenement_Message = false;
            // Any exception inside, such as a failed unboxing of column 5 or a malformed "#n",
            // ends in the catch below and returns false with no journal entry or count.
            try
            {
                // Built for both modification and deletion calls; the header text speaks of
                // modification either way.
                l_journalEntete = _oLocal.GetText(
                    Asy.Id_Res,
                    "_#1729",
                    "Tentative de modification de lien entre tâches [ID: %1] vers [ID: %2] : ",
                    new string[] { p_lien.Value[3].ToString(), p_lien.Value[4].ToString() }
                );
                // Also used for deletion warnings, so those warnings carry the modification
                // wording too.
                l_modifCréation = _oLocal.GetText(
                    Asy.Id_Res,
                    "_#1730",
                    "Modification de lien entre tâches [ID : %1] vers [ID: %2] : ",
                    new string[] { p_lien.Value[3].ToString(), p_lien.Value[4].ToString() }
                );

                // A source ending in "*" during deletion removes every outgoing link of all
                // matching tasks, and skips the destination lookup entirely.
                if (p_suppression && p_lien.Value[3].ToString().EndsWith("*"))
                {
                    // regarde si on supprime tous les liens (pour la tache source et son parent)
                    return f_validerSuppressionLienMultiples(p_lien);
                }

                // - recupere l'id tache source.
                bool l_trouve = false;
                // "#n" goes straight to Factory by internal number, with no subdivision fallback
                // on that path.
                if (p_lien.Value[3].ToString().StartsWith("#"))
                {
                    l_trouve = claAppGestionTache.Factory(
                        _oPlanning,
                        long.Parse(fm_Supprime_sharp(p_lien.Value[3].ToString())),
                        out l_tacheSource,
                        true
                    );
                    f_AddHandlers(l_tacheSource);
                }
                else
                {
                    // An external identifier is looked up directly first; the subdivided-task
                    // search runs only if this lookup fails.
                    l_trouve = claAppGestionTache.FactoryIDERP(
                        _oPlanning,
                        p_lien.Value[3].ToString(),
                        out l_tacheSource
                    );
                    f_AddHandlers(l_tacheSource);
                    // Only an unresolved external identifier triggers the search for subdivided
                    // tasks.
                    if (!l_trouve)
                    {
                        // recherche des taches subdivisées
                        l_taches = claAppGestionTache.RechercheTacheSubdivisees(
                            _oPlanning,
                            p_lien.Value[3].ToString()
                        );
                        // A subdivided source resolves to the last piece, so the link leaves from
                        // the end of the split chain.
                        if (l_taches.Count > 0)
                        {
                            // il existe des tâches avec le meme code ida avec cette valeur d'ID Externe.
                            // on selectionne la derniere.
                            l_trouve = true;
                            // For example, with three pieces found, index 2 is used as the source.
                            l_tacheSource = l_taches[l_taches.Count - 1];
                            l_Str =
                                l_modifCréation
                                + _oBag.Local.GetText(
                                    Asy.Id_Res,
                                    "_#1686",
                                    "La tâche source [ID: %1]  a été subdivisée. Utilisation de la tâche [ID: %2]",
                                    new string[]
                                    {
                                        p_lien.Value[3].ToString(),
                                        l_tacheSource.Identifiant_ERP
                                    }
                                );
                            // The warning is written without checking NoError or _noWarning.
                            fm_Ecrire_Warning_Journal(l_Str, p_lien.Key.LigneFichier, "");
                        }
                    }
                }
                // Either the direct lookup or the subdivision search can set l_trouve here.
                if (l_trouve)
                {
                    // The identifier is narrowed to int for claAppGestionLien.Factory; an
                    // identifier above int.MaxValue would be truncated in an unchecked context.
                    l_idTacheSource = (int)l_tacheSource.Identifiant;
                }
                else
                {
                    // The error names the raw column 3 text, not the subdivided pieces searched.
                    l_Str =
                        l_journalEntete
                        + _oBag.Local.GetText(
                            Asy.Id_Res,
                            "_#1589",
                            "La tâche source [ID: %1]  n'a pas été trouvée.",
                            new string[] { p_lien.Value[3].ToString() }
                        );
                    fm_Ecrire_Error_Journal(
                        l_Str,
                        p_lien.Key.LigneFichier,
                        p_lien.Key.NomFichier,
                        p_lien.Key.NoError
                    );
                    // Deletion calls count here too, in the Modify section.
                    if (!p_lien.Key.NoError)
                    {
                        // An unknown source is counted even on the deletion path.
                        _NbLink.Modify.ErrorCounter = _NbLink.Modify.ErrorCounter + 1;
                    }
                    f_RemoveHandlers(l_tacheSource);
                    return false;
                }

                // - recupere l'id tache destination.
                l_trouve = false;
                // The destination follows the same rules as the source, with its own fallback.
                if (p_lien.Value[4].ToString().StartsWith("#"))
                {
                    l_trouve = claAppGestionTache.Factory(
                        _oPlanning,
                        long.Parse(fm_Supprime_sharp(p_lien.Value[4].ToString())),
                        out l_tacheDestination,
                        true
                    );
                    f_AddHandlers(l_tacheDestination);
                }
                else
                {
                    // Direct lookup first, as for the source.
                    l_trouve = claAppGestionTache.FactoryIDERP(
                        _oPlanning,
                        p_lien.Value[4].ToString(),
                        out l_tacheDestination
                    );
                    f_AddHandlers(l_tacheDestination);
                    // The subdivision search again runs only when the direct external lookup
                    // fails.
                    if (!l_trouve)
                    {
                        // recherche des taches subdivisées
                        l_taches = claAppGestionTache.RechercheTacheSubdivisees(
                            _oPlanning,
                            p_lien.Value[4].ToString()
                        );
                        // A subdivided destination resolves to the first piece, so the link enters
                        // at the start of the split chain.
                        if (l_taches.Count > 0)
                        {
                            // il existe des tâches avec le meme code ida avec cette valeur d'ID Externe.
                            // on selectionne la premiere.
                            l_trouve = true;
                            // For example, with three pieces found, index 0 is used as the
                            // destination.
                            l_tacheDestination = l_taches[0];
                            l_Str =
                                l_modifCréation
                                + _oBag.Local.GetText(
                                    Asy.Id_Res,
                                    "_#1687",
                                    "La tâche destination [ID : %1]  a été subdivisée. Utilisation de la tâche [ID : %2]",
                                    new string[]
                                    {
                                        p_lien.Value[4].ToString(),
                                        l_tacheDestination.Identifiant_ERP
                                    }
                                );
                            fm_Ecrire_Warning_Journal(l_Str, p_lien.Key.LigneFichier, "");
                        }
                    }
                }
                // Both tasks resolved past this point; only the link remains to be found.
                if (l_trouve)
                {
                    // Narrowed to int for the link lookup, as the source was.
                    l_idTacheDestination = (int)l_tacheDestination.Identifiant;
                }
                else
                {
                    // Same error shape as the source failure, naming column 4.
                    l_Str =
                        l_journalEntete
                        + _oBag.Local.GetText(
                            Asy.Id_Res,
                            "_#1590",
                            "La tâche de destination [ID : %1] n'a pas été trouvée.",
                            new string[] { p_lien.Value[4].ToString() }
                        );
                    fm_Ecrire_Error_Journal(
                        l_Str,
                        p_lien.Key.LigneFichier,
                        p_lien.Key.NomFichier,
                        p_lien.Key.NoError
                    );
                    if (!p_lien.Key.NoError)
                    {
                        _NbLink.Modify.ErrorCounter = _NbLink.Modify.ErrorCounter + 1;
                    }
                    // Both tasks had handlers attached, so both are detached.
                    f_RemoveHandlers(l_tacheSource);
                    f_RemoveHandlers(l_tacheDestination);

                    return false;
                }

                // - verifie l'existence des taches.
                if (
                    !claAppGestionLien.Factory(
                        _oPlanning,
                        l_idTacheSource,
                        l_idTacheDestination,
                        (short)eTypeLien.Direct,
                        out l_gestLien
                    )
                )
                {
                    // For a modification, a missing link is an error. For a deletion it only gives
                    // a warning (unless -NOERROR is set) and returns true, because the requested
                    // end state already holds.
                    if (!p_suppression)
                    {
                        // Dernier_Message comes from the object Factory returned through its out
                        // parameter.
                        l_Str = l_journalEntete + l_gestLien.Dernier_Message;
                        fm_Ecrire_Error_Journal(
                            l_Str,
                            p_lien.Key.LigneFichier,
                            p_lien.Key.NomFichier,
                            p_lien.Key.NoError
                        );
                        if (!p_lien.Key.NoError)
                        {
                            _NbLink.Modify.ErrorCounter = _NbLink.Modify.ErrorCounter + 1;
                        }
                        f_RemoveHandlers(l_tacheSource);
                        f_RemoveHandlers(l_tacheDestination);
                        return false;
                    }
                    else
                    {
                        // This overload checks only NoError before warning; the _noWarning flag is
                        // not consulted here.
                        if (!p_lien.Key.NoError)
                        {
                            // The warning uses the modification prefix followed by the localized
                            // "link does not exist" text.
                            l_Str =
                                l_modifCréation
                                + _oLocal.GetText(Asy.Id_Res, "_#1765", "Le lien n'existe pas");
                            // Warning only; no counter is touched on this path.
                            fm_Ecrire_Warning_Journal(l_Str, p_lien.Key.LigneFichier, "");
                        }
                        f_RemoveHandlers(l_tacheSource);
                        f_RemoveHandlers(l_tacheDestination);
                        // True because the link to delete is already absent.
                        return true;
                    }
                }
                // A deletion changes the source and destination here and again after Valider
                // succeeds, so constraint propagation and link refresh run twice on the deletion
                // path.
                if (p_suppression)
                {
                    // The link is marked deleted first, so the task refreshes below already see it
                    // as removed.
                    l_gestLien.Supprimer();
                    // Both ends are refreshed before Valider and again after it succeeds.
                    if (l_tacheSource != null)
                    {
                        l_tacheSource.PropagerContraintes(false);
                        l_tacheSource.Actualise_LiensSortants();
                    }
                    if (l_tacheDestination != null)
                    {
                        l_tacheDestination.PropagerContraintes(false);
                        l_tacheDestination.Actualise_LiensEntrants();
                    }
                }
                else
                {
                    // "@" in column 5 keeps the link's current duration; any other value must
                    // already be a boxed int, because the cast throws otherwise and the catch
                    // below turns that into false.
                    if (p_lien.Value[5].ToString() != "@")
                    {
                        // Only the modification path writes a duration; deletion ignores column 5.
                        l_gestLien.Enregistrement.DUREE_LIEN = (int)p_lien.Value[5];
                    }
                }

                // - valide l'enregistrement.
                int l_NoRow = -1;
                // Validation covers both the deletion mark and the new duration.
                if (l_gestLien.Valider(ref l_NoRow))
                {
                    // The link is saved through f_enregistreLiens with the entry key before the
                    // tasks are refreshed again.
                    f_enregistreLiens(p_lien.Key, l_gestLien);

                    // Second refresh of the source, now after the save.
                    if (l_tacheSource != null)
                    {
                        l_tacheSource.PropagerContraintes(false);
                        l_tacheSource.Actualise_LiensSortants();
                    }
                    if (l_tacheDestination != null)
                    {
                        l_tacheDestination.PropagerContraintes(false);
                        l_tacheDestination.Actualise_LiensEntrants();
                    }
                    if (l_tacheSource != null)
                    {
                        // Children of the source are shifted last, once both ends are refreshed.
                        l_tacheSource.Reporter_Enfants(false);
                    }
                    // The journal entry needs both tasks; if either is null the change is saved
                    // but not journaled.
                    if ((l_tacheSource != null) && (l_tacheDestination != null))
                    {
                        // Trimmed external identifiers and internal numbers feed the four
                        // placeholders.
                        string l_idtacheSource = l_tacheSource.Identifiant_ERP.Trim();
                        string l_idTacheDestinationERP = l_tacheDestination.Identifiant_ERP.Trim();
                        string l_idtacheSourceCourant = l_tacheSource.Identifiant.ToString();
                        string l_idtacheDestCourant = l_tacheDestination.Identifiant.ToString();

                        // Both branches build the same "_#1591" text; only the journal type,
                        // Suppression or Modification, differs.
                        if (p_suppression)
                        {
                            // For example, tasks "A-10" (n° 12) and "B-20" (n° 57) give "entre
                            // tâches [A-10] vers [B-20] (n° 12 vers n° 57)".
                            l_Str = _oLocal.GetText(
                                Asy.Id_Res,
                                "_#1591",
                                "entre tâches [%1] vers [%2] (n° %3 vers n° %4)",
                                new string[]
                                {
                                    l_idtacheSource,
                                    l_idTacheDestinationERP,
                                    l_idtacheSourceCourant,
                                    l_idtacheDestCourant
                                }
                            );
                            // Deletion path: a Suppression info entry on object Lien.
                            fm_Ecrire_Info_Journal(
                                (short)claAppJournal.TypeInfoJournal.Suppression,
                                (short)claAppJournal.TypeObjetJournal.Lien,
                                0,
                                "",
                                l_Str
                            );
                        }
                        else
                        {
                            // Same text for the modification path.
                            l_Str = _oLocal.GetText(
                                Asy.Id_Res,
                                "_#1591",
                                "entre tâches [%1] vers [%2] (n° %3 vers n° %4)",
                                new string[]
                                {
                                    l_idtacheSource,
                                    l_idTacheDestinationERP,
                                    l_idtacheSourceCourant,
                                    l_idtacheDestCourant
                                }
                            );
                            // Modification path: a Modification info entry on object Lien.
                            fm_Ecrire_Info_Journal(
                                (short)claAppJournal.TypeInfoJournal.Modification,
                                (short)claAppJournal.TypeObjetJournal.Lien,
                                0,
                                "",
                                l_Str
                            );
                        }
                    }
                    f_RemoveHandlers(l_tacheSource);
                    f_RemoveHandlers(l_tacheDestination);
                    // Success for both modification and deletion, after saving and rescheduling.
                    return true;
                }
                else
                {
                    // A failed validation is an error for deletion as well as modification.
                    l_Str = l_journalEntete + l_gestLien.Dernier_Message;
                    fm_Ecrire_Error_Journal(
                        l_Str,
                        p_lien.Key.LigneFichier,
                        p_lien.Key.NomFichier,
                        p_lien.Key.NoError
                    );
                    // Counted in Modify unless NoError is set, whichever action was requested.
                    if (!p_lien.Key.NoError)
                    {
                        _NbLink.Modify.ErrorCounter = _NbLink.Modify.ErrorCounter + 1;
                    }
                    f_RemoveHandlers(l_tacheSource);
                    f_RemoveHandlers(l_tacheDestination);
                    return false;
                }
            }
            catch
            {
                // Exceptions return false; the counters and journal stay as they were when the
                // exception occurred.
                return false;
            }
            finally
            {
                // Only the local references are cleared; handlers attached before an exception are
                // not removed here.
                l_tacheSource = null;
                // Clearing the locals does not affect the tasks held by the planning.
                l_tacheDestination = null;
            }
        }

        /// <summary>
        /// Validation: Mise a jour et suppression des taches selons ID Tache ERP.
        /// </summary>
        private bool f_validerModification1Lien(claImportExportFichier.strListElementImport p_lien, bool p_suppression)
        {
            // Starts as a new manager, then is replaced by the out value of
            // claAppGestionLien.Factory.
            claAppGestionLien l_gestLien;
            claAppGestionTache l_tacheSource = null;
            claAppGestionTache l_tacheDestination = null;
            int l_idTacheSource;
            int l_idTacheDestination;
            string l_Str = string.Empty;
            string l_journalEntete = string.Empty;
            // Holds a localized message prefix, used before warnings about subdivision and missing
            // links.
            string l_NomFic = string.Empty;
            // The NoError flag is taken from the action code in column 2, here "-NOERROR" suffixes
            // such as "M-NOERROR".
            bool l_NoError = p_lien.listObjets[2].ToString().EndsWith("-NOERROR");

            // Message events off, so failures are read from Dernier_Message.
            l_gestLien = new claAppGestionLien(_oBag, _oPlanning);
            l_gestLien.Active_Evenement_Message = false;
            // Exceptions in the body return false through the catch, and the finally detaches
            // handlers either way.
            try
            {
                // Tested before the journal headers are built, so wildcard deletion writes no
                // attempt header.
                if (p_suppression && p_lien.listObjets[3].ToString().EndsWith("*"))
                {
                    // regarde si on supprime tous les liens (pour la tache source et son parent)
                    return f_validerSuppressionLienMultiples(p_lien);
                }
                // The headers depend on the action: "_#1729" and "_#1732" for modification,
                // "_#1731" and "_#1795" for deletion.
                if (!p_suppression)
                {
                    // Raw column 3 and 4 texts fill the header placeholders.
                    l_journalEntete = _oLocal.GetText(
                        Asy.Id_Res,
                        "_#1729",
                        "Tentative de modification de lien entre tâches [ID: %1] vers [ID: %2] : ",
                        new string[] { p_lien.listObjets[3].ToString(), p_lien.listObjets[4].ToString() }
                    );
                    l_NomFic = _oBag.Local.GetText(
                        Asy.Id_Res,
                        "_#1732",
                        "Modification de lien entre tâches [ID: %1] vers [ID: %2] : ",
                        new string[] { p_lien.listObjets[3].ToString(), p_lien.listObjets[4].ToString() }
                    );
                }
                else
                {
                    // Deletion wording for the attempt header.
                    l_journalEntete = _oLocal.GetText(
                        Asy.Id_Res,
                        "_#1731",
                        "Tentative de suppression de lien entre tâches [ID: %1] vers [ID: %2] : ",
                        new string[] { p_lien.listObjets[3].ToString(), p_lien.listObjets[4].ToString() }
                    );
                    l_NomFic = _oBag.Local.GetText(
                        Asy.Id_Res,
                        "_#1795",
                        "Suppression de lien entre tâches [ID: %1] vers [ID: %2] : ",
                        new string[] { p_lien.listObjets[3].ToString(), p_lien.listObjets[4].ToString() }
                    );
                }

                // Receives the subdivided pieces when a direct external lookup fails.
                List<claAppGestionTache> l_taches;

                // - recupere l'id tache source.
                bool l_Trouve = false;
                // "#n" entries resolve by internal number only, without the subdivision fallback.
                if (p_lien.listObjets[3].ToString().StartsWith("#"))
                {
                    l_Trouve = claAppGestionTache.Factory(
                        _oPlanning,
                        long.Parse(fm_Supprime_sharp(p_lien.listObjets[3].ToString())),
                        out l_tacheSource,
                        true
                    );
                    f_AddHandlers(l_tacheSource);
                }
                else
                {
                    // Direct external lookup; the subdivision search follows only on failure.
                    l_Trouve = claAppGestionTache.FactoryIDERP(
                        _oPlanning,
                        p_lien.listObjets[3].ToString(),
                        out l_tacheSource
                    );
                    f_AddHandlers(l_tacheSource);
                    // The last piece is taken below when any pieces exist.
                    if (!l_Trouve)
                    {
                        // recherche des taches subdivisées
                        l_taches = claAppGestionTache.RechercheTacheSubdivisees(
                            _oPlanning,
                            p_lien.listObjets[3].ToString()
                        );
                        if (l_taches.Count > 0)
                        {
                            // il existe des tâches avec le meme code ida avec cette valeur d'ID Externe.
                            // on selectionne la derniere.
                            l_Trouve = true;
                            // For example, pieces at indexes 0 to 3 give index 3 as the source.
                            l_tacheSource = l_taches[l_taches.Count - 1];
                            l_Str =
                                l_NomFic
                                + _oBag.Local.GetText(
                                    Asy.Id_Res,
                                    "_#1686",
                                    "La tâche source [ID: %1]  a été subdivisée. Utilisation de la tâche [ID: %2]",
                                    new string[]
                                    {
                                        p_lien.listObjets[3].ToString(),
                                        l_tacheSource.Identifiant_ERP
                                    }
                                );
                            // Uses the entry's numLigne; this warning is written regardless of
                            // l_NoError.
                            fm_Ecrire_Warning_Journal(l_Str, p_lien.numLigne, "");
                        }
                    }
                }

                // Set by either the direct lookup or the subdivision search.
                if (l_Trouve)
                {
                    // Narrowed to int for the link lookup.
                    l_idTacheSource = (int)l_tacheSource.Identifiant;
                }
                else
                {
                    // The error names the raw column 3 text.
                    l_Str =
                        l_journalEntete
                        + _oBag.Local.GetText(
                            Asy.Id_Res,
                            "_#1589",
                            "La tâche source [ID: %1]  n'a pas été trouvée.",
                            new string[] { p_lien.listObjets[3].ToString() }
                        );
                    // The local l_NoError from column 2 is passed, not the shared _noError field.
                    fm_Ecrire_Error_Journal(l_Str, p_lien.numLigne, p_lien.NomFichier, l_NoError);
                    if (!l_NoError)
                    {
                        _NbLink.Modify.ErrorCounter = _NbLink.Modify.ErrorCounter + 1;
                    }
                    f_RemoveHandlers(l_tacheSource);

                    // The finally block also runs here, after the handlers removed just above.
                    return false;
                }

                // - recupere l'id tache destination.
                l_Trouve = false;
                // Destination resolution mirrors the source.
                if (p_lien.listObjets[4].ToString().StartsWith("#"))
                {
                    l_Trouve = claAppGestionTache.Factory(
                        _oPlanning,
                        long.Parse(fm_Supprime_sharp(p_lien.listObjets[4].ToString())),
                        out l_tacheDestination,
                        true
                    );
                    f_AddHandlers(l_tacheDestination);
                }
                else
                {
                    // Direct external lookup for the destination.
                    l_Trouve = claAppGestionTache.FactoryIDERP(
                        _oPlanning,
                        p_lien.listObjets[4].ToString(),
                        out l_tacheDestination
                    );
                    f_AddHandlers(l_tacheDestination);
                    // The first piece is taken below when any pieces exist.
                    if (!l_Trouve)
                    {
                        // recherche des taches subdivisées
                        l_taches = claAppGestionTache.RechercheTacheSubdivisees(
                            _oPlanning,
                            p_lien.listObjets[4].ToString()
                        );
                        if (l_taches.Count > 0)
                        {
                            // il existe des tâches avec le meme code ida avec cette valeur d'ID Externe.
                            // on selectionne la premiere.
                            l_Trouve = true;
                            // For example, pieces at indexes 0 to 3 give index 0 as the
                            // destination.
                            l_tacheDestination = l_taches[0];
                            l_Str =
                                l_NomFic
                                + _oBag.Local.GetText(
                                    Asy.Id_Res,
                                    "_#1687",
                                    "La tâche destination [ID: %1]  a été subdivisée. Utilisation de la tâche [ID: %2]",
                                    new string[]
                                    {
                                        p_lien.listObjets[4].ToString(),
                                        l_tacheDestination.Identifiant_ERP
                                    }
                                );
                            fm_Ecrire_Warning_Journal(l_Str, p_lien.numLigne, "");
                        }
                    }
                }
                if (l_Trouve)
                {
                    // Both identifiers are now known for the link lookup.
                    l_idTacheDestination = (int)l_tacheDestination.Identifiant;
                }
                else
                {
                    l_Str =
                        l_journalEntete
                        + _oBag.Local.GetText(
                            Asy.Id_Res,
                            "_#1590",
                            "La tâche de destination [ID: %1] n'a pas été trouvée.",
                            new string[] { p_lien.listObjets[4].ToString() }
                        );
                    // Same journal call shape as the source failure, naming column 4.
                    fm_Ecrire_Error_Journal(l_Str, p_lien.numLigne, p_lien.NomFichier, l_NoError);
                    if (!l_NoError)
                    {
                        _NbLink.Modify.ErrorCounter = _NbLink.Modify.ErrorCounter + 1;
                    }
                    // Both tasks are detached here and again in finally.
                    f_RemoveHandlers(l_tacheSource);
                    f_RemoveHandlers(l_tacheDestination);

                    // Counted unless -NOERROR, as with an unknown source.
                    return false;
                }

                // Reset to -1 before Valider, as in the other link methods.
                int NoRow;

                // - verifie l'existence des taches.
                if (
                    claAppGestionLien.Factory(
                        _oPlanning,
                        l_idTacheSource,
                        l_idTacheDestination,
                        (short)eTypeLien.Direct,
                        out l_gestLien
                    )
                )
                {
                    // Handlers are attached to the link only when it was found; the finally block
                    // detaches them on every exit, including the early returns that never attached
                    // them.
                    f_AddHandlers(l_gestLien);
                }
                else
                {
                    // In this branch p_suppression is false, so the inner test on p_suppression
                    // always takes the Modification path; with -NOERROR an info entry is written
                    // and the counter is left alone.
                    if (!p_suppression)
                    {
                        // Without -NOERROR the missing link is journaled as an error and counted.
                        if (!l_NoError)
                        {
                            // Dernier_Message comes from the object Factory returned through its
                            // out parameter.
                            l_Str = l_journalEntete + l_gestLien.Dernier_Message;
                            fm_Ecrire_Error_Journal(l_Str, p_lien.numLigne, p_lien.NomFichier, l_NoError);
                            _NbLink.Modify.ErrorCounter =
                                _NbLink.Modify.ErrorCounter + 1;
                        }
                        else
                        {
                            // With -NOERROR an info entry is written instead of an error, using
                            // the attempt header as its text.
                            if (p_suppression)
                            {
                                fm_Ecrire_Info_Journal(
                                    (short)claAppJournal.TypeInfoJournal.Suppression,
                                    (short)claAppJournal.TypeObjetJournal.Lien,
                                    0,
                                    "",
                                    l_journalEntete
                                );
                            }
                            else
                            {
                                fm_Ecrire_Info_Journal(
                                    (short)claAppJournal.TypeInfoJournal.Modification,
                                    (short)claAppJournal.TypeObjetJournal.Lien,
                                    0,
                                    "",
                                    l_journalEntete
                                );
                            }
                        }
                        // A missing link ends a modification with false, whether or not -NOERROR
                        // is set.
                        return false;
                    }
                    else
                    {
                        // A missing link during deletion is not an error: a warning is written
                        // unless -NOWARNING or -NOERROR is in effect, otherwise an info entry is
                        // written, and the call still returns true.
                        if (!_noWarning && !l_NoError)
                        {
                            // Warning text is the action prefix followed by the link manager's
                            // message.
                            l_Str = l_NomFic + l_gestLien.Dernier_Message;
                            // Uses the entry's line number; no counter changes on this path.
                            fm_Ecrire_Warning_Journal(l_Str, p_lien.numLigne, "");
                        }
                        else
                        {
                            // This else branch lies inside the deletion case, so the Suppression
                            // entry is written here.
                            if (p_suppression)
                            {
                                // Info entry whose text is the attempt header, written when
                                // warnings are suppressed.
                                fm_Ecrire_Info_Journal(
                                    (short)claAppJournal.TypeInfoJournal.Suppression,
                                    (short)claAppJournal.TypeObjetJournal.Lien,
                                    0,
                                    "",
                                    l_journalEntete
                                );
                            }
                            else
                            {
                                fm_Ecrire_Info_Journal(
                                    (short)claAppJournal.TypeInfoJournal.Modification,
                                    (short)claAppJournal.TypeObjetJournal.Lien,
                                    0,
                                    "",
                                    l_journalEntete
                                );
                            }
                        }
                        // The missing link already matches the requested deletion, so true is
                        // returned.
                        return true;
                    }
                }
                // Reached only when the link exists and its handlers are attached.
                if (p_suppression)
                {
                    // Unlike f_validerModificationLien, no task refresh runs before Valider here.
                    l_gestLien.Supprimer();
                }
                else
                {
                    // "@" keeps the current duration.
                    if (p_lien.listObjets[5].ToString() != "@")
                    {
                        // Any other value must be a boxed int; a failed unboxing goes to the catch
                        // and returns false.
                        l_gestLien.Enregistrement.DUREE_LIEN = (int)p_lien.listObjets[5];
                    }
                }

                // - valide l'enregistrement.

                NoRow = -1;
                // NoRow is set to -1 just before the call and not read after it.
                if (l_gestLien.Valider(ref NoRow))
                {
                    // The tasks are refreshed and the journal written only when saving succeeds; a
                    // failed save returns false without a journal entry or counter increment.
                    if (f_enregistre1Liens(p_lien, l_gestLien))
                    {
                        // f_enregistre1Liens decides success; its false result skips refreshing
                        // and journaling.
                        if (l_tacheSource != null)
                        {
                            // Links and routing are refreshed before constraints are propagated,
                            // which is the reverse of the order used in f_validerModificationLien.
                            l_tacheSource.Actualise_LiensSortants();
                            // Routing refresh with a fresh empty list, before constraints are
                            // propagated.
                            l_tacheSource.Actualise_Gamme(new List<long>());
                            // Constraint propagation comes last for the source in this method.
                            l_tacheSource.PropagerContraintes(false);
                        }
                        if (l_tacheDestination != null)
                        {
                            // The destination refreshes its incoming side, matching the link's
                            // direction.
                            l_tacheDestination.Actualise_LiensEntrants();
                            l_tacheDestination.Actualise_Gamme(new List<long>());
                            // The destination's constraints are propagated after its links and
                            // routing.
                            l_tacheDestination.PropagerContraintes(false);
                        }
                        if (l_tacheSource != null)
                        {
                            // Children of the source are shifted after both ends are refreshed.
                            l_tacheSource.Reporter_Enfants(false);
                        }
                        // Journaled only when both tasks are non-null.
                        if ((l_tacheSource != null) && (l_tacheDestination != null))
                        {
                            // Trimmed external identifiers and internal numbers fill the four
                            // placeholders.
                            string l_idtacheSource = l_tacheSource.Identifiant_ERP.Trim();
                            string l_idTacheDestinationERP =
                                l_tacheDestination.Identifiant_ERP.Trim();
                            string l_idtacheSourceCourant =
                                l_tacheSource.Identifiant.ToString();
                            string l_idtacheDestCourant = l_tacheDestination.Identifiant.ToString();

                            // Both branches build the same text; only the journal type differs.
                            if (p_suppression)
                            {
                                l_Str = _oLocal.GetText(
                                    Asy.Id_Res,
                                    "_#1591",
                                    "entre tâches [%1] vers [%2] (n° %3 vers n° %4)",
                                    new string[]
                                    {
                                        l_idtacheSource,
                                        l_idTacheDestinationERP,
                                        l_idtacheSourceCourant,
                                        l_idtacheDestCourant
                                    }
                                );
                                // Suppression info entry for a deleted link.
                                fm_Ecrire_Info_Journal(
                                    (short)claAppJournal.TypeInfoJournal.Suppression,
                                    (short)claAppJournal.TypeObjetJournal.Lien,
                                    0,
                                    "",
                                    l_Str
                                );
                            }
                            else
                            {
                                l_Str = _oLocal.GetText(
                                    Asy.Id_Res,
                                    "_#1591",
                                    "entre tâches [%1] vers [%2] (n° %3 vers n° %4)",
                                    new string[]
                                    {
                                        l_idtacheSource,
                                        l_idTacheDestinationERP,
                                        l_idtacheSourceCourant,
                                        l_idtacheDestCourant
                                    }
                                );
                                fm_Ecrire_Info_Journal(
                                    (short)claAppJournal.TypeInfoJournal.Modification,
                                    (short)claAppJournal.TypeObjetJournal.Lien,
                                    0,
                                    "",
                                    l_Str
                                );
                            }
                        }

                        // True only after validation, saving, refreshing and journaling.
                        return true;
                    }

                    // Reached when Valider passed but f_enregistre1Liens returned false.
                    return false;
                }
                else
                {
                    // A failed validation during deletion writes no journal entry, but it still
                    // counts an error unless -NOERROR is set.
                    if (!p_suppression)
                    {
                        // Only modifications journal the validation failure text.
                        l_Str = l_journalEntete + l_gestLien.Dernier_Message;
                        fm_Ecrire_Error_Journal(l_Str, p_lien.numLigne, p_lien.NomFichier, l_NoError);
                    }
                    if (!l_NoError)
                    {
                        _NbLink.Modify.ErrorCounter = _NbLink.Modify.ErrorCounter + 1;
                    }

                    // Link, destination and source are detached in that order, the same order
                    // finally uses.
                    f_RemoveHandlers(l_gestLien);
                    f_RemoveHandlers(l_tacheDestination);
                    f_RemoveHandlers(l_tacheSource);
                    return false;
                }
            }
            catch
            {
                // Exceptions return false; finally still detaches the handlers.
                return false;
            }
            finally
            {
                // Runs on every exit path, so after the failure branch above the link and both
                // tasks have their handlers removed twice.
                f_RemoveHandlers(l_gestLien);
                // The destination is detached before the source, matching the failure branch
                // order.
                f_RemoveHandlers(l_tacheDestination);
                f_RemoveHandlers(l_tacheSource);
                // Only the local references are cleared; the planning keeps its tasks.
                l_tacheSource = null;
                l_tacheDestination = null;
            }
        }

        /// <summary>
        /// Validation des memos.
        /// </summary>
        private bool f_validerMemos()
        {
            // Updated when the file name changes between entries.
            string l_nomFichier = string.Empty;
            // With no entries the loop never runs, so the division by zero in the progress formula
            // is never reached.
            int l_nbEnregistrement = _listMemosTypes.Count;
            // Starts at -1 so that the first increment gives 0 and the first progress value is 0.
            int l_compteur = -1;

            // Entries are handled in the collection's order; each one is checked, flagged and
            // dispatched on its own.
            foreach (KeyValuePair<strGestFichier, List<object>> l_memo in _listMemosTypes)
            {
                // Incremented before the checks, so skipped entries still advance the progress.
                l_compteur++;

                // Progress runs from 0 up to just under 100. For example, with 4 entries the steps
                // are 0, 25, 50 and 75.
                _oBag.Progression.ModifierProgression2(
                    (short)Math.Round((100 / (double)l_nbEnregistrement) * l_compteur),
                    _oBag.Local.GetText(Asy.Id_Res, "_#0052", "Traitement en cours ...")
                );

                // Compares the previous entry's file name with the current one.
                if (l_nomFichier != l_memo.Key.NomFichier)
                {
                    l_nomFichier = l_memo.Key.NomFichier;
                }

                // - verifie les valeurs d'ID Externe.
                if (
                    l_memo.Value[3].ToString().Trim().Length == 0
                    || l_memo.Value[3].ToString() == "0"
                    || l_memo.Value[3].ToString() == "#"
                )
                {
                    // Column 3 is rejected when blank after trimming or exactly "0" or "#". " 0"
                    // is not trimmed before that comparison, so it passes this check.
                    fm_Ecrire_Error_Journal(
                        _oLocal.GetText(
                            Asy.Id_Res,
                            "_#0166",
                            "Valeur d'ID Externe Source incorrecte : %1",
                            new string[] { l_memo.Value[3].ToString() }
                        ),
                        l_memo.Key.LigneFichier,
                        l_memo.Key.NomFichier,
                        false
                    );
                    // The entry is skipped and the next one processed; no error counter is raised
                    // here.
                    continue;
                }
                else if (
                    l_memo.Value[4].ToString().Trim().Length == 0 && l_memo.Value[5].ToString().Trim().Length == 0
                )
                {
                    // Rejected only when both columns 4 and 5 are blank; one filled column is
                    // enough.
                    fm_Ecrire_Error_Journal(
                        _oLocal.GetText(Asy.Id_Res, "_#1271", "Valeur d'identifiant utilisateur inexistantes"),
                        l_memo.Key.LigneFichier,
                        l_memo.Key.NomFichier,
                        false
                    );
                    // Skips to the next entry without setting the flags.
                    continue;
                }

                // These fields are shared state, so the flags of the current entry stay in effect
                // for the creation and modification methods called below.
                _noError = l_memo.Value[2].ToString().EndsWith("-NOERROR");
                // A code cannot end with both suffixes, so at most one of the two flags is true.
                _noWarning = l_memo.Value[2].ToString().EndsWith("-NOWARNING");

                // An action code not in the list, such as "CM-NOERROR", is ignored silently and
                // writes no journal entry.
                switch (l_memo.Value[2] as string)
                {
                    // "CM" is handled as a creation here, as are the suffixed "C" codes.
                    case "CM":
                    case "C-NOWARNING":
                    case "C-NOERROR":
                    case "C":
                        // The result is not checked, so the loop carries on whatever the creation
                        // does.
                        f_validerCreationMemo(l_memo);
                        break;

                    case "M-NOWARNING":
                    case "M-NOERROR":
                    case "M":
                        // false selects modification in f_validerModificationMemo.
                        f_validerModificationMemo(l_memo, false);
                        break;

                    case "S-NOWARNING":
                    case "S-NOERROR":
                    case "S":
                        // true selects deletion in the same method.
                        f_validerModificationMemo(l_memo, true);
                        break;
                }
            }
            // The only value returned; per-entry failures show only in the journal.
            return true;
        }

        /// <summary>
        /// Validation des memos.
        /// </summary>
        private bool f_valider1Memos(claImportExportFichier.strListElementImport p_Element)
        {
            // - verifie les valeurs d'ID Externe.
            if (
                p_Element.listObjets[3].ToString().Trim().Length == 0
                || p_Element.listObjets[3].ToString() == "0"
                || p_Element.listObjets[3].ToString() == "#"
            )
            {
                // Same column 3 check as f_validerMemos, with the raw value in the message.
                fm_Ecrire_Error_Journal(
                    _oLocal.GetText(
                        Asy.Id_Res,
                        "_#0166",
                        "Valeur d'ID Externe Source incorrecte : %1",
                        new string[] { p_Element.listObjets[3].ToString() }
                    ),
                    p_Element.numLigne,
                    p_Element.NomFichier,
                    false
                );
                // Unlike the loop version, a bad entry is reported to the caller as false.
                return false;
            }
            else
            {
                if (
                    p_Element.listObjets[4].ToString().Trim().Length == 0
                    && p_Element.listObjets[5].ToString().Trim().Length == 0
                )
                {
                    // An argument array is passed though the text has no placeholder.
                    fm_Ecrire_Error_Journal(
                        _oLocal.GetText(
                            Asy.Id_Res,
                            "_#1271",
                            "Valeur d'identifiant utilisateur inexistantes",
                            new string[] { p_Element.listObjets[3].ToString() }
                        ),
                        p_Element.numLigne,
                        p_Element.NomFichier,
                        false
                    );
                    // Returns before the shared flags are changed, so they keep their previous
                    // values.
                    return false;
                }

                // Set only after both checks pass, and kept for the memo method called below.
                _noError = ((string)p_Element.listObjets[2]).EndsWith("-NOERROR");
                _noWarning = ((string)p_Element.listObjets[2]).EndsWith("-NOWARNING");

                // The switch uses the as-string value, while the flags above use a hard cast that
                // throws if column 2 is not a string.
                switch (p_Element.listObjets[2] as string)
                {
                    // Same code table as f_validerMemos, with the single-entry methods.
                    case "CM":
                    case "C-NOWARNING":
                    case "C-NOERROR":
                    case "C":
                        // Result not checked; true is returned regardless.
                        f_validerCreation1Memo(p_Element);
                        break;

                    case "M-NOWARNING":
                    case "M-NOERROR":
                    case "M":
                        // false selects modification.
                        f_validerModification1Memo(p_Element, false);
                        break;

                    case "S-NOWARNING":
                    case "S-NOERROR":
                    case "S":
                        // true selects deletion.
                        f_validerModification1Memo(p_Element, true);
                        break;
                }
            }
            // True once the entry passes the checks and is dispatched, or falls through an unknown
            // code.
            return true;
        }

        /// <summary>
        /// Validation des calendriers.
        /// </summary>
        private bool f_valider1Calendrier(claImportExportFichier.strListElementImport p_Element)
        {
            // - verifie les valeurs d'ID Externe.
            if (
                p_Element.listObjets[3].ToString().Trim().Length == 0
                || p_Element.listObjets[3].ToString() == "0"
                || p_Element.listObjets[3].ToString() == "#"
            )
            {
                // Column 3 holds the machine value, checked like an external identifier: blank,
                // "0" or "#" is rejected.
                fm_Ecrire_Error_Journal(
                    _oLocal.GetText(
                        Asy.Id_Res,
                        "_#1776",
                        "Valeur de la machine est  incorrecte : %1",
                        new string[] { p_Element.listObjets[3].ToString() }
                    ),
                    p_Element.numLigne,
                    p_Element.NomFichier,
                    false
                );
                // False reports the rejected entry to the caller.
                return false;
            }
            //- verifie la date
            else
            {
                // Column 4 must be a boxed DateTime after DATE_NULLE. A value of another type
                // throws on the cast.
                if (
                    p_Element.listObjets[4] == null
                    || (DateTime)p_Element.listObjets[4] <= claGlobalInfo.DATE_NULLE
                )
                {
                    // The null test runs first, so a null column 4 is rejected without attempting
                    // the cast.
                    fm_Ecrire_Error_Journal(
                        _oLocal.GetText(
                            Asy.Id_Res,
                            "_#1777",
                            "Valeur de la date est incorrecte",
                            new string[] { Convert.ToString(p_Element.listObjets[4]) }
                        ),
                        p_Element.numLigne,
                        p_Element.NomFichier,
                        false
                    );
                    // Returns before the flags are set.
                    return false;
                }

                // The hard cast throws if column 2 is not a string.
                _noError = ((string)p_Element.listObjets[2]).EndsWith("-NOERROR");
                _noWarning = ((string)p_Element.listObjets[2]).EndsWith("-NOWARNING");

                // Only creation-or-modification codes are handled for calendars. A plain "C" and
                // every "M" or "S" code fall through with no effect and still return true.
                switch (p_Element.listObjets[2] as string)
                {
                    // Only these three codes reach the calendar method.
                    case "CM":
                    case "C-NOWARNING":
                    case "C-NOERROR":
                        // The result is not checked; true is returned below.
                        f_validerCreationModification1Calendrier(p_Element);
                        break;
                }
            }
            // True also for codes the switch does not handle.
            return true;
        }
    }
}
