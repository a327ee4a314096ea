using AppConnect.Classes;

namespace AppConnect.Interfaces
{
	// Token: 0x02000010 RID: 16
	internal interface IXML_Configuration
	{
		// Token: 0x0600005A RID: 90
		string getConfiguration();

		// Token: 0x0600005B RID: 91
		void setConfiguration(string p_XML, claBagDPC p_oBag);
	}
}
