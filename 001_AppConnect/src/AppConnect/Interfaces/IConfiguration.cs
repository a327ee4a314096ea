/*
 * Declares one method, Charger, which takes a configuration string and returns bool.
 */
using AppConnect.Classes;

namespace AppConnect.Interfaces
{
	internal interface IConfiguration
	{
		bool Charger(string p_strConfig);
	}
}
