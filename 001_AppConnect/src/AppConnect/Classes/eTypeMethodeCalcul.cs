namespace AppConnect.Classes
{
	public enum eTypeMethodeCalcul
	{
		Inconnu = -1,
		Globale,
		Configuration_Traitement,
		Source_Traitement,
		Row_Function,
		Gamme,
		Lien,
		// The types WelvoMex's frm_Formule and frm_ErreursMethodesCalculs test; CompilateurDPC gives none of them.
		etmNULL,
		etmValeur,
		etmSubstitution,
		etmActivation,
		etmFormat,
		etmColor,
		etmCalculSpecifiqueV6,
		eTestSurMesure,
		eConditions,
		eCalcVariable,
		eCalcQtesEtVal,
		eCalcStocks
	}
}
