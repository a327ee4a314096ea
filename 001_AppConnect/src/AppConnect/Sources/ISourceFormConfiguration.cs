using System.Windows.Forms;

namespace AppConnect.Sources
{
	// Token: 0x02000018 RID: 24
	public interface ISourceFormConfiguration
	{
		// Token: 0x17000005 RID: 5
		// (get) Token: 0x06000075 RID: 117
		string Configuration { get; set; }

		// Token: 0x17000006 RID: 6
		// (get) Token: 0x06000076 RID: 118
		// (set) Token: 0x06000077 RID: 119
		string Libelle { get; set; }

		// Token: 0x17000007 RID: 7
		// (get) Token: 0x06000078 RID: 120
		// (set) Token: 0x06000079 RID: 121
		string Titre { get; set; }

		// Token: 0x0600007A RID: 122
		void Configurer();

		// Token: 0x0600007B RID: 123
		void Charger(string p_string);
	}
}
