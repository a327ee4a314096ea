namespace AppConnect.Generique
{
	// Token: 0x02000040 RID: 64
	public enum Op
	{
		// Token: 0x04000236 RID: 566
		Equals,
		// Token: 0x04000237 RID: 567
		NotEquals,
		// Token: 0x04000238 RID: 568
		GreaterThan,
		// Token: 0x04000239 RID: 569
		LessThan,
		// Token: 0x0400023A RID: 570
		GreaterThanOrEqual,
		// Token: 0x0400023B RID: 571
		LessThanOrEqual,
		// Token: 0x0400023C RID: 572
		Contains,
		// Token: 0x0400023D RID: 573
		StartsWith,
		// Token: 0x0400023E RID: 574
		EndsWith,
		// Token: 0x0400023F RID: 575
		In,
		// Token: 0x04000240 RID: 576
		Like
	}
}
