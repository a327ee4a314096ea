using System.IO;
namespace obvalio.vsordo3
{
       public class cla_fjssp
       {
               internal cla_job[] jobs;
               internal cla_operation[] operations;
               internal cla_machine[] machines;
               /// <summary>
               /// Holds the value from the last calculerResultat run; bellman writes its result
               /// only into valeursCriteres and never updates this field.
               /// </summary>
               private int cmax;
               private int lmax;
               internal double[] valeursCriteres;
               /// <summary>
               /// Shared by every instance: each criterion's highest and lowest value seen since
               /// the last reset, updated at the end of each successful evaluation.
               /// </summary>
               internal static double[] bornesSup;
               internal static double[] bornesInf;
               internal cla_interface interf;
               /// <summary>
               /// Allocates one slot per criterion; calculerResultat and bellman write four slots,
               /// so p_nbCriteres must be at least 4.
               /// </summary>
               public cla_fjssp(int p_nbCriteres, cla_interface p_interf)
               {
                       int num;
                       this.valeursCriteres = new double[p_nbCriteres];
                       this.interf = p_interf;
                       // The static bound arrays are created only by the first instance, so their
                       // length is fixed by that first p_nbCriteres value.
                       bool flag = cla_fjssp.bornesSup == null;
                       if (flag)
                       {
                              cla_fjssp.bornesSup = new double[p_nbCriteres];
                              cla_fjssp.bornesInf = new double[p_nbCriteres];
                       }
                       // Every construction, including the one inside clone, resets the shared
                       // bounds to the empty state, so bounds gathered earlier are lost.
                       num = 0;
                       while (num < p_nbCriteres)
                       {
                              cla_fjssp.bornesSup[num] = double.NegativeInfinity;
                              cla_fjssp.bornesInf[num] = double.PositiveInfinity;
                              num++;
                       }
               }
               /// <summary>
               /// Puts the bounds back to the empty state, where max(-inf, v) and min(+inf, v) both
               /// give v on the next evaluation; throws if no instance has been built yet.
               /// </summary>
               public static void resetBornes()
               {
                  int num;
                  for (num = 0; num < cla_fjssp.bornesSup.Length; num++)
                  {
                         cla_fjssp.bornesSup[num] = double.NegativeInfinity;
                         cla_fjssp.bornesInf[num] = double.PositiveInfinity;
                  }
               }
               /// <summary>
               /// Deep copy: machines, operations and jobs are new objects, and every cross
               /// reference is rewired to point into the copy, so a search can change the copy
               /// without touching this schedule.
               /// </summary>
               public cla_fjssp clone()
               {
                       cla_fjssp copie = new cla_fjssp(this.valeursCriteres.Length, this.interf);
                       copie.machines = new cla_machine[this.machines.Length];
                       copie.operations = new cla_operation[this.operations.Length];
                       copie.jobs = new cla_job[this.jobs.Length];
                       copie.cmax = this.cmax;
                       copie.lmax = this.lmax;
                       for (int i = 0; i < this.valeursCriteres.Length; i++)
                       {
                              copie.valeursCriteres[i] = this.valeursCriteres[i];
                       }
                       for (int i = 0; i < this.machines.Length; i++)
                       {
                              copie.machines[i] = this.machines[i].clone();
                       }
                       // Each operation is cloned against the copy. The loop then finds its index
                       // in its old machine's operations and stores the clone at the same index in the
                       // cloned machine, so machine order is kept.
                       for (int i = 0; i < this.operations.Length; i++)
                       {
              cla_operation cla_operation = this.operations[i];
              copie.operations[i] = cla_operation.clone(copie);
              cla_machine cla_machine = copie.operations[i].machineAffectee;
              cla_machine cla_machine2 = cla_operation.machineAffectee;
              int j;
              for (j = 0; j < cla_machine2.operations.Length; j++)
              {
                if (cla_machine2.operations[j] == cla_operation)
                {
                  break;
                }
              }
                               // An operation missing from its own machine's operations means the schedule
                               // is inconsistent, so clone throws -2 instead of leaving an empty
                               // slot.
                               bool flag = j == cla_machine2.operations.Length;
                               if (flag)
                               {
                                      throw new cla_ordoException(-2);
                               }
                               cla_machine.operations[j] = copie.operations[i];
                       }
                       // Runs only after every operation has been copied, because the index fields
                       // (indiceOpPrecedente, indiceOpSuivante, sdPredecesseurs, sdSuccesseurs) are turned back into references to copy objects, never
                       // to originals.
                       for (int i = 0; i < this.operations.Length; i++)
                       {
                              cla_operation ope = copie.operations[i];
                              bool flag = ope.indiceOpPrecedente != -1;
                              if (flag)
                              {
                                      ope.opTransfertAval = copie.operations[ope.indiceOpPrecedente];
                              }
                              else
                              {
                                      ope.opTransfertAval = null;
                              }
                              bool flag2 = ope.indiceOpSuivante != -1;
                              if (flag2)
                              {
                                      ope.opTransfertAmont = copie.operations[ope.indiceOpSuivante];
                              }
                              else
                              {
                                      ope.opTransfertAmont = null;
                              }
                              for (int j = 0; j < ope.getNbPredecesseur(); j++)
                              {
                                      ope.predecesseurs[j] = copie.operations[ope.sdPredecesseurs[j]];
                              }
                              for (int j = 0; j < ope.getNbSuccesseur(); j++)
                              {
                                      ope.successeurs[j] = copie.operations[ope.sdSuccesseurs[j]];
                              }
                       }
                       // cla_job.clone shares idsOperations and leaves operations empty; this loop
                       // fills it by matching numero ids, then points each copied operation back at
                       // its copied job.
                       for (int i = 0; i < this.jobs.Length; i++)
                       {
              cla_job cla_job = this.jobs[i];
                               copie.jobs[i] = cla_job.clone();
              cla_job jobCopie = copie.jobs[i];
                               for (int j = 0; j < jobCopie.idsOperations.Length; j++)
                               {
                                 int k;
                                 // This is a linear search for each job operation, so the cost is
                                 // jobs × operations. If no id matches, k equals the array length
                                 // and the next line throws IndexOutOfRangeException.
                                 for (k = 0; k < copie.operations.Length; k++)
                                 {
                                   if (copie.operations[k].numero == jobCopie.idsOperations[j])
                                   {
                                     break;
                                   }
                                 }
                                      jobCopie.operations[j] = copie.operations[k];
                                      jobCopie.operations[j].job = jobCopie;
                               }
                       }
                       return copie;
               }
               public int getCmax()
               {
                       return this.cmax;
               }
               public int getLmax()
               {
                       return this.lmax;
               }
               /// <summary>
               /// Total tardiness: the sum of the job retard values from the last evaluation.
               /// retard is reset to 0 and only raised, so it is never negative.
               /// </summary>
               public int getETi()
               {
                 int num = 0;
                       for (int i = 0; i < this.jobs.Length; i++)
                       {
                              num += this.jobs[i].retard;
                       }
                       return num;
               }
               /// <summary>
               /// Number of late jobs: counts the jobs whose retard is greater than zero.
               /// </summary>
               public int getEUi()
               {
                 int num = 0;
                       for (int i = 0; i < this.jobs.Length; i++)
                       {
                              bool flag = this.jobs[i].retard > 0;
                              if (flag)
                              {
                                      num++;
                              }
                       }
                       return num;
               }
               /// <summary>
               /// Forward pass over the precedence graph only (Kahn's topological order), which
               /// computes the earliest starts lissageMin. A backward pass in reverse order then pushes
               /// deadlines and due dates to predecessors and computes the tail debut.
               /// </summary>
               internal int calculerFenetres()
               {
        int num = -1;
                       int nbOperations = this.operations.Length;
                       // ordre is both the FIFO queue and the topological order. lecture is the read
                       // position and ecriture the write position, and the backward pass walks the
                       // same array in reverse.
                       int[] ordre = new int[nbOperations];
                       int lecture = 0;
                       int ecriture = 0;
                       int[] nbPreds = new int[nbOperations];
                       for (int i = 0; i < nbOperations; i++)
                       {
              cla_operation cla_operation = this.operations[i];
                               nbPreds[i] = cla_operation.getNbPredecesseur();
                               bool flag = nbPreds[i] == 0;
                               if (flag)
                               {
                                      ordre[ecriture] = i;
                                      ecriture++;
                               }
                               cla_operation.lissageMin = cla_operation.priorite;
                               cla_operation.lissageMax = int.MaxValue;
                               cla_operation.debut = 0;
                               cla_operation.fin = 0;
                               cla_operation.debutPlusTot = cla_operation.lissageMin;
                               cla_operation.debutFixe = cla_operation.fixee;
                               cla_operation.finPlusTot = cla_operation.duree;
                               cla_operation.finFixe = cla_operation.bloquee;
                               cla_operation.dateLivraison = cla_operation.dateFixee;
                               // The duration is taken for the operation's current machine choice,
                               // index indiceMachineAffectee.
                               cla_operation.dureeAffectee = cla_operation.durees[cla_operation.indiceMachineAffectee];
                       }
                       int nbTraitees = 0;
                       while (lecture < ecriture)
                       {
              cla_operation cla_operation2 = this.operations[ordre[lecture]];
                               cla_operation2.debutPlusTot = cla_operation2.lissageMin;
                               cla_operation2.fin = cla_operation2.debutPlusTot + cla_operation2.dureeAffectee;
                               for (int i = 0; i < cla_operation2.getNbSuccesseur(); i++)
                               {
                                 int num5 = cla_operation2.sdSuccesseurs[i];
                cla_operation cla_operation3 = cla_operation2.successeurs[i];
                int num6 = cla_operation2.typesSuccesseurs[i];
                                      // A successor cannot start before this operation's end plus
                                      // the edge lag typesSuccesseurs. For example, end 12 with lag 3 raises the
                                      // successor's lissageMin to at least 15.
                                      cla_operation3.lissageMin = System.Math.Max(cla_operation3.lissageMin, cla_operation2.fin + num6);
                                      nbPreds[num5]--;
                                      bool flag2 = nbPreds[num5] == 0;
                                      if (flag2)
                                      {
                                             ordre[ecriture] = num5;
                                             ecriture++;
                                      }
                               }
                               nbTraitees++;
                               lecture++;
                       }
                       // If fewer operations were processed than exist, some never reached zero
                       // pending predecessors, which means the precedence graph has a cycle (-8).
                       bool flag3 = nbTraitees != nbOperations;
                       if (flag3)
                       {
                              throw new cla_ordoException(-8);
                       }
                       // Reverse topological order guarantees that every successor is handled
                       // before its predecessors, so the propagated limits are final when read.
                       while ((ecriture -= 1) >= 0)
                       {
              cla_operation cla_operation4 = this.operations[ordre[ecriture]];
              cla_machine cla_machine = cla_operation4.machineAffectee;
                               if (cla_operation4.finFixe)
                               {
                  // If the earliest finish on this machine already goes past the deadline dateLivraison, no
                  // schedule can meet it, so the exception carries the operation code.
                  double num7 = cla_machine.finAuPlusTot(cla_operation4.lissageMin, cla_operation4.dureeAffectee);
                                      bool flag4 = num7 > cla_operation4.dateLivraison;
                                      if (flag4)
                                      {
                                             throw new cla_ordoException(-7)
                                             {
                                                    code_ope = cla_operation4.numeroGamme
                                             };
                                      }
                                      // num is set here only when finFixe is true, and it is read below
                                      // only under the same condition, so the starting value -1 is
                                      // never used.
                                      num = cla_machine.debutAuPlusTard(cla_operation4.dateLivraison, cla_operation4.dureeAffectee);
                               }
                               for (int i = 0; i < cla_operation4.getNbPredecesseur(); i++)
                               {
                  cla_operation cla_operation5 = cla_operation4.predecesseurs[i];
                  cla_machine cla_machine2 = cla_operation5.machineAffectee;
                  int num8 = cla_operation4.typesPredecesseurs[i];
                                      if (cla_operation4.finFixe)
                                      {
                        int num9 = cla_machine2.finAuPlusTot(num, -num8);
                                             // The tightest deadline wins. A predecessor without a
                                             // deadline takes this one, and one with a deadline
                                             // keeps the smaller of the two.
                                             bool flag5 = !cla_operation5.finFixe || (cla_operation5.finFixe && num9 < cla_operation5.dateLivraison);
                                             if (flag5)
                                             {
                                                    cla_operation5.dateLivraison = num9;
                                                    cla_operation5.finFixe = true;
                                             }
                                      }
                                      if (cla_operation4.debutFixe)
                                      {
                        // Due date passed back to the predecessor: this operation's due date minus
                        // its duration and the edge lag. For example, 50 - (8 + 2) = 40.
                        int num10 = cla_operation4.finPlusTot - (cla_operation4.dureeAffectee + num8);
                                             bool flag6 = !cla_operation5.debutFixe || (cla_operation5.debutFixe && num10 < cla_operation5.finPlusTot);
                                             if (flag6)
                                             {
                                                    cla_operation5.finPlusTot = num10;
                                                    cla_operation5.debutFixe = true;
                                             }
                                      }
                                      // Tail length: the longest duration-plus-lag path from the
                                      // predecessor to the end of the graph, without its own
                                      // duration.
                                      cla_operation5.debut = System.Math.Max(cla_operation5.debut, cla_operation4.debut + cla_operation4.dureeAffectee + num8);
                               }
                       }
                       return 0;
               }
               /// <summary>
               /// Walks backward from the sink operations that have a deadline (bloquee), setting the
               /// latest finish lissageMax through debutAuPlusTard. Predecessors are queued only after all their
               /// successors are counted, so operations that reach no deadline keep the lissageMax set
               /// earlier.
               /// </summary>
               internal int calculerDatesAuPlusTard()
               {
        int nbOperations = this.operations.Length;
                       int[] ordre = new int[nbOperations];
                       int lecture = 0;
                       int ecriture = 0;
                       int[] nbSuccs = new int[nbOperations];
                       for (int i = 0; i < nbOperations; i++)
                       {
              cla_operation cla_operation = this.operations[i];
                               nbSuccs[i] = cla_operation.getNbSuccesseur();
                               bool flag = nbSuccs[i] == 0 && cla_operation.bloquee;
                               if (flag)
                               {
                                      ordre[ecriture] = i;
                                      ecriture++;
                               }
                       }
                       while (lecture < ecriture)
                       {
              cla_operation cla_operation2 = this.operations[ordre[lecture]];
                // The machine is looked up through indicesMachines at the current choice index, not through machineAffectee;
                // for a consistent operation the two agree.
                int num4 = cla_operation2.indicesMachines[cla_operation2.indiceMachineAffectee];
              cla_machine cla_machine = this.machines[num4];
                               cla_operation2.lissageMax = cla_machine.debutAuPlusTard(cla_operation2.dateLivraison, cla_operation2.dureeAffectee);
                               for (int i = 0; i < cla_operation2.getNbPredecesseur(); i++)
                               {
                  int num5 = cla_operation2.sdPredecesseurs[i];
                                      nbSuccs[num5]--;
                                      bool flag2 = nbSuccs[num5] == 0;
                                      if (flag2)
                                      {
                                             ordre[ecriture] = num5;
                                             ecriture++;
                                      }
                               }
                               lecture++;
                       }
                       return 0;
               }
               /// <summary>
               /// The main evaluation. It runs a topological pass over the precedence and
               /// machine-order arcs together, sets start and end times, and gathers makespan,
               /// maximum lateness and job tardiness. If p_calculQj is true, it also computes the
               /// tails used by the critical-path tests. Returns 0 on success, -7 when a deadline
               /// is missed, and -8 when there is a cycle.
               /// </summary>
               public int calculerResultat(bool p_calculQj)
               {
                       // Every call counts as one evaluated solution on the shared interface
                       // object, even when it later returns -7 or -8.
                       this.interf.nbSolEvaluees += 1L;
                       // Starts from int.MinValue so that any end time replaces it. With no
                       // operations, both values stay at int.MinValue.
                       this.cmax = int.MinValue;
                       this.lmax = int.MinValue;
                       for (int i = 0; i < this.machines.Length; i++)
                       {
              cla_machine cla_machine = this.machines[i];
              cla_machine.numOpLiee = cla_machine.etat;
                               // Machine state arrays are copied with a fixed length of 20, so valeursMsd,
                               // opLiees and valeursComposants must have at least 20 entries.
                               for (int j = 0; j < 20; j++)
                               {
                                      cla_machine.valeursMsd[j] = cla_machine.opLiees[j];
                               }
                       }
                       int nbOperations = this.operations.Length;
                       int[] ordre = new int[nbOperations];
                       int lecture = 0;
                       int ecriture = 0;
                       int[] nbPreds = new int[nbOperations];
                       for (int i = 0; i < nbOperations; i++)
                       {
              cla_operation cla_operation = this.operations[i];
                               nbPreds[i] = cla_operation.getNbPredecesseur();
                               // The previous operation on the same machine counts as one more
                               // predecessor, so an operation is released only after its machine
                               // predecessor is done.
                               bool flag = cla_operation.indiceOpPrecedente != -1;
                               if (flag)
                               {
                                      nbPreds[i]++;
                               }
                               bool flag2 = nbPreds[i] == 0;
                               if (flag2)
                               {
                                      ordre[ecriture] = i;
                                      ecriture++;
                               }
              cla_machine machine = cla_operation.machineAffectee;
                               bool flag3 = cla_operation.opTransfertAval != null;
                               if (flag3)
                               {
                  // The initial earliest start also takes the machine's state term (coutReglage) into
                  // account, but only for operations that have a machine predecessor.
                  cla_operation.retard = machine.coutReglage(machine.valeursMsd, cla_operation.valeursComposants);
                               }
                               else
                               {
                                      cla_operation.retard = 0;
                               }
                               cla_operation.avance = machine.finAuPlusTard(machine.numOpLiee);
                  int num3 = machine.finAuPlusTot(cla_operation.avance, cla_operation.retard);
                               cla_operation.lissageMin = System.Math.Max(cla_operation.priorite, num3);
                               cla_operation.avance = 0;
                               cla_operation.debut = 0;
                               cla_operation.fin = 0;
                               cla_operation.debutPlusTot = cla_operation.lissageMin;
                               cla_operation.debutFixe = cla_operation.fixee;
                               cla_operation.finPlusTot = cla_operation.duree;
                               cla_operation.job.retard = 0;
                       }
                       int num4 = 0;
                       while (lecture < ecriture)
                       {
              cla_operation cla_operation2 = this.operations[ordre[lecture]];
              cla_machine cla_machine2 = cla_operation2.machineAffectee;
                               // lissageMin is changed through finAuPlusTard before it is used, so the start always
                               // goes through the machine's calendar mapping.
                               cla_operation2.lissageMin = cla_machine2.finAuPlusTard(cla_operation2.lissageMin);
                               bool flag4 = cla_operation2.opTransfertAval != null;
                               if (flag4)
                               {
                    cla_operation2.retard = cla_machine2.coutReglage(cla_machine2.valeursMsd, cla_operation2.valeursComposants);
                               }
                               else
                               {
                                      cla_operation2.retard = 0;
                               }
                               cla_operation2.avance = cla_machine2.debutAuPlusTard(cla_operation2.lissageMin, cla_operation2.retard);
                               cla_operation2.debutPlusTot = cla_operation2.lissageMin;
                               cla_operation2.fin = cla_machine2.finAuPlusTot(cla_operation2.debutPlusTot, cla_operation2.dureeAffectee);
                               // Stops at the first operation that ends after its deadline. The
                               // criteria and bounds from the previous run then stay unchanged.
                               bool flag5 = cla_operation2.bloquee && cla_operation2.fin > cla_operation2.dateFixee;
                               if (flag5)
                               {
                                      return -7;
                               }
                               // After this operation the machine state becomes its valeursComposants. Operations
                               // on one machine are released in sequence, so the next one sees the
                               // correct state.
                               for (int i = 0; i < 20; i++)
                               {
                                      cla_machine2.valeursMsd[i] = cla_operation2.valeursComposants[i];
                               }
                               int nbSuccesseur = cla_operation2.getNbSuccesseur();
                               for (int i = 0; i < nbSuccesseur; i++)
                               {
                  int num5 = cla_operation2.sdSuccesseurs[i];
                  cla_operation cla_operation3 = cla_operation2.successeurs[i];
                  int num6 = cla_operation2.typesSuccesseurs[i];
                                      // A non-negative lag counts from this operation's end. A
                                      // negative lag goes through the machine's debutAuPlusTard with the lag
                                      // made positive, then through the successor machine's debutDansTrous,
                                      // before being compared.
                                      bool flag6 = num6 >= 0;
                                      if (flag6)
                                      {
                    int num7 = cla_operation2.fin + num6;
                                             bool flag7 = cla_operation3.lissageMin < num7;
                                             if (flag7)
                                             {
                                                    cla_operation3.lissageMin = num7;
                                             }
                                      }
                                      else
                                      {
                      int num7 = cla_machine2.debutAuPlusTard(cla_operation2.fin, -num6);
                                             num7 = cla_operation3.machineAffectee.debutDansTrous(num7);
                                             bool flag8 = cla_operation3.lissageMin < num7;
                                             if (flag8)
                                             {
                                                    cla_operation3.lissageMin = num7;
                                             }
                                      }
                                      nbPreds[num5]--;
                                      bool flag9 = nbPreds[num5] == 0;
                                      if (flag9)
                                      {
                                             ordre[ecriture] = num5;
                                             ecriture++;
                                      }
                               }
                               // The machine successor's start is pushed past this end, adjusted
                               // by finAuPlusTard and by the coutReglage term between the two states. It also loses
                               // the extra pending count added above.
                               bool flag10 = cla_operation2.indiceOpSuivante != -1;
                               if (flag10)
                               {
                                      int numSucc = cla_operation2.indiceOpSuivante;
                  cla_operation cla_operation4 = cla_operation2.opTransfertAmont;
                                      cla_operation4.retard = cla_machine2.coutReglage(cla_operation2.valeursComposants, cla_operation4.valeursComposants);
                                      cla_operation4.avance = cla_machine2.finAuPlusTard(cla_operation2.fin);
                    int num8 = cla_machine2.finAuPlusTot(cla_operation4.avance, cla_operation4.retard);
                                      bool flag11 = cla_operation4.lissageMin < num8;
                                      if (flag11)
                                      {
                                             cla_operation4.lissageMin = num8;
                                      }
                                      nbPreds[numSucc]--;
                                      bool flag12 = nbPreds[numSucc] == 0;
                                      if (flag12)
                                      {
                                             ordre[ecriture] = numSucc;
                                             ecriture++;
                                      }
                               }
                               // Makespan is the largest end time. Lateness is end minus due date
                               // and counts only for operations with a due date; a job's retard is
                               // the largest lateness among its operations.
                               bool flag13 = this.cmax < cla_operation2.fin;
                               if (flag13)
                               {
                                      this.cmax = cla_operation2.fin;
                               }
                               bool fg = cla_operation2.debutFixe;
                               if (fg)
                               {
                    int num7 = cla_operation2.fin - cla_operation2.finPlusTot;
                                      bool flag14 = this.lmax < num7;
                                      if (flag14)
                                      {
                                             this.lmax = num7;
                                      }
                                      bool flag15 = cla_operation2.job.retard < num7;
                                      if (flag15)
                                      {
                                             cla_operation2.job.retard = num7;
                                      }
                               }
                               num4++;
                               lecture++;
                       }
                       // If not all operations were released, the precedence and machine arcs
                       // together form a cycle.
                       bool flag16 = num4 != nbOperations;
                       if (flag16)
                       {
                              return -8;
                       }
                       bool flag17 = p_calculQj;
                       if (flag17)
                       {
                              // Goes through the processing order in reverse, so every successor's
                              // debut is final before it is used. A tail is the successor's tail,
                              // plus its time from lissageMin to fin, plus the arc lag.
                              while ((ecriture -= 1) >= 0)
                              {
                cla_operation cla_operation5 = this.operations[ordre[ecriture]];
                                      int getNbPredecesseur = cla_operation5.getNbPredecesseur();
                                      for (int i = 0; i < getNbPredecesseur; i++)
                                      {
                        cla_operation cla_operation6 = cla_operation5.predecesseurs[i];
                    int num9 = cla_operation5.debut + (cla_operation5.fin - cla_operation5.lissageMin) + cla_operation5.typesPredecesseurs[i];
                                             bool flag18 = cla_operation6.debut < num9;
                                             if (flag18)
                                             {
                                                    cla_operation6.debut = num9;
                                             }
                                      }
                                      bool flag19 = cla_operation5.opTransfertAval != null;
                                      if (flag19)
                                      {
                    cla_operation cla_operation7 = cla_operation5.opTransfertAval;
                    // On the machine arc the tail counts from avance, not from lissageMin.
                    int num9 = cla_operation5.debut + (cla_operation5.fin - cla_operation5.avance);
                                             bool flag20 = cla_operation7.debut < num9;
                                             if (flag20)
                                             {
                                                    cla_operation7.debut = num9;
                                             }
                                      }
                               }
                       }
                       // Criterion slots are fixed: 0 makespan, 1 maximum lateness, 2 total
                       // tardiness, 3 number of late jobs.
                       this.valeursCriteres[0] = (double)this.cmax;
                       this.valeursCriteres[1] = (double)this.lmax;
                       this.valeursCriteres[2] = 0.0;
                       this.valeursCriteres[3] = 0.0;
                       for (int i = 0; i < this.jobs.Length; i++)
                       {
                              bool flag21 = this.jobs[i].retard > 0;
                              if (flag21)
                              {
                                      this.valeursCriteres[2] += this.jobs[i].retard;
                                      this.valeursCriteres[3] += 1.0;
                              }
                       }
                       // The loop length comes from the shared bounds, so it reads valeursCriteres
                       // up to that length; an instance with fewer criteria would overflow.
                       for (int i = 0; i < cla_fjssp.bornesSup.Length; i++)
                       {
                              cla_fjssp.bornesSup[i] = System.Math.Max(cla_fjssp.bornesSup[i], this.valeursCriteres[i]);
                              cla_fjssp.bornesInf[i] = System.Math.Min(cla_fjssp.bornesInf[i], this.valeursCriteres[i]);
                       }
                       return 0;
               }
               /// <summary>
               /// Label-correcting (Bellman–Ford style) evaluation. It relaxes all operations
               /// repeatedly until one sweep makes no change. It does not need a topological order,
               /// and it ends with -8 once the limit of operation-count sweeps is reached.
               /// </summary>
               public int bellman()
               {
                       int num2 = -2147483648;
                       int num3 = -2147483648;
                       for (int i = 0; i < this.machines.Length; i++)
                       {
              cla_machine cla_machine = this.machines[i];
              cla_machine.numOpLiee = cla_machine.etat;
                               for (int j = 0; j < 20; j++)
                               {
                                      cla_machine.valeursMsd[j] = cla_machine.opLiees[j];
                               }
                       }
                       int num4 = this.operations.Length;
                       for (int i = 0; i < num4; i++)
                       {
              cla_operation cla_operation = this.operations[i];
              cla_machine cla_machine2 = cla_operation.machineAffectee;
              // Unlike calculerResultat, this always applies the coutReglage term to the machine's starting
              // state, whether or not there is a machine predecessor.
              cla_operation.retard = cla_machine2.coutReglage(cla_machine2.valeursMsd, cla_operation.valeursComposants);
              cla_operation.avance = cla_machine2.finAuPlusTard(cla_machine2.numOpLiee);
              int num5 = cla_machine2.finAuPlusTot(cla_operation.avance, cla_operation.retard);
              cla_operation.lissageMin = System.Math.Max(cla_operation.priorite, num5);
              cla_operation.avance = 0;
              cla_operation.debut = 0;
              cla_operation.fin = 0;
              cla_operation.debutPlusTot = cla_operation.lissageMin;
              cla_operation.debutFixe = cla_operation.fixee;
              cla_operation.finPlusTot = cla_operation.duree;
              cla_operation.finFixe = cla_operation.bloquee;
              cla_operation.dateLivraison = cla_operation.dateFixee;
              cla_operation.fin = cla_machine2.finAuPlusTot(cla_operation.debutPlusTot, cla_operation.dureeAffectee);
              cla_operation.job.retard = 0;
                       }
                       int num6 = 1;
                       bool flag = false;
                       // num6 counts sweeps. With n operations, n-1 sweeps are enough for any
                       // acyclic graph, so reaching n is treated as a cycle.
                       while (!flag && num6 != num4)
                       {
                              num6++;
                              flag = true;
                              for (int i = 0; i < num4; i++)
                              {
                cla_operation cla_operation2 = this.operations[i];
                cla_machine cla_machine3 = cla_operation2.machineAffectee;
                int num7 = cla_operation2.lissageMin;
                                      int num8 = cla_operation2.getNbPredecesseur();
                                      for (int j = 0; j < num8; j++)
                                      {
                        cla_operation cla_operation3 = cla_operation2.predecesseurs[j];
                    int num9 = cla_operation2.typesPredecesseurs[j];
                                             bool flag2 = num9 >= 0;
                                             if (flag2)
                                             {
                                                    int num10 = cla_operation3.fin + num9;
                                                    bool flag3 = num7 < num10;
                                                    if (flag3)
                                                    {
                                                           num7 = num10;
                                                    }
                                             }
                                             else
                                             {
                          int num10 = cla_machine3.debutAuPlusTard(cla_operation3.fin, -num9);
                                                    num10 = cla_machine3.debutDansTrous(num10);
                                                    bool flag4 = num7 < num10;
                                                    if (flag4)
                                                    {
                                                           num7 = num10;
                                                    }
                                             }
                                      }
                                      cla_operation2.retard = 0;
                                      bool flag5 = cla_operation2.opTransfertAval != null;
                                      if (flag5)
                                      {
                                             cla_operation ey = cla_operation2.opTransfertAval;
                        cla_operation2.retard = cla_machine3.coutReglage(ey.valeursComposants, cla_operation2.valeursComposants);
                        // The machine predecessor's end, adjusted by the state term between the
                        // two operations, limits this start.
                        int num10 = cla_machine3.finAuPlusTot(ey.fin, cla_operation2.retard);
                                             bool flag6 = num7 < num10;
                                             if (flag6)
                                             {
                                                    num7 = num10;
                                             }
                                      }
                                      bool flag7 = cla_operation2.lissageMin < num7;
                                      if (flag7)
                                      {
                      // A start is only ever raised, never lowered, so the iteration converges.
                      // Each raise marks the sweep as changed.
                      cla_operation2.lissageMin = cla_machine3.finAuPlusTard(num7);
                                             cla_operation2.retard = cla_machine3.coutReglage(cla_machine3.valeursMsd, cla_operation2.valeursComposants);
                      cla_operation2.avance = cla_machine3.debutAuPlusTard(cla_operation2.lissageMin, cla_operation2.retard);
                                             cla_operation2.debutPlusTot = cla_operation2.lissageMin;
                                             cla_operation2.fin = cla_machine3.finAuPlusTot(cla_operation2.debutPlusTot, cla_operation2.dureeAffectee);
                                             // When finFixe is false, dateLivraison is never tested.
                                             bool flag8 = cla_operation2.finFixe && cla_operation2.fin > cla_operation2.dateLivraison;
                                             if (flag8)
                                             {
                                                    return -7;
                                             }
                                             flag = false;
                                      }
                                      // Makespan and lateness are gathered during every sweep.
                                      // Values only grow, so the last sweep's values are the final
                                      // ones.
                                      bool flag9 = num2 < cla_operation2.fin;
                                      if (flag9)
                                      {
                                             num2 = cla_operation2.fin;
                                      }
                                      bool fg = cla_operation2.debutFixe;
                                      if (fg)
                                      {
                        int num10 = cla_operation2.fin - cla_operation2.finPlusTot;
                                             bool flag10 = num3 < num10;
                                             if (flag10)
                                             {
                                                    num3 = num10;
                                             }
                                             bool flag11 = cla_operation2.job.retard < num10;
                                             if (flag11)
                                             {
                                                    cla_operation2.job.retard = num10;
                                             }
                                      }
                               }
                       }
                       // If the graph has exactly one operation, num6 starts equal to num4, so the
                       // loop never runs and the method returns -8.
                       bool flag12 = num6 == num4;
                       if (flag12)
                       {
                              return -8;
                       }
                       this.valeursCriteres[0] = (double)num2;
                       this.valeursCriteres[1] = (double)num3;
                       this.valeursCriteres[2] = 0.0;
                       this.valeursCriteres[3] = 0.0;
                       for (int i = 0; i < this.jobs.Length; i++)
                       {
                              bool flag13 = this.jobs[i].retard > 0;
                              if (flag13)
                              {
                                      this.valeursCriteres[2] += this.jobs[i].retard;
                                      this.valeursCriteres[3] += 1.0;
                              }
                       }
                       for (int i = 0; i < cla_fjssp.bornesSup.Length; i++)
                       {
                              cla_fjssp.bornesSup[i] = System.Math.Max(cla_fjssp.bornesSup[i], this.valeursCriteres[i]);
                              cla_fjssp.bornesInf[i] = System.Math.Min(cla_fjssp.bornesInf[i], this.valeursCriteres[i]);
                       }
                       return 0;
               }
               /// <summary>
               /// An operation is on a critical path for makespan when its end plus its tail equals
               /// Cmax. This needs a prior calculerResultat(true).
               /// </summary>
               public bool estCritiqueCmax(int p_numOpe)
               {
        cla_operation cla_operation = this.operations[p_numOpe];
        bool result;
                       if (cla_operation.fin + cla_operation.debut == this.cmax)
                       {
                              result = true;
                       }
                       else
                       {
                              result = false;
                       }
                       return result;
               }
               /// <summary>
               /// An operation counts as critical for tardiness when its lateness is not negative
               /// and is above 80% of Lmax. For example, with Lmax 10, any lateness above 8.
               /// </summary>
               public bool estCritiqueRetard(int p_numOpe)
               {
        cla_operation cla_operation = this.operations[p_numOpe];
        bool result;
                       if (!cla_operation.debutFixe)
                       {
                              result = false;
                       }
                       else
                       {
            double num2 = cla_operation.fin - cla_operation.finPlusTot;
            double num = (double)this.lmax;
                              bool flag2 = num2 >= 0.0 && num2 > num * 0.8;
                              if (flag2)
                              {
                                      result = true;
                              }
                              else
                              {
                                      result = false;
                              }
                       }
                       return result;
               }
               /// <summary>
               /// An exact match with Lmax. Operations without a due date keep finPlusTot from duree, so check
               /// that debutFixe is set before relying on this test.
               /// </summary>
               public bool estCritiqueLmax(int p_numOpe)
               {
        cla_operation cla_operation = this.operations[p_numOpe];
        bool result;
                       if (cla_operation.fin - cla_operation.finPlusTot == this.lmax)
                       {
                              result = true;
                       }
                       else
                       {
                              result = false;
                       }
                       return result;
               }
               public bool estCritique(int p_numOpe)
               {
        bool result;
                       if (this.estCritiqueCmax(p_numOpe) || this.estCritiqueLmax(p_numOpe))
                       {
                              result = true;
                       }
                       else
                       {
                              result = false;
                       }
                       return result;
               }
               /// <summary>
               /// Depth-first search from the successors of p_numOpe along precedence and machine
               /// arcs. It returns true if p_numOpe can be reached again.
               /// </summary>
               public bool estDansCycle(int p_numOpe)
               {
        int num = 0;
                       int[] array = new int[this.operations.Length];
                       bool[] array2 = new bool[this.operations.Length];
                       for (int i = 0; i < this.operations.Length; i++)
                       {
                              array2[i] = false;
                       }
              cla_operation cla_operation = this.operations[p_numOpe];
                       for (int i = 0; i < cla_operation.getNbSuccesseur(); i++)
                       {
                              // The first successors are not marked as visited, so one of them may
                              // be pushed onto the stack a second time; the stack is sized to the
                              // operation count.
                              array[num] = cla_operation.sdSuccesseurs[i];
                              num++;
                       }
                       bool flag = cla_operation.indiceOpSuivante != -1;
                       if (flag)
                       {
                              array[num] = cla_operation.indiceOpSuivante;
                              num++;
                       }
                       while (num > 0)
                       {
                              num--;
                int p_ope = array[num];
                              bool flag2 = p_ope == p_numOpe;
                              bool result;
                              if (flag2)
                              {
                                      result = true;
                                      return result;
                              }
                cla_operation cla_operation2 = this.operations[p_ope];
                              for (int i = 0; i < cla_operation2.getNbSuccesseur(); i++)
                              {
                                      bool flag3 = !array2[cla_operation2.sdSuccesseurs[i]];
                                      if (flag3)
                                      {
                                             array[num] = cla_operation2.sdSuccesseurs[i];
                                             num++;
                                             array2[cla_operation2.sdSuccesseurs[i]] = true;
                                      }
                              }
                              bool flag4 = cla_operation2.indiceOpSuivante != -1 && !array2[cla_operation2.indiceOpSuivante];
                              if (flag4)
                              {
                                      array[num] = cla_operation2.indiceOpSuivante;
                                      num++;
                                      array2[cla_operation2.indiceOpSuivante] = true;
                              }
                       }
                       return false;
               }
               /// <summary>
               /// Appends the criteria, then each machine's operation codes in operations order, to a CSV
               /// file in the working directory.
               /// </summary>
               internal void ecrireEvaluation()
               {
                       StreamWriter streamWriter = File.AppendText("TS_3OBJ_EVAL.CSV");
                       streamWriter.WriteLine("{0};{1};{2};{3};", new object[]
                       {
                              this.valeursCriteres[0],
                              this.valeursCriteres[1],
                              this.valeursCriteres[2],
                              this.valeursCriteres[3]
                       });
                       for (int i = 0; i < this.machines.Length; i++)
                       {
              cla_machine cla_machine = this.machines[i];
                               streamWriter.WriteLine("{0};{1}", i, cla_machine.code);
                               for (int j = 0; j < cla_machine.getNbOperations(); j++)
                               {
                cla_operation cla_operation = cla_machine.operations[j];
                                      streamWriter.Write("{0};", cla_operation.numeroGamme);
                               }
                               streamWriter.WriteLine("");
                       }
                       streamWriter.WriteLine("");
                       streamWriter.Close();
               }
               /// <summary>
               /// Appends a table of each operation's neighbours and computed start and end to a
               /// CSV file in the working directory.
               /// </summary>
               internal void ecrireDebug()
               {
                       StreamWriter streamWriter = File.AppendText("DEBUG.CSV");
                       streamWriter.WriteLine("ope;opeOri;ovPred;ovSucc;d;f");
                       for (int i = 0; i < this.operations.Length; i++)
                       {
              cla_operation cla_operation = this.operations[i];
                               streamWriter.Write("{0};{1};{2};{3}", new object[]
                               {
                                      i,
                                      cla_operation.numeroGamme,
                                      cla_operation.indiceOpPrecedente,
                                      cla_operation.indiceOpSuivante
                               });
                               streamWriter.Write(";{0};{1}", cla_operation.lissageMin, cla_operation.fin);
                               streamWriter.WriteLine("");
                       }
                       streamWriter.WriteLine("");
                       streamWriter.Close();
               }
               /// <summary>
               /// Moves p_ope between two neighbouring operations, where -1 means none. The target
               /// machine comes from whichever neighbour exists. At least one neighbour must be
               /// given, or the lookup fails with a null reference.
               /// </summary>
               internal bool insererEntre(int p_ope, int p_OpeProc, int p_OpeSucc)
               {
        cla_operation cla_operation = this.operations[p_ope];
        cla_operation cla_operation2;
                       if (p_OpeProc != -1)
                       {
                              cla_operation2 = this.operations[p_OpeProc];
                       }
                       else
                       {
                              cla_operation2 = null;
                       }
        cla_operation cla_operation3;
                       if (p_OpeSucc != -1)
                       {
                              cla_operation3 = this.operations[p_OpeSucc];
                       }
                       else
                       {
                              cla_operation3 = null;
                       }
                       // The old neighbours are linked to each other first, so the machine chain
                       // closes around the gap before the operation is removed from its machine.
                       bool flag = cla_operation.opTransfertAval != null;
                       if (flag)
                       {
              cla_operation cla_operation4 = cla_operation.opTransfertAval;
                              cla_operation4.opTransfertAmont = cla_operation.opTransfertAmont;
                              cla_operation4.indiceOpSuivante = cla_operation.indiceOpSuivante;
                       }
                       bool flag2 = cla_operation.opTransfertAmont != null;
                       if (flag2)
                       {
              cla_operation cla_operation5 = cla_operation.opTransfertAmont;
                              cla_operation5.opTransfertAval = cla_operation.opTransfertAval;
                              cla_operation5.indiceOpPrecedente = cla_operation.indiceOpPrecedente;
                       }
              cla_machine cla_machine = cla_operation.machineAffectee;
                       cla_machine.retirerOperation(cla_operation);
                       cla_operation.indiceOpSuivante = p_OpeSucc;
                       cla_operation.opTransfertAmont = cla_operation3;
                       cla_operation.indiceOpPrecedente = p_OpeProc;
                       cla_operation.opTransfertAval = cla_operation2;
                       bool flag3 = p_OpeProc != -1;
                       if (flag3)
                       {
                              cla_operation2.indiceOpSuivante = p_ope;
                              cla_operation2.opTransfertAmont = cla_operation;
                       }
                       bool flag4 = p_OpeSucc != -1;
                       if (flag4)
                       {
                              cla_operation3.indiceOpPrecedente = p_ope;
                              cla_operation3.opTransfertAval = cla_operation;
                       }
                       int num;
                       if (p_OpeProc == -1)
                       {
                              num = cla_operation3.indicesMachines[cla_operation3.indiceMachineAffectee];
                       }
                       else
                       {
                              num = cla_operation2.indicesMachines[cla_operation2.indiceMachineAffectee];
                       }
                       cla_machine = this.machines[num];
                       int i;
                       // The target machine must be one of the operation's eligible machines.
                       // Otherwise it throws -1 after the links have already been changed.
                       for (i = 0; i < cla_operation.machines.Length; i++)
                       {
                              if (num == cla_operation.indicesMachines[i])
                              {
                                      break;
                              }
                       }
                       bool flag5 = i == cla_operation.machines.Length;
                       if (flag5)
                       {
                              throw new cla_ordoException(-1);
                       }
                       cla_operation.indiceMachineAffectee = i;
                       cla_operation.machineAffectee = cla_operation.machines[cla_operation.indiceMachineAffectee];
                       cla_operation.dureeAffectee = cla_operation.durees[i];
                       bool flag6 = p_OpeProc != -1;
                       if (flag6)
                       {
                              cla_machine.insererAvant(cla_operation, cla_operation2);
                       }
                       else
                       {
                              // With no predecessor the operation goes in at position 0.
                              cla_machine.insererOperation(cla_operation, 0);
                       }
                       return true;
               }
               /// <summary>
               /// Moves p_ope to position p_nouvPos on machine p_nouvMach. A position at or beyond
               /// nbOperations puts it at the end.
               /// </summary>
               internal bool deplacer(int p_ope, int p_nouvMach, int p_nouvPos)
               {
        cla_operation cla_operation = this.operations[p_ope];
                       bool flag = cla_operation.opTransfertAval != null;
                       if (flag)
                       {
              cla_operation cla_operation2 = cla_operation.opTransfertAval;
                               cla_operation2.opTransfertAmont = cla_operation.opTransfertAmont;
                               cla_operation2.indiceOpSuivante = cla_operation.indiceOpSuivante;
                       }
                       bool flag2 = cla_operation.opTransfertAmont != null;
                       if (flag2)
                       {
              cla_operation cla_operation3 = cla_operation.opTransfertAmont;
                               cla_operation3.opTransfertAval = cla_operation.opTransfertAval;
                               cla_operation3.indiceOpPrecedente = cla_operation.indiceOpPrecedente;
                       }
              cla_machine cla_machine = cla_operation.machineAffectee;
                       cla_machine.retirerOperation(cla_operation);
                       cla_machine = this.machines[p_nouvMach];
                       // The new neighbours are read after the removal, so when moving within the
                       // same machine the positions count without this operation.
                       bool flag3 = p_nouvPos >= cla_machine.nbOperations;
                       if (flag3)
                       {
                              p_nouvPos = cla_machine.nbOperations;
                              cla_operation.opTransfertAmont = null;
                              cla_operation.indiceOpSuivante = -1;
                       }
                       else
                       {
              cla_operation cla_operation4 = cla_machine.operations[p_nouvPos];
                              cla_operation.opTransfertAmont = cla_operation4;
                              cla_operation.indiceOpSuivante = cla_operation4.numeroJob;
                       }
                       bool flag4 = p_nouvPos == 0;
                       if (flag4)
                       {
                              cla_operation.opTransfertAval = null;
                              cla_operation.indiceOpPrecedente = -1;
                       }
                       else
                       {
              cla_operation cla_operation5 = cla_machine.operations[p_nouvPos - 1];
                              cla_operation.opTransfertAval = cla_operation5;
                              cla_operation.indiceOpPrecedente = cla_operation5.numeroJob;
                       }
                       int i;
                       for (i = 0; i < cla_operation.machines.Length; i++)
                       {
                              if (p_nouvMach == cla_operation.indicesMachines[i])
                              {
                                      break;
                              }
                       }
                       bool flag5 = i == cla_operation.machines.Length;
                       if (flag5)
                       {
                              throw new cla_ordoException(-1);
                       }
                       cla_operation.indiceMachineAffectee = i;
                       cla_operation.machineAffectee = cla_operation.machines[cla_operation.indiceMachineAffectee];
                       cla_operation.dureeAffectee = cla_operation.durees[i];
                       cla_machine.insererOperation(cla_operation, p_nouvPos);
                       return true;
               }
       }
}
