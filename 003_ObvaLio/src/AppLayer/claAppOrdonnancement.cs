using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using CalreVo.Kernel;
using obvalio.vsordo3;

namespace ObvaLio.AppLayer
{

	/// <summary>
	/// Builds a flexible job-shop model from the planning DataSet, runs the searches, ranks the
	/// Pareto solutions and writes the chosen one back to the tasks.
	/// </summary>
	public class claAppOrdonnancement
	{
		private CalreVo.Kernel.ClaLocalisation _oLocal;
		private claBag _oBag;
		private ClaAppPlanning _oPlanning;
		private obvalio.vsordo3.cla_workshopFlexible _workShopFlexible;

		private System.DateTime _DateRef;
		private System.DateTime _DateFinRef;

		/// <summary>
		/// Planned setup duration of each loaded task, keyed by the boxed long task id. Used to
		/// restore the setup when a task returns to its default machine.
		/// </summary>
		private System.Collections.Hashtable _reglagesOrigine;

		private string _strLastError;

		public claAppOrdonnancement(claBag p_bag, ref ClaAppPlanning p_planning)
		{
			_oBag = p_bag;
			_oLocal = _oBag.Local;
			_oPlanning = p_planning;
			_workShopFlexible = null;

			_reglagesOrigine=new Hashtable();
		}


		~claAppOrdonnancement()
		{
		}

		public string Last_Error
		{
			get { return _strLastError; }
		}

		#region Methodes privées
		/// <summary>
		/// One candidate machine for an operation, with the duration the operation takes on it.
		/// </summary>
		private class claMachineCompatible
		{
			public string codRessource;
			public int duree;
			public claMachineCompatible()
			{
				codRessource="";
				duree=0;
			}
		}

		private claMachineCompatible[] getMachinesCompatible(int p_idTache)
		{
			dsTache1.TACHERow row=_oPlanning.dsTache.TACHE.FindByID_TACHE(p_idTache);
			// reprend les données de la tache
			if (row==null)
			{
				throw new CalreVo.Kernel.claException(_oLocal.GetText(Asy.Id_Res,"_#0028","Opération inconnue",new String[]{}),"claAppOrdonnancement.getMachinesCompatible");
			}
			return getMachinesCompatible(row);

		}

		/// <summary>
		/// Rules: a task with progress keeps its machine, and a to-plan task goes to the machine's
		/// " [*]" twin. A locked task, one without an activity, or any task when flexibility is off
		/// keeps its current machine. Otherwise the machines of the same activity family are
		/// returned. Reads _workShopFlexible.interf, so the model must exist first.
		/// </summary>
		private claMachineCompatible[] getMachinesCompatible(dsTache1.TACHERow p_rowTache)
		{

			claMachineCompatible[] _tabCompat;
			dsActiviteRessource0.ACTIVITE_RESSOURCERow rowAct;
			dsRessource0.RESSOURCERow rowRess;
			dsRessource0.RESSOURCERow rowRess2;
			int DureePassage;
			int DureeReglage;
			int duree;
			string szWhere;

			string codActivite=p_rowTache.COD_ACTIVITE;
			if (p_rowTache.DEGRE_AVANCEMENT>0)
			{
				_tabCompat=new claMachineCompatible[1];
				_tabCompat[0]=new claMachineCompatible();
				_tabCompat[0].codRessource=p_rowTache.COD_RESSOURCE;
				_tabCompat[0].duree=p_rowTache.DUREE_TACHE_PLANIFIEE;
			}
			else if (f_est_APlanifier(p_rowTache))
			{
				_tabCompat=new claMachineCompatible[1];
				_tabCompat[0]=new claMachineCompatible();
				// This suffix must match the virtual machine name added in
				// fa_OrdoFlexibleChargerMachines.
				_tabCompat[0].codRessource=p_rowTache.COD_RESSOURCE+" [*]";
				_tabCompat[0].duree=p_rowTache.DUREE_TACHE_PLANIFIEE;
			}
			else if(( !_workShopFlexible.interf.activerFlexible) ||
				p_rowTache.FLAG_TACHE_VERROUILLEE ||
				codActivite.Trim().Length==0)
			{
				// pas de flexibilité, pas d'activité, ou tache verrouillée
				_tabCompat=new claMachineCompatible[1];
				_tabCompat[0]=new claMachineCompatible();
				_tabCompat[0].codRessource=p_rowTache.COD_RESSOURCE;
				_tabCompat[0].duree=p_rowTache.DUREE_TACHE_PLANIFIEE;

			}
			else
			{
				// on récupère l'activité locale de la machine actuelle si elle existe
				rowAct=_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.FindByCOD_ACTIVITECOD_RESSOURCE(codActivite, p_rowTache.COD_RESSOURCE);

				// 0 when the current machine has no row for this activity; the filter below then
				// looks for family 0.
				int actRess;
				if (rowAct!=null)
				{
					actRess=rowAct.ID_ACTIVITE_FAMILLE_RESSOURCE;
				}
				else
				{
					actRess=0;
				}

				szWhere=_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.ID_ACTIVITE_FAMILLE_RESSOURCEColumn.ColumnName+" = "+SqlTools.PrepareString(actRess.ToString(),true);
				szWhere=szWhere+" AND "+_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_ACTIVITEColumn.ColumnName+" = "+SqlTools.PrepareString(codActivite,true);
				// on récupère les machines de la même famille
				dsActiviteRessource0.ACTIVITE_RESSOURCERow[] _tabRow=(dsActiviteRessource0.ACTIVITE_RESSOURCERow[])
					_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(szWhere, "", DataViewRowState.CurrentRows);
				// on récupère les délais pour chaque machine
				_tabCompat=new claMachineCompatible[_tabRow.Length];
				// The current machine is passed as the origin when computing the duration on each
				// candidate.
				rowRess2=_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_rowTache.COD_RESSOURCE);
				bool derAffParDefaut=false;
				int bx=0;
				foreach ( dsActiviteRessource0.ACTIVITE_RESSOURCERow row in _tabRow )
				{
					rowAct=row;
					rowRess=_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(rowAct.COD_RESSOURCE);
					DureeReglage=0;
					DureePassage=0;
					duree=_oPlanning.IndusTache_CalculerDuree(p_rowTache, rowRess2, rowRess, ref DureePassage, ref DureeReglage);
					if ((DureePassage>0) &&(p_rowTache.DUREE_TACHE_PLANIFIEE>0))
					{
						_tabCompat[bx]=new claMachineCompatible();
						_tabCompat[bx].codRessource=rowAct.COD_RESSOURCE;
						if ((rowAct.COD_RESSOURCE ?? "")==(p_rowTache.COD_RESSOURCE ?? ""))
						{
							derAffParDefaut=true;
						}
						_tabCompat[bx].duree=duree;
						bx++;
					}
					else
					{
						// Shrinks by one for each rejected row, so the array length always equals
						// the count of accepted entries. With 4 rows and 1 rejected, bx ends at 3
						// and the length is 3, leaving no null slot.
						Array.Resize(ref _tabCompat, _tabCompat.Length-1);
					}

				}
				// This replaces the whole candidate list with the current machine alone; it does
				// not append to it.
				if (!derAffParDefaut)
				{
					// la dernière affectation par défaut n'as pas été trouvée dans la liste des machines
					// on la rajoute (sans chercher à vérifier l'activité).
					// Cela assure que la planification initiale est toujours prise en compte.
					_tabCompat=new claMachineCompatible[1];
					_tabCompat[0]=new claMachineCompatible();
					_tabCompat[0].codRessource=p_rowTache.COD_RESSOURCE;
					_tabCompat[0].duree=p_rowTache.DUREE_TACHE_PLANIFIEE;
				}
			}// else
			return _tabCompat;
		}
		#endregion

		/// <summary>
		/// The load order matters. Setups are only added for machines that already exist, and
		/// operations refer to machine names, including the " [*]" ones. Returns false if a load or
		/// a tabu launch fails. A failed genetic run is not fatal: activerAg is cleared and the
		/// result stays true.
		/// </summary>
		public bool ordonnancer(ref obvalio.vsordo3.cla_interface p_param, ref bool p_lancerAG)
		{
			bool _bRet;

			// on supprime les anciennes tables
			if (_workShopFlexible!=null)
			{
				_workShopFlexible=null;
				// Cleared because loading uses Hashtable.Add, which throws on a task id that is
				// already present.
				_reglagesOrigine=new Hashtable();
			}
			_workShopFlexible=new obvalio.vsordo3.cla_workshopFlexible();
			// maintien de l'interface
			_workShopFlexible.interf=p_param;
			// on charge les machines
			_bRet=fa_OrdoFlexibleChargerMachines(ref _workShopFlexible);
			if (!_bRet)
			{
				return _bRet;
			}

			// on charge les activités
			_bRet=fa_OrdoFlexibleChargerSetups(ref _workShopFlexible);
			if (!_bRet)
			{
				return _bRet;
			}
			// on charge les tâches
			_bRet=fa_OrdoFlexibleChargerOperation(ref _workShopFlexible);
			if (!_bRet)
			{
				return _bRet;
			}

			// serialisation des etats de machines avec l'heure général
			_workShopFlexible.finirChargement();
			// ecrasement potentiel de l'interface.
			_workShopFlexible.interf=p_param;
			// on réinitialise le résultat.
			_workShopFlexible.initialiserNouveauLancement();

			// on lance le tabou search, d'abord l'initial

			{
				// With ts_nbLaunch at 0 or less, no tabu launch runs. A stop request is checked
				// before each launch, so later launches can be skipped.
				int _endIndex2=p_param.ts_nbLaunch-1;
				for(int z=0; z<=_endIndex2; z++)
				{
					p_param.phaseSuivante=false;
					if (p_param.arretDemande)
					{
						break;
					}
					if (z==0)
					{
						// seul le premier a l'initial
						_bRet=_workShopFlexible.lancerTS(z,true);
					}
					else
					{
						_bRet=_workShopFlexible.lancerTS(z,false);
					}
					if(!_bRet)
					{
						return _bRet;
					}
				}
			}

			// Set even when the loop stopped early on request.
			p_param.ts_termine=true;

			// si demandé, lancement de l'algo génétique
			if ((p_lancerAG)&&(!p_param.arretDemande))
			{
				p_param.phaseSuivante=false;
				_bRet=_workShopFlexible.lancerAG();
				if(!_bRet)
				{
					p_param.activerAg=false;
					_bRet=true;
					// on continue néanmoins
				}
			}
			_workShopFlexible.finaliserOrdonnancement();

			return _bRet;

		}

		/// <summary>
		/// Scores each Pareto solution as a weighted sum and returns solution indices from lowest
		/// score to highest. Criteria: 0 Tmax, 1 Cmax, 2 ETi, 3 EUi, 4 flow. Each term is divided
		/// by that criterion's max minus min across solutions. The value itself is not shifted by
		/// the min. Example: Cmax 100 and 300 with weight 2 gives range 200 and terms 1.0 and 3.0.
		/// </summary>
		public int[] trierSolutions(ref double[] p_pref, ref double[] p_qualite, int p_nbSolMax)
		{
			int[] rang;
			double[] qualite;
			double[] _indMax=new double[]
				{
					double.MinValue,
					double.MinValue,
					double.MinValue,
					double.MinValue,
					double.MinValue
					};
			double[] _indMin=new double[]
				{
					double.MaxValue,
					double.MaxValue,
					double.MaxValue,
					double.MaxValue,
					double.MinValue
					};

			int _tailleMax=_workShopFlexible.getNbPareto();

			rang=new int[_tailleMax];
			qualite=new Double[_tailleMax];

			// on calcule les valeurs extrémes
			int _endIndex=_tailleMax-1;
			int i;
			for(i=0; i<=_endIndex; i++)
			{
				_indMax[1]=System.Math.Max(_indMax[1], _workShopFlexible.getCmax(i));
				_indMax[0]=System.Math.Max(_indMax[0], _workShopFlexible.getTmax(i));
				_indMax[2]=System.Math.Max(_indMax[2], _workShopFlexible.getETi(i));
				_indMax[3]=System.Math.Max(_indMax[3], _workShopFlexible.getEUi(i));
				_indMax[4]=System.Math.Max(_indMax[4], _workShopFlexible.getSomCMax(i));

				_indMin[1]=System.Math.Min(_indMin[1], _workShopFlexible.getCmax(i));
				_indMin[0]=System.Math.Min(_indMin[0], _workShopFlexible.getTmax(i));
				_indMin[2]=System.Math.Min(_indMin[2], _workShopFlexible.getETi(i));
				_indMin[3]=System.Math.Min(_indMin[3], _workShopFlexible.getEUi(i));
				_indMin[4]=System.Math.Min(0, _workShopFlexible.getSomCMax(i));
			}

			int j;
			double val;
			int _endIndex2=_tailleMax-1;
			for(i=0; i<=_endIndex2; i++)
			{

				// A range under 0.001 means the criterion does not separate the solutions, so the
				// raw weighted value is used instead of dividing by a near-zero range.
				if ((_indMax[1]-_indMin[1])<0.001)
				{
					val=p_pref[1]*_workShopFlexible.getCmax(i);
				}
				else
				{
					val=p_pref[1]*_workShopFlexible.getCmax(i)/(_indMax[1]-_indMin[1]);
				}

				if ((_indMax[0]-_indMin[0])<0.001)
				{
					val=val+p_pref[0]*_workShopFlexible.getTmax(i);
				}
				else
				{
					val=val+p_pref[0]*_workShopFlexible.getTmax(i)/(_indMax[0]-_indMin[0]);
				}

				if ((_indMax[2]-_indMin[2])<0.001)
				{
					val=val+p_pref[2]*_workShopFlexible.getETi(i);
				}
				else
				{
					val=val+p_pref[2]*_workShopFlexible.getETi(i)/(_indMax[2]-_indMin[2]);
				}
				if ((_indMax[3]-_indMin[3])<0.001)
				{
					val=val+p_pref[3]*_workShopFlexible.getEUi(i);
				}
				else
				{
					val=val+p_pref[3]*_workShopFlexible.getEUi(i)/(_indMax[3]-_indMin[3]);
				}
				// sur la flowtime, la valeur 0 représente le jalon.
				if ((_indMax[4]-_indMin[4])<0.001)
				{
					// The flow term has no weight from p_pref.
					val=val+_workShopFlexible.getSomCMax(i);
				}
				else
				{
					// The flow range is measured from 0. Example: flows of 500 and 1000 give 0.5
					// and 1.0.
					val=val+_workShopFlexible.getSomCMax(i)/(_indMax[4]-0);
				}
				// on cherche la position dans le tableau
				for(j=0; (j<i)&&(val>qualite[j]); j++){}

				// Shifts the sorted tail right by one to free slot j.
				for(int z=i; z>=(j+1); z--)
				{
					qualite[z]=qualite[z-1];
					rang[z]=rang[z-1];
				}
				qualite[j]=val;
				rang[j]=i;
			}
			// p_qualite receives a new array of the sorted scores, parallel to the returned ranks.
			p_qualite=qualite;
			return rang;
		}
		/// <summary>
		/// Writes Pareto solution p_num back to the tasks; returns false if it cannot be selected.
		/// Alerts are recomputed in a second pass, once every task holds its new dates.
		/// </summary>
		public bool afficherSolution(int p_num)
		{
			int _idTache;
			int dureeOccupee=0;
			dsRessource0.RESSOURCERow row;

			if (!_workShopFlexible.setParetoCourant(p_num))
			{
				return false;
			}

			int DureePassage;
			int dureeOccupation;
			int CDebut;
			int CAffecte;
			int CFin;

			DateTime dDebut;
			DateTime dAffecte;
			DateTime dFin;
			bool _bModif;
			string _ressAffect;
			string _ressDefaut;

			claAppGestionTache GestionTacheCourant=null;

			foreach ( int _idTache2 in _workShopFlexible.listeOperations )
			{
				_idTache=_idTache2;

				if (claAppGestionTache.Factory(_oPlanning, _idTache, out GestionTacheCourant, true))
				{
					dureeOccupee=_workShopFlexible.getDureeOccupation(_idTache);
					DureePassage=_workShopFlexible.getDuree(_idTache);
					dureeOccupation=_workShopFlexible.getDebutSSD(_idTache);
					CDebut=_workShopFlexible.getDebutOperation(_idTache);
					CAffecte=_workShopFlexible.getFinOperation(_idTache);
					_ressAffect=_workShopFlexible.getNomMachineAssignee(_idTache);
					_ressDefaut=_workShopFlexible.getNomMachineDefaut(_idTache);
					_bModif=false;
					// A negative start or end leaves the task untouched.
					if ((CDebut>=0)&&(CAffecte>=0))
					{
						claModifTache t=new claModifTache(_idTache);
						if(GestionTacheCourant.Enregistrement.DUREE_TACHE_PLANIFIEE!=dureeOccupee)
						{
							GestionTacheCourant.Enregistrement.DUREE_TACHE_PLANIFIEE=dureeOccupee;
							_bModif=true;
							t.ModifDates=true;
						}
						// This compares against the value just written, so the stored duration
						// always ends as DureePassage. The passage duration is then that total
						// minus the planned setup.
						if(GestionTacheCourant.Enregistrement.DUREE_TACHE_PLANIFIEE!=DureePassage)
						{
							GestionTacheCourant.Enregistrement.DUREE_TACHE_PLANIFIEE=DureePassage;
							GestionTacheCourant.Enregistrement.DUREE_PASSAGE_PLANIFIEE=DureePassage-GestionTacheCourant.Enregistrement.DUREE_REGLAGE_PLANIFIEE;
							_bModif=true;
							t.ModifDates=true;

						}
						dDebut=f_OrdoFlexibleInteger2Date(dureeOccupation);
						dAffecte=f_OrdoFlexibleInteger2Date(CDebut);
						dFin=f_OrdoFlexibleInteger2Date(CAffecte);

						claAppChronoDP.HeureEte_ValidTripleDatesByRef(ref dDebut, ref dAffecte, ref dFin);

						if(dDebut!=GestionTacheCourant.Enregistrement.DATE_DEBUT_TACHE)
						{
							GestionTacheCourant.Enregistrement.DATE_DEBUT_TACHE=dDebut;
							_bModif=true;
							t.ModifDates=true;
						}

						// Overwrites the start set just above, so DATE_DEBUT_TACHE always ends as
						// the operation start.
						if (dAffecte!=GestionTacheCourant.Enregistrement.DATE_DEBUT_TACHE)
						{
							GestionTacheCourant.Enregistrement.DATE_DEBUT_TACHE=dAffecte;
							_bModif=true;
							t.ModifDates=true;
						}
						if (dFin!=GestionTacheCourant.Enregistrement.DATE_FIN_TACHE)
						{
							GestionTacheCourant.Enregistrement.DATE_FIN_TACHE=dFin;
							_bModif=true;
							t.ModifDates=true;
						}

						// To-plan tasks keep their resource, since the model assigns them a " [*]"
						// name.
						if( ((_ressAffect ?? "")!=(GestionTacheCourant.Enregistrement.COD_RESSOURCE ?? "")) &&
							(! f_est_APlanifier(GestionTacheCourant.Enregistrement)))
						{
							if (!f_est_APlanifier(GestionTacheCourant.Enregistrement))
							{
								if((_ressDefaut ?? "")==(_ressAffect ?? ""))
								{
									// Back on the default machine, the setup saved at load is
									// restored. The key must be cast to long, because a boxed int
									// and a boxed long with the same value are different Hashtable
									// keys.
									GestionTacheCourant.Enregistrement.DUREE_REGLAGE_PLANIFIEE=(int) _reglagesOrigine[(long)_idTache];
								}
								else
								{
									// On another machine the setup is recomputed, with no origin
									// resource given.
									row=_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(_ressAffect);

									dsTache1.TACHERow TacheCourante=GestionTacheCourant.Enregistrement;
									dsRessource0.RESSOURCERow dummy_resultat=null;
									GestionTacheCourant.Enregistrement.DUREE_REGLAGE_PLANIFIEE=
										_oPlanning.IndusTache_getDureeReglage(TacheCourante, dummy_resultat, row);

								}//else

							}// if (!f_est_APlanifier(GestionTacheCourant.Enregistrement))


							GestionTacheCourant.Enregistrement.COD_RESSOURCE=_ressAffect;
							_bModif=true;
							t.ModifProjection=true;

						}

						if (_bModif)
						{
							GestionTacheCourant.Calcul_Date_Plus_Tot_Marqueurs();
							t.ModifAlerte=true;
							claAppHistorique oHist=new claAppHistorique();

							oHist.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, GestionTacheCourant.Enregistrement);
							// A history entry that is not accepted is disposed.
							if(! _oPlanning.Historique.Ajouter_Element(oHist))
							{
								oHist.Dispose();
								oHist=null;
							}

							int iRow=-1;

							if (GestionTacheCourant.Valider(ref iRow))
							{
								if (GestionTacheCourant.Enregistrer())
								{
									// A change is recorded only when both validation and saving
									// succeed.
									_oPlanning.ColModifTache.Add(t);
								}
							}

						}// if (_bModif)
					}

				}//if GestionTacheCourant
			}
			// on recalcule ensuite les alertes....
			foreach ( int _idTache4 in _workShopFlexible.listeOperations )
			{
				_idTache=_idTache4;

				if (claAppGestionTache.Factory(_oPlanning, _idTache, out GestionTacheCourant, true))
				{
					GestionTacheCourant.Calcul_Alertes(false);
					int iRow=-1;
					if (GestionTacheCourant.Valider(ref iRow))
					{
						GestionTacheCourant.Enregistrer();
					}
				}

			}

			return true;
		}

		public bool isSolutionInitiale(int p_numSolution)
		{
			return _workShopFlexible.isSolutionInitiale(p_numSolution);
		}

		// fonction de conversion date en entier pour le modèle d'ordonnancement
		public int f_OrdoFlexibleDate2Integer(System.DateTime p_Date)
		{
			// Model times are whole minutes from _DateRef, rounded. Example: a reference of 08:00
			// and a date of 09:30:40 give 91.
			return ((int)(System.Math.Round(p_Date.Subtract(_DateRef).TotalMinutes)));
		}
		// fonction de conversion entier en date pour le modèle d'ordonnancement
		public System.DateTime f_OrdoFlexibleInteger2Date(int p_Duree)
		{
			return _DateRef.AddMinutes(p_Duree);
		}

		/// <summary>
		/// Shows minutes as hours and minutes in a decimal, using the current culture's separator
		/// so the parse matches. Example: 135 gives 2.15. int.MinValue maps to Double.MinValue.
		/// </summary>
		public double f_OrdoFlexibleIntegerToDouble(int p_valeur)
		{
			int val,m;

			String s=System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;

			if (p_valeur==int.MinValue)
			{
				return (Double.MinValue);
			}
			m=0;
			val=p_valeur;
			if (val>0)
			{
				m=(int)val/60;
				val=val-m*60;
			}
			System.TimeSpan ts=new TimeSpan(m,val,0);

			return double.Parse(m.ToString("00")+s+val.ToString("00"));
		}

		#region Fonctions de préparation de l'ordonnancement
		/// <summary>
		/// Every resource gets a real machine with its own calendar's idle windows, plus a " [*]"
		/// twin on "BaseCalendar". Windows are generated from the reference date up to the end
		/// date.
		/// </summary>
		public bool fa_OrdoFlexibleChargerMachines(ref cla_workshopFlexible p_workShopFlexible)
		{
			DateTime dateX,dateI;

			// on récupère la date bloquée (à présent ou dernière tache en cours)
			DateTime myDateRef=_oPlanning.SysRegistre.Date_Debut_Ordonnancement;
			_DateRef=myDateRef;

			// on récupère également la date de fin (ne rien faire après)
			DateTime myDateFin=_oPlanning.SysRegistre.Date_Fin_Ordonnancement;
			_DateFinRef=myDateFin;


			// on récupère la fin du workshop bloqué (futurs historiques)
			System.DateTime DateFinWork=System.DateTime.MinValue;

			object lastTacheEnd=_oPlanning.dsTache.TACHE.Compute(
				"MAX("+_oPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName+")",
				_oPlanning.dsTache.TACHE.FLAG_TACHE_COMMENCEEColumn.ColumnName+" = true");

			if (! (lastTacheEnd is DBNull))
			{
				 DateFinWork=(DateTime)lastTacheEnd;
			}

			// on prend le plus grand des deux comme réference
			myDateRef=DateTimeTools.GetMaxDate(myDateRef, DateFinWork);
			// Must be set before any date conversion, since every model time is an offset from it.
			_DateRef=myDateRef;

			foreach( dsRessource0.RESSOURCERow rowRess in _oPlanning.dsRessource.RESSOURCE.Select("","",DataViewRowState.CurrentRows))
			{
				// on ajoute la machine principale
				p_workShopFlexible.ajouterMachine(rowRess.COD_RESSOURCE);

				// on parcourt son calendrier et on ajoute des fenêtres
				string szCalendrier=rowRess.COD_CALENDRIER;

				dateI=myDateRef;
				// on détecte la première fenêtre,
				//cherche l'état actuel de la ressource :
				if (!_oPlanning.Chrono.Calendrier_IsWorktime(myDateRef, szCalendrier))
				{
					// si machine indisponible à t, on met une première
					// fenêtre qui démarre à myDateRef et termine à la prochaine dispo.
					dateI=_oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(myDateRef, szCalendrier);
					p_workShopFlexible.ajouterFenetre(rowRess.COD_RESSOURCE,
						f_OrdoFlexibleDate2Integer(myDateRef),
						f_OrdoFlexibleDate2Integer(dateI));

				}

				//On met tous les IntervalBorders en fenêtres indispo..
				do
				{

					dateX=dateI;
					dateX=_oPlanning.Chrono.Calendrier_GetNextIntervalBorder(dateX, szCalendrier);
					dateI=_oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(dateX,szCalendrier);
					// Only a non-empty gap between a border and the next worktime becomes an idle
					// window. The loop ends when no later worktime exists or the end date is
					// reached.
					if (dateX<dateI)
					{
						p_workShopFlexible.ajouterFenetre(
							rowRess.COD_RESSOURCE,
							f_OrdoFlexibleDate2Integer(dateX),
							f_OrdoFlexibleDate2Integer(dateI));
					}
				}while ((dateX!=dateI)&(dateI<myDateFin));


				// on ajoute la machine virtuelle de base, qui permet de traiter les sous-traitances.
				p_workShopFlexible.ajouterMachine(rowRess.COD_RESSOURCE+" [*]");

				dateI=myDateRef;
				// on détecte la première fenêtre,
				//cherche l'état actuel de la ressource :
				if (!_oPlanning.Chrono.Calendrier_IsWorktime(myDateRef, "BaseCalendar"))
				{
					dateI=_oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(myDateRef, "BaseCalendar");
					p_workShopFlexible.ajouterFenetre(rowRess.COD_RESSOURCE+" [*]",
						f_OrdoFlexibleDate2Integer(myDateRef),
						f_OrdoFlexibleDate2Integer(dateI));

				}

				DateTime dateFinPrec=DateTime.MinValue;
				//On met tous les IntervalBorders en fenêtres indispo..
				do
				{
					// debut de la période actuelle
					dateX=dateI;
					// date de fin de la période actuelle
					dateX=_oPlanning.Chrono.Calendrier_GetNextIntervalBorder(dateX,"BaseCalendar");
					dateI=_oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(dateX,"BaseCalendar");
					if (dateX<dateI)
					{
						p_workShopFlexible.ajouterFenetre(
							rowRess.COD_RESSOURCE+" [*]",
							f_OrdoFlexibleDate2Integer(dateX),
							f_OrdoFlexibleDate2Integer(dateI));
					}
					if (dateX!=dateFinPrec)
					{
						dateFinPrec=dateX;
					}
					else
					{
						dateX=myDateRef;
						dateI=myDateRef;
						p_workShopFlexible.ajouterFenetre(
							rowRess.COD_RESSOURCE+" [*]",
							f_OrdoFlexibleDate2Integer(dateX),
							f_OrdoFlexibleDate2Integer(myDateRef.AddYears(2)));

					}
				}while ((dateX!=dateI)&(dateI<myDateFin));





			}
			return true;
		}

		/// <summary>
		/// Adds every technical element to every non-deleted resource that exists in the model.
		/// </summary>
		public bool fa_OrdoFlexibleChargerSetups(ref cla_workshopFlexible p_workShopFlexible)
		{

			// on récupère les activités de ressources
			foreach(dsRessource0.RESSOURCERow rowRess in _oPlanning.dsRessource.RESSOURCE.Rows)
			{
				if (rowRess.RowState!=DataRowState.Deleted)
				{
					//On vérifie la compatibilité de l'activité et de la machine
					if(p_workShopFlexible.existeMachine(rowRess.COD_RESSOURCE)!=-1)
					{
						foreach(dsElementTechnique0.ELEMENT_TECHNIQUERow rowElement in _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Rows)
						{

							// Element numbers are shifted to zero-based: number 1 becomes index 0.
							p_workShopFlexible.ajouterElement(rowRess.COD_RESSOURCE, rowElement.NUM_ELEMENT_TECHNIQUE-1,rowElement.COD_ELEMENT_TECHNIQUE);

						}//for this activity
					}

				}
			}

			return true;
		}

		/// <summary>
		/// Rebuilds the reference date the same way as the machine load, so both use one time
		/// origin. Tasks inside [reference, end] become operations. A task straddling the reference
		/// sets its machine's initial state. Earlier tasks update that state only with a later end.
		/// Returns false with Last_Error when nothing can be scheduled.
		/// </summary>
		private bool fa_OrdoFlexibleChargerOperation(ref cla_workshopFlexible p_workShopFlexible)
		{
			string CR="";			// code de la machine
			DateTime dateI,dateX;
			DateTime dateMaxIni=System.DateTime.MaxValue;
			DateTime myDateRef;
			DateTime dateFin;
			int DebMin;
			int DureePA;
			bool bJalonFinSaisiOrCalcule;
			int FinMin,FinMax;
			long idTac;
			bool bFinMinPropagee;
			int[] n=null;					// durées de la tâche par machine
			string[] jm=null;				// tableau des machines
			dsTache1.TACHERow rowTach;		// tache source du lien
			dsLien0.LIENRow rowLien;		// lien
			dsRessource0.RESSOURCERow rowRessTmp;	// ressource
			int MyResult=0;
			string[] Var=new string[21];

			int nbTache=0;
			Hashtable htTransco=new Hashtable();
			Hashtable htAdd=new Hashtable();
			dateMaxIni=_oPlanning.SysRegistre.Date_Fin_Ordonnancement;
			// on récupère la date bloquée (à présent ou dernière tache en cours)
			myDateRef=_oPlanning.SysRegistre.Date_Debut_Ordonnancement;

			// on récupère la fin du workshop bloqué (futurs historiques)
			System.DateTime DateFinWork=System.DateTime.MinValue;

			object lastTacheEnd=_oPlanning.dsTache.TACHE.Compute(
				"MAX("+_oPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName+")",
				_oPlanning.dsTache.TACHE.FLAG_TACHE_COMMENCEEColumn.ColumnName+" = true");

			if (! (lastTacheEnd is DBNull))
			{
				DateFinWork=(DateTime)lastTacheEnd;
			}

			// on prend le plus grand des deux comme réference
			myDateRef=DateTimeTools.GetMaxDate(myDateRef, DateFinWork);

			_DateRef=myDateRef;

			foreach( dsTache1.TACHERow row in _oPlanning.dsTache.TACHE.Select("","",DataViewRowState.CurrentRows))
			{
				if (row.RowState != DataRowState.Deleted )
				{
					long idTache=row.ID_TACHE;	// on conserve l'id de la tache
					CR=row.COD_RESSOURCE;
					dateX=row.DATE_DEBUT_TACHE;	// date de début
					dateI=row.DATE_FIN_TACHE;	// date de fin



					if(((dateX>=myDateRef)&(dateI<=dateMaxIni)))
					{
						idTac=row.ID_TACHE;

						int DateX=f_OrdoFlexibleDate2Integer(dateX);
						// on charge les machines de l'opération
						claMachineCompatible[] tmpMach=getMachinesCompatible(row);

						n=new int[tmpMach.Length];
						jm=new string[tmpMach.Length];
						{
							int _endIndex2=tmpMach.Length-1;
							for(int i=0; i<=_endIndex2; i++)
							{
								if (tmpMach[i]!=null)
								{
									n[i]=tmpMach[i].duree;
									jm[i]=tmpMach[i].codRessource;
								}
							}
						}


						// The earliest start is rebuilt from fixed predecessors and milestones,
						// starting from no constraint.
						dateX=System.DateTime.MinValue;

						//On teste la durée du lien
						foreach( dsLien0.LIENRow row1 in _oPlanning.dsLien.LIEN.Select(_oPlanning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName+" = "+idTache.ToString(),"",DataViewRowState.CurrentRows))
						{
							rowLien=row1;
							rowTach=_oPlanning.dsTache.TACHE.FindByID_TACHE(rowLien.ID_TACHE_SOURCE);
							// Only predecessors that started before the reference or are to-plan
							// give a fixed date here. Links between loaded operations are added to
							// the model further down.
							if ((rowTach.DATE_DEBUT_TACHE<_DateRef) || (f_est_APlanifier(rowTach)))
							{
								int _type=rowLien.DUREE_LIEN;
								// A lag of zero or more adds plain minutes. A negative lag goes
								// through the predecessor machine's calendar.
								if (_type>=0)
								{
									// on conserve le type fin - début...
									dateFin=rowTach.DATE_FIN_TACHE.AddMinutes(_type);

								}
								else
								{
									// on conserve le type fin - début...
									rowRessTmp=_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(rowTach.COD_RESSOURCE);
									dateFin=_oPlanning.Chrono.Calendrier_AddDuration(rowTach.DATE_FIN_TACHE, _type, rowRessTmp.COD_CALENDRIER);
								}

								dateX=f_maxDate(dateX, dateFin);
							}
						}


						// gestion des jalons à la chaine...
						if (! row.IsDATE_DEBUT_PLUS_TOT_SAISIENull())
						{
							dateX=f_maxDate(dateX, row.DATE_DEBUT_PLUS_TOT_SAISIE);
						}
						if (! row.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
						{
							dateX=f_maxDate(dateX, row.DATE_DEBUT_PLUS_TOT_CALCULEE);
						}
						if (! row.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull())
						{
							dateX=f_maxDate(dateX, row.DATE_DEBUT_PLUS_TOT_MARQUEURS);
						}

						if (f_est_APlanifier(row))
						{
							dateX=f_maxDate(dateX, row.DATE_DEBUT_TACHE);
						}

						if (row.FLAG_TACHE_COMMENCEE)
						{
							// A started task's declared start overrides every other constraint.
							dateX=row.DATE_DEBUT_TACHE_DECLAREE;
							// sinon l'ordo ne récupère pas les dates à jour
							DateX=f_OrdoFlexibleDate2Integer(dateX);
						}


						DebMin=f_OrdoFlexibleDate2Integer(dateX);

						// pas de passé dans l'ordonnancement2.
						DebMin=System.Math.Max(DebMin,0);

						DebMin=System.Math.Min(DebMin,int.MaxValue);

						// jalons saisis ou calculés
						bJalonFinSaisiOrCalcule=false;
						// référence de la date de fin
						dateFin=System.DateTime.MinValue;

						// si la date est saisie par l'utilisateur
						// on la prend en compte quelle que soit la date de début
						if (! row.IsDATE_FIN_PLUS_TARD_SAISIENull())
						{
							dateFin=row.DATE_FIN_PLUS_TARD_SAISIE;
							bJalonFinSaisiOrCalcule=true;
							if (!row.IsDATE_FIN_PLUS_TARD_CALCULEENull())
							{
								dateFin=f_minDate(dateFin, row.DATE_FIN_PLUS_TARD_CALCULEE);
							}
						}
						else if (!row.IsDATE_FIN_PLUS_TARD_CALCULEENull())
						{
							dateFin=row.DATE_FIN_PLUS_TARD_CALCULEE;
							bJalonFinSaisiOrCalcule=true;

						}

						FinMax=f_OrdoFlexibleDate2Integer(dateFin);

						FinMax=System.Math.Max(FinMax,int.MinValue);

						FinMax=System.Math.Min(FinMax,int.MaxValue);

						bFinMinPropagee=false;

						FinMin=-1;


						// tache verrouillée
						if (row.FLAG_TACHE_VERROUILLEE)
						{
							// gestion du verrouillage
							dateI=row.DATE_FIN_TACHE;
							FinMin=f_OrdoFlexibleDate2Integer(dateI);

							rowRessTmp=_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(row.COD_RESSOURCE);

							dateI=_oPlanning.Chrono.Calendrier_AddDuration(dateI, -row.DUREE_TACHE_PLANIFIEE, rowRessTmp.COD_CALENDRIER);
							DebMin=System.Math.Max(DebMin,f_OrdoFlexibleDate2Integer(dateI));

							bFinMinPropagee=true;
						}
						else if (row.FLAG_TACHE_COMMENCEE)
						{
							// on part de zéro après la date plus tot
							DebMin=0;
							FinMin=f_OrdoFlexibleDate2Integer(row.DATE_FIN_TACHE);;
							rowRessTmp=_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(row.COD_RESSOURCE);

							// Finished: the end is pinned to the declared end, or the planned end
							// if none is declared.
							if(row.FLAG_TACHE_TERMINEE)
							{
								if (row.IsDATE_FIN_TACHE_DECLAREENull()) dateFin=row.DATE_FIN_TACHE; else dateFin=row.DATE_FIN_TACHE_DECLAREE;
								FinMin=f_OrdoFlexibleDate2Integer(dateFin);
								FinMax=FinMin;
							}

							dateI=_oPlanning.Chrono.Calendrier_AddDuration(dateI, -row.DUREE_TACHE_PLANIFIEE, rowRessTmp.COD_CALENDRIER);

							DebMin=System.Math.Max(DebMin,f_OrdoFlexibleDate2Integer(dateI));

							// A started task's deadline is not passed on as a constraint.
							bJalonFinSaisiOrCalcule=false;

							bFinMinPropagee=true;
						}

						if (f_est_APlanifier(row))
						{
							CR=CR+" [*]";
						}


						// on charge les autres variables
						Var[0]="";
						Var[1]="";
						Var[2]="";
						Var[3]="";
						Var[4]="";
						Var[5]="";
						Var[6]="";
						Var[7]="";
						Var[8]="";
						Var[9]="";
						Var[10]="";
						Var[11]="";
						Var[12]="";
						Var[13]="";
						Var[14]="";
						Var[15]="";
						Var[16]="";
						Var[17]="";
						Var[18]="";
						Var[19]="";

						try
						{
							MyResult=p_workShopFlexible.ajouterOperation(idTac,
								n,
								jm,
								CR,
								DebMin,
								bJalonFinSaisiOrCalcule,
								FinMax,
								bFinMinPropagee,
								FinMin,
								Var);
						} catch
						{
							throw;
						}

						// Maps the task id to the model index used when adding links. A repeated
						// id would throw.
						htTransco.Add(idTac,MyResult);
	
						p_workShopFlexible.ajouterSequence(idTac,
							CR,
							DateX);

						// Keyed by the long id; afficherSolution must look it up with the same key
						// type.
						_reglagesOrigine.Add(idTac,row.DUREE_REGLAGE_PLANIFIEE);
	
						// on itère sur le nombre de tache
						nbTache=nbTache+1;
					}
					else if ((dateX<myDateRef)&(dateI>=myDateRef))
					{
						// l'opération chevauche l'intervalle bloqué
						// on ajoute la date de fin à la machine pour assurer la continuité
						p_workShopFlexible.setCInit(CR, f_OrdoFlexibleDate2Integer(dateI));


						for(int z=0;z<=19;z++)
						{
							Var[z]="";
						}
						p_workShopFlexible.setFInit(CR, Var);
						// pour les status de machine
						htAdd.Remove(CR);
						htAdd.Add(CR,dateI);

					}
					else if (dateI<myDateRef)
					{
						// l'opération a début et fin sur un intervalle bloqué
						// on ajoute la date de fin à la machine pour assurer la continuité
						if ((!htAdd.ContainsKey(CR)) || ((DateTime)htAdd[CR]<dateI))
						{
							for(int z=0;z<=19;z++)
							{
								Var[z]="";
							}
							p_workShopFlexible.setFInit(CR, Var);
							// pour les status de machine
							htAdd.Remove(CR);
							htAdd.Add(CR,dateI);
						}

					}



				}// if (row.RowState != DataRowState.Deleted )
			}

			if (nbTache==0)
			{
				_strLastError="No operation to schedule";
				return false;
			}

			// on parcourt les transmissions.
			foreach( dsLien0.LIENRow rowLi in _oPlanning.dsLien.LIEN.Rows)
			{
				if (rowLi.RowState != DataRowState.Deleted )
				{
				string tmpOp1;
				string tmpOp2;
				rowLien=rowLi;
				idTac=rowLien.ID_TACHE_SOURCE;
				tmpOp1=idTac.ToString();
				idTac=rowLien.ID_TACHE_DESTINATION;
				tmpOp2=idTac.ToString();
				DureePA=rowLien.DUREE_LIEN;

				// A link is added only when both of its tasks were loaded as operations.
				if ((htTransco.ContainsKey(long.Parse(tmpOp1))) && (htTransco.ContainsKey(long.Parse(tmpOp2))))
				{
					try
					{
						// on crée le lien

						p_workShopFlexible.ajouterLien((int)htTransco[long.Parse(tmpOp1)], (int)htTransco[long.Parse(tmpOp2)], DureePA);
					}
					catch(obvalio.vsordo3.cla_ordoException e)
					{
						// on masque les erreurs si lien déjà présent
						if (e.code!=-2)
						{
							throw;
						}
					}
				}
				}
			}

			return true;
		}


		private	bool f_est_APlanifier(dsTache1.TACHERow p_rowTache)
		{
			if (p_rowTache.FLAG_TACHE_A_PLANIFIER)
			{
				return true;
			}
			return false;
		}

		#endregion
		#region Fonctions privées de planification

		private System.DateTime f_maxDate(System.DateTime p_Date1, System.DateTime p_Date2)
		{
			if(System.DateTime.Compare(p_Date1,p_Date2)<=0)
			{
				return p_Date2;
			}
			else
			{
				return p_Date1;
			}
		}

		private System.DateTime f_minDate(System.DateTime p_Date1, System.DateTime p_Date2)
		{
			if(System.DateTime.Compare(p_Date1,p_Date2)<=0)
			{
				return p_Date1;
			}
			else
			{
				return p_Date2;
			}
		}
		#endregion

	}
}
