/*
 * Builds small flexible job-shop problems by hand and solves them with one tabu search run.
 * Machines are added first, then operations with their eligible machines and durations. Each
 * operation gets a position in its default machine's sequence, and precedence links can be added
 * between operations. Lancer closes the load and runs the search, and the tests then pick the
 * first Pareto solution. They read back start, end and machine for each operation and check
 * durations, precedence, one operation at a time per machine and locked dates.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using obvalio.vsordo3;
using Xunit;

namespace Tests
{
    /// <summary>
    /// 005 obvalio.vsordo3: a small flexible job-shop solved through cla_workshopFlexible, loaded and
    /// run in the order claAppOrdonnancement.ordonnancer uses.
    /// </summary>
    public class OrdoTests
    {
        private static readonly string[] Machines = { "M1", "M2", "M3" };

        /// <summary>
        /// Twenty empty strings, passed as the last argument of every ajouterOperation call here.
        /// </summary>
        private static string[] ElementsVides()
        {
            string[] var = new string[20];
            for (int z = 0; z < 20; z++)
            {
                var[z] = "";
            }
            return var;
        }

        /// <summary>
        /// One launch, four criteria, at most 50 iterations, a stop after 20 without improvement
        /// and a list size of 10. allocation() runs after these sizes and before ts_alphas is
        /// filled. The weights give the first of the four criteria all the weight.
        /// </summary>
        private static cla_interface Parametres()
        {
            cla_interface param = new cla_interface();
            param.ts_nbLaunch = 1;
            param.ts_nbCriteres = 4;
            param.ts_nbIterMax = 50;
            param.ts_nbIterSansAmelMax = 20;
            param.ts_tailleListe = 10;
            param.allocation();
            param.ts_alphas[0] = new double[] { 1.0, 0.0, 0.0, 0.0 };
            return param;
        }

        /// <summary>Ends the load and runs one tabu search, as claAppOrdonnancement.ordonnancer does.</summary>
        private static void Lancer(cla_workshopFlexible atelier, cla_interface param)
        {
            // Order taken from claAppOrdonnancement.ordonnancer: close the load, attach the
            // parameters, prepare the launch, search launch 0, mark the search ended, then
            // finalise.
            atelier.finirChargement();
            atelier.interf = param;
            atelier.initialiserNouveauLancement();
            Assert.True(atelier.lancerTS(0, true));
            param.ts_termine = true;
            atelier.finaliserOrdonnancement();
        }

        [Fact]
        public void Ordonnancer_TroisJobsTroisMachines_RespectePrecedencesEtCapacite()
        {
            // job j, operation o: id 100 + 10 j + o, eligible on two machines, default on the first
            int[][] durees = { new[] { 3, 2, 4 }, new[] { 2, 4, 3 }, new[] { 4, 3, 2 } };
            // Durations are indexed [job][operation]; the second eligible machine always costs one
            // unit more than the default.
            cla_interface param = Parametres();
            cla_workshopFlexible atelier = new cla_workshopFlexible();
            atelier.interf = param;
            foreach (string m in Machines)
            {
                atelier.ajouterMachine(m);
            }
            var ids = new List<long>();
            var indices = new Dictionary<long, int>();
            for (int j = 0; j < 3; j++)
            {
                for (int o = 0; o < 3; o++)
                {
                    // Job 1, operation 2 gives id 112. Its default is Machines[(1+2)%3] = M1 and
                    // its alternative Machines[0+1] = M2.
                    long id = 100 + 10 * j + o;
                    string defaut = Machines[(j + o) % 3];
                    string autre = Machines[(j + o + 1) % 3];
                    int d = durees[j][o];
                    indices[id] = atelier.ajouterOperation(id, new[] { d, d + 1 }, new[] { defaut, autre }, defaut,
                        0, false, 0, false, 0, ElementsVides());
                    // Sequence key 10 o + j orders the load by operation rank first: the first
                    // operations of jobs 0, 1, 2 get 0, 1, 2, the second ones 10, 11, 12.
                    atelier.ajouterSequence(id, defaut, 10 * o + j);
                    ids.Add(id);
                }
            }
            for (int j = 0; j < 3; j++)
            {
                for (int o = 0; o < 2; o++)
                {
                    // Chains each operation to the next one of the same job, using the indices
                    // ajouterOperation returned rather than the ids.
                    atelier.ajouterLien(indices[100 + 10 * j + o], indices[100 + 10 * j + o + 1], 0);
                }
            }

            Lancer(atelier, param);

            Assert.True(param.ordoTermine);
            Assert.True(atelier.getNbPareto() > 0);
            Assert.True(atelier.setParetoCourant(0));

            var debut = new Dictionary<long, int>();
            var fin = new Dictionary<long, int>();
            var machine = new Dictionary<long, string>();
            // The expected duration comes from getDuree, so it follows whichever machine the
            // search assigned.
            foreach (int id in atelier.listeOperations)
            {
                debut[id] = atelier.getDebutOperation(id);
                fin[id] = atelier.getFinOperation(id);
                machine[id] = atelier.getNomMachineAssignee(id);
                Assert.Equal(fin[id] - debut[id], atelier.getDuree(id));
            }
            // 3 jobs × 3 operations.
            Assert.Equal(9, debut.Count);

            // precedence inside each job
            for (int j = 0; j < 3; j++)
            {
                for (int o = 0; o < 2; o++)
                {
                    // Each next operation of a job starts no earlier than the end of the one
                    // before it.
                    Assert.True(debut[100 + 10 * j + o + 1] >= fin[100 + 10 * j + o]);
                }
            }
            // one operation at a time on each machine
            foreach (long a in ids)
            {
                foreach (long b in ids)
                {
                    // a < b visits each pair of operations once and skips comparing an operation
                    // with itself.
                    if (a < b && machine[a] == machine[b])
                    {
                        Assert.True(fin[a] <= debut[b] || fin[b] <= debut[a],
                            $"{a} [{debut[a]},{fin[a]}] et {b} [{debut[b]},{fin[b]}] se chevauchent sur {machine[a]}");
                    }
                }
            }
            // Last operations 102, 112 and 122 end each job, and precedence was just checked, so
            // their latest end is the makespan.
            Assert.Equal(atelier.getCmax(0), Math.Max(fin[102], Math.Max(fin[112], fin[122])));
        }

        [Fact]
        public void AjouterOperation_MachineNonEligible_LeveOrdoException()
        {
            // Only M1 and M2 exist; asking for M3 must be refused with ERR_MACHINE_INCONNUE.
            cla_workshopFlexible atelier = new cla_workshopFlexible();
            atelier.ajouterMachine("M1");
            atelier.ajouterMachine("M2");

            cla_ordoException ex = Assert.Throws<cla_ordoException>(() =>
                atelier.ajouterOperation(1, new[] { 5 }, new[] { "M3" }, "M3", 0, false, 0, false, 0, ElementsVides()));
            Assert.Equal(cla_ordoException.ERR_MACHINE_INCONNUE, ex.code);
        }

        [Fact]
        public void Ordonnancer_DeplacementApresDeuxTachesVerrouillees_GardeLesDatesVerrouillees()
        {
            // One machine, built in the order 1 2 3 4 5 6 7: 4 and 5 are locked at [10,12] and
            // [12,14]; 3 (due at 9, so critical for Lmax) at position 2 is moved past both.
            // id, duration, release, locked end (0 = free)
            int[][] taches = { new[] { 1, 3, 0, 0 }, new[] { 2, 3, 0, 0 }, new[] { 3, 4, 6, 0 },
                new[] { 4, 2, 10, 12 }, new[] { 5, 2, 12, 14 }, new[] { 6, 2, 7, 0 }, new[] { 7, 2, 7, 0 } };
            // Arguments per operation: release t[2]; a due date of 9 set only for operation 3; a
            // lock flag and locked end from t[3]. Task 4 of duration 2 locked at 12 must start at
            // 10.
            cla_interface param = Parametres();
            cla_workshopFlexible atelier = new cla_workshopFlexible();
            atelier.interf = param;
            atelier.ajouterMachine("M1");
            foreach (int[] t in taches)
            {
                atelier.ajouterOperation(t[0], new[] { t[1] }, new[] { "M1" }, "M1",
                    t[2], t[0] == 3, t[0] == 3 ? 9 : 0, t[3] != 0, t[3], ElementsVides());
                // Using the id as sequence key loads the machine in the order 1 to 7.
                atelier.ajouterSequence(t[0], "M1", t[0]);
            }

            Lancer(atelier, param);

            Assert.True(atelier.getNbPareto() > 0);
            Assert.True(atelier.setParetoCourant(0));
            foreach (int[] t in taches)
            {
                int debut = atelier.getDebutOperation(t[0]);
                int fin = atelier.getFinOperation(t[0]);
                Assert.Equal(t[1], fin - debut);
                // No operation may start before its release date.
                Assert.True(debut >= t[2]);
                if (t[3] != 0)
                {
                    // A locked operation must keep its end exactly, wherever the search moved the
                    // others.
                    Assert.Equal(t[3], fin);
                }
                foreach (int[] u in taches)
                {
                    if (t[0] < u[0])
                    {
                        Assert.True(fin <= atelier.getDebutOperation(u[0]) || atelier.getFinOperation(u[0]) <= debut,
                            $"{t[0]} et {u[0]} se chevauchent");
                    }
                }
            }
        }

        [Fact]
        public void Bellman_GrapheSansCycle_CalculeLesCriteres()
        {
            // One machine with one, then three operations in sequence: no cycle, so bellman ends with 0.
            for (int n = 1; n <= 3; n += 2)
            {
                // The loop runs with n = 1, then n = 3.
                cla_interface param = Parametres();
                cla_workshopFlexible atelier = new cla_workshopFlexible();
                atelier.interf = param;
                atelier.ajouterMachine("M1");
                for (int id = 1; id <= n; id++)
                {
                    atelier.ajouterOperation(id, new[] { 2 }, new[] { "M1" }, "M1", 0, false, 0, false, 0, ElementsVides());
                    atelier.ajouterSequence(id, "M1", id);
                }

                Lancer(atelier, param);

                // clpareto is private, so reflection reads it to reach the first solution and run
                // bellman on it directly.
                cla_pareto pareto = (cla_pareto)typeof(cla_workshopFlexible)
                    .GetField("clpareto", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(atelier);
                Assert.Equal(0, pareto.getFjssp(0, 0).bellman());
            }
        }

        [Fact]
        public void Ordonnancer_FinAvantEcheance_GardeLaSolution()
        {
            // Operation 1 (deadline 20, tested) ends at 3 in the loaded order, well before its deadline.
            cla_interface param = Parametres();
            // Operation 1 (3 units) comes first in the sequence, so in the loaded order it ends at
            // 3. The checked bound is its end at 20.
            cla_workshopFlexible atelier = new cla_workshopFlexible();
            atelier.interf = param;
            atelier.ajouterMachine("M1");
            atelier.ajouterOperation(1, new[] { 3 }, new[] { "M1" }, "M1", 0, false, 0, true, 20, ElementsVides());
            atelier.ajouterSequence(1, "M1", 1);
            atelier.ajouterOperation(2, new[] { 2 }, new[] { "M1" }, "M1", 0, false, 0, false, 0, ElementsVides());
            atelier.ajouterSequence(2, "M1", 2);

            Lancer(atelier, param);

            Assert.True(atelier.getNbPareto() > 0);
            Assert.True(atelier.setParetoCourant(0));
            Assert.True(atelier.getFinOperation(1) <= 20);
        }
    }
}
