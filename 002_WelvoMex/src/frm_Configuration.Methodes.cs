/*
 * Owner-draws the nodes of a dictionary tree and lets the user edit or remove the configuration's
 * before-read, after-read and range-generation methods. Editing opens a frm_Formule dialog on a
 * copy of the current method. On OK, the copy is written back, registered with the environment's
 * compiler under a name derived from the configuration number, and the data is reread. On Cancel
 * nothing is written back, but the compiler is recompiled either way. Small handlers keep the
 * warning and error creation check boxes from both being checked, and a busy flag keeps the range
 * buttons from re-entering their actions.
 */
using System;
using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Configuration : System.Windows.Forms.Form
    {
        /// <summary>
        /// A selected node gets a highlight fill and white text. Any other node gets no fill and
        /// black text. In both states, text containing "Génération" is drawn in red instead.
        /// </summary>
        private void trv_Dictionnaire_DrawNode(object sender, System.Windows.Forms.DrawTreeNodeEventArgs e)
        {
            // State is a flag set, so selection is tested with a mask rather than by equality.
            if ((e.State & System.Windows.Forms.TreeNodeStates.Selected) == System.Windows.Forms.TreeNodeStates.Selected)
            {
                e.Graphics.FillRectangle(new System.Drawing.SolidBrush(System.Drawing.SystemColors.Highlight), NodeBounds(e.Node));

                // A null NodeFont means the node uses the tree's font, which is read by casting
                // sender to TreeView.
                System.Drawing.Font font = e.Node.NodeFont;
                if (font == null)
                    font = ((System.Windows.Forms.TreeView)sender).Font;

                System.Drawing.Rectangle bounds = NodeBounds(e.Node);
                if (e.Node.Text.Contains("Génération"))
                {
                    // The text rectangle is widened by 2 pixels on each side so the string is not
                    // clipped at its edges.
                    e.Graphics.DrawString(e.Node.Text, font, System.Drawing.Brushes.Red, System.Drawing.Rectangle.Inflate(bounds, 2, 0));
                }
                else
                {
                    e.Graphics.DrawString(e.Node.Text, font, System.Drawing.Brushes.White, System.Drawing.Rectangle.Inflate(bounds, 2, 0));
                }
            }
            else
            {
                System.Drawing.Font font = e.Node.NodeFont;
                if (font == null)
                    font = ((System.Windows.Forms.TreeView)sender).Font;

                System.Drawing.Rectangle bounds = NodeBounds(e.Node);
                // An unselected node is drawn only when its widened bounds do not start above the
                // visible area.
                if (bounds.Top >= 0)
                {
                    if (e.Node.Text.Contains("Génération"))
                    {
                        e.Graphics.DrawString(e.Node.Text, font, System.Drawing.Brushes.Red, System.Drawing.Rectangle.Inflate(bounds, 2, 0));
                    }
                    else
                    {
                        e.Graphics.DrawString(e.Node.Text, font, System.Drawing.Brushes.Black, System.Drawing.Rectangle.Inflate(bounds, 2, 0));
                    }

                }
            }
        }

        /// <summary>
        /// Widens the node's own bounds to the right by the width of its Tag text, measured in
        /// tagFont, plus 6 pixels. Tag must therefore be non-null for every node drawn, and the
        /// node must belong to a TreeView.
        /// </summary>
        private System.Drawing.Rectangle NodeBounds(System.Windows.Forms.TreeNode node)
        {
            // Set the return value to the normal node bounds.
            System.Drawing.Rectangle bounds = node.Bounds;

            // Retrieve a Graphics object from the TreeView handle
            // and use it to calculate the display width of the tag.
            System.Drawing.Graphics graphics = node.TreeView.CreateGraphics();
            // For example, a Tag text measuring 34.7 pixels truncates to 34, plus 6 gives 40.
            int tagWidth = (int)graphics.MeasureString(node.Tag.ToString(), tagFont).Width + 6;

            // Adjust the node bounds using the calculated value.
            bounds.Offset(tagWidth / 2, 0);
            // With tagWidth 40, the offset moves X right by 20 and the inflate moves it back by
            // 20, so X is unchanged and Width grows by 40. An odd width such as 41 still adds only
            // 40, because of integer division.
            bounds = System.Drawing.Rectangle.Inflate(bounds, tagWidth / 2, 0);
            graphics.Dispose();

            // Return the calculated bounds.
            return bounds;
        }

        /// <summary>
        /// Méthode de configurer et d'afficher une méthode
        /// </summary>
        /// <param name="p_shtType"></param>
        private void f_Affiche_Methode(short p_shtType)
        {
            // Methode ends up as the configured method for type 1 (before read) or 2 (after read).
            // Any other value leaves it null, so the default below is built.
            AppConnect.Classes.claMethodeCalcul Methode = null;
            frm_Formule frm_Formule_New = new frm_Formule();
            bool blnAjoute_Methode = false;

            switch (p_shtType)
            {
                default:
                    break;
                case 1:
                    Methode = _Configuration.MethodeAvantLectureDonnees;
                    break;
                case 2:
                    Methode = _Configuration.MethodeApresLectureDonnees;
                    break;
            }

            // A new dialog with no method gets an empty one, and the dialog is then configured as
            // adding a method rather than editing one.
            if (frm_Formule_New.Methode == null)
            {
                frm_Formule_New.Methode = new AppConnect.Classes.claMethodeCalcul();
                blnAjoute_Methode = true;
            }

            // With nothing configured yet, a Boolean Configuration_Traitement default is built so
            // that CopyTo always has a source.
            if (Methode == null)
            {
                Methode = new AppConnect.Classes.claMethodeCalcul();
                Methode.Type = AppConnect.Classes.eTypeMethodeCalcul.Configuration_Traitement;
                Methode.Type_Retour = TypeCode.Boolean;
            }

            // The dialog edits a copy, so the configuration's method changes only when the OK
            // branch copies it back.
            Methode.CopyTo(frm_Formule_New.Methode);

            // The dialog is configured for the method type before it is loaded with the
            // configuration.
            frm_Formule_New.Formulaire_Configurer(AppConnect.Classes.eTypeMethodeCalcul.Configuration_Traitement, blnAjoute_Methode);
            frm_Formule_New.Formulaire_Charger(_Configuration);

            // Only OK writes anything back; any other result skips straight to disposal and
            // recompilation.
            if (frm_Formule_New.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
            {
                switch (p_shtType)
                {
                    default:
                        break;
                    case 1:
                        // An existing method object is kept and overwritten in place; one is
                        // created only when none exists.
                        if (_Configuration.MethodeAvantLectureDonnees == null)
                            _Configuration.MethodeAvantLectureDonnees = new AppConnect.Classes.claMethodeCalcul();
                        frm_Formule_New.Methode.CopyTo(_Configuration.MethodeAvantLectureDonnees);
                        // The type is set after the copy, so it is Configuration_Traitement
                        // whatever the dialog's method carried.
                        _Configuration.MethodeAvantLectureDonnees.Type = AppConnect.Classes.eTypeMethodeCalcul.Configuration_Traitement;
                        txt_Methode_Avant_Donnees.Text = _Configuration.MethodeAvantLectureDonnees.Libelle;
                        // The compiled name is unique per configuration. For example,
                        // configuration number 7 gives "Methode_Avant_Lecture_Configuration_7".
                        string strNomMethodeAvantLecture = "Methode_Avant_Lecture_Configuration_" + _Configuration.Numero.ToString();
                        // A method already registered under that name is removed by its ID first,
                        // so the one added next carries the edited code.
                        _Configuration.getEnvironnement().Compilateur.Methodes.Remove(_Configuration.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(strNomMethodeAvantLecture));
                        if (!_Configuration.getEnvironnement().Compilateur.Methode_Existe(strNomMethodeAvantLecture))
                        {
                            _Configuration.getEnvironnement().Compilateur.AjouteMethodeConfiguration(strNomMethodeAvantLecture, _Configuration.MethodeAvantLectureDonnees.Code);
                        }

                        // The configuration keeps the compiler's ID for the method, looked up
                        // again by name after registration.
                        _Configuration.MethodeAvantLectureDonnees.ID = _Configuration.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(strNomMethodeAvantLecture);
                        // The second button, which deletes the method, becomes visible once a
                        // method exists.
                        txt_Methode_Avant_Donnees.Rbtn2Visible = true;
                        // A localized journal entry is added, with the French text as the
                        // fallback.
                        f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0339", "Modification de la méthode avant lecture"));
                        break;
                    case 2:
                        if (_Configuration.MethodeApresLectureDonnees == null)
                            _Configuration.MethodeApresLectureDonnees = new AppConnect.Classes.claMethodeCalcul();
                        frm_Formule_New.Methode.CopyTo(_Configuration.MethodeApresLectureDonnees);
                        _Configuration.MethodeApresLectureDonnees.Type = AppConnect.Classes.eTypeMethodeCalcul.Configuration_Traitement;
                        txt_Methode_Apres_Donnees.Text = _Configuration.MethodeApresLectureDonnees.Libelle;
                        // Same naming rule with the after-read prefix, so the two methods of one
                        // configuration never share a compiled name.
                        string strNomMethodeApresLecture = "Methode_Apres_Lecture_Configuration_" + _Configuration.Numero.ToString();
                        _Configuration.getEnvironnement().Compilateur.Methodes.Remove(_Configuration.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(strNomMethodeApresLecture));
                        if (!_Configuration.getEnvironnement().Compilateur.Methode_Existe(strNomMethodeApresLecture))
                        {
                            _Configuration.getEnvironnement().Compilateur.AjouteMethodeConfiguration(strNomMethodeApresLecture, _Configuration.MethodeApresLectureDonnees.Code);
                        }

                        _Configuration.MethodeApresLectureDonnees.ID = _Configuration.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(strNomMethodeApresLecture);
                        txt_Methode_Apres_Donnees.Rbtn2Visible = true;
                        f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0340", "Modification de la méthode après lecture"));
                        break;
                }

                // Compiler functions are reloaded and the data is reread only after an accepted
                // edit.
                f_Modification_Formule();
            }

            // A form shown with ShowDialog is not disposed when it closes, so it is released here.
            // The recompilation that follows runs on OK and on Cancel alike.
            frm_Formule_New.Dispose();

            // Recompilation du projet après assignation 
            ((ObvaLio.claCompilateur)_Configuration.getEnvironnement().Compilateur).ReCompile();
        }

        /// <summary>
        /// Méthode de mise à jour des formules du Métier
        /// </summary>
        private void f_Modification_Formule()
        {
            // Changement du curseur de la souris en attente de traitement
            this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
            // Re-compilation des méthodes dans le compilateur
            _Configuration.getEnvironnement().Recharger_Fonctions_Compilateur();
            // On ré-applique les formules sur les résultats
            _Configuration.Lire_Donnees();
            // On rétabli le curseur de la souris sur standard
            this.Cursor = System.Windows.Forms.Cursors.Default;
        }

        /// <summary>
        /// Bouton de suppression de la méthode de lecture 
        /// </summary>
        /// <param name="p_blnAvant"></param>
        private void f_Supprime_Methode_Lecture(bool p_blnAvant)
        {

            // Nothing changes unless the user answers Yes.
            if (System.Windows.Forms.MessageBox.Show(this, "Etes-vous sur de vouloir supprimer la fonction ?", "Attention", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
            {
                if (p_blnAvant)
                {
                    // Clears the configuration's reference to the method, empties its text box,
                    // hides its delete button and logs the removal.
                    _Configuration.MethodeAvantLectureDonnees = null;

                    txt_Methode_Avant_Donnees.Text = string.Empty;
                    txt_Methode_Avant_Donnees.Rbtn2Visible = false;
                    f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0341", "Suppression de la méthode avant lecture"));
                }
                else
                {
                    _Configuration.MethodeApresLectureDonnees = null;
                    txt_Methode_Apres_Donnees.Text = string.Empty;
                    txt_Methode_Apres_Donnees.Rbtn2Visible = false;
                    f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0342", "Suppression de la méthode après lecture"));
                }
            }


        }

        /// <summary>
        /// Removes the range-generation method after a Yes confirmation. Unlike the read methods,
        /// no journal entry is added.
        /// </summary>
        private void f_Supprime_Methode_Apres_Generation_Gamme()
        {
            if (System.Windows.Forms.MessageBox.Show(this, "Etes-vous sur de vouloir supprimer la fonction ?", "Attention", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
            {
                _Configuration.MethodeGamme = null;
                // -1 is stored as the range method ID once the method is removed.
                _Configuration.Gammes.ID_Methode = -1;

                txt_Methode_Apres_Generation_Gamme.Text = string.Empty;
                txt_Methode_Apres_Generation_Gamme.Rbtn2Visible = false;
            }
        }

        /// <summary>
        /// Méthode déclancher à chaque changement d'onglet pour faire le nécessaire en fonction (actives les liaisons)
        /// </summary>
#pragma warning disable IDE1006 // Styles de dénomination
        private void tab_Principal_SelectedIndexChanged(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {
            // The tab is matched by its trimmed caption. With no selected tab, the
            // null-conditional gives null, which never equals the caption, so nothing happens.
            if (tab_Principal.SelectedTab?.Text.Trim() == "Tâches & liens")
            {
                // Automatic link creation is enabled or disabled to follow the check box each time
                // this tab is shown.
                f_Active_Creation_Liens(chk_Active_Liens_Automatiques.Checked);
            }
        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void chk_Date_Fin_Plus_Tard_Lien_Load(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {

        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void cbo_Lien_Colonne_Enum_ID_Destination_Load(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {

        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void txt_Methode_Avant_Donnees_RightButtonClick(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {
            // 1 selects the before-read method in f_Affiche_Methode.
            f_Affiche_Methode(1);
        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void txt_Methode_Apres_Donnees_RightButtonClick(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {
            // 2 selects the after-read method.
            f_Affiche_Methode(2);
        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void txt_Methode_Apres_Donnees_RightButton2Click(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {
            // false clears the after-read method.
            f_Supprime_Methode_Lecture(false);
        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void txt_Methode_Avant_Donnees_RightButton2Click(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {
            // true clears the before-read method.
            f_Supprime_Methode_Lecture(true);
        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void grp_Formules_Enter(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {

        }

        // Si l'un est à true il ne faut pas que l'autre le soit 
        // Alerte NE PAS SUPPRIMER 

#pragma warning disable IDE1006 // Styles de dénomination
        private void chk_NoWarning_CheckedChanged(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {
            // The warning and error creation boxes are never left both checked; this handler
            // clears the error box. If clearing it raises the other handler, that handler finds
            // only one box checked and does nothing. Both boxes may still be unchecked.
            if (chk_WarningCreation.Checked == true && chk_ErreurCreation.Checked == true)
            {
                chk_ErreurCreation.Checked = false;
            }
        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void chk_NoError_CheckedChanged(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {
            // The mirror rule applies here: the warning box is the one cleared.
            if (chk_WarningCreation.Checked == true && chk_ErreurCreation.Checked == true)
            {
                chk_WarningCreation.Checked = false;
            }
        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void chk_WarningCreation_Load(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {

        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void grp_Liens_Enter(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {

        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void grp_Gammes_Enter(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {

        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void grp_Methode_Gamme_Enter(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {

        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void radioButton2_CheckedChanged(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {

        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void txt_Methode_Apres_Donnees_Load(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {

        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void txt_Methode_Apres_Generation_Gamme_RightButtonClick(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {
            // While the range method editor is open, a second click returns at once instead of
            // opening another editor.
            if (_blnActionEnCours == true)
                return;

            // The flag is set before the editor opens and cleared after it returns, so a click
            // during the edit is ignored.
            _blnActionEnCours = true;

            f_Modifier_Formule_Gamme();

            _blnActionEnCours = false;
        }

#pragma warning disable IDE1006 // Styles de dénomination
        private void txt_Methode_Apres_Generation_Gamme_RightButton2Click(object sender, EventArgs e)
#pragma warning restore IDE1006 // Styles de dénomination
        {
            // The same flag guards deletion, so deletion and editing of the range method never run
            // at the same time from these buttons.
            if (_blnActionEnCours == true)
                return;

            _blnActionEnCours = true;

            f_Supprime_Methode_Apres_Generation_Gamme();

            _blnActionEnCours = false;
        }
    }
}
