/*
 * Runs a planning save in the background. After setPlanning, Sauvegarde cancels and waits for any
 * earlier run, creates a new cancellation source and export object, then starts a Task on
 * f_Sauvegarde. That method starts a BackgroundWorker that backs up the planning files; when the
 * registry enables automatic export, it exports the tasks in the meantime. It then waits for the
 * backup, closes the export file and the planning, and raises Fin_Sauvegarde. Annuler and Dispose
 * stop a run in progress.
 */
using System;
using System.ComponentModel;
using System.Threading;
using System.Threading.Tasks;
using ObvaLio.AppLayer;

namespace ObvaLio.AppLayer
{
public  class claAppPlanningSauvegarde
	{
		//Uniquement pour la sauvegarde sans Directplanning ouvert.
		//Permet de sauvegarder en asynchrone sans filtre sur les taches.

		public Task _thread;
		private CancellationToken _eToken;
		private CancellationTokenSource _source;
		private CancellationToken token;
		private ClaAppPlanning _oPlanning;
		private claBag _oBag;
		private claExport _Export;
		private BackgroundWorker _back;
		#region Delegates and Events
		public delegate void Fin_SauvegardeEventHandler(object Sender, EventArgs e);

		
		public event Fin_SauvegardeEventHandler Fin_Sauvegarde;
		#endregion
		/// <summary>
		/// True while the backup worker is busy; otherwise false when no task exists or the task
		/// ran to completion, and decided by the other task states.
		/// </summary>
		public bool IsThreadAlise
		{
			get
			{
				
				if (_back != null && _back.IsBusy)
				{
					return true;
				}
				
				return _thread != null && _thread.Status != System.Threading.Tasks.TaskStatus.RanToCompletion && (_thread.Status == System.Threading.Tasks.TaskStatus.Running || !_thread.IsCompleted || !_thread.IsCanceled);
			}
		}

		public claAppPlanningSauvegarde(claBag p_oBag)
		{
			_oBag = p_oBag;
		}

		/// <summary>
		/// A running save is cancelled first, with the default wait, so the planning, task and
		/// export are disposed only after the task stops running.
		/// </summary>
		public void Dispose()
		{
			if (IsThreadAlise)
			{
				Annuler();
			}

			_oBag = null;
			if (_oPlanning != null)
			{
				_oPlanning.Dispose();
				_oPlanning = null;
			}

			if (_thread != null)
			{
				_thread.Dispose();
				_thread = null;
			}

			if (_Export != null)
			{
				_Export.Dispose();
				_Export = null;
			}

		}

		/// <summary>
		/// The cancellation is signalled only while the task status is Running. With the default
		/// false argument the caller then polls every 200 ms, pumping Windows Forms messages so the
		/// UI stays responsive, until the task leaves Running.
		/// </summary>
		public void Annuler(bool p_blnSansAttente = false)
		{
			if (_thread != null)
			{
				if (_thread.Status == System.Threading.Tasks.TaskStatus.Running)
				{
					_source.Cancel(true);
					_Export.Annuler = true;
					if (_back != null)
					{
						_back.CancelAsync();
					}
				}
				if (!p_blnSansAttente)
				{
					if (_source.IsCancellationRequested)
					{
						while (_thread.Status == System.Threading.Tasks.TaskStatus.Running)
						{
							System.Windows.Forms.Application.DoEvents();
							System.Threading.Thread.Sleep(200);
						}
					}
				}
			}
		}
		public void setPlanning(ClaAppPlanning p_oPlanning)
		{
			_oPlanning = p_oPlanning;
		}

		/// <summary>
		/// Returns false when no planning was given; otherwise returns true as soon as the task is
		/// started, not when the save ends, which is reported by Fin_Sauvegarde.
		/// </summary>
		public bool Sauvegarde()
		{
			if (_oPlanning == null)
			{
				return false;
			}

			if (_thread != null)
			{
				if (_thread.Status == System.Threading.Tasks.TaskStatus.Running)
				{
					_source.Cancel(true);
					_Export.Annuler = true;
					if (_back != null)
					{
						_back.CancelAsync();
					}
				}

				// Unlike Annuler, this wait does not pump messages and also waits for the backup
				// worker to go idle.
				if (_source.IsCancellationRequested)
				{
					while (_thread.Status == System.Threading.Tasks.TaskStatus.Running || _back != null && _back.IsBusy)
					{
						//ON ATTEND LA FIN.
						System.Threading.Thread.Sleep(200);
					}
				}
			}
			// A new cancellation source and export object are created on each run, so cancelling a
			// previous run does not affect this one.
			_source = new System.Threading.CancellationTokenSource();
			_Export = null;
			_Export = new claExport (_oBag);
			_Export.Annuler = false;
			_thread = new Task(() =>
			{
				f_Sauvegarde();
			}, _source.Token);
			_thread.Start();
			

			return true;
		}

		public bool Actif()
		{
			// Si actuellement occupé, on attend 
			return _back != null && _back.IsBusy;
		}

		/// <summary>
		/// Polls every 100 ms and returns false once more than p_tempsAttente milliseconds have
		/// passed; for 500 the call gives up after about five polls. Returns true straight away
		/// when there is no worker.
		/// </summary>
		public bool Attendre(int p_tempsAttente)
		{
			// Si actuellement occupé, on attend jusqau'à p_tempsAttente
			System.DateTime baseTemps = System.DateTime.Now;
			if (_back != null)
			{
				while (_back.IsBusy)
				{
					System.Threading.Thread.Sleep(100);
					if (System.DateTime.Now.Subtract(baseTemps).TotalMilliseconds > p_tempsAttente)
					{
						return false;
					}
				}
			}

			return true;
		}

		/// <summary>
		/// Returns before the try when the planning is missing or in error, so in that case the
		/// finally block does not run and Fin_Sauvegarde is not raised.
		/// </summary>
		private bool f_Sauvegarde()
		{
			if (_oPlanning == null || _oPlanning.EnErreur)
			{
				return false;
			}

			try
			{
				_back = new BackgroundWorker();
				_back.WorkerSupportsCancellation = true;
				_back.DoWork += backgroundWorker_DoWork;
				if(_oBag != null)
				{
					_oBag.Progression.ModifierProgression1(90, _oBag.Local.GetText(Asy.Id_Res, "_#0103", "Création d'une copie de sauvegarde"));
				}
				// The file backup now runs on a worker thread while the export below runs on this
				// task, so the two proceed together.
				_back.RunWorkerAsync();
				// The registry value is unboxed as a bool; the export only happens when automatic
				// export is enabled.
				if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Activer_Export_Auto))
				{
					_Export.Annuler = false;
					if(claGlobalInfo.ModeTrace && _oBag != null)
					{
						_oBag.Trace.AjouterInfo("ClaAppPlanning  : Export des taches ");
					}

					
					if (_oBag != null)
					{
						_oBag.Progression.ModifierProgression1(95, _oBag.Local.GetText(Asy.Id_Res, "_#0081", "Export des tâches"));
					}

					_Export.Repertoire_Defaut = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Dossier_Export);
					token.Register(() => { _Export.Cancel(); });
					_Export.Exporte(_oPlanning);
				}

				// The backup may outlast the export, so the method waits for the worker before
				// reporting 100 % and stopping the progress display.
				while (_back.IsBusy)
				{
					System.Windows.Forms.Application.DoEvents();
					System.Threading.Thread.Sleep(200);
					if(claGlobalInfo.ModeTrace && _oBag != null)
					{
						_oBag.Trace.AjouterInfo("ClaAppPlanning  : Attente de la copie de sauvegarde ");
					}
				}
				if (_oBag != null)
				{
					_oBag.Progression.ModifierProgression1(100, _oBag.Local.GetText(Asy.Id_Res, "_#0082", "Sauvegarde terminée."));
					_oBag.Progression.Stop();
				}
				
				_back.DoWork -= backgroundWorker_DoWork;
			}
			catch (Exception exp)
			{
				if(_oBag != null)
				{
					_oBag.Trace.AjouterInfo("ClaAppPlanning  : Export des taches en erreur : " + exp.Message);
				}
				return false;
			}
			finally
			{
				// The finally block also runs after an exception, so the export file is closed,
				// the planning closed and Fin_Sauvegarde raised on failure as well as on success.
				if (_Export != null)
				{
					_Export.FermeFichier();
				}
				
				while (_back != null && _back.IsBusy)
				{
					System.Threading.Thread.Sleep(200);
				}

				if(_oPlanning != null)
				{
					_oPlanning.Fermer(false);
				}
				
				Fin_Sauvegarde?.Invoke(this, EventArgs.Empty);
			}
			return true;

		}


		// Copie de sauvegarde des fichiers dans un Thread
		private void backgroundWorker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
		{
			BackgroundWorker worker = (BackgroundWorker)sender;

			// The worker stores the return value of Backup_Files in e.Result.
			e.Result = _oPlanning.Backup_Files();

		}
	}

}
