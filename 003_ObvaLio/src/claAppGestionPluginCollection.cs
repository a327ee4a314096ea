using 

Microsoft.VisualBasic;
using 

System;
using 

System.Collections.Generic;
using 

System.Data;
using 

System.Windows.Forms;
using 








ObvaLio.AppLayer;

namespace ObvaLio
{
	/// <summary>
	/// Classe de contrôle de saisie des plugins
	/// </summary>
	public class claAppGestionPluginCollection : claAppGestionRoot, ICollection<claAppGestionPlugin>
	{

		#region Constructeur

		public claAppGestionPluginCollection(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
		{
			_lstPlugins = new List<claAppGestionPlugin>();
			_tokSource = new System.Threading.CancellationTokenSource();
			_clsToken = _tokSource.Token;
			// The watchdog task shares this collection's token, so cancelling _tokSource in
			// Decharger ends its polling loop.
			_tskNettoyage = new System.Threading.Tasks.Task(f_Tache_Nettoyage, _clsToken);
			_tskNettoyage.Start();
		}

		#endregion

		#region "Variables"

		private List<claAppGestionPlugin> _lstPlugins;
		private claAppGestionPlugin _DernierPlugin;

		private System.Threading.Tasks.Task _tskNettoyage;
		private System.Threading.CancellationTokenSource _tokSource;
		private System.Threading.CancellationToken _clsToken;

		#endregion

		#region "Propriétés"

		public claAppGestionPlugin DernierPlugin
		{
			get
			{
				return _DernierPlugin;
			}
			set
			{
				_DernierPlugin = value;
			}
		}

		public System.Threading.CancellationToken Token_Annulation
		{
			get
			{
				return _clsToken;
			}
		}

		#endregion

		#region "Override Méthodes publiques"

		/// <summary>
		/// Chargement d'un objet
		/// </summary>
		/// <param name="p_Code">Code ou enregistrement de l'objet à charger</param>
		/// <returns>Retourne True si l'objet est chargé</returns>
		/// <remarks></remarks>
		public override bool Charger(System.Object p_Code)
		{
			return false;
		}

		/// <summary>
		/// Control de l'unicité 
		/// </summary>
		/// <param name="p_Code">Code de l'objet</param>
		/// <param name="p_Libelle">Libellé de l'objet</param>
		/// <returns>Retourne True si le code ET le libellé sont uniques. Retourne Faux sinon.</returns>
		/// <remarks></remarks>
		public override bool Controle_Unicite(string p_Code, string p_Libelle)
		{
			return false;
		}

		/// <summary>
		/// Duplique un objet
		/// </summary>
		/// <param name="p_Code">Code duplication</param>
		/// <returns>Retourne True si succès</returns>
		/// <remarks></remarks>
		public override bool Dupliquer(System.Object p_Code)
		{
			return false;
		}

		/// <summary>
		/// Ajoute un objet"
		/// </summary>
		/// <param name="p_Libelle"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		public override bool Ajouter(string p_Libelle)
		{
			return false;
		}

		/// <summary>
		/// Supprime un objet
		/// </summary>
		/// <returns>Retourne True si succès</returns>
		/// <remarks></remarks>
		public override bool Supprimer()
		{
			return true;
		}

		/// <summary>
		/// Valide une saisie
		/// </summary>
		/// <param name="p_intCodeRetour">Code retour. Utilisation libre.</param>
		/// <returns>Retourne True si la validation s'est bien deroulee; Retourne False sinon</returns>
		/// <remarks></remarks>
		public override bool Valider(ref int p_intCodeRetour)
		{
			// Stops at the first loaded plugin that fails. Null and unloaded entries are skipped,
			// and each plugin's return code is discarded.
			foreach (claAppGestionPlugin plugin in _lstPlugins)
			{
				if (plugin != null && plugin.EstCharger)
				{
					int intCodeRetour = -1;
					if (!plugin.Valider(ref intCodeRetour))
					{
						return false;
					}
				}
			}
			return true;
		}

		/// <summary>
		/// Enregistrer les modifications
		/// </summary>
		/// <returns>Retourne True si l'enregistrement c'est bien passé, sinon retourne False</returns>
		public override bool Enregistrer()
		{
			// Stops at the first failure, so plugins earlier in the list stay saved.
			foreach (claAppGestionPlugin plugin in _lstPlugins)
			{
				if (plugin != null && plugin.EstCharger)
				{
					if (!plugin.Enregistrer())
					{
						return false;
					}
				}
			}
			return true;
		}


		/// <summary>
		/// Charge tous les plugins de la table
		/// </summary>
		/// <returns></returns>
		public bool Charger()
		{

			// Chargement automatique des plugins depuis la table PLUGIN
			claAppGestionPlugin claPlugin;
			// One wrapper per current PLUGIN row. Rows whose Charger fails are not added, and the
			// method returns true even when none load.
			foreach (dsPlugin.PLUGINRow rowPlugin in _oPlanning.dsPlugin.PLUGIN.Select("", "", DataViewRowState.CurrentRows))
			{
				claPlugin = new claAppGestionPlugin(_oBag, _oPlanning, this);
				if (claPlugin.Charger(rowPlugin.GUID))
				{
					Add(claPlugin);
				}
			}

			// The watchdog stopped by Decharger starts again with the plugins.
			if (_tskNettoyage == null)
			{
				_tokSource = new System.Threading.CancellationTokenSource();
				_clsToken = _tokSource.Token;
				_tskNettoyage = new System.Threading.Tasks.Task(f_Tache_Nettoyage, _clsToken);
				_tskNettoyage.Start();
			}

			return true;
		}

		public override bool Decharger()
		{

			if (_lstPlugins != null)
			{
				foreach (claAppGestionPlugin pluginEncours in _lstPlugins)
				{
					// Only loaded, modified plugins are saved on unload, and only if they
					// validate. A failed save is not reported.
					if (pluginEncours != null && pluginEncours.EstCharger && pluginEncours.EstModifie)
					{
						int iRet = -1;

						if (pluginEncours.Valider(ref iRet))
						{
							pluginEncours.Enregistrer();
						}
					}

					// Every plugin is asked to stop immediately, whether or not it was saved.
					pluginEncours.Arreter_Traitement(true);
				}

				_lstPlugins.Clear();
			}


			// Destruction de la tâche de nettoyage
			if (_tskNettoyage != null)
			{
				if (_tokSource != null)
				{
					_tokSource.Cancel();
				}

				// Task.Dispose throws unless the task has completed, so this waits until the
				// watchdog has completed (it may not have started running yet).
				System.Threading.Tasks.TaskStatus tskfini;
				do
				{
					tskfini = _tskNettoyage.Status;
				} while (!_tskNettoyage.IsCompleted);

				_tskNettoyage.Dispose();
				_tskNettoyage = null;
			}


			return true;
		}

		/// <summary>
		/// Ajoute un plugin à la liste
		/// </summary>
		/// <param name="p_GUID"></param>
		/// <param name="p_Type"></param>
		/// <returns></returns>
		public bool Ajouter(string p_GUID, eTypePlugin p_Type)
		{
			claAppGestionPlugin claPlugin = new claAppGestionPlugin(_oBag, _oPlanning, this);

			// Reset first so DernierPlugin stays null on any failure and only points to a plugin
			// that validated and was saved.
			_DernierPlugin = null;
			if (claPlugin.Ajouter(p_GUID, p_Type))
			{
				// The plugin is added before validation, so it stays in the list when Valider
				// fails.
				Add(claPlugin);
				int iRet = -1;
				if (claPlugin.Valider(ref iRet))
				{
					claPlugin.Enregistrer();
					_DernierPlugin = claPlugin;
					return true;
				}
				else
				{
					return false;
				}

			}
			else
			{
				return false;
			}

		}

		/// <summary>
		/// Fonction notifiée par le plugin enfant pour le retirer de la collection
		/// </summary>
		/// <param name="p_claPlugin"></param>
		/// <returns>Retourne True si succès</returns>
		/// <remarks>Le process enfant n'a plus a gerer son annulation pour la sauvegarde et pour la cohérence.</remarks>
		public bool Annuler_Enfant(claAppGestionPlugin p_claPlugin)
		{
			// Remove also unsubscribes the child's events and unloads it.
			Remove(p_claPlugin);
			return true;
		}


		/// <summary>
		/// Watchdog: once a second, any plugin still EnCours past Date_Debut_Traitement plus
		/// Delai_Maximum_Execution seconds is stopped. Example: started at 10:00:00 with a 30 s
		/// limit, it is stopped on the first pass after 10:00:30. It returns at once if cancellation
		/// is already requested when it starts.
		/// </summary>
		private void f_Tache_Nettoyage()
		{
			try
			{
				if (_clsToken.IsCancellationRequested)
				{
					return;
				}

				do
				{
					_clsToken.WaitHandle.WaitOne(1000);
					foreach (claAppGestionPlugin plug in _lstPlugins.ToArray())
					{
						if (plug.StatutTraitement == eStatutTraitementPlugin.EnCours)
						{
							if (plug.Date_Debut_Traitement.AddSeconds(plug.Delai_Maximum_Execution) < DateTime.Now)
							{
								plug.Arret_Depassement_Delai();
							}
						}
					}

				} while (!_clsToken.IsCancellationRequested);
			}
			catch
			{

			}
		}

		/// <summary>
		/// Relays a child's message request through this collection and hands the answer back in
		/// p_Args.Retour.
		/// </summary>
		private void f_Message_Enfant(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxOptions p_Options, MessageBoxDefaultButton p_BouttonDefaut, MessageBoxIcon p_Icon, AppGestionArg p_Args)
		{
			p_Args.Retour = f_Message(p_strMessage, p_strTitre, p_Boutons, p_Options, p_BouttonDefaut, p_Icon);
		}

		private void f_Message_Court_Enfant(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxIcon p_Icon, AppGestionArg p_Args)
		{
			p_Args.Retour = f_Message_Court(p_strMessage, p_strTitre, p_Boutons, p_Icon);
		}



		/// <summary>
		/// Recharge l'instance de chaque Plugin
		/// </summary>
		public void Recharger_Instances()
		{
			foreach (claAppGestionPlugin plugin in _lstPlugins)
			{
				_oPlanning.Plugins.Recharger_Instance_Plugin(plugin);
			}
		}


		public void Arreter_Traitements(bool p_blnImmediat)
		{
			foreach (claAppGestionPlugin pluginEncours in _lstPlugins)
			{
				pluginEncours.Arreter_Traitement(p_blnImmediat);
			}
		}


		public claAppGestionPlugin FindByGUID(string p_GUID)
		{
			// Null and empty GUIDs compare equal. Returns the first match, or null.
			return _lstPlugins.Find(x => ((x.GUID ?? "") == (p_GUID ?? "")));
		}


		public void Clear_Instances()
		{

			foreach (claAppGestionPlugin pluginEncours in _lstPlugins)
			{
				pluginEncours.Clear_Instance();
			}

		}

		public void Lancer_Traitement(eDeclencheurPlugin eCondition)
		{

			foreach (claAppGestionPlugin pluginEncours in _lstPlugins)
			{
				// Only active plugins whose trigger equals eCondition start. They get false,
				// whereas a manual run passes true.
				if (pluginEncours.Actif && pluginEncours.Declencheur == eCondition)
				{
					pluginEncours.Demarrer_Traitement(false);
				}
			}
		}

		public void Suspendre()
		{
			foreach (claAppGestionPlugin pluginEncours in _lstPlugins)
			{
			}
		}

		public void Reprendre()
		{
			foreach (claAppGestionPlugin pluginEncours in _lstPlugins)
			{
			}
		}


		/// <summary>
		/// Manual run by GUID. Returns silently when the plugin is unknown, when its instance lacks
		/// the interface from getInterface, or when its trigger is BoutonSiSauve and the planning
		/// has unsaved changes.
		/// </summary>
		public void Lancer_Traitement(string p_GUID)
		{

			claAppGestionPlugin pluginEncours;
			System.Type intTypeInterface = _oPlanning.Plugins.getInterface();

			pluginEncours = FindByGUID(p_GUID);

			if (pluginEncours == null)
			{
				// Impossible de trouver le plugin associé
				return;
			}

			// The interface is matched by full name, case-sensitive.
			if (pluginEncours.Instance.GetType().GetInterface(intTypeInterface.FullName, false) is null)
			{
				// Le plugin ne comporte pas la bonne interface
				return;
			}


			if (pluginEncours.Declencheur == eDeclencheurPlugin.BoutonSiSauve)
			{
				// Cas enregistement en cours on ne lance pas le plugin
				if (_oPlanning.HasChanges(true))
				{
					return;
				}
			}

			// Affichage progression
			_oBag.Progression.EtatText = _oBag.Local.GetText(Asy.Id_Res, "_#0043", "Etat");
			_oBag.Progression.Titre = _oBag.Local.GetText(Asy.Id_Res, "_#1437", "Plugin") + " : " + pluginEncours.Libelle;
			_oBag.Progression.AfficherBoutonAnnuler = true;
			_oBag.Progression.Start();
			_oBag.Progression.ModifierProgression1(0, _oBag.Local.GetText(Asy.Id_Res, "_#1438", "Traitement du plugin en cours...", pluginEncours.Libelle));
			// The pause and DoEvents let the progress window paint before the plugin starts.
			System.Threading.Thread.Sleep(1000);
			Application.DoEvents();

			// Démarrage du traitement
			pluginEncours.Demarrer_Traitement(true);



			// A failure to close the progress window is ignored so the result message is still
			// shown.
			try
			{
				_oBag.Progression.Stop();
			}
			catch
			{

			}

			_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1437", "Plugin") + " : " + pluginEncours.Libelle;
			// A result of 1 means success. Any other value is reported as an error together with
			// the plugin's last message.
			if (pluginEncours.Resultat_Derniere_Execution == 1)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1520", "Le plugin a été exécuté avec succès");
				if (!string.IsNullOrEmpty(pluginEncours.Message_Derniere_Execution))
				{
					_strMessage += Environment.NewLine + Environment.NewLine + pluginEncours.Message_Derniere_Execution;
				}
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1521", "L'exécution du plugin s'est terminé avec une anomalie");
				_strMessage += " :" + Environment.NewLine + Environment.NewLine + pluginEncours.Message_Derniere_Execution;
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);

			}
		}
		#endregion

		#region "Liste"
		public void Add(claAppGestionPlugin p_Item)
		{
			// Sets the owner and subscribes to message events. Remove and Clear undo the
			// subscriptions.
			p_Item.ClasseMaitre = this;
			_lstPlugins.Add(p_Item);
			p_Item.Message += f_Message_Enfant;
			p_Item.Message_Court += f_Message_Court_Enfant;

		}

		public void Clear()
		{
			_DernierPlugin = null;
			// Nettoyage des plugins
			foreach (claAppGestionPlugin plugin in _lstPlugins)
			{
				// Stops at the first plugin that fails to unload. The list is then left as is,
				// with earlier plugins already unloaded and unsubscribed.
				if (!plugin.Decharger())
				{
					return;
				}
				// Désabonnement aux evenements
				plugin.Message -= f_Message_Enfant;
				plugin.Message_Court -= f_Message_Court_Enfant;
			}
			_lstPlugins.Clear();
		}

		public bool Contains(claAppGestionPlugin item)
		{
			return _lstPlugins.Contains(item);
		}

		public void CopyTo(claAppGestionPlugin[] array, int arrayIndex)
		{
			_lstPlugins.CopyTo(array, arrayIndex);
		}

		public int Count
		{
			get
			{
				return _lstPlugins.Count;
			}
		}

		public bool IsReadOnly
		{
			get
			{
				return _blnLectureSeule;
			}
		}

		public bool Remove(claAppGestionPlugin p_Item)
		{
			if (p_Item == null)
			{
				return false;
			}

			// Désabonnement aux evenements
			p_Item.Message -= f_Message_Enfant;
			p_Item.Message_Court -= f_Message_Court_Enfant;
			p_Item.Decharger();
			return _lstPlugins.Remove(p_Item);
		}

		public IEnumerator<claAppGestionPlugin> GetEnumerator()
		{
			return (IEnumerator<claAppGestionPlugin>)_lstPlugins.GetEnumerator();
		}

		private System.Collections.IEnumerator GetEnumerator1()
		{
			return (System.Collections.IEnumerator)_lstPlugins.GetEnumerator();
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator1();
		}
		#endregion

	}
}
