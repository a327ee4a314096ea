using AppConnect.Classes;

namespace AppConnect.Interfaces
{
	// Token: 0x02000003 RID: 3
	internal interface IConfiguration
	{
		// Token: 0x06000005 RID: 5
		bool Charger(string p_strConfig);
	}
}
