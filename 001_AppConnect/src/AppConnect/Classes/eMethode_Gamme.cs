namespace AppConnect.Classes
{
	// Token: 0x0200001C RID: 28
	public enum eMethode_Gamme
	{
		// Token: 0x04000131 RID: 305
		Standard,
		// Token: 0x04000132 RID: 306
		Desactivation_Phase,
		// Token: 0x04000133 RID: 307
		Formule
	}
}
