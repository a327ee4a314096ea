namespace obvalio.vsordo3
{
	/// <summary>
	/// Description résumée de cla_machine.
	/// </summary>
	public class cla_machine
	{
		internal int indice;
		internal string code;
		internal cla_fenetre[] fenetres;
		internal string[][] msd;
		internal int[][][] coutsReglage;
		internal int[] coutsChangement;
		internal int[] opLiees;
		internal int etat;
		internal int capacite;
		internal int position;
		internal cla_operation[] sequenceInitiale;
		internal int numOpLiee;
		internal cla_operation[] operations;
		internal int[] valeursMsd;
		internal int charge;
		internal int nbOperations;

		/// <summary>
		/// Constructeur.
		/// </summary>
		public cla_machine()
		{
			this.msd = new string[20][];			
			this.coutsReglage = new int[20][][];
			this.coutsChangement = new int[20];
			this.opLiees = new int[20];
			this.valeursMsd = new int[20];	
			for (int i=0; i<20; i++)
			{
				this.opLiees[i] = -1;
				this.coutsReglage[i] = null;
				this.coutsChangement[i]=0;
			}						 
			this.etat=0;
			this.capacite = 0;
			this.nbOperations = 0;
			this.position = -1;
		}

		public cla_machine clone()
		{
			cla_machine co;
			co = new cla_machine();			
			co.charge = this.charge;
			co.etat = this.etat;									
			co.numOpLiee = this.numOpLiee; // numero d'operation liee			
			co.fenetres = this.fenetres; // pointeur sur les fenetres
			co.opLiees = this.opLiees;// pointeur sur les op liee				
			co.indice = this.indice;// indice machine			
			co.code = this.code; // code machine			
			co.msd = this.msd;//msd sur mac			
			co.capacite = this.capacite;
			co.operations = new cla_operation[this.capacite];			
			co.coutsReglage = this.coutsReglage;			
			co.coutsChangement = this.coutsChangement;							
			co.position = this.position;					
			co.nbOperations = this.nbOperations;

			return (co);
		}


		/*** DYNAMICS USE ***/
		/// <summary>
		/// Retourne le nombre d'opérations traitées sur la machine
		/// </summary>
		/// <returns>Nombre d'oep</returns>
		public int getNbOperations()
		{
			return (this.nbOperations);
		}

		/*** STATICS ***/		
		/// <summary>
		/// Méthode interne permettant d'ajouter une fenêtre mais d'obligation
		/// </summary>
		/// <param name="p_fenetre">Fenêtre</param>
		/// <returns>Numéro de la fenêtre</returns>
		internal int ajouterFenetre(cla_fenetre p_fenetre)
		{
			cla_fenetre[] tmpCfenetre;
			int tmp;

			if (this.fenetres == null)
			{
				this.fenetres=new cla_fenetre[1];
				this.fenetres[0]=p_fenetre;
			}
			else
			{ // redim
				tmpCfenetre = new cla_fenetre[this.fenetres.Length + 1];
				for (tmp = 0; tmp < this.fenetres.Length; tmp++)
					tmpCfenetre[tmp] = this.fenetres[tmp];
				this.fenetres=tmpCfenetre;
				this.fenetres[this.fenetres.Length - 1]=p_fenetre;
			}			
			return (this.fenetres.Length - 1);
		}
		
		/// <summary>
		/// retourne couts de reglage entre 2 series
		/// </summary>
		internal int coutReglage(
			int[] p_serie1, 
			int[] p_serie2)
		{
			int indice;
			int resultat = 0;
			for (indice = 0; indice < 20; indice++)
			{
				if ( (this.msd[indice] != null))
				{					
					if ( (p_serie1[indice] != -1)&&(p_serie2[indice] != -1))
					{
						if (this.coutsReglage[indice] != null)
						{							
							resultat = resultat + this.coutsReglage[indice][p_serie1[indice]][p_serie2[indice]];
							if (p_serie1[indice] != p_serie2[indice])
							{
								resultat = resultat + this.coutsChangement[indice];
							}					
						}						
					}
					else if (((p_serie1[indice] == -1)&&(p_serie2[indice] != -1))||((p_serie1[indice] != -1)&&(p_serie2[indice] == -1)))
					{
                        resultat = resultat + this.coutsChangement[indice];
					}
				}				
			}
			return resultat;
		}


		/// <summary>
		/// retourne l'instant de terminaison au plus tot d'une operation dans les trous de la gantt machine
		/// </summary>
		internal int finAuPlusTot(
			int p_tard,
			int p_duree)
		{		
			if ((this.fenetres == null)||(this.fenetres.Length == 0))
			{
				return (p_tard + p_duree);
			}		
			else
			{			
				int ctmp;
				cla_fenetre tmp_cfenetre;

				ctmp = p_tard + p_duree;

				// recherche du bon indice par dicho
				bool fin = true;
				// i designe le prochain candidat potentiel
				int i;
				int nbfenetre = this.fenetres.Length;
				int indinf = 0;
				int indsup = this.fenetres.Length - 1;
				while (fin)
				{
					i = (indinf + indsup)/2;
					if ((i >= 0)&&(i < this.fenetres.Length))
					{
						tmp_cfenetre = this.fenetres[i];
						if (tmp_cfenetre.plancher <= p_tard)
						{
							indinf = i + 1;
						}
						else
						{
							nbfenetre = i;
							indsup = i - 1;
						}
					
						fin = (indinf <= indsup);
					}
					else 
					{
						fin = false;
					}
				}

				// i designe la premiere fenetre ou l'operation peut commencer
				if (nbfenetre < this.fenetres.Length)
				{
					tmp_cfenetre = this.fenetres[nbfenetre];
					if ((tmp_cfenetre.nbMachi <= p_tard)&&(tmp_cfenetre.plancher > p_tard))
					{
						p_tard = tmp_cfenetre.plancher;
						nbfenetre++;
					}
				}

				ctmp = p_tard + p_duree;
				while ((nbfenetre < this.fenetres.Length)&&(ctmp > this.fenetres[nbfenetre].nbMachi))
				{
					tmp_cfenetre = this.fenetres[nbfenetre];
					ctmp = ctmp + tmp_cfenetre.plancher - tmp_cfenetre.nbMachi;
					nbfenetre++;
				}

				return (ctmp);
			}
		}
		
		/// <summary>
		/// retourne l'inst. de terminaison au plus tard dans les trous de la gantt machine
		/// </summary>
		internal int finAuPlusTard(int p_tard)
		{		
			int ctmp;

			ctmp = p_tard;
			
			if (this.fenetres != null)
			{
				if (this.fenetres.Length != 0)
				{
					//recherche du bon indice par dicho
					//______________________________
					bool fin = true;
					//i designe la fenetre courante
					int i;
					//nbfenetre designe l'indice de la dern fenetre en avance math sur la date p_tard
					int nbfenetre = this.fenetres.Length;
					//indinf : borne inf
					//indsup : borne sup
					int indinf = 0;
					int indsup = this.fenetres.Length - 1;
					while (fin)
					{
						i = (indinf + indsup)/2;
						if ((i >= 0)&&(i < this.fenetres.Length))
						{
							cla_fenetre tmp_fenetre = this.fenetres[i];
						
							if (tmp_fenetre.plancher <= p_tard)
							{
								indinf = i + 1;
							}
							else
							{
								nbfenetre = i;
								indsup = i - 1;
							}
						
							fin = (indinf <= indsup);
						}
						else fin = false;
					}
					//_______________________________

					if (nbfenetre < this.fenetres.Length)
					{
						cla_fenetre tmp_fenetre = this.fenetres[nbfenetre];
						if ((tmp_fenetre.nbMachi <= p_tard)&&(tmp_fenetre.plancher > p_tard))
						{
							ctmp = tmp_fenetre.plancher;
						}
					}
				}
			}
			
			return (ctmp);
		}
		
		/// <summary>
		/// renvoie l'instant au plus tot ou il y a une indisponibilite. 
		/// cet instant est 'p_tard' si p_tard n'a pas un instant de début d'indispo, et le debut 
		/// de l'indispo sinon. 
		/// ce methode est utilisée pour determiner le temps disponible apres l'instant 'p_tard' si l'on veut calculer 
		/// la terminaison d'une operation au plus tot. 
		/// </summary>
		internal int debutAuPlusTard(
			int p_tard, 
			int p_duree)
		{
			int ctmp;
			int passe;

			passe = p_tard;
			ctmp = passe - p_duree;

			if (this.fenetres != null)
			{
				if (this.fenetres.Length != 0)
				{
					//recherche du bon indice par dicho
					//_______________________________
					bool fin = true;
					//i designe la fenetre courante
					int i;
					//nbfenetre designe l'indice de la dern fenetre en avance math sur la date p_tard
					int nbfenetre = -1;
					//indinf : borne inf
					//indsup : borne sup
					int indinf = 0;
					int indsup = this.fenetres.Length - 1;
					while (fin)
					{
						i = (indinf + indsup)/2;
						if ((i >= 0)&&(i < this.fenetres.Length))
						{
							cla_fenetre tmp_fenetre = this.fenetres[i];
						
							if (tmp_fenetre.nbMachi >= passe)
							{
								indsup = i - 1;
							}
							else
							{
								nbfenetre = i;
								indinf = i + 1;
							}
						
							fin = (indinf <= indsup);
						}
						else fin = false;
					}
					//_______________________________
				
					// i designe la premiere fenetre ou l'operation peut commencer
					if (nbfenetre >= 0)
					{
						cla_fenetre tmp_fenetre = this.fenetres[nbfenetre];
						if ((tmp_fenetre.nbMachi < passe)&&(tmp_fenetre.plancher >=passe))
						{						
							passe = tmp_fenetre.plancher;
							nbfenetre--;
						}
					}

					ctmp = passe - p_duree;
					while ((nbfenetre >= 0)&&(ctmp < this.fenetres[nbfenetre].plancher))
					{						
						cla_fenetre tmp_fenetre = this.fenetres[nbfenetre];
						ctmp = ctmp - (tmp_fenetre.plancher - tmp_fenetre.nbMachi);
						nbfenetre--;
					}
				}			
			}
			return (ctmp);
		}
		
		/// <summary>
		/// retourne la date correspondant a "le debut le plus tot dans les trous"
		/// c'est plus ou moins la transposee de RemplirTrou0
		/// si la date initiale appartient a une indispo, on retourne la fin de l'indispo
		/// sinon on retourne la date donnee
		/// le "-debut" represente la date de GanttMac au plus tard.
		/// </summary>
		internal int debutDansTrous(int p_tard)
		{
			int ctmp;
			int indmin, indmax, indref;

			ctmp = p_tard;
			
			if (this.fenetres != null)
			{
				if (this.fenetres.Length != 0)
				{
					//recherche du bon indice par dicho
					//_______________________________
					int fin = 1;
					indref = -1;
					indmin = 0;
					indmax = this.fenetres.Length - 1;
					while (fin == 1)
					{
						int milieu = (indmin + indmax)/2;
						if ((milieu >= 0)&&(milieu < this.fenetres.Length))
						{
							cla_fenetre tmp_fenetre = this.fenetres[milieu];
						
							if (tmp_fenetre.nbMachi >= p_tard)
							{
								indmax = milieu - 1;
							}
							else
							{
								indref = milieu;
								indmin = milieu + 1;
							}
						
							fin = (indmin <= indmax) ? 1 : 0;
						}
						else fin = 0;
					}
					//_______________________________
				

					if (indref >= 0)
					{
						cla_fenetre tmp_fenetre = this.fenetres[indref];
						if ((tmp_fenetre.nbMachi < p_tard)&&(tmp_fenetre.plancher >= p_tard))
						{						
							ctmp = tmp_fenetre.nbMachi;
						}
					}
				}			
			}

			return (ctmp);
		}
		
		/// <summary>
		/// ajoute l'op p_c_op a la fin de la seq de la machine
		/// </summary>
		internal int ajouterOperation(cla_operation p_c_op)
		{	
			this.operations[this.nbOperations] = p_c_op;
			this.nbOperations++;
			return this.nbOperations - 1;
		}
		
		/// <summary>
		/// insere l'operation 'p_c_op' a l'emplacement 'p_pos'
		/// </summary>
		internal int insererOperation(
			cla_operation p_c_op, 
			int p_pos)
		{
			if (p_pos >this.nbOperations)
			{
				return this.ajouterOperation(p_c_op);
			}
			else
			{
				for (int ind = this.nbOperations; ind > p_pos; ind--)
				{
					this.operations[ind] = this.operations[ind - 1];
				}					
				this.operations[p_pos] = p_c_op;
				this.nbOperations++;
				return p_pos;
			}
		}

		/// <summary>
		/// insere l'opeartion 'p_c_op' juste avant l'operation 'p_op'
		/// </summary>
		internal int insererAvant(
			cla_operation p_c_op, 
			cla_operation p_op)
		{	
			int ind = this.nbOperations;
			while ((ind > 0)&&(this.operations[ind-1] != p_op))
			{
				this.operations[ind] = this.operations[ind-1];
				ind--;
			}
			if (ind == 0)
			{
				throw new cla_ordoException(cla_ordoException.ERR_OPERATION_INCONNUE);
			}
			this.operations[ind] = p_c_op;
			this.nbOperations++;
			return ind;
		}

		/// <summary>
		/// retire l'operation indicee 'p_num'
		/// </summary>
		internal cla_operation retirerOperationIndice(int p_num)
		{	
			int tmp;

			cla_operation co = null;
			if (p_num < this.nbOperations)
			{
				co = this.operations[p_num];
				for (tmp = p_num; tmp < this.nbOperations - 1; tmp++)
				{
					this.operations[tmp] = this.operations[tmp + 1];
				}
				this.nbOperations--;
			}
			return (co);
		}

		/// <summary>
		/// retire l'operation p_c_op
		/// </summary>
		internal int retirerOperation(cla_operation p_c_op)
		{	
			int tmp;
			int resultat = -1;

			if (this.operations != null)
			{
				tmp = 0;
				while ((tmp < this.nbOperations)&&(this.operations[tmp] != p_c_op))
				{
					tmp++;
				}
				if (tmp == this.nbOperations)
				{
					throw new cla_ordoException(cla_ordoException.ERR_OPERATION_INCONNUE);										
				}
				else
				{	
					resultat = tmp;
					tmp++;
					while (tmp < this.nbOperations)
					{
						this.operations[tmp-1] = this.operations[tmp];
						tmp++;
					}
					this.nbOperations--;
				}
			}	
			return (resultat);
		}
	}	
}
