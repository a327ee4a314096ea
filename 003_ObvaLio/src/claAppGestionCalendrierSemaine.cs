/*
 * Manages the week rows of one calendar held in the planning's dsCalendrier dataset.
 * Charger(string) selects all weeks of a calendar code, sorted by start date, into an array. Find,
 * Find_Dich or Charger(code, date) then picks one row as the current record and opens an edit on
 * it unless the manager is read-only. Each week row can point to a weekly type week and to an
 * exceptional week, both SEMAINE_TYPE rows whose seven day slots are read through column names
 * built from a day index 1 to 7. The copy methods locate or add the destination week and change
 * its exceptional week through claAppGestionSemaine and claAppGestionJour helpers. They then run
 * Valider and Enregistrer in that order, and finally delete the week, or only its exceptional
 * part, when nothing is left in it.
 */
using System;
using System.Data;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;


namespace ObvaLio
{
	/// <summary>
	/// The state flags used here (_rowDetail, _blnCharger, _blnEdition, _blnNouveau, _blnValide,
	/// _blnLectureSeule) come from claAppGestionRoot. Each public operation sets or reads them, so
	/// the order Find or Charger, then Valider, then Enregistrer matters.
	/// </summary>
	public class claAppGestionCalendrierSemaine : claAppGestionRoot
	{
		/// <summary>
		/// Weeks of the loaded calendar in the order selected by Charger(string). Enregistrer
		/// appends newly saved rows at the end, and Supprimer closes the gap left by a removed row.
		/// </summary>
		private dsCalendrier.CALENDRIER_SEMAINERow[] _tabCalendrierSemaines = null;
		/// <summary>
		/// Calendar code stored by both Charger overloads. Copie and CopieJour pass it to Ajouter
		/// when the destination week does not exist yet.
		/// </summary>
		private string _strCodeCalendrier;

		/// <summary>
		/// Either argument may be null: the source table and the localized title are each set only
		/// when the matching argument is present.
		/// </summary>
		public claAppGestionCalendrierSemaine(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning)
			: base(p_oBag, p_oPlanning)
		{
			if (_oPlanning != null)
			{
				this._dtSource = _oPlanning.dsCalendrier.CALENDRIER_SEMAINE;
			}
			if (_oBag != null)
			{
				this._strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0256", "Contrôle de gestion des semaines de calendrier");
			}
			// An empty array rather than null lets Find, Find_Dich and Valider read it before any
			// Charger.
			_tabCalendrierSemaines = new dsCalendrier.CALENDRIER_SEMAINERow[0];
		}


		/// <summary>
		/// Current row, cast from _rowDetail. It stays null until Find, Find_Dich, Ajouter or a
		/// Charger sets it, and Decharger and Supprimer reset it to null.
		/// </summary>
		public dsCalendrier.CALENDRIER_SEMAINERow Enregistrement
		{
			get { return ((dsCalendrier.CALENDRIER_SEMAINERow)_rowDetail); }
		}


		public dsCalendrier.CALENDRIER_SEMAINERow[] Enregistrements
		{
			get { return (_tabCalendrierSemaines); }
		}

		/// <summary>
		/// Reads as empty whenever the weekly flag is off, even if a code is still stored. The
		/// setter writes only when the value differs, with null treated as empty, and turns the
		/// flag on exactly when the new code has non-blank text: setting "  " stores the blank code
		/// with the flag off.
		/// </summary>
		public string CodeSemaineHebdomadaire
		{
			get
			{
				if (Enregistrement != null && Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
					return Enregistrement.COD_SEMAINE_TYPE_HEBDO;
				else
					return string.Empty;
			}
			set
			{
				if( Enregistrement != null )
				{
					if ((value??"") != (Enregistrement.COD_SEMAINE_TYPE_HEBDO??""))
					{
						Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = (value ?? "").Trim().Length > 0;
						Enregistrement.COD_SEMAINE_TYPE_HEBDO = value;
					}
				}
			}
		}

		/// <summary>
		/// Same rules as CodeSemaineHebdomadaire, applied to the exceptional week code and its
		/// flag.
		/// </summary>
		public string CodeSemaineExceptionnelle
		{
			get
			{
				if (Enregistrement != null && Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
					return Enregistrement.COD_SEMAINE_EXCEPTIONNELLE;
				else
					return string.Empty;

			}
			set
			{
				if (Enregistrement != null)
				{
					if ((value ?? "") != (Enregistrement.COD_SEMAINE_EXCEPTIONNELLE ?? ""))
					{
						Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = (value ?? "").Trim().Length > 0;
						Enregistrement.COD_SEMAINE_EXCEPTIONNELLE = value;
					}
				}
			}
		}



		/// <summary>
		/// The setter changes only the flag, not the code, so Ajoute_Semaine_Exceptionnelle writes
		/// the code separately.
		/// </summary>
		public bool SemaineExceptionnelleActive
		{
			get
			{
				return ( Enregistrement != null && Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE && Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE );
			}
			set
			{
				if ( Enregistrement != null )
				{
					Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = value;
				}
			}
		}

		/// <summary>
		/// Weekly counterpart of SemaineExceptionnelleActive: reads false with no current record,
		/// and its setter writes the flag only.
		/// </summary>
		public bool SemaineHebdomadaireActive
		{
			get
			{
				return ( Enregistrement != null && Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE && Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE );
			}
			set
			{
				if ( Enregistrement != null )
				{
					Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = value;
				}
			}
		}

		public claAppGestionSemaine claAppGestionSemaine
		{
			get { return null; }
			set { }
		}

		#region CLAPPGESTIONROOT
		/// <summary>
		/// Linear scan for a non-deleted week whose stored start equals the date part of
		/// p_DateJour1. On a match the row becomes current, an edit is opened unless the manager is
		/// read-only, and f_SauvegardeData is called. On a miss, or when nothing is loaded, the
		/// current row is cleared, which is what lets Copie and CopieJour call Ajouter next.
		/// </summary>
		public bool Find(DateTime p_DateJour1)
		{
			if (this.EstCharger)
			{
				foreach (dsCalendrier.CALENDRIER_SEMAINERow oRow in _tabCalendrierSemaines)
				{
					if (oRow != null)
					{
						if (oRow.RowState != DataRowState.Deleted && (DateTime)oRow.DATE_DEBUT_SEMAINE == p_DateJour1.Date )
						{
							this._rowDetail = oRow;
							_blnValide = false;
							_blnNouveau = false;
							if (!this._blnLectureSeule)
							{
								// BeginEdit is skipped when the row already has a Proposed
								// version, so an edit already open on it is kept as is.
								if (!this.Enregistrement.HasVersion(DataRowVersion.Proposed))
									this.Enregistrement.BeginEdit();
								_blnEdition = true;
							}
							else
								_blnEdition = false;
							_blnCharger = true;
							this.f_SauvegardeData();
							return (true);
						}
					}
				}
			}
			else
				f_Message_Objet_Non_Charger();
			this._rowDetail = null;
			return (false);
		}

		/// <summary>
		/// Binary search over _tabCalendrierSemaines, which relies on the ascending start-date
		/// order from Charger(string). An empty array, or a date before the first or after the last
		/// week, returns false at once without clearing the current row. Example with five weeks,
		/// searching the fourth: bounds 0 and 4 give index 2; the date is later, so the lower bound
		/// becomes 3. Math.Round(3.5) gives 4 by banker's rounding; the date is earlier, so the
		/// upper bound becomes 3, and index 3 matches.
		/// </summary>
		public bool Find_Dich(DateTime p_DateJour1)
 		{
			// This local hides the Enregistrement property. The this.Enregistrement calls on the
			// match path read the property, which by then returns the same row through _rowDetail.
			dsCalendrier.CALENDRIER_SEMAINERow Enregistrement = null;
			int intSource;
			int intDest;
			int intIntermediaire;
			bool blnTrouver = false;
			bool blnMoitie = false;

			intSource = 0;
			if (EstCharger)
			{
				if (_tabCalendrierSemaines.Length == 0)
					return false;
				else
				{
					// Times are dropped from the searched date; Charger(string) removed from the
					// array any week whose start has an hour.
					p_DateJour1 = p_DateJour1.Date;
					// Recherche de l'élément ?
					Enregistrement = (dsCalendrier.CALENDRIER_SEMAINERow)_tabCalendrierSemaines.GetValue(0);
					if (p_DateJour1 < (DateTime)Enregistrement.DATE_DEBUT_SEMAINE)
						return false;
					Enregistrement = (dsCalendrier.CALENDRIER_SEMAINERow)_tabCalendrierSemaines.GetValue(_tabCalendrierSemaines.Length - 1);
					if (p_DateJour1 > (DateTime)Enregistrement.DATE_DEBUT_SEMAINE)
						return false;
					intDest = _tabCalendrierSemaines.Length - 1;
					if (intDest >= 0)
					{
						// blnMoitie only becomes true right before a return, so the loop is left
						// only through one of the returns inside it.
						while (!(blnTrouver & blnMoitie))
						{
							intIntermediaire = (int)Math.Round((double)(intDest + intSource) / 2);
							Enregistrement = (dsCalendrier.CALENDRIER_SEMAINERow)_tabCalendrierSemaines.GetValue(intIntermediaire);
							DateTime strAuxiliaire =(DateTime)Enregistrement.DATE_DEBUT_SEMAINE;
							if (p_DateJour1 == strAuxiliaire)
							{
								this._rowDetail = Enregistrement;
								_blnValide = false;
								_blnNouveau = false;
								if (!this._blnLectureSeule)
								{
									if (!this.Enregistrement.HasVersion(DataRowVersion.Proposed))
										this.Enregistrement.BeginEdit();
									_blnEdition = true;
								}
								else
									_blnEdition = false;
								_blnCharger = true;
								this.f_SauvegardeData();
								return (true);
							}
							else
							{
								// Bounds that have met or crossed without a match mean the date
								// falls between two stored weeks.
								if (intSource >= intDest)
								{
									blnMoitie = true;
									return false;
								}
								else
								{
									if (p_DateJour1 < strAuxiliaire)
										intDest = intIntermediaire - 1;
									else
										intSource = intIntermediaire + 1;
								}
							}
						}
					}
				}
			}
			else
				f_Message_Objet_Non_Charger();
			this._rowDetail = null;
			return (false);
		}

		/// <summary>
		/// Returns true if an active day slot of the exceptional or weekly type week carries the
		/// code strJourFiltre. It checks both weeks for day 1, then both for day 2, and so on. A
		/// slot whose active flag is off never matches, even if a code is still stored in it.
		/// </summary>
		public bool ContientJour(string strJourFiltre)
		{
			bool ret = false;
			if (Enregistrement!= null)
			{
				for (int numJour = 1; numJour <= 7; numJour++)
				{
					if (Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE && (bool)Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + numJour.ToString() + "_JOUR_TYPE_ACTIF"] && Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["J" + numJour.ToString() + "_COD_JOUR_TYPE"].ToString() == strJourFiltre)
					{
						ret = true; break;
					}
					if (Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE && (bool)Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO["FLAG_J" + numJour.ToString() + "_JOUR_TYPE_ACTIF"] && Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO["J" + numJour.ToString() + "_COD_JOUR_TYPE"].ToString() == strJourFiltre)
					{
						ret = true; break;
					}
				}
			}
			return ret;
		}

		/// <summary>
		/// Reports what is defined for day p_intIndex, which must be 1 to 7 and needs a current
		/// record. With p_blnFull the weekly type week is read first, and the exceptional week is
		/// read afterwards, so a set exceptional slot overwrites both ref outputs. p_blnJourType
		/// comes back true for a day-type slot and false for an exceptional-hours slot. When
		/// nothing is defined, the outputs are left as they were.
		/// </summary>
		public bool Est_Jour_Definit(int p_intIndex, [Optional, DefaultParameterValue("")] ref string p_CodeJour, [Optional, DefaultParameterValue(false)] ref bool p_blnJourType, bool p_blnFull = false )
		{
			bool blnRetour = false;
			// The index picks the column names: day 3 reads FLAG_J3_JOUR_TYPE_ACTIF,
			// FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF and J3_COD_JOUR_TYPE.
			if( p_intIndex < 1 || p_intIndex > 7 )
				throw new Exception("Internal error in claAppGestionCalendrierSemaine::Est_Jour_Definit");
			// p_blnFull defaults to false, and every call in this class passes false, so there
			// only the exceptional week is examined.
			if (p_blnFull && Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
			{
				dsCalendrier.SEMAINE_TYPERow rowSemaine = Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO;
				if (rowSemaine != null )
				{
					if ((bool)rowSemaine["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"])
					{
						p_CodeJour = rowSemaine["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"].ToString();
						p_blnJourType = true;
						blnRetour = true;
					}
					else if ((bool)rowSemaine["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
					{
						p_CodeJour = rowSemaine["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"].ToString();
						p_blnJourType = false;
						blnRetour = true;
					}
				}
			}

			if ( Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE && Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE != null)
			{
				if ((bool)Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"])
				{
					p_CodeJour = Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"].ToString();
					p_blnJourType = true;
					blnRetour = true;
				}
				else if ((bool)Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
				{
					p_CodeJour = Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"].ToString();
					p_blnJourType = false;
					blnRetour = true;
				}
			}
			return blnRetour;
		}

		/// <summary>
		/// Writes day slot p_intIndex of the exceptional week through a claAppGestionSemaine loaded
		/// on COD_SEMAINE_EXCEPTIONNELLE. It does nothing and returns true when the current week
		/// has no active exceptional week. A non-blank code marks the slot as a day type when
		/// p_blnType is true, or as exceptional hours otherwise, setting exactly one of the two
		/// flags. A blank code clears the slot. Any exception, failed validation or failed day
		/// deletion makes the result false.
		/// </summary>
		public bool Definit_Jour(int p_intIndex, bool p_blnType, string p_strCodeJour)
		{
			claAppGestionSemaine oGestionSemaine;
			bool blnRetour = true;
			int intCodeRetour;

			oGestionSemaine = new claAppGestionSemaine(_oBag, _oPlanning);
			if (p_intIndex < 1 || p_intIndex > 7)
				throw new Exception("Internal error in claAppGestionCalendrierSemaine::Definit_Jour");

			try
			{
				if(Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
				{
					if (!oGestionSemaine.Charger(Enregistrement.COD_SEMAINE_EXCEPTIONNELLE))
						return(false);
					// A null p_strCodeJour throws on Trim, which the catch below turns into false.
					if (p_strCodeJour.Trim().Length > 0)
					{
						if (p_blnType)
						{
							oGestionSemaine.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"] = true;
							oGestionSemaine.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] = false;
							oGestionSemaine.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"] = p_strCodeJour;
						}
						else
						{
							oGestionSemaine.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] = true;
							oGestionSemaine.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"] = false;
							oGestionSemaine.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"] = p_strCodeJour;
						}
					}
					else // Suppression du jour
					{
						claAppGestionJour oGestionJour = null;
						// récupéré le code du semaine et effacé afin de ne pas laisszer trainé de la DB
						if ( (bool)oGestionSemaine.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] )
						{
							oGestionJour = new claAppGestionJour(_oBag, _oPlanning);
							oGestionJour.Active_Evenement_Message = false;
							oGestionJour.Charger(Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"]);
						}
						oGestionSemaine.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"] = false;
						oGestionSemaine.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] = false;
						oGestionSemaine.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"] = string.Empty;

						if (oGestionJour != null)
						{
							// A day that cannot be deleted has its changes cancelled and makes the
							// result false, but the cleared slot is still validated and saved
							// below.
							if (!oGestionJour.Supprimer())
							{
								oGestionJour.Annuler();
								blnRetour = false;
							}
							oGestionJour.Decharger();
							oGestionJour = null;
						}
					}
					
					// The week is saved only while the helper is still loaded; a failed validation
					// cancels the helper's changes instead.
					if (oGestionSemaine.EstCharger)
					{
						intCodeRetour = -1;
						if (oGestionSemaine.Valider(ref intCodeRetour))
						{
							oGestionSemaine.Enregistrer();
						}
						else
						{
							oGestionSemaine.Annuler();
							blnRetour = false;
						}
					}
					oGestionSemaine.Decharger();
				}
			}
			catch
			{
				blnRetour = false;
			}

			return blnRetour;
		}

		/// <summary>
		/// True when the exceptional flag is off, when no exceptional row is linked, or when none
		/// of its seven slots has either flag set. It returns false at the first active slot.
		/// </summary>
		public bool Exceptionnelle_Est_Vide()
		{
			if(Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
			{
				for (int intIndex = 1; intIndex <=7; intIndex ++)
				{
					if (Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE != null)
					{
						if ((bool)Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + intIndex.ToString() + "_JOUR_TYPE_ACTIF"])
						{
							return (false);
						}
						if ((bool)Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
						{
							return (false);
						}
					}
				}
			}
			return (true);
		}

		/// <summary>
		/// Applies the same slot test as Exceptionnelle_Est_Vide, then also returns false when the
		/// weekly type week is on with a non-blank code. Copie and CopieJour use it to delete a
		/// week left with nothing in it.
		/// </summary>
		public bool Est_Vide()
		{
			if (Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
			{
				for (int intIndex = 1; intIndex <= 7; intIndex++)
				{
					if (Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE != null )
					{
						if ((bool)Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + intIndex.ToString() + "_JOUR_TYPE_ACTIF"])
						{
							return (false);
						}
						if ((bool)Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
						{
							return (false);
						}
					}
				}
			}
			if (Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
			{
				if (Enregistrement.COD_SEMAINE_TYPE_HEBDO.Trim().Length > 0)
				{
					return (false);
				}
			}
			return (true);
		}

		/// <summary>
		/// True only when the exceptional week is active and every non-blank slot code equals
		/// "JT_FERIE". An active exceptional week whose seven codes are all blank also gives true.
		/// Slot codes are read whatever the slot flags say.
		/// </summary>
		public bool OnlyHollyday()
		{
			if (Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
			{
				for (int intIndex = 1; intIndex <= 7; intIndex++)
				{
					// The linked exceptional row is read without a null check, so an active flag
					// requires an existing SEMAINE_TYPE row here.
					string strCodeJourType = Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["J" + intIndex.ToString() + "_COD_JOUR_TYPE"].ToString();
					if (strCodeJourType.Trim().Length > 0)
					{
						if (strCodeJourType != "JT_FERIE")
						{
							return (false);
						}
 					}
				}
			}
			else
			{
				return false;
			}
			return (true);
		}

		/// <summary>
		/// Copies one source week onto the week starting p_DateDestination in the loaded calendar,
		/// adding that week when Find misses. With blnSemaineHebdo the weekly part comes from the
		/// source. With blnJoursExceptionnels the source's exceptional week is copied when it has
		/// one. Otherwise each destination exceptional day not coded "JT_FERIE" is blanked through
		/// Definit_Jour, unless OnlyHollyday holds. The week is then validated, saved, and removed
		/// in whole or in part when empty.
		/// </summary>
		public bool Copie(ref dsCalendrier.CALENDRIER_SEMAINERow p_rowSource, DateTime p_DateDestination, sOptionsCopie p_Options, string p_strCodeSemaineAnnuelleSource, string p_strCodeSemaineAnnuelleDest)
		{
			claAppGestionSemaine oGestionSemaine;
			
			oGestionSemaine = new claAppGestionSemaine(_oBag, _oPlanning);

			
			// Find clears the current row on a miss, which lets Ajouter pass its check against an
			// already loaded record.
			if (!Find(p_DateDestination) )
			{
				if (!Ajouter(_strCodeCalendrier, p_DateDestination))
					return (false);
			}

			if (p_Options.blnSemaineHebdo)
			{
				if (!p_rowSource.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
				{
					// When the source has no weekly week, the annual codes decide. Example: source
					// "A" and destination "B" give the destination weekly code "A" with the flag
					// on. Equal codes, including both null, clear the weekly part.
					if ((p_strCodeSemaineAnnuelleSource??"") != (p_strCodeSemaineAnnuelleDest??""))
					{
						Enregistrement.COD_SEMAINE_TYPE_HEBDO = p_strCodeSemaineAnnuelleSource;
						Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = true;
					}
					else
					{
						Enregistrement.COD_SEMAINE_TYPE_HEBDO = string.Empty;
						Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = false;
					}
				}
				else
				{
					Enregistrement.COD_SEMAINE_TYPE_HEBDO = p_rowSource.COD_SEMAINE_TYPE_HEBDO;
					Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = p_rowSource.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE;
				}
			}
			if (p_Options.blnJoursExceptionnels)
			{
				if(p_rowSource.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
				{
					f_Copie_Semaine_Exceptionnelle(p_rowSource);
				} else if (Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
				{
					if (!OnlyHollyday())
					{
						if (oGestionSemaine.Charger(Enregistrement.COD_SEMAINE_EXCEPTIONNELLE))
						{
							for (int i = 1; i <= 7; i++)
							{
								string strCodeJourType = string.Empty;
								bool blnInutile = false;
								if (oGestionSemaine.Est_Jour_Definit(i, ref strCodeJourType, ref blnInutile))
								{
									// Effacement d'un jour de la liste
									if (strCodeJourType != "JT_FERIE")
									{
										oGestionSemaine.Definit_Jour(i, true, string.Empty);
									}
								}
							}
						}
						else
						{
							// When the exceptional week cannot be loaded, the current week's
							// reference to it is removed instead.
							Supprimer_Exceptionnelle();
						}
						int intCodeRetour = -1;
						if (oGestionSemaine.Valider(ref intCodeRetour))
						{
							oGestionSemaine.Enregistrer();
						}
						oGestionSemaine.Decharger();
					}
				}
			}
			
			// Controle global
			int intCodeRetour2 = -1;
			// Valider must pass before Enregistrer, which refuses to save otherwise. The emptiness
			// checks run only after saving.
			if (!Valider(ref intCodeRetour2))
				return (false);
			Enregistrer();
			if (Est_Vide())
			{
				Supprimer();
			}
			else if (Exceptionnelle_Est_Vide())
			{
				Supprimer_Exceptionnelle();
			}
			return (true);
		}

		/// <summary>
		/// Copies day p_intJourSource of a source week into day p_intJourDest of the week starting
		/// p_dteDateSemaineDest. It returns true at once unless blnJoursExceptionnels is set, and
		/// also when the source week, loaded read-only by a second manager, has no active
		/// exceptional week. The destination week is added if missing and given an exceptional week
		/// if it lacks one. An undefined source day blanks the destination day; "JT_FERIE" days are
		/// spared unless blnJoursFeries is set. A day-type code is written as is, and an
		/// exceptional-hours day is duplicated into a new day row.
		/// </summary>
		public bool CopieJour(ref dsCalendrier.CALENDRIER_SEMAINERow p_rowSource, int p_intJourSource, DateTime p_dteDateSemaineDest, int p_intJourDest, sOptionsCopie p_Options)
		{
			claAppGestionSemaine oGestionSemaineSource;
			claAppGestionCalendrierSemaine oGestionCalendrierSemaineSource;
			string strCodeJourType;
			bool blnJourTexte;
			string strCodeJourSource;
			bool blnJourSourceType;

			oGestionSemaineSource = new claAppGestionSemaine(_oBag, _oPlanning);
			oGestionCalendrierSemaineSource = new claAppGestionCalendrierSemaine(_oBag, _oPlanning);
			oGestionCalendrierSemaineSource.Lecture_Seule = true;

			
			if (!p_Options.blnJoursExceptionnels)
				return (true);

			// A missing source week still lets Charger return true; SemaineExceptionnelleActive
			// then reads false and the method returns true.
			if (!oGestionCalendrierSemaineSource.Charger(p_rowSource.COD_CALENDRIER, p_rowSource.DATE_DEBUT_SEMAINE))
				return (false);

			// le source n'a pas de semaine exceptionnelle c'est bon
			if (!oGestionCalendrierSemaineSource.SemaineExceptionnelleActive)
				return (true);

			strCodeJourSource = string.Empty;
			blnJourSourceType = false;

			// On a miss the week is added and immediately given an exceptional week, since
			// Definit_Jour only writes into an active one.
			if (!Find(p_dteDateSemaineDest))
			{
				if (!Ajouter(_strCodeCalendrier, p_dteDateSemaineDest))
					return (false);

				// Il faut ajouter une semaine exceptionnelle :
				if (!Ajoute_Semaine_Exceptionnelle())
					return (false);

			}
			else
			{
				if (!Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
				{
					if (!Ajoute_Semaine_Exceptionnelle())
						return (false);
				}
			}

			// Both Est_Jour_Definit calls leave p_blnFull false, so only the exceptional weeks are
			// compared.
			if (!oGestionCalendrierSemaineSource.Est_Jour_Definit(p_intJourSource, ref strCodeJourSource, ref blnJourSourceType, false))
			{
				strCodeJourType = string.Empty;
				blnJourTexte = false;
				if (Est_Jour_Definit(p_intJourDest, ref strCodeJourType, ref blnJourTexte, false))
				{
					if (strCodeJourType != "JT_FERIE" || p_Options.blnJoursFeries)
					{
						Definit_Jour(p_intJourDest, true, string.Empty);
					}
				}
			}
			else
			{
				if (blnJourSourceType)
				{
					Definit_Jour(p_intJourDest, true, strCodeJourSource);
				}
				else
				{
					claAppGestionJour oGestionJourSource;
					claAppGestionJour oGestionJourDest;

					oGestionJourSource = new claAppGestionJour(_oBag, _oPlanning);
					oGestionJourDest = new claAppGestionJour(_oBag, _oPlanning);
					oGestionJourSource.Lecture_Seule = true;

					// The source day is loaded read-only, and its content is copied into a new day
					// row for the destination week.
					if (!oGestionJourSource.Charger(strCodeJourSource))
						return (false);

					// The new day's date is the week start plus p_intJourDest - 1 days: day 3
					// gives the start date plus 2 days.
					if (!oGestionJourDest.Ajouter(string.Empty, Enregistrement.COD_SEMAINE_EXCEPTIONNELLE, p_dteDateSemaineDest.AddDays(p_intJourDest - 1), eJourType.Calendrier))
						return (false);

					if (!oGestionJourDest.Copie(ref oGestionJourSource, true, false))
						return (false);

					int intCodeRetour = -1;
					// When validation or saving fails, both day managers are unloaded and the new
					// day's changes are cancelled before returning false.
					if (!oGestionJourDest.Valider(ref intCodeRetour) || !oGestionJourDest.Enregistrer())
					{
						oGestionJourSource.Decharger();
						oGestionJourDest.Annuler();
						oGestionJourDest.Decharger();
						return (false);
					}
					// The slot receives the new day's own code rather than the source code, so it
					// points to the copy.
					Definit_Jour(p_intJourDest, false, oGestionJourDest.CODE_JOUR_TYPE);
					oGestionJourDest.Decharger();

				}
			}

			// Controle global
			int intCodeRetour2 = -1;
			if (!Valider(ref intCodeRetour2))
				return (false);
			Enregistrer();
			if (Est_Vide())
			{
				Supprimer();
			}
			else if (Exceptionnelle_Est_Vide())
			{
				Supprimer_Exceptionnelle();
			}
			return (true);
		}

		/// <summary>
		/// Gives the current week an exceptional week, returning true at once if one is already
		/// active. The code is requested from GetCodeSemaine for this calendar and start date. An
		/// existing week under that code is reused; otherwise a new one is added. The helper is
		/// validated and saved before the current week is pointed at it and saved too.
		/// </summary>
		public bool Ajoute_Semaine_Exceptionnelle()
		{
			claAppGestionSemaine oGestionSemaine;
			int intCodeRetour;
			
			oGestionSemaine = new claAppGestionSemaine(_oBag, _oPlanning);

			if (SemaineExceptionnelleActive)
				return (true);

			string strCodeExceptionnelle = oGestionSemaine.GetCodeSemaine(eSemaineType.Exceptionnelle, Enregistrement.COD_CALENDRIER, Enregistrement.DATE_DEBUT_SEMAINE);
			if (oGestionSemaine.Charger(strCodeExceptionnelle))
			{
				SemaineExceptionnelleActive = true;
				Enregistrement.COD_SEMAINE_EXCEPTIONNELLE = strCodeExceptionnelle;
			}
			else
			{
				// Controle de la création
				if (!oGestionSemaine.Ajouter(strCodeExceptionnelle, eSemaineType.Exceptionnelle))
					return (false);
			}
			intCodeRetour = -1;
			if (!oGestionSemaine.Valider(ref intCodeRetour))
				return (false);
			oGestionSemaine.Enregistrer();
			oGestionSemaine.Decharger();

			SemaineExceptionnelleActive = true;
			// In the reuse branch the code is already stored at this point, so the
			// CodeSemaineExceptionnelle setter finds no change and leaves the flag on.
			CodeSemaineExceptionnelle = strCodeExceptionnelle;
			int intCodeRetour2 = -1;
			if (!Valider(ref intCodeRetour2))
				return (false);
			Enregistrer();
			return(true);
		
		}

		/// <summary>
		/// Copies the source's exceptional week into the current week's exceptional week. The
		/// target is loaded when the current week's flag is on; otherwise it is added under the
		/// GetCodeSemaine code, with Charger as a fallback when adding fails. The source is loaded
		/// only when its flag is on, which Copie ensures before calling. After saving, an
		/// exceptional week left with no active slot is dropped from the current week.
		/// </summary>
		private bool f_Copie_Semaine_Exceptionnelle(dsCalendrier.CALENDRIER_SEMAINERow p_RowSource)
		{
			claAppGestionSemaine oGestionSemaineDest;
			claAppGestionSemaine oGestionSemaineSource;

			int intCodeRetour;

			oGestionSemaineDest = new claAppGestionSemaine(_oBag, _oPlanning);
			oGestionSemaineSource = new claAppGestionSemaine(_oBag, _oPlanning);

			if (Enregistrement == null)
				return (false);

			if (p_RowSource.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
			{
				if (!oGestionSemaineSource.Charger(p_RowSource.COD_SEMAINE_EXCEPTIONNELLE))
					return (false);
			}

			if (Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
			{
				// Récuperation de la semaine
				oGestionSemaineDest.Charger(Enregistrement.COD_SEMAINE_EXCEPTIONNELLE);
			}
			else
			{
				// on créé la semaine exceptionnelle
				if (!oGestionSemaineDest.Ajouter( oGestionSemaineDest.GetCodeSemaine( eSemaineType.Exceptionnelle, Enregistrement.COD_CALENDRIER, Enregistrement.DATE_DEBUT_SEMAINE)) )
				{
					if (!oGestionSemaineDest.Charger(oGestionSemaineDest.GetCodeSemaine(eSemaineType.Exceptionnelle, Enregistrement.COD_CALENDRIER, Enregistrement.DATE_DEBUT_SEMAINE)))
						return (false);
				}
				// The helper's COD_SEMAINE_TYPE is linked, so the same line covers both the newly
				// added row and the reloaded one.
				Enregistrement.COD_SEMAINE_EXCEPTIONNELLE = oGestionSemaineDest.Enregistrement.COD_SEMAINE_TYPE;
				Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = true;
			}

			// Copie de la source vers la destination
			if (oGestionSemaineDest.EstCharger)
			{
				oGestionSemaineDest.Copie(ref oGestionSemaineSource);
			}
			intCodeRetour = -1;
			if (!oGestionSemaineDest.Valider(ref intCodeRetour))
				return (false);
			oGestionSemaineDest.Enregistrer();
			if (Exceptionnelle_Est_Vide())
			{
				// The helper is unloaded before Supprimer_Exceptionnelle deletes the row it holds.
				oGestionSemaineDest.Decharger();
				Supprimer_Exceptionnelle();
			}
			return (true);
		}

		/// <summary>
		/// Deletes the SEMAINE_TYPE row with code p_CodeExcep after cancelling any pending edit on
		/// it. Rows already deleted or detached are left alone, a missing row is ignored, and the
		/// result is true in every case.
		/// </summary>
		private bool f_EffaceExceptionnelle(string p_CodeExcep)
		{
			dsCalendrier.SEMAINE_TYPERow rowExceptionnelleDest;

			rowExceptionnelleDest = _oPlanning.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(p_CodeExcep);
			if (rowExceptionnelleDest != null)
			{
				rowExceptionnelleDest.CancelEdit();
				if ((rowExceptionnelleDest.RowState != DataRowState.Deleted) && (rowExceptionnelleDest.RowState != DataRowState.Detached))
					rowExceptionnelleDest.Delete();
			}
			rowExceptionnelleDest = null;
			return (true);
		}

		/// <summary>
		/// Returns the array row whose start equals p_DateJour1 including its time, without
		/// changing the current row. Find, by contrast, compares against the date part of its
		/// argument. Returns null when nothing is loaded or nothing matches.
		/// </summary>
		private dsCalendrier.CALENDRIER_SEMAINERow f_Recherche(DateTime p_DateJour1)
		{
			if (this.EstCharger)
			{
				foreach (dsCalendrier.CALENDRIER_SEMAINERow oRow in _tabCalendrierSemaines)
				{
					if (oRow != null)
					{
						if ((DateTime)oRow.DATE_DEBUT_SEMAINE == p_DateJour1)
						{
							return (oRow);
						}
					}
				}
			}
			return (null);
		}

		/// <summary>
		/// Refuses when a row is already current and loaded. An existing week with the same
		/// calendar and date shows an error, clears the current row and returns false. Otherwise
		/// the row from InitNewRow becomes current with an open edit, and Enregistrer later adds it
		/// to the table and the array while _blnNouveau is set. If creation throws, a message is
		/// shown and the method still returns true.
		/// </summary>
		public bool Ajouter(string p_strCodeCalendrier, DateTime p_dteDebutSemaine)
		{
			if (Enregistrement != null)
			{
				if (_blnCharger)
				{
					return (false);
				}
			}
			try
			{
				p_dteDebutSemaine = p_dteDebutSemaine.Date;
				// The typed dataset's key lookup checks the calendar code and the date part of the
				// start.
				if (_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.FindByCOD_CALENDRIERDATE_DEBUT_SEMAINE(p_strCodeCalendrier, p_dteDebutSemaine) != null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0257", "La semaine existe déjà pour ce calendrier.");
					this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					_rowDetail = null;
					_blnCharger = false;
					return false;
				}

				_rowDetail = _oPlanning.dsCalendrier.CALENDRIER_SEMAINE.InitNewRow(p_strCodeCalendrier, p_dteDebutSemaine);
				_blnEdition = true;
				_blnCharger = true;
				_blnNouveau = true;
				this._rowDetail.BeginEdit();
				this.f_SauvegardeData();
			}
			catch
			{
				this.f_Message_Objet_Non_Creer();
			}
			return (true);
		}

		/// <summary>
		/// Always refuses and leaves a localized message; weeks are created through the overload
		/// that takes a calendar code and a date.
		/// </summary>
		public override bool Ajouter(string p_Code)
		{
			// Avec cette fonction il est impossible de créer une année 
			_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0247", "L'ajout d'une année n'est pas possible par cette fonction");
			return false;
		}

		/// <summary>
		/// Makes the week for one calendar and start date current without refilling
		/// _tabCalendrierSemaines, so Find and Find_Dich still search the previous array. A missing
		/// week sets a message and clears the loaded state, yet the method returns true. Only an
		/// exception returns false.
		/// </summary>
		public bool Charger(string p_strCodeCalendrier, DateTime p_dteDebutSemaine)
		{
			try
			{
				this._strCodeCalendrier = p_strCodeCalendrier;
				_rowDetail = _oPlanning.dsCalendrier.CALENDRIER_SEMAINE.FindByCOD_CALENDRIERDATE_DEBUT_SEMAINE(p_strCodeCalendrier, p_dteDebutSemaine.Date);
				if (Enregistrement == null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0258", "La semaine exceptionnelle du calendrier '%1' n'existe pas.", p_strCodeCalendrier);
					_blnCharger = false;
				}
				else
				{
					_blnCharger = true;
				}
				_blnValide = false;
				_blnNouveau = false;
				// No edit is opened when the manager is read-only, when no row was found, or when
				// the row is already in an edit.
				if (this._blnLectureSeule || this.Enregistrement == null || this.Enregistrement.HasVersion(DataRowVersion.Proposed))
					_blnEdition = false;
				else
				{
					this.Enregistrement.BeginEdit();
					_blnEdition = true;
				}
				this.f_SauvegardeData();
				return (true);
			}
			catch
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0259", "Erreur lors du chargement de La semaine exceptionnelle.");
				this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				_blnCharger = false;
				return (false);
			}
		}
		/// <summary>
		/// Forwards to the string overload through ToString, so a null argument throws here,
		/// outside any try.
		/// </summary>
		public override bool Charger(object p_strCodeCalendrier)
		{
			return Charger(p_strCodeCalendrier.ToString());
		}

		/// <summary>
		/// Selects the calendar's current rows sorted by start date and deletes from the dataset
		/// any week whose start has a non-zero hour. It drops those rows from the array and makes
		/// the first remaining week current. The calendar counts as loaded even when it has no
		/// week; the current row is then left as it was.
		/// </summary>
		public bool Charger(string p_strCodeCalendrier)
		{
			string strFiltre;

			try
			{
				this._strCodeCalendrier = p_strCodeCalendrier;
				strFiltre = string.Empty;
				_blnCharger = false;
	
				AddFiltreEgale(_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.COD_CALENDRIERColumn, ref strFiltre, p_strCodeCalendrier, false);
				// CurrentRows leaves out deleted rows, and passing the DATE_DEBUT_SEMAINE column
				// name as the sort gives the ascending order Find_Dich relies on.
				_tabCalendrierSemaines = (dsCalendrier.CALENDRIER_SEMAINERow[])_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.Select(strFiltre, _oPlanning.dsCalendrier.CALENDRIER_SEMAINE.DATE_DEBUT_SEMAINEColumn.ColumnName, DataViewRowState.CurrentRows);
				int intNbSupprimes = 0;
				// Supression des semaines hors plage 
				for (int intIndex = _tabCalendrierSemaines.Length - 1; intIndex >= 0; intIndex--)
				{
					dsCalendrier.CALENDRIER_SEMAINERow rowAuxiliaire = _tabCalendrierSemaines[intIndex];
					if (rowAuxiliaire.DATE_DEBUT_SEMAINE.Hour > 0)
					{
						rowAuxiliaire.Delete();
						intNbSupprimes++;
						// On décale le tableau d'un cran
						for (int intIndex2 = intIndex; intIndex2 <= _tabCalendrierSemaines.Length - 2; intIndex2++)
						{
							_tabCalendrierSemaines[intIndex2] = _tabCalendrierSemaines[intIndex2 + 1];
						}
						_tabCalendrierSemaines[_tabCalendrierSemaines.Length - 1] = null;
					}
				}
				Array.Resize<dsCalendrier.CALENDRIER_SEMAINERow>(ref _tabCalendrierSemaines, _tabCalendrierSemaines.Length - intNbSupprimes) ;

				_blnEdition = false;
				if (_tabCalendrierSemaines.Length != 0)
				{
					_rowDetail = _tabCalendrierSemaines[0];

					_blnCharger = true;
					if (this._blnLectureSeule || this.Enregistrement.HasVersion(DataRowVersion.Proposed))
						_blnEdition = false;
					else
					{
						this.Enregistrement.BeginEdit();
						_blnEdition = true;
					}
					this.f_SauvegardeData();
				}
				// Loaded is set again here, so an empty calendar still counts as loaded, with an
				// empty array.
				_blnCharger = true;
				_blnValide = false;
				_blnNouveau = false;
				return (true);
			}
			catch
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0251", "Erreur lors du chargement du calendrier '%1'", p_strCodeCalendrier);
				this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				_blnCharger = false;
				return (false);
			}
		}

		/// <summary>
		/// Checks only new records: any current row with the same calendar code and start date
		/// shows an error and returns false. For a record that is not new it returns true without
		/// querying.
		/// </summary>
		public bool Controle_Unicite(string p_strCodeCalendrier, DateTime p_dteDebutSemaine)
		{
			string strFiltre;

			strFiltre = string.Empty;
			if (_blnNouveau)
			{
				AddFiltreEgale(_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.COD_CALENDRIERColumn, ref strFiltre, p_strCodeCalendrier, false);
				AddFiltreEgale(_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.DATE_DEBUT_SEMAINEColumn, ref strFiltre, p_dteDebutSemaine.Date, false);
				if (_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length != 0)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0260", "Le calendrier '%1' pour la date du '%2' existe déjà.", p_strCodeCalendrier, p_dteDebutSemaine.ToString());
					this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					return false;
				}
			}
			return true;
		}
		/// <summary>
		/// This code-and-label overload always returns false; Valider uses the calendar-and-date
		/// overload above.
		/// </summary>
		public override bool Controle_Unicite(string p_Code, string p_Libelle)
		{
			return (false);
		}

		/// <summary>
		/// If the current row is in an edit and f_ControleDataModifiees reports changes, the user
		/// is asked whether to discard them; No returns false with everything still loaded.
		/// Unchanged edits are cancelled silently. Unless the manager is read-only, pending edits
		/// on all array rows are then cancelled. The entries are nulled in place without shrinking
		/// the array, and the current row and state flags are reset.
		/// </summary>
		public override bool Decharger()
		{
			if (Enregistrement != null)
			{
				if (_blnEdition)
				{
					if (f_ControleDataModifiees())
					{
						_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0242", "Le calendrier a été modifié, désirez-vous annuler les modifications en cours ?");
						if (this.f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
						{
							Enregistrement.CancelEdit();
						}
						else
							return false;
					}
					else
					{
						Enregistrement.CancelEdit();
					}
				}
			}
			if (_tabCalendrierSemaines != null )
			{
				if (!_blnLectureSeule)
				{
					foreach (dsCalendrier.CALENDRIER_SEMAINERow oTmpRow in _tabCalendrierSemaines)
					{
						if (oTmpRow != null)
							oTmpRow.CancelEdit();
					}
				}
				Array.Clear(_tabCalendrierSemaines, 0, _tabCalendrierSemaines.Length);
			}
			_rowDetail = null;
			_blnCharger = false;
			_blnValide = false;
			_blnNouveau = false;

			return true;
		}

		public override bool Dupliquer(object p_strCodeCalendrier)
		{
			// Methode inutile
			return false;
		}

		/// <summary>
		/// Requires that Valider has set _blnValide and that an edit is open; otherwise it returns
		/// false. EndEdit is applied to every array row, then to the current row, which is added to
		/// the table and appended to the array when new. The current row is then put back into edit
		/// mode, as the load methods leave it.
		/// </summary>
		public override bool Enregistrer()
		{
			if (!_blnValide)
			{
				f_Message_Objet_Non_Valider();
				return false;
			}
			if (!_blnEdition)
				return (false);

			try
			{
				// Every array row is ended, not just the current one, because Find and Charger
				// open edits on each row they make current, and moving to another row does not
				// close them.
				if (Enregistrements != null)
				{
					foreach (DataRow oRowTmp in Enregistrements)
					{
						if (oRowTmp != null)
							oRowTmp.EndEdit();
					}
				}

				if (Enregistrement != null)
				{
					Enregistrement.EndEdit();
					if (_blnNouveau)
					{
						_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.AddCALENDRIER_SEMAINERow(Enregistrement);
						if (Enregistrement.RowState != DataRowState.Added)
							MessageBox.Show("Erreur");
						if (_tabCalendrierSemaines != null)
						{
							// Growing by one keeps the existing entries, and the new row goes into
							// the last slot.
							Array.Resize<dsCalendrier.CALENDRIER_SEMAINERow>(ref _tabCalendrierSemaines, _tabCalendrierSemaines.Length + 1);
							_tabCalendrierSemaines.SetValue(Enregistrement, _tabCalendrierSemaines.Length - 1);
						}
						_blnNouveau = false;
					}
					Enregistrement.BeginEdit();
					f_SauvegardeData();
				}
			}
			catch
			{
				f_Message_Objet_Non_Enregistrer("");
				return (false);
			}
			return (true);
		}

		/// <summary>
		/// Acts only on a loaded current row that is open for editing; otherwise nothing changes
		/// and true is still returned. The linked SEMAINE_TYPE row is deleted from the dataset, the
		/// flag and code are cleared on the current week, and _blnModifier is set.
		/// </summary>
		public bool Supprimer_Exceptionnelle()
		{
			if (_blnCharger && Enregistrement != null && this._blnEdition)
			{
				if (Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
				{
					dsCalendrier.SEMAINE_TYPERow rowExceptionnelle = _oPlanning.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(Enregistrement.COD_SEMAINE_EXCEPTIONNELLE);
					if (rowExceptionnelle != null)
					{
						rowExceptionnelle.CancelEdit();
						if ((rowExceptionnelle.RowState != DataRowState.Deleted) && (rowExceptionnelle.RowState != DataRowState.Detached))
							rowExceptionnelle.Delete();
					}
					rowExceptionnelle = null;
				}
				Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = false;
				Enregistrement.COD_SEMAINE_EXCEPTIONNELLE = string.Empty;
				_blnModifier = true;
			}
			return (true);
		}

		/// <summary>
		/// Deletes the current week under the same loaded-and-editing precondition as
		/// Supprimer_Exceptionnelle, and only when the array exists. If the week has an active
		/// exceptional week, each slot reported with exceptional hours has its day loaded and
		/// deleted, and then the SEMAINE_TYPE row is deleted. The week row is then removed from the
		/// array, its edit is cancelled, it is deleted from the dataset, and the current row is
		/// cleared.
		/// </summary>
		public override bool Supprimer()
		{
			int intPos;
			claAppGestionSemaine oSemaine = new claAppGestionSemaine(_oBag, _oPlanning);
			claAppGestionJour oJour = new claAppGestionJour(_oBag, _oPlanning);
			string strCodeJourType = string.Empty;
			bool blnTexte = false;

			if (_blnCharger && Enregistrement != null && this._blnEdition)
			{
				if (_tabCalendrierSemaines != null)
				{
					// The position is taken before any deletion. It is -1 when the row is not in
					// the array, as for a week from Ajouter that was never saved, and the shift
					// below is then skipped.
					intPos = Array.IndexOf(_tabCalendrierSemaines, Enregistrement);
					if (Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
					{
						dsCalendrier.SEMAINE_TYPERow rowExceptionnelle = _oPlanning.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(Enregistrement.COD_SEMAINE_EXCEPTIONNELLE);
						// Je regarde si il y a des exceptions horaires
						if (oSemaine.Charger(Enregistrement.COD_SEMAINE_EXCEPTIONNELLE))
						{
							for (int intIndex = 1; intIndex <= 7; intIndex++)
							{
								strCodeJourType = string.Empty;
								if (oSemaine.Est_Jour_Definit(intIndex, ref strCodeJourType, ref blnTexte))
								{
									if (!blnTexte)
									{
										// la semaine doit avoir un jour exceptionnelle
										if (oJour.Charger(strCodeJourType))
										{
											oJour.Supprimer();
										}
										oJour.Decharger();
									}
								}
							}
						}
						oSemaine.Decharger();
						if (rowExceptionnelle != null)
						{
							rowExceptionnelle.CancelEdit();
							if ((rowExceptionnelle.RowState != DataRowState.Deleted) && (rowExceptionnelle.RowState != DataRowState.Detached))
								rowExceptionnelle.Delete();
						}
						rowExceptionnelle = null;
					}
					if (intPos >= 0)
					{
						// Example with five entries and the current row at 1: entries 2 to 4 move
						// to 1 to 3, and the resize to 4 drops the repeated last entry.
						for (int intSource = intPos + 1; intSource <= _tabCalendrierSemaines.Length - 1; intSource++)
						{
							_tabCalendrierSemaines.SetValue(_tabCalendrierSemaines[intSource], intSource - 1);
						}
						Array.Resize<dsCalendrier.CALENDRIER_SEMAINERow>(ref _tabCalendrierSemaines, _tabCalendrierSemaines.Length - 1);
					}
					// The pending edit is cancelled first, so the proposed values are discarded
					// before the row is deleted.
					_rowDetail.CancelEdit();
					Enregistrement.Delete();
				}
				_rowDetail = null;
				_blnNouveau = false;
			}
			return (true);
		}

		/// <summary>
		/// When the calendar is loaded, deletes each week row in the array and, for weeks with an
		/// active exceptional week, the matching SEMAINE_TYPE row. It then calls Decharger and
		/// returns true whatever Decharger returns.
		/// </summary>
		public bool Supprimer_Tout()
		{
			if (_blnCharger)
			{
				if (Enregistrements.Length > 0)
				{
					foreach (dsCalendrier.CALENDRIER_SEMAINERow oEnregistrement in Enregistrements)
					{
						if (oEnregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
						{
							dsCalendrier.SEMAINE_TYPERow rowExceptionnelle = _oPlanning.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(oEnregistrement.COD_SEMAINE_EXCEPTIONNELLE);
							if (rowExceptionnelle != null)
							{
								rowExceptionnelle.Delete();
							}
						}
						oEnregistrement.Delete();
					} // Enf of Foreach
				}
			}
			Decharger();
			return (true);
		}

		/// <summary>
		/// Resets _blnValide, then checks the current row and stops at the first failure with a
		/// message and a return code. The codes are 1 for a blank calendar code, 2 for the start
		/// date test, 3 for an active exceptional week without a code, and 4 for an active weekly
		/// week without a code. With no current row or an empty array, all checks are skipped and
		/// the result is true.
		/// </summary>
		public override bool Valider(ref int p_intCodeRetour)
		{
			_blnValide = false;
			if (this.Enregistrement != null && this._tabCalendrierSemaines.Length > 0)
			{
				if ((this.Enregistrement == null) || (this.Enregistrement.COD_CALENDRIER.Trim().Length == 0))
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0253", "Le code calendrier n'est pas renseigné.");
					this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					p_intCodeRetour = 1;
					return false;
				}
				if ( (this.Enregistrement.DATE_DEBUT_SEMAINE < DateTime.MinValue) && (this.Enregistrement.DATE_DEBUT_SEMAINE < new DateTime(1900, 1, 1)))
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0261", "La date de début n'est pas conforme.");
					this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					p_intCodeRetour = 2;
					return false;
				}
				if (this.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE && this.Enregistrement.COD_SEMAINE_EXCEPTIONNELLE.Trim().Length == 0)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0262", "La semaine exceptionnelle n'est pas correcte.");
					this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					p_intCodeRetour = 3;
					return false;
				}
				if (this.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE && this.Enregistrement.COD_SEMAINE_TYPE_HEBDO.Trim().Length == 0)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0263", "La semaine type n'est pas correcte.");
					this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					p_intCodeRetour = 4;
					return false;
				}
				// A duplicate calendar-and-date pair for a new record fails here, leaving
				// p_intCodeRetour as the caller passed it.
				if (EstNouveau && !Controle_Unicite(Enregistrement.COD_CALENDRIER, Enregistrement.DATE_DEBUT_SEMAINE))
					return (false);

			}
			// Enregistrer refuses to save until this flag is set.
			_blnValide = true;
			return true;
		}
		#endregion
	}
}
