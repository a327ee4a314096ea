/*
 * Builds the end-of-import summary dialog, writes fixed-layout lines into the import journal, and
 * declares the small data types the import code passes around. f_afficherBilan reads the counters
 * filled during the import (_NbEntite, _NbTechnique, _NbTask, _NbComms, _NbLink, _NbCalendrier)
 * and the flags _erreurRencontre, _warningRencontre and _externalLock. It then shows one of three
 * message boxes and may open the journal through f_Afficher_Journal. The error and warning writers
 * set those flags as a side effect, so they must run before the summary is built. The handler
 * methods answer Message and Message_Court with the preset _dlgResultat and never display a box.
 */
using System;
using System.Collections.Generic;
using ClosedXML.Excel;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using VSOrdo3;
using CalreVo.Kernel;


namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {

        #region Gestion des MessageBox
        /// <summary>
        /// Méthode pour gérer l'affichage du résumé des imports réalisés.
        /// </summary>
        private void f_afficherBilan()
        {
            string message;
            string s_Resultat;
            string Resume;
            // Set when any counter group below reports errors; it selects the error dialog and is
            // later copied into _erreurRencontre.
            bool   m_EntiteTechniqueErreurRencontree = false;

            claAppGestionConfigEntite           _oClaConfigEntite;
            claAppGestionConfigElementTechnique _oClaConfigElTech;

            // Records whether the progress display was visible, so it is stopped while the modal
            // box is open and restarted at the end only in that case.
            bool bProgBarCursor = false;

            Resume = string.Empty;
            if (_oBag.Progression.Visible)
            {
                bProgBarCursor = true;
                _oBag.Progression.Stop();
            }

            Maj_Liste_Mise_En_Evidence();

            // Résumé création/modification des entités
            _oClaConfigEntite = new claAppGestionConfigEntite(_oBag, _oPlanning);
            // Set once before the loop; the object is only used here to read LABEL_ENTITE for each
            // configured entity.
            _oClaConfigEntite.Lecture_Seule = true;
            // Slot i of _NbEntite is reported under configuration number i + 1, so _NbEntite[0]
            // appears with the label loaded by Charger(1).
            for (var i = 0; i <= this._NbEntite.Length - 1; i += 1)
            {
                // The single & does not short-circuit, so Charger runs on every pass even when
                // both counters are zero. A line is added only when loading succeeded and at least
                // one counter is non-zero.
                if (_oClaConfigEntite.Charger(i + 1) & ((_NbEntite[i].OkCounter > 0) | (_NbEntite[i].ErrorCounter > 0)))
                {
                    // Each group starts a new line "-> label", and the success and error parts are
                    // appended to that same line. With the default texts, OkCounter 3 and
                    // ErrorCounter 1 give "-> Import X : 3 avec succès. 1 en erreur !".
                    Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1006", "Import %1 :", _oClaConfigEntite.Enregistrement.LABEL_ENTITE);

                    if (_NbEntite[i].OkCounter > 0)
                    {
                        Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbEntite[i].OkCounter.ToString());
                    }

                    if (_NbEntite[i].ErrorCounter > 0)
                    {
                        Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbEntite[i].ErrorCounter.ToString());
                        // One failed item in any group is enough to switch the final dialog to the
                        // error variant.
                        m_EntiteTechniqueErreurRencontree = true;
                    }
                }
                // Runs on every iteration, whatever Charger returned, so each load is paired with
                // an unload before the next index.
                _oClaConfigEntite.Decharger();
            }

            // Résumé création/modification des éléments techniques
            _oClaConfigElTech = new claAppGestionConfigElementTechnique(_oBag, _oPlanning);
            // Same read-only use as for entities; only LABEL_ELEMENT_TECHNIQUE is read.
            _oClaConfigElTech.Lecture_Seule = true;
            for (var i = 0; i <= this._NbTechnique.Length - 1; i += 1)
            {
                // Same indexing and non-short-circuit test as the entity loop: slot i maps to
                // technical element i + 1.
                if (_oClaConfigElTech.Charger(i + 1) & ((_NbTechnique[i].OkCounter > 0) | (_NbTechnique[i].ErrorCounter > 0)))
                {
                    Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1006", "Import %1 :", _oClaConfigElTech.Enregistrement.LABEL_ELEMENT_TECHNIQUE);

                    if (_NbTechnique[i].OkCounter > 0)
                    {
                        Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbTechnique[i].OkCounter.ToString());
                    }

                    if (_NbTechnique[i].ErrorCounter > 0)
                    {
                        Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbTechnique[i].ErrorCounter.ToString());
                        m_EntiteTechniqueErreurRencontree = true;
                    }
                }
                _oClaConfigElTech.Decharger();
            }

            // Résumé création de tâches
            if ((_NbTask.Create.OkCounter > 0) | (_NbTask.Create.ErrorCounter > 0))
            {
                Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1009", "Création de tâches :");

                if (_NbTask.Create.OkCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbTask.Create.OkCounter.ToString());
                }

                if (_NbTask.Create.ErrorCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbTask.Create.ErrorCounter.ToString());
                    m_EntiteTechniqueErreurRencontree = true;
                }
            }

            // Résumé modification de tâches
            if ((_NbTask.Modify.OkCounter > 0) | (_NbTask.Modify.ErrorCounter > 0))
            {
                Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1010", "Modification de tâches :");

                if (_NbTask.Modify.OkCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbTask.Modify.OkCounter.ToString());
                }

                if (_NbTask.Modify.ErrorCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbTask.Modify.ErrorCounter.ToString());
                    m_EntiteTechniqueErreurRencontree = true;
                }
            }

            // Résumé supression de tâches
            if ((_NbTask.Delete.OkCounter > 0) | (_NbTask.Delete.ErrorCounter > 0))
            {
                Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1011", "Suppression de tâches :");

                if (_NbTask.Delete.OkCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbTask.Delete.OkCounter.ToString());
                }

                if (_NbTask.Delete.ErrorCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbTask.Delete.ErrorCounter.ToString());
                    m_EntiteTechniqueErreurRencontree = true;
                }
            }

            // Résumé création/modification de commentaires
            if ((_NbComms.Create.OkCounter > 0) | (_NbComms.Create.ErrorCounter > 0) | (_NbComms.Modify.OkCounter > 0) | (_NbComms.Modify.ErrorCounter > 0))
            {
                Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1336", "Création / Modification de commentaires :");

                if (_NbComms.Create.OkCounter + _NbComms.Modify.OkCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", (_NbComms.Create.OkCounter + _NbComms.Modify.OkCounter).ToString());
                }

                if (_NbComms.Create.ErrorCounter + _NbComms.Modify.ErrorCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", (_NbComms.Create.ErrorCounter + _NbComms.Modify.ErrorCounter).ToString());
                    m_EntiteTechniqueErreurRencontree = true;
                }
            }

            // Résumé supression de commentaires
            if ((_NbComms.Delete.OkCounter > 0) | (_NbComms.Delete.ErrorCounter > 0))
            {
                Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1337", "Suppression de commentaires :");

                if (_NbComms.Delete.OkCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbComms.Delete.OkCounter.ToString());
                }

                if (_NbComms.Delete.ErrorCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbComms.Delete.ErrorCounter.ToString());
                    m_EntiteTechniqueErreurRencontree = true;
                }
            }

            // Résumé création de liens
            if ((_NbLink.Create.OkCounter > 0) | (_NbLink.Create.ErrorCounter > 0))
            {
                Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1012", "Création de liens :");

                if (_NbLink.Create.OkCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbLink.Create.OkCounter.ToString());
                }

                if (_NbLink.Create.ErrorCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbLink.Create.ErrorCounter.ToString());
                    m_EntiteTechniqueErreurRencontree = true;
                }
            }

            // Résumé modification de liens
            if ((_NbLink.Modify.OkCounter > 0) | (_NbLink.Modify.ErrorCounter > 0))
            {
                Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1013", "Modification de liens :");

                if (_NbLink.Modify.OkCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbLink.Modify.OkCounter.ToString());
                }

                if (_NbLink.Modify.ErrorCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbLink.Modify.ErrorCounter.ToString());
                    m_EntiteTechniqueErreurRencontree = true;
                }
            }

            // Résumé supression de liens
            if ((_NbLink.Delete.OkCounter > 0) | (_NbLink.Delete.ErrorCounter > 0))
            {
                Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1014", "Suppression de liens :");

                if (_NbLink.Delete.OkCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbLink.Delete.OkCounter.ToString());
                }

                if (_NbLink.Delete.ErrorCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbLink.Delete.ErrorCounter.ToString());
                    m_EntiteTechniqueErreurRencontree = true;
                }
            }

            // Résumé modification de calendriers
            if ((_NbCalendrier.Modify.OkCounter > 0) | (_NbCalendrier.Modify.ErrorCounter > 0))
            {
                Resume += Environment.NewLine + "-> " + _oLocal.GetText(Asy.Id_Res, "_#1788", "Modification de calendriers :");

                if (_NbCalendrier.Modify.OkCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1007", "%1 avec succès.", this._NbCalendrier.Modify.OkCounter.ToString());
                }

                if (_NbCalendrier.Modify.ErrorCounter > 0)
                {
                    Resume += " " + _oLocal.GetText(Asy.Id_Res, "_#1008", "%1 en erreur !", this._NbCalendrier.Modify.ErrorCounter.ToString());
                    m_EntiteTechniqueErreurRencontree = true;
                }
            }

            // The header is prefixed only when at least one group produced a line. With no
            // activity, Resume stays empty and the dialogs show only their message.
            if (!string.IsNullOrEmpty(Resume))
            {
                Resume = _oLocal.GetText(Asy.Id_Res, "_#1015", "Bilan des éléments importés : ") + Resume + Environment.NewLine;
            }

            // Demande d'affichage du journal
            s_Resultat = _oLocal.GetText(Asy.Id_Res, "_#1016", "Voulez-vous consulter le journal de l'import ?") + Environment.NewLine;
            // Non-short-circuit |. The error dialog is chosen when a journal error already set
            // _erreurRencontre, or when any counter reported errors during this method.
            if (_erreurRencontre | m_EntiteTechniqueErreurRencontree)
            {
                // message disant qqchose mal s'est déroulé ou bien sur les élements technique/entités on a des erreurs d'import
                if (_externalLock)
                {
                    message = _oLocal.GetText(Asy.Id_Res, "_#1017", "L'import de nouveaux éléments n'a pas pu être réalisé car %/une application externe est en train d'écrire dans un fichier à importer.") + Environment.NewLine;
                }
                else
                {
                    // S'il s'agit d'une erreur dans les entités elements techniques, on informe le user que l'erreur. On ne vide pas le journal ici car on veut que la totalité des imports soit réalisée éventuellement.
                    message = _oLocal.GetText(Asy.Id_Res, "_#1018", "Une erreur a été rencontrée dans l'import de nouveaux éléments.") + Environment.NewLine;
                }

                // Copies the counter-based error into the shared flag, so code reading
                // _erreurRencontre after this call sees it.
                if (m_EntiteTechniqueErreurRencontree) { _erreurRencontre = true; }

                // The first open form is the owner, so at least one form must be open. Answering
                // Yes opens the journal.
                if (MessageBox.Show(Application.OpenForms[0], message + Environment.NewLine + Resume + Environment.NewLine
                                                              + s_Resultat, @"DirectPlanning 4 : " + _oLocal.GetText(Asy.Id_Res, "_#1024", "Import de données"),
                                                              MessageBoxButtons.YesNo, MessageBoxIcon.Hand) == DialogResult.Yes)
                {
                    // Afficher le journal s'il l'utilisateur le souhaite
                    f_Afficher_Journal();
                }
            }
            else if (_warningRencontre)
            {
                // avec Warning
                message  = _oLocal.GetText(Asy.Id_Res, "_#1021", "De nouveaux éléments viennent d'être importés avec succès.") + Environment.NewLine;
                message += Environment.NewLine + _oLocal.GetText(Asy.Id_Res, "_#1022", "Attention toutefois, des avertissements ont été générés !") + Environment.NewLine;

                if (MessageBox.Show(Application.OpenForms[0], message + Environment.NewLine + Resume + Environment.NewLine
                                                              + s_Resultat, @"DirectPlanning 4 : " + _oLocal.GetText(Asy.Id_Res, "_#1024", "Import de données"),
                                                              MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                {
                    // Afficher le journal s'il l'utilisateur le souhaite
                    f_Afficher_Journal();
                }
            }
            else
            {
                // sans Warning
                message = _oLocal.GetText(Asy.Id_Res, "_#1021", "De nouveaux éléments viennent d'être importés avec succès.") + Environment.NewLine;
                MessageBox.Show(Application.OpenForms[0], message + Environment.NewLine + Resume, @"DirectPlanning 4 : " + _oLocal.GetText(Asy.Id_Res, "_#1024", "Import de données"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

            // Restarts the progress display only if it was running on entry.
            if (bProgBarCursor)
            {
                _oBag.Progression.Start();
            }
        }
        #endregion
        #region Gestion du journal

        /// <summary>
        /// Writes a free-form journal line framed as "-- text --".
        /// </summary>
        public void fm_Ecrire_Info_Journal(string p_strInfo)
        {
            string s_Io;
            s_Io = "-- ";
            s_Io += p_strInfo + " --";
            _journal.AjouterInfo(s_Io);
        }

        /// <summary>
        /// Builds a column-aligned line: 16 spaces, "+ ", the action label padded to 15 characters,
        /// then the object label followed by ": " and a tab, then the info text.
        /// </summary>
        public void fm_Ecrire_Info_Journal(short p_shtAction, short p_shtType, int p_intNumero, string p_strNom, string p_strInfo)
        {
            string s_Io;
            s_Io = "".PadRight(16);
            s_Io += "+ ";
            // Action codes 1 to 3 mean creation, modification and deletion. Any other value adds
            // nothing, so the action column is missing from the line.
            switch (p_shtAction)
            {
                case 1:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#1738", "Création").PadRight(15);
                    break;
                case 2:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#0010", "Modification").PadRight(15);
                    break;
                case 3:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#1739", "Suppression").PadRight(15);
                    break;
            }
            // Types 1, 2, 3 and 6 insert p_intNumero and p_strNom into the label. Types 4, 5 and 7
            // ignore both. Codes outside 1 to 7 add no label.
            switch (p_shtType)
            {
                case 1:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#1740", "Entité %1 ( %2 ) ", p_intNumero.ToString(), p_strNom) + ": \t";
                    break;
                case 2:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#1741", "Donnée de référence %1 ( %2 ) ", p_intNumero.ToString(), p_strNom) + ": \t";
                    break;
                case 3:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#1742", "Information process %1 ( %2 ) ", p_intNumero.ToString(), p_strNom) + ": \t";
                    break;
                case 4:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#0113", "Tâche ") + ": \t";
                    break;
                case 5:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#0114", "Lien ") + ": \t";
                    break;
                case 6:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#1743", "Elément technique %1 ( %2 ) ", p_intNumero.ToString(), p_strNom) + ": \t";
                    break;
                case 7:
                    s_Io += _oBag.Local.GetText(Asy.Id_Res, "_#1265", "Commentaire ") + ": \t";
                    break;
            }
            s_Io += p_strInfo;
            _journal.AjouterInfo(s_Io);
        }

        /// <summary>
        /// Writes a summary line whose first 11 characters are "-&gt;&gt;&gt;" plus padding for
        /// errors, or blanks otherwise. The quantity is right-aligned in 6 characters: 42 with an
        /// error gives "-&gt;&gt;&gt;" + 7 spaces + "    42 " + text.
        /// </summary>
        private void fm_Ecrire_Info_Bilan_Journal(int p_intQuantite, string p_texte, bool p_blnErreur)
        {
            string s_Io = string.Empty;
            if (p_blnErreur)
            {
                s_Io = "->>>".PadRight(11);
            }
            else
            {
                s_Io = "".PadRight(11);
            }
            string dynInp = p_intQuantite.ToString();
            s_Io += dynInp.PadLeft(6) + " " + p_texte;
            _journal.AjouterInfo(s_Io);
        }

        /// <summary>
        /// Does nothing when p_noError is true. Otherwise it appends the line number, sets
        /// _erreurRencontre and records p_fichier in _listFichiersErreur.
        /// </summary>
        private void fm_Ecrire_Error_Journal(string p_texte, int p_ligneFichier, string p_fichier, bool p_noError)
        {
            var isFirst = true;
            try
            {
                if (!p_noError)
                {
                    var message = p_texte + _oLocal.GetText(Asy.Id_Res, "_#1744", " (Ligne %1)", p_ligneFichier.ToString());
                    _erreurRencontre = true;
                    // Splits on CR and LF as separate characters, so each CRLF break also yields
                    // an empty piece. The first piece gets the " Error ->>> " tag, and every later
                    // piece gets a blank 13-column indent and " >>> ".
                    foreach (string line in message.Split(Environment.NewLine.ToCharArray()))
                    {
                        if (isFirst)
                        {
                            _journal.AjouterInfo(" Error".PadRight(13) + "->>> " + line);
                            isFirst = false;
                        }
                        else
                        {
                            _journal.AjouterInfo("".PadRight(13) + " >>> " + line);
                        }
                    }

                    _listFichiersErreur.Add(p_fichier);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Sets _warningRencontre on every call, even when nothing ends up written to the journal.
        /// </summary>
        private void fm_Ecrire_Warning_Journal(string p_texte, int p_ligneFichier = -1, string p_NomFichier = "")
        {
            string s_Prefixe = string.Empty;
            var isFirst = true;
            try
            {
                _warningRencontre = true;
                // With a line number (0 or more), a location suffix is appended: line and file
                // when a file name is given, line only otherwise.
                if (p_ligneFichier > -1)
                {
                    s_Prefixe = p_texte;
                    if (!string.IsNullOrWhiteSpace(p_NomFichier))
                    {
                        s_Prefixe += _oLocal.GetText(Asy.Id_Res, "_#1770", " ( Ligne %1 sur le fichier %2)", p_ligneFichier.ToString(), p_NomFichier);
                    }
                    else
                    {
                        s_Prefixe += _oLocal.GetText(Asy.Id_Res, "_#1771", " ( Ligne %1 )", p_ligneFichier.ToString());
                    }

                    // Same line splitting as the error writer, with " Warning ->> " on the first
                    // piece and "  >> " on continuation pieces.
                    foreach (string line in s_Prefixe.Split(Environment.NewLine.ToCharArray()))
                    {
                        if (isFirst)
                        {
                            _journal.AjouterInfo(" Warning".PadRight(13) + " ->> " + line);
                            isFirst = false;
                        }
                        else
                        {
                            _journal.AjouterInfo("".PadRight(13) + "  >> " + line);
                        }
                    }
                }
                else
                {
                    s_Prefixe = p_texte;
                    if (!string.IsNullOrWhiteSpace(p_NomFichier))
                    {
                        foreach (string line in s_Prefixe.Split(Environment.NewLine.ToCharArray()))
                        {
                            if (isFirst)
                            {
                                _journal.AjouterInfo(" Warning".PadRight(13) + " ->> " + line);
                                isFirst = false;
                            }
                            else
                            {
                                _journal.AjouterInfo("".PadRight(13) + "  >> " + line);
                            }
                        }
                    }
                }
            }
            catch
            {
            }
        }

        // Secondaires ----------------------------------------------------------------
        private void fm_erreur_champ(ref short p_indice_champ, ref string p_texte)
        {
            fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0590", "Champ N°%1 : %2.", (p_indice_champ + 1).ToString(), p_texte), 0, "", _noError);
        }

        private void fm_erreur_date(ref string p_texte)
        {
            fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1025", "Erreur de format d'un champ date : %1 ", p_texte), 0, "", _noError);
        }

        #endregion
        #region Gestion du fichier tâches
        #region Gestion des MessageBox
        /// <summary>
        /// Stands in for a real dialog. All display parameters are ignored and the caller receives
        /// whatever _dlgResultat holds at the moment the event is raised.
        /// </summary>
        private void _gestionTacheModif_Message(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxOptions p_Options, MessageBoxDefaultButton p_BouttonDefaut, MessageBoxIcon p_Icon, AppGestionArg p_Args)
        {
            // On affecte à ses paramètres de retour la valeur de l'objet _DlgResultat, qui recueille le résultat de la MessageBox.           
            p_Args.Retour = _dlgResultat;
        }

        /// <summary>
        /// Short-form counterpart with the same behaviour: Retour is set to _dlgResultat and
        /// nothing is shown.
        /// </summary>
        private void _gestionTacheModif_Message_Court(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxIcon p_Icon, AppGestionArg p_Args)
        {
            // On affecte à ses paramètres de retour la valeur de l'objet _DlgResultat, qui recueille le résultat de la MessageBox.           
            p_Args.Retour = _dlgResultat;
        }
        #endregion // Fin Gestion des MessageBox

        #region Ajout/suppression des handlers sur les messages box

        /// <summary>
        /// Routes the management object's Message and Message_Court through the silent handlers
        /// above. A null argument is ignored. Each call adds one more subscription, so calls should
        /// be paired with f_RemoveHandlers.
        /// </summary>
        private void f_AddHandlers(claAppGestionRoot p_oClaGestion)
        {
            if (p_oClaGestion != null)
            {
                p_oClaGestion.Message += _gestionTacheModif_Message;
                p_oClaGestion.Message_Court += _gestionTacheModif_Message_Court;
            }
        }

        /// <summary>
        /// Removes one subscription of each handler added by f_AddHandlers; null is ignored.
        /// </summary>
        private void f_RemoveHandlers(claAppGestionRoot p_oClaGestion)
        {
            if (p_oClaGestion != null)
            {
                p_oClaGestion.Message -= _gestionTacheModif_Message;
                p_oClaGestion.Message_Court -= _gestionTacheModif_Message_Court;
            }
        }
        #endregion

        #endregion

        #region Structures
        /// <summary>
        /// Groups an element number with its source file, source line and a list of associated
        /// objects.
        /// </summary>
        public struct strListElementImport
        {
            private int _NumElement;
            private string _nomFichier;
            private int _numLigne;
            private List<object> _listObjets;

            public int NumElement
            {
                get => _NumElement;
                set => _NumElement = value;
            }
            public string NomFichier
            {
                get => _nomFichier;
                set => _nomFichier = value;
            }
            public int numLigne
            {
                get => _numLigne;
                set => _numLigne = value;
            }
            public List<object> listObjets
            {
                get => _listObjets;
                set => _listObjets = value;
            }
            // constructeur de copie
            public strListElementImport(strListElementImport p_Element)
            {
                _NumElement = p_Element.NumElement;
                _nomFichier = p_Element.NomFichier;
                _numLigne = p_Element.numLigne;
                _listObjets = new List<object>();
                foreach (object el in p_Element.listObjets)
                {
                    _listObjets.Add(el);
                }
            }

        }

        /// <summary>
        /// Source location of an imported row (file and line), with its error and warning switches,
        /// a deletion id and a task id.
        /// </summary>
        public struct strGestFichier
        {
            private long _idTache;
            private bool _noError;
            private bool _noWarning;
            private int _ligneFichier;
            private string _nomFichier;
            private int _idSuppression;

            /// <summary>
            /// The deletion id and task id default to 0 when omitted.
            /// </summary>
            public strGestFichier(int ligne, string nom, bool noError, bool noWarning, int id_Suppression = 0, long id_tache = 0L)
            {
                this._ligneFichier = ligne;
                this._nomFichier = nom;
                this._idSuppression = id_Suppression;
                this._idTache = id_tache;
                this._noError = noError;
                this._noWarning = noWarning;

            }

            public bool NoError
            {
                get => _noError;
                set => _noError = value;
            }
            public bool NoWarning
            {
                get => _noWarning;
                set => _noWarning = value;
            }
            public int LigneFichier
            {
                get => _ligneFichier;
                set => _ligneFichier = value;
            }
            public string NomFichier
            {
                get => _nomFichier;
                set => _nomFichier = value;
            }
            public int idSuppression
            {
                get => _idSuppression;
                set => _idSuppression = value;
            }

 
        }

        public class strGestFichierComparer : EqualityComparer<strGestFichier>
        {
 

            /// <summary>
            /// Two entries are equal when their line numbers match and their file names match, with
            /// null treated as empty. So (null, 5) equals ("", 5).
            /// </summary>
            public override bool Equals(strGestFichier b1, strGestFichier b2)
            {
                if ((b1.NomFichier ?? "") == (b2.NomFichier ?? "") && (b1.LigneFichier == b2.LigneFichier)) 
                { return true;
                }
                else { return false; }
            }

            public override int GetHashCode(strGestFichier bx)
            {
                // Hashes the line number only. This stays consistent with Equals, because equal
                // entries always share a line; entries from different files on the same line land
                // in the same bucket.
                return (bx.LigneFichier.GetHashCode());
            }
        }

        /// <summary>
        /// Holds a date part and a time-of-day part separately, each with a flag telling whether it
        /// was set. The property setters raise the flag on assignment.
        /// </summary>
        public class DateTimeSpecial
        {
            private DateTime _dte;
            private TimeSpan _time;

            public bool Date_Valide;
            public bool Time_Valide;

            public DateTime Date
            {
                get
                {
                    return _dte;
                }
                set
                {
                    _dte = value;
                    this.Date_Valide = true;
                }
            }

            public TimeSpan Time
            {
                get
                {
                    return _time;
                }
                set
                {
                    _time = value;
                    this.Time_Valide = true;
                }
            }

            /// <summary>
            /// Both parts start unset, with the date at XGANTT_DATE_NULLE and the time at zero.
            /// </summary>
            public DateTimeSpecial()
            {
                _dte = claGlobalInfo.XGANTT_DATE_NULLE;
                _time = TimeSpan.Zero;
                // On décrète que le Date_Valide est à false pour ce constructeur
                this.Date_Valide = false;
                this.Time_Valide = false;
            }

            /// <summary>
            /// Splits a full DateTime into its midnight date and its time of day, and marks both as
            /// valid.
            /// </summary>
            public DateTimeSpecial(DateTime p_dte)
            {
                _dte = p_dte.Date;
                _time = p_dte.TimeOfDay;
                this.Date_Valide = true;
                this.Time_Valide = true;
            }


            /// <summary>
            /// If the time is unset, the stored date is returned as is, which is XGANTT_DATE_NULLE
            /// when the date was never set either. If both parts are set, the date plus the time's
            /// minutes is returned. If only the time is set, it is added to DateTime.MinValue, so
            /// 01:30 gives MinValue plus 90 minutes.
            /// </summary>
            public static explicit operator DateTime(DateTimeSpecial p1)
            {
                if (!p1.Time_Valide)
                {
                    return p1.Date;
                }
                else
                {
                    if (p1.Date_Valide)
                    {
                        return p1.Date.AddMinutes(p1.Time.TotalMinutes);
                    }
                    else
                    {
                        return DateTime.MinValue.AddMinutes(p1.Time.TotalMinutes);
                    }
                }
            }
        }

        /// <summary>
        /// One success/error counter pair for each of create, modify and delete; f_afficherBilan
        /// reads these for tasks, comments, links and calendars.
        /// </summary>
        public struct ImportStatusPerAction
        {
            public OkErrorCounter Create, Modify, Delete;
        }

        /// <summary>
        /// As a struct, both counters start at zero, which f_afficherBilan treats as "nothing to
        /// report".
        /// </summary>
        public struct OkErrorCounter
        {
            public Int32 OkCounter;
            public Int32 ErrorCounter;
        }

        /// <summary>
        /// Task completion data. Numeric fields start at -1 and dates at DateTime.MinValue, which
        /// keeps unset values distinct from a real zero.
        /// </summary>
        public class sTacheCreerTerminer
        {
            public long lngId = 0;
            public DateTime dteDateFinDeclarer = DateTime.MinValue;
            public DateTime dteDateDebutDeclarer = DateTime.MinValue;
            public bool blnTraiter = false;
            // pour avoir un traitement propre et universel, pour plusieurs exports/imports, il a fallu utiliser les booleans blnCommencer et blnTerminer...
            public bool blnCommencer = false;
            public bool blnTerminer = false;

            public Int16 shtModeSaisieTemps = -1; // Correspond a SAISIE_REELLE_PROGRAMME dans THIST_TACHE
            public int intTempsReglageRealise = -1;
            public int intTempsPassageRealise = -1;
            public int intTempsArretsReglageRealise = -1;
            public int intTempsArretsPassageRealise = -1;
            public int intQteRealisee = -1;
            public int intQteNonConforme = -1;
            public bool blnReglageTerminer = false;
            public int intEtatAvancement = -1;
        }

        #endregion

        #region Events
        /// <summary>
        /// Parameterless delegate type; no event declared with it is present in this part of the
        /// class.
        /// </summary>
        public delegate void Afficher_JournalEventHandler();
        #endregion
    }
}
