/*
 * Enumerates history kinds: Tache through Calendrier take implicit values 0 to 7, and each carries
 * a Description text through System.ComponentModel plus two ObvaLio attributes; Inconnu is -1 and
 * IP_Log is 8, and neither has attributes.
 */
namespace AppConnect.Historiques
{
	public enum eTypeHistorique
	{
		[ObvaLio.Attribut_Source_Localisation("2")]
		[ObvaLio.Attribut_Localisation("_#0010")]
		[System.ComponentModel.Description("Tâches")]
		Tache,
		[System.ComponentModel.Description("Informations process")]
		[ObvaLio.Attribut_Localisation("_#0012")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Information_Process,
		[ObvaLio.Attribut_Source_Localisation("2")]
		[ObvaLio.Attribut_Localisation("_#0011")]
		[System.ComponentModel.Description("Entités")]
		Entite,
		[System.ComponentModel.Description("Données de références")]
		[ObvaLio.Attribut_Localisation("_#0013")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Donnee_Reference,
		[ObvaLio.Attribut_Localisation("_#0015")]
		[System.ComponentModel.Description("Données de techniques")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Donnee_Technique,
		[ObvaLio.Attribut_Source_Localisation("2")]
		[ObvaLio.Attribut_Localisation("_#0014")]
		[System.ComponentModel.Description("Liens")]
		Lien,
		[System.ComponentModel.Description("Gammes de fabrication")]
		[ObvaLio.Attribut_Localisation("_#0000")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Gamme,
		[ObvaLio.Attribut_Localisation("_#0000")]
		[System.ComponentModel.Description("Calendriers")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Calendrier,
		// Not listed by the history viewer.
		Inconnu = -1,
		/// <summary>
		/// Set explicitly to 8, one past Calendrier's implicit 7, so it shares no value with an
		/// attributed member; looking up its Description finds none.
		/// </summary>
		IP_Log = 8
	}
}
