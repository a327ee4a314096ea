/*
 * Declares three settable strings, Configuration, Libelle and Titre, plus Configurer and Charger
 * taking a string.
 */
using System.Windows.Forms;

namespace AppConnect.Sources
{
	public interface ISourceFormConfiguration
	{
		string Configuration { get; set; }

		string Libelle { get; set; }

		string Titre { get; set; }

		void Configurer();

		void Charger(string p_string);
	}
}
