using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace ObvaLio
{
    /// <summary>
    /// Classe permettant la gestion des ComboBox et ListBox
    /// </summary>
    /// <remarks>Si vous voulez un cboItem avec des données Affichage --> Valeur, utilisez la classe cboValeur</remarks>
    public class cboItem
    {
        /// <summary>
        /// Libellé du ComboBox et/ou ListBox
        /// </summary>
        private string _strAffichage;
        /// <summary>
        /// Valeur de la ligne
        /// </summary>
        private object _strValeur;


        /// <summary>
        /// Colonne de la Datasource qui contient les libellés à afficher dans la liste
        /// </summary>
        public const String DisplayMember = "Affichage";

        /// <summary>
        /// Colonne de la Datasource qui contient les valeurs à transmettre à la Tabledest
        /// </summary>
        public const String ValueMember = "Valeur";

        /// <summary>
        /// Libellé du ComboBox et/ou ListBox
        /// </summary>
        [Bindable(true, BindingDirection.TwoWay)]
        public string Affichage
        {
            get { return _strAffichage; }
            set { _strAffichage = value;}
        }

        /// <summary>
        /// Valeur de la ligne
        /// </summary>
        [Bindable(true, BindingDirection.TwoWay)]
        public object Valeur
        {
            get { return _strValeur; }
            set { _strValeur = value;}
        }

        /// <summary>
        /// Constructeur et renseigne les 2 propriétés Affichage et Valeur
        /// </summary>
        /// <param name="sAffichage">Libellé dans un comboBox ou listBox </param>
        /// <param name="sValeur">Valeur du libellé</param>
        public cboItem(string sAffichage, object sValeur)
        {
            // Sets both values through the properties. DisplayMember and ValueMember name these
            // two properties, so renaming either property breaks any binding that uses the
            // constants.
            this.Affichage = sAffichage;
            this.Valeur = sValeur;
        }

        /// <summary>
        /// Redéfinit la méthode ToString affichera le libellé comme valeur affichée
        /// </summary>
        /// <returns>libellé affiché</returns>
        public override string ToString()
        {
            // List controls with no DisplayMember show this text, so the label is also what
            // appears when Affichage is left null.
            return Affichage;
        }
    }  
}
