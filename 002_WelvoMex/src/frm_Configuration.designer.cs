namespace WelvoMex
{
    using AppConnect;
    using AppConnect.Classes;
    using AppConnect.Sources;
    using ObvaLio;
    using WelvoMex;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Windows.Forms;
    using CalreVo.Controls;

    public partial class frm_Configuration : Form
    {
        private void LoadSourceItems()
        {

            claSource vSource = null;
            cboItem cbo = null;
            string sChoix= string.Empty;

            if (reservationSourceCombo.SelectedIndex>=0) sChoix= ((cboItem)reservationSourceCombo.Items[reservationSourceCombo.SelectedIndex]).Affichage;
            reservationSourceCombo.Items.Clear();
            foreach (claSourceLiee vSourceL in configuration.Liste_Sources_Liees)
            {
                vSource = configuration.getEnvironnement().Sources(vSourceL.Numero);
                if (vSource != null)
                {
                    cbo = new cboItem(vSource.Libelle, vSource);
                    reservationSourceCombo.Items.Add(cbo);
                }
            }
            if (!string.IsNullOrEmpty(sChoix))
            {
                for (int i = 0; i < reservationSourceCombo.Items.Count; i++)
                {
                    if (((cboItem)reservationSourceCombo.Items[i]).Affichage == sChoix) reservationSourceCombo.SelectedIndex=i;
                }
            }
        }

        private void SelectSourceByNumber(short iNumero_Source)
        {
            if(iNumero_Source != -1)
            {
                for (int i = 0; i < reservationSourceCombo.Items.Count; i++)
                {
                    if(((claSource)((cboItem)reservationSourceCombo.Items[i]).Valeur).Numero== iNumero_Source)
                    {
                        reservationSourceCombo.SelectedIndex = i;
                    }
                }
            }
        }

        private void SelectColumnByLabel(VSComboBox vcbo, string sNomColonne)
        {
            cboItem cbo = null;

            for (int i = 0; i < vcbo.Items.Count; i++)
            {
                cbo = (cboItem)vcbo.Items[i];
                if (cbo.Valeur != null)
                {
                    if (((Colonne)cbo.Valeur).Libelle == sNomColonne)
                    {
                        vcbo.SelectedIndex = i;
                        break;
                    }
                }
            }
        }

        private void ShowPrimarySourceName()
        {
            claSourceLiee SourceL = configuration.getSourceLieePrincipale();
            claSource Source = null;

            if (SourceL != null)
            {
                Source = configuration.getEnvironnement().Sources(SourceL.Numero);
                if (Source != null)
                {
                    descriptionTextBox.Text = Source.ToString();
                }
            }
        }

        private void SelectConfigurationType(eTypeConfiguration eNumero)
        {
            for (int i = 0; i < calendarCombo.Items.Count; i++)
            {
                cboItem cbo = (cboItem)calendarCombo.Items[i];
                if ((eTypeConfiguration)cbo.Valeur == eNumero)
                {
                    calendarCombo.SelectedIndex = i;
                    return;
                }
            }
            configuration.Type = (eTypeConfiguration)((cboItem)calendarCombo.Items[calendarCombo.SelectedIndex]).Valeur;
        }

        private void LoadConfigurationTypes()
        {
            cboItem cbo = null;
            List<claConfiguration> l = null;

            calendarCombo.DisplayMember = "szAffichage";
            calendarCombo.ValueMember = "szValue";

            l = configuration.getEnvironnement().Configurations.getByType(eTypeConfiguration.CET_MODULE);
            if (l.Count == 0 || l[0].Numero == configuration.Numero)
            {
                cbo = new cboItem(((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "lblSourcePrincipaleVersion", "lblConfigModules"), eTypeConfiguration.CET_MODULE);
                calendarCombo.Items.Add(cbo);
            }
            cbo = new cboItem(((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "lblSourcePrincipaleVersion", "lblConfigTest"), eTypeConfiguration.CET_TEST);
            calendarCombo.Items.Add(cbo);

            cbo = new cboItem(((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "lblSourcePrincipaleVersion", "lblVersionProd"), eTypeConfiguration.CET_PROD);
            calendarCombo.Items.Add(cbo);

            cbo = new cboItem(((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "lblSourcePrincipaleVersion", "lblVersionOption"), eTypeConfiguration.CET_OPTION);
            calendarCombo.Items.Add(cbo);

            cbo = new cboItem(((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "lblSourcePrincipaleVersion", "lblVersionClient"), eTypeConfiguration.CET_CLIENT);
            calendarCombo.Items.Add(cbo);

            cbo = new cboItem(((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "lblSourcePrincipaleVersion", "lblVersionAutre"), eTypeConfiguration.CET_AUTRE);
            calendarCombo.Items.Add(cbo);

            calendarCombo.SelectedIndex = 0;
        }

        private void LoadConfiguration2()
        {
            claEnvironnement vEnvironnement = null;

            if (configuration == null) return;

            vEnvironnement = configuration.getEnvironnement();

            if (vEnvironnement == null) return;

            initializing = true;

            //Inititialisation des parametres par defaut
            if (configuration.Methode_Annulation == eMethode_Annulation.CANMethode_Nulle) configuration.Methode_Annulation = vEnvironnement.Methode_Annulation;

            //Gestion de configuration de l'annulation
            cancelMethodCheckBox4.Checked = configuration.Test_Methode_Annulation(eMethode_Annulation.CANColonne);
            cancelMethodCheckBox1.Checked = configuration.Test_Methode_Annulation(eMethode_Annulation.CANCloture);
            cancelMethodCheckBox2.Checked = configuration.Test_Methode_Annulation(eMethode_Annulation.CANSuppression);

            //Gestion de configuration des options
            createWithoutErrorCheckBox.Checked = configuration.CreationSansErreur;
            createWithoutWarningCheckBox.Checked = configuration.CreationSansWarning;
            deleteWithoutErrorCheckBox.Checked = configuration.SuppressionSansErreur;
            deleteWithoutWarningCheckBox.Checked = configuration.SuppressionSansWarning;

            //Gestion de configuration de l'ID ERP
            notesTextBox.Value = vEnvironnement.Caractere_Separation_ID_ERP;

            //Affichage ou non des composants
            UpdateTabVisibility();

            //Affichage des methodes
            ShowReadMethods();

            initializing = false;
        }

        private void ShowReadMethods()
        {
            if (configuration.MethodeAvantLectureDonnees != null)
            {
                beforeReadMethodText.Text = configuration.MethodeAvantLectureDonnees.Libelle;
                beforeReadMethodText.Rbtn2Visible = true;
            }
            if (configuration.MethodeApresLectureDonnees != null)
            {
                afterReadMethodText.Text = configuration.MethodeApresLectureDonnees.Libelle;
                afterReadMethodText.Rbtn2Visible = true;
            }
        }

        private void UpdateTabVisibility()
        {
            if (configuration.Type != eTypeConfiguration.CET_MODULE)
            {
                quantityGroup.Visible = false;
                if (configuration.Type != eTypeConfiguration.CET_TEST) tabControl.TabPages.Remove(creationTabPage);
            }
            else
            {
                quantityGroup.Visible = true;
                if (!tabControl.TabPages.Contains(creationTabPage)) tabControl.TabPages.Add(creationTabPage);
                if (!tabControl.TabPages.Contains(linkTab)) tabControl.TabPages.Add(linkTab);
            }
            if (!cancellationTabPage.Visible) return;
            if (this.cancelMethodCheckBox4.Checked)
            {
                cancelMethodComboBox4.Visible = true;
            }
            else
            {
                cancelMethodComboBox4.Visible = false;
            }
            if (this.cancelMethodCheckBox1.Checked)
            {
                cancelMethodComboBox1.Visible = true;
            }
            else
            {
                cancelMethodComboBox1.Visible = false;
            }
        }

        private List<string> GetSelectedColumnNames(VSComboBox vcboSource)
        {
            List<string> l = new List<string>();

            if (identifierColumnComboBox.Name != "<Null>" && identifierColumnComboBox.SelectedIndex != -1) l.Add(GetSelectedColumnLabel(identifierColumnComboBox));
            if (linkDurationRadio.Checked)
            {
                if (durationColumnCombo.Name != "<Null>" && durationColumnCombo.SelectedIndex != -1) l.Add(GetSelectedColumnLabel(durationColumnCombo));
            }
            else if (doubleColumnRadioButton.Checked)
            {
                if (destinationCombo.Name != "<Null>" && destinationCombo.SelectedIndex != -1) l.Add(GetSelectedColumnLabel(destinationCombo));
                if (destinationDurationCombo.Name != "<Null>" && destinationDurationCombo.SelectedIndex != -1) l.Add(GetSelectedColumnLabel(destinationDurationCombo));
            }

            return l;
        }

        private string GetSelectedColumnLabel(VSComboBox vSourceCBO)
        {
            cboItem item = null;
            Colonne colonne = null;
            string sColonne = string.Empty;

            if (vSourceCBO.SelectedIndex >= 0)
            {
                item = (cboItem)vSourceCBO.Items[vSourceCBO.SelectedIndex];
                if (item != null) colonne = (Colonne)item.Valeur;
                if (colonne != null) sColonne = colonne.Libelle;
            }

            return sColonne;
        }

        private void PropagateColumnSelection(VSComboBox vcbo)
        {
            claSourceLiee SourceLie = null;
            claSource SourceV10 = null;
            List<string> listeSelectionnes = null;

            SourceLie = configuration.getSourceLieePrincipale();
            if (SourceLie == null) return;
            SourceV10 = configuration.getEnvironnement().Sources(SourceLie.Numero);
            if (SourceV10 == null) return;

            listeSelectionnes = GetSelectedColumnNames(vcbo);

            if (vcbo == identifierColumnComboBox)
            {
                if (linkDurationRadio.Checked)
                {
                    FillColumnComboBox(durationColumnCombo, SourceV10, listeSelectionnes, true);
                }
                else if (doubleColumnRadioButton.Checked)
                {
                    FillColumnComboBox(destinationCombo, SourceV10, listeSelectionnes, true);
                    FillColumnComboBox(destinationDurationCombo, SourceV10, listeSelectionnes, true);
                }
            }
            else if (vcbo == durationColumnCombo)
            {
                FillColumnComboBox(identifierColumnComboBox, SourceV10, listeSelectionnes, true);
            }
            else if (vcbo == destinationDurationCombo)
            {
                FillColumnComboBox(identifierColumnComboBox, SourceV10, listeSelectionnes, true);
                FillColumnComboBox(destinationCombo, SourceV10, listeSelectionnes, true);
            }
            else if (vcbo == destinationCombo)
            {
                FillColumnComboBox(identifierColumnComboBox, SourceV10, listeSelectionnes, true);
                FillColumnComboBox(destinationDurationCombo, SourceV10, listeSelectionnes, true);
            }

        }

        private void FillColumnComboBox(VSComboBox vSourceCBO, claSource vClaSource, List<string> listeSelectionnes, bool bMemeOrdre)
        {
            Colonne col = null;
            cboItem cbo = null;
            Colonne t = null;
            int iIndex = 0;

            if (vSourceCBO == null || vClaSource == null) return;


            if (bMemeOrdre)
            {
                if (vSourceCBO.SelectedIndex != -1) t = (Colonne)((cboItem)vSourceCBO.Items[vSourceCBO.SelectedIndex]).Valeur;
            }

            vSourceCBO.Items.Clear();

            List<Colonne> lc = vClaSource.Liste_Colonne();
            cbo = new cboItem("ltrAucuneColonne", null);
            vSourceCBO.Items.Add(cbo);

            for (int i = 0; i < lc.Count; i++)
            {
                col = lc[i];
                if (listeSelectionnes != null && listeSelectionnes.Contains(col.Libelle) && !(bMemeOrdre && col == t))
                {
                }
                else
                {
                    cbo = new cboItem(col.Libelle, col);

                    iIndex = vSourceCBO.Items.Add(cbo);
                    if (bMemeOrdre && col == t)
                    {
                        vSourceCBO.SelectedIndex = iIndex;
                    }
                }
            }
        }

        private void LoadColumnTree()
        {
            if (source == null) return;

            columnTreeView.BeginUpdate();
            columnTreeView.Nodes.Clear();

            foreach (Colonne Colonne in source.SchemaSource.Values)
            {
                TreeNode tvn = new TreeNode(Colonne.Libelle);
                columnTreeView.Nodes.Add(tvn);
                tvn.Tag = Colonne;
                if (configuration.Mappage.Find_Donnee_Source(source.Numero, Colonne) == true)
                {
                    tvn.ImageIndex = 1;
                    tvn.SelectedImageIndex = 1;

                }
                else
                {
                    tvn.ImageIndex = 0;
                    tvn.SelectedImageIndex = 0;
                }
            }

            //Récupération et génération du nom de(s) noeud(s) à sélectionner
            TreeNode tvnSelectAssociation = new TreeNode(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "lblNoeudColonneAssociation", "lblNoeudColonneAssociation"));
            columnTreeView.Nodes.Add(tvnSelectAssociation);
            foreach (Colonne Colonne in source.Colonnes_Calculees)
            {
                if (Colonne.Colonne_Type != default(eConnectWizardTypeColonne))
                {
                    TreeNode tvnColonne = new TreeNode(Colonne.Libelle);
                    tvnSelectAssociation.Nodes.Add(tvnColonne);
                    tvnColonne.Tag = Colonne;
                    if (configuration.Mappage.Find_Donnee_Source(source.Numero, Colonne))
                    {
                        tvnColonne.ImageIndex = 1;
                        tvnColonne.SelectedImageIndex = 1;
                    }
                    else
                    {
                        tvnColonne.ImageIndex = 0;
                        tvnColonne.SelectedImageIndex = 0;
                    }
                }
            }
            tvnSelectAssociation.ExpandAll();

            //Sélection systématique de la premiere ressource
            columnTreeView.SelectedNode = columnTreeView.Nodes[0];

            columnTreeView.EndUpdate();
        }

        private void LoadRelations()
        {
            claEnvironnement Env = null;
            int i = 0;
            claSourceLiee SourceL = null;

            linkCombo.Items.Clear();
            if (source == null)
            {
                linkCombo.Visible = false;
                return;
            }

            SourceL = configuration.getSourceLieePrincipale();
            if (SourceL == null)
            {
                linkCombo.Visible = false;
                return;
            }

            Env = configuration.getEnvironnement();

            foreach (claDataRelation Relation in Env.Liste_Relations)
            {
                if (Relation.Source_Origine == SourceL.Numero)
                {
                    if (Relation.Source_Destination == source.Numero)
                    {
                        cboItem vcbo = new cboItem(Relation.Libelle, Relation.Libelle);
                        linkCombo.Items.Add(vcbo);
                        i = i + 1;
                    }
                }
            }
            linkCombo.Visible = linkCombo.Items.Count > 0;
            if (linkCombo.Items.Count > 0) linkCombo.SelectedIndex = 0;
        }

        private void LoadMappingTree(TreeView vtreView)
        {
            foreach (claMappageLien Mappage in configuration.Mappage.Mappages.OrderBy(x => x.Type).Select(x => x))
            {
                TreeNode vndMapping = vtreView.Nodes.Add(Mappage.ToString());
                vndMapping.Tag = Mappage;
            }
        }

        private void FillColumnsAndSelect(VSComboBox vSourceCBO, string sMethode)
        {

            claSourceLiee SourceL = null;
            claSource SourceV10 = null;
            int i = 0;
            cboItem cbo = null;

            SourceL = configuration.getSourceLieePrincipale();
            if (SourceL == null) return;

            SourceV10 = configuration.getEnvironnement().Sources(SourceL.Numero);
            if (SourceV10 == null) return;

            vSourceCBO.Items.Clear();

            foreach (Colonne Colonne in SourceV10.Liste_Colonne())
            {
                cbo = new cboItem(Colonne.Libelle, Colonne);
                vSourceCBO.Items.Add(cbo);

                if (sMethode == "lblMethodeCanColonne")
                {
                    if (Colonne == SourceV10.Colonne_Annuler)
                    {
                        vSourceCBO.SelectedIndex = i;
                    }
                }
                else if (sMethode == "lblMethodeCanCloture")
                {
                    if (Colonne == SourceV10.Colonne_Cloturer)
                    {
                        vSourceCBO.SelectedIndex = i;
                    }
                }

                i++;
            }
        }

        private void ClearColumnTree(TreeView vtreView)
        {
        }
    }
}
