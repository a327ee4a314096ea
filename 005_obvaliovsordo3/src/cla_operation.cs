/*
 * Holds one operation of a scheduling problem: its job, its candidate machines with durations, the
 * machine it is assigned to, its timing fields and its links to other operations. Predecessor and
 * successor links are each kept as three parallel arrays (operation, an int value, a type), which
 * ajouterPredecesseur and ajouterSuccesseur grow one slot at a time. clone copies the scalar
 * fields and shares most arrays with the source. It re-points machine references into the machine
 * table of the cla_fjssp it is given, and it allocates the link arrays without filling them.
 */
namespace obvalio.vsordo3
{
	/// <summary>
	/// Description résumée de cla_operation.
	/// </summary>
	public class cla_operation
	{
		internal int numero;
		internal int numeroJob;
		internal int numeroGamme;
		internal int[] durees;
		internal double poids;
		internal int priorite;
		internal int duree;
		internal bool fixee;
		internal int dateFixee;
		internal bool bloquee;
		internal int rang;
		internal cla_job job;
		/// <summary>
		/// Parallel to machines: entry tmp gives the position of machines[tmp] in a cla_fjssp
		/// machine table, which is how clone looks the machines up again.
		/// </summary>
		internal int[] indicesMachines;
		internal cla_machine[] machines;
		internal string[] codesMachines;
		internal int groupe;
		/// <summary>
		/// sdSuccesseurs, successeurs and typesSuccesseurs share one index per link and are grown
		/// together by ajouterSuccesseur; the predecessor trio below follows the same rule.
		/// </summary>
		internal int[] sdSuccesseurs;
		internal cla_operation[] successeurs;
		internal int[] typesSuccesseurs;
		internal int[] sdPredecesseurs;
		internal cla_operation[] predecesseurs;
		internal int[] typesPredecesseurs;
		internal string[] composants;
		internal int[] valeursComposants;
		internal int dureeAffectee;
		internal int indiceOpSuivante;
		internal cla_operation opTransfertAmont;
		internal int indiceOpPrecedente;
		internal cla_operation opTransfertAval;
		internal int indiceMachineAffectee;
		internal cla_machine machineAffectee;
		internal int marque;
		internal int lissageMin;
		internal int lissageMax;
		internal int debutPlusTot;
		internal int finPlusTot;
		internal bool debutFixe;
		internal int dateLivraison;
		internal bool finFixe;
		internal int fin;
		internal int debut;
		internal int avance;
		internal int retard;
		internal int marqueTemp;

		/// <summary>
		/// Constructeur.
		/// </summary>
		public cla_operation()
		{
			// -1 marks numbers, rank and index links as not yet set; link arrays start null, so
			// the getNb methods report zero links.
			this.numero=-1;
			this.numeroJob=-1;
			this.numeroGamme=-1;
			this.durees=null;			
			this.rang=-1;
			this.job=null;
			this.indicesMachines=null;
			this.machines=null;			

			// prec + contr					
			this.sdSuccesseurs=null;
			this.successeurs=null;
			this.sdPredecesseurs=null;
			this.predecesseurs=null;			

			// dureeAffectee + indiceOpSuivante
			this.dureeAffectee=-1;
			this.indiceOpSuivante=-1;

			// transfer
			this.opTransfertAmont = null;
			this.indiceOpPrecedente = -1;
			this.opTransfertAval = null;
			this.indiceMachineAffectee = -1;
			this.machineAffectee = null;

			//lissage cmax
			this.lissageMin = -1;
			// lissageMin and lissageMax start at the extremes -1 and int.MaxValue.
			this.lissageMax = int.MaxValue;
			
			//fmea
			this.debutPlusTot = -1;
			this.finPlusTot = -1;
			this.fin = -1;
			this.debut = -1;

			//components machines
			this.composants = new string[20];
			this.valeursComposants = new int[20];
		}

		/// <summary>
		/// Clone de opérations
		/// </summary>
		/// <returns>Opération dupliquée</returns>
		public cla_operation clone(cla_fjssp p_fjssp)
		{
			int tmp;
			cla_operation co;
			co = new cla_operation();			

			co.fin = this.fin;
			co.duree = this.duree;
			co.dateFixee = this.dateFixee;			
			co.finPlusTot = this.finPlusTot;
			co.dateLivraison = this.dateLivraison;			
			// These arrays (link types, composants, valeursComposants, indicesMachines,
			// codesMachines, sd values and, below, durees) are assigned by reference, so the clone
			// and the source see each other's element changes.
			co.typesPredecesseurs = this.typesPredecesseurs;
			co.typesSuccesseurs = this.typesSuccesseurs;
			co.composants = this.composants;
			co.valeursComposants = this.valeursComposants;
			co.numeroGamme = this.numeroGamme;			
			co.rang = this.rang;
			co.indicesMachines = this.indicesMachines;
			co.codesMachines = this.codesMachines;
			co.indiceMachineAffectee = this.indiceMachineAffectee;
			co.indiceOpPrecedente = this.indiceOpPrecedente;
			co.indiceOpSuivante = this.indiceOpSuivante;
			co.numero = this.numero;
			co.numeroJob = this.numeroJob;
			co.sdPredecesseurs = this.sdPredecesseurs;
			co.sdSuccesseurs = this.sdSuccesseurs;
			co.groupe = this.groupe;

			// machines is rebuilt, not shared: each entry is looked up in p_fjssp.machines through
			// indicesMachines, so the clone points at the target problem's machines. This needs
			// machines non-null and p_fjssp.machines already populated.
			co.machines = new cla_machine[this.machines.Length];
			for (tmp = 0; tmp < this.machines.Length; tmp++)
			{
				co.machines[tmp] = p_fjssp.machines[co.indicesMachines[tmp]];
				// indiceMachineAffectee is a position in this operation's own machine list: with
				// indicesMachines {4,7} and indiceMachineAffectee 1, machineAffectee becomes
				// p_fjssp.machines[7]. A value of -1 leaves it null.
				if (tmp == co.indiceMachineAffectee)
				{
					co.machineAffectee = co.machines[tmp];
				}
			}
			
			co.poids = this.poids;
			co.durees = this.durees;			
			co.dureeAffectee = this.dureeAffectee;
			
			// Only the size is carried over: the new array holds nulls, while sdPredecesseurs and
			// typesPredecesseurs keep the source's values.
			co.predecesseurs = new cla_operation[this.getNbPredecesseur()]; //clone prec						
			
			co.debut = this.debut;

			co.priorite = this.priorite;
			co.lissageMin = this.lissageMin;
			co.lissageMax = this.lissageMax;
			
			co.avance = this.avance;
			co.retard = this.retard;

			// Same as predecessors: sized like the source, entries left null.
			co.successeurs = new cla_operation[this.getNbSuccesseur()]; //clone contrainte

			
			co.fixee = this.fixee;
			co.bloquee = this.bloquee;
			co.debutFixe = this.debutFixe;
			co.finFixe = this.finFixe;			
			co.debutPlusTot = this.debutPlusTot;

			return (co);
		}

		/*** DYNAMICS USE ***/

		/// <summary>
		/// Retourne le nombre de prédécesseurs
		/// </summary>
		/// <returns>Nombre de prédécesseurs</returns>
		public int getNbPredecesseur()
		{
			// A null array means no links yet and counts as 0, which lets clone handle operations
			// with no predecessors.
			if (this.predecesseurs != null)
				return this.predecesseurs.Length;
			else
				return (0);
		}

		/// <summary>
		/// Retourne le nombre de successeurs
		/// </summary>
		/// <returns>Nombre de successeurs</returns>
		public int getNbSuccesseur()
		{
			if (this.successeurs != null)
				return this.successeurs.Length;
			else
				return (0);
		}
		
		/*** STATICS ***/
		internal int ajouterSuccesseur(
			int p_sd, 
			cla_operation p_co_succ, 
			int p_type_cont)
		{
			//METHODE PERMETTANT AJOUTER UNE contrainte POUR CETTE OPERATION
			if (this.successeurs == null)
			{
				// First link: all three arrays are created with one slot each.
				this.successeurs = new cla_operation[1];
				this.sdSuccesseurs = new int[1];
				this.typesSuccesseurs = new int[1];

				this.successeurs[0] = p_co_succ;
				this.sdSuccesseurs[0] = p_sd;
				this.typesSuccesseurs[0] = p_type_cont;
			}
			else
			{ // redim			
				int indice;
				
				// Growth copies into arrays one slot longer, so adding n links costs O(n²) copies
				// in total; the new link then takes the last slot.
				cla_operation[] tmpCco = new cla_operation[this.successeurs.Length + 1];
				int[] tmpItam = new int[this.sdSuccesseurs.Length + 1];
				int[] tmpIito = new int[this.sdSuccesseurs.Length + 1];
				for (indice = 0; indice < this.successeurs.Length; indice++)
				{
					tmpCco[indice] = this.successeurs[indice];
					tmpItam[indice] = this.sdSuccesseurs[indice];
					tmpIito[indice] = this.typesSuccesseurs[indice];
				}
				
				this.successeurs = tmpCco;
				this.sdSuccesseurs = tmpItam;
				this.typesSuccesseurs = tmpIito;
				
				this.successeurs[this.successeurs.Length-1] = p_co_succ;
				this.sdSuccesseurs[this.sdSuccesseurs.Length-1] = p_sd;
				this.typesSuccesseurs[this.sdSuccesseurs.Length-1] = p_type_cont;
			}
			// Returns the new link's index, e.g. 2 when two successors already existed.
			return(this.successeurs.Length-1);
		}
		
		internal int ajouterPredecesseur(
			int p_sd, 
			cla_operation p_co_pred, 
			int p_type_cont)
		{
			//METHODE PERMATTANT AJOUTER UNE PREDECESSEUR POUR CETTE OPERATION
			if (this.predecesseurs==null)
			{
				this.predecesseurs=new cla_operation[1];
				this.sdPredecesseurs=new int[1];
				this.typesPredecesseurs=new int[1];

				this.predecesseurs[0]=p_co_pred;
				this.sdPredecesseurs[0]=p_sd;
				this.typesPredecesseurs[0]=p_type_cont;
			}
			else
			{ // redim

				int indice;
				
				// Same growth by copy as for successors, keeping the three predecessor arrays the
				// same length.
				cla_operation[] tmpCco = new cla_operation[this.predecesseurs.Length + 1];
				int[] tmpItam=new int[this.sdPredecesseurs.Length + 1];
				int[] tmpIito=new int[this.sdPredecesseurs.Length + 1];
				for (indice = 0; indice < this.predecesseurs.Length; indice++)
				{
					tmpCco[indice] = this.predecesseurs[indice];
					tmpItam[indice] = this.sdPredecesseurs[indice];
					tmpIito[indice] = this.typesPredecesseurs[indice];
				}
				
				this.predecesseurs=tmpCco;
				this.sdPredecesseurs=tmpItam;
				this.typesPredecesseurs=tmpIito;

				this.predecesseurs[this.predecesseurs.Length-1]=p_co_pred;
				this.sdPredecesseurs[this.sdPredecesseurs.Length-1]=p_sd;
				this.typesPredecesseurs[this.sdPredecesseurs.Length-1]=p_type_cont;
			}
			return(this.predecesseurs.Length-1);
		}
	}	
}
