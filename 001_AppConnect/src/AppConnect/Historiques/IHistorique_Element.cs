using System;
using System.Collections.Generic;
using System.Data;
using AppConnect.Classes;

namespace AppConnect.Historiques
{
	// Token: 0x02000011 RID: 17
	public interface IHistorique_Element
	{
		// Token: 0x06000048 RID: 72
		object[] Cle();

		// Token: 0x1700000E RID: 14
		// (get) Token: 0x06000049 RID: 73
		// (set) Token: 0x0600004A RID: 74
		eTypeDerniereAction Derniere_Action { get; set; }

		// Token: 0x1700000F RID: 15
		// (get) Token: 0x0600004B RID: 75
		// (set) Token: 0x0600004C RID: 76
		DateTime Date_Action { get; set; }

		// Token: 0x17000010 RID: 16
		// (get) Token: 0x0600004D RID: 77
		// (set) Token: 0x0600004E RID: 78
		DataRow ItemRow { get; set; }

		// Token: 0x17000011 RID: 17
		// (get) Token: 0x0600004F RID: 79
		// (set) Token: 0x06000050 RID: 80
		DataRow ItemRowReference { get; set; }

		// Token: 0x17000012 RID: 18
		// (get) Token: 0x06000051 RID: 81
		// (set) Token: 0x06000052 RID: 82
		bool Forcer { get; set; }

		// Token: 0x17000013 RID: 19
		// (get) Token: 0x06000053 RID: 83
		// (set) Token: 0x06000054 RID: 84
		Dictionary<string, short> Options { get; set; }

	}
}
