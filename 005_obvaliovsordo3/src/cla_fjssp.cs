/*
 * Holds one schedule, where each operation has a choice of machines, and evaluates it. Operations
 * are joined by precedence arcs with lags (predecessors, successors and their index arrays) and by
 * a per-machine chain through opTransfertAval, the previous operation on the machine, and
 * opTransfertAmont, the next, each mirrored by an index into operations. calculerResultat and
 * bellman turn these links into starts and ends through the machine methods, write four criteria
 * to valeursCriteres and widen the bounds shared by every instance. insererEntre and deplacer
 * rewire the chains between evaluations, and clone rebuilds the links against the copy.
 */
using System.IO;
namespace obvalio.vsordo3
{
       public class cla_fjssp
       {
               internal cla_job[] jobs;
               internal cla_operation[] operations;
               internal cla_machine[] machines;
               /// <summary>
               /// Only calculerResultat writes cmax and lmax, because bellman keeps its own locals.
               /// getCmax, getLmax and the estCritique tests read these fields, so they reflect the
               /// last calculerResultat call.
               /// </summary>
               private int cmax;
               private int lmax;
               /// <summary>
               /// Both evaluators fill this per-instance vector the same way. Index 0 is the
               /// largest end, 1 the largest lateness, 2 the summed positive job lateness and 3 the
               /// number of late jobs. It therefore needs at least four entries.
               /// </summary>
               internal double[] valeursCriteres;
               /// <summary>
               /// Static, so every instance shares these arrays. Each successful evaluation widens
               /// them with its own criteria, so over time they hold the range seen across all
               /// evaluated solutions. They are sized by the criteria count of the first instance
               /// ever constructed.
               /// </summary>
               internal static double[] bornesSup;
               internal static double[] bornesInf;
               /// <summary>
               /// calculerResultat increments nbSolEvaluees on this shared object at each call, and
               /// clone hands the same object to the copy.
               /// </summary>
               internal cla_interface interf;
               /// <summary>
               /// Allocates this instance's criteria vector and, on the first construction only,
               /// the shared bound arrays. Every construction, including the one inside clone, then
               /// sets the first p_nbCriteres bounds back to -infinity/+infinity, so bounds
               /// gathered earlier start over.
               /// </summary>
               public cla_fjssp(int p_nbCriteres, cla_interface p_interf)
               {
                       int indice;
                       this.valeursCriteres = new double[p_nbCriteres];
                       this.interf = p_interf;
                       bool premiereInstance = cla_fjssp.bornesSup == null;
                       if (premiereInstance)
                       {
                              cla_fjssp.bornesSup = new double[p_nbCriteres];
                              cla_fjssp.bornesInf = new double[p_nbCriteres];
                       }
                       indice = 0;
                       while (indice < p_nbCriteres)
                       {
                              cla_fjssp.bornesSup[indice] = double.NegativeInfinity;
                              cla_fjssp.bornesInf[indice] = double.PositiveInfinity;
                              indice++;
                       }
               }
               /// <summary>
               /// Resets every shared bound in place without reallocating. A cla_fjssp must have
               /// been constructed first, because the arrays are created in the constructor.
               /// </summary>
               public static void resetBornes()
               {
                  int indice;
                  for (indice = 0; indice < cla_fjssp.bornesSup.Length; indice++)
                  {
                         cla_fjssp.bornesSup[indice] = double.NegativeInfinity;
                         cla_fjssp.bornesInf[indice] = double.PositiveInfinity;
                  }
               }
               /// <summary>
               /// Copies the solution in four passes: criteria and machines; operations placed into
               /// their cloned machines' slots; links turned back from indices into references;
               /// then jobs. The order matters because the link pass reads copie.operations by
               /// index, so every operation must exist first. The job pass then searches that
               /// filled array by numero.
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
                       // Machines come first so copie.machines is filled before any operation is
                       // cloned against copie.
                       for (int i = 0; i < this.machines.Length; i++)
                       {
                              copie.machines[i] = this.machines[i].clone();
                       }
                       // Each operation is cloned against the copy. The loop then finds its index
                       // in its old machine's operations and stores the clone at the same index in the
                       // cloned machine, so machine order is kept.
                       for (int i = 0; i < this.operations.Length; i++)
                       {
              cla_operation opOrigine = this.operations[i];
              copie.operations[i] = opOrigine.clone(copie);
              cla_machine machineCopie = copie.operations[i].machineAffectee;
              cla_machine machineOrigine = opOrigine.machineAffectee;
              int j;
              // The slot is found by reference comparison with the original operation, so the cost
              // of this pass is the operation count times the machine length.
              for (j = 0; j < machineOrigine.operations.Length; j++)
              {
                if (machineOrigine.operations[j] == opOrigine)
                {
                  break;
                }
              }
                               // An operation missing from its own machine's operations means the schedule
                               // is inconsistent, so clone throws -2 instead of leaving an empty
                               // slot.
                               bool absente = j == machineOrigine.operations.Length;
                               if (absente)
                               {
                                      throw new cla_ordoException(-2);
                               }
                               machineCopie.operations[j] = copie.operations[i];
                       }
                       // Runs only after every operation has been copied, because the index fields
                       // (indiceOpPrecedente, indiceOpSuivante, sdPredecesseurs, sdSuccesseurs) are turned back into references to copy objects, never
                       // to originals.
                       for (int i = 0; i < this.operations.Length; i++)
                       {
                              cla_operation ope = copie.operations[i];
                              bool aPrecedente = ope.indiceOpPrecedente != -1;
                              if (aPrecedente)
                              {
                                      // indiceOpPrecedente is an index into operations, and -1
                                      // means the operation is first on its machine, so the
                                      // reference is null.
                                      ope.opTransfertAval = copie.operations[ope.indiceOpPrecedente];
                              }
                              else
                              {
                                      ope.opTransfertAval = null;
                              }
                              bool aSuivante = ope.indiceOpSuivante != -1;
                              if (aSuivante)
                              {
                                      // opTransfertAmont follows indiceOpSuivante, the next
                                      // operation on the same machine, and -1 means the operation
                                      // is last.
                                      ope.opTransfertAmont = copie.operations[ope.indiceOpSuivante];
                              }
                              else
                              {
                                      ope.opTransfertAmont = null;
                              }
                              for (int j = 0; j < ope.getNbPredecesseur(); j++)
                              {
                                      // Refills predecesseurs and successeurs in place from the
                                      // index arrays. The loop bounds come from getNbPredecesseur
                                      // and getNbSuccesseur, so the reference arrays must already
                                      // hold that many slots.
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
              cla_job jobOrigine = this.jobs[i];
                               copie.jobs[i] = jobOrigine.clone();
              cla_job jobCopie = copie.jobs[i];
                               for (int j = 0; j < jobCopie.idsOperations.Length; j++)
                               {
                                 int k;
                                 // The match is by numero, not by array position, so it works
                                 // whatever order operations has. The cost is the job length times
                                 // the operation count.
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
               /// <summary>
               /// Returns the value left by the last calculerResultat, whether complete or cut
               /// short, because bellman never writes this field.
               /// </summary>
               public int getCmax()
               {
                       return this.cmax;
               }
               public int getLmax()
               {
                       return this.lmax;
               }
               /// <summary>
               /// After either evaluator job.retard is at least 0, because it is reset to 0 and
               /// only raised. This sum is therefore total positive lateness, the same value
               /// written to valeursCriteres[2].
               /// </summary>
               public int getETi()
               {
                 int retardTotal = 0;
                       for (int i = 0; i < this.jobs.Length; i++)
                       {
                              retardTotal += this.jobs[i].retard;
                       }
                       return retardTotal;
               }
               /// <summary>
               /// Counts jobs with positive retard, the same value the evaluators write to
               /// valeursCriteres[3].
               /// </summary>
               public int getEUi()
               {
                 int nbEnRetard = 0;
                       for (int i = 0; i < this.jobs.Length; i++)
                       {
                              bool enRetard = this.jobs[i].retard > 0;
                              if (enRetard)
                              {
                                      nbEnRetard++;
                              }
                       }
                       return nbEnRetard;
               }
               /// <summary>
               /// Forward pass over the precedence graph only (Kahn's topological order), which
               /// computes the earliest starts lissageMin. A backward pass in reverse order then pushes
               /// deadlines and due dates to predecessors and computes the tail debut.
               /// </summary>
               internal int calculerFenetres()
               {
        int debutLimite = -1;
                       int nbOperations = this.operations.Length;
                       // ordre is both the FIFO queue and the topological order. lecture is the read
                       // position and ecriture the write position, and the backward pass walks the
                       // same array in reverse.
                       int[] ordre = new int[nbOperations];
                       int lecture = 0;
                       int ecriture = 0;
                       // nbPreds is the Kahn in-degree. It drops by one each time a predecessor is
                       // processed, and at zero the operation is appended to ordre.
                       int[] nbPreds = new int[nbOperations];
                       for (int i = 0; i < nbOperations; i++)
                       {
              cla_operation cla_operation = this.operations[i];
                               nbPreds[i] = cla_operation.getNbPredecesseur();
                               bool sansPred = nbPreds[i] == 0;
                               if (sansPred)
                               {
                                      ordre[ecriture] = i;
                                      ecriture++;
                               }
                               // All fields are reset before any propagation, so these fields do
                               // not carry values from an earlier call. lissageMin restarts at
                               // priorite, finFixe and dateLivraison at bloquee and dateFixee,
                               // debutFixe and finPlusTot at fixee and duree, and the tail debut
                               // at 0.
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
              cla_operation opCourante = this.operations[ordre[lecture]];
                               // The start is fixed when the operation is dequeued, and by then
                               // every predecessor has already raised lissageMin. In this pass an
                               // end is plain start plus dureeAffectee, with no machine method
                               // involved.
                               opCourante.debutPlusTot = opCourante.lissageMin;
                               opCourante.fin = opCourante.debutPlusTot + opCourante.dureeAffectee;
                               for (int i = 0; i < opCourante.getNbSuccesseur(); i++)
                               {
                                 // sdSuccesseurs[i] is the successor's index into operations and
                                 // successeurs[i] is the same operation as a reference. The two
                                 // must stay in step, which is why clone rebuilds the references
                                 // from the indices.
                                 int indiceSucc = opCourante.sdSuccesseurs[i];
                cla_operation opSucc = opCourante.successeurs[i];
                int decalage = opCourante.typesSuccesseurs[i];
                                      // A successor cannot start before this operation's end plus
                                      // the edge lag typesSuccesseurs. For example, end 12 with lag 3 raises the
                                      // successor's lissageMin to at least 15.
                                      opSucc.lissageMin = System.Math.Max(opSucc.lissageMin, opCourante.fin + decalage);
                                      nbPreds[indiceSucc]--;
                                      bool succPret = nbPreds[indiceSucc] == 0;
                                      if (succPret)
                                      {
                                             ordre[ecriture] = indiceSucc;
                                             ecriture++;
                                      }
                               }
                               nbTraitees++;
                               lecture++;
                       }
                       // Operations on a cycle never reach in-degree zero, so fewer than
                       // nbOperations get processed. For example, with 5 operations where 2 form a
                       // cycle, nbTraitees ends at 3. This method throws -8, whereas
                       // calculerResultat returns it.
                       bool cycle = nbTraitees != nbOperations;
                       if (cycle)
                       {
                              throw new cla_ordoException(-8);
                       }
                       // ecriture equals nbOperations here, so pre-decrementing walks ordre from
                       // its last entry to its first. Each successor is therefore visited before
                       // its predecessors, and its deadline, due date and tail are final before it
                       // pushes them onward.
                       while ((ecriture -= 1) >= 0)
                       {
              cla_operation opCourante = this.operations[ordre[ecriture]];
              cla_machine machine = opCourante.machineAffectee;
                               // finFixe may have been set during this backward pass by a
                               // successor, not only by bloquee, so propagated deadlines are
                               // checked here as well.
                               if (opCourante.finFixe)
                               {
                  // If the earliest finish on this machine already goes past the deadline dateLivraison, no
                  // schedule can meet it, so the exception carries the operation code.
                  double finMin = machine.finAuPlusTot(opCourante.lissageMin, opCourante.dureeAffectee);
                                      bool limiteDepassee = finMin > opCourante.dateLivraison;
                                      if (limiteDepassee)
                                      {
                                             throw new cla_ordoException(-7)
                                             {
                                                    code_ope = opCourante.numeroGamme
                                             };
                                      }
                                      // debutLimite is set here only when finFixe is true, and it is read below
                                      // only under the same condition, so the starting value -1 is
                                      // never used.
                                      debutLimite = machine.debutAuPlusTard(opCourante.dateLivraison, opCourante.dureeAffectee);
                               }
                               for (int i = 0; i < opCourante.getNbPredecesseur(); i++)
                               {
                  cla_operation opPred = opCourante.predecesseurs[i];
                  cla_machine machinePred = opPred.machineAffectee;
                  int decalage = opCourante.typesPredecesseurs[i];
                                      if (opCourante.finFixe)
                                      {
                        // The predecessor's deadline is the predecessor machine's finAuPlusTot
                        // applied to this operation's latest start and the negated lag. A value
                        // replaces an existing deadline only if it is smaller, so the tightest
                        // successor wins.
                        int limitePred = machinePred.finAuPlusTot(debutLimite, -decalage);
                                             bool limitePlusSerree = !opPred.finFixe || (opPred.finFixe && limitePred < opPred.dateLivraison);
                                             if (limitePlusSerree)
                                             {
                                                    opPred.dateLivraison = limitePred;
                                                    opPred.finFixe = true;
                                             }
                                      }
                                      if (opCourante.debutFixe)
                                      {
                        // The predecessor's due date is this due date minus this duration and the
                        // lag, in plain arithmetic. For example, due 50, duration 10 and lag 5
                        // give 35. As with deadlines, only a smaller value replaces one already
                        // set.
                        int echeancePred = opCourante.finPlusTot - (opCourante.dureeAffectee + decalage);
                                             bool echeancePlusSerree = !opPred.debutFixe || (opPred.debutFixe && echeancePred < opPred.finPlusTot);
                                             if (echeancePlusSerree)
                                             {
                                                    opPred.finPlusTot = echeancePred;
                                                    opPred.debutFixe = true;
                                             }
                                      }
                                      // The tail of the predecessor becomes at least this tail
                                      // plus this duration plus the lag. For example, tail 20,
                                      // duration 10 and lag 2 give at least 32. Taking the max
                                      // keeps the longest path over all successors.
                                      opPred.debut = System.Math.Max(opPred.debut, opCourante.debut + opCourante.dureeAffectee + decalage);
                               }
                       }
                       // Reached only when nothing was thrown. Failures come as cla_ordoException
                       // -8 for a cycle or -7 for an unreachable deadline. lissageMax is left at
                       // int.MaxValue here.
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
                       // nbSuccs counts successors not yet processed, and a predecessor is
                       // enqueued only when its count reaches zero. For example, with A→B and A→C
                       // where only C is a bloquee sink, A's count falls to 1 and stops, so A is
                       // never processed.
                       int[] nbSuccs = new int[nbOperations];
                       for (int i = 0; i < nbOperations; i++)
                       {
              cla_operation cla_operation = this.operations[i];
                               nbSuccs[i] = cla_operation.getNbSuccesseur();
                               bool puitsBloque = nbSuccs[i] == 0 && cla_operation.bloquee;
                               if (puitsBloque)
                               {
                                      ordre[ecriture] = i;
                                      ecriture++;
                               }
                       }
                       while (lecture < ecriture)
                       {
              cla_operation opCourante = this.operations[ordre[lecture]];
                // The machine is looked up through indicesMachines at the current choice index, not through machineAffectee;
                // for a consistent operation the two agree.
                int indiceMachine = opCourante.indicesMachines[opCourante.indiceMachineAffectee];
              cla_machine machine = this.machines[indiceMachine];
                               // The latest start comes from the operation's own dateLivraison and
                               // dureeAffectee, which this method reads but never changes.
                               // Tightening across predecessors is whatever calculerFenetres has
                               // already written into dateLivraison.
                               opCourante.lissageMax = machine.debutAuPlusTard(opCourante.dateLivraison, opCourante.dureeAffectee);
                               for (int i = 0; i < opCourante.getNbPredecesseur(); i++)
                               {
                  int indicePred = opCourante.sdPredecesseurs[i];
                                      nbSuccs[indicePred]--;
                                      bool predPret = nbSuccs[indicePred] == 0;
                                      if (predPret)
                                      {
                                             ordre[ecriture] = indicePred;
                                             ecriture++;
                                      }
                               }
                               lecture++;
                       }
                       return 0;
               }
               /// <summary>
               /// Evaluates the whole schedule in three steps. A Kahn pass over precedence and
               /// machine arcs together computes each start and end through the machine methods and
               /// setup terms. An optional reverse pass then fills the tails in debut. Finally the
               /// four criteria and shared bounds are written. It returns 0, -7 when a bloquee
               /// operation ends after dateFixee, or -8 when a cycle leaves operations unprocessed.
               /// </summary>
               public int calculerResultat(bool p_calculQj)
               {
                       // Counted on every call, including calls that end with -7 or -8.
                       this.interf.nbSolEvaluees += 1L;
                       // int.MinValue starts the running maxima. If no operation has debutFixe,
                       // lmax stays there and valeursCriteres[1] becomes -2147483648.
                       this.cmax = int.MinValue;
                       this.lmax = int.MinValue;
                       for (int i = 0; i < this.machines.Length; i++)
                       {
              cla_machine cla_machine = this.machines[i];
              // Each machine restarts from its initial state, with numOpLiee from etat and
              // valeursMsd from opLiees. During the pass valeursMsd is overwritten as operations
              // finish, so it holds the components of the last operation processed on that
              // machine.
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
                               // The in-degree also counts the machine predecessor, so an
                               // operation waits for both its precedence predecessors and the
                               // previous operation on its machine.
                               bool aIndicePrecedente = cla_operation.indiceOpPrecedente != -1;
                               if (aIndicePrecedente)
                               {
                                      nbPreds[i]++;
                               }
                               bool pret = nbPreds[i] == 0;
                               if (pret)
                               {
                                      ordre[ecriture] = i;
                                      ecriture++;
                               }
              cla_machine machine = cla_operation.machineAffectee;
                               bool aOpPrecedente = cla_operation.opTransfertAval != null;
                               if (aOpPrecedente)
                               {
                  // The initial earliest start also takes the machine's state term (coutReglage) into
                  // account, but only for operations that have a machine predecessor.
                  cla_operation.retard = machine.coutReglage(machine.valeursMsd, cla_operation.valeursComposants);
                               }
                               else
                               {
                                      cla_operation.retard = 0;
                               }
                               // lissageMin starts at the later of priorite and
                               // finAuPlusTot(finAuPlusTard(numOpLiee), setup term). avance is
                               // only a temporary for this bound and is reset to 0 two lines
                               // later.
                               cla_operation.avance = machine.finAuPlusTard(machine.numOpLiee);
                  int dispoMachine = machine.finAuPlusTot(cla_operation.avance, cla_operation.retard);
                               cla_operation.lissageMin = System.Math.Max(cla_operation.priorite, dispoMachine);
                               cla_operation.avance = 0;
                               cla_operation.debut = 0;
                               cla_operation.fin = 0;
                               cla_operation.debutPlusTot = cla_operation.lissageMin;
                               cla_operation.debutFixe = cla_operation.fixee;
                               cla_operation.finPlusTot = cla_operation.duree;
                               // job.retard is reset once for each of the job's operations in
                               // operations, so it starts the pass at 0.
                               cla_operation.job.retard = 0;
                       }
                       int nbTraitees = 0;
                       while (lecture < ecriture)
                       {
              cla_operation opCourante = this.operations[ordre[lecture]];
              cla_machine machineCourante = opCourante.machineAffectee;
                               // lissageMin is changed through finAuPlusTard before it is used, so the start always
                               // goes through the machine's calendar mapping.
                               opCourante.lissageMin = machineCourante.finAuPlusTard(opCourante.lissageMin);
                               bool aOpPrecedente = opCourante.opTransfertAval != null;
                               if (aOpPrecedente)
                               {
                    opCourante.retard = machineCourante.coutReglage(machineCourante.valeursMsd, opCourante.valeursComposants);
                               }
                               else
                               {
                                      opCourante.retard = 0;
                               }
                               // avance is the machine's debutAuPlusTard of the start and the
                               // setup term. The reverse tail pass uses it as the origin of the
                               // machine arc.
                               opCourante.avance = machineCourante.debutAuPlusTard(opCourante.lissageMin, opCourante.retard);
                               opCourante.debutPlusTot = opCourante.lissageMin;
                               // dureeAffectee is read but not refreshed here, so it holds the
                               // value last set by calculerFenetres, insererEntre or deplacer.
                               opCourante.fin = machineCourante.finAuPlusTot(opCourante.debutPlusTot, opCourante.dureeAffectee);
                               // The deadline test uses bloquee and dateFixee directly, not
                               // finFixe and dateLivraison, so deadlines tightened by
                               // calculerFenetres play no part here.
                               bool limiteDepassee = opCourante.bloquee && opCourante.fin > opCourante.dateFixee;
                               if (limiteDepassee)
                               {
                                      // Returns at once. The remaining operations keep their reset
                                      // values, cmax and lmax hold partial maxima, and
                                      // valeursCriteres and the bounds keep their previous
                                      // contents.
                                      return -7;
                               }
                               // After this operation the machine state becomes its valeursComposants. Operations
                               // on one machine are released in sequence, so the next one sees the
                               // correct state.
                               for (int i = 0; i < 20; i++)
                               {
                                      machineCourante.valeursMsd[i] = opCourante.valeursComposants[i];
                               }
                               int nbSuccesseur = opCourante.getNbSuccesseur();
                               for (int i = 0; i < nbSuccesseur; i++)
                               {
                  int indiceSucc = opCourante.sdSuccesseurs[i];
                  cla_operation opSucc = opCourante.successeurs[i];
                  int decalage = opCourante.typesSuccesseurs[i];
                                      // A non-negative lag counts from this operation's end. A
                                      // negative lag goes through the machine's debutAuPlusTard with the lag
                                      // made positive, then through the successor machine's debutDansTrous,
                                      // before being compared.
                                      bool decalagePositif = decalage >= 0;
                                      if (decalagePositif)
                                      {
                    int debutSucc = opCourante.fin + decalage;
                                             bool debutRepousse = opSucc.lissageMin < debutSucc;
                                             if (debutRepousse)
                                             {
                                                    opSucc.lissageMin = debutSucc;
                                             }
                                      }
                                      else
                                      {
                      int debutSucc = machineCourante.debutAuPlusTard(opCourante.fin, -decalage);
                                             debutSucc = opSucc.machineAffectee.debutDansTrous(debutSucc);
                                             bool debutRepousse = opSucc.lissageMin < debutSucc;
                                             if (debutRepousse)
                                             {
                                                    opSucc.lissageMin = debutSucc;
                                             }
                                      }
                                      nbPreds[indiceSucc]--;
                                      bool succPret = nbPreds[indiceSucc] == 0;
                                      if (succPret)
                                      {
                                             ordre[ecriture] = indiceSucc;
                                             ecriture++;
                                      }
                               }
                               // The machine successor's start is pushed past this end, adjusted
                               // by finAuPlusTard and by the coutReglage term between the two states. It also loses
                               // the extra pending count added above.
                               bool aSuivante = opCourante.indiceOpSuivante != -1;
                               if (aSuivante)
                               {
                                      int numSucc = opCourante.indiceOpSuivante;
                  cla_operation opSuivante = opCourante.opTransfertAmont;
                                      opSuivante.retard = machineCourante.coutReglage(opCourante.valeursComposants, opSuivante.valeursComposants);
                                      // retard and avance written on opSuivante here are only used
                                      // for its lissageMin bound. Both are computed again when
                                      // opSuivante itself is dequeued.
                                      opSuivante.avance = machineCourante.finAuPlusTard(opCourante.fin);
                    int debutSuivante = machineCourante.finAuPlusTot(opSuivante.avance, opSuivante.retard);
                                      bool debutRepousse = opSuivante.lissageMin < debutSuivante;
                                      if (debutRepousse)
                                      {
                                             opSuivante.lissageMin = debutSuivante;
                                      }
                                      nbPreds[numSucc]--;
                                      bool suivantePrete = nbPreds[numSucc] == 0;
                                      if (suivantePrete)
                                      {
                                             ordre[ecriture] = numSucc;
                                             ecriture++;
                                      }
                               }
                               // cmax is the largest end over all processed operations.
                               bool depasseCmax = this.cmax < opCourante.fin;
                               if (depasseCmax)
                               {
                                      this.cmax = opCourante.fin;
                               }
                               bool aEcheance = opCourante.debutFixe;
                               if (aEcheance)
                               {
                    // Lateness is measured against finPlusTot, and the job keeps its largest
                    // value. Since job.retard starts at 0 and only rises, negative lateness leaves
                    // it at 0. For example, fin 40 and finPlusTot 35 give 5 for both lmax and the
                    // job.
                    int retardOp = opCourante.fin - opCourante.finPlusTot;
                                      bool depasseLmax = this.lmax < retardOp;
                                      if (depasseLmax)
                                      {
                                             this.lmax = retardOp;
                                      }
                                      bool depasseRetardJob = opCourante.job.retard < retardOp;
                                      if (depasseRetardJob)
                                      {
                                             opCourante.job.retard = retardOp;
                                      }
                               }
                               nbTraitees++;
                               lecture++;
                       }
                       bool cycle = nbTraitees != nbOperations;
                       if (cycle)
                       {
                              // Returned, not thrown, and as with -7 this happens before any
                              // criterion is written.
                              return -8;
                       }
                       bool calculQj = p_calculQj;
                       if (calculQj)
                       {
                              // Goes through the processing order in reverse, so every successor's
                              // debut is final before it is used. A tail is the successor's tail,
                              // plus its time from lissageMin to fin, plus the arc lag.
                              while ((ecriture -= 1) >= 0)
                              {
                cla_operation opCourante = this.operations[ordre[ecriture]];
                                      int nbPredecesseur = opCourante.getNbPredecesseur();
                                      for (int i = 0; i < nbPredecesseur; i++)
                                      {
                        cla_operation opPred = opCourante.predecesseurs[i];
                    // fin minus lissageMin includes any setup or gap between the start bound and
                    // the end. For example, debut 20, lissageMin 10, fin 18 and lag 2 give the
                    // predecessor a tail of at least 30.
                    int queue = opCourante.debut + (opCourante.fin - opCourante.lissageMin) + opCourante.typesPredecesseurs[i];
                                             bool queueAllongee = opPred.debut < queue;
                                             if (queueAllongee)
                                             {
                                                    opPred.debut = queue;
                                             }
                                      }
                                      bool aOpPrecedente = opCourante.opTransfertAval != null;
                                      if (aOpPrecedente)
                                      {
                    cla_operation opPrecedente = opCourante.opTransfertAval;
                    // On the machine arc the tail counts from avance, not from lissageMin.
                    int queue = opCourante.debut + (opCourante.fin - opCourante.avance);
                                             bool queueAllongee = opPrecedente.debut < queue;
                                             if (queueAllongee)
                                             {
                                                    opPrecedente.debut = queue;
                                             }
                                      }
                               }
                       }
                       // Written only after a complete pass. Indices 2 and 3 are rebuilt from
                       // job.retard and match getETi and getEUi.
                       this.valeursCriteres[0] = (double)this.cmax;
                       this.valeursCriteres[1] = (double)this.lmax;
                       this.valeursCriteres[2] = 0.0;
                       this.valeursCriteres[3] = 0.0;
                       for (int i = 0; i < this.jobs.Length; i++)
                       {
                              bool enRetard = this.jobs[i].retard > 0;
                              if (enRetard)
                              {
                                      this.valeursCriteres[2] += this.jobs[i].retard;
                                      this.valeursCriteres[3] += 1.0;
                              }
                       }
                       // Widens the shared bounds with this solution. The loop runs to
                       // bornesSup.Length, so valeursCriteres must have at least that many
                       // entries.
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
               /// and it ends with -8 when the last of operation-count sweeps still changes a start.
               /// </summary>
               public int bellman()
               {
                       // These are local maxima, and this method writes neither the cmax and lmax
                       // fields nor nbSolEvaluees. getCmax, getLmax and the estCritique tests
                       // still reflect the last calculerResultat.
                       int cmaxCourant = -2147483648;
                       int lmaxCourant = -2147483648;
                       for (int i = 0; i < this.machines.Length; i++)
                       {
              cla_machine cla_machine = this.machines[i];
              // valeursMsd is set here and never changed later in this method. Every setup term
              // computed from it below therefore uses the machine's starting state.
              cla_machine.numOpLiee = cla_machine.etat;
                               for (int j = 0; j < 20; j++)
                               {
                                      cla_machine.valeursMsd[j] = cla_machine.opLiees[j];
                               }
                       }
                       int nbOperations = this.operations.Length;
                       for (int i = 0; i < nbOperations; i++)
                       {
              cla_operation cla_operation = this.operations[i];
              cla_machine machine = cla_operation.machineAffectee;
              // Unlike calculerResultat, this always applies the coutReglage term to the machine's starting
              // state, whether or not there is a machine predecessor.
              cla_operation.retard = machine.coutReglage(machine.valeursMsd, cla_operation.valeursComposants);
              cla_operation.avance = machine.finAuPlusTard(machine.numOpLiee);
              int dispoMachine = machine.finAuPlusTot(cla_operation.avance, cla_operation.retard);
              cla_operation.lissageMin = System.Math.Max(cla_operation.priorite, dispoMachine);
              cla_operation.avance = 0;
              cla_operation.debut = 0;
              cla_operation.fin = 0;
              cla_operation.debutPlusTot = cla_operation.lissageMin;
              cla_operation.debutFixe = cla_operation.fixee;
              cla_operation.finPlusTot = cla_operation.duree;
              // Unlike calculerResultat, this resets finFixe and dateLivraison from bloquee and
              // dateFixee, and the deadline test below uses those two fields.
              cla_operation.finFixe = cla_operation.bloquee;
              cla_operation.dateLivraison = cla_operation.dateFixee;
              // fin is given a value before any sweep, so a predecessor's end is defined in the
              // first sweep even when its own start never moves.
              cla_operation.fin = machine.finAuPlusTot(cla_operation.debutPlusTot, cla_operation.dureeAffectee);
              cla_operation.job.retard = 0;
                       }
                       // With no operations the loop never runs and stable stays false, so an
                       // empty schedule returns -8.
                       int nbPassages = 0;
                       bool stable = false;
                       // nbPassages counts sweeps. With n operations, an acyclic graph changes nothing
                       // by the n-th sweep, so a change in that sweep is treated as a cycle.
                       while (!stable && nbPassages != nbOperations)
                       {
                              nbPassages++;
                              stable = true;
                              for (int i = 0; i < nbOperations; i++)
                              {
                cla_operation opCourante = this.operations[i];
                cla_machine machineCourante = opCourante.machineAffectee;
                // debutMin starts at the current lissageMin and is only raised by the predecessor
                // bounds and the machine-arc bound, so the proposed start never goes down.
                int debutMin = opCourante.lissageMin;
                                      int nbPredecesseur = opCourante.getNbPredecesseur();
                                      for (int j = 0; j < nbPredecesseur; j++)
                                      {
                        cla_operation opPred = opCourante.predecesseurs[j];
                    int decalage = opCourante.typesPredecesseurs[j];
                                             bool decalagePositif = decalage >= 0;
                                             if (decalagePositif)
                                             {
                                                    int debutCandidat = opPred.fin + decalage;
                                                    bool debutRepousse = debutMin < debutCandidat;
                                                    if (debutRepousse)
                                                    {
                                                           debutMin = debutCandidat;
                                                    }
                                             }
                                             else
                                             {
                          // Negative lags use the current operation's machine for both
                          // debutAuPlusTard and debutDansTrous. calculerResultat uses the
                          // predecessor's machine for the first step.
                          int debutCandidat = machineCourante.debutAuPlusTard(opPred.fin, -decalage);
                                                    debutCandidat = machineCourante.debutDansTrous(debutCandidat);
                                                    bool debutRepousse = debutMin < debutCandidat;
                                                    if (debutRepousse)
                                                    {
                                                           debutMin = debutCandidat;
                                                    }
                                             }
                                      }
                                      opCourante.retard = 0;
                                      bool aOpPrecedente = opCourante.opTransfertAval != null;
                                      if (aOpPrecedente)
                                      {
                                             cla_operation opPrecedente = opCourante.opTransfertAval;
                        // This pairwise setup term only builds the machine-arc bound. If the start
                        // then moves, retard is recomputed below from valeursMsd.
                        opCourante.retard = machineCourante.coutReglage(opPrecedente.valeursComposants, opCourante.valeursComposants);
                        int debutCandidat = machineCourante.finAuPlusTot(opPrecedente.fin, opCourante.retard);
                                             bool debutRepousse = debutMin < debutCandidat;
                                             if (debutRepousse)
                                             {
                                                    debutMin = debutCandidat;
                                             }
                                      }
                                      // Only a strict increase counts as a change. finAuPlusTard
                                      // then maps the new start, and avance, debutPlusTot and fin
                                      // are recomputed the same way calculerResultat does.
                                      bool debutModifie = opCourante.lissageMin < debutMin;
                                      if (debutModifie)
                                      {
                      opCourante.lissageMin = machineCourante.finAuPlusTard(debutMin);
                                             opCourante.retard = machineCourante.coutReglage(machineCourante.valeursMsd, opCourante.valeursComposants);
                      opCourante.avance = machineCourante.debutAuPlusTard(opCourante.lissageMin, opCourante.retard);
                                             opCourante.debutPlusTot = opCourante.lissageMin;
                                             opCourante.fin = machineCourante.finAuPlusTot(opCourante.debutPlusTot, opCourante.dureeAffectee);
                                             // When finFixe is false, dateLivraison is never tested.
                                             bool limiteDepassee = opCourante.finFixe && opCourante.fin > opCourante.dateLivraison;
                                             if (limiteDepassee)
                                             {
                                                    return -7;
                                             }
                                             stable = false;
                                      }
                                      // cmaxCourant, lmaxCourant and job.retard are raised in
                                      // every sweep, not only the last, so they are maxima over
                                      // all sweeps.
                                      bool depasseCmax = cmaxCourant < opCourante.fin;
                                      if (depasseCmax)
                                      {
                                             cmaxCourant = opCourante.fin;
                                      }
                                      bool aEcheance = opCourante.debutFixe;
                                      if (aEcheance)
                                      {
                        int retardOp = opCourante.fin - opCourante.finPlusTot;
                                             bool depasseLmax = lmaxCourant < retardOp;
                                             if (depasseLmax)
                                             {
                                                    lmaxCourant = retardOp;
                                             }
                                             bool depasseRetardJob = opCourante.job.retard < retardOp;
                                             if (depasseRetardJob)
                                             {
                                                    opCourante.job.retard = retardOp;
                                             }
                                      }
                               }
                       }
                       // The sweeps ran out while the last one still changed a start.
                       bool cycle = !stable;
                       if (cycle)
                       {
                              return -8;
                       }
                       this.valeursCriteres[0] = (double)cmaxCourant;
                       this.valeursCriteres[1] = (double)lmaxCourant;
                       this.valeursCriteres[2] = 0.0;
                       this.valeursCriteres[3] = 0.0;
                       for (int i = 0; i < this.jobs.Length; i++)
                       {
                              bool enRetard = this.jobs[i].retard > 0;
                              if (enRetard)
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
               /// An operation lies on a longest path when its end plus its tail debut equals cmax,
               /// for example fin 30, debut 25 and cmax 55. Tails are filled only by
               /// calculerResultat(true). After a call with false every debut is 0, so only
               /// operations ending exactly at cmax match.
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
               /// Near-critical for lateness: the operation needs debutFixe, a non-negative
               /// lateness and a lateness above 80% of lmax. With lmax 10, lateness 9 or 10
               /// qualifies and 8 does not. With lmax 0 nothing qualifies, because 0 &gt; 0 fails.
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
            double retardOp = cla_operation.fin - cla_operation.finPlusTot;
            double valeurLmax = (double)this.lmax;
                              bool critique = retardOp >= 0.0 && retardOp > valeurLmax * 0.8;
                              if (critique)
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
               /// <summary>
               /// Combines the cmax and lmax tests only. The 80% threshold of estCritiqueRetard
               /// plays no part here.
               /// </summary>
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
               /// Depth-first search from p_numOpe over precedence successors and machine
               /// successors (indiceOpSuivante). It returns true as soon as p_numOpe itself is
               /// popped, meaning some path leads back to it, and false once the stack empties.
               /// </summary>
               public bool estDansCycle(int p_numOpe)
               {
        int nbEmpiles = 0;
                       int[] pile = new int[this.operations.Length];
                       bool[] visitees = new bool[this.operations.Length];
                       for (int i = 0; i < this.operations.Length; i++)
                       {
                              visitees[i] = false;
                       }
              cla_operation cla_operation = this.operations[p_numOpe];
                       for (int i = 0; i < cla_operation.getNbSuccesseur(); i++)
                       {
                              pile[nbEmpiles] = cla_operation.sdSuccesseurs[i];
                              nbEmpiles++;
                       }
                       bool aSuivante = cla_operation.indiceOpSuivante != -1;
                       if (aSuivante)
                       {
                              pile[nbEmpiles] = cla_operation.indiceOpSuivante;
                              nbEmpiles++;
                       }
                       // visitees marks an operation when it is pushed from a popped node, so that
                       // route pushes each operation at most once. The start's direct neighbours
                       // are pushed unmarked. Reaching p_numOpe returns before its own successors
                       // are expanded.
                       while (nbEmpiles > 0)
                       {
                              nbEmpiles--;
                int numOpe = pile[nbEmpiles];
                              bool retrouvee = numOpe == p_numOpe;
                              bool result;
                              if (retrouvee)
                              {
                                      result = true;
                                      return result;
                              }
                cla_operation opCourante = this.operations[numOpe];
                              for (int i = 0; i < opCourante.getNbSuccesseur(); i++)
                              {
                                      bool nonVisitee = !visitees[opCourante.sdSuccesseurs[i]];
                                      if (nonVisitee)
                                      {
                                             pile[nbEmpiles] = opCourante.sdSuccesseurs[i];
                                             nbEmpiles++;
                                             visitees[opCourante.sdSuccesseurs[i]] = true;
                                      }
                              }
                              bool suivanteAEmpiler = opCourante.indiceOpSuivante != -1 && !visitees[opCourante.indiceOpSuivante];
                              if (suivanteAEmpiler)
                              {
                                      pile[nbEmpiles] = opCourante.indiceOpSuivante;
                                      nbEmpiles++;
                                      visitees[opCourante.indiceOpSuivante] = true;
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
                       // File.AppendText opens or creates the file in append mode. Each call adds
                       // one block that ends with an empty line, so successive evaluations are
                       // separated by blank lines.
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
                               // Runs to getNbOperations() rather than operations.Length, so only
                               // that many leading entries are written.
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
               /// Appends one row per operation: its index, numeroGamme, and the
               /// machine-predecessor and machine-successor indices, where -1 means none. Then come
               /// lissageMin under column d and fin under f, and a blank line closes the block.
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
               /// Moves p_ope between operation indices p_OpeProc and p_OpeSucc, where -1 means
               /// none. It first closes the gap in the old machine chain, then links the operation
               /// to its new neighbours in both directions, then picks the alternative matching
               /// their machine and inserts it into that machine's list. At least one neighbour
               /// must be given, because the target machine is read from p_OpeProc, or from
               /// p_OpeSucc when p_OpeProc is -1.
               /// </summary>
               internal bool insererEntre(int p_ope, int p_OpeProc, int p_OpeSucc)
               {
        cla_operation cla_operation = this.operations[p_ope];
        cla_operation opPrecedente;
                       if (p_OpeProc != -1)
                       {
                              opPrecedente = this.operations[p_OpeProc];
                       }
                       else
                       {
                              opPrecedente = null;
                       }
        cla_operation opSuivante;
                       if (p_OpeSucc != -1)
                       {
                              opSuivante = this.operations[p_OpeSucc];
                       }
                       else
                       {
                              opSuivante = null;
                       }
                       // The old predecessor is joined to the old successor and the old successor
                       // to the old predecessor, with each index field kept in step with its
                       // reference.
                       bool aPrecedente = cla_operation.opTransfertAval != null;
                       if (aPrecedente)
                       {
              cla_operation anciennePrecedente = cla_operation.opTransfertAval;
                              anciennePrecedente.opTransfertAmont = cla_operation.opTransfertAmont;
                              anciennePrecedente.indiceOpSuivante = cla_operation.indiceOpSuivante;
                       }
                       bool aSuivante = cla_operation.opTransfertAmont != null;
                       if (aSuivante)
                       {
              cla_operation ancienneSuivante = cla_operation.opTransfertAmont;
                              ancienneSuivante.opTransfertAval = cla_operation.opTransfertAval;
                              ancienneSuivante.indiceOpPrecedente = cla_operation.indiceOpPrecedente;
                       }
              cla_machine cla_machine = cla_operation.machineAffectee;
                       cla_machine.retirerOperation(cla_operation);
                       cla_operation.indiceOpSuivante = p_OpeSucc;
                       cla_operation.opTransfertAmont = opSuivante;
                       cla_operation.indiceOpPrecedente = p_OpeProc;
                       cla_operation.opTransfertAval = opPrecedente;
                       bool precedenteDonnee = p_OpeProc != -1;
                       if (precedenteDonnee)
                       {
                              opPrecedente.indiceOpSuivante = p_ope;
                              opPrecedente.opTransfertAmont = cla_operation;
                       }
                       bool suivanteDonnee = p_OpeSucc != -1;
                       if (suivanteDonnee)
                       {
                              opSuivante.indiceOpPrecedente = p_ope;
                              opSuivante.opTransfertAval = cla_operation;
                       }
                       int indiceMachine;
                       // The target machine index comes from the neighbour's current alternative
                       // through indicesMachines, so the neighbour's machine assignment must
                       // already be up to date.
                       if (p_OpeProc == -1)
                       {
                              indiceMachine = opSuivante.indicesMachines[opSuivante.indiceMachineAffectee];
                       }
                       else
                       {
                              indiceMachine = opPrecedente.indicesMachines[opPrecedente.indiceMachineAffectee];
                       }
                       cla_machine = this.machines[indiceMachine];
                       int i;
                       // Searches p_ope's own alternatives for that machine index, and i becomes
                       // the alternative number for machineAffectee and dureeAffectee. If the
                       // machine is not listed, -1 is thrown after the chain links and the old
                       // machine's list have already been changed.
                       for (i = 0; i < cla_operation.machines.Length; i++)
                       {
                              if (indiceMachine == cla_operation.indicesMachines[i])
                              {
                                      break;
                              }
                       }
                       bool machineInterdite = i == cla_operation.machines.Length;
                       if (machineInterdite)
                       {
                              throw new cla_ordoException(-1);
                       }
                       cla_operation.indiceMachineAffectee = i;
                       cla_operation.machineAffectee = cla_operation.machines[cla_operation.indiceMachineAffectee];
                       cla_operation.dureeAffectee = cla_operation.durees[i];
                       bool precedenteConnue = p_OpeProc != -1;
                       if (precedenteConnue)
                       {
                              // With a predecessor, the machine places the operation relative to
                              // opPrecedente through insererAvant. Without one it goes to position
                              // 0, which matches indiceOpPrecedente -1.
                              cla_machine.insererAvant(cla_operation, opPrecedente);
                       }
                       else
                       {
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
                       // The same unlinking as insererEntre: the old neighbours are joined to each
                       // other before the operation leaves its machine's list.
                       bool aPrecedente = cla_operation.opTransfertAval != null;
                       if (aPrecedente)
                       {
              cla_operation anciennePrecedente = cla_operation.opTransfertAval;
                               anciennePrecedente.opTransfertAmont = cla_operation.opTransfertAmont;
                               anciennePrecedente.indiceOpSuivante = cla_operation.indiceOpSuivante;
                       }
                       bool aSuivante = cla_operation.opTransfertAmont != null;
                       if (aSuivante)
                       {
              cla_operation ancienneSuivante = cla_operation.opTransfertAmont;
                               ancienneSuivante.opTransfertAval = cla_operation.opTransfertAval;
                               ancienneSuivante.indiceOpPrecedente = cla_operation.indiceOpPrecedente;
                       }
              cla_machine cla_machine = cla_operation.machineAffectee;
                       cla_machine.retirerOperation(cla_operation);
                       cla_machine = this.machines[p_nouvMach];
                       // The position is checked against the target machine's nbOperations after
                       // retirerOperation has run. For example, with nbOperations 3 and p_nouvPos
                       // 5 the position becomes 3, there is no next operation, and operations[2]
                       // becomes the previous one.
                       bool enFin = p_nouvPos >= cla_machine.nbOperations;
                       if (enFin)
                       {
                              p_nouvPos = cla_machine.nbOperations;
                              cla_operation.opTransfertAmont = null;
                              cla_operation.indiceOpSuivante = -1;
                       }
                       else
                       {
              cla_operation opSuivante = cla_machine.operations[p_nouvPos];
                              cla_operation.opTransfertAmont = opSuivante;
                              cla_operation.indiceOpSuivante = opSuivante.numeroJob;
                       }
                       bool enTete = p_nouvPos == 0;
                       if (enTete)
                       {
                              cla_operation.opTransfertAval = null;
                              cla_operation.indiceOpPrecedente = -1;
                       }
                       else
                       {
              cla_operation opPrecedente = cla_machine.operations[p_nouvPos - 1];
                              cla_operation.opTransfertAval = opPrecedente;
                              cla_operation.indiceOpPrecedente = opPrecedente.numeroJob;
                       }
                       int i;
                       for (i = 0; i < cla_operation.machines.Length; i++)
                       {
                              if (p_nouvMach == cla_operation.indicesMachines[i])
                              {
                                      break;
                              }
                       }
                       // -1 is thrown when p_nouvMach is not among the operation's alternatives.
                       // As in insererEntre, this happens after the unlinking and removal.
                       bool machineInterdite = i == cla_operation.machines.Length;
                       if (machineInterdite)
                       {
                              throw new cla_ordoException(-1);
                       }
                       cla_operation.indiceMachineAffectee = i;
                       cla_operation.machineAffectee = cla_operation.machines[cla_operation.indiceMachineAffectee];
                       cla_operation.dureeAffectee = cla_operation.durees[i];
                       // Insertion comes last, once machineAffectee and dureeAffectee match the
                       // new machine.
                       cla_machine.insererOperation(cla_operation, p_nouvPos);
                       return true;
               }
       }
}
