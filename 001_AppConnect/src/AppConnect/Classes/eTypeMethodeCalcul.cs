namespace AppConnect.Classes
{
	// Token: 0x02000021 RID: 33
	public enum eTypeMethodeCalcul
	{
		// Token: 0x0400013F RID: 319
		Inconnu = -1,
		// Token: 0x04000140 RID: 320
		Globale,
		// Token: 0x04000141 RID: 321
		Configuration_Traitement,
		// Token: 0x04000142 RID: 322
		Source_Traitement,
		// Token: 0x04000143 RID: 323
		Row_Function,
		// Token: 0x04000144 RID: 324
		Gamme,
		// Token: 0x04000145 RID: 325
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
