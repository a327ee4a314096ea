/*
 * Defines the catalogue of quick criteria as an int enum in which each member carries its whole
 * definition as attributes. These attributes hold the display text and its localisation key, the
 * criterion kind and the planning type. They also hold the data set and names to select from, a
 * configuration class, a filter template with %1-style placeholders, and a source name. The rest
 * are a special kind, colour settings, a category and an image. Members come in runs: same range,
 * ten entity slots, reference-data entries, twenty technical-element slots, operation and resource
 * entries, separators, alert filters and permanent lists. The enum has no logic, so any reader
 * gets the attributes by reflection on the member's field.
 */
using Microsoft.VisualBasic;
using System.ComponentModel;
using System.Reflection;

namespace ObvaLio
{
    /// <summary>
    /// Backed by int, with an explicit value on every member, so reordering the members does not
    /// change their numbers. The values form three runs: 1, then 10 to 45, then 103 to 116. Nothing
    /// is defined between 2 and 9 or between 46 and 102, so casting one of those ints gives an
    /// unnamed value.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleCriteresRapides : int
    {
        /// <summary>
        /// Value 1. This is the only member of kind Special, and the only one outside the alert run
        /// with planning type Service_Projet. It has no data to select from: Data_Select is six
        /// nulls, Recherche is empty, Source is null and NumeroDataSelect is -1. So whatever it
        /// selects depends on its Special value Meme_gamme. Its colour is fixed through
        /// CouleurPermanente rather than looked up through Data_Couleur, and ListeSelection is
        /// true.
        /// </summary>
        [Description("Même gamme (ensemble de tâches liées)"),
                    Attribut_Localisation("_#0970"),
                    Attribut_Source_Localisation("1"),
                    Attribut_CriteresRapides(eTypesCriteresRapides.Special),
                    Attribut_TypePlanning(eTypePlanning.Service_Projet),
                    Attribut_Data_Select(null, null, null, null, null, null),
                    Attribut_GestionConfig(null),
                    Attribut_NumeroDataSelect(-1),
                    Attribut_Recherche(""),
                    Attribut_Source(null),
                    Attribut_Special(eTypeSpecial.Meme_gamme),
                    Attribut_CouleurPermanente(eCouleurs.COULEUR_MEME_GAMME),
                    Attribut_Categorie(0),
                    Attribut_Image(""),
                    Attribut_ListeSelection(true)]
        Meme_Gamme = 1,

        /// <summary>
        /// First of ten entity slots, Entite1 to Entite10 with values 10 to 19. The slots share
        /// every attribute except NumeroDataSelect and the column named in Recherche. Slot N
        /// carries NumeroDataSelect(N) and tests column COD_ENTITE_N. Here N is 1, so a code A
        /// filled into %1 gives COD_ENTITE_1 = 'A'. The colour filter on ENTITE has two quoted
        /// placeholders, %1 for COD_ENTITE and %2 for NUM_ENTITE.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE",
                             "LABEL_ENTITE",
                             "COD_ENTITE",
                             "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(1),
            Attribut_Recherche("COD_ENTITE_1 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite1 = 10,

        /// <summary>
        /// Entity slot 2: NumeroDataSelect(2) with filter column COD_ENTITE_2. The value 11 is 9
        /// plus the slot number, and this holds for all ten slots, up to Entite10 = 19. An eleventh
        /// slot could not take 20, because Donnee_Reference_Tache already holds that value.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE",
                             "LABEL_ENTITE",
                             "COD_ENTITE",
                             "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(2),
            Attribut_Recherche("COD_ENTITE_2 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite2 = 11,

        /// <summary>
        /// Entity slot 3, value 12. Every slot names the same source, get_COD_ENTITE, so the slot
        /// number reaches the filter only through NumeroDataSelect and the column in Recherche.
        /// Those two must stay in step; here they are 3 and COD_ENTITE_3.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE",
                             "LABEL_ENTITE",
                             "COD_ENTITE",
                             "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(3),
            Attribut_Recherche("COD_ENTITE_3 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite3 = 12,

        /// <summary>
        /// Entity slot 4, value 13, column COD_ENTITE_4. Data_Select names dsTache1 and then four
        /// names, with the last argument null. The technical-element slots fill that last position
        /// with TACHE_TACHE_ELEMENT_TECHNIQUE.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(4),
            Attribut_Recherche("COD_ENTITE_4 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite4 = 13,

        /// <summary>
        /// Entity slot 5, value 14, column COD_ENTITE_5. All ten entity slots use
        /// claAppGestionConfigEntite and carry Special Donnee_Reference_Entite. The twenty
        /// technical-element slots have no Special attribute at all.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(5),
            Attribut_Recherche("COD_ENTITE_5 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite5 = 14,
        /// <summary>
        /// Entity slot 6, value 15, NumeroDataSelect(6), column COD_ENTITE_6. Selection names
        /// dsTache1, but the colour lookup reads table ENTITE of dsEntite0. Selection and colouring
        /// therefore draw on different data sets.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(6),
            Attribut_Recherche("COD_ENTITE_6 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite6 = 15,

        /// <summary>
        /// Entity slot 7, value 16, column COD_ENTITE_7. A code B in %1 gives COD_ENTITE_7 = 'B'.
        /// The value sits inside single quotes, so the column is compared with it as text.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(7),
            Attribut_Recherche("COD_ENTITE_7 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite7 = 16,

        /// <summary>
        /// Entity slot 8, value 17, NumeroDataSelect(8), column COD_ENTITE_8. Kind Configuration,
        /// planning type Service_Service, image Box_Green2_16, Categorie 0 and ListeSelection true
        /// are the same across all ten slots.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(8),
            Attribut_Recherche("COD_ENTITE_8 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite8 = 17,

        /// <summary>
        /// Entity slot 9, value 18, NumeroDataSelect(9), column COD_ENTITE_9. The localisation key
        /// _#0971 and the description 'Même %1' are shared with the other slots, so only the slot
        /// number tells these entries apart in their attributes.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(9),
            Attribut_Recherche("COD_ENTITE_9 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite9 = 18,

        /// <summary>
        /// Last entity slot, value 19, NumeroDataSelect(10), column COD_ENTITE_10. Here the slot
        /// number has two digits, so the column name ends in 10 while the member value is 19. The
        /// run of entity slots stops at ten, while the technical-element run goes on to twenty.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ENTITE", "LABEL_ENTITE", "COD_ENTITE", "TACHE", null),
            Attribut_GestionConfig(typeof(claAppGestionConfigEntite)),
            Attribut_NumeroDataSelect(10),
            Attribut_Recherche("COD_ENTITE_10 = '%1'"),
            Attribut_Source("get_COD_ENTITE"),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Entite),
            Attribut_Data_Couleur(typeof(dsEntite0),
                                  "ENTITE",
                                  "COD_ENTITE = '%1' AND NUM_ENTITE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Green2_16"),
            Attribut_ListeSelection(true),
        ]
        Entite10 = 19,

        /// <summary>
        /// Value 20, planning type Industrie. It selects from dsTache1 with the same five names as
        /// the technical-element slots, but it is configured by claAppGestionConfigTache. It has
        /// NumeroDataSelect -1, an empty Recherche and an empty Source. Its localisation key _#000
        /// differs from the _#0971 used by the slot entries, though its description is still 'Même
        /// %1'. Colours come from DONNEE_REFERENCE in dsDonneesReference through a one-placeholder
        /// test on COD_DONNEE_REF. It has no Image text and no ListeSelection.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#000"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                             "CONFIG_ELEMENT_TECHNIQUE",
                             "LABEL_ELEMENT_TECHNIQUE",
                             "COD_ELEMENT_TECHNIQUE",
                             "TACHE_ELEMENT_TECHNIQUE",
                             "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigTache)),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche(""),
            Attribut_Source(""),
            Attribut_Special(eTypeSpecial.Donnee_Reference_Tache),
            Attribut_Data_Couleur(typeof(dsDonneesReference),
                                  "DONNEE_REFERENCE",
                                  "COD_DONNEE_REF = '%1'"),
            Attribut_Categorie(0),
            Attribut_Image("")]
        Donnee_Reference_Tache = 20,

        /// <summary>
        /// Value 21, planning type Industrie. It selects from DONNEE_REF in dsDonneesReference,
        /// with LIB_DONNEE_REF and COD_DONNEE_REF followed by two empty strings where other entries
        /// pass null. It is configured by claAppGestionConfigInformationProcess, with Special
        /// Donnee_Reference_IP. Its description is fixed text with no placeholder. Its colour
        /// lookup uses the same table and filter as Donnee_Reference_Tache.
        /// </summary>
        [Description("Informations Process"),
            Attribut_Localisation("_#1460"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsDonneesReference),
                             "DONNEE_REF",
                             "LIB_DONNEE_REF",
                             "COD_DONNEE_REF",
                             "",
                             ""),
            Attribut_GestionConfig(typeof(claAppGestionConfigInformationProcess)),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche(""),
            Attribut_Source(""),
            Attribut_Special(eTypeSpecial.Donnee_Reference_IP),
            Attribut_Data_Couleur(typeof(dsDonneesReference),
                                  "DONNEE_REFERENCE",
                                  "COD_DONNEE_REF = '%1'"),
            Attribut_Image("Box_Green2_16"),
            Attribut_Categorie(0)
                            ]
        Donnee_Reference_IP = 21,

        /// <summary>
        /// First of twenty technical-element slots, values 22 to 41, planning type Industrie.
        /// Unlike the entity slots, the filter column stays COD_ELEMENT_TECHNIQUE and the slot
        /// number is written into the filter as a literal. A code A gives COD_ELEMENT_TECHNIQUE =
        /// 'A' AND NUM_ELEMENT_TECHNIQUE = 1. NumeroDataSelect carries the same number and must
        /// match it. TestElementTechniqueExiste is true.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(1),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 1"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique1 = 22,

        /// <summary>
        /// Element slot 2, value 23. For every slot the value is 21 plus the slot number, up to
        /// Element_technique20 = 41. The filter writes NUM_ELEMENT_TECHNIQUE = 2 without quotes,
        /// while the colour filter puts its %2 for the same column in quotes.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(2),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 2"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique2 = 23,

        /// <summary>
        /// Element slot 3, value 24, NumeroDataSelect(3). Colours come from table ELEMENT_TECHNIQUE
        /// of dsElementTechnique0, tested on both code and number. Selection uses dsTache1.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(3),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 3"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique3 = 24,

        /// <summary>
        /// Element slot 4, value 25. All twenty element slots share the configuration class
        /// claAppGestionConfigElementTechnique, the source get_COD_ELEMENT_TECHNIQUE, the image
        /// Box_Orange16 and Categorie 0.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(4),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 4"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique4 = 25,

        /// <summary>
        /// Element slot 5, value 26. A code A gives COD_ELEMENT_TECHNIQUE = 'A' AND
        /// NUM_ELEMENT_TECHNIQUE = 5. This filter and NumeroDataSelect(5) carry the same 5.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(5),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 5"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique5 = 26,

        /// <summary>
        /// Element slot 6, value 27, NumeroDataSelect(6), filter literal 6. The element slots have
        /// no ListeSelection attribute, unlike the entity slots, which set it to true.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(6),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 6"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique6 = 27,

        /// <summary>
        /// Element slot 7, value 28, NumeroDataSelect(7), filter literal NUM_ELEMENT_TECHNIQUE = 7.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(7),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 7"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique7 = 28,

        /// <summary>
        /// Element slot 8, value 29, NumeroDataSelect(8), filter literal 8. The Data_Select
        /// arguments are the same for every slot, so the slot number appears only in
        /// NumeroDataSelect and Recherche.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(8),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 8"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique8 = 29,

        /// <summary>
        /// Element slot 9, value 30, NumeroDataSelect(9), filter literal NUM_ELEMENT_TECHNIQUE = 9.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(9),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 9"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique9 = 30,

        /// <summary>
        /// Element slot 10, value 31, NumeroDataSelect(10), filter literal 10. The entity run ends
        /// at this slot number, but the element run continues to 20.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(10),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 10"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique10 = 31,

        /// <summary>
        /// Element slot 11, value 32. From here the literal has two digits: NUM_ELEMENT_TECHNIQUE =
        /// 11, with NumeroDataSelect(11).
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(11),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 11"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique11 = 32,

        /// <summary>
        /// Element slot 12, value 33, NumeroDataSelect(12), filter literal 12.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(12),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 12"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique12 = 33,

        /// <summary>
        /// Element slot 13, value 34, NumeroDataSelect(13), filter literal NUM_ELEMENT_TECHNIQUE =
        /// 13.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(13),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 13"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique13 = 34,

        /// <summary>
        /// Element slot 14, value 35, NumeroDataSelect(14), filter literal 14.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(14),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 14"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique14 = 35,

        /// <summary>
        /// Element slot 15, value 36, NumeroDataSelect(15), filter literal NUM_ELEMENT_TECHNIQUE =
        /// 15.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(15),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 15"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique15 = 36,

        /// <summary>
        /// Element slot 16, value 37, NumeroDataSelect(16), filter literal 16.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(16),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 16"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique16 = 37,

        /// <summary>
        /// Element slot 17, value 38, NumeroDataSelect(17), filter literal NUM_ELEMENT_TECHNIQUE =
        /// 17.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(17),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 17"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique17 = 38,

        /// <summary>
        /// Element slot 18, value 39, NumeroDataSelect(18), filter literal 18.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(18),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 18"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique18 = 39,

        /// <summary>
        /// Element slot 19, value 40, NumeroDataSelect(19), filter literal NUM_ELEMENT_TECHNIQUE =
        /// 19.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(19),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 19"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique19 = 40,

        /// <summary>
        /// Last element slot, value 41, NumeroDataSelect(20), filter literal 20. Meme_operation
        /// already holds value 42, so a twenty-first slot could not follow this one with the next
        /// number.
        /// </summary>
        [Description("Même %1"),
            Attribut_Localisation("_#0971"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "CONFIG_ELEMENT_TECHNIQUE",
                                 "LABEL_ELEMENT_TECHNIQUE",
                                 "COD_ELEMENT_TECHNIQUE",
                                 "TACHE_ELEMENT_TECHNIQUE",
                                 "TACHE_TACHE_ELEMENT_TECHNIQUE"),
            Attribut_GestionConfig(typeof(claAppGestionConfigElementTechnique)),
            Attribut_NumeroDataSelect(20),
            Attribut_Recherche("COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = 20"),
            Attribut_Source("get_COD_ELEMENT_TECHNIQUE"),
            Attribut_Data_Couleur(typeof(dsElementTechnique0),
                                  "ELEMENT_TECHNIQUE",
                                  "COD_ELEMENT_TECHNIQUE = '%1' AND NUM_ELEMENT_TECHNIQUE = '%2'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Orange16"),
            Attribut_TestElementTechniqueExiste(true)]
        Element_technique20 = 41,

        /// <summary>
        /// Value 42, kind Existance, planning type Industrie, with no configuration class.
        /// Data_Select names only dsActivite0 and ACTIVITE; the other four names are null. Its
        /// source is the plain name COD_ACTIVITE rather than a get_ name. The selection filter and
        /// the colour filter both test COD_ACTIVITE against %1, so a code A gives COD_ACTIVITE =
        /// 'A' in each.
        /// </summary>
        [Description("Même opération"),
            Attribut_Localisation("_#0972"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Existance),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsActivite0),
                                 "ACTIVITE",
                                 null,
                                 null,
                                 null,
                                 null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("COD_ACTIVITE = '%1'"),
            Attribut_Source("COD_ACTIVITE"),
            Attribut_Data_Couleur(typeof(dsActivite0),
                                  "ACTIVITE",
                                  "COD_ACTIVITE = '%1'"),
            Attribut_Categorie(0),
            Attribut_Image("Box_Yellow16")
        ]
        Meme_operation = 42,

        /// <summary>
        /// Value 43, kind Configuration, planning type Service_Service. It is configured by
        /// claAppGestionConfigRessource, with Special Donnee_Reference_Ressource. Selection and
        /// colour both use table RESSOURCE of dsRessource0, and both filters test COD_RESSOURCE
        /// against %1. Source is the column name COD_RESSOURCE.
        /// </summary>
        [Description("Même ressource"),
         Attribut_Localisation("_#0974"),
         Attribut_Source_Localisation("1"),
         Attribut_CriteresRapides(eTypesCriteresRapides.Configuration),
         Attribut_TypePlanning(eTypePlanning.Service_Service),
         Attribut_Data_Select(typeof(dsRessource0),
                              "RESSOURCE",
                              null,
                              null,
                              null,
                              null),
         Attribut_GestionConfig(typeof(claAppGestionConfigRessource)),
         Attribut_NumeroDataSelect(-1),
         Attribut_Recherche("COD_RESSOURCE = '%1'"),
         Attribut_Source("COD_RESSOURCE"),
         Attribut_Special(eTypeSpecial.Donnee_Reference_Ressource),
         Attribut_Data_Couleur(typeof(dsRessource0),
                               "RESSOURCE",
                               "COD_RESSOURCE = '%1'"),
         Attribut_Categorie(0),
         Attribut_Image("Box_Blue2_16")
        ]
        Meme_ressource = 43,

        /// <summary>
        /// Value 44, kind Existance, no configuration class, and the only member with Categorie 2.
        /// The filter has three placeholders: %1 for the quoted resource code, %2 quoted and
        /// compared with DATE_DEBUT_TACHE by &gt;=, and %3 unquoted for FLAG_TACHE_A_PLANIFIER.
        /// Filled with A, D and 1 it reads COD_RESSOURCE = 'A' AND DATE_DEBUT_TACHE &gt;= 'D' AND
        /// FLAG_TACHE_A_PLANIFIER = 1. The colour filter uses only %1.
        /// </summary>
        [Description("Même ressource après la tâche courante"),
         Attribut_Localisation("_#0975"),
         Attribut_Source_Localisation("1"),
         Attribut_CriteresRapides(eTypesCriteresRapides.Existance),
         Attribut_TypePlanning(eTypePlanning.Service_Service),
         Attribut_Data_Select(typeof(dsRessource0),
                              "RESSOURCE",
                              null,
                              null,
                              null,
                              null),
         Attribut_GestionConfig(null),
         Attribut_NumeroDataSelect(-1),
         Attribut_Recherche("COD_RESSOURCE = '%1' AND DATE_DEBUT_TACHE >= '%2' AND FLAG_TACHE_A_PLANIFIER = %3"),
         Attribut_Source("COD_RESSOURCE"),
         Attribut_ListeSelection(true),
         Attribut_Data_Couleur(typeof(dsRessource0),
                               "RESSOURCE",
                               "COD_RESSOURCE = '%1'"),
         Attribut_Categorie(2),
         Attribut_Image("Box_Blue2_16")
        ]
        Meme_ressourceaprestache = 44,

        /// <summary>
        /// Value 45, kind Separateur. It has no data, filter, source, image or localisation key,
        /// and no Source_Localisation or Categorie attribute. Its description text is the same as
        /// Separateur2's, so only the member or its value tells the two apart.
        /// </summary>
        [Description("Séparateur1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Separateur),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche(""),
            Attribut_Source(null),
            Attribut_Localisation(""),
            Attribut_Image("")
        ]
        Separateur1 = 45,

        /// <summary>
        /// Value 103, first of the alert run, where every entry has kind Alerte, Categorie 4 and
        /// ClickBoutonsPossible true. NUM_ALERTE &gt; 0 takes in every alert number tested below. A
        /// task with NUM_ALERTE 130 and the three flags at 1, 0 and 0 matches both this entry and
        /// TachesAlerteMarqueur. This is the only alert entry with a fixed colour,
        /// COULEUR_RECHERCHE.
        /// </summary>
        [Description("Les tâches en alerte : toutes les alertes"),
            Attribut_Localisation("_#1300"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Alerte),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("NUM_ALERTE > 0 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0"),
            Attribut_Source(null),
            Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE),
            Attribut_Categorie(4),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("")
        ]
        TachesAlerte = 103,

        /// <summary>
        /// Value 104, planning type Service_Projet. All alert filters share FLAG_ACTIVE = 1,
        /// FLAG_ALERTE_ACQUITTEE = 0 and FLAG_ALERTE_ACQUITTEE_PERMANENT = 0, and differ only in
        /// the NUM_ALERTE test; here it is the single value 120. Its colour is read through
        /// Data_Couleur_Registre at chapter Configuration_General, sub-chapter Alertes, key
        /// Couleur_Alerte_Trop_Tard. None of the alert filters has a placeholder.
        /// </summary>
        [Description("Les tâches en alerte : en retard"),
            Attribut_Localisation("_#1301"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Alerte),
            Attribut_TypePlanning(eTypePlanning.Service_Projet),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("NUM_ALERTE = 120 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0"),
            Attribut_Source(null),
            Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tard),
            Attribut_Categorie(4),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("")
        ]
        TachesRetard = 104,

        /// <summary>
        /// Value 105, planning type Service_Projet, NUM_ALERTE = 120 replaced by 110, colour key
        /// Couleur_Alerte_Risque_Trop_Tard. The number 110 also appears in the list of
        /// TachesAlerteFonctionnelle, so a task with that alert matches both entries.
        /// </summary>
        [Description("Les tâches en alerte : risque de retard"),
            Attribut_Localisation("_#1302"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Alerte),
            Attribut_TypePlanning(eTypePlanning.Service_Projet),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("NUM_ALERTE = 110 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0"),
            Attribut_Source(null),
            Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Risque_Trop_Tard),
            Attribut_Categorie(4),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("")
        ]
        TachesRisqueRetard = 105,

        /// <summary>
        /// Value 106, planning type Service_Service. It tests NUM_ALERTE = 130 and reads the colour
        /// key Couleur_Alerte_Marqueur under the same chapter and sub-chapter as the other alerts.
        /// </summary>
        [Description("Les tâches en alerte : retard sur réception d'élément"),
            Attribut_Localisation("_#1303"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Alerte),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("NUM_ALERTE = 130 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0"),
            Attribut_Source(null),
            Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Marqueur),
            Attribut_Categorie(4),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("")
        ]
        TachesAlerteMarqueur = 106,

        /// <summary>
        /// Value 107, planning type Service_Service. It tests NUM_ALERTE = 151, one above the 150
        /// of TachesAlerteUtilisateur, with colour key Couleur_Alerte_Manuelle. Equality tests keep
        /// the two sets apart.
        /// </summary>
        [Description("Les tâches en alerte : alertes manuelles"),
            Attribut_Localisation("_#1304"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Alerte),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("NUM_ALERTE = 151 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0"),
            Attribut_Source(null),
            Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle),
            Attribut_Categorie(4),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("")
        ]
        TachesAlerteManuelle = 107,

        /// <summary>
        /// Value 108, planning type Service_Projet. It tests NUM_ALERTE = 150 and reads colour key
        /// Couleur_Alerte_Utilisateur.
        /// </summary>
        [Description("Les tâches en alerte : alertes utilisateurs"),
            Attribut_Localisation("_#1305"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Alerte),
            Attribut_TypePlanning(eTypePlanning.Service_Projet),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("NUM_ALERTE = 150 AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0"),
            Attribut_Source(null),
            Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Utilisateur),
            Attribut_Categorie(4),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("")
        ]
        TachesAlerteUtilisateur = 108,

        /// <summary>
        /// Value 109, planning type Service_Projet. An IN list picks five alert numbers, 140, 170,
        /// 171, 161 and 180; their order inside IN has no effect. Colour key Couleur_Erreur_Erreur.
        /// </summary>
        [Description("Les tâches en alerte : erreurs d'incohérence"),
            Attribut_Localisation("_#1306"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Alerte),
            Attribut_TypePlanning(eTypePlanning.Service_Projet),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("NUM_ALERTE IN(140,170,171,161,180) AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0"),
            Attribut_Source(null),
            Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Erreur),
            Attribut_Categorie(4),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("")
        ]
        TachesAlerteCycle = 109,

        /// <summary>
        /// Value 110, planning type Service_Projet. An IN list of six numbers, 100, 101, 102, 110,
        /// 111 and 112, includes the 110 tested alone by TachesRisqueRetard. Colour key
        /// Couleur_Alerte_Notification.
        /// </summary>
        [Description("Les tâches en alerte : notifications d'incohérence probable"),
            Attribut_Localisation("_#1307"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Alerte),
            Attribut_TypePlanning(eTypePlanning.Service_Projet),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("NUM_ALERTE IN (100,101,102,110,111,112) AND FLAG_ACTIVE = 1 AND FLAG_ALERTE_ACQUITTEE = 0 AND FLAG_ALERTE_ACQUITTEE_PERMANENT = 0"),
            Attribut_Source(null),
            Attribut_Data_Couleur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Notification),
            Attribut_Categorie(4),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("")
        ]
        TachesAlerteFonctionnelle = 110,

        /// <summary>
        /// Value 111, kind Separateur. Its attributes are the same as Separateur1's, including the
        /// description text 'Séparateur1'.
        /// </summary>
        [Description("Séparateur1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Separateur),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche(""),
            Attribut_Source(null),
            Attribut_Localisation(""),
            Attribut_Image("")
        ]
        Separateur2 = 111,

        /// <summary>
        /// Value 112, kind Permanent, planning type Service_Service. It has no data set, an empty
        /// filter and a null source, so what it picks depends on its Special value Dernier_Import.
        /// It has a fixed colour COULEUR_RECHERCHE, Categorie 0 and image fichier_importer16.
        /// Source is listed before Recherche here; the order of attributes in the list has no
        /// effect.
        /// </summary>
        [Description("Les tâches du dernier import"),
            Attribut_Localisation("_#0977"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Permanent),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Source(null),
            Attribut_Recherche(""),
            Attribut_Special(eTypeSpecial.Dernier_Import),
            Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE),
            Attribut_Categorie(0),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("fichier_importer16")
        ]
        TachesDernierImport = 112,

        /// <summary>
        /// Value 113, kind Permanent. It is built like TachesDernierImport, with no data and an
        /// empty filter, but its Special is Recherche and its image is edit_rechercher16. It also
        /// uses the fixed colour COULEUR_RECHERCHE.
        /// </summary>
        [Description("Les tâches de la recherche courante"),
            Attribut_Localisation("_#0976"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Permanent),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche(""),
            Attribut_Source(null),
            Attribut_Special(eTypeSpecial.Recherche),
            Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE),
            Attribut_Categorie(0),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("edit_rechercher16")
        ]
        TachesRechercheCourante = 113,

        /// <summary>
        /// Value 114, kind Permanent, planning type Industrie. This is the only permanent entry
        /// with a non-empty filter: SUP_A_CONTROLER = 1, with no placeholder, on table TACHE of
        /// dsTache1. It has no Special value or configuration class. Colour is fixed at
        /// COULEUR_RECHERCHE and the image is fichier_apercu16.
        /// </summary>
        [Description("Tâche à controler suite à modification de paramètres techniques"),
            Attribut_Localisation("_#0978"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Permanent),
            Attribut_TypePlanning(eTypePlanning.Industrie),
            Attribut_Data_Select(typeof(dsTache1),
                                 "TACHE",
                                 null,
                                 null,
                                 null,
                                 null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche("SUP_A_CONTROLER = 1"),
            Attribut_Source(null),
            Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE),
            Attribut_Categorie(0),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("fichier_apercu16")
        ]
        TachesAControler = 114,

        /// <summary>
        /// Value 115, kind Permanent, with no data, filter, source, Special or image. It is the
        /// only member whose fixed colour is COULEUR_TOUTES_TACHES.
        /// </summary>
        [Description("Toutes les tâches"),
            Attribut_Localisation("_#0983"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Permanent),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche(""),
            Attribut_Source(null),
            Attribut_CouleurPermanente(eCouleurs.COULEUR_TOUTES_TACHES),
            Attribut_Categorie(0),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("")
        ]
        ToutesTaches = 115,

        /// <summary>
        /// Value 116 and the last member, so it has no trailing comma. Its Special is
        /// Liste_Speciale and it has no data or filter. It is the only permanent entry with
        /// Categorie 4, the category the alert run uses. It shares image edit_rechercher16 with
        /// TachesRechercheCourante and colour COULEUR_RECHERCHE with three other permanent entries.
        /// </summary>
        [Description("Les tâches de la liste spéciale"),
            Attribut_Localisation("_#1582"),
            Attribut_Source_Localisation("1"),
            Attribut_CriteresRapides(eTypesCriteresRapides.Permanent),
            Attribut_TypePlanning(eTypePlanning.Service_Service),
            Attribut_Data_Select(null, null, null, null, null, null),
            Attribut_GestionConfig(null),
            Attribut_NumeroDataSelect(-1),
            Attribut_Recherche(""),
            Attribut_Source(null),
            Attribut_Special(eTypeSpecial.Liste_Speciale),
            Attribut_CouleurPermanente(eCouleurs.COULEUR_RECHERCHE),
            Attribut_Categorie(4),
            Attribut_ClickBoutonsPossible(true),
            Attribut_Image("edit_rechercher16")
        ]
        TachesListeSpeciales = 116
    }
}
