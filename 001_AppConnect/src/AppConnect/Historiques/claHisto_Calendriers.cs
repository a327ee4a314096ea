namespace AppConnect.Historiques
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;
    using CalreVo.Kernel;

    /// <summary>
    /// Classe permettant la gestion des historiques sur les calendriers d'inventaires
    /// </summary>
    /// <remarks></remarks>
    public class claHisto_Calendriers : claHistorique
    {

        #region Constructeurs de la classe

        /// <summary>
        /// Constructeur par défaut de la classe
        /// </summary> 
        /// <remarks></remarks>
        public claHisto_Calendriers()
            : base()
        {
            this.DefinitCles("Code_Machine", "Type_Calendrier", "Date_Reference");
            this._intNbChampsBase = 3;
        }

        #endregion

        #region Méthodes de la classe

        /// <summary>
        /// Accède au champ numéro dans l'historique
        /// </summary> 
        /// <remarks></remarks>
        public override string Champ_Numero()
        {
            return base.Champ_Numero();
        }

        /// <summary>
        /// Génère l'entête des lignes sous format CSV
        /// </summary> 
        /// <remarks></remarks>
        public override string get_Header()
        {
            string strRes = "Type;Code_Machine;Type_Calendrier;Date_Reference;NBJOps;NoCal;Createur;DateCreation;DTModif;Date_Action;Action" + Environment.NewLine;
            return strRes;
        }

        /// <summary>
        /// Génère les colonnes des historiques de calendriers d'inventaires
        /// </summary> 
        /// <returns>True si OK sinon false</returns>
        /// <remarks></remarks>
        public override bool Generer_Colonnes()
        {
            if (!base.Generer_Colonnes())
            {
                return false;
            }
            this._DataTable.Columns.Add(new DataColumn("Nb_Jours_Ouverture", typeof(string)));
            this._DataTable.Columns.Add(new DataColumn("Numero", typeof(string)));
            this._DataTable.Columns.Add(new DataColumn("Date_Creation", typeof(DateTime)));
            this._DataTable.Columns.Add(new DataColumn("Createur", typeof(string)));
            return true;
        }

        /// <summary>
        /// Accède à un nouvel élément de l'historique des calendriers
        /// </summary>
        /// <returns>Nouveau élément de l'historique</returns>
        /// <remarks></remarks>
        public override IHistorique_Element getNewElement()
        {
            return new claHistoriqueElement_Calendrier(this) { ItemRow = this.f_getNewDataRow() };
        }

        /// <summary>
        /// Recherche une ligne étant sensée être l'historique de l'élément passé en paramètre dans l'historique
        /// </summary>
        /// <param name="p_Element">Elément à rechercher</param>
        /// <returns>Ligne contenant l'historique demandé ou Nothing</returns>
        /// <remarks></remarks>
        public override IHistorique_Element Rechercher(IHistorique_Element p_Element)
        {
            if (!(p_Element is claHistoriqueElement_Calendrier))
            {
                return null;
            }
            if (p_Element.ItemRow["Code_Machine"] != DBNull.Value)
            {
                if (p_Element.ItemRow["Type_Calendrier"] != DBNull.Value)
                {
                    if (p_Element.ItemRow["Date_Reference"] != DBNull.Value)
                    {
                        return this.get_Historique((string)p_Element.ItemRow["Code_Machine"], (string)p_Element.ItemRow["Type_Calendrier"], (DateTime)p_Element.ItemRow["Date_Reference"]);
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Recherche un élément d'historique par la clé candidat soit le numéro du matériel pour les calendriers
        /// </summary> 
        /// <param name="p_cles">Clés servant à rechercher l'élement d'historique dans la liste des historiques</param>
        /// <returns>L'élément d'historique trouvé ou Nothing</returns>
        /// <remarks></remarks>
        public override IHistorique_Element Rechercher(params object[] p_cles)
        {
            if (p_cles.Length != this.ChampsCle.Length)
            {
                return null;
            }
            if (!(p_cles.GetValue(0) is string))
            {
                return null;
            }
            return base.Rechercher(p_cles);

        }

        /// <summary>
        /// Recherche la liste des calendriers pour un code machine.
        /// </summary>
        /// <param name="p_strCodeMachine">Code Machine à Rechercher</param>
        /// <returns>Tableau des éléments trouvés ou un tableau vide</returns>
        /// <remarks></remarks>
        public IHistorique_Element[] Rechercher_Machine(string p_strCodeMachine)
        {
            IHistorique_Element oPlanif = null;
            IHistorique_Element[] colResultat = new IHistorique_Element[0];
            string strFiltre = string.Empty;
            string strNomChamps = this.ChampsCle[0];
            int i = 0;

            strFiltre += "Type = 2 And " + strNomChamps + " = " + SqlTools.Prepare(p_strCodeMachine);

            DataRow[] lstLignes = this._DataTable.Select(strFiltre);
            if (lstLignes.Length > 0)
            {
                Array.Resize(ref colResultat, lstLignes.Length);
                foreach (DataRow dr in lstLignes)
                {
                    oPlanif = this.getNewElement();
                    oPlanif.ItemRow = dr;
                    colResultat[i] = oPlanif;
                    i += 1;
                }
            }

            return colResultat;
        }

        /// <summary>
        /// Recherche la liste des calendriers pour un type de calendriers.
        /// </summary>
        /// <param name="p_strType">Type de calendrier à Rechercher</param>
        /// <returns>Tableau des éléments trouvés ou un tableau vide</returns>
        /// <remarks></remarks>
        public IHistorique_Element[] Rechercher_Type(string p_strType)
        {
            IHistorique_Element oPlanif = null;
            IHistorique_Element[] colResultat = new IHistorique_Element[0];
            string strFiltre = string.Empty;
            string strNomChamps = this.ChampsCle[1];
            int i = 0;

            strFiltre += strNomChamps + " = " + SqlTools.Prepare(p_strType);

            DataRow[] lstLignes = this._DataTable.Select(strFiltre);
            if (lstLignes.Length > 0)
            {
                Array.Resize(ref colResultat, lstLignes.Length);
                foreach (DataRow dr in lstLignes)
                {
                    oPlanif = this.getNewElement();
                    oPlanif.ItemRow = dr;
                    colResultat[i] = oPlanif;
                    i += 1;
                }
            }

            return colResultat;
        }

        /// <summary>
        /// Recherche la liste des calendriers pour une date de référence donnée.
        /// </summary>
        /// <param name="p_dteReference">Date de référence.</param>
        /// <returns>Tableau des éléments trouvés ou un tableau vide</returns>
        /// <remarks></remarks>
        public IHistorique_Element[] Rechercher_Date(DateTime p_dteReference)
        {
            IHistorique_Element oPlanif = null;
            IHistorique_Element[] colResultat = new IHistorique_Element[0];
            string strFiltre = string.Empty;
            string strNomChamps = this.ChampsCle[2];
            int i = 0;

            strFiltre += strNomChamps + " = " + SqlTools.Prepare(p_dteReference);

            DataRow[] lstLignes = this._DataTable.Select(strFiltre);
            if (lstLignes.Length > 0)
            {
                Array.Resize(ref colResultat, lstLignes.Length);
                foreach (DataRow dr in lstLignes)
                {
                    oPlanif = this.getNewElement();
                    oPlanif.ItemRow = dr;
                    colResultat[i] = oPlanif;
                    i += 1;
                }
            }

            return colResultat;
        }

        /// <summary>
        /// Modifier l'élément passé en paramètre dans la table d'historique
        /// </summary>
        /// <param name="p_Elem">Elément à modifier</param>
        /// <returns>True si ok sinon False</returns>
        /// <remarks></remarks>
        public override bool Modifier(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Calendrier))
            {
                return false;
            }
            return base.Modifier(p_Elem);
        }

        /// <summary>
        /// Ajoute un élément passé en paramètre dans la table d'historique
        /// </summary>
        /// <param name="p_Elem">Elément à ajouter</param>
        /// <remarks></remarks>
        public override bool Ajouter(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Calendrier))
            {
                return false;
            }
            return base.Ajouter(p_Elem);
        }

        /// <summary>
        /// On procède à la comparaison de l'élément passé en paramètre avec l'élément de référence s'il existe pour déterminer
        /// une action (Rien, Modification, Création, Suppression)
        /// </summary>
        /// <param name="p_Elem">Elément à comparer avec la référence</param>
        /// <returns>Element résultant de la comparaison ou Nothing</returns>
        /// <remarks></remarks>
        public override IHistorique_Element Comparer(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Calendrier))
            {
                return null;
            }
            return base.Comparer(p_Elem);
        }

        /// <summary>
        /// Accède à l'elément d'historique correspondant aux identifiants passés en paramètre.
        /// </summary>
        /// <param name="p_strIdSource">Identifiant de la source</param>
        /// <param name="p_strIdDestination">Identifiant de la destination</param>
        /// <returns>Elément d'historique s'il existe sinon Nothing</returns>
        /// <remarks></remarks>
        public claHistoriqueElement_Calendrier get_Historique(string p_strIdSource, string p_strIdDestination)
        {
            return (claHistoriqueElement_Calendrier)this.Rechercher(p_strIdSource, p_strIdDestination);
        }

        #endregion

    }
}
