/*
 * Pairs a display string with any value object so that both can be held as one item in a list
 * control. The two constants give the property names a control's DisplayMember and ValueMember can
 * point at, and ToString supplies the shown text wherever a control falls back to it.
 */
using System;
using System.ComponentModel;

namespace WelvoMex
{
    /// <summary>
    /// Classe générique utilisée pour créer une Combobox.
    /// Il suffit de remplir les propriétés DisplayMember et ValueMember
    /// </summary>
    public class cboItem
    {
        /// <summary>
        /// Each constant equals the name of the property below it, so assigning it to a control
        /// binds that control to that property.
        /// </summary>
        public const string DisplayMember = "Affichage";
        public const string ValueMember = "Valeur";
        public cboItem(string sAffichage, Object sValeur)
        {
            Affichage = sAffichage;
            Valeur = sValeur;
        }

        private string _Affichage;
        [Bindable(true, BindingDirection.TwoWay)]
        public string Affichage
        {
            get
            {
                return _Affichage;
            }
            set
            {
                _Affichage = value;
            }
        }

        private Object _Valeur;
        [Bindable(true, BindingDirection.TwoWay)]
        public Object Valeur
        {
            get
            {
                return _Valeur;
            }
            set
            {
                _Valeur = value;
            }
        }

        /// <summary>
        /// Returns Affichage, so an item shows its label wherever the list falls back on ToString;
        /// a null Affichage gives a null result.
        /// </summary>
        public override string ToString()
        {
            return this.Affichage;
        }
    }
}
