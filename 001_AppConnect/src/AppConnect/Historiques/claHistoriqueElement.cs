namespace AppConnect.Historiques
{
    public partial class claHistoriqueElement
    {
        /// <summary>
        /// Valeurs des champs clés de l'historique pour cet élément.
        /// </summary>
        public object[] Cle()
        {
            object[] objCles = new object[_Historique.ChampsCle.Length];
            for (int k = 0; k < _Historique.ChampsCle.Length; k++)
            {
                objCles[k] = _drItem[_Historique.ChampsCle[k]];
            }
            return objCles;
        }

        /// <summary>
        /// Entête d'une ligne CSV de l'élément, selon le résultat de son intégration ; chaque historique
        /// donne la sienne.
        /// </summary>
        protected virtual string f_get_EnteteCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            return string.Empty;
        }
    }
}
