/*
 * Seeds the scheduling part of the settings store with default values: an older engine's keys
 * under the Ordonnancement_V2 section, a newer engine's keys under Ordonnancement_V3, five
 * search-level sections for that engine, and a list of objective weightings for each of the five
 * levels. One private method does all of it as a fixed run of SysRegistre.Set_Valeur_Registre
 * calls. There is no branch after a single Get_Valeur_Registre read at the start, which decides
 * whether the run happens at all. Apart from that read, and a weighting list fetched only to be
 * emptied and refilled, nothing read from the store shapes what is written. Every value is a
 * literal except criterion 5's weight, which comes from _NBMAXELEMENT. The newer engine's keys are
 * written only when the older engine's guard key allows it.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic;
using VSOrdo3;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {

        /// <summary>
        /// Writes factory defaults for both scheduling engines to the settings store, only while
        /// the first criterion weight is still zero. Nothing in the method checks that a write
        /// succeeded.
        /// </summary>
        private void f_Datasets_Initialiser_Ordo()
        {

            // The first criterion weight of the older engine is read here. Its value decides
            // whether the reset runs at all.
            int liValeurOrdo3 = (int)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_1);

            // A non-zero weight ends the method before anything is written. This leaves the older
            // engine's settings, the newer engine's settings and the weightings all untouched. Only
            // a zero weight, as in a store never initialised, goes on to the full reset.
            if (liValeurOrdo3 != 0)
            {
                // Any later write of 0 to this key, from whatever part of the program, has the
                // same effect as an empty store: the next call rewrites every key below, across
                // both engines and all five weighting lists, and replaces whatever values had been
                // set there. Any other value, whether 100 or -5, keeps everything as it is,
                // because the test is inequality with zero rather than a check for a positive
                // weight.
                return;
            }

            //----------------------------------------------------------
            // Configuration Ordonnanceur V2
            //----------------------------------------------------------
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_1, 100);
            // The weights fall from 100 for criterion 1 through 75, 50 and 30 down to 10 for
            // criterion 6. Criterion 5 takes _NBMAXELEMENT instead of a literal number. After this
            // block the criterion 1 weight is 100, so the next call returns at the check above.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_2, 75);
            // Criterion 3's 50 is exactly half of criterion 1's 100. With 75 before it and 30
            // after it, the literal weights step down by 25, 25 and then 20. The drop from 30 to
            // criterion 6's 10 is another 20, with criterion 5 set separately in between.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_3, 50);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_4, 30);
            // This is the only weight not fixed by a literal. The value _NBMAXELEMENT holds at the
            // moment of the call is what gets stored, so two first runs with different values in
            // that field leave different defaults behind. If the value lies outside 10 to 30,
            // criterion 5 no longer sits between its neighbours' 30 and 10 in the falling
            // sequence.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_5, _NBMAXELEMENT);
            // Criterion 6's 10 is the smallest literal weight, a tenth of criterion 1's 100.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_6, 10);
            // The older engine's search level is reset to 0 along with its weights.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Niveau_Recherche, 0);

            // The priority order gives criteria 1 to 6 the values 4, 3, 0, 1, 5 and 6. The
            // processing order below repeats the same sequence. Keep the two blocks in step if
            // either one changes.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_1, 4);
            // Criterion 2 gets 3, one below criterion 1's 4. The six priority values 4, 3, 0, 1, 5
            // and 6 are all different, so no two criteria share a rank in these defaults.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_2, 3);
            // Criterion 3 takes 0, the smallest value in the set, and criterion 4 takes 1 right
            // after it. By plain numeric order, criteria 3 and 4 therefore hold the two lowest
            // values, and criteria 1 and 2 come after them with 3 and 4.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_3, 0);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_4, 1);
            // Criterion 5 takes 5, and on the next line criterion 6 takes 6. These are the only
            // two criteria whose value equals their own number, and they hold the two highest
            // values in the list.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_5, 5);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_6, 6);

            // Same values as the priority order above, criterion by criterion.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_1, 4);
            // The Ordre_Traitement keys are separate from the Ordre_Priorite keys above, so a
            // later change to one list leaves the other as it is. Only this reset makes them
            // equal, and it starts again with 4 for criterion 1.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_2, 3);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_3, 0);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_4, 1);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_5, 5);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_6, 6);

            // The older engine's shifting option is written last in its section and defaults to
            // off.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Shifting_Active, false);

            //---------------------------------------------------------------------
            // Configuration Ordonnanceur V3
            //---------------------------------------------------------------------
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_CMAX, true);
            // In the newer engine, only CMAX and LMAX are switched on by default. ETI and EUI stay
            // off, even though all four get an importance of 10.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_ETI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_EUI, false);
            // LMAX, like CMAX, is on. These are the two objectives that the weighting entries
            // built at the end of the method give non-zero weights to, while ETI and EUI get 0 in
            // all three entries.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_LMAX, true);
            // The solution-count limit is off, so the maximum of 10 written below is stored but
            // not enabled by default.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_Limitation_Nombre_Solution, false);
            // All four importances are written, including those of the switched-off ETI and EUI,
            // so each objective's stored importance is 10 whether or not it is active. Switching
            // ETI or EUI on later finds that 10 already stored.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Importance_CMAX, 10);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Importance_ETI, 10);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Importance_EUI, 10);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Importance_LMAX, 10);
            // This count shares the value 10 with the four importances above, but it is a separate
            // key, so changing one leaves the others unchanged.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Nombre_Solutions_Maximum, 10);
            // The default search quality is 3. This only selects among the five level sections
            // written below; it does not change their contents.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Qualiter_Recherche, 3);
            // Assignment is off by default.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3, eCleSysRegistre_Ordonnancement_V3.Activer_Affectation, false);

            //---------------------------------------------------------------------
            // Niveau de recherche 1 (Rapide)
            //---------------------------------------------------------------------

            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, false);
            // Each level repeats the same key set with its own values. Levels 1 and 2 are
            // identical except for the large neighbourhood flag. From level 3 on, the effort
            // counts grow with the level: generations go 50, 50, 500, 1000, 2000, and population
            // goes 50, 50, 100, 150, 200.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, true);
            // Activer_Algo_Genetique, written first in each level block, is false at all five
            // levels. Each level still stores a full set of genetic-algorithm values, so turning
            // the algorithm on at any level finds generation, population and mutation settings
            // already in place.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, false);
            // The per-level objective switches copy the engine-wide defaults: CMAX and LMAX on,
            // ETI and EUI off.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, true);
            // The first two levels stop after 50 generations, or after 50 generations without
            // improvement. Because both limits are 50, the two stop at the same point here.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 50);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 50);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 50);
            // The mutation rate stays at 0.5 at every level. The double literal 0.5 converts to
            // exactly 0.5 as a decimal.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, (decimal)(0.5));
            // The large neighbourhood is off only at level 1. Levels 2 to 5 switch it on.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, false);
            // Warm restart is off at all five levels.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, false);
            // At level 1, tabu search stops after 100 iterations, or after 100 iterations without
            // improvement.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 100);
            // The tabu no-improvement limit stays at 100 through level 3 and rises only at levels
            // 4 and 5, to 500 and 1000. The iteration limit goes 100, 100, 300, 1000, 2000, so
            // only at levels 1 and 2 are the two limits the same.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 100);
            // The list size is -1 at every level. The value is stored as it stands.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1);
            // Criterion choice and coefficient entry are off at all five levels.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, false);
            // This closes the level 1 block. Every level block writes the same 16 keys in the same
            // order, differing only in the section passed, so a key added to one level belongs in
            // all five. A level that skips a key keeps whatever that key held before the reset.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, false);

            //---------------------------------------------------------------------
            // Niveau de recherche 2 (Lent)
            //---------------------------------------------------------------------


            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, false);
            // Level 2 reuses the level 1 search effort. Only the large neighbourhood switch
            // differs.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, true);
            // The four per-level objective switches are stored under this level's own section.
            // Changing the engine-wide Activer_CMAX, ETI, EUI or LMAX keys written earlier does
            // not touch them, nor does changing another level's copy.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, true);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 50);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 50);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 50);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, (decimal)(0.5));
            // Here the large neighbourhood switch is on, which is the only difference from level
            // 1.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, true);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 100);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 100);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, false);
            // After this call, the Niveau_Recherche_2 section holds all 16 keys. Apart from
            // TS_Activer_Grand_Voisinage, each value matches the one written to the same key for
            // level 1.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, false);

            //---------------------------------------------------------------------
            // Niveau de recherche 3 (Long)
            //--------------------------------------------------------------------- 



            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, false);
            // Level 3 keeps the same on/off value for every switch as level 2. Only the generation
            // limit, the no-improvement generation limit, the population and the tabu iteration
            // limit differ from level 2 in this block.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, true);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, true);
            // At level 3, the generation limit rises to 500, while the stop without improvement is
            // 100.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 500);
            // The no-improvement limit of 100 is a fifth of the 500-generation limit. A run that
            // stops improving early can therefore end long before generation 500, which the first
            // two levels could not do.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 100);
            // The population doubles from 50 to 100 at this level.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 100);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, (decimal)(0.5));
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, true);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, false);
            // At level 3, tabu search allows 300 iterations, with the same 100 iterations without
            // improvement as the lower levels.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 300);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 100);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, false);

            //---------------------------------------------------------------------
            // Niveau de recherche 4 (Très long)
            //---------------------------------------------------------------------


            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, true);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, true);
            // At level 4, the limits are 1000 generations, 200 without improvement, and a
            // population of 150.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 1000);
            // The ratio of no-improvement generations to total generations stays at one fifth from
            // level 3 to level 4: 100 of 500 becomes 200 of 1000, with both numbers doubling.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 200);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 150);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, (decimal)(0.5));
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, true);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, false);
            // At level 4, tabu search allows 1000 iterations and stops after 500 without
            // improvement.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 1000);
            // Here the tabu no-improvement limit is half the iteration limit, 500 of 1000. At
            // level 3 it was a third, 100 of 300, so at level 4 a search without progress is
            // allowed a larger share of its run before stopping.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 500);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, false);

            //---------------------------------------------------------------------
            // Niveau de recherche 5 (Monstrueux)
            //--------------------------------------------------------------------- 


            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.Activer_Algo_Genetique, false);
            // Level 5's switches are the same as at levels 2 to 4. As at every level, only the
            // limit values further down change.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_CMAX, true);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_ETI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_EUI, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_LMAX, true);
            // Level 5 has the highest limits: 2000 generations, 500 without improvement, and a
            // population of 200.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum, 2000);
            // The generation limit doubles from 1000 to 2000, but the no-improvement limit grows
            // from 200 to 500. The ratio therefore rises from a fifth at levels 3 and 4 to a
            // quarter here.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Nombre_Generation_Maximum_Sans_Amelioration, 500);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taille_Population, 200);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Taux_Mutation, (decimal)(0.5));
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Grand_Voisinage, true);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Activer_Reprise_A_Chaud, false);
            // At level 5, tabu search allows 2000 iterations and stops after 1000 without
            // improvement.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum, 2000);
            // Both tabu limits double exactly from level 4, 1000 to 2000 and 500 to 1000, which
            // keeps the no-improvement limit at half of the iteration limit.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Nombre_Iteration_Maximum_Sans_Amelioration, 1000);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.TS_Taille_Liste, -1);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Choix_Critere, false);
            // This is the last single-key write. From here on the method works with whole
            // weighting collections through Get_Tous_Coefficient_Ordo_V3 and
            // Set_Tous_Coefficient_Ordo_V3, which take a level number instead of a section enum.
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5, eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Activer_Saisie_Coefficients, false);

            // ------------------------------------------------------------
            // Pondération de chaque Niveau de recherche
            // ------------------------------------------------------------
            COL_COEFF_ORDO_V3 colCoefficient = SysRegistre.Get_Tous_Coefficient_Ordo_V3(1);
            // Clear is what makes the fetched list serve only as a container. Without it, the
            // three entries below would be added to whatever level 1 already held, and that longer
            // list would then be saved to all five levels.
            colCoefficient.Clear();

            // The collection read from level 1 is emptied, so it holds only the three entries
            // built below. Each entry's four weights add up to 1: 1+0+0+0, then 0+0+0+1, then
            // 0.5+0+0+0.5.
            COEFF_ORDO_V3 coeff = new COEFF_ORDO_V3();
            // Each of the four fields is set, including the zeros, so the entry does not rely on
            // the values a new COEFF_ORDO_V3 starts with.
            coeff.COEFF_CMAX = 1;
            coeff.COEFF_ETI = 0;
            coeff.COEFF_EUI = 0;
            coeff.COEFF_LMAX = 0;
            // This entry, CMAX alone at 1, is the first of three added in the order CMAX only,
            // LMAX only, then CMAX and LMAX at a half each.
            colCoefficient.Add(coeff);

            // This second weighting uses LMAX alone.
            coeff = new COEFF_ORDO_V3();
            // Building a new object leaves the first entry's values as they were added. The four
            // fields are then set afresh, with LMAX taking the whole weight of 1.
            coeff.COEFF_CMAX = 0;
            coeff.COEFF_ETI = 0;
            coeff.COEFF_EUI = 0;
            coeff.COEFF_LMAX = 1;
            colCoefficient.Add(coeff);

            // This third weighting splits evenly between CMAX and LMAX, at 0.5 each.
            coeff = new COEFF_ORDO_V3();
            // (decimal)0.5 converts the double literal to a decimal of exactly 0.5, so the two
            // halves add up to exactly 1, the same total as the two entries above.
            coeff.COEFF_CMAX = (decimal)0.5;
            coeff.COEFF_ETI = 0;
            coeff.COEFF_EUI = 0;
            coeff.COEFF_LMAX = (decimal)0.5;
            // The third entry completes the list. ETI and EUI are 0 in every entry, so no default
            // weighting gives weight to the two objectives that the switches above leave off.
            colCoefficient.Add(coeff);

            // The same collection object is saved for all five levels, so every level receives
            // identical weightings. Saving level 1 first and then the others does not change what
            // each level gets.
            SysRegistre.Set_Tous_Coefficient_Ordo_V3(1, colCoefficient);
            // The number passed is the level, the same kind of argument as the 1 given to
            // Get_Tous_Coefficient_Ordo_V3 above. The five calls, 1 to 5, match the count of the
            // five Niveau_Recherche sections written earlier.
            SysRegistre.Set_Tous_Coefficient_Ordo_V3(2, colCoefficient);
            SysRegistre.Set_Tous_Coefficient_Ordo_V3(3, colCoefficient);
            SysRegistre.Set_Tous_Coefficient_Ordo_V3(4, colCoefficient);
            // With level 5 saved, the method ends without returning any value or status, so the
            // caller gets no sign of which of these writes took effect.
            SysRegistre.Set_Tous_Coefficient_Ordo_V3(5, colCoefficient);

        }

    }
}
