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
                       // in its old machine's dg and stores the clone at the same index in the
                       // cloned machine, so machine order is kept.
                       for (int i = 0; i < this.operations.Length; i++)
                       {
              cla_operation cla_operation = this.operations[i];
              copie.operations[i] = cla_operation.clone(copie);
              cla_machine cla_machine = copie.operations[i].fa;
              cla_machine cla_machine2 = cla_operation.fa;
              int j;
              for (j = 0; j < cla_machine2.dg.Length; j++)
              {
                if (cla_machine2.dg[j] == cla_operation)
                {
                  break;
                }
              }
                               // An operation missing from its own machine's dg means the schedule
                               // is inconsistent, so clone throws -2 instead of leaving an empty
                               // slot.
                               bool flag = j == cla_machine2.dg.Length;
                               if (flag)
                               {
                                      throw new cla_ordoException(-2);
                               }
                               cla_machine.dg[j] = copie.operations[i];
                       }
                       // Runs only after every operation has been copied, because the index fields
                       // (ex, ev, ep, em) are turned back into references to copy objects, never
                       // to originals.
                       for (int i = 0; i < this.operations.Length; i++)
                       {
                              cla_operation ope = copie.operations[i];
                              bool flag = ope.ex != -1;
                              if (flag)
                              {
                                      ope.ey = copie.operations[ope.ex];
                              }
                              else
                              {
                                      ope.ey = null;
                              }
                              bool flag2 = ope.ev != -1;
                              if (flag2)
                              {
                                      ope.ew = copie.operations[ope.ev];
                              }
                              else
                              {
                                      ope.ew = null;
                              }
                              for (int j = 0; j < ope.getNbPredecesseur(); j++)
                              {
                                      ope.eq[j] = copie.operations[ope.ep[j]];
                              }
                              for (int j = 0; j < ope.getNbSuccesseur(); j++)
                              {
                                      ope.en[j] = copie.operations[ope.em[j]];
                              }
                       }
                       // cla_job.clone shares idsOperations and leaves operations empty; this loop
                       // fills it by matching dw ids, then points each copied operation back at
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
                                   if (copie.operations[k].dw == jobCopie.idsOperations[j])
                                   {
                                     break;
                                   }
                                 }
                                      jobCopie.operations[j] = copie.operations[k];
                                      jobCopie.operations[j].eh = jobCopie;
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
               /// computes the earliest starts fc. A backward pass in reverse order then pushes
               /// deadlines and due dates to predecessors and computes the tail fk.
               /// </summary>
               internal int calculerFenetres()
               {
        int num = -1;
                       int nbOperations = this.operations.Length;
                       // array is both the FIFO queue and the topological order. num2 is the read
                       // position and num3 the write position, and the backward pass walks the
                       // same array in reverse.
                       int[] array = new int[nbOperations];
                       int num2 = 0;
                       int num3 = 0;
                       int[] nbPreds = new int[nbOperations];
                       for (int i = 0; i < nbOperations; i++)
                       {
              cla_operation cla_operation = this.operations[i];
                               nbPreds[i] = cla_operation.getNbPredecesseur();
                               bool flag = nbPreds[i] == 0;
                               if (flag)
                               {
                                      array[num3] = i;
                                      num3++;
                               }
                               cla_operation.fc = cla_operation.eb;
                               cla_operation.fd = int.MaxValue;
                               cla_operation.fk = 0;
                               cla_operation.fj = 0;
                               cla_operation.fe = cla_operation.fc;
                               cla_operation.fg = cla_operation.ed;
                               cla_operation.ff = cla_operation.ec;
                               cla_operation.fi = cla_operation.ef;
                               cla_operation.fh = cla_operation.ee;
                               // The duration is taken for the operation's current machine choice,
                               // index ez.
                               cla_operation.eu = cla_operation.dz[cla_operation.ez];
                       }
                       int num4 = 0;
                       while (num2 < num3)
                       {
              cla_operation cla_operation2 = this.operations[array[num2]];
                               cla_operation2.fe = cla_operation2.fc;
                               cla_operation2.fj = cla_operation2.fe + cla_operation2.eu;
                               for (int i = 0; i < cla_operation2.getNbSuccesseur(); i++)
                               {
                                 int num5 = cla_operation2.em[i];
                cla_operation cla_operation3 = cla_operation2.en[i];
                int num6 = cla_operation2.eo[i];
                                      // A successor cannot start before this operation's end plus
                                      // the edge lag eo. For example, end 12 with lag 3 raises the
                                      // successor's fc to at least 15.
                                      cla_operation3.fc = divers.max(cla_operation3.fc, cla_operation2.fj + num6);
                                      nbPreds[num5]--;
                                      bool flag2 = nbPreds[num5] == 0;
                                      if (flag2)
                                      {
                                             array[num3] = num5;
                                             num3++;
                                      }
                               }
                               num4++;
                               num2++;
                       }
                       // If fewer operations were processed than exist, some never reached zero
                       // pending predecessors, which means the precedence graph has a cycle (-8).
                       bool flag3 = num4 != nbOperations;
                       if (flag3)
                       {
                              throw new cla_ordoException(-8);
                       }
                       // Reverse topological order guarantees that every successor is handled
                       // before its predecessors, so the propagated limits are final when read.
                       while ((num3 -= 1) >= 0)
                       {
              cla_operation cla_operation4 = this.operations[array[num3]];
              cla_machine cla_machine = cla_operation4.fa;
                               if (cla_operation4.fi)
                               {
                  // If the earliest finish on this machine already goes past the deadline fh, no
                  // schedule can meet it, so the exception carries the operation code.
                  double num7 = cla_machine.dm(cla_operation4.fc, cla_operation4.eu);
                                      bool flag4 = num7 > cla_operation4.fh;
                                      if (flag4)
                                      {
                                             throw new cla_ordoException(-7)
                                             {
                                                    code_ope = cla_operation4.dy
                                             };
                                      }
                                      // num is set here only when fi is true, and it is read below
                                      // only under the same condition, so the starting value -1 is
                                      // never used.
                                      num = cla_machine.dp(cla_operation4.fh, cla_operation4.eu);
                               }
                               for (int i = 0; i < cla_operation4.getNbPredecesseur(); i++)
                               {
                  cla_operation cla_operation5 = cla_operation4.eq[i];
                  cla_machine cla_machine2 = cla_operation5.fa;
                  int num8 = cla_operation4.er[i];
                                      if (cla_operation4.fi)
                                      {
                        int num9 = cla_machine2.dm(num, -num8);
                                             // The tightest deadline wins. A predecessor without a
                                             // deadline takes this one, and one with a deadline
                                             // keeps the smaller of the two.
                                             bool flag5 = !cla_operation5.fi || (cla_operation5.fi && num9 < cla_operation5.fh);
                                             if (flag5)
                                             {
                                                    cla_operation5.fh = num9;
                                                    cla_operation5.fi = true;
                                             }
                                      }
                                      if (cla_operation4.fg)
                                      {
                        // Due date passed back to the predecessor: this operation's due date minus
                        // its duration and the edge lag. For example, 50 - (8 + 2) = 40.
                        int num10 = cla_operation4.ff - (cla_operation4.eu + num8);
                                             bool flag6 = !cla_operation5.fg || (cla_operation5.fg && num10 < cla_operation5.ff);
                                             if (flag6)
                                             {
                                                    cla_operation5.ff = num10;
                                                    cla_operation5.fg = true;
                                             }
                                      }
                                      // Tail length: the longest duration-plus-lag path from the
                                      // predecessor to the end of the graph, without its own
                                      // duration.
                                      cla_operation5.fk = divers.max(cla_operation5.fk, cla_operation4.fk + cla_operation4.eu + num8);
                               }
                       }
                       return 0;
               }
               /// <summary>
               /// Walks backward from the sink operations that have a deadline (ef), setting the
               /// latest finish fd through dp. Predecessors are queued only after all their
               /// successors are counted, so operations that reach no deadline keep the fd set
               /// earlier.
               /// </summary>
               internal int calculerDatesAuPlusTard()
               {
        int nbOperations = this.operations.Length;
                       int[] array = new int[nbOperations];
                       int num = 0;
                       int num2 = 0;
                       int[] nbSuccs = new int[nbOperations];
                       for (int i = 0; i < nbOperations; i++)
                       {
              cla_operation cla_operation = this.operations[i];
                               nbSuccs[i] = cla_operation.getNbSuccesseur();
                               bool flag = nbSuccs[i] == 0 && cla_operation.ef;
                               if (flag)
                               {
                                      array[num2] = i;
                                      num2++;
                               }
                       }
                       while (num < num2)
                       {
              cla_operation cla_operation2 = this.operations[array[num]];
                // The machine is looked up through ei at the current choice index, not through fa;
                // for a consistent operation the two agree.
                int num4 = cla_operation2.ei[cla_operation2.ez];
              cla_machine cla_machine = this.machines[num4];
                               cla_operation2.fd = cla_machine.dp(cla_operation2.fh, cla_operation2.eu);
                               for (int i = 0; i < cla_operation2.getNbPredecesseur(); i++)
                               {
                  int num5 = cla_operation2.ep[i];
                                      nbSuccs[num5]--;
                                      bool flag2 = nbSuccs[num5] == 0;
                                      if (flag2)
                                      {
                                             array[num2] = num5;
                                             num2++;
                                      }
                               }
                               num++;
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
              cla_machine.df = cla_machine.db;
                               // Machine state arrays are copied with a fixed length of 20, so dh,
                               // da and et must have at least 20 entries.
                               for (int j = 0; j < 20; j++)
                               {
                                      cla_machine.dh[j] = cla_machine.da[j];
                               }
                       }
                       int nbOperations = this.operations.Length;
                       int[] array = new int[nbOperations];
                       int num = 0;
                       int num2 = 0;
                       int[] nbPreds = new int[nbOperations];
                       for (int i = 0; i < nbOperations; i++)
                       {
              cla_operation cla_operation = this.operations[i];
                               nbPreds[i] = cla_operation.getNbPredecesseur();
                               // The previous operation on the same machine counts as one more
                               // predecessor, so an operation is released only after its machine
                               // predecessor is done.
                               bool flag = cla_operation.ex != -1;
                               if (flag)
                               {
                                      nbPreds[i]++;
                               }
                               bool flag2 = nbPreds[i] == 0;
                               if (flag2)
                               {
                                      array[num2] = i;
                                      num2++;
                               }
              cla_machine machine = cla_operation.fa;
                               bool flag3 = cla_operation.ey != null;
                               if (flag3)
                               {
                  // The initial earliest start also takes the machine's state term (dl) into
                  // account, but only for operations that have a machine predecessor.
                  cla_operation.fm = machine.dl(machine.dh, cla_operation.et);
                               }
                               else
                               {
                                      cla_operation.fm = 0;
                               }
                               cla_operation.fl = machine.dn(machine.df);
                  int num3 = machine.dm(cla_operation.fl, cla_operation.fm);
                               cla_operation.fc = divers.max(cla_operation.eb, num3);
                               cla_operation.fl = 0;
                               cla_operation.fk = 0;
                               cla_operation.fj = 0;
                               cla_operation.fe = cla_operation.fc;
                               cla_operation.fg = cla_operation.ed;
                               cla_operation.ff = cla_operation.ec;
                               cla_operation.eh.retard = 0;
                       }
                       int num4 = 0;
                       while (num < num2)
                       {
              cla_operation cla_operation2 = this.operations[array[num]];
              cla_machine cla_machine2 = cla_operation2.fa;
                               // fc is changed through dn before it is used, so the start always
                               // goes through the machine's calendar mapping.
                               cla_operation2.fc = cla_machine2.dn(cla_operation2.fc);
                               bool flag4 = cla_operation2.ey != null;
                               if (flag4)
                               {
                    cla_operation2.fm = cla_machine2.dl(cla_machine2.dh, cla_operation2.et);
                               }
                               else
                               {
                                      cla_operation2.fm = 0;
                               }
                               cla_operation2.fl = cla_machine2.dp(cla_operation2.fc, cla_operation2.fm);
                               cla_operation2.fe = cla_operation2.fc;
                               cla_operation2.fj = cla_machine2.dm(cla_operation2.fe, cla_operation2.eu);
                               // Stops at the first operation that ends after its deadline. The
                               // criteria and bounds from the previous run then stay unchanged.
                               bool flag5 = cla_operation2.ef && cla_operation2.fj > cla_operation2.ee;
                               if (flag5)
                               {
                                      return -7;
                               }
                               // After this operation the machine state becomes its et. Operations
                               // on one machine are released in sequence, so the next one sees the
                               // correct state.
                               for (int i = 0; i < 20; i++)
                               {
                                      cla_machine2.dh[i] = cla_operation2.et[i];
                               }
                               int nbSuccesseur = cla_operation2.getNbSuccesseur();
                               for (int i = 0; i < nbSuccesseur; i++)
                               {
                  int num5 = cla_operation2.em[i];
                  cla_operation cla_operation3 = cla_operation2.en[i];
                  int num6 = cla_operation2.eo[i];
                                      // A non-negative lag counts from this operation's end. A
                                      // negative lag goes through the machine's dp with the lag
                                      // made positive, then through the successor machine's dq,
                                      // before being compared.
                                      bool flag6 = num6 >= 0;
                                      if (flag6)
                                      {
                    int num7 = cla_operation2.fj + num6;
                                             bool flag7 = cla_operation3.fc < num7;
                                             if (flag7)
                                             {
                                                    cla_operation3.fc = num7;
                                             }
                                      }
                                      else
                                      {
                      int num7 = cla_machine2.dp(cla_operation2.fj, -num6);
                                             num7 = cla_operation3.fa.dq(num7);
                                             bool flag8 = cla_operation3.fc < num7;
                                             if (flag8)
                                             {
                                                    cla_operation3.fc = num7;
                                             }
                                      }
                                      nbPreds[num5]--;
                                      bool flag9 = nbPreds[num5] == 0;
                                      if (flag9)
                                      {
                                             array[num2] = num5;
                                             num2++;
                                      }
                               }
                               // The machine successor's start is pushed past this end, adjusted
                               // by dn and by the dl term between the two states. It also loses
                               // the extra pending count added above.
                               bool flag10 = cla_operation2.ev != -1;
                               if (flag10)
                               {
                                      int numSucc = cla_operation2.ev;
                  cla_operation cla_operation4 = cla_operation2.ew;
                                      cla_operation4.fm = cla_machine2.dl(cla_operation2.et, cla_operation4.et);
                                      cla_operation4.fl = cla_machine2.dn(cla_operation2.fj);
                    int num8 = cla_machine2.dm(cla_operation4.fl, cla_operation4.fm);
                                      bool flag11 = cla_operation4.fc < num8;
                                      if (flag11)
                                      {
                                             cla_operation4.fc = num8;
                                      }
                                      nbPreds[numSucc]--;
                                      bool flag12 = nbPreds[numSucc] == 0;
                                      if (flag12)
                                      {
                                             array[num2] = numSucc;
                                             num2++;
                                      }
                               }
                               // Makespan is the largest end time. Lateness is end minus due date
                               // and counts only for operations with a due date; a job's retard is
                               // the largest lateness among its operations.
                               bool flag13 = this.cmax < cla_operation2.fj;
                               if (flag13)
                               {
                                      this.cmax = cla_operation2.fj;
                               }
                               bool fg = cla_operation2.fg;
                               if (fg)
                               {
                    int num7 = cla_operation2.fj - cla_operation2.ff;
                                      bool flag14 = this.lmax < num7;
                                      if (flag14)
                                      {
                                             this.lmax = num7;
                                      }
                                      bool flag15 = cla_operation2.eh.retard < num7;
                                      if (flag15)
                                      {
                                             cla_operation2.eh.retard = num7;
                                      }
                               }
                               num4++;
                               num++;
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
                              // fk is final before it is used. A tail is the successor's tail,
                              // plus its time from fc to fj, plus the arc lag.
                              while ((num2 -= 1) >= 0)
                              {
                cla_operation cla_operation5 = this.operations[array[num2]];
                                      int getNbPredecesseur = cla_operation5.getNbPredecesseur();
                                      for (int i = 0; i < getNbPredecesseur; i++)
                                      {
                        cla_operation cla_operation6 = cla_operation5.eq[i];
                    int num9 = cla_operation5.fk + (cla_operation5.fj - cla_operation5.fc) + cla_operation5.er[i];
                                             bool flag18 = cla_operation6.fk < num9;
                                             if (flag18)
                                             {
                                                    cla_operation6.fk = num9;
                                             }
                                      }
                                      bool flag19 = cla_operation5.ey != null;
                                      if (flag19)
                                      {
                    cla_operation cla_operation7 = cla_operation5.ey;
                    // On the machine arc the tail counts from fl, not from fc.
                    int num9 = cla_operation5.fk + (cla_operation5.fj - cla_operation5.fl);
                                             bool flag20 = cla_operation7.fk < num9;
                                             if (flag20)
                                             {
                                                    cla_operation7.fk = num9;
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
                              cla_fjssp.bornesSup[i] = divers.max(cla_fjssp.bornesSup[i], this.valeursCriteres[i]);
                              cla_fjssp.bornesInf[i] = divers.min(cla_fjssp.bornesInf[i], this.valeursCriteres[i]);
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
              cla_machine.df = cla_machine.db;
                               for (int j = 0; j < 20; j++)
                               {
                                      cla_machine.dh[j] = cla_machine.da[j];
                               }
                       }
                       int num4 = this.operations.Length;
                       for (int i = 0; i < num4; i++)
                       {
              cla_operation cla_operation = this.operations[i];
              cla_machine cla_machine2 = cla_operation.fa;
              // Unlike calculerResultat, this always applies the dl term to the machine's starting
              // state, whether or not there is a machine predecessor.
              cla_operation.fm = cla_machine2.dl(cla_machine2.dh, cla_operation.et);
              cla_operation.fl = cla_machine2.dn(cla_machine2.df);
              int num5 = cla_machine2.dm(cla_operation.fl, cla_operation.fm);
              cla_operation.fc = divers.max(cla_operation.eb, num5);
              cla_operation.fl = 0;
              cla_operation.fk = 0;
              cla_operation.fj = 0;
              cla_operation.fe = cla_operation.fc;
              cla_operation.fg = cla_operation.ed;
              cla_operation.ff = cla_operation.ec;
              cla_operation.fi = cla_operation.ef;
              cla_operation.fh = cla_operation.ee;
              cla_operation.fj = cla_machine2.dm(cla_operation.fe, cla_operation.eu);
              cla_operation.eh.retard = 0;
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
                cla_machine cla_machine3 = cla_operation2.fa;
                int num7 = cla_operation2.fc;
                                      int num8 = cla_operation2.getNbPredecesseur();
                                      for (int j = 0; j < num8; j++)
                                      {
                        cla_operation cla_operation3 = cla_operation2.eq[j];
                    int num9 = cla_operation2.er[j];
                                             bool flag2 = num9 >= 0;
                                             if (flag2)
                                             {
                                                    int num10 = cla_operation3.fj + num9;
                                                    bool flag3 = num7 < num10;
                                                    if (flag3)
                                                    {
                                                           num7 = num10;
                                                    }
                                             }
                                             else
                                             {
                          int num10 = cla_machine3.dp(cla_operation3.fj, -num9);
                                                    num10 = cla_machine3.dq(num10);
                                                    bool flag4 = num7 < num10;
                                                    if (flag4)
                                                    {
                                                           num7 = num10;
                                                    }
                                             }
                                      }
                                      cla_operation2.fm = 0;
                                      bool flag5 = cla_operation2.ey != null;
                                      if (flag5)
                                      {
                                             cla_operation ey = cla_operation2.ey;
                        cla_operation2.fm = cla_machine3.dl(ey.et, cla_operation2.et);
                        // The machine predecessor's end, adjusted by the state term between the
                        // two operations, limits this start.
                        int num10 = cla_machine3.dm(ey.fj, cla_operation2.fm);
                                             bool flag6 = num7 < num10;
                                             if (flag6)
                                             {
                                                    num7 = num10;
                                             }
                                      }
                                      bool flag7 = cla_operation2.fc < num7;
                                      if (flag7)
                                      {
                      // A start is only ever raised, never lowered, so the iteration converges.
                      // Each raise marks the sweep as changed.
                      cla_operation2.fc = cla_machine3.dn(num7);
                                             cla_operation2.fm = cla_machine3.dl(cla_machine3.dh, cla_operation2.et);
                      cla_operation2.fl = cla_machine3.dp(cla_operation2.fc, cla_operation2.fm);
                                             cla_operation2.fe = cla_operation2.fc;
                                             cla_operation2.fj = cla_machine3.dm(cla_operation2.fe, cla_operation2.eu);
                                             // When fi is false, fh is never tested.
                                             bool flag8 = cla_operation2.fi && cla_operation2.fj > cla_operation2.fh;
                                             if (flag8)
                                             {
                                                    return -7;
                                             }
                                             flag = false;
                                      }
                                      // Makespan and lateness are gathered during every sweep.
                                      // Values only grow, so the last sweep's values are the final
                                      // ones.
                                      bool flag9 = num2 < cla_operation2.fj;
                                      if (flag9)
                                      {
                                             num2 = cla_operation2.fj;
                                      }
                                      bool fg = cla_operation2.fg;
                                      if (fg)
                                      {
                        int num10 = cla_operation2.fj - cla_operation2.ff;
                                             bool flag10 = num3 < num10;
                                             if (flag10)
                                             {
                                                    num3 = num10;
                                             }
                                             bool flag11 = cla_operation2.eh.retard < num10;
                                             if (flag11)
                                             {
                                                    cla_operation2.eh.retard = num10;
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
                              cla_fjssp.bornesSup[i] = divers.max(cla_fjssp.bornesSup[i], this.valeursCriteres[i]);
                              cla_fjssp.bornesInf[i] = divers.min(cla_fjssp.bornesInf[i], this.valeursCriteres[i]);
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
                       if (cla_operation.fj + cla_operation.fk == this.cmax)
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
                       if (!cla_operation.fg)
                       {
                              result = false;
                       }
                       else
                       {
            double num2 = cla_operation.fj - cla_operation.ff;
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
               /// An exact match with Lmax. Operations without a due date keep ff from ec, so check
               /// that fg is set before relying on this test.
               /// </summary>
               public bool estCritiqueLmax(int p_numOpe)
               {
        cla_operation cla_operation = this.operations[p_numOpe];
        bool result;
                       if (cla_operation.fj - cla_operation.ff == this.lmax)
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
                              array[num] = cla_operation.em[i];
                              num++;
                       }
                       bool flag = cla_operation.ev != -1;
                       if (flag)
                       {
                              array[num] = cla_operation.ev;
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
                                      bool flag3 = !array2[cla_operation2.em[i]];
                                      if (flag3)
                                      {
                                             array[num] = cla_operation2.em[i];
                                             num++;
                                             array2[cla_operation2.em[i]] = true;
                                      }
                              }
                              bool flag4 = cla_operation2.ev != -1 && !array2[cla_operation2.ev];
                              if (flag4)
                              {
                                      array[num] = cla_operation2.ev;
                                      num++;
                                      array2[cla_operation2.ev] = true;
                              }
                       }
                       return false;
               }
               /// <summary>
               /// Appends the criteria, then each machine's operation codes in dg order, to a CSV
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
                               streamWriter.WriteLine("{0};{1}", i, cla_machine.cv);
                               for (int j = 0; j < cla_machine.getNbOperations(); j++)
                               {
                cla_operation cla_operation = cla_machine.dg[j];
                                      streamWriter.Write("{0};", cla_operation.dy);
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
                                      cla_operation.dy,
                                      cla_operation.ex,
                                      cla_operation.ev
                               });
                               streamWriter.Write(";{0};{1}", cla_operation.fc, cla_operation.fj);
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
                       bool flag = cla_operation.ey != null;
                       if (flag)
                       {
              cla_operation cla_operation4 = cla_operation.ey;
                              cla_operation4.ew = cla_operation.ew;
                              cla_operation4.ev = cla_operation.ev;
                       }
                       bool flag2 = cla_operation.ew != null;
                       if (flag2)
                       {
              cla_operation cla_operation5 = cla_operation.ew;
                              cla_operation5.ey = cla_operation.ey;
                              cla_operation5.ex = cla_operation.ex;
                       }
              cla_machine cla_machine = cla_operation.fa;
                       cla_machine.dv(cla_operation);
                       cla_operation.ev = p_OpeSucc;
                       cla_operation.ew = cla_operation3;
                       cla_operation.ex = p_OpeProc;
                       cla_operation.ey = cla_operation2;
                       bool flag3 = p_OpeProc != -1;
                       if (flag3)
                       {
                              cla_operation2.ev = p_ope;
                              cla_operation2.ew = cla_operation;
                       }
                       bool flag4 = p_OpeSucc != -1;
                       if (flag4)
                       {
                              cla_operation3.ex = p_ope;
                              cla_operation3.ey = cla_operation;
                       }
                       int num;
                       if (p_OpeProc == -1)
                       {
                              num = cla_operation3.ei[cla_operation3.ez];
                       }
                       else
                       {
                              num = cla_operation2.ei[cla_operation2.ez];
                       }
                       cla_machine = this.machines[num];
                       int i;
                       // The target machine must be one of the operation's eligible machines.
                       // Otherwise it throws -1 after the links have already been changed.
                       for (i = 0; i < cla_operation.ej.Length; i++)
                       {
                              if (num == cla_operation.ei[i])
                              {
                                      break;
                              }
                       }
                       bool flag5 = i == cla_operation.ej.Length;
                       if (flag5)
                       {
                              throw new cla_ordoException(-1);
                       }
                       cla_operation.ez = i;
                       cla_operation.fa = cla_operation.ej[cla_operation.ez];
                       cla_operation.eu = cla_operation.dz[i];
                       bool flag6 = p_OpeProc != -1;
                       if (flag6)
                       {
                              cla_machine.dt(cla_operation, cla_operation2);
                       }
                       else
                       {
                              // With no predecessor the operation goes in at position 0.
                              cla_machine.ds(cla_operation, 0);
                       }
                       return true;
               }
               /// <summary>
               /// Moves p_ope to position p_nouvPos on machine p_nouvMach. A position at or beyond
               /// dj puts it at the end.
               /// </summary>
               internal bool deplacer(int p_ope, int p_nouvMach, int p_nouvPos)
               {
        cla_operation cla_operation = this.operations[p_ope];
                       bool flag = cla_operation.ey != null;
                       if (flag)
                       {
              cla_operation cla_operation2 = cla_operation.ey;
                               cla_operation2.ew = cla_operation.ew;
                               cla_operation2.ev = cla_operation.ev;
                       }
                       bool flag2 = cla_operation.ew != null;
                       if (flag2)
                       {
              cla_operation cla_operation3 = cla_operation.ew;
                               cla_operation3.ey = cla_operation.ey;
                               cla_operation3.ex = cla_operation.ex;
                       }
              cla_machine cla_machine = cla_operation.fa;
                       cla_machine.dv(cla_operation);
                       cla_machine = this.machines[p_nouvMach];
                       // The new neighbours are read after the removal, so when moving within the
                       // same machine the positions count without this operation.
                       bool flag3 = p_nouvPos >= cla_machine.dj;
                       if (flag3)
                       {
                              p_nouvPos = cla_machine.dj;
                              cla_operation.ew = null;
                              cla_operation.ev = -1;
                       }
                       else
                       {
              cla_operation cla_operation4 = cla_machine.dg[p_nouvPos];
                              cla_operation.ew = cla_operation4;
                              cla_operation.ev = cla_operation4.dx;
                       }
                       bool flag4 = p_nouvPos == 0;
                       if (flag4)
                       {
                              cla_operation.ey = null;
                              cla_operation.ex = -1;
                       }
                       else
                       {
              cla_operation cla_operation5 = cla_machine.dg[p_nouvPos - 1];
                              cla_operation.ey = cla_operation5;
                              cla_operation.ex = cla_operation5.dx;
                       }
                       int i;
                       for (i = 0; i < cla_operation.ej.Length; i++)
                       {
                              if (p_nouvMach == cla_operation.ei[i])
                              {
                                      break;
                              }
                       }
                       bool flag5 = i == cla_operation.ej.Length;
                       if (flag5)
                       {
                              throw new cla_ordoException(-1);
                       }
                       cla_operation.ez = i;
                       cla_operation.fa = cla_operation.ej[cla_operation.ez];
                       cla_operation.eu = cla_operation.dz[i];
                       cla_machine.ds(cla_operation, p_nouvPos);
                       return true;
               }
       }
}
