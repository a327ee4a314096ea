/*
 * Keeps a set of non-dominated schedules over five criteria. A solution is a group of nbSousPb
 * cla_fjssp, one per subproblem, stored at the same index in every liste[j], with its criteria at
 * that index in criteres. updateListePareto computes a candidate's criteria, rejects it if any
 * stored solution dominates it, otherwise drops the stored ones it dominates and appends it.
 * forceAjouterSolution appends without testing and records the index in solutionForcee, which
 * every removal keeps pointing at the same solution. interf must be set before an update, because
 * dominance reads its active-criteria flags.
 */
using System.IO;
using System.Collections;

namespace obvalio.vsordo3
{
	/// <summary>
	/// Description résumée de cla_pareto.
	/// </summary>
	public class cla_pareto
	{
		/// <summary>
		/// Number of subproblems per solution; liste holds one ArrayList per subproblem.
		/// </summary>
		private int nbSousPb;
		private int nbCriteres;
		private ArrayList[] liste;
		private ArrayList criteres;		
		internal cla_interface interf;
		/// <summary>
		/// Index of the solution added by forceAjouterSolution, or -1 when there is none.
		/// </summary>
		internal int solutionForcee;

		public cla_pareto(int p_nbSousPb)
		{
			nbSousPb = p_nbSousPb;
			liste = new ArrayList[nbSousPb];
			for (int i=0; i<nbSousPb; i++)
			{
				liste[i] = new ArrayList();
			}
			criteres = new ArrayList();
			nbCriteres = 0;
			
			// force l'ajout d'une solution
			solutionForcee = -1;
		}
		
		private bool dominanceCmax(
			critereSolution p_critere1,
			critereSolution p_critere2)
		{
			// Only the first four criteria can be switched off through interf.critereActif.
			for (int i=0; i<4; i++)
			{
                if (interf.critereActif[i])
				{
					if (p_critere1.valeurs[i] > p_critere2.valeurs[i]) return false;
				}
			}
			// The fifth criterion, the sum of per-machine last finishes, is always compared.
			if (p_critere1.valeurs[4]>p_critere2.valeurs[4]) return false;

			// Ties count as dominance: equal vectors dominate each other, so a candidate identical
			// to a stored solution is rejected.
			return true;			
		}

		public bool updateListePareto(
			cla_fjssp[] p_fjssp)
		{
			// Cmax and Lmax are maxima over subproblems; they stay at int.MinValue if p_fjssp is
			// empty.
			int lMaxGlobal = int.MinValue;
			int cMaxGlobal = int.MinValue;
			int livraisonEnRetardGlobal = 0;
			int livraisonAvanceGlobal = 0;
			int cMaxJobGlobal = 0;
			int cMaxJobLocal;

			for (int i=0; i<p_fjssp.Length; i++)
			{
				cMaxGlobal = System.Math.Max(cMaxGlobal, p_fjssp[i].getCmax());
				lMaxGlobal = System.Math.Max(lMaxGlobal, p_fjssp[i].getLmax());
				livraisonEnRetardGlobal = livraisonEnRetardGlobal + p_fjssp[i].getETi();
				livraisonAvanceGlobal = livraisonAvanceGlobal + p_fjssp[i].getEUi();
				for (int j = 0; j < p_fjssp[i].machines.Length; j++)
				{					
					cMaxJobLocal = 0;
					// Scans the whole operations array, including empty slots past nbOperations,
					// skipping nulls; a machine with no operation adds 0.
					for (int k = 0; k < p_fjssp[i].machines[j].operations.Length; k++)
					{
						if (p_fjssp[i].machines[j].operations[k] != null &&
							cMaxJobLocal < p_fjssp[i].machines[j].operations[k].fin)
						{
							cMaxJobLocal = p_fjssp[i].machines[j].operations[k].fin;
						}
					}
					// Example: two machines whose latest finishes are 12 and 20 add 32.
					cMaxJobGlobal = cMaxJobGlobal + cMaxJobLocal;
				}
			}

			critereSolution critereCandidat = new critereSolution(5);
				critereCandidat.valeurs[0] = cMaxGlobal;
				critereCandidat.valeurs[1] = lMaxGlobal;
				critereCandidat.valeurs[2] = livraisonEnRetardGlobal;
				critereCandidat.valeurs[3] = livraisonAvanceGlobal;
				critereCandidat.valeurs[4] = cMaxJobGlobal;
				
			bool dominance = false;
			// Rejection: one stored solution that dominates the candidate is enough.
			for (int i=0; i<nbCriteres && !dominance; i++)
			{
				critereSolution pareto = (critereSolution)(criteres[i]);
				if (this.dominanceCmax(pareto, critereCandidat))
				{
					dominance = true;
				}
			}			

			if (!dominance)
			{
				for (int i=0; i<nbCriteres; i++)
				{
					critereSolution pareto = (critereSolution)(criteres[i]);					
					// The candidate dominates stored solution i: remove i from every list and from
					// criteres, then i-- so the entry shifted into slot i is also tested.
					if (this.dominanceCmax(critereCandidat, pareto))
					{						
						for (int j = 0; j < nbSousPb; j++)
						{
							liste[j].RemoveAt(i);
						}
						criteres.RemoveAt(i);
						// Keeps solutionForcee on the same solution: cleared if it was the one
						// removed, moved down by one if it sat after i.
						if (this.isForcer(i)) this.solutionForcee = -1;
						else if (this.solutionForcee > i) this.solutionForcee--;
						nbCriteres--;
						i--;
					}
				}
				criteres.Add(critereCandidat);
				for (int i=0; i<nbSousPb; i++)
				{
					liste[i].Add(p_fjssp[i]);
				}
				nbCriteres++;
			}
			// True when the candidate was added.
			return !dominance;
		}

		public bool updateListePareto(
			cla_fjssp p_fjssp)
		{
			if (nbSousPb != 1) 
				throw (new cla_ordoException(cla_ordoException.ERR_CRITIQUE_COHERENCE_ALGO));

			cla_fjssp [] fjssp = new cla_fjssp[1];
			// Stores a clone rather than the caller's object; the array overload keeps the given
			// references.
			fjssp[0]= p_fjssp.clone();
			return this.updateListePareto(fjssp);
		}

		public void forceAjouterSolution(
			cla_fjssp[] p_fjssp)
		{
			int lMaxGlobal = int.MinValue;
			int cMaxGlobal = int.MinValue;
			int livraisonEnRetardGlobal = 0;
			int livraisonAvanceGlobal = 0;
			int cMaxJobGlobal = 0, cMaxJobLocal;

			for (int i=0; i<p_fjssp.Length; i++)
			{
				cMaxGlobal = System.Math.Max(cMaxGlobal, p_fjssp[i].getCmax());
				lMaxGlobal = System.Math.Max(lMaxGlobal, p_fjssp[i].getLmax());
				livraisonEnRetardGlobal = livraisonEnRetardGlobal + p_fjssp[i].getETi();
				livraisonAvanceGlobal = livraisonAvanceGlobal + p_fjssp[i].getEUi();
				
				for (int j = 0; j < p_fjssp[i].machines.Length; j++)
				{									
					cMaxJobLocal = 0;
					for (int k = 0; k < p_fjssp[i].machines[j].operations.Length; k++)
					{
						if (p_fjssp[i].machines[j].operations[k] != null &&
							cMaxJobLocal < p_fjssp[i].machines[j].operations[k].fin)
						{
							cMaxJobLocal = p_fjssp[i].machines[j].operations[k].fin;
						}
					}
					cMaxJobGlobal = cMaxJobGlobal + cMaxJobLocal;
				}
			}

			critereSolution critereCandidat = new critereSolution(5);
				critereCandidat.valeurs[0] = cMaxGlobal;
				critereCandidat.valeurs[1] = lMaxGlobal;
				critereCandidat.valeurs[2] = livraisonEnRetardGlobal;
				critereCandidat.valeurs[3] = livraisonAvanceGlobal;
				critereCandidat.valeurs[4] = cMaxJobGlobal;

			// Same criteria as updateListePareto, but added with no dominance test and no removal.
			// A previously forced solution stays in the lists but loses its mark.
			criteres.Add(critereCandidat);
			int idx = -1;
			for (int i=0; i<nbSousPb; i++)
			{
				idx = liste[i].Add(p_fjssp[i]);
			}
			// idx is the position from the last list's Add, equal to the new solution's index
			// while the lists stay aligned; with nbSousPb 0 it stays -1.
			this.solutionForcee = idx;
			nbCriteres++;			
		}

		public bool isForcer(int p_numSolution)
		{
			if (p_numSolution == this.solutionForcee) return true;
			else return false;
		}

		public int getNbSolutions()
		{
			return (nbCriteres);
		}

		public int getCmax(int p_numSolution)
		{
			// An index at or past nbCriteres gives 0; a negative index makes ArrayList throw.
			if (p_numSolution < nbCriteres)
			{
				return ((critereSolution)criteres[p_numSolution]).valeurs[0];
			} 
			else return 0;
		}

		public int getLmax(int p_numSolution)
		{			
			if (p_numSolution < nbCriteres)
			{
				return ((critereSolution)criteres[p_numSolution]).valeurs[1];
			} 
			else return 0;
		}

		public int getETi(int p_numSolution)
		{			
			if (p_numSolution < nbCriteres)
			{
				return ((critereSolution)criteres[p_numSolution]).valeurs[2];
			} 
			else return 0;
		}

		public int getEUi(int p_numSolution)
		{
			if (p_numSolution < nbCriteres)
			{
				return ((critereSolution)criteres[p_numSolution]).valeurs[3];
			} 
			else return 0;
		}

		public int getSomCMax(int p_numSolution)
		{
			if (p_numSolution < nbCriteres)
			{
				return ((critereSolution)criteres[p_numSolution]).valeurs[4];
			} 
			else return 0;
		}

		public cla_operation[] getListeOperations(
			int p_numSolution, 
			int p_sousPb)
		{
			// No range check here: a bad index throws from ArrayList.
			return ((cla_fjssp)(liste[p_sousPb][p_numSolution])).operations;
		}

		public cla_fjssp getFjssp(
			int p_numSolution, 
			int p_sousPb)
		{			
			return ((cla_fjssp)(liste[p_sousPb][p_numSolution]));
		}

		public int[] toSequence(
			int p_numSolution, 
			string p_nomMachine)
		{
			int[] resultat = null; 
			int j, k;
			bool fin = true;
			cla_machine machine = null;
			cla_fjssp currentFjssp;

			j=0;
			while (j < liste.Length && fin)
			{
				currentFjssp = ((cla_fjssp)(liste[j][p_numSolution]));
				k=0;
				// Subproblems are searched in order and the first machine with a matching code
				// wins; if subproblems 0 and 1 both have it, subproblem 0's is used.
				while (k < currentFjssp.machines.Length && currentFjssp.machines[k].code != p_nomMachine)
					k++;
				if (k < currentFjssp.machines.Length)
				{
					machine = currentFjssp.machines[k];
					fin = false;
				}
				j++;
			}

			if (!fin) // ie machine trouvee
			{
				// Operation numero values in sequence order; null if no subproblem has the
				// machine, an empty array if it has no operations.
				resultat = new int[machine.nbOperations];
				for (j = 0; j < machine.nbOperations; j++)
				{
					resultat[j] = machine.operations[j].numero;
				}
			}

			return resultat;
		}

		public void retirerSolution(
			int p_numSolution)
		{
			for (int i = 0; i < nbSousPb; i++)
			{
				liste[i].RemoveAt(p_numSolution);
			}
			criteres.RemoveAt(p_numSolution);
			// Same adjustment of solutionForcee as in updateListePareto.
			if (this.isForcer(p_numSolution))
			{
				this.solutionForcee = -1;
			}
			else if (this.solutionForcee != -1 && 
				this.solutionForcee > p_numSolution)
			{
				this.solutionForcee = this.solutionForcee - 1;
			}			
			nbCriteres--;
		}

		public void printDebug()
		{
			int i;
			// Writes one line per solution: its index, then Cmax, Lmax, ETi and EUi; the fifth
			// criterion is not written.
			StreamWriter SW=new StreamWriter(h.jc(6453));
			for (i=0;i<this.getNbSolutions();i++)
			{
				SW.WriteLine(i.ToString()+h.jc(6484)+this.getCmax(i).ToString()+h.jc(6484)+this.getLmax(i).ToString()+h.jc(6484)+this.getETi(i).ToString()+h.jc(6484)+this.getEUi(i).ToString());
			}
			SW.Close();
		}

		/// <summary>
		/// classe interne contenant les 5 criteres 
		/// </summary>
		private class critereSolution 
		{
			/// <summary>
			/// Order set by updateListePareto: 0 Cmax, 1 Lmax, 2 summed ETi, 3 summed EUi, 4 sum of
			/// per-machine latest finishes.
			/// </summary>
			public int[] valeurs;

			public critereSolution(int p_nbCriteres)
			{
				valeurs = new int[p_nbCriteres];
			}
		}		
	}
}
