/*
 * Runs a multi-objective genetic algorithm over schedules in which each chromosome lists, machine
 * by machine, the order of operation indices. initAG builds the first population from supplied
 * sequences and from generate, a randomized list scheduler working on the shared cla_fjssp, then
 * draws the first offspring. lancerAG then repeats an NSGA-II style cycle: merge parents and
 * offspring, sort them into non-dominated fronts, compute crowding distance, truncate to N, then
 * apply crossover and occasional mutation. Every evaluation goes through updateFJSSP, which loads
 * a chromosome into the shared fjssp, so any later read of fjssp reflects the last chromosome
 * loaded. Results feed a Pareto archive and are copied into the cla_interface object for display.
 */
namespace obvalio.vsordo3 {
    using System;
    
    
    /// <summary>
    /// Holds the population state and all operators for one problem and one interface object;
    /// initAG must run before lancerAG, because lancerAG reads the Population and E1 arrays that
    /// initAG allocates and fills.
    /// </summary>
    public class cla_ag {
        
        /// <summary>
        /// Number of objective values per chromosome; majAffichage reads fitness indices 0 to 3 as
        /// Cmax, Lmax, ETi and EUi.
        /// </summary>
        public const int nbCritere = 4;
        
        private cla_fjssp fjssp;
        
        /// <summary>
        /// Population size; it also sizes E1 and, doubled, E2.
        /// </summary>
        private int N;
        
        /// <summary>
        /// Base mutation probability read from the interface; calculerProbaMutation derives proba
        /// from it each generation.
        /// </summary>
        private double probaMutation;
        
        /// <summary>
        /// Current chance that a new offspring is mutated.
        /// </summary>
        private double proba;
        
        private int numGeneration;
        
        /// <summary>
        /// Stagnation limit: lancerAG stops once nbGenSansAmel reaches this value.
        /// </summary>
        private int nbGenSansAmelMax;
        
        /// <summary>
        /// Generations since the Pareto archive last changed; evalSolution resets it to 0 and
        /// lancerAG adds 1 at the end of each generation.
        /// </summary>
        private int nbGenSansAmel;
        
        private int nbGenMax;
        
        /// <summary>
        /// Current parents, N chromosomes.
        /// </summary>
        private chromosome[] Population;
        
        /// <summary>
        /// Offspring of the current generation, N chromosomes.
        /// </summary>
        private chromosome[] E1;
        
        /// <summary>
        /// Parents followed by offspring, 2N chromosomes, sorted to choose the next Population.
        /// </summary>
        private chromosome[] E2;
        
        /// <summary>
        /// Output of nonDominatedSorting: fronts[0] is the non-dominated set, each array is sized
        /// to the sorted population, and only the first nbSolFront[i] entries of front i are used.
        /// </summary>
        private chromosome[][] fronts;
        
        private int nbFronts;
        
        private int[] nbSolFront;
        
        private int nbCritereActif;
        
        /// <summary>
        /// Archive of non-dominated schedules found so far; evalSolution updates it after each
        /// successful evaluation.
        /// </summary>
        internal cla_pareto paretos;
        
        /// <summary>
        /// Run parameters are read from this object, and progress, stop requests and display data
        /// pass through it.
        /// </summary>
        private cla_interface interf;
        
        private System.Random monRandom;
        
        /// <summary>
        /// When true, croisement reuses bonParent1 and bonParent2 instead of drawing new parents.
        /// </summary>
        private bool premier;
        
        private chromosome bonParent1;
        
        private chromosome bonParent2;
        
        /// <summary>
        /// Copies the run parameters from the interface and links the Pareto archive to the same
        /// interface object.
        /// </summary>
        public cla_ag(cla_interface p_interf, cla_fjssp p_fjssp) {
            this.paretos = new cla_pareto(1);
            nbCritereActif = 4;
            this.fjssp = p_fjssp;
            this.interf = p_interf;
            this.paretos.interf = this.interf;
            this.N = p_interf.ag_N;
            this.nbGenSansAmelMax = p_interf.ag_nbGenSansAmelMax;
            this.nbGenMax = p_interf.ag_nbGenMax;
            this.probaMutation = p_interf.ag_probaMutation;
            this.monRandom = new Random();
            System.DateTime T = System.DateTime.Now;
            int graine = ((int)(T.Ticks));
            graine = 1295327558;
            // The generator is rebuilt from a constant seed, so the same sequence of random draws
            // is produced on every run.
            this.monRandom = new Random(graine);
        }
        
        /// <summary>
        /// Génération aléatoire d'un chromosome valide
        /// </summary>
        /// <returns></returns>
        private chromosome generate() // genere un chromosome
        {
            // Builds one schedule by list scheduling and returns it as a chromosome. Each
            // operation gets a random eligible machine and a random tie-break priority. Operations
            // are then placed one at a time on the machine that can finish a ready operation
            // earliest, and pinned (bloquee) operations are slotted in first whenever the next
            // choice would push them past their fixed end. Placement writes machine sequences,
            // neighbour links and dates into the shared fjssp, and generateRes reads the sequences
            // back at the end. Throws cla_ordoException(-1) when no operation can be chosen.
            int i, j, k, n1, tmp;
            int numMachine, cand, numOperationCand, numPrec, numOperFixee, numFixee, numMachSucc;
            int minPriorite, minDate;
            int nbMach, nbPlacees;
            int transiMin, date1, dateFin, dateReglage;
            bool continuer;
            cla_operation operation, tmpOper, operFixee;
            cla_machine machine, machineSucc;
            
            // Each operation gets a random index into its own machines, not a global
            // machine number.
            int[] choixMachine = new int[fjssp.operations.Length]; // machine tirée au hasard pour chaque opération
            // Random integers used only to break ties between candidates with equal start dates;
            // the smaller value wins.
            int[] prioriteAleatoire = new int[fjssp.operations.Length];
            // A value of -1 marks an operation not yet in listeC, which keeps it from being added
            // twice.
            int[] posListeC = new int[fjssp.operations.Length]; // position de l'opération dans la liste C
            // An operation becomes ready when this count reaches 0.
            int[] prioriteOper = new int[fjssp.operations.Length]; // nombre de prédécesseurs non placés
            
            nbMach = fjssp.machines.Length;
            
            // Candidate list of operation indices. It only grows: placed entries stay in it, with
            // marque no longer -1, so every scan filters on marque.
            int[] listeC = new int[fjssp.operations.Length];
            int nbListeC = 0;
            
            // Time at which each machine becomes free, starting from the machine's etat and moved
            // to the end of each operation placed on it.
            int[] dateDispoMachine = new int[nbMach];
            int[][] etatMachine = new int[nbMach][];
            // Per-machine lists of pinned operations: computed start, fixed end and operation
            // index. nbFixees counts them and prochaineFixee points at the next one still to
            // place.
            int[][] debutFixees = new int[nbMach][];
            int[][] finFixees = new int[nbMach][];
            int[][] operFixees = new int[nbMach][];
            int[] nbFixees = new int[nbMach];
            int[] prochaineFixee = new int[nbMach];
            
            // initialisations
            for (i = 0; i < nbMach; i++) {
                dateDispoMachine[i] = fjssp.machines[i].etat;
                etatMachine[i] = fjssp.machines[i].opLiees;
                // Machine load and operation count are cleared so this schedule is built from
                // scratch on the shared machine objects.
                fjssp.machines[i].charge = 0;
                debutFixees[i] = new int[fjssp.operations.Length];
                finFixees[i] = new int[fjssp.operations.Length];
                operFixees[i] = new int[fjssp.operations.Length];
                nbFixees[i] = 0;
                prochaineFixee[i] = 0;
                fjssp.machines[i].nbOperations = 0;
                // Copies only the first 20 entries of the initial state, so opLiees and
                // valeursMsd must hold at least 20 values.
                for (j = 0; j < 20; j++) {
                    fjssp.machines[i].valeursMsd[j] = fjssp.machines[i].opLiees[j];
                }
            }
            
            n1 = 0;
            for (i = 0; i < fjssp.operations.Length; i++) {
                prioriteAleatoire[i] = monRandom.Next();
                choixMachine[i] = monRandom.Next(fjssp.operations[i].machines.Length);
                posListeC[i] = -1;
                n1++;
            }
            
            // affectation des opérations aux machines capables de les traiter
            for (i = 0; i < n1; i++) {
                operation = fjssp.operations[i];
                // A drawn machine that is no slower than the current assignment replaces it;
                // otherwise the assignment left by earlier calls or evaluations stays. For
                // example, a current duration of 12 against a drawn 9 switches, while 7 against 9
                // keeps the old machine.
                if (operation.dureeAffectee >= operation.durees[choixMachine[i]]
                    || monRandom.Next(0, 1) == 1) {
                    numMachine = choixMachine[i];
                    
                    operation.indiceMachineAffectee = choixMachine[i];
                    operation.machineAffectee = operation.machines[operation.indiceMachineAffectee];
                    operation.dureeAffectee = operation.durees[operation.indiceMachineAffectee];
                } else {
                    numMachine = operation.indiceMachineAffectee;
                }
                
                machine = operation.machineAffectee;
                
                // Load is accumulated from the duration before calculerDatesAuPlusTard runs,
                // so it uses the per-machine time chosen just above.
                machine.charge += operation.dureeAffectee;
                // A value of -1 marks the operation as not yet placed; on placement the return
                // value of ajouterOperation replaces it.
                operation.marque = -1;
                
                // Pinned operations are recorded on their machine with dateFixee as the fixed end
                // and a start derived back from it through debutAuPlusTard.
                if (operation.bloquee) {
                    // indicesMachines turns the operation-local machine index into the global
                    // machine number used by the per-machine arrays.
                    k = operation.indicesMachines[numMachine];
                    
                    finFixees[k][nbFixees[k]] = operation.dateFixee;
                    debutFixees[k][nbFixees[k]] = machine.debutAuPlusTard(operation.dateFixee, operation.dureeAffectee);
                    operFixees[k][nbFixees[k]] = i;
                    
                    nbFixees[k]++;
                }
                
                // Initial earliest start: no earlier than priorite and no earlier than the
                // machine's initial availability.
                operation.lissageMin = System.Math.Max(operation.priorite, dateDispoMachine[operation.indicesMachines[numMachine]]);
                
                operation.indiceOpPrecedente = -1;
                operation.opTransfertAval = null;
                operation.indiceOpSuivante = -1;
                operation.opTransfertAmont = null;
            }
            
            // Runs once every operation has a machine and a duration from the loop above.
            fjssp.calculerDatesAuPlusTard();
            
            // tri des opérations fixées de chaque machine par date de début
            for (k = 0; k < nbMach; k++) {
                for (i = 0; i < nbFixees[k]; i++) {
                    for (j = i + 1; j < nbFixees[k]; j++) {
                        if (debutFixees[k][i] > debutFixees[k][j]) {
                            tmp = debutFixees[k][i];
                            debutFixees[k][i] = debutFixees[k][j];
                            debutFixees[k][j] = tmp;
                            
                            tmp = finFixees[k][i];
                            finFixees[k][i] = finFixees[k][j];
                            finFixees[k][j] = tmp;
                            
                            tmp = operFixees[k][i];
                            operFixees[k][i] = operFixees[k][j];
                            operFixees[k][j] = tmp;
                        }
                    }
                }
            }
            
            for (i = 0; i < fjssp.operations.Length; i++) {
                operation = fjssp.operations[i];
                // prioriteOper starts at the predecessor count; successor updates during placement
                // count it down.
                prioriteOper[i] = operation.getNbPredecesseur();
                
                // Operations with no predecessors, and pinned ones whatever their predecessors,
                // start in listeC. The list stores numeroJob and is later used to index
                // fjssp.operations, so numeroJob must equal the operation's position in that
                // array.
                if (operation.getNbPredecesseur() == 0 || operation.bloquee) {
                    k = operation.indicesMachines[operation.indiceMachineAffectee];
                    
                    listeC[nbListeC] = operation.numeroJob;
                    posListeC[operation.numeroJob] = nbListeC;
                    
                    nbListeC++;
                    
                    machine = operation.machineAffectee;
                    // The first operation on a machine pays the setup from the machine's initial
                    // state opLiees. retard keeps that cost, and the earliest start is pushed past
                    // it.
                    operation.retard = machine.coutReglage(machine.opLiees, operation.valeursComposants);
                    operation.avance = machine.finAuPlusTard(dateDispoMachine[k]);
                    date1 = machine.finAuPlusTot(operation.avance, operation.retard);
                    
                    operation.lissageMin = System.Math.Max(operation.priorite, date1);
                    
                    // avance is reset to 0 after being used only as a temporary for the
                    // start computation.
                    operation.avance = 0;
                    operation.indiceOpPrecedente = -1;
                    operation.opTransfertAval = null;
                    operation.indiceOpSuivante = -1;
                    operation.opTransfertAmont = null;
                }
            }
            
            // placement de toutes les opérations
            nbPlacees = 0;
            // Each pass places one operation, plus any pinned operations that must go first, until
            // nbPlacees covers every operation.
            do {
                int delai, dateDelai, dateRecalee;
                // Set once a finFixe candidate is seen; from then on, only finFixe candidates can
                // replace the choice.
                bool datePredForce = false;
                int finMin = int.MaxValue;
                int numMachMin = 0;
                
                // The first pass over listeC finds the earliest finish of any ready, unplaced
                // operation and the machine it runs on. If no operation qualifies, finMin stays
                // int.MaxValue and machine 0 is examined.
                for (i = 0; i < nbListeC; i++) {
                    operation = fjssp.operations[listeC[i]];
                    machine = operation.machineAffectee;
                    operation.lissageMin = System.Math.Max(operation.lissageMin, dateDispoMachine[operation.indicesMachines[operation.indiceMachineAffectee]]);
                    
                    date1 = machine.finAuPlusTard(operation.lissageMin);
                    dateFin = machine.finAuPlusTot(date1, operation.dureeAffectee);
                    
                    if (prioriteOper[listeC[i]] == 0 && operation.marque == -1 && dateFin < finMin) {
                        finMin = dateFin;
                        numMachMin = operation.indicesMachines[operation.indiceMachineAffectee];
                    }
                }
                // on ne prend que les opérations de la machine
                // qui terminera le plus tôt
                minPriorite = int.MaxValue;
                minDate = int.MaxValue;
                cand = -1;
                k = numMachMin;
                machine = fjssp.machines[numMachMin];
                
                // The second pass looks at every unplaced operation assigned to that machine, not
                // only listed ones. A finFixe operation with pending predecessors is judged at
                // lissageMax, and a pinned one at its priorite date.
                for (i = 0; i < fjssp.operations.Length; i++) {
                    operation = fjssp.operations[i];
                    if (operation.marque == -1 && operation.indicesMachines[operation.indiceMachineAffectee] == numMachMin) {
                        date1 = machine.finAuPlusTard(operation.lissageMin);
                        if (prioriteOper[i] != 0 && operation.finFixe) {
                            date1 = operation.lissageMax; // forcer prise en compte des dates
                            // de début des opé non prêtes
                        }
                        
                        if (operation.bloquee) {
                            date1 = operation.priorite;
                        }
                        
                        // An operation qualifies if it is ready or finFixe and can start by
                        // finMin; qualifying operations not yet listed are added to listeC.
                        if (prioriteOper[i] == 0 || operation.finFixe) {
                            if (date1 <= finMin) {
                                dateFin = machine.finAuPlusTot(date1, operation.dureeAffectee);
                                if (posListeC[i] == -1) {
                                    listeC[nbListeC] = operation.numeroJob;
                                    posListeC[i] = nbListeC;
                                    nbListeC++;
                                }
                                if (operation.finFixe) {
                                    // Forced operations win over all others, and among them the
                                    // lowest dateLivraison wins. Non-forced operations are
                                    // compared only while no forced one has been seen.
                                    if (!datePredForce || minPriorite > operation.dateLivraison) {
                                        minPriorite = operation.dateLivraison;
                                        minDate = date1;
                                        cand = i;
                                        datePredForce = true;
                                    }
                                }
                                if (datePredForce == false && operation.finFixe == false) {
                                    // Among unforced candidates the earliest date1 wins, and equal
                                    // dates go to the smaller random priority. Candidates (date
                                    // 10, priority 500), then (10, 300), then (8, 900) leave the
                                    // last one chosen.
                                    if ((minPriorite > prioriteAleatoire[i] && minDate == date1) || minDate > date1) {
                                        minPriorite = prioriteAleatoire[i];
                                        minDate = date1;
                                        cand = i;
                                    }
                                }
                            }
                        }
                    }
                }
                
                // No qualifying operation on the chosen machine stops generation with
                // cla_ordoException(-1).
                if (cand == -1) {
                    throw new cla_ordoException(-1);
                }
                
                numOperationCand = cand;
                operation = fjssp.operations[numOperationCand];
                
                k = numMachMin;
                machine = fjssp.machines[k];
                // Setup cost comes from the last operation already on the machine, or from its
                // initial state opLiees when the machine is still empty.
                if (machine.nbOperations > 0) {
                    tmpOper = machine.operations[machine.nbOperations - 1];
                    transiMin = machine.coutReglage(tmpOper.valeursComposants, operation.valeursComposants);
                } else {
                    transiMin = machine.coutReglage(machine.opLiees, operation.valeursComposants);
                }
                
                date1 = machine.finAuPlusTard(operation.lissageMin);
                dateReglage = machine.debutAuPlusTard(date1, transiMin);
                
                // When debutAuPlusTard gives a negative setup start, the setup is anchored at
                // finAuPlusTard(0) instead, and the operation's start moves to the end of that
                // setup.
                if (dateReglage < 0) {
                    dateReglage = machine.finAuPlusTard(0);
                    date1 = machine.finAuPlusTot(dateReglage, transiMin);
                }
                dateFin = machine.finAuPlusTot(date1, operation.dureeAffectee);
                
                // placement des opérations fixées qui doivent passer avant
                continuer = true;
                // Before the candidate is placed, pinned operations on this machine are checked in
                // start order. Each one whose fixed end would be overrun if it followed the
                // candidate, setup included, is placed first: if finAuPlusTot(40, 6 + 2) comes to
                // 48 against a fixed end of 45, the pinned one goes first. The loop stops at the
                // first pinned operation that still fits, or after skipping the candidate when it
                // is itself the pinned one.
                while (continuer && prochaineFixee[k] < nbFixees[k]) {
                    continuer = false;
                    
                    numFixee = prochaineFixee[k];
                    numOperFixee = operFixees[k][numFixee];
                    
                    operFixee = fjssp.operations[numOperFixee];
                    transiMin = machine.coutReglage(operation.valeursComposants, operFixee.valeursComposants);
                    int finAvecFixee = machine.finAuPlusTot(dateFin, operFixee.dureeAffectee + transiMin);
                    
                    if (numOperationCand == numOperFixee) {
                        prochaineFixee[k] += 1;
                    } else if (finAvecFixee > finFixees[k][numFixee]) {
                        
                        continuer = true;
                        
                        // The pinned operation is appended ahead of the candidate, and the machine
                        // becomes free at its fixed end.
                        operFixee.marque = machine.ajouterOperation(operFixee);
                        
                        dateDispoMachine[k] = operFixee.dateFixee;
                        etatMachine[k] = operation.valeursComposants;
                        
                        if (machine.nbOperations > 1) {
                            tmpOper = machine.operations[machine.nbOperations - 2];
                            numPrec = tmpOper.numeroJob;
                            
                            tmpOper.indiceOpSuivante = numOperFixee;
                            tmpOper.opTransfertAmont = operFixee;
                            
                            operFixee.indiceOpPrecedente = numPrec;
                            operFixee.opTransfertAval = tmpOper;
                        }
                        
                        // The same listeC and successor updates as for a normal placement below,
                        // driven by the pinned operation's fixed end instead of dateFin.
                        for (i = 0; i < nbListeC; i++) {
                            tmpOper = fjssp.operations[listeC[i]];
                            if (tmpOper.marque == -1
                                && tmpOper.indicesMachines[tmpOper.indiceMachineAffectee] == k) {
                                transiMin = machine.coutReglage(operFixee.valeursComposants, tmpOper.valeursComposants);
                                tmpOper.avance = machine.finAuPlusTard(dateDispoMachine[k]);
                                tmpOper.lissageMin = System.Math.Max(tmpOper.lissageMin,
                                                        machine.finAuPlusTot(tmpOper.avance, transiMin));
                            }
                        }
                        
                        for (i = 0; i < operFixee.getNbSuccesseur(); i++) {
                            tmpOper = operFixee.successeurs[i];
                            if (tmpOper.marque == -1) {
                                numMachSucc = tmpOper.indicesMachines[tmpOper.indiceMachineAffectee];
                                machineSucc = fjssp.machines[numMachSucc];
                                
                                date1 = tmpOper.lissageMin;
                                delai = operFixee.typesSuccesseurs[i];
                                
                                if (delai >= 0) {
                                    dateDelai = operFixee.dateFixee + delai;
                                    if (date1 < dateDelai) {
                                        date1 = dateDelai;
                                    }
                                } else {
                                    dateRecalee = machine.debutAuPlusTard(operFixee.dateFixee, -delai);
                                    dateRecalee = machineSucc.debutDansTrous(dateRecalee);
                                    if (date1 < dateRecalee) {
                                        date1 = dateRecalee;
                                    }
                                }
                                
                                tmpOper.lissageMin = System.Math.Max(tmpOper.priorite, date1);
                                
                                prioriteOper[operFixee.sdSuccesseurs[i]]--;
                                if (prioriteOper[operFixee.sdSuccesseurs[i]] == 0
                                    && posListeC[operFixee.sdSuccesseurs[i]] == -1) {
                                    listeC[nbListeC] = operFixee.sdSuccesseurs[i];
                                    posListeC[operFixee.sdSuccesseurs[i]] = nbListeC;
                                    nbListeC++;
                                }
                            }
                        }
                        
                        // The candidate's setup and dates are recomputed because the last
                        // operation on the machine is now the pinned one.
                        if (machine.nbOperations > 0) {
                            tmpOper = machine.operations[machine.nbOperations - 1];
                            transiMin = machine.coutReglage(tmpOper.valeursComposants, operation.valeursComposants);
                        } else {
                            transiMin = machine.coutReglage(machine.opLiees, operation.valeursComposants);
                        }
                        
                        date1 = machine.finAuPlusTard(operation.lissageMin);
                        dateReglage = machine.debutAuPlusTard(date1, transiMin);
                        dateFin = machine.finAuPlusTot(date1, operation.dureeAffectee);
                        
                        // Pinned operations placed here count toward nbPlacees.
                        nbPlacees++;
                        prochaineFixee[k] += 1;
                    }
                }
                
                // The candidate is appended to the machine, its return value becomes marque and
                // ends the unplaced state, and the machine is next free at dateFin.
                operation.marque = machine.ajouterOperation(operation);
                dateDispoMachine[k] = dateFin;
                etatMachine[k] = operation.valeursComposants;
                operation.lissageMin = date1;
                operation.fin = dateFin;
                
                // Neighbour links: the previous operation on the machine gets indiceOpSuivante and
                // opTransfertAmont pointing here, and this one gets indiceOpPrecedente and
                // opTransfertAval pointing back.
                if (machine.nbOperations > 1) {
                    tmpOper = machine.operations[machine.nbOperations - 2];
                    numPrec = tmpOper.numeroJob;
                    
                    tmpOper.indiceOpSuivante = numOperationCand;
                    tmpOper.opTransfertAmont = operation;
                    
                    operation.indiceOpPrecedente = numPrec;
                    operation.opTransfertAval = tmpOper;
                }
                
                // Every unplaced listed operation on the same machine has its earliest start
                // raised to cover the setup from the operation just placed, measured from the
                // machine's new free time.
                for (i = 0; i < nbListeC; i++) {
                    tmpOper = fjssp.operations[listeC[i]];
                    if (tmpOper.marque == -1
                        && tmpOper.indicesMachines[tmpOper.indiceMachineAffectee] == k) {
                        transiMin = machine.coutReglage(operation.valeursComposants, tmpOper.valeursComposants);
                        tmpOper.avance = machine.finAuPlusTard(dateDispoMachine[k]);
                        
                        tmpOper.lissageMin = System.Math.Max(tmpOper.lissageMin,
                                                machine.finAuPlusTot(tmpOper.avance, transiMin));
                    }
                }
                
                // Each unplaced successor's earliest start takes the delay from typesSuccesseurs.
                // A delay of 0 or more is added to dateFin, so an end of 50 with delay 5 gives at
                // least 55. A negative delay moves back from dateFin through debutAuPlusTard and
                // then through the successor machine's debutDansTrous. sdSuccesseurs holds the
                // successor's index: its pending count drops, and it joins listeC when the count
                // reaches 0.
                for (i = 0; i < operation.getNbSuccesseur(); i++) {
                    tmpOper = operation.successeurs[i];
                    if (tmpOper.marque == -1) {
                        numMachSucc = tmpOper.indicesMachines[tmpOper.indiceMachineAffectee];
                        machineSucc = fjssp.machines[numMachSucc];
                        
                        date1 = tmpOper.lissageMin;
                        delai = operation.typesSuccesseurs[i];
                        
                        if (delai >= 0) {
                            dateDelai = dateFin + delai;
                            if (date1 < dateDelai) {
                                date1 = dateDelai;
                            }
                        } else {
                            dateRecalee = machine.debutAuPlusTard(dateFin, -delai);
                            dateRecalee = machineSucc.debutDansTrous(dateRecalee);
                            if (date1 < dateRecalee) {
                                date1 = dateRecalee;
                            }
                        }
                        
                        tmpOper.lissageMin = System.Math.Max(tmpOper.priorite, date1);
                        
                        prioriteOper[operation.sdSuccesseurs[i]]--;
                        if (prioriteOper[operation.sdSuccesseurs[i]] == 0
                            && posListeC[operation.sdSuccesseurs[i]] == -1) {
                            listeC[nbListeC] = operation.sdSuccesseurs[i];
                            posListeC[operation.sdSuccesseurs[i]] = nbListeC;
                            nbListeC++;
                        }
                    }
                }
                
                nbPlacees++;
            } while (nbPlacees < fjssp.operations.Length);
            
            // chromosome final généré
            return generateRes(fjssp);
        }
        
        /// <summary>
        /// Liaison fjssp <-> chromosome
        /// </summary>
        /// <param name="chrom"></param>
        private int updateFJSSP(chromosome chrom) {
            // Loads a chromosome into the shared fjssp. Row i becomes the sequence of machine i,
            // each operation's assignment and duration are set from the machine's position in its
            // own machines list, and previous and next links follow row order. Throws
            // cla_ordoException(-1) when a row holds an operation that cannot run on that machine,
            // and otherwise returns 0. Evaluation and mutation read fjssp, so this must run first
            // for the chromosome in question.
            int i;
            
            for (i = 0; i < chrom.chrom.Length; i++) {
                int k;
                cla_operation operation, predecesseur;
                cla_machine machine;
                
                machine = fjssp.machines[i];
                machine.nbOperations = 0;
                predecesseur = null;
                
                
                int numPred = -1;
                for (k = 0; k < chrom.chrom[i].Length; k++) {
                    int numOper = chrom.chrom[i][k];
                    operation = fjssp.operations[numOper];
                    
                    machine.ajouterOperation(operation);
                    
                    operation.indiceOpPrecedente = numPred;
                    operation.opTransfertAval = predecesseur;
                    
                    int i2l = 0;
                    // Linear search for this machine among the operation's allowed machines; i2l
                    // ends as its local index.
                    while (i2l < operation.machines.Length && (operation.machines[i2l] != machine)) {
                        i2l++;
                    }
                    
                    if (i2l == operation.machines.Length) {
                        throw new cla_ordoException(-1);
                    }
                    
                    operation.machineAffectee = operation.machines[i2l];
                    operation.indiceMachineAffectee = i2l;
                    operation.dureeAffectee = operation.durees[i2l];
                    
                    if (k < chrom.chrom[i].Length - 1) {
                        operation.opTransfertAmont = fjssp.operations[chrom.chrom[i][k + 1]];
                        operation.indiceOpSuivante = chrom.chrom[i][k + 1];
                    } else {
                        operation.opTransfertAmont = null;
                        operation.indiceOpSuivante = -1;
                    }
                    
                    numPred = numOper;
                    predecesseur = operation;
                }
            }
            return 0;
        }
        
        /// <summary>
        /// liaison chrom -> structure de chrom
        /// </summary>
        /// <param name="p_fjssp"></param>
        /// <returns></returns>
        private chromosome generateRes(cla_fjssp p_fjssp) {
            // Reads each machine's current sequence back into a new chromosome row of operation
            // numbers, so the result reflects whatever fjssp holds at the time of the call.
            int i, k;
            cla_machine machine;
            chromosome chrom = new chromosome(p_fjssp.machines.Length);
            
            for (i = 0; i < p_fjssp.machines.Length; i++) {
                machine = p_fjssp.machines[i];
                chrom.chrom[i] = new int[machine.nbOperations];
                for (k = 0; k < machine.nbOperations; k++) {
                    chrom.chrom[i][k] = machine.operations[k].numeroJob;
                }
            }
            
            return chrom;
        }
        
        /// <summary>
        /// Evaluation de la fonction objective pour un chromosome :
        /// Cmax, Lmax, ETi, EUi
        /// </summary>
        /// <param name="chrom"></param>
        /// <returns></returns>
        private int evalSolution(chromosome p_chrom) {
            // Loads the chromosome, computes its criteria with calculerResultat(false) and stores
            // them in fitness. A negative result sets every fitness value to positive infinity and
            // is returned as the code; croisement rebuilds the child when the code is -8.
            int mcs = updateFJSSP(p_chrom);
            
            mcs = fjssp.calculerResultat(false);
            
            if (mcs < 0) {
                for (int i1 = 0; i1 < nbCritere; i1++) {
                    p_chrom.fitness[i1] = Double.PositiveInfinity;
                }
                return mcs;
            } else {
                for (int i1 = 0; i1 < nbCritere; i1++) {
                    p_chrom.fitness[i1] = fjssp.valeursCriteres[i1];
                }
                
            }
            
            // A true result from the archive update restarts the stagnation count.
            if (paretos.updateListePareto(this.fjssp) == true) {
                nbGenSansAmel = 0;
            }
            
            return 0;
        }
        
        /// <summary>
        /// Selection a un seul critere
        /// </summary>
        private chromosome selection(chromosome[] p_pop) {
            // Binary tournament on rang, the 0-based front index set in initAG: the lower rang
            // wins and a tie goes to the second draw. Both draws may land on the same chromosome.
            chromosome chrom1 = p_pop[monRandom.Next(p_pop.Length)];
            chromosome chrom2 = p_pop[monRandom.Next(p_pop.Length)];
            if (chrom1.rang < chrom2.rang) {
                return chrom1;
            }
            return chrom2;
        }
        
        /// <summary>
        /// Binary tournament for later generations: the lower rangFront wins, then the larger
        /// crowding distance, and a full tie goes to the second draw.
        /// </summary>
        private chromosome selectionMulti(chromosome[] p_pop) {
            chromosome chrom1 = p_pop[monRandom.Next(p_pop.Length)];
            chromosome chrom2 = p_pop[monRandom.Next(p_pop.Length)];
            
            if (chrom1.rangFront < chrom2.rangFront
                || (chrom1.rangFront == chrom2.rangFront && chrom1.distCrowding > chrom2.distCrowding)) {
                return chrom1;
            }
            return chrom2;
        }
        
        /// <summary>
        /// Insertion sort of the first nbEl chromosomes by ascending fitness on one criterion. Each
        /// element goes before the first one that is not smaller, so among equal values the later
        /// element ends up first. The search stops at index i at the latest.
        /// </summary>
        private void triMakespan(chromosome[] p_chrom, int nbEl, int critere) {
            int i, j;
            
            for (i = 1; i < nbEl; i++) {
                j = 0;
                while (p_chrom[j].fitness[critere] < p_chrom[i].fitness[critere]) {
                    j++;
                }
                int k;
                chromosome X = p_chrom[i];
                for (k = i - 1; k >= j; k--) {
                    p_chrom[k + 1] = p_chrom[k];
                }
                p_chrom[j] = X;
            }
        }
        
        /// <summary>
        /// Assigns crowding distance within one front. For each active criterion the front is
        /// sorted in place, both ends get infinity, and each inner point adds the gap between its
        /// neighbours divided by the front's spread. With values 10, 14, 20, 30 the spread is 20,
        /// and the point at 14 gains (20 - 10) / 20 = 0.5. Expects at least one chromosome, and
        /// leaves the front sorted by the last active criterion.
        /// </summary>
        private int crowdingDistance(chromosome[] chromes, int p_nbChromes) {
            int i, j;
            for (i = 0; i < p_nbChromes; i++) {
                chromes[i].distCrowding = 0;
                
            }
            
            for (j = 0; j < nbCritere; j++) {
                if (interf.critereActif[j] == true) {
                    triMakespan(chromes, p_nbChromes, j);
                    
                    chromes[0].distCrowding = Double.PositiveInfinity;
                    chromes[p_nbChromes - 1].distCrowding = Double.PositiveInfinity;
                    // A goal with no finite, non-zero spread adds nothing to the inner points.
                    double etendue = chromes[p_nbChromes - 1].fitness[j] - chromes[0].fitness[j];
                    if (etendue > 0 && !Double.IsInfinity(etendue)) {
                        for (i = 1; i < p_nbChromes - 1; i++) {
                            chromes[i].distCrowding += (chromes[i + 1].fitness[j] - chromes[i - 1].fitness[j]) / etendue;
                        }
                    }
                }
            }
            
            return 0;
        }
        
        /// <summary>
        /// Returns -1 when the first chromosome is better by front and then by crowding, and 1
        /// otherwise, including a full tie; triMorts needs that tie result to stop its search.
        /// </summary>
        private int crowdedComparisonOperator(chromosome p_chrom1, chromosome p_chrom2) {
            if ((p_chrom1.rangFront < p_chrom2.rangFront)
                || (p_chrom1.rangFront == p_chrom2.rangFront && p_chrom1.distCrowding > p_chrom2.distCrowding)) {
                return -1;
            }
            
            return 1;
        }
        
        /// <summary>
        /// Runs after a child evaluates to -8, while fjssp still holds that child. Scans parent 1's
        /// genes row by row, marks the first gene not yet inherited whose operation estDansCycle
        /// reports, and returns true, so the next attempt copies that operation from parent 1 at
        /// its position. Returns false when no such gene is left.
        /// </summary>
        private bool retirerCircuit(chromosome chrom1, chromosome chrom2, chromosome chromCourant, bool[][] bits) {
            int i, j;
            for (i = 0; i < chrom1.chrom.Length; i++) {
                for (j = 0; j < chrom1.chrom[i].Length; j++) {
                    int oper = chrom1.chrom[i][j];
                    if (bits[i][j] == false) {
                        if (fjssp.estDansCycle(oper) == true) {
                            bits[i][j] = true;
                            return true;
                        }
                    }
                }
            }
            
            return false;
        }
        
        /// <summary>
        /// Two chromosomes count as the same when every active criterion differs by at most 0.001
        /// and every machine row matches element by element; both must have the same number of
        /// rows.
        /// </summary>
        private bool identique(chromosome chrom1, chromosome chrom2) {
            for (int i1 = 0; i1 < chrom1.fitness.Length; i1++) {
                if (interf.critereActif[i1] == true) {
                    if (Math.Abs(chrom1.fitness[i1] - chrom2.fitness[i1]) > 0.001) {
                        return false;
                    }
                }
            }
            for (int i1 = 0; i1 < chrom1.chrom.Length; i1++) {
                if (chrom1.chrom[i1].Length != chrom2.chrom[i1].Length) {
                    return false;
                }
                for (int i2 = 0; i2 < chrom1.chrom[i1].Length; i2++) {
                    if (chrom1.chrom[i1][i2] != chrom2.chrom[i1][i2]) {
                        return false;
                    }
                }
            }
            return true;
        }
        
        /// <summary>
        /// Produces one evaluated child. Parent 1's rows are kept up to a random cut per machine.
        /// The remaining slots on each machine are filled with the operations parent 2 has there
        /// that parent 1 did not keep, in parent 2's order. If evaluation returns -8, more of
        /// parent 1 is inherited and the child is rebuilt; any other negative code returns the
        /// child with infinite fitness.
        /// </summary>
        private chromosome croisement(int p_numGeneration) {
            int cpt, k, mcs;

            int k1;
            int i, rand, n, m;
            
            chromosome chrom1 = null;
            chromosome chrom2 = null;
            
            chromosome Fils = null;
            
            bool[] B;
            
            int opParent1, opParent2;
            
            int compt = 0;
            
            // Generation 0 selects on rang, later generations use selectionMulti. Parent 2 is
            // redrawn while it is the same object as parent 1 or identique to it, up to N/10
            // draws: N = 50 allows 5, and with N below 10 a single draw is accepted as is.
            if (!premier) {
                if (p_numGeneration == 0) {
                    chrom1 = selection(Population);
                    do {
                        chrom2 = selection(Population);
                        compt++;
                        if (compt >= N / 10) {
                            break;
                            
                        }
                    } while (chrom1 == chrom2 || identique(chrom1, chrom2) == true);
                } else {
                    chrom1 = selectionMulti(Population);
                    compt = 0;
                    do {
                        chrom2 = selectionMulti(Population);
                        compt++;
                    } while (compt < N / 10 && (chrom1 == chrom2 || identique(chrom1, chrom2) == true));
                }
                
                premier = false;
                
                bonParent1 = chrom1;
                bonParent2 = chrom2;
            } else {
                premier = true;
                chrom1 = bonParent1;
                chrom2 = bonParent2;
            }
            
            n = fjssp.machines.Length;
            
            // bits[i][j] is true when position j of parent 1's row i is inherited. A cut drawn
            // below the row length keeps that many leading positions, so m = 5 with cut 2 keeps
            // positions 0 and 1. A row is never kept whole at first, but retirerCircuit may set
            // any bit later.
            bool[][] bits = new bool[n][];
            for (int i1 = 0; i1 < n; i1++) {
                m = chrom1.chrom[i1].Length;
                bits[i1] = new bool[m];
                
                rand = monRandom.Next(m);
                
                for (k1 = 0; k1 < rand; k1++) {
                    bits[i1][k1] = true;
                }
                
                for (; k1 < m; k1++) {
                    bits[i1][k1] = false;
                }
            }
            
            B = new bool[fjssp.operations.Length];
            
            int[] curseurFils = new int[n];
            // The child is rebuilt from bits on every attempt, so only the bits changed by
            // retirerCircuit differ between attempts.
            do {
                Fils = new chromosome(n);
                for (i = 0; i < n; i++) {
                    m = chrom1.chrom[i].Length;
                    
                    Fils.chrom[i] = new int[m];

                    int pos;
                    for (pos = 0; pos < m; pos++) {
                        opParent1 = chrom1.chrom[i][pos];
                        if (bits[i][pos] == true) {
                            // B marks operations already in the child, indexed by operation number.
                            B[opParent1] = true;
                            Fils.chrom[i][pos] = opParent1;
                        } else {
                            // B is reset here for each operation of parent 1, so values from an
                            // earlier attempt do not carry over; this needs each operation to
                            // appear exactly once across parent 1's rows.
                            B[opParent1] = false;
                            Fils.chrom[i][pos] = -1;
                        }
                    }
                }
                
                // ordre aléatoire de traitement des machines
                int[] mOrder = new int[n];

                i = 0;
                for (; i < n; i++) {
                    mOrder[i] = -1;
                }

                // Rejection sampling builds a random permutation: value i goes into a randomly
                // drawn empty slot, and a taken slot is drawn again.
                i = 0;
                while (i < n) {
                    int tirage = monRandom.Next(n);
                    if (mOrder[tirage] == -1) {
                        mOrder[tirage] = i;
                        i++;
                    }
                    
                }

                // For each machine, parent 2's operations not inherited from parent 1 fill the
                // child's -1 slots left to right, and a row that runs out of slots grows by one.
                // Example: parent 1's row [3,7,9,4] cut at 2 gives [3,7,-1,-1]; parent 2's row
                // [9,3,5], with 5 also beyond the cut in parent 1, fills it to [3,7,9,5].
                for (k = 0; k < n; k++) {
                    int indMachine = mOrder[k];
                    curseurFils[indMachine] = 0;
                    for (i = 0; i < chrom2.chrom[indMachine].Length; i++) {
                        opParent2 = chrom2.chrom[indMachine][i];
                        if (B[opParent2] == false) {
                            while (curseurFils[indMachine] < Fils.chrom[indMachine].Length && Fils.chrom[indMachine][curseurFils[indMachine]] != -1) {
                                curseurFils[indMachine]++;
                            }
                            if (curseurFils[indMachine] == Fils.chrom[indMachine].Length) {
                                int[] tempo = new int[Fils.chrom[indMachine].Length + 1];
                                for (int z = 0; z < Fils.chrom[indMachine].Length; z++) {
                                    tempo[z] = Fils.chrom[indMachine][z];
                                }
                                Fils.chrom[indMachine] = tempo;
                            }
                            
                            Fils.chrom[indMachine][curseurFils[indMachine]] = opParent2;
                        }
                    }
                }

                // Suppression des -1 dans les tableaux du fils
                for (i = 0; i < n; i++) {
                    // comptage
                    cpt = 0;
                    // Slots still at -1, left when parent 2 brought fewer operations to this
                    // machine than the cut freed, are removed so each row lists only operations.
                    for (k = 0; k < Fils.chrom[i].Length; k++) {
                        if (Fils.chrom[i][k] != -1) {
                            cpt++;
                        }
                    }
                    
                    if (cpt != Fils.chrom[i].Length) {
                        // recopie
                        int nbRecopies;
                        int[] ligneCompacte;
                        
                        ligneCompacte = new int[cpt];
                        nbRecopies = 0;
                        
                        for (k = 0; k < Fils.chrom[i].Length; k++) {
                            if (Fils.chrom[i][k] != -1) {
                                ligneCompacte[nbRecopies] = Fils.chrom[i][k];
                                nbRecopies++;
                            }
                        }
                        Fils.chrom[i] = ligneCompacte;
                    }
                }

                // A result of -8 adds one inherited gene and rebuilds the child. bits only ever
                // gain true values, so the loop ends after at most one retry per gene, or throws
                // cla_ordoException(-9) once no gene can be added.
                mcs = evalSolution(Fils);
                
                if (mcs == -8 && retirerCircuit(chrom1, chrom2, Fils, bits) == false) {
                    throw new cla_ordoException(-9);
                }
            } while (mcs == -8);
            
            // Set on every child; reProprifier carries it over to the mutated copy.
            Fils.isNew = true;
            
            return Fils;
        }
        
        /// <summary>
        /// Strict dominance over the active criteria. Returns false as soon as p_chrom1 is worse on
        /// one of them, and also when the two are equal on any of them. So (5, 8) against (6, 9)
        /// gives true, and (5, 9) against (6, 9) gives false.
        /// </summary>
        private bool dominance(chromosome p_chrom1, chromosome p_chrom2) {
            int i1;
            bool dominant = true;
            for (i1 = 0; i1 < nbCritere; i1++) {
                if ((interf.critereActif[i1] == true) && p_chrom1.fitness[i1] > p_chrom2.fitness[i1]) {
                    return false;
                }
                
                if ((interf.critereActif[i1] == true) && p_chrom1.fitness[i1] == p_chrom2.fitness[i1]) {
                    dominant = false;
                }
            }
            return dominant;
        }
        
        /// <summary>
        /// Weak dominance over all four criteria, whatever critereActif says: true when p_chrom1 is
        /// nowhere worse, so two chromosomes with equal fitness each dominate the other.
        /// </summary>
        private bool dominance2(chromosome p_chrom1, chromosome p_chrom2) {
            for (int i1 = 0; i1 < nbCritere; i1++) {
                if (p_chrom1.fitness[i1] > p_chrom2.fitness[i1]) {
                    return false;
                }
            }
            return true;
        }
        
        /// <summary>
        /// Fast non-dominated sort. One pass over all pairs records, for each chromosome, the ones
        /// it dominates (front[i], counted by tablModeracine) and how many dominate it; those
        /// dominated by none form fronts[0] with rangFront 1. Each later front collects the
        /// chromosomes whose count reaches 0 after the previous front's dominated lists are counted
        /// down. idPop is set to each chromosome's index in p_pop for that second phase.
        /// </summary>
        private int nonDominatedSorting(chromosome[] p_pop) {
            int nbChromes = p_pop.Length;
            int k, i, j;
            
            // front[i] = liste des solutions dominées par p_pop[i]
            chromosome[][] front = new chromosome[nbChromes][];
            
            // nombre de solutions dominées par p_pop[i]
            int[] tablModeracine = new int[nbChromes];
            

            // nbSolDominantes[i] : nombre de solutions dominant p_pop[i]
            int[] nbSolDominantes = new int[nbChromes];
            
            chromosome chrom1;
            
            chromosome chrom2;
            
            nbFronts = 1;
            
            fronts = new chromosome[1][];
            
            nbSolFront = new int[1];
            nbSolFront[0] = 0;
            
            fronts[0] = new chromosome[nbChromes];
            
            // pour chaque chromosome i
            for (i = 0; i < nbChromes; i++) {
                chrom1 = p_pop[i];
                tablModeracine[i] = 0;
                nbSolDominantes[i] = 0;
                
                chrom1.idPop = i;
                
                front[i] = new chromosome[nbChromes];
                
                for (j = 0; j < nbChromes; j++) {
                    
                    if (i != j) {
                        
                        chrom2 = p_pop[j];
                        
                        // si le chromosome j est dominé par i
                        if (dominance2(chrom1, chrom2) == true) {
                            // ajout du chromosome j à l'ensemble des
                            // chromosomes que i domine
                            front[i][tablModeracine[i]] = chrom2;
                            tablModeracine[i]++;
                        } else if (dominance2(chrom2, chrom1) == true) {
                            nbSolDominantes[i]++;
                        }
                    }
                }
                // si aucun chromosome de p_pop ne domine chrom1
                if (nbSolDominantes[i] == 0) {
                    // ajout de cette solution dans le premier front
                    chrom1.rangFront = 1;
                    fronts[0][nbSolFront[0]] = chrom1;
                    nbSolFront[0]++;
                }
            }
            
            i = 0;
            chromosome[] frontTemporaire = fronts[0];
            int nbSolFront2 = nbSolFront[0];
            
            // tant que le nouvel ensemble est non vide
            while (nbSolFront2 != 0) {
                nbSolFront2 = 0;
                frontTemporaire = new chromosome[nbChromes];
                
                // pour chaque solution du front courant i
                for (k = 0; k < nbSolFront[i]; k++) {
                    chrom1 = fronts[i][k];
                    
                    // pour chaque solution dominée
                    for (j = 0; j < tablModeracine[chrom1.idPop]; j++) {
                        chrom2 = front[chrom1.idPop][j];
                        
                        nbSolDominantes[chrom2.idPop]--;
                        
                        // si plus aucune solution ne la domine
                        if (nbSolDominantes[chrom2.idPop] == 0) {
                            // The loop index i is the 0-based index of the current front, so i + 2
                            // gives rank 2 for the second front.
                            chrom2.rangFront = i + 2;
                            frontTemporaire[nbSolFront2++] = chrom2;
                        }
                    }
                }
                i++;
                if (nbSolFront2 > 0) {
                    cla_ag.chromosome[][] tempoFronts = new cla_ag.chromosome[nbFronts + 1][];
                    int[] tempoNbSolFronts = new int[nbFronts + 1];
                    for (k = 0; k < nbFronts; k++) {
                        tempoFronts[k] = fronts[k];
                        tempoNbSolFronts[k] = nbSolFront[k];
                    }
                    fronts = tempoFronts;
                    nbSolFront = tempoNbSolFronts;
                    fronts[nbFronts] = frontTemporaire;
                    nbSolFront[nbFronts] = nbSolFront2;
                    nbFronts++;
                }
            }
            return 0;
        }
        
        /// <summary>
        /// Insertion sort into crowded-comparison order, best first. On the partly admitted front,
        /// where all members share rangFront, this means descending crowding distance, so the least
        /// crowded chromosomes are kept.
        /// </summary>
        private void triMorts(chromosome[] p_chrom, int p_n) {
            
            int i = 1;
            while (i < p_n) {
                int j = 0;
                // The search stops at j == i at the latest, because comparing a chromosome with
                // itself returns 1.
                while (crowdedComparisonOperator(p_chrom[j], p_chrom[i]) < 0) {
                    j++;

                }

                int k;

                chromosome X = p_chrom[i];
                for (k = i - 1; k >= j; k--) {
                    p_chrom[k + 1] = p_chrom[k];
                }
                p_chrom[j] = X;
                i++;
            }
        }
        
        /// <summary>
        /// Moves one random operation between an adjacent pair on one of its allowed machines,
        /// working directly on the loaded fjssp. A move stays when calculerResultat(true) returns
        /// 0. Otherwise the operation goes back between its former neighbours and a failure is
        /// counted, and the search gives up after 1000 failures. Draws that make no move count
        /// neither way: no neighbours, fewer than two operations on the drawn machine, or the
        /// operation being one of the pair.
        /// </summary>
        private int mutationFJSSP() {
            int y, x, i, i1, i2;
            int exOperationPred, operationSuccesseur;
            bool continuer;
            int nbEchecs = 0;
            continuer = true;
            do {
                i = monRandom.Next(fjssp.operations.Length);
                cla_operation operation = fjssp.operations[i];
                
                exOperationPred = operation.indiceOpPrecedente;
                
                operationSuccesseur = operation.indiceOpSuivante;
                
                if (exOperationPred != -1 || operationSuccesseur != -1) {
                    y = monRandom.Next(operation.machines.Length);
                    
                    cla_machine machine = operation.machines[y];
                    
                    machine.getNbOperations();
                    if (machine.nbOperations - 1 > 0) {
                        // x is drawn from 0 to nbOperations - 2 so that x + 1 stays valid: with 4
                        // operations the pair is (0,1), (1,2) or (2,3).
                        x = monRandom.Next(machine.nbOperations - 1);
                        
                        i1 = machine.operations[x].numeroJob;
                        i2 = machine.operations[x + 1].numeroJob;
                        
                        if (i != i1 && i != i2) {
                            fjssp.insererEntre(i, i1, i2);
                            
                            if (fjssp.calculerResultat(true) == 0) {
                                continuer = false;
                            } else {
                                fjssp.insererEntre(i, exOperationPred, operationSuccesseur);
                                nbEchecs++;
                            }
                        }
                    }
                }
            } while (continuer && nbEchecs < 1000);
            return 0;
        }
        
        /// <summary>
        /// Loads the chromosome, mutates fjssp in place, reads the result back as a new chromosome
        /// that keeps isNew, and evaluates it. The input chromosome is returned unchanged if the
        /// new one fails evaluation.
        /// </summary>
        private chromosome reProprifier(chromosome p_chrom) {
            if (updateFJSSP(p_chrom) < 0) {
                return p_chrom;
            }

            if (mutationFJSSP() < 0) {
                return p_chrom;
            }
            chromosome sol = generateRes(fjssp);
            
            sol.isNew = p_chrom.isNew;
            if (evalSolution(sol) < 0) {
                return p_chrom;
            }
            return sol;
        }
        
        private bool calculerProbaMutation() {
            // The mutation chance grows linearly with stagnation: probaMutation 0.5, with 10
            // generations without improvement and a limit of 40, gives 0.125.
            proba = probaMutation * nbGenSansAmel / nbGenSansAmelMax;
            
            return true;
        }
        
        /// <summary>
        /// Builds generation 0. Up to N supplied sequences are copied, with a null machine row
        /// becoming empty, and evaluated; generate fills the remaining slots, with calculerFenetres
        /// run before each. Returns an evaluation error code, or -2 when the interface asks to stop
        /// or move on; ag_echec is set only for a failed generated schedule. On success, ranks the
        /// population and fills E1 with N offspring from croisement(0).
        /// </summary>
        public int initAG(int[][][] p_solutionsInitiales)
        {
            Population = new chromosome[N];
            E1 = new chromosome[N];
            E2 = new chromosome[N * 2];
            
            interf.ag_commence = true;
            int previndex = 0;
            int i;
            
            if (p_solutionsInitiales != null) {
                // previndex ends as the number of supplied solutions used, so generation resumes
                // at that slot.
                for (previndex = 0; previndex < p_solutionsInitiales.Length && previndex < N; previndex++) {
                    chromosome ca = new chromosome(fjssp.machines.Length);
                    for (i = 0; i < p_solutionsInitiales[previndex].Length; i++) {
                        int longueur;
                        if (p_solutionsInitiales[previndex][i] == null) {
                            longueur = 0;
                        } else {
                            longueur = p_solutionsInitiales[previndex][i].Length;
                        }
                        
                        ca.chrom[i] = new int[longueur];
                        int j;
                        for (j = 0; j < longueur; j++) {
                            ca.chrom[i][j] = p_solutionsInitiales[previndex][i][j];
                        }
                    }
                    int mcs = evalSolution(ca);
                    if (mcs < 0) {
                        return mcs;
                    }
                    Population[previndex] = ca;
                }
            }
            
            for (i = previndex; i < N; i++) {
                fjssp.calculerFenetres();
                Population[i] = generate();
                
                int mcs = evalSolution(Population[i]); // on calcule fitness
                if (mcs < 0) {
                    interf.ag_echec = true;
                    return mcs;
                }
                
                // Gestion utilisateur
                if (interf.arretDemande == true || interf.phaseSuivante == true) {
                    return -2;
                }
            }
            
            // non dominated sorting
            nonDominatedSorting(Population);
            
            // rang de chaque solution = numéro de son front
            for (i = 0; i < nbFronts; i++) {
                int j;
                for (j = 0; j < nbSolFront[i]; j++) {
                    // rang is the 0-based front index, one less than rangFront.
                    fronts[i][j].rang = i;
                }
            }
            
            for (i = 0; i < N; i++) {
                E1[i] = croisement(0);
            }
            
            return 0;
        }
        
        /// <summary>
        /// Each generation merges parents and offspring, keeps the best N by front and crowding,
        /// then breeds N new offspring, mutating each with probability proba. Stops after nbGenMax
        /// generations, when nbGenSansAmel reaches nbGenSansAmelMax, or when the interface asks to
        /// stop or move on. nbGenSansAmel continues from its value after initAG. Always returns
        /// true, and numGeneration holds the number of generations run.
        /// </summary>
        public bool lancerAG() {
            interf.ag_commence = true;
            interf.nbSolutions = 0;
            interf.ag_Cmax = new double[N];
            interf.ag_Lmax = new double[N];
            interf.ag_ETi = new double[N];
            interf.ag_EUi = new double[N];
            
            int genTemp, z;
            proba = 0;            

            int i;
            for (genTemp = 0; genTemp < nbGenMax && nbGenSansAmel < nbGenSansAmelMax
                 && !interf.arretDemande && !interf.phaseSuivante; genTemp++) {
                interf.ag_numGeneration = genTemp;
                interf.ag_nbGenSansAmel = nbGenSansAmel;
                
                // Display refresh on each of the first 100 generations, then every 20th, skipped
                // while an earlier refresh is still flagged as pending.
                if (genTemp % 20 == 0 || genTemp < 100) {
                    // seulement si aucune mise a jour graphique n'est en attente
                    if (!interf.miseAjourGraphique) {
                        majAffichage();
                    }
                }
                
                calculerProbaMutation();
                
                for (i = 0; i < N; i++) {
                    E2[i] = Population[i];
                    E2[N + i] = E1[i];
                }
                
                nonDominatedSorting(E2); // <- tri on récupere le nombre de fronts et les pops
                int indiceEm = 0;
                i = 0;
                // Whole fronts are copied while they fit, and crowding distance is computed for
                // them too because selectionMulti uses it. Since E2 holds 2N chromosomes, some
                // front never fits: if fronts of 30 and 20 exactly fill N = 50, the loop stops at
                // the third front and none of it is copied.
                while (indiceEm + nbSolFront[i] <= N) {
                    crowdingDistance(fronts[i], nbSolFront[i]);
                    for (z = 0; z < nbSolFront[i]; z++) {
                        // Ici Population contient la new generation
                        Population[indiceEm] = fronts[i][z];
                        indiceEm++;
                        
                    }
                    i++;
                }

                // The first front that does not fit is sorted by crowded comparison, and its best
                // members fill the remaining slots.
                crowdingDistance(fronts[i], nbSolFront[i]);
                triMorts(fronts[i], nbSolFront[i]);
                z = 0;
                while (indiceEm < N) {
                    Population[indiceEm++] = fronts[i][z++];
                }
                
                // Makes croisement draw fresh parents for every child.
                premier = false;
                
                for (i = 0; i < N; i++) {
                    E1[i] = croisement(genTemp + 1);
                    if (monRandom.NextDouble() < proba) {
                        E1[i] = reProprifier(E1[i]);
                        
                    }
                }
                // Counted after breeding, so a generation whose offspring changed the archive ends
                // with the count at 1.
                nbGenSansAmel++;
            }
            
            numGeneration = genTemp;
            return true;
        }
        
        /// <summary>
        /// Copies the Pareto archive's four criteria and the population's fitness into the
        /// interface arrays, then raises miseAjourGraphique. Nothing in this class clears that
        /// flag, so later refreshes wait until it is cleared elsewhere. nbSolutions is zero while
        /// the arrays are replaced and gets the archive size only after they are filled.
        /// </summary>
        private void majAffichage() {
            if (!interf.miseAjourGraphique) {
                interf.nbSolutions = 0;
                int i;
                int nbSols = paretos.getNbSolutions();
                interf.Cmax = new double[nbSols];
                interf.Lmax = new double[nbSols];
                interf.ETi = new double[nbSols];
                interf.EUi = new double[nbSols];
                
                for (i = 0; i < nbSols; i++) {
                    interf.Cmax[i] = paretos.getCmax(i);
                    interf.Lmax[i] = paretos.getLmax(i);
                    interf.ETi[i] = paretos.getETi(i);
                    interf.EUi[i] = paretos.getEUi(i);
                }

                interf.ts_CmaxSolutionCourante = 0;
                interf.ts_LmaxSolutionCourante = 0;
                interf.ts_ETiSolutionCourante = 0;
                interf.ts_EUiSolutionCourante = 0;

                for (i = 0; i < N; i++) {
                    
                    interf.ag_Cmax[i] = Population[i].fitness[0];
                    interf.ag_Lmax[i] = Population[i].fitness[1];
                    interf.ag_ETi[i] = Population[i].fitness[2];
                    interf.ag_EUi[i] = Population[i].fitness[3];
                }                

                interf.nbSolutions = nbSols;

                interf.miseAjourGraphique = true;
            }
        }
        
        /// <summary>
        /// Status codes; -2 is what initAG returns when the interface asks to stop or move on.
        /// </summary>
        public enum eErreur {
            ok = 1, 
            
            echec = -1, 
            
            arret = -2, 
        }
        
        /// <summary>
        /// One schedule: chrom[i] lists operation numbers in processing order on machine i. rang
        /// holds the 0-based front index from initAG, rangFront the 1-based rank from the latest
        /// sort, and idPop the chromosome's index in the array last sorted. fitness holds the four
        /// criteria, or positive infinity when evaluation failed.
        /// </summary>
        private class chromosome {
            
            public int[][] chrom;
            
            public double rang;
            
            public bool isNew;
            
            public int rangFront;
            
            public int idPop;
            
            public double distCrowding;
            
            public double[] fitness;
            
            public chromosome(int qteMachine) {
                chrom = new int[qteMachine][];
                fitness = new double[4];
            }
        }
    }
}
