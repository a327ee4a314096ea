/*
 * Holds four decimal coefficients and a line identifier, and converts the coefficients to and from
 * one semicolon-separated string. ToString writes CMAX, LMAX, ETI and EUI in that order, and
 * FromString reads the same four positions back, so the two must change together. ID_LIGNE is left
 * out of the text form. The string constructor zeroes the coefficients, then calls FromString and
 * ignores its result.
 */
using Ionic.Zlib;
using System;
using System.ComponentModel;

namespace ObvaLio
{
    #region Entité COEFF_ORDO_V3

    /// <summary>
    /// Entité métier de COEFF_ORDO_V3.
    /// </summary>
    [DataObject(true)]
    public class COEFF_ORDO_V3
    {
        #region Déclarations
        [Bindable(true)]
        [Browsable(true)]
        private decimal _COEFF_CMAX;
        [Bindable(true)]
        [Browsable(true)]
        private decimal _COEFF_LMAX;
        [Bindable(true)]
        [Browsable(true)]
        private decimal _COEFF_ETI;
        [Bindable(true)]
        [Browsable(true)]
        private decimal _COEFF_EUI;
        [Bindable(true)]
        [Browsable(true)]
        private int _ID_LIGNE;
        #endregion
        #region Initialisation
        /// <summary>
        /// Constructeur sans arguments.
        /// </summary>
        public COEFF_ORDO_V3()
        {
            COEFF_CMAX = 0;
            COEFF_LMAX = 0;
            COEFF_ETI = 0;
            COEFF_EUI = 0;
        }
        #endregion
        #region Constructeurs supplémentaires
        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_strSource">string</param>
        public COEFF_ORDO_V3(object p_strSource)
        {
            COEFF_CMAX = 0;
            COEFF_LMAX = 0;
            COEFF_ETI = 0;
            COEFF_EUI = 0;
            // The result is discarded, so an unparsable source leaves zeros, or whatever fields
            // parsed before the failure.
            FromString(p_strSource);
        }
        #endregion
        #region Propriétés
        [Bindable(true)]
        public decimal COEFF_CMAX
        {
            get { return _COEFF_CMAX; }
            set { _COEFF_CMAX = value; }
        }
        [Bindable(true)]
        public decimal COEFF_LMAX
        {
            get { return _COEFF_LMAX; }
            set { _COEFF_LMAX = value; }
        }
        [Bindable(true)]
        public decimal COEFF_ETI
        {
            get { return _COEFF_ETI; }
            set { _COEFF_ETI = value; }
        }
        [Bindable(true)]
        public decimal COEFF_EUI
        {
            get { return _COEFF_EUI; }
            set { _COEFF_EUI = value; }
        }
        [Bindable(true)]
        public int ID_LIGNE
        {
            get { return _ID_LIGNE; }
            set { _ID_LIGNE = value; }
        }
        #endregion
        #region Autres membres
        /// <summary>
        /// Méthode de présentation de l'instance en cours.
        /// </summary>
        public override string ToString()
        {
            // Uses the current culture's decimal format, which decimal.Parse in FromString also
            // uses, so a round trip needs the same culture on both sides.
            return COEFF_CMAX.ToString() + ";" + COEFF_LMAX.ToString() + ";" + COEFF_ETI.ToString()+ ";" + COEFF_EUI.ToString();
        }
        /// <summary>
        /// Initialise une instance de classe à partir d'une chaîne de caractères.
        /// </summary>
        /// <param name="p_strSource">objet source</param>
        /// <returns>booléen indiquant la réussite ou non de l'opération</returns>
		public bool FromString(object p_strSource)
        {
            // A null source throws here, outside the try, so it is not reported as false; fields
            // past the fourth are ignored.
            string[] strResult = p_strSource.ToString().Split(';');
            if (strResult.Length == 0) return false;
            try
            {
                // Fields are assigned one by one, so a failure keeps earlier values: "1.5;2" sets
                // CMAX to 1.5 and LMAX to 2, then index 2 throws and false is returned.
                COEFF_CMAX = decimal.Parse(strResult[0]);
                COEFF_LMAX = decimal.Parse(strResult[1]);
                COEFF_ETI = decimal.Parse(strResult[2]);  
                COEFF_EUI= decimal.Parse(strResult[3]);
            }
            catch
            {
                return false;
            }
            return true;
        }

        #endregion
    }
    #endregion
}
