/*
 * Handles changes to a task's operation, entity codes and technical elements, the recalculations
 * they trigger, and the task's earliest and latest constraint dates. ChangeCodeActivite classifies
 * the operation change with f_Determine_Mode_Changement_Activite. It may ask the user, then sets
 * the imposed or recalculated flags for setup time and rate, reloads the activity-resource link,
 * rebuilds the calculation handler list and adds or removes the incompatibility alert.
 * ChangeEntite and ChangeElementTechnique store the new code and call Lance_Recalcul_Methodes,
 * which runs the programmable methods registered in _lstProprietesCalcul for that source element.
 * Date methods clear the nullable cached constraint dates before recomputing, so GetDateContrainte
 * refills them. _blnActionEncours is a shared guard that makes a nested ChangeEntite or
 * ChangeElementTechnique call return at once.
 */
using ObvaLio.AppLayer;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using VB = Microsoft.VisualBasic;

namespace ObvaLio
{
	public partial class claAppGestionTache : claAppGestionRoot, IDisposable
	{

		/// <summary>
		/// Change le code de l'activite associé à la tâche
		///     Si l'activite est différente
		///		- On ajoute l'activité à celles liées à la ressources liées à la tache si cette lkaison n'existe pas 
		///     On recalcule les dates plus tot et plus tard de la tache
		/// </summary>
		public bool ChangeCodeActivite( string p_strCodeActivite )
		{
			// Used only to check that the requested code exists; the task's own
			// _oclaGestionActivite is reloaded further down once the change is accepted.
			claAppGestionActivite	oActiviteSelection	= new claAppGestionActivite( _oBag, _oPlanning ) ;
			bool					blnRecalculReglage	= false;
			bool					blnRecalculCadence	= false;
			bool					blnImposeReglage	= false;
			bool					blnImposeCadence	= false;
			short					shtResultat			= 0;
			DialogResult			oRetourMessage		= DialogResult.None ;
			
			// An empty or blank code means removing the operation, so no existence check is made;
			// p_strCodeActivite must not be null because Trim is called on it.
			if(p_strCodeActivite.Trim().Length > 0)
			{
				if(oActiviteSelection.Charger(p_strCodeActivite) == false)
				{
					_strMessage	= this._oBag.Local.GetText(Asy.Id_Res,"_#0212","L'opération n'existe pas") ;
					
					f_Message_Court( MessageBoxButtons.OK, MessageBoxIcon.Error);
		
					return false;
				}
			}
			// Null and empty compare as equal here, so clearing an operation that is already empty
			// returns true without any recalculation or prompt.
			if ((p_strCodeActivite ?? "") == ((Code_Activite ?? "")))
			{
				return true ;
			}
			// The result drives four flags: Recalcul means the duration is recomputed from the
			// rules, Impose means the current duration is kept and flagged as imposed on the
			// record.
			shtResultat = f_Determine_Mode_Changement_Activite(p_strCodeActivite) ;
			short argp_shtTypeResultat = shtResultat;
			switch (argp_shtTypeResultat)
			{ 
				// Changements déjà réalisé lors de la modification d'autres propriétés de la tâche !
				case claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.AUCUN : 
					// AUCUN leaves every flag false, so any imposed flag on the record is cleared
					// further down and nothing is recalculated.
					blnRecalculReglage = false ;
					blnRecalculCadence = false ;
					blnImposeReglage = false ;
					blnImposeCadence = false ;
		
					_blnOperationCompatible = false ; 
					break;
					// Il n'y pas d'opération ! Les durées sont celles données par la ressource
					// L'utilisateur peut recalculer automatiquement les durées ou choisir de conserver la durée actuelle !
				case claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.AUCUNE_OPERATION :
				case claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.OPERATION_COMPATIBLE :

					// && binds tighter than ||, so the prompt path is taken when automatic mode is
					// off, or when the mode is o_Arrets and there is no operation; in automatic
					// mode with a compatible operation both durations are recalculated silently.
					if(!ModeCalculAutomatique || _shtMode == (short)Modeonnees.o_Arrets && shtResultat == claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.AUCUNE_OPERATION )
					{
						if (shtResultat == claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.AUCUNE_OPERATION)
						{
							_strMessage = this._oBag.Local.GetText(Asy.Id_Res,"_#0406","En l'absence d'opération, le temps de réglage et la cadence par défaut de la machine peuvent être utilisés.%/%/Voulez-vous calculer automatiquement la durée de la tâche ?%/%/Oui : Calculer automatiquement la durée de la tâche%/Non : Conserver la durée courante");
						}
						else
						{
							_strMessage = this._oBag.Local.GetText(Asy.Id_Res,"_#0407","Vous avez sélectionné une opération compatible avec la machine courante.%/%/Voulez-vous calculer automatiquement la durée de la tâche ?%/%/Oui : Calculer automatiquement la durée de la tâche%/Non : Conserver la durée courante");
						}

						// When _shtMode is Aucun no dialog is shown and the answer is taken as
						// Yes.
						if(_shtMode != (short)Modeonnees.Aucun)
						{
							oRetourMessage = f_Message_Court( MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question );
						}
						else
						{
							oRetourMessage = DialogResult.Yes;
						}
						// Cancel returns before anything on the task has been changed; only the
						// local oActiviteSelection was loaded.
						if(oRetourMessage == DialogResult.Cancel)
						{
							return false ;
						}
						else
						{
							// No keeps both current durations by marking them imposed; Yes
							// recalculates both and clears the imposed flags.
							if(oRetourMessage == DialogResult.No)
							{
								blnImposeReglage = true ;
								blnRecalculReglage = false ;
								blnImposeCadence = true ;
								blnRecalculCadence = false ;
							}
							else
							{
								blnRecalculReglage = true ;
								blnRecalculCadence = true ;
								blnImposeReglage = false ;
								blnImposeCadence = false ;
							}
						}
					}
					else
					{
						blnRecalculReglage = true ;
						blnRecalculCadence = true ;
						blnImposeReglage = false ;
						blnImposeCadence = false ;
					}
		
					// Both the no-operation and the compatible cases mark the operation as
					// compatible.
					_blnOperationCompatible = true ;
					break;
				// For an incompatible operation no flag is set, so the durations are neither
				// recalculated nor imposed. Confirmation is asked only in o_Arrets or Transition
				// mode; refusing stores message _#1578 in _strMessage without displaying it and
				// returns false.
				case claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.OPERATION_NON_COMPATIBLE :
					// La durée Reste la durée actuelle !
					if(Mode == (short)Modeonnees.o_Arrets || Mode == (short)Modeonnees.Transition)
					{
						_strMessage = this._oBag.Local.GetText(Asy.Id_Res,"_#0408","Vous avez sélectionné une opération NON compatible avec la machine courante. La durée de la tâche sera conservée.%/%/Confirmez-vous la modification ?");
						if( f_Message_Court( MessageBoxButtons.YesNo, MessageBoxIcon.Warning ) == DialogResult.No )
						{
							_strMessage = this._oBag.Local.GetText(Asy.Id_Res,"_#1578","L'opération n'est pas compatible");
							return false ;
						}
						_blnOperationCompatible = false ;
					}
					else
					{
						_blnOperationCompatible = false ;
					}
					break ;
			}

			// The second load reports a missing operation only through _strMessage. On success the
			// task's own activity holder is unloaded and then loaded with the new code; an empty
			// code just unloads it.
			if(p_strCodeActivite.Trim().Length > 0)
			{
				if(oActiviteSelection.Charger(p_strCodeActivite) == false)
				{
					_strMessage	= this._oBag.Local.GetText(Asy.Id_Res,"_#0410","L'opération %1 n'existe pas", p_strCodeActivite );

					return false;
				}
				else
				{
					_oclaGestionActivite.Decharger();
					_oclaGestionActivite.Charger(p_strCodeActivite);
				}
			}
			else
			{
				_oclaGestionActivite.Decharger();
			}

			// COD_ACTIVITE comes from the loaded activity record, or becomes empty when no
			// activity is loaded.
			if(_oclaGestionActivite.EstCharger == true)
			{
				Enregistrement.COD_ACTIVITE = _oclaGestionActivite.Enregistrement.COD_ACTIVITE;
			}
			else
			{
				Enregistrement.COD_ACTIVITE = string.Empty;
			}
			
			// The activity-resource link is rebuilt for the new operation and the task's current
			// resource.
			_oclaActiviteRessource.Decharger();
			claAppGestionActiviteRessource.Factory( _oPlanning, this.Code_Activite, this.Code_Ressource, out _oclaActiviteRessource, true );

			// oRetourMessage is No only after the AUCUNE_OPERATION or OPERATION_COMPATIBLE prompt,
			// so the shtResultat tests below hold whenever this block runs. Imposing a duration
			// equal to the automatic one is dropped; for example, automatic setup 30 and stored
			// setup 30 turn blnImposeReglage back to false.
			if (oRetourMessage == DialogResult.No)
			{
				if (Calcul_Temps_Passage_Automatique() == Enregistrement.DUREE_PASSAGE_PREVUE)
				{
					if (shtResultat == claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.AUCUNE_OPERATION | shtResultat == claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.OPERATION_COMPATIBLE || !Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE)
					{
						blnImposeCadence = false ;
					}
				}

				if (Calcul_Temps_Reglage_Automatique() == Enregistrement.DUREE_REGLAGE_PREVUE)
				{
					if ((shtResultat == claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.AUCUNE_OPERATION || shtResultat == claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.OPERATION_COMPATIBLE ||  !Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE))
					{
						blnImposeReglage = false ;
					}
				}
			}
			
			// The flags are written on every path that reaches here, so the AUCUN and incompatible
			// paths clear any earlier imposed flag.
			Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = blnImposeReglage ;
			Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE = blnImposeCadence ;

			// Planned setup and rate are recomputed only when the Yes or automatic path set the
			// recalculation flags.
			if (blnRecalculReglage == true)
			{
				Calcul_Temps_Reglage_Prevu(true, -1, 0) ;
			}
			if (blnRecalculCadence == true)
			{
				Calcul_Temps_Passage_Prevue(true, -1) ;
			}
			// The source-to-method list is emptied and rebuilt for the task's new operation;
			// Lance_Recalcul_Methodes reads this list.
			_lstProprietesCalcul.Clear() ;
			f_InitHandlersMethodesCalcul() ;
			// An incompatible operation adds the incoherence alert and a compatible one removes
			// it; the AUCUN and AUCUNE_OPERATION results leave alerts untouched.
			if (shtResultat == claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.OPERATION_NON_COMPATIBLE)
			{
				bool blnNewAlert = false;
				if (this.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, 
					eClasse_Alerte.Erreur, 
					eNumero_Alerte.FONCT_Tache_Operation_Incompatible,
					0,
					Date_Debut_Tache,
					Date_Fin_Tache,
					ref blnNewAlert))
				{
					claAppHistorique _oHisto = new claAppHistorique();
					_oHisto.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, this.Alertes.Dernier_Ajouter.Enregistrement);
					// !x == true means the history rejected the element, which is then disposed
					// here because nothing else holds it.
					if (!_oPlanning.Historique.Ajouter_Element(_oHisto) == true)
					{
						_oHisto.Dispose();
						_oHisto = null;
					}
				}
			}
			else if (shtResultat == claAppGestionCalcultemps.TACHE_CHANGEMENT_OPERATION.OPERATION_COMPATIBLE)
			{
				this.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Operation_Incompatible, 0);
			}

			f_Actualise_Affichage(eTypeActualisation.Tout);
			
			return true;
		}

		/// <summary>
		/// On est sur qu'elle change ! Pas de tests 
		/// </summary>
		/// <param name="p_intnumEntite">numero d'entite</param>
		/// <param name="p_strCodeEntite">Nouveau Code</param>
		public void ChangeEntite( int p_intnumEntite, string p_strCodeEntite )
		{
			claAppGestionConfigEntite	_oclaConfigEntiteZ ;
			claAppGestionEntite			_oEntite;

			// Evite double passage dans cette procedure 
			if( _blnActionEncours == true )
			{
				return ;
			}

			// Set before any work and reset on each return path, so a nested call made while this
			// one runs returns immediately.
			_blnActionEncours = true ;
			
			// Null and empty are treated as the same code, so an unchanged code does nothing; a
			// null new code that differs from the stored one reaches Trim and throws.
			if((this.Enregistrement.get_COD_ENTITE( p_intnumEntite ) ?? "") != (p_strCodeEntite ?? "") )
			{
				if(p_strCodeEntite.Trim().Length > 0)
				{
					// An unknown entity code leaves the task unchanged and releases the guard; an
					// empty code skips this check and clears the level.
					if(claAppGestionEntite.Factory( _oPlanning, p_intnumEntite, p_strCodeEntite, out _oEntite, false ) == false)
					{
						_blnActionEncours = false ;
						return ;
					}
				}
				
				// Each later level whose configuration has an active link to the changed level is
				// blanked. For p_intnumEntite 2, levels 3 through ENTITE_MAX are checked.
				this.Enregistrement.set_COD_ENTITE( p_intnumEntite, p_strCodeEntite );
				// On vide les niveaux subsequent de la tache !
				for( int i = p_intnumEntite + 1 ; i <= claGlobalInfo.ENTITE_MAX ; i++ )
				{
					// On est sur que la liaison Marche car on a passé le test 
					if(claAppGestionConfigEntite.Factory( _oPlanning, i, out _oclaConfigEntiteZ, false ))
					{
						if(_oclaConfigEntiteZ.get_Liaison_Active( p_intnumEntite ) == true )
						{
							this.Enregistrement.set_COD_ENTITE( i, "" );
						}
					}
				}
				
				// Describes the entity's Code zone with Num_Zone_ZP 0; Lance_Recalcul_Methodes
				// also tries the same source with Num_Zone_ZP -1 when this exact key is not
				// registered.
				sElementSource sOrigine = new sElementSource();
				sOrigine.eTypeSource = eTypeElementSource.Entite;
				sOrigine.NumSource = p_intnumEntite;
				sOrigine.Num_Zone_ZP = 0;
				sOrigine.Nom_Zone = "Code";
		
				Lance_Recalcul_Methodes( sOrigine );
		
				setModified = true;
				
				f_Actualise_Affichage(eTypeActualisation.Entites);
				
				setModified = true;
			}
			this._blnActionEncours = false ;
		}


		
		/// <summary>
		/// Changement élément affecté dans la tache ; la méthode verifie qu'il ne change pas systematiquement !
		/// </summary>
		public void ChangeElementTechnique( int p_intNumElement, string p_strCodeElement )
		{
			// Evite double passage dans cette procedure 
			if( _blnActionEncours == true )
			{ 
				return ;
			}

			_blnActionEncours = true ;

			// This local shadows the field of the same name: the field is a dictionary of
			// technical elements keyed by element number. A new element is cached only if Charger
			// succeeds; otherwise the unloaded object is still used below but never stored.
			claAppGestionTacheElementTechnique _oclaGestionElementTechnique = new claAppGestionTacheElementTechnique( _oBag, _oPlanning );
			if (!this._oclaGestionElementTechnique.ContainsKey(p_intNumElement))
			{
				if (_oclaGestionElementTechnique.Charger(this.Identifiant, p_intNumElement))
				{
					this._oclaGestionElementTechnique.Add(p_intNumElement, _oclaGestionElementTechnique);
				}
			}
			else
			{
				_oclaGestionElementTechnique = this._oclaGestionElementTechnique[p_intNumElement];
			}
			
			// Null and empty compare equal, so recalculation runs only on a real change of code.
			if((_oclaGestionElementTechnique.Enregistrement.COD_ELEMENT_TECHNIQUE ?? "") != (p_strCodeElement ?? "") )
			{
				_oclaGestionElementTechnique.Enregistrement.COD_ELEMENT_TECHNIQUE =  p_strCodeElement;
				sElementSource sOrigine = new sElementSource();
				sOrigine.eTypeSource = eTypeElementSource.Element_Technique;
				// Num_Zone_ZP keeps its default here, so the lookup in Lance_Recalcul_Methodes
				// uses that value before falling back to -1.
				sOrigine.Nom_Zone = string.Empty;
				sOrigine.NumSource = p_intNumElement;
				Lance_Recalcul_Methodes( sOrigine );
			}
			this._blnActionEncours = false ;
		}


		/// <summary>
		/// Deletes the element, unloads it and drops it from the dictionary; an element number that
		/// is not cached does nothing.
		/// </summary>
		public void SupprimeElementTechnique(int p_intNumElement)
		{
			if(this._oclaGestionElementTechnique.ContainsKey( p_intNumElement ))
			{
				claAppGestionTacheElementTechnique _oclaGestionElementTechnique = this._oclaGestionElementTechnique[p_intNumElement];

				_oclaGestionElementTechnique.Supprimer();
				_oclaGestionElementTechnique.Decharger();

				this._oclaGestionElementTechnique.Remove(p_intNumElement);
			}
		}
		

		/// <summary>
		/// Execution d'une methode de calcul
		/// </summary>
		/// <param name="p_Type">Le type de calcul à lancer</param>
		/// <param name="params">paramètres utiles au calcul</param>
		/// <returns></returns>
		/// <remarks>La tache doit etre chargee</remarks>
		public object Lance_Recalcul_MethodesByType(eTypeMethodeCalcul p_Type, params object[] @params)
		{
			// Returns null when the task is not loaded, when no compiler exists, when no loaded
			// and active method matches, or for the transposition type. Otherwise it returns what
			// ExecuteMethode gave, even after an execution error.
			object retour = 0 ;

			if (EstCharger == false)
			{
				return null;
			}

			if (this._oPlanning.Compilateur == null)
			{
				return null;
			}

            if (claGlobalInfo.ModeTrace)
            {
                _oBag.AjouterTrace("Lancement d'une méthode de calcul : " + p_Type.ToString() + " sur la tâche identifiant : " + Identifiant.ToString(), 0);
            }

			// On va chercher la bonne méthode
			claAppGestionMethodeCalcul methodeCalcul = this._oPlanning.MethodesCalculPlanning.FindByAffectationType(claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(Code_Activite, Code_Ressource), p_Type );

			// The method is found from the affectation derived from the task's activity and
			// resource together with p_Type, so changing either code can select another method.
			if ((methodeCalcul != null && methodeCalcul.EstCharger) && methodeCalcul.Actif)
			{
                if (claGlobalInfo.ModeTrace) _oBag.AjouterTrace("Identifiant de la méthode de calcul : " + methodeCalcul.Identifiant.ToString(), 0);

                switch (methodeCalcul.Type)
				{
					case eTypeMethodeCalcul.CalculCadenceExpert:
					case eTypeMethodeCalcul.CalculCadenceAutomatique:

						decimal p1;
						// Exactly one parameter overrides the planned rate; it must be a boxed
						// decimal, since unboxing any other type throws InvalidCastException. The
						// formula receives this task and the rate.
						if (@params != null && @params.Length == 1)
						{
							p1 = (decimal)@params[0];

							if (claGlobalInfo.ModeTrace)
							{
								_oBag.AjouterTrace("Utilisation de la cadence passée en paramètre : " + p1.ToString(), 0);
							}
						}
						else
						{
							p1 = Cadence_Prevue;

							if (claGlobalInfo.ModeTrace)
							{
								_oBag.AjouterTrace("Utilisation de la cadence prévue : " + p1.ToString(), 0);
							}
						}

						object[] objectArray1 = new object[] { this, p1 };

						retour = this._oPlanning.Compilateur.ExecuteMethode(methodeCalcul.Identifiant, objectArray1);

						if (claGlobalInfo.ModeTrace)
						{
                            _oBag.AjouterTrace("Résultat du calcul de la cadence prévue : " + retour.ToString(), 0);
						}

						// On an execution error the message is shown and journalled. The error
						// text is stored on the method, which is saved only if Valider succeeds.
						if (this._oPlanning.Compilateur.LastExecutionInError)
						{
							this.Active_Evenement_Message = true;
							this._strMessage = this._oBag.Local.GetText(( Asy.Id_Res),"_#1449", "La formule programmable %1, présente une erreur d'éxécution sur la tâche : %3.%/%/Erreur :%/%2", methodeCalcul.Libelle, this._oPlanning.Compilateur.LastExecutionErrorMessage,  Identifiant.ToString());
							f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
							this._oBag.AjouterJournal(this._strMessage, 0);

							if (claGlobalInfo.ModeTrace)
							{
								_oBag.AjouterTrace("Erreur dans le calcul de la cadence prévue : " + _strMessage, 0);
							}

							methodeCalcul.Erreur_Execution = this._oPlanning.Compilateur.LastExecutionErrorMessage;

							int ret = -1;
							if (methodeCalcul.Valider(ref ret) == true)
								methodeCalcul.Enregistrer();
						}

						return retour;

					case eTypeMethodeCalcul.CalculReglageExpert:
					case eTypeMethodeCalcul.CalculReglageAutomatique:

						int p2;
						// Exactly one parameter overrides the planned setup and must be a boxed
						// int.
						if (@params != null && @params.Length == 1)
						{
							p2 = (int)@params[0];

							if (claGlobalInfo.ModeTrace)
							{
								_oBag.AjouterTrace("Utilisation du réglage passé en paramètre : " + p2.ToString(), 0);
							}
						}
						else
						{
							p2 = Duree_Reglage_Prevue;

							if (claGlobalInfo.ModeTrace)
							{
								_oBag.AjouterTrace("Utilisation du réglage prévue : " + p2.ToString(), 0);
							}
						}

						object[] objectArray2;
						claAppGestionTache oTachePrec = null;
						// Tache précédente de la meme ressource
                        
                        if (claGlobalInfo.ModeTrace)
                        {
                            _oBag.AjouterTrace("Identifiant de la tâche précédente : " + _lngIdTachePrededenteCalcul.ToString(), 0);
                        }

						// _lngIdTachePrededenteCalcul above 0 names the previous task explicitly;
						// if it cannot be loaded, the input setup p2 is returned without running
						// the formula. -1 means no previous task and passes null. Any other value
						// falls back to GetTachePrecedente.
						if (_lngIdTachePrededenteCalcul > 0)
						{
							if (!claAppGestionTache.Factory(_oPlanning, _lngIdTachePrededenteCalcul, out oTachePrec, true))
							{
								this._strMessage = this._oBag.Local.GetText(( Asy.Id_Res),"_#1634","Avant l'appel à la formule programmable la tâche ID : %1, n'a pas été touvée", _lngIdTachePrededenteCalcul.ToString());
								this._oBag.AjouterJournal(this._strMessage, 0);

								if (claGlobalInfo.ModeTrace)
								{
                                    _oBag.AjouterTrace("La tâche précédente n'a pas été trouvée", 0);
								}

								return p2;
							}
						}
						else if (_lngIdTachePrededenteCalcul == -1)
						{
							oTachePrec = null;

							if (claGlobalInfo.ModeTrace)
								_oBag.AjouterTrace("Pas de tâche précédente", 0);
						}
						else
						{
							oTachePrec = GetTachePrecedente();

							if (claGlobalInfo.ModeTrace)
							{
								if (oTachePrec != null && oTachePrec.EstCharger )
								{
                                    _oBag.AjouterTrace("Tâche précédente de la tâche courante : " + oTachePrec.Identifiant.ToString(), 0);
								}
								else
								{
									_oBag.AjouterTrace("Tâche précédente de la tâche courante non trouvée ", 0);
								}
							}
						}
						// The setup formula receives this task, the previous task (possibly null)
						// and the setup value.
						objectArray2 = new object[] { this, oTachePrec, p2 };
						retour = this._oPlanning.Compilateur.ExecuteMethode(methodeCalcul.Identifiant, objectArray2);

						if (claGlobalInfo.ModeTrace)
						{
							_oBag.AjouterTrace("Résultat du calcul du réglage prévue : " + retour.ToString(), 0);
						}

						if (this._oPlanning.Compilateur.LastExecutionInError)
						{
							this.Active_Evenement_Message = true;
							this._strMessage = this._oBag.Local.GetText(( Asy.Id_Res),"_#1449", "La formule programmable %1, présente une erreur d'éxécution sur la tâche : %3.%/%/Erreur :%/%2", methodeCalcul.Libelle, this._oPlanning.Compilateur.LastExecutionErrorMessage, Identifiant.ToString());
							f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
							this._oBag.AjouterJournal(this._strMessage, 0);

							if (claGlobalInfo.ModeTrace)
							{
								_oBag.AjouterTrace("Erreur dans le calcul du réglage prévue : " + _strMessage, 0);
							}

							methodeCalcul.Erreur_Execution = this._oPlanning.Compilateur.LastExecutionErrorMessage;

							int ret = -1;
							if (methodeCalcul.Valider(ref ret) == true)
								methodeCalcul.Enregistrer();
						}

						return retour;

					// Transposition methods are not run here, so this type falls through to the
					// null return.
					case eTypeMethodeCalcul.CalculTranspositionUniteOeuvre :
                        break;
				}
			}

			return null;
		}


		
		/// <summary>
		/// Recalcul des valeurs, qui utilisent la zone p_Elem en formule programmable
		/// </summary>
		public void Lance_Recalcul_Methodes(sElementSource p_Elem)
		{
			// Set whenever a method ran, so the display is refreshed only after an actual
			// recalculation.
			bool myMaj	= false;

			if(this.EstCharger == false )
			{
				return ;
			}

			bool blnInitEntite = false;

			// On recherche si il y a un type générique , c'est un type où le numero n'est pas positionne !!!
			sElementSource sElementSourceOri = new sElementSource();
			// Copy of the source that differs from p_Elem only by Num_Zone_ZP -1, the generic form
			// whose key matches any zone number.
			sElementSourceOri.eTypeSource = p_Elem.eTypeSource;
			sElementSourceOri.Nom_Zone = p_Elem.Nom_Zone ;
			sElementSourceOri.NumSource = p_Elem.NumSource;
			sElementSourceOri.Num_Donnee = p_Elem.Num_Donnee;
			sElementSourceOri.Num_Zone_ZP = -1; 

			// The exact key is tried first and then the generic one; with neither registered the
			// method returns without refreshing anything.
			if(!_lstProprietesCalcul.ContainsKey(p_Elem.ToString()))
			{
				if(!_lstProprietesCalcul.ContainsKey(sElementSourceOri.ToString()))
				{
					return ;
				}
				else
				{
					blnInitEntite = true;
				}

			}
			// On recherche alors la liste des methodes qui fonctionnent a ce niveau
			if(blnInitEntite == false)
			{
				// Each registered method ID is resolved, and only loaded, active methods run. Rate
				// types rerun Calcul_Temps_Passage_Prevue, setup types rerun
				// Calcul_Temps_Reglage_Prevu and QuantiteBesoin recomputes needs for that method;
				// an ID listed twice runs twice.
				for(int i = 0, loopTo = _lstProprietesCalcul[p_Elem.ToString()].Count - 1; i <= loopTo; i++)
				{
					claAppGestionMethodeCalcul oclaAppGestionMethodeCalcul = _oPlanning.MethodesCalculPlanning.FindByID(_lstProprietesCalcul[p_Elem.ToString()][i] ) ;

					if(oclaAppGestionMethodeCalcul != null && oclaAppGestionMethodeCalcul.EstCharger && oclaAppGestionMethodeCalcul.Actif)
					{
						switch (oclaAppGestionMethodeCalcul.Type)
						{
							case eTypeMethodeCalcul.CalculTranspositionUniteOeuvre :
								break;

							case eTypeMethodeCalcul.CalculCadenceExpert :
							case eTypeMethodeCalcul.CalculCadenceAutomatique:
								Calcul_Temps_Passage_Prevue(false);
								myMaj = true;
								break;

							case eTypeMethodeCalcul.CalculReglageExpert :
							case eTypeMethodeCalcul.CalculReglageAutomatique :
								Calcul_Temps_Reglage_Prevu(false);
								myMaj = true;
								break;

							case eTypeMethodeCalcul.QuantiteBesoin :
								Calcul_Valeur_Besoins(oclaAppGestionMethodeCalcul.Identifiant);
								myMaj = true;
								break;
						}
					}
				}
			}
			else
			{
				// Same dispatch as above, applied to the generic list.
				for(int i = 0, loopTo1 = _lstProprietesCalcul[sElementSourceOri.ToString()].Count - 1; i <= loopTo1; i++)
				{
					claAppGestionMethodeCalcul oclaAppGestionMethodeCalcul = _oPlanning.MethodesCalculPlanning.FindByID(_lstProprietesCalcul[sElementSourceOri.ToString()][i]);
					if(oclaAppGestionMethodeCalcul != null && oclaAppGestionMethodeCalcul.EstCharger && oclaAppGestionMethodeCalcul.Actif)
					{
						switch (oclaAppGestionMethodeCalcul.Type)
						{
							case eTypeMethodeCalcul.CalculTranspositionUniteOeuvre :
								break;

							case eTypeMethodeCalcul.CalculCadenceExpert :
							case eTypeMethodeCalcul.CalculCadenceAutomatique:
								Calcul_Temps_Passage_Prevue(false);
								myMaj = true;
								break;

							case eTypeMethodeCalcul.CalculReglageExpert :
							case eTypeMethodeCalcul.CalculReglageAutomatique :
								Calcul_Temps_Reglage_Prevu(false);
								myMaj = true;
								break;

							case eTypeMethodeCalcul.QuantiteBesoin :
								Calcul_Valeur_Besoins(oclaAppGestionMethodeCalcul.Identifiant);
								myMaj = true;
								break;
						}
					}
				}
			}

			// Reached only when a list matched; a technical element source always forces the
			// refresh even if no listed method was active.
			switch (p_Elem.eTypeSource)
			{
				case eTypeElementSource.Element_Technique :
					myMaj = true;
					break;

				case eTypeElementSource.Tache :
					break;

				case eTypeElementSource.Ressource :
					break;
					
				case eTypeElementSource.Entite :
					break;

				case eTypeElementSource.Information_Process :
					break;
			}


			if(myMaj)
			{
				// One refresh covers entities, ZP and display together.
				f_Actualise_Affichage((eTypeActualisation)(eTypeActualisation.Entites | eTypeActualisation.ZP | eTypeActualisation.Affichage));
			}
		}

		/// <summary>
		/// Avant le recalcul des dates au plus tard , on recalcule les dates de debut et de fin souhaitées ( donnees en fonction de la borne )
		/// Remarque : les avance sur les dates sont pour l'instant non traitees
		/// </summary>
		public void Recalcul_Dates_Contraintes(bool p_blnPropager = true)
		{
			/// Remise a 0 des variables en memoire
			_dteFinPlusTardSucesseurs = null;
			// Clearing these nullable caches makes the GetDateContrainte calls below recompute
			// instead of reusing earlier values.
			_dteFinPlusTardReelle = null;
			_dteFinPlusTardGamme = null;
			_dteDebutplusTotReelle = null;
			_dteDebutplusTotPredecesseurs = null;
			_dteDebutplusTotMarqueur = null;
			_dteDebutplusTotGamme = null;

			// These calls refill the cached gamme and predecessor dates; their returned values are
			// discarded.
			GetDateContrainte(eTypeContrainte.Debut_Gamme);
			GetDateContrainte(eTypeContrainte.Debut_Manuelle);
			GetDateContrainte(eTypeContrainte.Debut_Marqueur);
			GetDateContrainte(eTypeContrainte.Debut_Predecesseur);
			GetDateContrainte(eTypeContrainte.Fin_Gamme);
			GetDateContrainte(eTypeContrainte.Fin_Manuelle);
			GetDateContrainte(eTypeContrainte.Fin_Successeur);

			f_Calcul_Date_Plus_Tard_Reelle();
			f_Calcul_Date_Plus_Tot_Reelle();

			// When false, only this task's dates are recomputed and no other task is touched.
			if (p_blnPropager)
				PropagerContraintes();
		}


		/// <summary>
		/// Recalcul des dates au plus tard de la tâche courante dépendantes du graphe des tâches !!!
		///   Propage les calculs aux tâches pred si elles changent !
		/// </summary>
		public void Recalcul_Date_Au_PlusTard()
		{
			/// Remise a 0 des variables en memoire
			_dteFinPlusTardSucesseurs = null;
			// Only the successor and gamme caches are cleared; the cached real latest date is
			// recomputed by f_Calcul_Date_Plus_Tard_Reelle. Each propagation starts with an empty
			// list.
			_dteFinPlusTardGamme = null;

			if (f_Calcul_Date_Plus_Tard_Reelle())
			{
				List<sPropagation> oProgation = new List<sPropagation>();
				PropagerContrainte_DateFinAuPlusTard(ref oProgation, null, null);
			}
		}

		public void Recalcul_Date_Au_PlusTot()
		{
			// Clears the earliest-start caches; propagation runs only when
			// f_Calcul_Date_Plus_Tot_Reelle returns true.
			_dteDebutplusTotPredecesseurs = null;
			_dteDebutplusTotMarqueur = null;
			_dteDebutplusTotGamme = null;

			if (f_Calcul_Date_Plus_Tot_Reelle())
			{
				List<sPropagation> oProgation = new List<sPropagation>();
				PropagerContrainte_DateDebutAuPlusTot(ref oProgation, null, null);
			}
		}


		public bool Recalcul_Tache()
		{
			// A start outside working time is moved to the start of the next working period in the
			// task's calendar.
			if (!_oPlanning.Chrono.Calendrier_IsWorktime(Date_Debut_Tache, GetCodeCalendrier()))
			{
				Date_Debut_Tache = _oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(Date_Debut_Tache, GetCodeCalendrier());
			}
			

			Calcul_Date_Fin_Tache();

			// When the task lasts more than one minute, seconds are stripped from the start and
			// the end is recomputed. For example, start 08:00:30 and end 08:10:30 give 10 minutes,
			// so the start becomes 08:00 before the second end calculation.
			if ( (Date_Fin_Tache - Date_Debut_Tache).TotalMinutes > 1)
			{
				Date_Debut_Tache = f_SupprimerSecondes(Date_Debut_Tache);
				Calcul_Date_Fin_Tache();
			}

			//Calcul domaine tache
			switch ((eMethode_Saisie_Temps)Methode_Saisie_Temps)
			{
				// EnregEcran copies the end to the declared end and Qte computes the declared end,
				// both only for finished tasks; Chrono recomputes the realised time whether
				// finished or not.
				case eMethode_Saisie_Temps.EnregEcran : //enregistraemetn direct
					if (Terminer == true)
					{
						Enregistrement.DATE_FIN_TACHE_DECLAREE = Date_Fin_Tache;
					}
					break;
				case eMethode_Saisie_Temps.Qte : //Calcul Date
					if (Terminer == true)
					{
						Calcul_Date_Fin_Tache_Declaree();
					}
					break;
				case eMethode_Saisie_Temps.Chrono ://Calcul Chrono
					Calcul_Temps_Realise();
					break;
			}

			Calcul_Temps_Actualise();

			Recalcul_Date_Au_PlusTot(); //On recalcule d'abord les dates au plus tot de la tache ...
			Recalcul_Date_Au_PlusTard(); //... Puis les dates au plus tard

			return true;
		}

		public bool Recalcul_Taches_Ressource(string p_strCodeRessource)
		{
			return true;
		}

		public bool Recalcul_Taches_Ressource(string p_strCodeRessource, string p_strOperation)
		{
			return true;
		}

		public bool Recalcul_Taches_Operation(string p_strCodeOperation)
		{
			return true;
		}

		//-----------------------------------------
		//
		//Verifie si la ressource passée en paramètre est reference dans la tache chargée
		// p_strCodeRessource:  code ressource à verifier
		//-----------------------------------------
		public bool  Ressource_Dans_Tache(string p_strCodeRessource)
		{
			// Searches every row of the planning's TACHE table for the resource code, not only the
			// loaded task; returns true on any match.
			string Filtre;

			Filtre = "";

			AddFiltreEgale(this._oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref Filtre, p_strCodeRessource, false);

			if(this._oPlanning.dsTache.TACHE.Select(Filtre ).Length == 0)
			{
				return false ;
			}

			return true ;
		}

		//-----------------------------------------
		//Recupere la date de contrainte en fonction du type saisi
		//-----------------------------------------
		public DateTime GetDateContrainte(eTypeContrainte p_Type, int p_SensEntrant = -1)
		{
			// Returns XGANTT_DATE_NULLE when the matching date is absent or the type is not
			// handled. Gamme and predecessor dates are cached in nullable fields until a Recalcul
			// method clears them.
			DateTime dteRetour;

			dteRetour = claGlobalInfo.XGANTT_DATE_NULLE;

			switch (p_Type)
			{
				case eTypeContrainte.Debut_Gamme:
					{
						if (_dteDebutplusTotGamme == null)
						{
							_dteDebutplusTotGamme = f_getDateDebutPlusTotGamme( null);
						}

						dteRetour = _dteDebutplusTotGamme.Value;
						break;
					}
				case eTypeContrainte.Debut_Manuelle:
					{
						if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_SAISIENull() == false)
						{
							dteRetour = this.Enregistrement.DATE_DEBUT_PLUS_TOT_SAISIE;
						}

						break;
					}
				case eTypeContrainte.Debut_Marqueur:
					{
						if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull() == true)
						{
							dteRetour = claGlobalInfo.XGANTT_DATE_NULLE;
						}
						else
						{
							dteRetour = Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS;

						}
						break;
					}
				case eTypeContrainte.Debut_Predecesseur:
					{
						if (_dteDebutplusTotPredecesseurs == null)
						{
							// Set before computing, so any nested Debut_Predecesseur request made
							// during GetDateDebutPlusTot_Precedentes gets the null date instead of
							// recomputing.
							_dteDebutplusTotPredecesseurs = claGlobalInfo.XGANTT_DATE_NULLE;
							_dteDebutplusTotPredecesseurs = GetDateDebutPlusTot_Precedentes();
						}

						dteRetour = _dteDebutplusTotPredecesseurs.Value;

						break;
					}
				case eTypeContrainte.Debut_Reelle:
					{
						dteRetour = Date_Debut_Au_plus_Tot_Reelle;
						break;
					}
				case eTypeContrainte.Fin_Gamme:
					{
						if (_dteFinPlusTardGamme == null)
						{
							_dteFinPlusTardGamme = f_getDateFinPlusTardGamme();
						}

						dteRetour = _dteFinPlusTardGamme.Value;
						break;
					}
				case eTypeContrainte.Fin_Manuelle:
					{

						if (Enregistrement.IsDATE_FIN_PLUS_TARD_SAISIENull() == false)
						{
							dteRetour = Enregistrement.DATE_FIN_PLUS_TARD_SAISIE;
						}

						break;
					}

				case eTypeContrainte.Fin_Reelle:
					{
						dteRetour = Date_Fin_Au_Plus_Tard_Reelle;
						break;
					}

				case eTypeContrainte.Fin_Successeur:
					{
						// The successor date comes from the property and is not cached here.
						dteRetour = Date_Fin_Plus_Tard_Successeurs;
						break;
					}
			}
			return dteRetour;
		}

		//-----------------------------------------
		// Recupere la date minimum ( date au plus tot ) de la tache
		// Date au plus tot donnée par le chargement de la tache  avant le démarrage de l'application 
		// OU Date au plus tot donnée par le marqueur saisi pour cette tache
		// On prend la plus petite des deux
		//-----------------------------------------
		public DateTime GetDateDebutPlusTot()
		{
			// Takes the later of the real earliest date and the record's calculated earliest date,
			// then the later of that and the marker date. For example, real 10:00, calculated
			// 09:00 and marker 11:00 give 11:00; with none set the result is the null date.
			DateTime dteCalcul;
			DateTime dteCalcule;
			DateTime dteMarqueur;
			DateTime dteRetour;
			bool blnDebutCharge = true;
			bool blnDebutCalcule = true;
			bool blnDebutMarqueur = true;


			dteCalcul = default(DateTime);
			dteCalcule = default(DateTime);
			dteMarqueur = default(DateTime);

			if (Date_Debut_Au_plus_Tot_Reelle > claGlobalInfo.XGANTT_DATE_NULLE)
			{
				dteCalcul = _dteDebutplusTotReelle.Value;
				blnDebutCharge = true;
			}
			else
			{
				blnDebutCharge = false;
			}

			if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_CALCULEENull() == false)
			{
				dteCalcule = this.Enregistrement.DATE_DEBUT_PLUS_TOT_CALCULEE;
				blnDebutCalcule = true;
			}
			else
			{
				blnDebutCalcule = false;
			}

			if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull() == false)
			{
				dteMarqueur = Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS;
				blnDebutMarqueur = true;
			}
			else
			{
				blnDebutMarqueur = false;
			}



			if (blnDebutCharge & blnDebutCalcule)
			{
				// Compare above 0 means dteCalcul is later, so the later of the two dates is kept.
				if (DateTime.Compare(dteCalcul, dteCalcule) > 0)
				{
					dteRetour = dteCalcul;
				}
				else
				{
					dteRetour = dteCalcule;
				}
			}
			else if (blnDebutCharge & !blnDebutCalcule)
			{
				dteRetour = dteCalcul;
			}
			else if (!blnDebutCharge & blnDebutCalcule)
			{
				dteRetour = dteCalcule;
			}
			else
			{
				dteRetour = claGlobalInfo.XGANTT_DATE_NULLE;
			}

			// A marker alone is returned as is; with another date it wins only when later.
			if ((blnDebutMarqueur) & (dteRetour != claGlobalInfo.XGANTT_DATE_NULLE))
			{
				if (DateTime.Compare(dteRetour, dteMarqueur) < 0)
				{
					dteRetour = dteMarqueur;
				}
			}
			else if (blnDebutMarqueur)
			{
				dteRetour = dteMarqueur;
			}


			return dteRetour;
		}

		public DateTime GetDateFinPlusTard()
		{
			// Returns the earlier of the real latest end and the successors' latest end, ignoring
			// either one when it equals the null date. For example, real 18:00 and successors
			// 16:00 give 16:00.
			DateTime dteSucesseur;
			DateTime dteReel;
			DateTime dteRetour;
			bool blnFinReel = true;
			bool blnFinSucc = true;

			dteSucesseur = default(DateTime);
			dteReel = default(DateTime);

			// -----
			if (_dteFinPlusTardReelle == null)
			{
				// Fills the real latest-end cache when empty; _dteFinPlusTardSucesseurs must
				// already hold a value, because Value on an empty nullable throws
				// InvalidOperationException.
				f_Calcul_Date_Plus_Tard_Reelle();
			}

			if (_dteFinPlusTardReelle.Value > claGlobalInfo.XGANTT_DATE_NULLE)
			{
				dteReel = _dteFinPlusTardReelle.Value;
				blnFinReel = true;
			}
			else
			{
				blnFinReel = false;
			}

			if (_dteFinPlusTardSucesseurs.Value > claGlobalInfo.XGANTT_DATE_NULLE)
			{
				dteSucesseur = _dteFinPlusTardSucesseurs.Value;
				blnFinSucc = true;
			}
			else
			{
				blnFinSucc = false;
			}

			// ------

			if (blnFinReel & blnFinSucc)
			{
				if (DateTime.Compare(dteReel, dteSucesseur) < 0)
				{
					dteRetour = dteReel;
				}
				else
				{
					dteRetour = dteSucesseur;
				}
			}
			else if (blnFinReel & !blnFinSucc)
			{
				dteRetour = dteReel;
			}
			else if (!blnFinReel & blnFinSucc)
			{
				dteRetour = dteSucesseur;
			}
			else
			{
				dteRetour = claGlobalInfo.XGANTT_DATE_NULLE;
			}

			return dteRetour;
		}

		

		/// <summary>
		/// Recherche si les tâches de la glisse sont modifiées par le calcul de cette tâche
		/// et force alors la valeur de la date de debut au plus tot à la nouvelle valeur calculée
		/// </summary>
		/// <param name="p_lstListeTacheModifiees"></param>
		/// <param name="p_blnAjouteHisto"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		public bool Replace_Tache_Gamme_Date_Debut_PlusTot(List<System.Data.DataRow> p_lstListeTacheModifiees, bool p_blnAjouteHisto)
		{
			// The task must appear in its own real gamme, which is built on demand; iIndex stays
			// -1 otherwise and GammeReel[-1] throws.
			int iIndex = -1;

			if ((GammeReel == null))
				Recherche_Gamme_Reelle();

			for (int i = 0, loopTo = GammeReel.Count - 1; i <= loopTo; i++)
			{
				if (GammeReel[i].lngIdentifiant == Identifiant)
				{
					iIndex = i;
					break;
				}
			}

			// Only a start earlier than the real earliest date is moved. Each moved task is
			// flagged for a full refresh and added to p_lstListeTacheModifiees, and then the
			// incoming nodes are processed recursively with history on.
			if (Date_Debut_Tache < this._dteDebutplusTotReelle.Value)
			{
				claAppHistorique _oHisto = new claAppHistorique();

				// On sauvegarde la tâche à modifier dans l'historique
				if (p_blnAjouteHisto)
				{
					_oHisto.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, this.Enregistrement);
				}

				this.Date_Debut_Tache = this._dteDebutplusTotReelle.Value;

				// Ajoute cette tache dans la liste des tâche modifiées pour forcer leur rafraichissement
				claModifTache _oclaModifTache = new claModifTache(Identifiant);
				_oclaModifTache.ModifierTout();
				_oPlanning.ColModifTache.Add(_oclaModifTache);

				p_lstListeTacheModifiees.Add(this.Enregistrement);

				if (p_blnAjouteHisto)
				{
					// Sauvegarde sur la base de données l'état de l'enregistrement modifié dans l'historique (l'action Annuler_modification)
					// ne sera possible sur un enregistrement que si cet enregistrement a été préalablement sauvé par enregistrerFull
					this.EnregistrerFull(true, true);

					// On ajoute maintenant dans l'historique le descriptif des actions à appliquer pour annuler la modification
					this._oPlanning.Historique.Ajouter_Element(_oHisto);
				}

				// Recursion stops at any task whose start already respects its earliest date,
				// since that task changes nothing and visits no further nodes.
				foreach (sNoeudReel oNoeud in GammeReel[iIndex].Entrant)
				{
					oNoeud.Tache.Replace_Tache_Gamme_Date_Debut_PlusTot(p_lstListeTacheModifiees, true);
				}
			}

			return true;
		}
	}
}
