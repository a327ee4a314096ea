/*
 * Holds a flexible multi-resource scheduling problem that is loaded piece by piece, split into
 * independent sub-problems, solved by tabu search or a genetic algorithm and then read back
 * through per-operation getters. Loading calls (ajouterMachine first, then ajouterOperation,
 * ajouterSequence, ajouterLien and the element and setup calls) grow the machines, operations and
 * jobs arrays and mark in bool_confMachines which machines share operations or links.
 * finirChargement then groups linked operations into jobs, lets transFjssp build one cla_fjssp per
 * connected group of machines plus a global copy, applies the loaded machine sequences and keeps
 * snapshots. initialiserNouveauLancement must run before lancerTS, lancerAG or
 * finaliserOrdonnancement, since it creates the cla_pareto they fill, and the shared cla_interface
 * receives counters and indicators throughout. Getters look an operation up by its id in
 * operations, which setParetoCourant replaces with the operations of a chosen Pareto solution.
 */
namespace obvalio.vsordo3
{
    using System;
    using System.Collections;

    /// <summary>
    /// Atelier multiressources flexible.
    /// Il s'agit du problème à résoudre.
    /// </summary>
    public class cla_workshopFlexible
    {
        #region Donnees membres
        /// <summary>
        /// Grows by one per ajouterJob; finirChargement creates one job for each predecessor-free
        /// operation that has no job yet.
        /// </summary>
        internal cla_job[] jobs;
        /// <summary>
        /// Operations in the order they were added; a position here is the index ajouterLien takes,
        /// and transFjssp reads sdPredecesseurs and sdSuccesseurs as positions here before
        /// rewriting them per sub-problem.
        /// </summary>
        internal cla_operation[] operations;
        private cla_operation[] arr_opOrdo2;
        /// <summary>
        /// Machines in order of addition; a machine's position in this array equals its indice.
        /// </summary>
        internal cla_machine[]  machines;
		/// <summary>
		/// Global catalog of element names, one list per level 0 to 19, where a null entry means
		/// the level has no element yet. Operations and initial machine configurations store
		/// positions in these lists.
		/// </summary>
		internal string[][] elementLevels;
        /// <summary>
        /// Operation id and its position for rechercheIndiceFromIDOperation: the search is skipped
        /// when the stored id equals the requested one, and both fields are reset to -1 when a
        /// lookup fails.
        /// </summary>
        private int int_idOperationRechercheXGantt;
        private int int_indiceOperationRechercheXGantt;
        /// <summary>
        /// Operation ids as passed to ajouterOperation, in the same order as operations at load
        /// time.
        /// </summary>
        public ArrayList listeOperations;
        /// <summary>
        /// Progress and result record shared with the cla_fjssp, cla_ts and cla_ag objects built
        /// here and with the cla_pareto created in initialiserNouveauLancement.
        /// </summary>
        public cla_interface interf;
        /// <summary>
        /// Solutions found so far; created by initialiserNouveauLancement and replaced by the
        /// genetic algorithm's own set in lancerAG.
        /// </summary>
        private cla_pareto clpareto;
        /// <summary>
        /// Solution number last selected through setParetoCourant.
        /// </summary>
        private int int_numSolCourante;
        /// <summary>
        /// Tabu search object for the sub-problem being solved in lancerTS; a new one is built for
        /// each sub-problem.
        /// </summary>
        private cla_ts clts;
        /// <summary>
        /// Genetic algorithm object, alive only inside lancerAG and set to null after a successful
        /// run.
        /// </summary>
        private cla_ag clag;
        /// <summary>
        /// Current number of sub-problems; lancerAG sets it to 1 because its solutions cover the
        /// whole workshop, and initialiserNouveauLancement restores it from int_nbSousPbSauvegarde.
        /// </summary>
        private int int_nbSousPb;
        private int int_nbSousPbSauvegarde;
        /// <summary>
        /// Snapshots of each sub-problem taken in finirChargement right after the loaded machine
        /// sequences are applied; finaliserOrdonnancement evaluates them as the loaded schedule.
        /// </summary>
        private cla_fjssp[] arrFjssp;
        /// <summary>
        /// Global problem with cloned machines, operations and jobs covering every operation;
        /// lancerAG searches it and finaliserOrdonnancement merges sub-problem sequences into it.
        /// </summary>
        private cla_fjssp clfjssp;
        /// <summary>
        /// Per sub-problem, a clone of the best solution found by the first lancerTS call; later
        /// calls start from a clone of it.
        /// </summary>
        private cla_fjssp[] listeFjsspSolutionInitiale;
        /// <summary>
        /// Sub-problems built by transFjssp; they hold the original machine and operation objects,
        /// not copies.
        /// </summary>
        private cla_fjssp[] listeFjssp;
        /// <summary>
        /// Symmetric machine adjacency, true where two machines are eligible for one operation or
        /// for two linked operations. Allocated once with the machine count at the first operation
        /// or link, closed transitively and then cleared in transFjssp.
        /// </summary>
        private bool[][] bool_confMachines;
        /// <summary>
        /// Factorial of the largest machine capacite, computed in finirChargement and copied to
        /// interf at each new launch.
        /// </summary>
        private double dbl_nbCombi;
        /// <summary>
        /// True once lancerAG has replaced the Pareto set with whole-workshop solutions; it selects
        /// the merging branch in finaliserOrdonnancement.
        /// </summary>
        private bool bln_haseLaunched;
        #endregion

        #region Constructeur
        /// <summary>
        /// Leaves machines, operations and jobs null until the first add, so the count getters and
        /// the name lookups that read their Length throw before that.
        /// </summary>
        public cla_workshopFlexible()
        {
            this.machines = null;
            this.operations = null;
            this.jobs = null;
            this.initListeElements();
            this.int_indiceOperationRechercheXGantt = -1;
            this.int_idOperationRechercheXGantt = -1;
            this.interf = new cla_interface();
            this.int_nbSousPb = 0;
            this.bool_confMachines = null;
            this.listeFjssp = null;
            this.listeFjsspSolutionInitiale = null;
            this.listeOperations = new ArrayList();
        }
        #endregion

        #region Ajout des composants
        public int getNbJobs()
        {
            return this.jobs.Length;
        }
        public int getNbOperations()
        {
            return this.operations.Length;
        }
        public int getNbMachines()
        {
            return this.machines.Length;
        }

		/// <summary>
		/// Prepares 20 empty element levels; ajouterElement accepts levels 0 to 19 to match this
		/// size.
		/// </summary>
		private void initListeElements()
		{
			this.elementLevels = new string[20][];
			int int_i;
			for (int_i = 0; int_i < 20; int_i++)
				this.elementLevels[int_i] = null;
		}

        /// <summary>
        /// Appends a machine and returns its index, the same value stored in indice. The array is
        /// copied on every call and the name check runs during the copy, so a duplicate name throws
        /// -5 before machines is replaced.
        /// </summary>
        public int ajouterMachine(string p_nom)
        {
            cla_machine clm = new cla_machine();
            clm.code = p_nom;

            if (this.machines == null)
            {
                this.machines = new cla_machine[1];
                this.machines[0] = clm;
            }
            else
            {
                cla_machine[] tmp = new cla_machine[this.machines.Length + 1];
                for (int i = 0; i < this.machines.Length; i++)
                {
                    if (this.machines[i].code == p_nom)
						throw new cla_ordoException(-5);
                    tmp[i] = this.machines[i];
                }
                this.machines = tmp;
                this.machines[this.machines.Length - 1] = clm;
            }
            clm.indice = this.machines.Length - 1;
            return this.machines.Length - 1;
        }
        /// <summary>
        /// Appends an empty job and returns its index, also stored in its numero.
        /// </summary>
        public int ajouterJob()
        {
            int int_i;
            cla_job clj = new cla_job();

            if (this.jobs == null)
            {
                this.jobs = new cla_job[1];
                this.jobs[0] = clj;
            }
            else
            {
                cla_job[] tmp = new cla_job[this.jobs.Length + 1];
                for (int_i = 0; int_i < this.jobs.Length; int_i++)
                {
                    tmp[int_i] = this.jobs[int_i];
                }
                this.jobs = tmp;
                this.jobs[this.jobs.Length - 1] = clj;
            }
            clj.numero = this.jobs.Length - 1;
            return this.jobs.Length - 1;
        }
		/// <summary>
		/// Creates an operation from its eligible machines and durations, checks every name against
		/// the loaded machines and element catalog, appends it and records its eligible machines as
		/// mutually adjacent for the later split into sub-problems. All machines must be added
		/// first: bool_confMachines is sized once with the machine count at the first operation or
		/// link, so a later machine would fall outside it. Elements named here must already be
		/// registered with ajouterElement.
		/// </summary>
		public int ajouterOperation(long p_idOperation, int[] p_durees, string[] p_nomsMachines, string p_nomMachineDefaut, int p_dateDebut, bool p_testDateFin, int p_dateFin, bool p_testDeadline, int p_deadline, string[] p_nomsElement)
        {
            int int_i, int_j;
            cla_operation cllo = new cla_operation();
            // numeroGamme keeps the caller's id; lookups by id in ajouterSequence and the getters
            // match on it.
            cllo.numeroGamme = (int)p_idOperation;
            cllo.durees = p_durees;
            cllo.dureeAffectee = -1;
            cllo.poids = 0;

            // indicesMachines holds, for each eligible machine, its index in machines.
            // p_nomsMachines must list at least as many names as p_durees, in the same order.
            cllo.indicesMachines = new int[p_durees.Length];
            cllo.machines = new cla_machine[p_durees.Length];
            cllo.codesMachines = (string[])p_nomsMachines.Clone();
            // Each eligible machine name must match a loaded machine, else -1 is thrown; names M2,
            // M1 with machines M1, M2 give indicesMachines 1, 0.
            for (int_i = 0; int_i < p_durees.Length; int_i++)
            {
                for (int_j = 0; int_j < this.machines.Length && this.machines[int_j].code != p_nomsMachines[int_i]; int_j++) ;
                if (int_j == this.machines.Length)
					throw new cla_ordoException(-1);
                cllo.indicesMachines[int_i] = int_j;
                cllo.machines[int_i] = this.machines[int_j];
                // capacite counts every operation that may run on the machine, not only those
                // assigned to it.
                this.machines[int_j].capacite++;
                cllo.poids += p_durees[int_i];
                cllo.dureeAffectee = System.Math.Max(cllo.dureeAffectee, p_durees[int_i]);
            }
            // The default machine is searched among all given names and must exist, else -1; it
            // must also lie within the first p_durees.Length names for the machines and durees
            // lookups below. Its position becomes the initial assignment and is kept in groupe,
            // which getNomMachineDefaut reads back.
            for (int_j = 0; int_j < cllo.codesMachines.Length && cllo.codesMachines[int_j] != p_nomMachineDefaut; int_j++) ;
            if (int_j == cllo.codesMachines.Length)
				throw new cla_ordoException(-1);
            cllo.groupe = int_j;
            cllo.indiceMachineAffectee = int_j;
            cllo.machineAffectee = cllo.machines[int_j];
            cllo.dureeAffectee = p_durees[int_j];
            // Average duration: durations 10 and 15 give 12.5.
            cllo.poids /= p_durees.Length;
            // The date and deadline arguments are stored under priorite, fixee, duree, bloquee and
            // dateFixee; ComputeSchedule and ComputeSimpleSchedule copy them into their working
            // fields at the start of each pass.
            cllo.priorite = p_dateDebut;
            cllo.fixee = p_testDateFin;
            cllo.duree = p_dateFin;
            cllo.bloquee = p_testDeadline;
            cllo.dateFixee = p_deadline;
            cllo.composants = p_nomsElement;
            // At each level with a catalog, a non-empty element name must be in that catalog, else
            // -6, and its catalog position is stored; levels without a catalog or with an empty
            // name store -1. p_nomsElement is read only at levels with a catalog, so it needs
            // entries up to the highest such level.
            for (int_i = 0; int_i < 20; int_i++)
            {
                if (this.elementLevels[int_i] != null && p_nomsElement[int_i] != "")
                {
                    for (int_j = 0; int_j < this.elementLevels[int_i].Length && this.elementLevels[int_i][int_j] != p_nomsElement[int_i]; int_j++) ;
                    if (int_j == this.elementLevels[int_i].Length)
						throw new cla_ordoException(-6);
                    cllo.valeursComposants[int_i] = int_j;
                }
                else
                {
                    cllo.valeursComposants[int_i] = -1;
                }
            }

            if (this.operations == null)
            {
                this.operations = new cla_operation[1];
                this.operations[0] = cllo;
            }
            else
            {
                // Growing by one copies the whole array, so loading n operations costs time
                // proportional to n squared.
                cla_operation[] tmp = new cla_operation[this.operations.Length + 1];
                for (int_i = 0; int_i < this.operations.Length; int_i++)
                {
                    tmp[int_i] = this.operations[int_i];
                }
                this.operations = tmp;
                this.operations[this.operations.Length - 1] = cllo;
            }
            // This index, not numeroGamme, is what ajouterLien expects.
            cllo.numero = this.operations.Length - 1;

            this.listeOperations.Add((int)p_idOperation);
            // Makes every pair of this operation's eligible machines adjacent, so they fall into
            // one sub-problem.
            this.config(cllo);

			this.interf.nbOperations++;

			return this.operations.Length - 1;
        }
        /// <summary>
        /// Places an existing operation, found by id, into a machine's loaded sequence ordered by
        /// p_ti; an unknown id throws -2 and an unknown machine -1. The machine is not checked
        /// against the operation's eligible machines here; transfererConfiguration throws -1 later
        /// if it is not one of them. p_ti is stored in debutPlusTot, which the insertion compares
        /// and the schedule passes overwrite.
        /// </summary>
        public int ajouterSequence(long p_idOperation, string p_nomMachine, int p_ti)
        {
            int int_i;
            for (int_i = 0; int_i < this.operations.Length && this.operations[int_i].numeroGamme != p_idOperation; int_i++) ;
            if (int_i == this.operations.Length)
				throw new cla_ordoException(-2);
            cla_operation cllo_op = this.operations[int_i];

            for (int_i = 0; int_i < this.machines.Length && this.machines[int_i].code != p_nomMachine; int_i++) ;
            if (int_i == this.machines.Length)
				throw new cla_ordoException(-1);
            cla_machine cllo_m = this.machines[int_i];

            cllo_op.debutPlusTot = p_ti;

            if (cllo_m.sequenceInitiale == null)
            {
                cllo_m.sequenceInitiale = new cla_operation[1];
                cllo_m.sequenceInitiale[0] = cllo_op;
            }
            else
            {
                cla_operation[] tmp = new cla_operation[cllo_m.sequenceInitiale.Length + 1];
                // The list stays sorted by debutPlusTot, and a new operation goes before existing ones with
                // an equal debutPlusTot. For example, inserting 5 into 0, 5, 9 gives 0, new, 5, 9.
                for (int_i = 0; int_i < cllo_m.sequenceInitiale.Length && cllo_m.sequenceInitiale[int_i].debutPlusTot < p_ti; int_i++)
                    tmp[int_i] = cllo_m.sequenceInitiale[int_i];

                tmp[int_i] = cllo_op;
                int_i++;
                for (; int_i < tmp.Length; int_i++)
                    tmp[int_i] = cllo_m.sequenceInitiale[int_i - 1];

                cllo_m.sequenceInitiale = tmp;
            }
            return 0;
        }
        /// <summary>
        /// Adds a precedence link with gap p_duree between two operations given by their positions
        /// in operations, not by id; out-of-range positions throw -2. In the schedule passes a
        /// non-negative gap makes the successor start at least that long after the predecessor
        /// ends.
        /// </summary>
        public int ajouterLien(int p_indiceOperationDepart, int p_indiceOperationArrive, int p_duree)
        {

            if (p_indiceOperationDepart < 0 || p_indiceOperationDepart >= this.operations.Length || p_indiceOperationArrive < 0 || p_indiceOperationArrive >= this.operations.Length)
				throw new cla_ordoException(-2);

            cla_operation cllo_depart = this.operations[p_indiceOperationDepart];
            cla_operation cllo_arrive = this.operations[p_indiceOperationArrive];

            // Both ends record the partner's position and the gap, so transFjssp and the schedule
            // passes can walk links in either direction.
            cllo_depart.ajouterSuccesseur(p_indiceOperationArrive, cllo_arrive, p_duree);
            cllo_arrive.ajouterPredecesseur(p_indiceOperationDepart, cllo_depart, p_duree);

            // Relates the two operations' machines so linked operations end up in one sub-problem.
            this.ajouterConfig(cllo_depart, cllo_arrive);

            return 0;
        }
        /// <summary>
        /// Adds an availability window to a machine; an unknown machine throws -1. Start goes to
        /// nbMachi, end to plancher and their difference to date_en_cours, so 10 and 25 give 15;
        /// the end is not checked against the start.
        /// </summary>
        public int ajouterFenetre(string p_nomMachine, int p_debut, int p_fin)
        {
            int int_i;
            for (int_i = 0; int_i < this.machines.Length && this.machines[int_i].code != p_nomMachine; int_i++) ;
            if (int_i == this.machines.Length)
				throw new cla_ordoException(-1);

            cla_fenetre tmp = new cla_fenetre();
            tmp.nbMachi = p_debut;
            tmp.plancher = p_fin;
            tmp.date_en_cours = p_fin - p_debut;

            this.machines[int_i].ajouterFenetre(tmp);

            return 0;
        }
        /// <summary>
        /// Registers element p_nomElement at level p_niveau both in the global catalog, where a
        /// repeated name is kept once, and in the machine's own list msd, where a repeat throws -4;
        /// levels outside 0 to 19 throw -3. The catalog is updated before the machine lookup, so an
        /// unknown machine throws -1 with the name already catalogued. Returns the element's
        /// position in the machine's list, which may differ from its catalog position.
        /// </summary>
        public int ajouterElement(string p_nomMachine, int p_niveau, string p_nomElement)
        {
            if (p_niveau < 0 || p_niveau >= 20)
				throw new cla_ordoException(-3);

            int tmp;
            string[] tmpStr;

            if (this.elementLevels[p_niveau] == null)
            { // on cree la structure des elements au niveau p_niveau
                this.elementLevels[p_niveau] = new string[1];
                this.elementLevels[p_niveau][0] = p_nomElement;
            }
            else
            {
                tmpStr = new string[this.elementLevels[p_niveau].Length + 1];
                bool trouve = false;
                // The copy stops at a match, and tmpStr is used only when no match was found, in
                // which case every old name has been copied.
                for (tmp = 0; !trouve && tmp < this.elementLevels[p_niveau].Length; tmp++)
                {
                    if (this.elementLevels[p_niveau][tmp] == p_nomElement)
                        trouve = true;
                    else
                        tmpStr[tmp] = this.elementLevels[p_niveau][tmp];
                }
                if (!trouve)
                {
                    this.elementLevels[p_niveau] = tmpStr;
                    this.elementLevels[p_niveau][this.elementLevels[p_niveau].Length - 1] = p_nomElement;
                }
            }

            for (tmp = 0; tmp < this.machines.Length && this.machines[tmp].code != p_nomMachine; tmp++) ;
            if (tmp == this.machines.Length)
				throw new cla_ordoException(-1);
            cla_machine clm = this.machines[tmp];

            // msd[p_niveau] is the machine's own list for the level, rebuilt one slot larger for
            // each new name.
            if (clm.msd[p_niveau] == null)
            {
                clm.msd[p_niveau] = new string[1];
                clm.msd[p_niveau][0] = p_nomElement;
            }
            else
            {
                tmpStr = new string[clm.msd[p_niveau].Length + 1];
                for (tmp = 0; tmp < clm.msd[p_niveau].Length; tmp++)
                {
                    if (clm.msd[p_niveau][tmp] == p_nomElement)
						throw new cla_ordoException(-4);
                    tmpStr[tmp] = clm.msd[p_niveau][tmp];
                }
                clm.msd[p_niveau] = tmpStr;
                clm.msd[p_niveau][clm.msd[p_niveau].Length - 1] = p_nomElement;
            }

            return clm.msd[p_niveau].Length - 1;
        }
        /// <summary>
        /// Sets the setup time from element p_nomElement1 to p_nomElement2 at one level of a
        /// machine; the matrix is directed, so the reverse change needs its own call. Names are
        /// looked up in the machine's msd list, not in the catalog, and a missing one throws -6.
        /// </summary>
        public int ajouterSetup(string p_nomMachine, int p_niveau, string p_nomElement1, string p_nomElement2, int p_duree)
        {
            if (p_niveau < 0 || p_niveau > 20)
				throw new cla_ordoException(-3);

            int tmp;
            for (tmp = 0; tmp < this.machines.Length && this.machines[tmp].code != p_nomMachine; tmp++) ;
            if (tmp == this.machines.Length)
				throw new cla_ordoException(-1);

            cla_machine clm = this.machines[tmp];

            // The square matrix is sized with the machine's element count at the first setup of
            // this level, so every element of that level must be added to the machine before any
            // setup on it, and msd for the level must exist.
            if (clm.coutsReglage[p_niveau] == null)
            {
                int long_ = 0;
                long_ = clm.msd[p_niveau].Length;

                clm.coutsReglage[p_niveau] = new int[long_][];
                for (tmp = 0; tmp < long_; tmp++)
                {
                    clm.coutsReglage[p_niveau][tmp] = new int[long_];
                }
            }

            int long_1 = -1, long_2 = -1;
            // The scan ends once both positions are known; passing the same name twice sets a
            // diagonal entry.
            for (tmp = 0; tmp < clm.msd[p_niveau].Length && (long_1 == -1 || long_2 == -1); tmp++)
            {
                if (clm.msd[p_niveau][tmp] == p_nomElement1) long_1 = tmp;
                if (clm.msd[p_niveau][tmp] == p_nomElement2) long_2 = tmp;
            }
            if (long_1 == -1 || long_2 == -1)
				throw new cla_ordoException(-6);

            clm.coutsReglage[p_niveau][long_1][long_2] = p_duree;

            return 0;
        }
        /// <summary>
        /// Stores one fixed changeover duration per machine and level in coutsChangement; an
        /// unknown machine throws -1.
        /// </summary>
        public int ajouterSetupFixe(string p_nomMachine, int p_niveau, int p_duree)
        {
            if (p_niveau < 0 || p_niveau > 20)
				throw new cla_ordoException(-3);

            int tmp;
            for (tmp = 0; tmp < this.machines.Length && this.machines[tmp].code != p_nomMachine; tmp++) ;
            if (tmp == this.machines.Length)
				throw new cla_ordoException(-1);

            cla_machine clm = this.machines[tmp];
            clm.coutsChangement[p_niveau] = p_duree;

            return 0;
        }
        #endregion

        #region configuration
        /// <summary>
        /// Calcule des composants connexes de l'atelier multiressources
        /// </summary>
        private bool config(cla_operation cllo_arrive, cla_job clj)
        {
            // Depth-first walk over successor and predecessor links putting every reachable
            // operation without a job into clj, so a job is one connected group of linked
            // operations. The job == null test is what stops revisits, so clj.ajouterOperation
            // must leave the operation's job set; recursion depth grows with the length of the
            // linked chain. Always returns true.
            if (cllo_arrive.job == null)
            { // on n'explore que les noeuds qui n'ont pas encore de job
                // on ajoute cette operation dans le job
                clj.ajouterOperation(cllo_arrive);
                // puis on explore les operations du job recursivement pour les ajouter au job
                // on regarde si il y a des successeurs au job
                int numSuccs = 0;
                if (cllo_arrive.successeurs != null)
                {
                    for (numSuccs = 0; numSuccs < cllo_arrive.successeurs.Length; numSuccs++)
                    {
                        // on passe dans les successeurs
                        config(cllo_arrive.successeurs[numSuccs], clj);
                    }
                }
                // on regarde si il y a des predecesseurs au job
                int numPrecs = 0;
                if (cllo_arrive.predecesseurs != null)
                {
                    for (numPrecs = 0; numPrecs < cllo_arrive.predecesseurs.Length; numPrecs++)
                    {
                        // on passe dans les predecesseurs
                        config(cllo_arrive.predecesseurs[numPrecs], clj);
                    }
                }
            } // sinon on explore pas
            return true;
        }
        
        /// <summary>
        ///  Marque comme voisines toutes les machines eligibles de l'operation de depart
        ///  et toutes celles de l'operation d'arrivee
        /// </summary>
        private void ajouterConfig(cla_operation cllo_depart, cla_operation cllo_arrive)
        {
            // Allocated on the first call with true on the diagonal, so a machine with no
            // operation still forms its own group; its size is fixed to the machine count at that
            // moment.
            if (this.bool_confMachines == null)
            {
                this.bool_confMachines = new bool[this.machines.Length][];
                for (int int_i = 0; int_i < this.machines.Length; int_i++)
                {
                    this.bool_confMachines[int_i] = new bool[this.machines.Length];
                    this.bool_confMachines[int_i][int_i] = true;
                }
            }

            // Each eligible machine of the first operation is paired with each of the second's in
            // both directions: machines 0, 1 and machine 2 set [0][2], [2][0], [1][2] and [2][1].
            for (int int_m1 = 0; int_m1 < cllo_depart.indicesMachines.Length; int_m1++)
            {
                int int_i = cllo_depart.indicesMachines[int_m1];
                for (int int_m2 = 0; int_m2 < cllo_arrive.indicesMachines.Length; int_m2++)
                {
                    int int_j = cllo_arrive.indicesMachines[int_m2];
                    this.bool_confMachines[int_i][int_j] = true;
                    this.bool_confMachines[int_j][int_i] = true;
                }
            }
        }
        /// <summary>
        /// Same marking within one operation's own eligible machines, allocating the matrix on
        /// first use as ajouterConfig does; machines 1 and 3 set [1][3] and [3][1].
        /// </summary>
        private void config(cla_operation cllo_arrive)
        {
            if (this.bool_confMachines == null)
            {
                this.bool_confMachines = new bool[this.machines.Length][];
                for (int int_i = 0; int_i < this.machines.Length; int_i++)
                {
                    this.bool_confMachines[int_i] = new bool[this.machines.Length];
                    this.bool_confMachines[int_i][int_i] = true;
                }
            }

            for (int int_m1 = 0; int_m1 < cllo_arrive.indicesMachines.Length; int_m1++)
            {
                int int_i = cllo_arrive.indicesMachines[int_m1];
                for (int int_m2 = 0; int_m2 < cllo_arrive.indicesMachines.Length; int_m2++)
                {
                    int int_j = cllo_arrive.indicesMachines[int_m2];
                    this.bool_confMachines[int_i][int_j] = true;
                    this.bool_confMachines[int_j][int_i] = true;
                }
            }
        }
        /// <summary>
        /// Permet de calculer la fermeture transitive des composants.
        /// </summary>
        /// <param name="conf">Configuration à completer</param>
        /// <see cref="http://fr.wikipedia.org/wiki/Fermeture_transitive"/>
        private void fermetureTransitive(bool[][] conf)
        {
            int int_i, int_j, int_k;
            // In-place closure where the outer int_i must be the intermediate machine: after its
            // round every pair joined through int_i is true, so with [0][1] and [1][2] true, round
            // 1 sets [0][2]. Cost grows with the cube of the machine count.
            int int_l = conf.Length;
            // Algorithme de Roy-Floyd-Warshall
            for (int_i = 0; int_i < int_l; int_i++)
            {
                for (int_j = 0; int_j < int_l; int_j++)
                {
                    for (int_k = 0; int_k < int_l; int_k++)
                    {
                        conf[int_j][int_k] = conf[int_j][int_k] || (conf[int_j][int_i] && conf[int_i][int_k]);
                    }
                }
            }
        }

        /// <summary>
        /// Splits the loaded problem into independent sub-problems. It first builds clfjssp, a
        /// global copy with cloned machines, operations and jobs whose links point at the clones,
        /// then groups machines by the closed adjacency matrix, gives each group a cla_fjssp
        /// holding the original objects renumbered locally, drops groups without operations and
        /// clears the matrix. At least one operation or link must exist, since the matrix is
        /// allocated only then.
        /// </summary>
        private void transFjssp()
        {
            this.int_nbSousPb = 0;

            this.clfjssp = new cla_fjssp(4, this.interf);
            cla_operation cllo;
            cla_machine clm;
            int int_m, int_i, int_j, int_o;
            bool[] bool_sousPbSolutionTrouvee;
            int int_c;
            ArrayList[] arr_opEnsSousPb, ens_machSousPb, ens_jobSousPb;
            int int_m_tmp;
            // On ajoute les machines
            cla_machine[] arrCLM_tmpMachine = new cla_machine[this.machines.Length];

            int_m_tmp = 0;
            for (int_m = 0; int_m < this.machines.Length; int_m++)
            {
                arrCLM_tmpMachine[int_m_tmp] = this.machines[int_m].clone();
                int_m_tmp++;

            }
            this.clfjssp.machines = new cla_machine[int_m_tmp];
            for (int_j = 0; int_j < int_m_tmp; int_j++)
                this.clfjssp.machines[int_j] = arrCLM_tmpMachine[int_j];

            // Dupliquage des operations et ajout
            this.clfjssp.operations = new cla_operation[this.operations.Length];
            for (int_j = 0; int_j < this.operations.Length; int_j++)
            {
                // Clones are numbered by their global position, and their index arrays are copied
                // here so the local renumbering below does not reach clfjssp.
                this.clfjssp.operations[int_j] = this.operations[int_j].clone(this.clfjssp);
                cllo = this.clfjssp.operations[int_j];
                cllo.numeroJob = int_j;
                cllo.indicesMachines = (int[])cllo.indicesMachines.Clone();
                if (cllo.sdPredecesseurs != null) cllo.sdPredecesseurs = (int[])cllo.sdPredecesseurs.Clone();
                if (cllo.sdSuccesseurs != null) cllo.sdSuccesseurs = (int[])cllo.sdSuccesseurs.Clone();
            }
            // Transformation des identifiants des operations successeures et preds
            for (int_j = 0; int_j < this.operations.Length; int_j++)
            {
                // sdPredecesseurs and sdSuccesseurs still hold global positions at this point,
                // which serve to point the clones' links at other clones.
                cllo = this.clfjssp.operations[int_j];
                for (int_o = 0; int_o < cllo.getNbPredecesseur(); int_o++)
                {
                    cllo.predecesseurs[int_o] = this.clfjssp.operations[cllo.sdPredecesseurs[int_o]];
                }
                for (int_o = 0; int_o < cllo.getNbSuccesseur(); int_o++)
                {
                    cllo.successeurs[int_o] = this.clfjssp.operations[cllo.sdSuccesseurs[int_o]];
                }
            }
            // Ajout des jobs
            this.clfjssp.jobs = new cla_job[this.jobs.Length];
            for (int_j = 0; int_j < this.jobs.Length; int_j++)
            {
                // Job clones take their operation references from idsOperations and become the job
                // of those cloned operations.
                this.clfjssp.jobs[int_j] = this.jobs[int_j].clone();
                cla_job locClj = this.clfjssp.jobs[int_j];

                for (int_o = 0; int_o < locClj.idsOperations.Length; int_o++)
                {
                    locClj.operations[int_o] = this.clfjssp.operations[locClj.idsOperations[int_o]];
                    locClj.operations[int_o].job = locClj;
                }
            }

            // Calcule de la nouvelle matrice de voisinage machine avec Roy-Floyd-Warshall
            this.fermetureTransitive(this.bool_confMachines);
            // On connait maintenant les sous workshops

            for (int_j = 0; int_j < this.machines.Length; int_j++)
            {
                // The test treats position -1 as not yet grouped. The closed matrix is symmetric
                // and transitive, so a group is a clique and numbering every later neighbour of
                // the first ungrouped machine covers the whole group; four machines with only 0
                // and 2 related get positions 0, 1, 0, 2, giving three groups.
                clm = this.machines[int_j];
                if (clm.position == -1)
                {
                    clm.position = this.int_nbSousPb;
                    // Toutes les machines ayant des operations en commmun auront le meme numero de sous workshop
                    for (int_o = int_j + 1; int_o < this.machines.Length; int_o++)
                        if (this.bool_confMachines[int_j][int_o])
                            this.machines[int_o].position = this.int_nbSousPb;
                    this.int_nbSousPb++;
                }
            }
            this.listeFjssp = new cla_fjssp[this.int_nbSousPb];
            this.listeFjsspSolutionInitiale = new cla_fjssp[this.int_nbSousPb];
            bool_sousPbSolutionTrouvee = new bool[this.int_nbSousPb];
            arr_opEnsSousPb = new ArrayList[this.int_nbSousPb];
            ens_machSousPb = new ArrayList[this.int_nbSousPb];
            ens_jobSousPb = new ArrayList[this.int_nbSousPb];

            // Constitution des ensembles de machines de taches de job pour les sous workshops
            for (int_j = 0; int_j < this.int_nbSousPb; int_j++)
            {
                bool_sousPbSolutionTrouvee[int_j] = false;
                arr_opEnsSousPb[int_j] = new ArrayList();
                ens_machSousPb[int_j] = new ArrayList();
                ens_jobSousPb[int_j] = new ArrayList();
            }
            // All eligible machines of an operation are in one group, so the first decides its
            // sub-problem. Linked operations' machines are related too, so every operation of a
            // job lands in the same sub-problem, and each job is listed once there.
            for (int_j = 0; int_j < this.operations.Length; int_j++)
            {
                cllo = this.operations[int_j];
                int_c = cllo.machines[0].position;
                bool_sousPbSolutionTrouvee[int_c] = true;
                arr_opEnsSousPb[int_c].Add(cllo);
                if (!ens_jobSousPb[int_c].Contains(cllo.job))
                    ens_jobSousPb[int_c].Add(cllo.job);
            }
            // Machines without operations still join their group, which may then hold no operation
            // and is removed below.
            for (int_j = 0; int_j < this.machines.Length; int_j++)
            {
                clm = this.machines[int_j];
                int_c = clm.position;
                ens_machSousPb[int_c].Add(clm);
            }
            // Constitution des objets cla_fjssp
            for (int_j = 0; int_j < this.int_nbSousPb; int_j++)
            {
                this.listeFjssp[int_j] = new cla_fjssp(4, this.interf);
                this.listeFjssp[int_j].machines = new cla_machine[ens_machSousPb[int_j].Count];
                for (int_o = 0; int_o < ens_machSousPb[int_j].Count; int_o++)
                {
                    this.listeFjssp[int_j].machines[int_o] = (cla_machine)ens_machSousPb[int_j][int_o];
                }
                this.listeFjssp[int_j].operations = new cla_operation[arr_opEnsSousPb[int_j].Count];
                for (int_o = 0; int_o < arr_opEnsSousPb[int_j].Count; int_o++)
                {
                    this.listeFjssp[int_j].operations[int_o] = (cla_operation)arr_opEnsSousPb[int_j][int_o];
                    cllo = this.listeFjssp[int_j].operations[int_o];
                    // The original operations and machines are now shared with the sub-problem.
                    // Their numeroJob and indicesMachines index the sub-problem's
                    // lists from here on, not operations and machines.
                    cllo.numeroJob = int_o;
                    // Eligible machines are matched by code inside the sub-problem; an operation
                    // on global machines 3 and 5 in a group made of machines 3 and 5 gets
                    // indicesMachines 0, 1.
                    for (int_i = 0; int_i < cllo.durees.Length; int_i++)
                    {
                        for (int_m = 0; int_m < this.listeFjssp[int_j].machines.Length; int_m++)
                        {
                            if (this.listeFjssp[int_j].machines[int_m].code == cllo.codesMachines[int_i])
                                break;
                        }
                        if (int_m == this.listeFjssp[int_j].machines.Length)
							throw new cla_ordoException(-1);
                        cllo.indicesMachines[int_i] = int_m;
                        cllo.machines[int_i] = this.listeFjssp[int_j].machines[int_m];
                    }
                }
                // A second pass, because link targets need their local numeroJob before it is
                // read; every link target lies in the same sub-problem, so these positions are
                // local.
                for (int_o = 0; int_o < arr_opEnsSousPb[int_j].Count; int_o++)
                {
                    cllo = this.listeFjssp[int_j].operations[int_o];
                    for (int_i = 0; int_i < cllo.getNbPredecesseur(); int_i++)
                    {
                        cllo.sdPredecesseurs[int_i] = cllo.predecesseurs[int_i].numeroJob;
                    }
                    for (int_i = 0; int_i < cllo.getNbSuccesseur(); int_i++)
                    {
                        cllo.sdSuccesseurs[int_i] = cllo.successeurs[int_i].numeroJob;
                    }
                }
                this.listeFjssp[int_j].jobs = new cla_job[ens_jobSousPb[int_j].Count];
                for (int_o = 0; int_o < ens_jobSousPb[int_j].Count; int_o++)
                {
                    this.listeFjssp[int_j].jobs[int_o] = (cla_job)ens_jobSousPb[int_j][int_o];
                }
            }
            // Groups without operations are removed by shifting later entries left; int_j steps
            // back to recheck the slot that just received the next entry.
            for (int_j = 0; int_j < this.int_nbSousPb; int_j++)
            {
                if (this.listeFjssp[int_j].operations.Length == 0)
                {
                    for (int_o = int_j; int_o < this.int_nbSousPb - 1; int_o++)
                    {
                        this.listeFjssp[int_o] = this.listeFjssp[int_o + 1];
                    }
                    int_j--;
                    this.int_nbSousPb--;
                }
            }
            // Saved so initialiserNouveauLancement can restore the count after lancerAG sets it to
            // 1; with the matrix cleared, any later operation or link allocates a new one.
            this.int_nbSousPbSauvegarde = this.int_nbSousPb;
            this.bool_confMachines = null;
            return;
        }
        #endregion
        #region Finition du chargement
        /// <summary>
        /// Apres l'appel de cette methode le workshop est pret pour le lancement du TS.
        /// </summary>
        public int finirChargement()
        {
            // Ends loading in a fixed order: fills missing setup matrices, builds jobs, splits
            // into sub-problems, sizes each machine's operation array, applies the loaded machine
            // sequences and snapshots the result into arrFjssp. It must run once after all loading
            // calls and before initialiserNouveauLancement, which reads the saved sub-problem
            // count; errors surface as cla_ordoException, and the return value is 0.
            int int_maxOperations = 0;
            // On commence par creer les matrices de setup manquantes des machines
            for (int int_j = 0; int_j < this.machines.Length; int_j++)
            {
                cla_machine clm = this.machines[int_j];
                // capacite counts eligible operations, so its maximum bounds how many operations
                // one machine can receive.
                int_maxOperations = Math.Max(int_maxOperations, clm.capacite);
                // The level scan stops at the first level where the machine has no element, so
                // only a leading run of defined levels receives a zero-filled matrix here.
                for (int int_l = 0; int_l < clm.msd.Length && clm.msd[int_l] != null; int_l++)
                {
                    if (clm.coutsReglage[int_l] == null)
                    {
                        int l = clm.msd[int_l].Length;
                        clm.coutsReglage[int_l] = new int[l][];
                        for (int int_k = 0; int_k < l; int_k++)
                        {
                            clm.coutsReglage[int_l][int_k] = new int[l];
                        }
                    }
                }
            }

            // Chaque operation sans job ni predecesseur devient la racine d'un nouveau job
            for (int int_j = 0; int_j < this.operations.Length; int_j++)
            {
                cla_operation cllo_op = this.operations[int_j];
                // Each operation without a job and without predecessors starts a job; config adds
                // every operation linked to it, so later roots already placed in a job are
                // skipped.
                if (cllo_op.job == null && cllo_op.predecesseurs == null)
                {
                    int tmp = this.ajouterJob();
                    cla_job clj = this.jobs[tmp];
                    this.config(cllo_op, clj);
                }
            }
            // On transforme le jobshop en fjssp (calcul des composants connexes)


            this.arr_opOrdo2 = this.operations;
            this.transFjssp();

            for (int int_j = 0; int_j < this.machines.Length; int_j++)
            {
                cla_machine clm = this.machines[int_j];
                // Sized by capacite, the number of operations that may run on the machine, after
                // transFjssp and before sequences are applied.
                clm.operations = new cla_operation[clm.capacite];
            }

            // On applique les sequences machines aux sous workshops et on en memorise une copie
            this.arrFjssp = new cla_fjssp[this.int_nbSousPb];
            for (int int_j = 0; int_j < this.int_nbSousPb; int_j++)
            {
                // Sequences are applied after transFjssp because transfererConfiguration reads
                // sub-problem positions from numeroJob; the clone keeps the loaded schedule apart
                // from the objects handed to the first lancerTS call.
                this.transfererConfiguration(this.listeFjssp[int_j]);
                this.arrFjssp[int_j] = this.listeFjssp[int_j].clone();
            }

            // dbl_nbCombi is the factorial of the largest capacite, so 4 gives 24; it is kept in a
            // double because 13! already exceeds the int range.
            this.dbl_nbCombi = 1.0;
            for (int int_j = 1; int_j <= int_maxOperations; int_j++)
            {
                this.dbl_nbCombi *= int_j;
            }
            this.interf.nbCombinaison = this.dbl_nbCombi;

            return 0;
        }
        /// <summary>
        /// Prepares a fresh run: restores the sub-problem count, creates an empty Pareto set sized
        /// by it and resets counters. It must be called before lancerTS, lancerAG,
        /// finaliserOrdonnancement or any Pareto getter, since they all read clpareto.
        /// </summary>
        public void initialiserNouveauLancement()
        {
            this.int_nbSousPb = this.int_nbSousPbSauvegarde;
            this.clpareto = new cla_pareto(this.int_nbSousPb);
            this.clpareto.interf = this.interf;
            this.interf.nbCombinaison = this.dbl_nbCombi;
            this.interf.nbSolEvaluees = 0;
            this.bln_haseLaunched = false;
        }
        /// <summary>
        /// Affecte les operations du sous workshop aux machines selon les sequences chargees
        /// </summary>
        private void transfererConfiguration(cla_fjssp p_fjssp)
        {
            // For each machine of the sub-problem, replays its loaded sequence: operations are
            // added in sequence order, each is linked to the previous and next operation on the
            // machine and assigned to this machine with its duration there. For sequence A, B, C,
            // B gets opTransfertAval A and opTransfertAmont C, A gets -1 and null on the previous
            // side, C gets -1 and null on the next side. An operation for which this machine is
            // not eligible throws -1.
            for (int int_j = 0; int_j < p_fjssp.machines.Length; int_j++)
            {
                int int_i, int_l;
                cla_machine clm = p_fjssp.machines[int_j];
                clm.nbOperations = 0;

                cla_operation cllo, ord2op = null;
                int int_ord2op = -1;
                if (clm.sequenceInitiale != null)
                    for (int_i = 0; int_i < clm.sequenceInitiale.Length; int_i++)
                    {
                        // numeroJob is the sub-problem index at this point, so the lookup
                        // stays within p_fjssp.
                        int int_kOp = clm.sequenceInitiale[int_i].numeroJob;
                        cllo = p_fjssp.operations[int_kOp];
                        cllo.marque = clm.ajouterOperation(cllo);
                        cllo.indiceOpPrecedente = int_ord2op;
                        cllo.opTransfertAval = ord2op;
                        for (int_l = 0; int_l < cllo.machines.Length && cllo.machines[int_l] != clm; int_l++) ;
                        if (int_l == cllo.machines.Length)
							throw new cla_ordoException(-1);
                        cllo.machineAffectee = cllo.machines[int_l];
                        cllo.indiceMachineAffectee = int_l;
                        cllo.dureeAffectee = cllo.durees[int_l];
                        if (int_i < clm.sequenceInitiale.Length - 1)
                        {
                            cllo.opTransfertAmont = clm.sequenceInitiale[int_i + 1];
                            cllo.indiceOpSuivante = clm.sequenceInitiale[int_i + 1].numeroJob;
                        }
                        else
                        {
                            cllo.opTransfertAmont = null;
                            cllo.indiceOpSuivante = -1;
                        }
                        ord2op = cllo;
                        int_ord2op = int_kOp;
                    }
            }
        }
        #endregion

        #region initialisation des machines
        /// <summary>
        /// Positionne la date de disponibilite initiale de la machine p_nomMachine
        /// </summary>
        /// <param name="p_CInit">La date de disponibilite initiale</param>
        public void setCInit(string p_nomMachine, int p_CInit)
        {
            // Sets the machine's etat, which ComputeSchedule copies into numOpLiee at the start of
            // each pass; an unknown machine throws -1.
            int int_i;
            for (int_i = 0; int_i < this.machines.Length && this.machines[int_i].code != p_nomMachine; int_i++) ;
            if (int_i == this.machines.Length)
                throw new cla_ordoException(-1);

            this.machines[int_i].etat = p_CInit;
        }

        /// <summary>
        /// Positionne les elements de configuration initiaux de la machine p_nomMachine
        /// </summary>
        /// <param name="p_nomsElement">Les noms des elements contribuant a la config.</param>
        public void setFInit(string p_nomMachine, string[] p_nomsElement)
        {
            // Stores, per level, the catalog position of the machine's initial element in opLiees,
            // or -1 where the level has no catalog or the name is empty; a name missing from the
            // catalog throws -6. p_nomsElement is read only at levels with a catalog, and
            // ComputeSchedule copies opLiees into valeursMsd before each pass.
            int int_i;
            for (int_i = 0; int_i < this.machines.Length && this.machines[int_i].code != p_nomMachine; int_i++) ;
            if (int_i == this.machines.Length)
                throw new cla_ordoException(-1);
            int int_j;
            cla_machine clm = this.machines[int_i];
            for (int_i = 0; int_i < 20; int_i++)
            {
                if (this.elementLevels[int_i] != null && p_nomsElement[int_i] != "")
                {
                    for (int_j = 0; int_j < this.elementLevels[int_i].Length && this.elementLevels[int_i][int_j] != p_nomsElement[int_i]; int_j++) ;
                    if (int_j == this.elementLevels[int_i].Length)
						throw new cla_ordoException(-6);
                    clm.opLiees[int_i] = int_j;

                }
                else
                {
                    clm.opLiees[int_i] = -1;
                }
            }
        }

        /// <summary>
        /// Same lookup by code as the loading calls, but returns -1 instead of throwing when the
        /// name is unknown.
        /// </summary>
        public int existeMachine(string p_nomMachine)
        {
            int int_i;
            for (int_i = 0; int_i < this.machines.Length && this.machines[int_i].code != p_nomMachine; int_i++) ;
            if (int_i == this.machines.Length)
                return -1;
            return int_i;
        }

        #endregion

        #region Gestion du pareto
        /// <summary>
        /// Makes solution p_num current by replacing operations with that solution's operations,
        /// concatenated sub-problem by sub-problem, so the getters below read its schedule; returns
        /// false with nothing changed when p_num is not below the solution count. The new array
        /// keeps the old length.
        /// </summary>
        public bool setParetoCourant(int p_num)
        {
            if (p_num < this.clpareto.getNbSolutions())
            {
                this.operations = new cla_operation[this.operations.Length];
                int int_j;
                int int_k = 0;
                for (int int_i = 0; int_i < this.int_nbSousPb; int_i++)
                {
                    cla_operation[] ord2op = this.clpareto.getListeOperations(p_num, int_i);
                    for (int_j = 0; int_j < ord2op.Length; int_j++)
                    {
                        this.operations[int_k] = ord2op[int_j];
                        int_k++;
                    }
                }

                this.int_numSolCourante = p_num;
                return true;
            }
            return false;
        }
        public int getNbPareto()
        {
			return this.clpareto.getNbSolutions();
        }
        public int getCmax(int p_num)
        {
            return this.clpareto.getCmax(p_num);
        }
        public int getLmax(int p_num)
        {
            return this.clpareto.getLmax(p_num);
        }
        /// <summary>
        /// Maximum tardiness is Lmax cut at zero: Lmax -3 gives 0 and 7 gives 7.
        /// </summary>
        public int getTmax(int p_num)
        {
            int lmax = this.getLmax(p_num);
            if (lmax > 0)
                return lmax;

            return 0;
        }
        public int getETi(int p_num)
        {
            return this.clpareto.getETi(p_num);
        }
        public int getEUi(int p_num)
        {
            return this.clpareto.getEUi(p_num);
        }
        public int getSomCMax(int p_num)
        {
            return this.clpareto.getSomCMax(p_num);
        }

        /// <summary>
        /// Maps an operation id to its position in the current operations array by linear search,
        /// throwing -2 when operations is null or no operation has that id.
        /// </summary>
        private int rechercheIndiceFromIDOperation(int p_idOperation)
        {
            if (this.operations == null)
            {
                this.int_idOperationRechercheXGantt = -1;
                this.int_indiceOperationRechercheXGantt = -1;
				throw new cla_ordoException(-2);
            }

            if (this.int_idOperationRechercheXGantt != p_idOperation)
            {
                int int_i = 0;
                while (int_i < this.operations.Length && this.operations[int_i].numeroGamme != p_idOperation)
                	int_i++;
            
                if (int_i == this.operations.Length)
                {
                    this.int_idOperationRechercheXGantt = -1;
                    this.int_indiceOperationRechercheXGantt = -1;
					throw new cla_ordoException(-2);
                }
                this.int_indiceOperationRechercheXGantt = int_i;
            }
            return this.int_indiceOperationRechercheXGantt;
        }
        /// <summary>
        /// Returns avance of the operation with this id; here and in the getters below the argument
        /// is an operation id, not a position.
        /// </summary>
        public int getDebutSSD(int p_indiceXGantt)
        {
            int int_i = this.rechercheIndiceFromIDOperation(p_indiceXGantt);
            return this.operations[int_i].avance;
        }
        /// <summary>
        /// The start is lissageMin, the date the schedule passes compute as the operation's start.
        /// </summary>
        public int getDebutOperation(int p_indiceXGantt)
        {
            int int_i = this.rechercheIndiceFromIDOperation(p_indiceXGantt);
            return this.operations[int_i].lissageMin;
        }
        public int getFinOperation(int p_indiceXGantt)
        {
            int int_i = this.rechercheIndiceFromIDOperation(p_indiceXGantt);
            return this.operations[int_i].fin;
        }
        /// <summary>
        /// Occupation is the assigned duration plus retard, so 10 and 3 give 13.
        /// </summary>
        public int getDureeOccupation(int p_indiceXGantt)
        {
            int int_i = this.rechercheIndiceFromIDOperation(p_indiceXGantt);
            cla_operation cllo = this.operations[int_i];
            return cllo.dureeAffectee + cllo.retard;
        }
        public int getDuree(int p_indiceXGantt)
        {
            int int_i = this.rechercheIndiceFromIDOperation(p_indiceXGantt);
            return this.operations[int_i].dureeAffectee;
        }
        public string getNomMachineAssignee(int p_indiceXGantt)
        {
            int int_i = this.rechercheIndiceFromIDOperation(p_indiceXGantt);
            return this.operations[int_i].machineAffectee.code;
        }
        /// <summary>
        /// groupe still holds the default machine's position from ajouterOperation, so this reports
        /// the default even after the operation was moved to another machine.
        /// </summary>
        public string getNomMachineDefaut(int p_indiceXGantt)
        {
            int int_i = this.rechercheIndiceFromIDOperation(p_indiceXGantt);
            cla_operation cllo = this.operations[int_i];

            int ind = cllo.groupe;
            return cllo.codesMachines[ind];
        }

        public bool isSolutionInitiale(int p_numSolution)
        {
            return this.clpareto.isForcer(p_numSolution);
        }

        /// <summary>
        /// Computes one schedule for the current assignment and machine sequences. A forward pass
        /// in topological order over precedence links and machine order sets start and end dates
        /// through the machine calendar methods; a backward pass in reverse order tightens
        /// deadlines and finPlusTot bounds toward predecessors and stores the longest remaining
        /// chain in debut. Returns 0, throws -8 when links and machine sequences form a cycle and
        /// -7 when an operation misses its deadline. Positions in sdSuccesseurs and
        /// indiceOpSuivante are used as positions in operations.
        /// </summary>
        internal int ComputeSchedule()
        {
            int int_i;
            cla_operation cllo_op1, cllo_op2;
            cla_machine clm, clm2;
            int int_tmpMaxMVT = -1;

            // Reinitialisation des machines
            for (int_i = 0; int_i < this.machines.Length; int_i++)
            {
                // Machines restart from the initial state and element configuration set by
                // setCInit and setFInit.
                clm = this.machines[int_i];
                clm.numOpLiee = clm.etat;
                for (int int_k2 = 0; int_k2 < 20; int_k2++)
                {
                    clm.valeursMsd[int_k2] = clm.opLiees[int_k2];
                }
            }

            int int_nbOperations = this.operations.Length;

            int[] Arr_opTraitees = new int[int_nbOperations];
            int int_maillonCourant = 0;
            int int_maillonMax = 0;

            int[] Arr_nbOpPrecTraitees = new int[int_nbOperations];
            for (int_i = 0; int_i < int_nbOperations; int_i++)
            {
                cllo_op1 = this.operations[int_i];
                // An operation waits for its precedence predecessors plus its machine predecessor;
                // those with none seed the queue. Arr_opTraitees serves as the queue and later as
                // the topological order walked backward.
                Arr_nbOpPrecTraitees[int_i] = cllo_op1.getNbPredecesseur();
                if (cllo_op1.indiceOpPrecedente != -1)
                    Arr_nbOpPrecTraitees[int_i]++;
                if (Arr_nbOpPrecTraitees[int_i] == 0)
                {
                    Arr_opTraitees[int_maillonMax] = int_i;
                    int_maillonMax++;
                }
                // Unlike ComputeSimpleSchedule, starts begin at 0 rather than priorite, and the
                // loaded bounds are copied into the working fields so each pass starts from the
                // loaded values.
                cllo_op1.lissageMin = 0;
                cllo_op1.debut = 0;
                cllo_op1.fin = 0;
                cllo_op1.debutPlusTot = cllo_op1.lissageMin;
                cllo_op1.debutFixe = cllo_op1.fixee;
                cllo_op1.finPlusTot = cllo_op1.duree;
                cllo_op1.finFixe = cllo_op1.bloquee;
                cllo_op1.dateLivraison = cllo_op1.dateFixee;
            }

            int int_nbOpTotalTraitees = 0;
            for (; int_maillonCourant < int_maillonMax; int_maillonCourant++)
            {
                cllo_op1 = this.operations[Arr_opTraitees[int_maillonCourant]];
                // The start is moved by the machine's finAuPlusTard and the end comes from
                // finAuPlusTot, so machine calendars set both dates rather than plain addition.
                clm = cllo_op1.machineAffectee;

                // determination debut et fin
                cllo_op1.lissageMin = clm.finAuPlusTard(cllo_op1.lissageMin);
                cllo_op1.debutPlusTot = cllo_op1.lissageMin;
                cllo_op1.fin = clm.finAuPlusTot(cllo_op1.debutPlusTot, cllo_op1.dureeAffectee);

                for (int_i = 0; int_i < cllo_op1.getNbSuccesseur(); int_i++)
                {
                    int int_indiceOpLiee = cllo_op1.sdSuccesseurs[int_i];
                    cllo_op2 = cllo_op1.successeurs[int_i];
                    int int_ecart = cllo_op1.typesSuccesseurs[int_i];
                    // A non-negative gap is plain arithmetic: end 20 and gap 5 give the successor
                    // a start of at least 25. A negative gap goes through the machine's
                    // debutAuPlusTard and debutDansTrous instead.
                    if (int_ecart >= 0)
                        cllo_op2.lissageMin = System.Math.Max(cllo_op2.lissageMin, cllo_op1.fin + int_ecart);
                    else
                    {
                        int int_tmpDDM = clm.debutAuPlusTard(cllo_op1.fin, -int_ecart);
                        int_tmpDDM = clm.debutDansTrous(int_tmpDDM);
                        cllo_op2.lissageMin = System.Math.Max(cllo_op2.lissageMin, int_tmpDDM);
                    }
                    // Each release lowers the successor's pending count; at zero it joins the
                    // queue.
                    Arr_nbOpPrecTraitees[int_indiceOpLiee]--;
                    if (Arr_nbOpPrecTraitees[int_indiceOpLiee] == 0)
                    {
                        Arr_opTraitees[int_maillonMax] = int_indiceOpLiee;
                        int_maillonMax++;
                    }
                }
                // The machine successor is released here as well; its pending count included one
                // for the machine link because its indiceOpPrecedente is set.
                if (cllo_op1.indiceOpSuivante != -1)
                {
                    int int_indiceOpLiee = cllo_op1.indiceOpSuivante;
                    cllo_op2 = cllo_op1.opTransfertAmont;
                    // The next operation on the same machine cannot start before this start plus
                    // the duration; for example, start 10 and duration 5 give 15. Its debutPlusTot is
                    // updated along with lissageMin.
                    cllo_op2.lissageMin = System.Math.Max(cllo_op2.lissageMin, cllo_op1.lissageMin + cllo_op1.dureeAffectee);
                    cllo_op2.debutPlusTot = cllo_op2.lissageMin;

                    Arr_nbOpPrecTraitees[int_indiceOpLiee]--;
                    if (Arr_nbOpPrecTraitees[int_indiceOpLiee] == 0)
                    {
                        Arr_opTraitees[int_maillonMax] = int_indiceOpLiee;
                        int_maillonMax++;
                    }
                }
                int_nbOpTotalTraitees++;
            }

            // Fewer processed operations than loaded means some never reached zero pending
            // predecessors, that is a cycle through links and machine order.
            if (int_nbOpTotalTraitees != int_nbOperations)
            {
				throw new cla_ordoException(-8);
            }

            // j'enumere les operations par ordre inverse de la precedence et je calcule les tardinesses
            while (--int_maillonMax >= 0)
            {
                // Walking the queue backward visits each operation after all its successors, so
                // deadlines set by successors are in place before its own are passed on.
                cllo_op1 = this.operations[Arr_opTraitees[int_maillonMax]];
                clm = cllo_op1.machineAffectee;

                if (cllo_op1.finFixe)
                {
                    // A deadline is first moved by debutDansTrous; an end from finAuPlusTot past
                    // it throws -7, otherwise int_tmpMaxMVT is the latest start from
                    // debutAuPlusTard.
                    cllo_op1.dateLivraison = clm.debutDansTrous(cllo_op1.dateLivraison);
                    if (clm.finAuPlusTot(cllo_op1.lissageMin, cllo_op1.dureeAffectee) > cllo_op1.dateLivraison)
						throw new cla_ordoException(-7);
                    int_tmpMaxMVT = clm.debutAuPlusTard(cllo_op1.dateLivraison, cllo_op1.dureeAffectee);
                }

                for (int_i = 0; int_i < cllo_op1.getNbPredecesseur(); int_i++)
                {
                    cllo_op2 = cllo_op1.predecesseurs[int_i];
                    int int_ecart = cllo_op1.typesPredecesseurs[int_i];
                    clm2 = cllo_op2.machineAffectee;

                    if (cllo_op1.finFixe)
                    {
                        int int_tmpMaxMVT2;
                        // A non-negative gap subtracts directly; a negative one goes through the
                        // predecessor machine's finAuPlusTard and finAuPlusTot.
                        if (int_ecart >= 0)
                            int_tmpMaxMVT2 = int_tmpMaxMVT - int_ecart;
                        else
                        {
                            int int_tmpMaxMVT2_tmp = clm2.finAuPlusTard(int_tmpMaxMVT);
                            int_tmpMaxMVT2 = clm2.finAuPlusTot(int_tmpMaxMVT2_tmp, -int_ecart);
                        }
                        // A predecessor keeps the earlier of its current deadline and the one
                        // derived here, and gets finFixe set.
                        if (!cllo_op2.finFixe || (cllo_op2.finFixe && int_tmpMaxMVT2 < cllo_op2.dateLivraison))
                        {
                            cllo_op2.dateLivraison = int_tmpMaxMVT2;
                            cllo_op2.finFixe = true;
                        }
                    }
                    if (cllo_op1.debutFixe)
                    {
                        // The predecessor's finPlusTot is this operation's finPlusTot minus its
                        // duration and gap, keeping the smaller: 30, 10 and 2 give 18.
                        int int_tmpMinBBE = cllo_op1.finPlusTot - (cllo_op1.dureeAffectee + int_ecart);
                        if (!cllo_op2.debutFixe || (cllo_op2.debutFixe && int_tmpMinBBE < cllo_op2.finPlusTot))
                        {
                            cllo_op2.finPlusTot = int_tmpMinBBE;
                            cllo_op2.debutFixe = true;
                        }
                    }
                    // debut ends up as the longest chain of durations and gaps after the
                    // operation. For example, a successor with chain 8, duration 10 and gap 2
                    // gives 20.
                    cllo_op2.debut = System.Math.Max(cllo_op2.debut, cllo_op1.debut + cllo_op1.dureeAffectee + int_ecart);
                }
            }
            return 0;
        }

        /// <summary>
        /// Calcule les dates debut et fin sans tenir compte des machines, puis propage les echeances et la tardiness
        /// </summary>
        internal int ComputeSimpleSchedule()
        {
            int int_i;
            cla_operation cllo_op1, cllo_op2;
            int int_tmpMaxMVT = -1;

            // Same two passes as ComputeSchedule over precedence links only: machine order and
            // calendars are ignored and starts begin at priorite. Errors match, -8 for a cycle and
            // -7 for a missed deadline.
            int int_nbOperations = this.operations.Length;

            int[] Arr_opTraitees = new int[int_nbOperations];
            int int_maillonCourant = 0;
            int int_maillonMax = 0;

            int[] Arr_nbOpPrecTraitees = new int[int_nbOperations];
            for (int_i = 0; int_i < int_nbOperations; int_i++)
            {
                cllo_op1 = this.operations[int_i];
                Arr_nbOpPrecTraitees[int_i] = cllo_op1.getNbPredecesseur();
                if (Arr_nbOpPrecTraitees[int_i] == 0)
                {
                    Arr_opTraitees[int_maillonMax] = int_i;
                    int_maillonMax++;
                }
                cllo_op1.lissageMin = cllo_op1.priorite;
                cllo_op1.debut = 0;
                cllo_op1.fin = 0;
                cllo_op1.debutPlusTot = cllo_op1.lissageMin;
                cllo_op1.debutFixe = cllo_op1.fixee;
                cllo_op1.finPlusTot = cllo_op1.duree;
                cllo_op1.finFixe = cllo_op1.bloquee;
                cllo_op1.dateLivraison = cllo_op1.dateFixee;
            }

            int int_nbOpTotalTraitees = 0;
            for (; int_maillonCourant < int_maillonMax; int_maillonCourant++)
            {
                cllo_op1 = this.operations[Arr_opTraitees[int_maillonCourant]];

                cllo_op1.debutPlusTot = cllo_op1.lissageMin;
                // Plain arithmetic: start 5, duration 3 and gap 2 put the successor's start at 10
                // or later.
                cllo_op1.fin = cllo_op1.debutPlusTot + cllo_op1.dureeAffectee;
                for (int_i = 0; int_i < cllo_op1.getNbSuccesseur(); int_i++)
                {
                    int int_indiceOpLiee = cllo_op1.sdSuccesseurs[int_i];
                    cllo_op2 = cllo_op1.successeurs[int_i];
                    int int_ecart = cllo_op1.typesSuccesseurs[int_i];
                    cllo_op2.lissageMin = System.Math.Max(cllo_op2.lissageMin, cllo_op1.fin + int_ecart);

                    Arr_nbOpPrecTraitees[int_indiceOpLiee]--;
                    if (Arr_nbOpPrecTraitees[int_indiceOpLiee] == 0)
                    {
                        Arr_opTraitees[int_maillonMax] = int_indiceOpLiee;
                        int_maillonMax++;
                    }
                }
                int_nbOpTotalTraitees++;
            }

            // On controle que toutes les operations ont ete traitees pour verifier que le graphe est sans cycle
            if (int_nbOpTotalTraitees != int_nbOperations)
            {
				throw new cla_ordoException(-8);
            }

            // j'enumere les operations par ordre inverse de la precedence et je calcule les tardinesses
            while (--int_maillonMax >= 0)
            {
                cllo_op1 = this.operations[Arr_opTraitees[int_maillonMax]];
                if (cllo_op1.finFixe)
                {
                    // Deadline 50 with start 45 and duration 10 throws -7; with start 30 the
                    // latest start becomes 40.
                    if (cllo_op1.lissageMin + cllo_op1.dureeAffectee > cllo_op1.dateLivraison)
						throw new cla_ordoException(-7);

                    int_tmpMaxMVT = cllo_op1.dateLivraison - cllo_op1.dureeAffectee;
                }

                for (int_i = 0; int_i < cllo_op1.getNbPredecesseur(); int_i++)
                {
                    cllo_op2 = cllo_op1.predecesseurs[int_i];
                    int int_ecart = cllo_op1.typesPredecesseurs[int_i];

                    if (cllo_op1.finFixe)
                    {
                        // Gap 5 then gives the predecessor a deadline of 35, kept only if earlier
                        // than one it already has.
                        int int_tmpMaxMVT2 = int_tmpMaxMVT - int_ecart;
                        if (!cllo_op2.finFixe || (cllo_op2.finFixe && (int_tmpMaxMVT2 < cllo_op2.dateLivraison)))
                        {
                            cllo_op2.dateLivraison = int_tmpMaxMVT2;
                            cllo_op2.finFixe = true;
                        }
                    }
                    if (cllo_op1.debutFixe)
                    {
                        int int_tmpMinBBE = cllo_op1.finPlusTot - (cllo_op1.dureeAffectee + int_ecart);
                        if (!cllo_op2.debutFixe || (cllo_op2.debutFixe && (int_tmpMinBBE < cllo_op2.finPlusTot)))
                        {
                            cllo_op2.finPlusTot = int_tmpMinBBE;
                            cllo_op2.debutFixe = true;
                        }
                    }
                    cllo_op2.debut = System.Math.Max(cllo_op2.debut, cllo_op1.debut + cllo_op1.dureeAffectee + int_ecart);
                }
            }
            return 0;
        }
        #endregion

        #region lancement de la recherche tabou ou AG
        /// <summary>
        /// Runs tabu search once per non-empty sub-problem and passes the best solutions together
        /// to the Pareto set. The first call searches listeFjssp directly and saves a clone of each
        /// best solution in listeFjsspSolutionInitiale; later calls start each search from a clone
        /// of that saved solution, so a successful first call must come before them. Returns false
        /// as soon as gy gives a negative result or no best solution exists, leaving the Pareto set
        /// unchanged.
        /// </summary>
        public bool lancerTS(int p_indiceAlpha, bool p_premierAppel)
        {
            cla_fjssp clFjssp;
            int int_j, int_k;
            ArrayList al_sousPb = new ArrayList();
            this.interf.numSousPb = 0;
            this.interf.nbSousPb = this.int_nbSousPb;
            for (int_j = 0; int_j < this.int_nbSousPb; int_j++)
            {
                this.interf.numSousPb = int_j;
                if (p_premierAppel)
                    clFjssp = this.listeFjssp[int_j];
                else
                    clFjssp = this.listeFjsspSolutionInitiale[int_j].clone();
                if (clFjssp.operations != null && clFjssp.operations.Length != 0)
                {
                    this.clts = new cla_ts(this.interf, clFjssp);
                    clFjssp.calculerFenetres();
                    if (this.clts.gy(p_indiceAlpha, p_premierAppel) >= 0)
                    {
                        this.clts.gz();
                        if (this.clts.meilleureSolution != null)
                        {
                            al_sousPb.Add(this.clts.meilleureSolution);
                            if (p_premierAppel)
                                this.listeFjsspSolutionInitiale[int_j] = this.clts.meilleureSolution.clone();
                        }
                        else
                            return false;
                    }
                    else
                        return false;
                    this.clts = null;
                }
            }
            // The best solutions, in sub-problem order, are handed together to updateListePareto.
            cla_fjssp[] sousPb = new cla_fjssp[al_sousPb.Count];
            for (int_k = 0; int_k < al_sousPb.Count; int_k++)
            {
                sousPb[int_k] = (cla_fjssp)al_sousPb[int_k];
            }
            this.clpareto.updateListePareto(sousPb);
            this.calculerIndicateurs();
            this.interf.ts_nbIterCourant = 0;
            this.interf.nbSolutions = this.clpareto.getNbSolutions();
            this.interf.ts_numLaunch++;
            return true;
        }
        /// <summary>
        /// Runs the genetic algorithm on the global problem clfjssp, seeding it with every current
        /// Pareto solution turned into one operation sequence per global machine, or with null when
        /// there is none. On success the algorithm's own Pareto set replaces clpareto and the
        /// sub-problem count becomes 1, since its solutions cover the whole workshop; a negative
        /// initAG result returns false with the Pareto set unchanged.
        /// </summary>
        public bool lancerAG()
        {
            int int_j, int_k;
            int[][][] sol = null;
            this.interf.numSousPb = 0;
            this.interf.nbSousPb = this.int_nbSousPb;
            
            if (this.clpareto.getNbSolutions() > 0)
            {
                sol = new int[this.clpareto.getNbSolutions()][][];
                for (int_j = 0; int_j < this.clpareto.getNbSolutions(); int_j++)
                {
                    // sol[s][m] holds the sequence of solution s on global machine m, looked up by
                    // machine code.
                    sol[int_j] = new int[this.clfjssp.machines.Length][];
                    for (int_k = 0; int_k < this.clfjssp.machines.Length; int_k++)
                    {
                        sol[int_j][int_k] = this.clpareto.toSequence(int_j, this.clfjssp.machines[int_k].code);
                    }
                }
            }
            this.clag = new cla_ag(this.interf, this.clfjssp);

            this.clfjssp.calculerFenetres();
            if (this.clag.initAG(sol) >= 0)
            {
                this.clag.lancerAG();
            }
            else
                return false;

            this.clpareto = this.clag.paretos;
            this.int_nbSousPb = 1;

            this.calculerIndicateurs();
            this.clag = null;
            this.bln_haseLaunched = true;
            return true;
        }

        /// <summary>
        /// Copies Cmax, Lmax, ETi and EUi of each Pareto solution into interf, resets the
        /// current-solution values and flags the display for refresh. nbSolutions is 0 while the
        /// arrays are rebuilt and set to the count at the end.
        /// </summary>
        private void calculerIndicateurs()
        {
            this.interf.nbSolutions = 0;
            int int_i;
            int int_j = this.clpareto.getNbSolutions();
            this.interf.Cmax = new double[int_j];
            this.interf.Lmax = new double[int_j];
            this.interf.ETi = new double[int_j];
            this.interf.EUi = new double[int_j];
            for (int_i = 0; int_i < int_j; int_i++)
            {
                this.interf.Cmax[int_i] = this.clpareto.getCmax(int_i);
                this.interf.Lmax[int_i] = this.clpareto.getLmax(int_i);
                this.interf.ETi[int_i] = this.clpareto.getETi(int_i);
                this.interf.EUi[int_i] = this.clpareto.getEUi(int_i);
            }
            this.interf.ts_CmaxSolutionCourante = 0;
            this.interf.ts_LmaxSolutionCourante = 0;
            this.interf.ts_ETiSolutionCourante = 0;
            this.interf.ts_EUiSolutionCourante = 0;

            this.interf.nbSolutions = int_j;
            this.interf.miseAjourGraphique = true;
        }

        /// <summary>
        /// Returns false on the first operation that fails its deadline test or starts before its
        /// release date priorite.
        /// </summary>
        private bool checkAssertionParetoSol(int solNum)
        {
            // Every sub-problem's operations of the solution are checked; with bloquee set, fin 42
            // against dateFixee 40 fails.
            for (int sousPb = 0; sousPb < this.int_nbSousPb; sousPb++)
            {
                cla_operation[] opsSouPb = this.clpareto.getListeOperations(solNum, sousPb);
                foreach(cla_operation clop in opsSouPb)
                {
                    if (clop.bloquee)
                    {
                        if (clop.fin > clop.dateFixee)
                        {
                            return false;
                        }
                    }
                    if (clop.lissageMin < clop.priorite)
                            return false;
                }
            }

            return true;
        }
        /// <summary>
        /// Adds the schedule built from the loaded machine sequences to the Pareto set as a forced
        /// solution, then removes every solution that fails checkAssertionParetoSol and refreshes
        /// the indicators; without finirChargement it does nothing. With one sub-problem or no
        /// genetic run, each arrFjssp snapshot is evaluated on a clone; after lancerAG with several
        /// sub-problems the snapshots are first merged into the global problem, whose clone is
        /// evaluated and added if its result is non-negative.
        /// </summary>
        public void finaliserOrdonnancement()
        {
            if (this.arrFjssp == null)
                return;
            int int_i, int_j, int_k, int_l, int_o;
            int test;
            cla_fjssp[] ord2op;
            if ((this.arrFjssp.Length == 1) || !this.bln_haseLaunched)
            {
                test = 1;
                ord2op = new cla_fjssp[this.int_nbSousPb];
                // Evaluation stops at the first negative result, so one failed sub-problem skips
                // the addition.
                for (int_j = 0; int_j < this.int_nbSousPb && test >= 0; int_j++)
                {
                    ord2op[int_j] = this.arrFjssp[int_j].clone();
                    test = ord2op[int_j].calculerResultat(false);
                }
                if (test >= 0)
                    this.clpareto.forceAjouterSolution(ord2op);
            }
            else
            {
                cla_machine clm, clm2;
                cla_fjssp clFjsspGlobal = this.clfjssp;
                for (int_j = 0; int_j < this.arrFjssp.Length; int_j++)
                {
                    this.arrFjssp[int_j].calculerResultat(false);
                    for (int_k = 0; int_k < this.arrFjssp[int_j].machines.Length; int_k++)
                    {
                        clm = this.arrFjssp[int_j].machines[int_k];
                        // Global machines and operations are matched by code and numeroGamme; each
                        // global machine's sequence is rebuilt from scratch, with previous and
                        // next links, in the snapshot machine's order.
                        for (int_l = 0; int_l < clFjsspGlobal.machines.Length && clFjsspGlobal.machines[int_l].code != clm.code; int_l++) ;
                        clm2 = clFjsspGlobal.machines[int_l];
                        clm2.nbOperations = 0;
                        cla_operation ordo2op_ = null;
                        int ordo2op_num = -1;
                        for (int_l = 0; int_l < clm.nbOperations; int_l++)
                        {
                            for (int_o = 0; int_o < clFjsspGlobal.operations.Length && clFjsspGlobal.operations[int_o].numeroGamme != clm.operations[int_l].numeroGamme; int_o++) ;
                            cla_operation cllo = clFjsspGlobal.operations[int_o];
                            cllo.machineAffectee = clm2;
                            cllo.indiceMachineAffectee = cllo.groupe;
                            cllo.opTransfertAval = ordo2op_;
                            cllo.indiceOpPrecedente = ordo2op_num;
                            cllo.opTransfertAmont = null;
                            cllo.indiceOpSuivante = -1;
                            if (ordo2op_ != null)
                            {
                                ordo2op_.opTransfertAmont = cllo;
                                ordo2op_.indiceOpSuivante = int_o;
                            }
                            clm2.ajouterOperation(this.clfjssp.operations[int_o]);
                            ordo2op_ = cllo;
                            ordo2op_num = int_o;
                        }
                    }
                }
                clFjsspGlobal = clFjsspGlobal.clone();
                test = clFjsspGlobal.calculerResultat(false);
                if (test >= 0)
                {
                    ord2op = new cla_fjssp[1];
                    ord2op[0] = clFjsspGlobal;
                    this.clpareto.forceAjouterSolution(ord2op);
                }
            }
            // After a removal the same index is checked again, since later solutions shift down by
            // one.
            for (int_i = 0; int_i < this.clpareto.getNbSolutions(); int_i++)
            {
                if (!this.checkAssertionParetoSol(int_i))
                {
                    this.clpareto.retirerSolution(int_i);
                    int_i--;
                }
            }
            this.calculerIndicateurs();
            this.interf.ordoTermine = true;
        }
        #endregion
    }
}
