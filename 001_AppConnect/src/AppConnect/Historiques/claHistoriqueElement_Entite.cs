/*
 * Renders one row of the entity history as the opening of an Entite tag, carrying its Code and a
 * TypeErreur value chosen from the row's last action and four caller flags.
 */
using System;
using CalreVo.Tools;
using CalreVo.Kernel;
using System.Xml.Serialization;

namespace AppConnect.Historiques
{
    public class claHistoriqueElement_Entite : claHistoriqueElement
    {
        #region Methode liées aux propriétes

        #endregion -- Methode liées aux propriétes

        #region Methode liées aux fonctions



        #endregion

        #region constructeurs

        public claHistoriqueElement_Entite()
        {
        }

        public claHistoriqueElement_Entite(claHisto_Entites p_Historique)
            : base(p_Historique)
        {
        }

        /// <summary>
        /// Unlike the link and task tags, the text is not closed: each branch ends with a space
        /// after TypeErreur and no "/&gt;". A Code of X with the first creation flag true gives `
        /// &lt;Entite Code = "X" TypeErreur="1" `.
        /// </summary>
        protected override string f_get_EnteteCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            string cs = string.Empty;

            cs = "   <Entite " + "Code = \"" + ItemRow["Code"].ToString() + "\"";

            // suppression

            if (((eTypeDerniereAction)Enum.ToObject(typeof(eTypeDerniereAction), ItemRow["TypeDerniereAction"]) & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression)
            {
                // Without the Suppression bit, the creation flags pick 1, 2 or 4 by the first one
                // that is true.
                if (p_blnCreationSansErreur)
                {
                    cs += " TypeErreur=\"1\" ";
                }
                else if (p_blnCreationSansWarning)
                {
                    cs += " TypeErreur=\"2\" ";
                }
                else
                {
                    cs += " TypeErreur=\"4\" ";
                }
            }
            else
            {
                // With the Suppression bit, the deletion flags pick 5, 6 or 8 in the same order.
                if (p_blnSuppressionSansErreur)
                {
                    cs += " TypeErreur=\"5\" ";
                }
                else if (p_blnSuppressionSansWarning)
                {
                    cs += " TypeErreur=\"6\" ";
                }
                else
                {
                    cs += " TypeErreur=\"8\" ";
                }
            }
            return cs;
        }

        #endregion -- claHistoriqueElement_Entite
    }
}
