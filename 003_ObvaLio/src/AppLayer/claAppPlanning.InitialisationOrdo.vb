#Region "Imports"


#End Region 'Imports

Namespace ObvaLio.AppLayer

    Partial Public Class claAppPlanning
        Inherits claAppRoot

#Region "Methods"

        ''' <summary>
        ''' Initialize datasets
        ''' </summary>
        Private Sub f_Datasets_Initialiser_Ordo()
            'Parametres par defaut
            If SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_1) = 0 Then
                'Valeur par defaut pour les criteres
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_1, 100)
                ' Criterion 1 was just set to 100, and that nonzero value is what makes the guard
                ' above skip this whole block on later calls. If criterion 1 is later stored as 0,
                ' the next call rewrites every default here, including the per-level settings and
                ' the combinations.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_2, 75)
                ' Every write in this block uses the chapter Configuration_Ordonnancement. The
                ' subchapter picks the section: V2, V3, or one of the five V3 level sections. Each
                ' section has its own key enum, so a key only makes sense when it is paired with
                ' the subchapter it belongs to.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_3, 50)
                ' Criteria 2 to 4 step down from criterion 1. Their values of 75, 50 and 30 are
                ' 75%, 50% and 30% of criterion 1's 100. They are literals, though, so changing
                ' criterion 1's default does not move them.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_4, 30)
                ' Unlike the other weights, this one is not a literal. It takes whatever
                ' _NBMAXELEMENT holds, so changing that constant also changes this default.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_5, _NBMAXELEMENT)
                ' Criterion 6 gets 10, one tenth of criterion 1. Whether it ranks above or below
                ' criterion 5 depends on _NBMAXELEMENT rather than on a literal written here.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_6, 10)

                ' This V2 search level is stored as 0. The V3 settings keep their own
                ' Qualiter_Recherche and five separate level sections written below.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Niveau_Recherche, 0)
                ' The priority values per criterion are 4, 3, 0, 1, 5, 6. The processing order
                ' below gets the same value for each criterion, so editing only one of the two
                ' lists makes them differ from the first run.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_1, 4)
                ' Sorted by ascending value, the six priority values 4, 3, 0, 1, 5, 6 put the
                ' criteria in the order 3, 4, 2, 1, 5, 6.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_2, 3)
                ' Criterion 3 takes 0, the smallest value in both the priority and
                ' processing-order lists. Yet its weight of 50 is only the third highest of the
                ' literal weights (100, 75, 50, 30, 10).
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_3, 0)
                ' Criterion 4 takes 1, the second smallest value. Its weight of 30 is lower than
                ' the weights of criteria 1 to 3.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_4, 1)
                ' Criteria 5 and 6 hold the two largest values, 5 and 6. They are also the only
                ' criteria whose value equals their own number.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_5, 5)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_6, 6)
                ' The processing-order writes go through the criteria in the same order, 1 to 6,
                ' as the priority writes above. The two groups can therefore be compared line
                ' against line when either is retuned.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_1, 4)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_2, 3)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_3, 0)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_4, 1)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_5, 5)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_6, 6)

                ' Shifting_Active starts False. It is written under the same guard as the rest, so
                ' it is only reset when criterion 1 reads 0.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Shifting_Active, False)

                'OrdoV3
                'Cf on doit permettre a l'utilisatuer de paramétrer si nous avons acces aux criteres. Mais dans la gestion "solution", il y a encore un travail pour savoir si nous devons forcer a une valeur pour les criteres non utilise
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_CMAX, True)
                ' Only CMAX and LMAX are switched on here. The same pair is switched on in every
                ' level's AG_Activer flags and holds the only nonzero weights in the default
                ' combinations. Turning ETI or EUI on still leaves them at weight 0 in those
                ' combinations.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_ETI, False)
                ' ETI is written False here, yet its importance and its per-level AG flag and
                ' coefficient are still written below. Every ETI key therefore holds a value
                ' whatever this switch says.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_EUI, False)
                ' With LMAX written here, the four switches have gone in the order CMAX, ETI, EUI,
                ' LMAX. The Importance keys, the per-level AG_Activer keys and the COEFF fields of
                ' each combination follow that same order.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_LMAX, True)
                ' Three kinds of values pass through Set_Valeur_Registre in this block: whole
                ' numbers, Booleans and Decimal literals such as 0.5D. Each key receives one kind,
                ' and it is the same kind at every level.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_Limitation_Nombre_Solution, False)

                'On force l'importance des coefficents a 10 car ce coefficient ne sert a rien (on se sert que des coeff de la combinaison)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Importance_CMAX, 10)
                ' ETI and EUI receive importance 10, like CMAX and LMAX, even though their
                ' switches were just written False. All four importance keys are written in every
                ' reset regardless of the switches.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Importance_ETI, 10)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Importance_EUI, 10)
                ' All four importances equal 10, so relative to one another they stand at 1:1:1:1.
                ' The only unequal V3 weights in this block are those in the combinations built at
                ' the end.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Importance_LMAX, 10)
                ' This limit is written even though Activer_Limitation_Nombre_Solution is False
                ' above, so it already has a value if that flag is turned on.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Nombre_Solutions_Maximum, 10)
                ' This stays independent of the V2 Niveau_Recherche written above. Changing one
                ' does not change the other here.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Qualiter_Recherche, 3)
                ' Activer_Affectation starts False together with the other V3 switches. It is
                ' written once per reset, like the rest of this block.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_Affectation, False)

                'Niveau 1
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, False)
                ' Activer_Algo_Genetique, written just above, is False at all five levels. The AG
                ' flags, generation limits, population and mutation rate are still written at
                ' every level, so each of those keys holds a value if the switch is turned on.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, True)
                ' Each level section writes the same 16 keys in the same order, and only the
                ' subchapter changes between sections. A key added to one level should be added to
                ' all five to keep the sections uniform.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, True)
                ' The search budget grows with the level. Maximum generations run 50, 50, 500,
                ' 1000, 2000; generations without improvement run 50, 50, 100, 200, 500;
                ' population runs 50, 50, 100, 150, 200. Keep these sequences in step when
                ' retuning or adding a level.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 50)
                ' At levels 1 and 2, the no-improvement generation limit equals the overall
                ' maximum, with both at 50. From level 3 onward it is a fraction of the maximum:
                ' 100 of 500, 200 of 1000, and 500 of 2000.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 50)
                ' Across the five levels, population grows fourfold, from 50 to 200, while the
                ' generation maximum grows fortyfold, from 50 to 2000. Higher levels therefore
                ' grow mainly in generations rather than in population.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 50)
                ' The mutation rate is 0.5 at every level and is written as a Decimal literal. The
                ' other numeric per-level settings are whole numbers.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, 0.5D)

                ' Levels 1 and 2 differ only here. Grand_Voisinage is False at level 1 and True at
                ' levels 2 to 5, and every other value is identical between the first two levels.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, False)
                ' The TS iteration limits scale the same way: 100, 100, 300, 1000, 2000 in total,
                ' and 100, 100, 100, 500, 1000 without improvement.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 100)
                ' At levels 1 and 2, the TS no-improvement limit equals the TS total, with both at
                ' 100. At later levels it is a smaller share: one third at level 3 and one half at
                ' levels 4 and 5.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 100)
                ' TS_Taille_Liste is -1 at all five levels, unlike the TS iteration values, which
                ' change with the level.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1)

                ' Criterion choice and coefficient entry are False at all five levels.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, False)
                ' AG_Activer_Saisie_Coefficients is the last key in each level section. The
                ' per-level coefficient combinations are not stored through Set_Valeur_Registre.
                ' They go through Set_Tous_Coefficient_Ordo_V3 at the end of this block.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, False)

                'Niveau 2
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, True)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, True)
                ' Raising the search level from 1 to 2 changes no AG budget. Generations stay at
                ' 50, generations without improvement at 50, population at 50, and mutation at
                ' 0.5.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 50)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 50)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 50)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, 0.5D)

                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, True)
                ' Reprise_A_Chaud is False at every level, including those where Grand_Voisinage
                ' is on.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 100)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 100)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1)

                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, False)

                'Niveau 3
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, False)
                ' Level 3 keeps the same Boolean settings as level 2. Its differences from level 2
                ' lie only in the generation limits, the population and the TS total. Mutation,
                ' the TS no-improvement limit and TS_Taille_Liste stay as they are.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, True)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, True)
                ' Level 3 is the first level whose genetic and TS budgets separate from levels 1
                ' and 2.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 500)
                ' Level 3 raises the generation maximum tenfold over level 2, from 50 to 500. It
                ' only doubles the no-improvement limit and the population, each going from 50 to
                ' 100.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 100)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 100)
                ' The mutation rate stays at 0.5 while level 3 doubles the population. Population
                ' and mutation are tuned independently here.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, 0.5D)

                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, True)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, False)
                ' Level 3 triples the TS total, from 100 to 300, while its no-improvement limit
                ' stays at 100. This makes level 3 the first level where the TS no-improvement
                ' limit is below the total.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 300)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 100)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1)

                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, False)

                'Niveau 4
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, False)
                ' Level 4 has the same Boolean settings as levels 2 and 3. Only its numeric limits
                ' move.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, True)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, True)
                ' Level 4 doubles level 3's generation maximum (500 to 1000) and its
                ' no-improvement limit (100 to 200). It raises the population by 50, to 150.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 1000)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 200)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 150)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, 0.5D)

                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, True)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, False)
                ' Level 4's TS total of 1000 is more than three times level 3's 300. Its
                ' no-improvement limit rises fivefold, from 100 to 500, which is half the total.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 1000)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 500)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1)

                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, False)

                'Niveau 5
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, False)
                ' Level 5 again keeps the Booleans of levels 2 to 4. Between levels 2 and 5, every
                ' difference is therefore numeric.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, True)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, True)
                ' Level 5 doubles the generation maximum again (1000 to 2000). It multiplies the
                ' no-improvement limit by 2.5 (200 to 500) and adds another 50 to the population,
                ' reaching 200.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 2000)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 500)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 200)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, 0.5D)

                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, True)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, False)
                ' Level 5 doubles both of level 4's TS limits: the total goes from 1000 to 2000
                ' and the no-improvement limit from 500 to 1000. The limit stays at half the
                ' total.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 2000)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 1000)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1)

                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, False)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, False)

                ' This reads the collection stored for level 1 and empties it, so only the three
                ' defaults below remain. That list is what all five levels receive.
                Dim l_COL_COEFF_ORDO_V3 = SysRegistre.Get_Tous_Coefficient_Ordo_V3(1)
                ' Clearing before the three Adds keeps the list at exactly three entries on each
                ' reset. Without the Clear, whatever level 1 held would be kept alongside the
                ' defaults and then copied to all five levels.
                l_COL_COEFF_ORDO_V3.Clear()
                ' The variable is declared once, but it is given a fresh New before each
                ' combination's fields are set. Each Add therefore receives its own object,
                ' whether COEFF_ORDO_V3 is a class or a structure, and later assignments cannot
                ' alter an entry already added.
                Dim l_COEFF_ORDO_V3 As COEFF_ORDO_V3

                ' Each combination weights CMAX, ETI, EUI and LMAX, and the weights sum to 1. The
                ' three are CMAX only (1, 0, 0, 0), LMAX only (0, 0, 0, 1) and an even split (0.5,
                ' 0, 0, 0.5). ETI and EUI are 0 in all three, matching Activer_ETI and Activer_EUI
                ' written False above.
                l_COEFF_ORDO_V3 = New COEFF_ORDO_V3
                ' The whole-number literals 1 and 0 are used for the single-criterion
                ' combinations. The third combination uses the Decimal literal 0.5D for its
                ' halves.
                l_COEFF_ORDO_V3.COEFF_CMAX = 1
                l_COEFF_ORDO_V3.COEFF_ETI = 0
                l_COEFF_ORDO_V3.COEFF_EUI = 0
                ' All four fields are set explicitly, including the zeros. Each combination's
                ' values therefore come from this code rather than from whatever a new
                ' COEFF_ORDO_V3 starts with.
                l_COEFF_ORDO_V3.COEFF_LMAX = 0
                ' The Add order is the list order: CMAX only, then LMAX only, then the even split.
                l_COL_COEFF_ORDO_V3.Add(l_COEFF_ORDO_V3)
                l_COEFF_ORDO_V3 = New COEFF_ORDO_V3
                l_COEFF_ORDO_V3.COEFF_CMAX = 0
                l_COEFF_ORDO_V3.COEFF_ETI = 0
                l_COEFF_ORDO_V3.COEFF_EUI = 0
                ' The LMAX-only combination mirrors the first one, with the single weight of 1
                ' moved from CMAX to LMAX and the other three fields at 0.
                l_COEFF_ORDO_V3.COEFF_LMAX = 1
                l_COL_COEFF_ORDO_V3.Add(l_COEFF_ORDO_V3)
                l_COEFF_ORDO_V3 = New COEFF_ORDO_V3
                ' Each weight in the third combination is the average of the matching weights in
                ' the first two. CMAX is (1 + 0) / 2 = 0.5 and LMAX is (0 + 1) / 2 = 0.5.
                l_COEFF_ORDO_V3.COEFF_CMAX = 0.5D
                l_COEFF_ORDO_V3.COEFF_ETI = 0
                l_COEFF_ORDO_V3.COEFF_EUI = 0
                l_COEFF_ORDO_V3.COEFF_LMAX = 0.5D
                ' The list is complete only after this third Add. All five Set calls come after
                ' it, so every level receives all three combinations.
                l_COL_COEFF_ORDO_V3.Add(l_COEFF_ORDO_V3)

                ' The same collection is passed for levels 1 to 5, so every level starts with
                ' identical combinations. A level that needs different defaults needs its own
                ' collection.
                SysRegistre.Set_Tous_Coefficient_Ordo_V3(1, l_COL_COEFF_ORDO_V3)
                ' Levels 2 to 5 receive the collection that was read for level 1. Nothing is read
                ' for these levels, so the combinations they held before are not consulted here.
                SysRegistre.Set_Tous_Coefficient_Ordo_V3(2, l_COL_COEFF_ORDO_V3)
                SysRegistre.Set_Tous_Coefficient_Ordo_V3(3, l_COL_COEFF_ORDO_V3)
                SysRegistre.Set_Tous_Coefficient_Ordo_V3(4, l_COL_COEFF_ORDO_V3)
                SysRegistre.Set_Tous_Coefficient_Ordo_V3(5, l_COL_COEFF_ORDO_V3)
            End If
        End Sub

#End Region

    End Class

End Namespace
