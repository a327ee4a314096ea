// Token: 0x0200002F RID: 47
public enum eTypeAction
{
	// Token: 0x04000124 RID: 292
	Creation = 1,
	// Token: 0x04000125 RID: 293
	Modification,
	// Token: 0x04000126 RID: 294
	Suppression
}
