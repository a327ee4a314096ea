/*
 * Saves, creates, initialises, tracks and commits the planning's in-memory DataSets.
 * f_Datasets_Creer builds every DataSet and ties the system registry to its own one.
 * f_Datasets_Initialiser then seeds defaults into them: registry keys, the display mode with ID 1
 * and units of work. f_Datasets_HasChanges reads the DataSets through the _tabHasChange cache, and
 * f_Datasets_AcceptChanges commits them and clears that cache. The backup methods export the whole
 * planning through claFichierDP into a backup file, and can copy it to a shared folder named in
 * the registry.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Xml.Serialization;
using CalreVo.Kernel;
using ObvaLio.DataLayer;
using ClosedXML.Excel;
using Markdig;
using CalreVo.Data;
using System.Security.Cryptography;

namespace ObvaLio.AppLayer
{
	public partial class ClaAppPlanning : claAppRoot
	{
		#region Private functions
		/// <summary>
		/// Runs in two phases. Phase one writes the local backup file, and any failure there shows
		/// a message and returns false. Phase two, the shared copies, only reports its errors, so
		/// the method returns true once the local file exists.
		/// </summary>
		private bool f_ProcessusTraitement_Backup()
		{
			// Declared outside the try so that the catch below can put the target path in its
			// error message.
			string strFileNameTemp = string.Empty;
			try
			{
				if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterInfo("ClaAppPlanning  : Début de la procedure (f_ProcessusTraitement_Backup) ");
				//Sauvegarde interne
				strFileNameTemp = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);
				// The file name is the current base name from the registry plus FilePath with
				// "directplanning" replaced by a dot. For example, base "Plan" and FilePath
				// "directplanning" give "Plan.", which becomes "Plan..backup.dpl2" on the next
				// line.
				strFileNameTemp += FileInfo.FilePath.Replace("directplanning", ".");
				// The name carries no timestamp, so each run writes over the previous local backup
				// of the same base.
				strFileNameTemp = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\TelviRia\\DirectPlanning 4\\Backup\\" + strFileNameTemp + ".backup.dpl2";
				// Fills the export header: title, source base and machine, base and software
				// versions, and creation time. claFichierDP reads these when it writes the file.
				claFichierDP oFichier = new claFichierDP(this, false);
				oFichier.Type_Fichier = ((int)eTypeFichierDP.Export).ToString();
				oFichier.Titre_Document = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);
				oFichier.Base_Origine = FileInfo.DataBaseName;
				oFichier.Machine_Origine = FileInfo.HostName;
				oFichier.Version_Base = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base);
				oFichier.Version_Logicielle = System.Windows.Forms.Application.ProductVersion;
				oFichier.Description = string.Empty;
				// Uses local time, formatted day first and down to the minute.
				oFichier.Date_Creation_Fichier = DateTime.Now.ToString("dd/MM/yyyy HH:mm");

				if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterInfo("ClaAppPlanning  : Export des données vers :" + strFileNameTemp);

				// Sauvegarde reports failure through its return value and Message_Erreur rather
				// than by throwing, so both paths have to be handled.
				if (!oFichier.Sauvegarde(strFileNameTemp))
				{
					f_Afficher_Message_Erreur(oFichier.Message_Erreur);
					return false;
				}
			}
			catch (Exception e)
			{
				// _oBag is checked before use because the localised message and the trace both
				// depend on it; without it the method just returns false.
				if (_oBag != null)
				{
					f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#0085", "Impossible d\'enregistrer le planning vers ", Array.Empty<string>()) + strFileNameTemp + Environment.NewLine + e.Message);
					if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterInfo("ClaAppPlanning  :" + _oBag.Local.GetText(Asy.Id_Res, "_#0085", "Impossible d\'enregistrer le planning vers ", Array.Empty<string>()) + strFileNameTemp + Environment.NewLine + e.Message);
				}
				return false;
			}

			// Phase two always copies the local file that phase one has just written, never the
			// DataSets themselves.
			try
			{
				//partage interne et centralisation des backups
				bool blnBackup;
				// If the registry value is not a bool, the cast throws. The outer catch below
				// reports that, and the method still returns true.
				blnBackup = (bool)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Activer_Centralisation_Backup);

				if (blnBackup)
				{
					string strTempPath;
					string strNomBase = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);
					strNomBase += FileInfo.FilePath.Replace("directplanning", ".");
					strTempPath = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Dossier_Centralisation_Backup);

					// The first shared copy is stamped with the server date (Lock.Date_Serveur),
					// not the local clock. The pattern yyyy.MM.dd-HH.mm.ss gives one distinct file
					// per second, so these copies pile up as a history.
					strNomBase = strTempPath + "\\" + strNomBase + ".backup." + Lock.Date_Serveur().ToString("yyyy.MM.dd-HH.mm.ss") + ".dpl2";
					// File.Copy without the overwrite flag throws when the target exists, so any
					// file of that name is deleted first.
					try
					{
						//suppression du fichier si il existe
						if (File.Exists(strNomBase))
						{
							if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterInfo("ClaAppPlanning  : Suppression du fichier :" + strNomBase);
							System.IO.File.Delete(strNomBase);
						}
						//Copie du fichier au bon entroit
						if (strTempPath.Trim().Length > 0 && Directory.Exists(strTempPath))
						{
							// The copy happens only when the shared folder is set and exists;
							// otherwise nothing is copied and nothing is reported. The delete
							// above still runs either way.
							if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterInfo("ClaAppPlanning  : Copie du fichier :" + strNomBase);
							System.IO.File.Copy(strFileNameTemp, strNomBase);
						}
					}
					catch (Exception e)
					{
						// An error on the timestamped copy is shown, and the fixed-name copy below
						// is still attempted.
						f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#0085", "Impossible d\'enregistrer le planning vers ", Array.Empty<string>()) + strNomBase + Environment.NewLine + e.Message);
					}

					// The second shared copy has a fixed name, so it is replaced on every run and
					// always holds the latest backup.
					strNomBase = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);
					strNomBase += FileInfo.FilePath.Replace("directplanning", ".");
					strTempPath = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Dossier_Centralisation_Backup);

					strNomBase = strTempPath + "\\" + strNomBase + ".backup.dpl2";
					try
					{
						//suppression du fichier si il existe
						if (File.Exists(strNomBase))
						{
							if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterInfo("ClaAppPlanning  : Suppression du fichier :" + strNomBase);
							System.IO.File.Delete(strNomBase);
						}
						//Copie du fichier au bon entroit
						if (strTempPath.Trim().Length > 0 && Directory.Exists(strTempPath))
						{
							if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterInfo("ClaAppPlanning  : Copie du fichier :" + strNomBase);
							System.IO.File.Copy(strFileNameTemp, strNomBase);
						}
					}
					catch (Exception e)
					{
						if (_oBag != null)
						{
							f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#0085", "Impossible d\'enregistrer le planning vers ", Array.Empty<string>()) + strNomBase + Environment.NewLine + e.Message);
							if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterInfo("ClaAppPlanning  :" + _oBag.Local.GetText(Asy.Id_Res, "_#0085", "Impossible d\'enregistrer le planning vers ", Array.Empty<string>()) + strNomBase + Environment.NewLine + e.Message);
						}
					}
				}
				// Reached only when no exception escaped phase two; a failed copy inside the inner
				// try blocks does not prevent it.
				if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterInfo("ClaAppPlanning  : Fin de la procedure (f_ProcessusTraitement_Backup) ");
			}
			catch (Exception e)
			{
				if (_oBag != null)
				{
					// This catch covers errors outside the inner copies, such as the registry
					// reads. It shows a generic message, and the result stays true.
					f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#1618", "Impossible d\'enregistrer le planning ", Array.Empty<string>()) + Environment.NewLine + e.Message);
					if (claGlobalInfo.ModeTrace && _oBag != null) _oBag.Trace.AjouterInfo("ClaAppPlanning  :" + _oBag.Local.GetText(Asy.Id_Res, "_#1618", "Impossible d\'enregistrer le planning ", Array.Empty<string>()) + Environment.NewLine + e.Message);
				}
			}

			// True means the local backup was written; it says nothing about whether the shared
			// copies succeeded.
			return true;
		}

		/// <summary>
		/// Writes an emergency export and returns its full path, or an empty string when the save
		/// fails. Unlike the regular backup it does not catch exceptions, so any thrown error goes
		/// to the caller.
		/// </summary>
		private string f_ProcessusTraitement_Backup_Erreur()
		{
            string strFileNameTemp;

			strFileNameTemp = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);

			// FilePath is appended only when Est_Fichier is false; otherwise the name is the base
			// name alone.
			if (!FileInfo.Est_Fichier)
			{
				strFileNameTemp += FileInfo.FilePath.Replace("directplanning", ".");
			}

			// The local timestamp (DateTime.Now) makes each file unique to the second. For
			// example, base "Plan" gives "Plan.autosave-error.<yyyy.MM.dd-HH.mm.ss>.dpl2", so
			// earlier error saves are kept.
			strFileNameTemp = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\TelviRia\\DirectPlanning 4\\Backup\\" + strFileNameTemp + ".autosave-error." + DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss") + ".dpl2";

			// The second constructor argument is true here, while the regular backup passes false.
			claFichierDP oFichier = new claFichierDP(this, true);
			oFichier.Type_Fichier = ((int)eTypeFichierDP.Export).ToString();
			oFichier.Titre_Document = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);
			oFichier.Base_Origine = FileInfo.DataBaseName;
			oFichier.Machine_Origine = FileInfo.HostName;
			oFichier.Version_Base = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base);
			oFichier.Version_Logicielle = System.Windows.Forms.Application.ProductVersion;
			oFichier.Description = string.Empty;
			oFichier.Date_Creation_Fichier = DateTime.Now.ToString("dd/MM/yyyy HH:mm");

			if (!oFichier.Sauvegarde(strFileNameTemp))
			{
				// The %/%1 placeholder in the localised text takes claFichierDP's error message,
				// passed as the only argument.
				f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#1144", "Impossible de créer un fichier de sauvegarde : %/%1", new string[] { oFichier.Message_Erreur }));
				return string.Empty;
			}

			return strFileNameTemp;
		}

		/// <summary>
		/// Replaces every DataSet field with a new, empty instance, so anything loaded earlier is
		/// dropped. Fin_Creation_DataSet is raised only once all of them have been built.
		/// </summary>
		private void f_Datasets_Creer()
		{
			try
			{
				_dsTache = new dsTache1();
				_dsTacheMarqueur = new dsTacheMarqueur0();
				_dsLien = new dsLien0();
				_dsGroupeRessource = new dsGroupeRessource0();
				_dsRessource = new dsRessource0();
				_dsEntite = new dsEntite0(true);
				_dsElementTechnique = new dsElementTechnique0();
				_dsActivite = new dsActivite0();
				_dsActiviteFamilleRessource = new dsActivite_Famille_Ressource1();
				_dsActiviteRessource = new dsActiviteRessource0();
				_dsActiviteRessourceReglage = new dsActiviteRessourceReglage0();
				_dsActiviteRessourceCadence = new dsActiviteRessourceCadence0();
				_dsCalendrier = new dsCalendrier();
				_dsConfigEntite = new dsConfigEntite0();
				_dsConfigElementTechnique = new dsConfigElementTechnique0();
				_dsConfigMarqueur = new dsConfigMarqueur0();
				_dsModeAffichage = new dsModeAffichage0();
				_dsModeAffichageRessource = new dsModeAffichageRessource0();
				_dsUniteOeuvre = new dsUniteOeuvre0();
				_dsListeParametrable = new dsListeParametrable0();
				_dsSysRegistre = new dsSysRegistre();
				_dsSysUser = new dsSysUser();
				// The registry object gets the new registry DataSet here, so later SysRegistre
				// reads and writes go to this instance rather than an old one.
				_oSysRegistre.DataSet_Registre = _dsSysRegistre;
				_dsDonneesReference = new dsDonneesReference();
				_dsConfigInfoProcess = new dsConfigInfoProcess();
				_dsMethodesCalcul = new dsMethodesCalcul();
				_dsPlugin = new dsPlugin();
				_dsCopieTache = new dsTache1();
				_dsCopieLien = new dsLien0();
				_dsRessourceSecondaire = new dsRessourceSecondaire();
			}
			catch (Exception e)
			{
				// Callers receive a plain Exception that carries only the message text, and the
				// event below is not raised.
				throw new Exception(e.Message);
			}
			Fin_Creation_DataSet?.Invoke(this, EventArgs.Empty);
		}

		/// <summary>
		/// Returns whether there is unsaved work that the current user may save. Results are cached
		/// per slot in _tabHasChange: once a slot is true, later calls return true without checking
		/// the DataSets again, until f_Datasets_AcceptChanges clears the cache. With
		/// p_blnExclureDSPlugin set, plugin changes are ignored.
		/// </summary>
		private bool f_Datasets_HasChanges(bool p_blnExclureDSPlugin = false)
		{
			// Read-only consultation reports no changes unless access is restricted, and creation
			// mode always counts as changed. Neither case touches the cache.
			if ((_ModeSaisie == eModeSaisie.Consultation) & !Acces_Restreint) return false;
			if (_ModeSaisie == eModeSaisie.Creation) return true;

			// The cache is filled lazily with keys 0 to 27, so it holds 28 slots. After
			// AcceptChanges clears it, the next call fills it again with false.
			if (_tabHasChange.Count == 0)
			{
				for (short i = 0; i <= 27; i += 1)
				{
					_tabHasChange.Add(i, false);
				}
			}

			// Users with restricted-modification access are judged on slots 0 to 2 only: tasks,
			// links and users.
			if (Utilisateur_Courant.Test_Niveau_Acces(eNiveauAccesUtilisateur.NiveauAcces_ModificationRestreinte))
			{
				for (short i = 0; i <= 2; i += 1)
				{
					// A slot already set to true returns at once, even if that DataSet has since
					// been reverted.
					if (_tabHasChange[i]) return true;
				}

				// DatasetTools.HasChanges is used for these three DataSets, while the ones below
				// use DataSet.HasChanges directly.
				if (DatasetTools.HasChanges(_dsTache))
				{
					_tabHasChange[0] = true;
					return true;
				}

				if (DatasetTools.HasChanges(_dsLien))
				{
					_tabHasChange[1] = true;
					return true;
				}

				if (DatasetTools.HasChanges(_dsSysUser))
				{
					_tabHasChange[2] = true;
					return true;
				}
			}

			// Full-modification users are checked on slots 3 to 26. The checks stop at the first
			// DataSet with changes, so later slots stay false until a later call reaches them.
			if (Utilisateur_Courant.Test_Niveau_Acces(eNiveauAccesUtilisateur.NiveauAcces_Modification))
			{
				// Slot 7 is read here but no check below sets it. The display-mode check writes to
				// _NBMAXELEMENT instead of a literal index.
				for (short i = 3; i <= 26; i += 1)
				{
					if (_tabHasChange[i]) return true;
				}

				if (_dsGroupeRessource.HasChanges())
				{
					_tabHasChange[3] = true;
					return true;
				}

				if (_dsRessource.HasChanges())
				{
					_tabHasChange[4] = true;
					return true;
				}

				if (_dsEntite.HasChanges())
				{
					_tabHasChange[5] = true;
					return true;
				}

				if (_dsElementTechnique.HasChanges())
				{
					_tabHasChange[6] = true;
					return true;
				}

				if (_dsActivite.HasChanges())
				{
					_tabHasChange[8] = true;
					return true;
				}

				if (_dsActiviteFamilleRessource.HasChanges())
				{
					_tabHasChange[9] = true;
					return true;
				}

				if (_dsActiviteRessource.HasChanges())
				{
					_tabHasChange[10] = true;
					return true;
				}

				if (_dsActiviteRessourceReglage.HasChanges())
				{
					_tabHasChange[11] = true;
					return true;
				}

				if (_dsActiviteRessourceCadence.HasChanges())
				{
					_tabHasChange[12] = true;
					return true;
				}

				if (_dsCalendrier.HasChanges())
				{
					_tabHasChange[13] = true;
					return true;
				}

				if (_dsConfigEntite.HasChanges())
				{
					_tabHasChange[14] = true;
					return true;
				}

				if (_dsConfigElementTechnique.HasChanges())
				{
					_tabHasChange[15] = true;
					return true;
				}

				if (_dsConfigMarqueur.HasChanges())
				{
					_tabHasChange[16] = true;
					return true;
				}

				if (_dsModeAffichageRessource.HasChanges())
				{
					_tabHasChange[17] = true;
					return true;
				}

				if (_dsUniteOeuvre.HasChanges())
				{
					_tabHasChange[18] = true;
					return true;
				}

				if (_dsListeParametrable.HasChanges())
				{
					_tabHasChange[19] = true;
					return true;
				}

				// Display modes are checked row by row rather than with HasChanges, so that the
				// default mode can be left out.
				foreach (dsModeAffichage0.MODE_AFFICHAGERow drModeAff in _dsModeAffichage.MODE_AFFICHAGE.Rows)
				{
					if (drModeAff.RowState == DataRowState.Modified | drModeAff.RowState == DataRowState.Added)
					{
						// An added or modified row with ID 1 is skipped, because
						// f_Datasets_Initialiser adds that default row on its own and it should
						// not count as a user edit.
						if (drModeAff.ID_MODE_AFFICHAGE == 1) continue;
						_tabHasChange[_NBMAXELEMENT] = true;
						return true;
					}
					else if (drModeAff.RowState == DataRowState.Deleted | drModeAff.RowState == DataRowState.Detached)
					{
						// Deleted or detached rows always count, including the one with ID 1.
						_tabHasChange[_NBMAXELEMENT] = true;
						return true;
					}
				}

				if (_dsSysRegistre.HasChanges())
				{
					_tabHasChange[21] = true;
					return true;
				}

				if (_dsDonneesReference.HasChanges())
				{
					_tabHasChange[22] = true;
					return true;
				}

				if (_dsConfigInfoProcess.HasChanges())
				{
					_tabHasChange[23] = true;
					return true;
				}

				if (_dsMethodesCalcul.HasChanges())
				{
					_tabHasChange[24] = true;
					return true;
				}

				// The plugin DataSet is checked only when the caller has not asked to exclude it.
				if (!p_blnExclureDSPlugin && _dsPlugin.HasChanges())
				{
					_tabHasChange[25] = true;
					return true;
				}

				if (_dsRessourceSecondaire.HasChanges())
				{
					_tabHasChange[26] = true;
					return true;
				}
			}

			// Also reached for users who hold neither modification level, since no check above
			// applies to them.
			return false;
		}

		/// <summary>
		/// Commits the pending changes of the DataSets in order, then clears the change cache. On
		/// an exception, the message is stored in _strDerniereErreur and false is returned. Any
		/// DataSets committed before the failing one stay committed, and the cache is not cleared.
		/// </summary>
		private bool f_Datasets_AcceptChanges()
		{
			try
			{
				_dsTache.AcceptChanges();
				_dsLien.AcceptChanges();
				_dsGroupeRessource.AcceptChanges();
				_dsRessource.AcceptChanges();
				_dsEntite.AcceptChanges();
				_dsElementTechnique.AcceptChanges();
				_dsActivite.AcceptChanges();
				_dsActiviteFamilleRessource.AcceptChanges();
				_dsActiviteRessource.AcceptChanges();
				_dsActiviteRessourceReglage.AcceptChanges();
				_dsActiviteRessourceCadence.AcceptChanges();
				_dsCalendrier.AcceptChanges();
				_dsConfigEntite.AcceptChanges();
				_dsConfigElementTechnique.AcceptChanges();
				_dsConfigMarqueur.AcceptChanges();
				_dsModeAffichage.AcceptChanges();
				_dsModeAffichageRessource.AcceptChanges();
				_dsUniteOeuvre.AcceptChanges();
				_dsListeParametrable.AcceptChanges();
				_dsSysRegistre.AcceptChanges();
				_dsSysUser.AcceptChanges();
				_dsDonneesReference.AcceptChanges();
				_dsConfigInfoProcess.AcceptChanges();
				_dsMethodesCalcul.AcceptChanges();
				_dsPlugin.AcceptChanges();
				_dsRessourceSecondaire.AcceptChanges();
				// Clearing rather than resetting the cache lets the next f_Datasets_HasChanges
				// call rebuild all 28 slots as false.
				_tabHasChange.Clear();
			}
			catch (Exception e)
			{
				_strDerniereErreur = e.Message;
				return false;
			}

			return true;
		}

		/// <summary>
		/// Passes each DataSet to DatasetTools.SetRowsAdded in turn. The registry and user DataSets
		/// are not in this list, although f_Datasets_AcceptChanges commits them.
		/// </summary>
		private void f_Datasets_SetRowsAdded()
		{
			DatasetTools.SetRowsAdded(_dsTache);
			DatasetTools.SetRowsAdded(_dsLien);
			DatasetTools.SetRowsAdded(_dsGroupeRessource);
			DatasetTools.SetRowsAdded(_dsRessource);
			DatasetTools.SetRowsAdded(_dsEntite);
			DatasetTools.SetRowsAdded(_dsElementTechnique);
			DatasetTools.SetRowsAdded(_dsActivite);
			DatasetTools.SetRowsAdded(_dsActiviteFamilleRessource);
			DatasetTools.SetRowsAdded(_dsActiviteRessource);
			DatasetTools.SetRowsAdded(_dsActiviteRessourceReglage);
			DatasetTools.SetRowsAdded(_dsActiviteRessourceCadence);
			DatasetTools.SetRowsAdded(_dsCalendrier);
			DatasetTools.SetRowsAdded(_dsConfigEntite);
			DatasetTools.SetRowsAdded(_dsConfigElementTechnique);
			DatasetTools.SetRowsAdded(_dsConfigMarqueur);
			DatasetTools.SetRowsAdded(_dsModeAffichage);
			DatasetTools.SetRowsAdded(_dsModeAffichageRessource);
			DatasetTools.SetRowsAdded(_dsUniteOeuvre);
			DatasetTools.SetRowsAdded(_dsListeParametrable);
			DatasetTools.SetRowsAdded(_dsDonneesReference);
			DatasetTools.SetRowsAdded(_dsConfigInfoProcess);
			DatasetTools.SetRowsAdded(_dsMethodesCalcul);
			DatasetTools.SetRowsAdded(_dsPlugin);
			DatasetTools.SetRowsAdded(_dsRessourceSecondaire);
		}

		/// <summary>
		/// Seeds defaults into freshly created DataSets. The order matters: registry defaults
		/// first, then the display mode with ID 1, then units of work from the database if one is
		/// connected, then the localised inactive-marker label.
		/// </summary>
		private void f_Datasets_Initialiser()
		{
			f_Datasets_Initialiser_Registres();

			dsModeAffichage0.MODE_AFFICHAGERow drModeAff;

			bool blnRajouterMode;

			// The row with ID 1 is added only when missing, so calling this twice never creates a
			// duplicate key.
			drModeAff = _dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(1);
			if (drModeAff != null)
			{
				blnRajouterMode = false;
			}
			else
			{
				drModeAff = _dsModeAffichage.MODE_AFFICHAGE.InitNewRow(1);
				blnRajouterMode = true;
			}

			if (blnRajouterMode) _dsModeAffichage.MODE_AFFICHAGE.Rows.Add(drModeAff);

			// Units of work are loaded only when a planning database with a live connection
			// exists; without one the DataSet stays empty and no error is shown.
			if (_oDataBasePlanning != null && _oDataBasePlanning.DataConnection != null)
			{
				if (_oDataConfig == null)
				{
					_oDataConfig = new claDataConfig(_oDataBasePlanning);
				}

				// On failure the error is shown and the method returns early, so the
				// inactive-marker label below is not set.
				if (!_oDataConfig.Fill_Liste_UniteOeuvre(_dsUniteOeuvre))
				{
					f_Afficher_Message_Erreur(_oDataConfig.ErrorMsg);
					return;
				}
			}

			// Sets the localised label used for inactive markers, falling back to the French text.
			dsConfigMarqueur.CONFIG_MARQUEUR.Lib_Inactif = _oBag.Local.GetText(Asy.Id_Res, "_#0086", "Inactif", Array.Empty<string>());
		}

		/// <summary>
		/// Seeds default registry values only into an empty registry DataSet. Any existing row
		/// makes it return at once, so values loaded from a saved planning are never overwritten.
		/// </summary>
		private void f_Datasets_Initialiser_Registres()
		{
			claPaletteDP oPaletteDP = new claPaletteDP();

			// Runs after the palette object has been created.
			if (_dsSysRegistre.SYS_REGISTRE.Rows.Count > 0) return;

			//Informations base
			claSysRegistre oSysRegistre = SysRegistre;
			oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base, "4.2.0");
			oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Revision_Base, 0);

			//Options d'ordro
			claSysRegistre oOption = SysRegistre;
			oOption.Mode_Aide_Planification = false;
			oOption.Mode_Calage_Gauche = false;
			oOption.Mode_Calage_Droite = false;

			// The scheduling window starts at the current time rounded to minutes and ends 100
			// days later, which matches the stored delta of 100. Each end reads the clock
			// separately.
			oOption.Date_Debut_Ordonnancement = DateTimeTools.NowInMinutes();
			oOption.Date_Fin_Ordonnancement = DateTimeTools.NowInMinutes().AddDays((double)100);
			oOption.Delta_Jours_Ordonancement = 100;
			SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Largeur_Marqueurs, Convert.ToInt16(15));

			//Regle de patch
			SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_2_0_0_1, true);

			// The scheduling defaults are set after the registry keys above, so they go into the
			// same fresh registry.
			f_Datasets_Initialiser_Ordo();
		}
		
		/// <summary>
		/// Writes the six resource label keys into the registry, using section and machine wording
		/// for industry plannings and grouping and resource wording for every other planning type.
		/// Each text is localised, with the French fallback given in the call.
		/// </summary>
		private void f_Datasets_Initialiser_Ressource_1()
		{
			if (Type_Planning == eTypePlanning.Industrie)
			{
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Groupe_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0087", "Section", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Groupe_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0088", "Code section", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Groupe_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0089", "Libellé section", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0090", "Machine", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0091", "Code machine", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0092", "Libellé machine", Array.Empty<string>()));
			}
			else
			{
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Groupe_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0093", "Groupement", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Groupe_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0094", "Code groupement", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Groupe_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0095", "Libellé groupement", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0096", "Ressource", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0097", "Code ressource", Array.Empty<string>()));
				SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Ressource, _oLocal.GetText(Asy.Id_Res, "_#0098", "Libellé ressource", Array.Empty<string>()));
			}

		}

		/// <summary>
		/// Ensures the user with ID 0 exists with fixed administrator values. An existing row is
		/// reset in place; otherwise a new row is created and added only after every field is set.
		/// It returns true or throws.
		/// </summary>
		private bool f_Creer_Utilisateur()
		{
			dsSysUser.SYS_USERRow srNewUser;
			bool blnAdd = false;
			ClaCryptographie oCryp = new ClaCryptographie("CRYPTO_KEY_PLACEHOLDER__", "IV_PLACE");
			// If no row has ID 0, a new row is built but not attached yet, so a failure below
			// leaves the table unchanged.
			srNewUser = dsSysUser.SYS_USER.FindByID_USER(0);
			if (srNewUser == null)
			{
				srNewUser = dsSysUser.SYS_USER.NewSYS_USERRow();
				blnAdd = true;
			}

			srNewUser.ID_USER = 0;
			srNewUser.FLAG_ACTIF = true;
			srNewUser.NOM = "Administrateur";
			srNewUser.PRENOM = "";
			srNewUser.LOGIN = "Admin";
			srNewUser.PASSWORD = "admin";
			srNewUser.PRIVILEGES = Convert.ToInt64(31);
			srNewUser.NIVEAU_ACCES_PLANNING = Convert.ToInt16(4);
			srNewUser.EMAIL = "";
			// The default display mode ID 1 matches the row that f_Datasets_Initialiser guarantees
			// exists.
			srNewUser.ID_MODE_AFFICHAGE_DEFAUT = 1;

			// The plain value set above is replaced by the encrypted one, so only the encrypted
			// form is kept in the row.
			if (oCryp.EncrypteChaine("admin"))
			{
				srNewUser.PASSWORD = oCryp.ChaineEncryptee;
			}
			else
			{
				// Throwing here means a new row is never added with an unencrypted password, while
				// an existing row keeps the plain value set above.
				throw new Exception("Error While Cripting password");
			}

			// Only a newly created row needs adding; an existing row was edited in place.
			if (blnAdd) dsSysUser.SYS_USER.AddSYS_USERRow(srNewUser);
			return true;
		}

		private bool f_Datasets_Initialiser_Calendrier()
		{
			return true;
		}
		#endregion
	}
}
