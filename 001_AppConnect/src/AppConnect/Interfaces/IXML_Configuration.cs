/*
 * Declares reading a configuration string and setting one from XML together with a claBagDPC.
 */
using AppConnect.Classes;

namespace AppConnect.Interfaces
{
	internal interface IXML_Configuration
	{
		string getConfiguration();

		void setConfiguration(string p_XML, claBagDPC p_oBag);
	}
}
