/*
 * Declares eCleCriteresRapides, the set of quick-criterion keys for tasks, in which each member
 * carries its whole setup as attributes and no logic of its own. The attributes give a display
 * text and localisation key, the criterion kind, an icon name, typed-dataset table and column
 * names, a filter template with %1-style placeholders, a colour source, a planning type and a
 * category. Code that reads these attributes gets a member's settings from them, so editing an
 * attribute argument changes every place that attribute is read. The members form groups: same-as
 * criteria (1 and 10–44), separators (45 and 111), alert filters (103–110) and permanent lists
 * (112–116).
 */
namespace ObvaLio
{

	#pragma warning disable 1591

	/// <summary>
	/// Member values are explicit and sparse: 1, 10–45 and 103–116. Nothing from 2 to 9 or from 46
	/// to 102 is a defined key, so casting an int in those ranges gives an unnamed value. When
	/// adding a member, give it a number no other member uses, because two members with the same
	/// value cannot be told apart once they are stored as numbers.
	/// </summary>
	[System.Reflection.Obfuscation(Exclude = true)]
	public enum eCleCriteresRapides
	{
        /// <summary>
        /// Value 1 and the only member of kind Special. Its dataset, source and filter are all null
        /// or empty, so its only selection setting is the Meme_gamme special type. Its colour is
        /// the fixed COULEUR_MEME_GAMME instead of a colour looked up in data. Among the same-as
        /// entries it is the only one with planning type Service_Projet.
        /// </summary>
        [System.ComponentModel.Description("Même gamme (ensemble de tâches liées)")]
        [Attribut_Localisation("_#0970")]
        [Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Special)]
        [Attribut_Image("")]
        [Attribut_Data_Select(null, null, null, null, null, null)]
        [Attribut_GestionConfig(null)]
        [Attribut_NumeroDataSelect(-1)]
        [Attribut_Source(null)]
        [Attribut_Recherche("")]
        [Attribut_Special(eTypeSpecial.Meme_gamme)]
        [Attribut_ListeSelection(true)]
        [Attribut_CouleurPermanente(eCouleurs.COULEUR_MEME_GAMME)]
        [Attribut_TypePlanning(eTypePlanning.Service_Projet)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Meme_Gamme = 1,

        /// <summary>
        /// First of ten entity slots, Entite1 to Entite10, where slot n has value 9 + n. The slots
        /// share every attribute except two, which both equal n: the NumeroDataSelect number and
        /// the column suffix in the filter. For example, Entite4 = 13 carries NumeroDataSelect 4
        /// and the filter COD_ENTITE_4 = '%1'. The filter needs one value, while the colour lookup
        /// needs two: %1 for COD_ENTITE and %2 for NUM_ENTITE.
        /// </summary>
        [System.ComponentModel.Description("Même %1")]
        [Attribut_Localisation("_#0971")]
        [Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(1)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_1 = '%1'")]
        [Attribut_ListeSelection(true)]
        [Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
        [Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Same)]
        Entite1 = 10,

		/// <summary>
		/// Slot 2: value 11, NumeroDataSelect 2, filter on COD_ENTITE_2. Nothing here ties these
		/// three numbers together except this hand-written pattern. When adding or editing a slot,
		/// change the enum value, the NumeroDataSelect argument and the column suffix together.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(2)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_2 = '%1'")]
		[Attribut_ListeSelection(true)]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
		[Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		[Attribut_Categorie((int) eCategorieCritereRapide.Same)]
		Entite2 = 11,

		/// <summary>
		/// Slot 3 (value 12). Its dataset selection names CONFIG_ENTITE, LABEL_ENTITE, COD_ENTITE
		/// and TACHE from dsTache1, with null as the last name. Every entity slot uses these same
		/// five arguments, so only NumeroDataSelect and the filter column tell the slots apart.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(3)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_3 = '%1'")]
		[Attribut_ListeSelection(true)]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
		[Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		[Attribut_Categorie((int) eCategorieCritereRapide.Same)]
		Entite3 = 12,

		/// <summary>
		/// Slot 4 (value 13), filter COD_ENTITE_4 = '%1'. The display text "Même %1" and the
		/// localisation key _#0971 are shared by every entity and element slot, so their labels
		/// differ only once %1 has been filled in.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(4)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_4 = '%1'")]
		[Attribut_ListeSelection(true)]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
		[Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		[Attribut_Categorie((int) eCategorieCritereRapide.Same)]
		Entite4 = 13,

		/// <summary>
		/// Slot 5 (value 14). Every entity slot uses claAppGestionConfigEntite for configuration
		/// management and has the Donnee_Reference_Entite special type. Every entity slot is also
		/// marked ListeSelection(true), which the element-technique slots below do not carry.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(5)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_5 = '%1'")]
		[Attribut_ListeSelection(true)]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
		[Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		[Attribut_Categorie((int) eCategorieCritereRapide.Same)]
		Entite5 = 14,

		/// <summary>
		/// Slot 6 (value 15). Every slot's Source is get_COD_ENTITE, so anything that reads only
		/// Source sees all ten slots as the same. Only NumeroDataSelect and the filter column carry
		/// the slot.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(6)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_6 = '%1'")]
		[Attribut_ListeSelection(true)]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
		[Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		[Attribut_Categorie((int) eCategorieCritereRapide.Same)]
		Entite6 = 15,

		/// <summary>
		/// Slot 7 (value 16), filter COD_ENTITE_7 = '%1'. The icon Box_Green2_16 and the planning
		/// type Service_Service are the same for all ten entity slots.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(7)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_7 = '%1'")]
		[Attribut_ListeSelection(true)]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
		[Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		[Attribut_Categorie((int) eCategorieCritereRapide.Same)]
		Entite7 = 16,

		/// <summary>
		/// Slot 8 (value 17). The colour lookup reads table ENTITE from dsEntite0, while selection
		/// uses dsTache1. Editing one dataset reference therefore leaves the other unchanged.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(8)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_8 = '%1'")]
		[Attribut_ListeSelection(true)]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
		[Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		[Attribut_Categorie((int) eCategorieCritereRapide.Same)]
		Entite8 = 17,

		/// <summary>
		/// Slot 9 (value 18): NumeroDataSelect 9 and column COD_ENTITE_9. To go from value to slot,
		/// subtract 9: 18 − 9 = 9.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(9)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_9 = '%1'")]
		[Attribut_ListeSelection(true)]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
		[Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		[Attribut_Categorie((int) eCategorieCritereRapide.Same)]
		Entite9 = 18,

		/// <summary>
		/// Last entity slot: value 19, NumeroDataSelect 10, column COD_ENTITE_10. Value 20 already
		/// belongs to Donnee_Reference_Tache, so an eleventh entity slot cannot take the next
		/// number without renumbering.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsTache1), "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigEntite))]
		[Attribut_NumeroDataSelect(10)]
		[Attribut_Source("get_COD_ENTITE")]
		[Attribut_Recherche("COD_ENTITE_10 = '%1'")]
		[Attribut_ListeSelection(true)]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Entite)]
		[Attribut_Data_Couleur(typeof(dsEntite0), "ENTITE", "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Entite10 = 19,

		/// <summary>
		/// Configuration entry for task reference data, value 20. Unlike the slots around it, it
		/// has NumeroDataSelect -1, an empty Source and an empty filter, so it names no per-slot
		/// column. It reuses the element-technique dataset names, including the sixth name
		/// TACHE_TACHE_ELEMENT_TECHNIQUE, under claAppGestionConfigTache. Its colour comes from
		/// DONNEE_REFERENCE, matched by COD_DONNEE_REF alone.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#000")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigTache))]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source("")]
		[Attribut_Recherche("")]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Tache)]
		[Attribut_Data_Couleur(typeof(dsDonneesReference), "DONNEE_REFERENCE", "COD_DONNEE_REF = '%1'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Same)]
        Donnee_Reference_Tache = 20,

		/// <summary>
		/// Value 21, display text "Informations Process". It selects from DONNEE_REF in
		/// dsDonneesReference using LIB_DONNEE_REF and COD_DONNEE_REF, and passes empty strings
		/// instead of null for the last two names. Its colour comes from DONNEE_REFERENCE in the
		/// same dataset, matched by one %1 code. Like Donnee_Reference_Tache, it has no slot
		/// number, source or filter and is an Industrie entry.
		/// </summary>
		[System.ComponentModel.Description("Informations Process")]
		[Attribut_Localisation("_#1460")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Green2_16")]
		[Attribut_Data_Select(typeof(dsDonneesReference), "DONNEE_REF", "LIB_DONNEE_REF", "COD_DONNEE_REF", "", "")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigInformationProcess))]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source("")]
		[Attribut_Recherche("")]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_IP)]
		[Attribut_Data_Couleur(typeof(dsDonneesReference), "DONNEE_REFERENCE", "COD_DONNEE_REF = '%1'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Same)]
        Donnee_Reference_IP = 21,

		/// <summary>
		/// First of twenty element-technique slots, values 22 to 41, where slot n has value 21 + n.
		/// Unlike the entity slots, every filter uses the single column COD_ELEMENT_TECHNIQUE and
		/// writes n as an unquoted number in NUM_ELEMENT_TECHNIQUE = n. For example,
		/// Element_technique7 = 28 filters on NUM_ELEMENT_TECHNIQUE = 7 and has NumeroDataSelect 7.
		/// These slots add TestElementTechniqueExiste(true), are not marked ListeSelection, and are
		/// Industrie entries.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(1)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 1")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique1 = 22,

		/// <summary>
		/// Slot 2 (value 23). The filter number and NumeroDataSelect must both be 2. The colour
		/// expression differs: it leaves NUM_ELEMENT_TECHNIQUE as the quoted placeholder '%2', so
		/// there the number is filled in rather than written into the text.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(2)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 2")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique2 = 23,

		/// <summary>
		/// Slot 3 (value 24). Every element slot is managed through
		/// claAppGestionConfigElementTechnique. Donnee_Reference_Tache uses the same dataset names
		/// but a different manager, claAppGestionConfigTache.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(3)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 3")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique3 = 24,

		/// <summary>
		/// Slot 4 (value 25), NUM_ELEMENT_TECHNIQUE = 4. In the shown attributes, the icon
		/// Box_Orange16 is what separates element slots from the green entity slots.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(4)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 4")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique4 = 25,

		/// <summary>
		/// Slot 5 (value 26). Source is get_COD_ELEMENT_TECHNIQUE for all twenty slots, so the
		/// source alone does not identify the slot.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(5)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 5")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique5 = 26,

		/// <summary>
		/// Slot 6 (value 27), filter COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 6,
		/// NumeroDataSelect 6.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(6)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 6")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique6 = 27,

		/// <summary>
		/// Slot 7 (value 28). The colour lookup reads ELEMENT_TECHNIQUE from dsElementTechnique0, a
		/// different dataset from the dsTache1 tables used for selection.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(7)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 7")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique7 = 28,

		/// <summary>
		/// Slot 8 (value 29), NumeroDataSelect 8 and NUM_ELEMENT_TECHNIQUE = 8.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(8)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 8")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique8 = 29,

		/// <summary>
		/// Slot 9 (value 30), NUM_ELEMENT_TECHNIQUE = 9. To go from value to slot, subtract 21: 30
		/// − 21 = 9.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(9)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 9")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique9 = 30,

		/// <summary>
		/// Slot 10 (value 31). The element slots continue past ten, whereas the entity slots stop
		/// at Entite10.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(10)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 10")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique10 = 31,

		/// <summary>
		/// Slot 11 (value 32), with NUM_ELEMENT_TECHNIQUE = 11 and NumeroDataSelect 11.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(11)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 11")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique11 = 32,

		/// <summary>
		/// Slot 12 (value 33), filter number 12.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(12)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 12")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique12 = 33,

		/// <summary>
		/// Slot 13 (value 34), filter number 13.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(13)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 13")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique13 = 34,

		/// <summary>
		/// Slot 14 (value 35), filter number 14.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(14)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 14")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique14 = 35,

		/// <summary>
		/// Slot 15 (value 36), NumeroDataSelect 15.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(15)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 15")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique15 = 36,

		/// <summary>
		/// Slot 16 (value 37), filter number 16.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(16)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 16")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique16 = 37,

		/// <summary>
		/// Slot 17 (value 38), filter number 17.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(17)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 17")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique17 = 38,

		/// <summary>
		/// Slot 18 (value 39), filter number 18.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(18)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 18")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique18 = 39,

		/// <summary>
		/// Slot 19 (value 40), filter number 19.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(19)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 19")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique19 = 40,

		/// <summary>
		/// Last element slot: value 41, NUM_ELEMENT_TECHNIQUE = 20. Value 42 belongs to
		/// Meme_operation, so a twenty-first slot would need a free number elsewhere or a
		/// renumbering.
		/// </summary>
		[System.ComponentModel.Description("Même %1")]
		[Attribut_Localisation("_#0971")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Orange16")]
        [Attribut_Data_Select(typeof(dsTache1), "CONFIG_ELEMENT_TECHNIQUE", "LABEL_ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE", "TACHE_ELEMENT_TECHNIQUE", "TACHE_TACHE_ELEMENT_TECHNIQUE")]
		[Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique))]
		[Attribut_NumeroDataSelect(20)]
		[Attribut_Source("get_COD_ELEMENT_TECHNIQUE")]
		[Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 20")]
		[Attribut_Data_Couleur(typeof(dsElementTechnique0), "ELEMENT_TECHNIQUE", "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_TestElementTechniqueExiste(true)]
        [Attribut_Categorie((int) eCategorieCritereRapide.Same)]
        Element_technique20 = 41,

		/// <summary>
		/// Value 42, of kind Existance rather than Configuration. Its Source is COD_ACTIVITE,
		/// without the get_ prefix the slots use. Both the filter and the colour lookup match
		/// COD_ACTIVITE = '%1' against ACTIVITE in dsActivite0. It has no configuration manager
		/// (null) and NumeroDataSelect -1.
		/// </summary>
		[System.ComponentModel.Description("Même opération")]
		[Attribut_Localisation("_#0972")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Existance)]
		[Attribut_Image("Box_Yellow16")]
		[Attribut_Data_Select(typeof(dsActivite0), "ACTIVITE", null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source("COD_ACTIVITE")]
		[Attribut_Recherche("COD_ACTIVITE = '%1'")]
		[Attribut_Data_Couleur(typeof(dsActivite0), "ACTIVITE", "COD_ACTIVITE = '%1'")]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Same)]
        Meme_operation = 42,

		/// <summary>
		/// Value 43, a Configuration entry over RESSOURCE in dsRessource0. It is managed by
		/// claAppGestionConfigRessource and has the special type Donnee_Reference_Ressource. Its
		/// filter and colour lookup both match a single code, COD_RESSOURCE = '%1'.
		/// </summary>
		[System.ComponentModel.Description("Même ressource")]
		[Attribut_Localisation("_#0974")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Configuration)]
		[Attribut_Image("Box_Blue2_16")]
		[Attribut_Data_Select(typeof(dsRessource0), "RESSOURCE", null, null, null, null)]
		[Attribut_GestionConfig(typeof(claAppGestionConfigRessource))]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source("COD_RESSOURCE")]
		[Attribut_Recherche("COD_RESSOURCE = '%1'")]
		[Attribut_Special(eTypeSpecial.Donnee_Reference_Ressource)]
        [Attribut_Data_Couleur(typeof(dsRessource0), "RESSOURCE", "COD_RESSOURCE = '%1'")]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Same)]
        Meme_ressource = 43,

		/// <summary>
		/// Value 44. The filter takes three placeholders: %1 is the resource code, %2 is compared
		/// with &gt;= against DATE_DEBUT_TACHE inside quotes, and %3 stands unquoted after
		/// FLAG_TACHE_A_PLANIFIER. Because %3 is unquoted, whatever replaces it must be usable as a
		/// bare value. Its category is the literal 2, not a named eCategorieCritereRapide member.
		/// It sets no special type and no configuration manager.
		/// </summary>
		[System.ComponentModel.Description("Même ressource après la tâche courante")]
		[Attribut_Localisation("_#0975")]
		[Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Existance)]
		[Attribut_Image("Box_Blue2_16")]
		[Attribut_Data_Select(typeof(dsRessource0), "RESSOURCE", null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source("COD_RESSOURCE")]
		[Attribut_Recherche("COD_RESSOURCE = '%1' AND DATE_DEBUT_TACHE >= '%2' AND FLAG_TACHE_A_PLANIFIER = %3")]
        [Attribut_ListeSelection(true)]
        [Attribut_Data_Couleur(typeof(dsRessource0), "RESSOURCE", "COD_RESSOURCE = '%1'")]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie(2)]
        Meme_ressourceaprestache = 44,

		/// <summary>
		/// Value 45, a separator entry: kind Separateur, an empty localisation key, and no filter,
		/// dataset or source. It also has no Attribut_Source_Localisation and no
		/// Attribut_Categorie. Code that reads either of those attributes on every member will find
		/// neither one on the separators.
		/// </summary>
		[System.ComponentModel.Description("Séparateur1")]
		[Attribut_Localisation("")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Separateur)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		Separateur1 = 45,

		/// <summary>
		/// Value 103, the first of the alert filters 103–110. Every alert filter ends with the same
		/// three conditions: FLAG_ACTIVE = 1 and both acknowledgement flags at 0. They differ only
		/// in their NUM_ALERTE test, and this one uses NUM_ALERTE &gt; 0, so any task matched by
		/// 104–110 also matches here. It is the only alert entry with a fixed colour; the others
		/// take theirs from a key in eCleSysRegistre_Alertes.
		/// </summary>
		[System.ComponentModel.Description("Les tâches en alerte : toutes les alertes")]
		[Attribut_Localisation("_#1300")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Alerte)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("NUM_ALERTE > 0 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0")]
        [Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Alert)]
        TachesAlerte = 103,

		/// <summary>
		/// Value 104, matching NUM_ALERTE = 120 exactly. Its colour comes from the key
		/// Couleur_Alerte_Trop_Tard under Configuration_General and Alertes. It is a Service_Projet
		/// entry.
		/// </summary>
		[System.ComponentModel.Description("Les tâches en alerte : en retard")]
		[Attribut_Localisation("_#1301")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Alerte)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("NUM_ALERTE = 120 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0")]
        [Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tard)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Projet)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Alert)]
        TachesRetard = 104,

		/// <summary>
		/// Value 105, NUM_ALERTE = 110. Alert number 110 is also in the IN list of
		/// TachesAlerteFonctionnelle, so a task with alert 110 is matched by both of those filters
		/// as well as by TachesAlerte.
		/// </summary>
		[System.ComponentModel.Description("Les tâches en alerte : risque de retard")]
		[Attribut_Localisation("_#1302")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Alerte)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("NUM_ALERTE = 110 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0")]
        [Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Risque_Trop_Tard)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Projet)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Alert)]
        TachesRisqueRetard = 105,

		/// <summary>
		/// Value 106, NUM_ALERTE = 130, coloured by the key Couleur_Alerte_Marqueur. It is a
		/// Service_Service entry.
		/// </summary>
		[System.ComponentModel.Description("Les tâches en alerte : retard sur réception d'élément")]
		[Attribut_Localisation("_#1303")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Alerte)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("NUM_ALERTE = 130 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0")]
        [Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Marqueur)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Alert)]
        TachesAlerteMarqueur = 106,

		/// <summary>
		/// Value 107, NUM_ALERTE = 151. The next member, TachesAlerteUtilisateur, tests 150, so the
		/// two filters differ by one in the alert number; keep them apart when editing.
		/// </summary>
		[System.ComponentModel.Description("Les tâches en alerte : alertes manuelles")]
		[Attribut_Localisation("_#1304")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Alerte)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("NUM_ALERTE = 151 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0")]
        [Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Alert)]
        TachesAlerteManuelle = 107,

		/// <summary>
		/// Value 108, NUM_ALERTE = 150, colour key Couleur_Alerte_Utilisateur, a Service_Projet
		/// entry.
		/// </summary>
		[System.ComponentModel.Description("Les tâches en alerte : alertes utilisateurs")]
		[Attribut_Localisation("_#1305")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Alerte)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("NUM_ALERTE = 150 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0")]
        [Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Utilisateur)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Projet)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Alert)]
        TachesAlerteUtilisateur = 108,

		/// <summary>
		/// Value 109. The filter uses IN over five numbers: 140, 170, 171, 161 and 180. Adding an
		/// alert number to this group means editing that list; the order inside IN does not change
		/// the result. Its colour comes from Couleur_Erreur_Erreur.
		/// </summary>
		[System.ComponentModel.Description("Les tâches en alerte : erreurs d'incohérence")]
		[Attribut_Localisation("_#1306")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Alerte)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("NUM_ALERTE IN(140,170,171,161,180) AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0")]
        [Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Erreur)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Projet)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Alert)]
        TachesAlerteCycle = 109,

		/// <summary>
		/// Value 110. Its IN list holds 100, 101, 102, 110, 111 and 112, and it shares 110 with
		/// TachesRisqueRetard. Its own enum value is also 110, but nothing here ties the member
		/// value to the alert numbers in its filter.
		/// </summary>
		[System.ComponentModel.Description("Les tâches en alerte : notifications d'incohérence probable")]
		[Attribut_Localisation("_#1307")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Alerte)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("NUM_ALERTE IN (100,101,102,110,111,112) AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0")]
        [Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Notification)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Projet)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Alert)]
        TachesAlerteFonctionnelle = 110,

		/// <summary>
		/// Value 111, a second separator with the same attributes as Separateur1, including the
		/// Description text "Séparateur1". The description therefore cannot tell the two separators
		/// apart; only the member name and value do.
		/// </summary>
		[System.ComponentModel.Description("Séparateur1")]
		[Attribut_Localisation("")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Separateur)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("")]
		[Attribut_TypePlanning(eTypePlanning.Service_Service)]
		Separateur2 = 111,

		/// <summary>
		/// Value 112, the first Permanent entry. It has no dataset, source or filter, and its only
		/// selection setting is the Dernier_Import special type. Like the other permanent lists, it
		/// has a fixed colour and ClickBoutonsPossible(true).
		/// </summary>
		[System.ComponentModel.Description("Les tâches du dernier import")]
		[Attribut_Localisation("_#0977")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Permanent)]
		[Attribut_Image("fichier_importer16")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("")]
		[Attribut_Special(eTypeSpecial.Dernier_Import)]
        [Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Same)]
        TachesDernierImport = 112,

		/// <summary>
		/// Value 113, built the same way as TachesDernierImport but with the special type Recherche
		/// and the icon edit_rechercher16. Its filter is empty, so what it selects is not written
		/// in this enum.
		/// </summary>
		[System.ComponentModel.Description("Les tâches de la recherche courante")]
		[Attribut_Localisation("_#0976")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Permanent)]
		[Attribut_Image("edit_rechercher16")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("")]
		[Attribut_Special(eTypeSpecial.Recherche)]
        [Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Same)]
        TachesRechercheCourante = 113,

        /// <summary>
        /// Value 114. It is the only permanent entry with a written filter, SUP_A_CONTROLER = 1,
        /// applied to TACHE in dsTache1. It is also the only permanent entry with planning type
        /// Industrie.
        /// </summary>
        [System.ComponentModel.Description("Tâche à controler suite à modification de paramètres techniques")]
        [Attribut_Localisation("_#0978")]
        [Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Permanent)]
        [Attribut_Image("fichier_apercu16")]
        [Attribut_Data_Select(typeof(dsTache1), "TACHE", null, null, null, null)]
        [Attribut_GestionConfig(null)]
        [Attribut_NumeroDataSelect(-1)]
        [Attribut_Source(null)]
        [Attribut_Recherche("SUP_A_CONTROLER = 1")]
        [Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Industrie)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Same)]
        TachesAControler = 114,

        /// <summary>
        /// Value 115. It has no special type and an empty filter. Its fixed colour,
        /// COULEUR_TOUTES_TACHES, is used by no other member of this enum.
        /// </summary>
        [System.ComponentModel.Description("Toutes les tâches")]
		[Attribut_Localisation("_#0983")]
		[Attribut_Source_Localisation("1")]
		[Attribut_CriteresRapides(eTypesCriteresRapides.Permanent)]
		[Attribut_Image("")]
		[Attribut_Data_Select(null, null, null, null, null, null)]
		[Attribut_GestionConfig(null)]
		[Attribut_NumeroDataSelect(-1)]
		[Attribut_Source(null)]
		[Attribut_Recherche("")]
        [Attribut_CouleurPermanente(eCouleurs.COULEUR_TOUTES_TACHES)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Same)]
        ToutesTaches = 115,

        /// <summary>
        /// Value 116, the last member. Its kind is Permanent but its category is Alert, making it
        /// the only permanent entry outside the Same category. It uses the special type
        /// Liste_Speciale and shares the icon edit_rechercher16 with TachesRechercheCourante.
        /// </summary>
        [System.ComponentModel.Description("Les tâches de la liste spéciale")]
        [Attribut_Localisation("_#1582")]
        [Attribut_Source_Localisation("1")]
        [Attribut_CriteresRapides(eTypesCriteresRapides.Permanent)]
        [Attribut_Image("edit_rechercher16")]
        [Attribut_Data_Select(null, null, null, null, null, null)]
        [Attribut_GestionConfig(null)]
        [Attribut_NumeroDataSelect(-1)]
        [Attribut_Source(null)]
        [Attribut_Recherche("")]
        [Attribut_Special(eTypeSpecial.Liste_Speciale)]
        [Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE)]
        [Attribut_ClickBoutonsPossible(true)]
        [Attribut_TypePlanning(eTypePlanning.Service_Service)]
        [Attribut_Categorie((int)eCategorieCritereRapide.Alert)]
        TachesListeSpeciales = 116,
    }

	#pragma warning restore 1591
}
