/*
 * Starts the application in interactive or batch mode (--BATCH). It builds the shared settings
 * bag, sets the UI culture and resource tables, then prepares the AppConnect instance, its storage
 * folder, SQL server and session management. Interactive runs show a splash form and possibly the
 * readme, check the licence and end in the environments form. Batch runs load and process the
 * environments named on the command line without any form. A startup journal records each step,
 * and Main compares the stored readme version with the assembly version and writes it back before
 * quitting.
 */
using System;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Threading;
using ObvaLio;
using CalreVo.Kernel;
using AppConnect;
using AppConnect.Classes;

/// <summary>
/// Entry point. Exit codes set here: 0 normal end, 1 invalid licence or after the error dialog, 2
/// licence without WelvoMex rights, 5 startup failure or, in batch mode, a missing
/// storage folder.
/// </summary>
internal static class Program {
	[DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
	private static object _SharedValue;
	public static object SharedValue {
		get { return _SharedValue; }
		private set { _SharedValue = value; }
	}
	[STAThread()]
	private static void Main (string[] arguments) {
		// All arguments joined, each preceded by a space. The --BATCH and --ENVIRON= checks are
		// case-sensitive substring searches on this string, so they may match inside any argument.
		string sparams = String.Empty;
		// Created only in interactive mode, which is why it is hidden and disposed under the same
		// check at the end.
		WelvoMex.frm_Demarrage demarrage = null;
		// The startup journal is written under the roaming application data folder, as
		// <AppData>\<CompanyName>\WelvoMex\Logs. It is created before the try so
		// that the catch and finally blocks can use it.
		string path = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.CompanyName);
		path = System.IO.Path.Combine(path, "WelvoMex");
		path = System.IO.Path.Combine(path, "Logs");
		claJournal glbJournalDemarrage = new claJournal(path, false);
		try {
			glbJournalDemarrage.AjouterChrono("Démarrage");
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(false);
			AppConnect.Classes.claBagDPC glbBag = null;
			glbBag = new AppConnect.Classes.claBagDPC();
			glbJournalDemarrage.AjouterChrono("Création du BAG.");
			// This language also sets the UI culture further down.
			glbBag.Local.Language = AppConnect.claAppConnect.getLanguage();
			if ((AppConnect.claAppConnect.getVersionReadMe() != String.Empty)) {
				glbBag.UserGlobalDPCSettings.Dernier_Affichage_Nouveautees = new System.Version(Convert.ToInt32(AppConnect.claAppConnect.getVersionReadMe().Split('.')[0]), Convert.ToInt32(AppConnect.claAppConnect.getVersionReadMe().Split('.')[1]), Convert.ToInt32(AppConnect.claAppConnect.getVersionReadMe().Split('.')[2]), Convert.ToInt32(AppConnect.claAppConnect.getVersionReadMe().Split('.')[3]));
			} else {
				glbBag.UserGlobalDPCSettings.Dernier_Affichage_Nouveautees = new System.Version();
			}
			Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(glbBag.Local.Language);
			// The three resource tables are registered under indices 0 to 2, looked up among the
			// assemblies already loaded into the domain.
			Assembly[] loadedAssemblies = AppDomain.CurrentDomain.GetAssemblies();
			glbBag.Local.AddRessource(0, "CalreVo.Kernel.Resources.claRessourceKernel", "CalreVo.Kernel.dll", loadedAssemblies);
			glbBag.Local.AddRessource(1, "CalreVo.Client.Resources.claRessourceClient", "CalreVo.Client.dll", loadedAssemblies);
			glbBag.Local.AddRessource(2, "WelvoMex.AppConnect.Resources.claRessourceAppConnect", "DPAppConnect.dll", loadedAssemblies);
			glbJournalDemarrage.AjouterChrono("Localisation chargée.");
			if ((arguments.Length > 0)) {
				short i = 0;
				for (i = 0; i < arguments.Length; i++) {
					sparams = sparams + " " + arguments[i];
				}
				if (sparams.Contains("--BATCH")) {
					ObvaLio.claGlobalInfo.ModeBatch = true;
					glbJournalDemarrage.AjouterChrono("Mode Batch");
				}
			}
			if ((ObvaLio.claGlobalInfo.ModeBatch == false)) {
				demarrage = new WelvoMex.frm_Demarrage();
				demarrage.StartPosition = FormStartPosition.CenterScreen;
				demarrage.Show();
				System.Version asssemblyversion = new System.Version(Assembly.GetExecutingAssembly().GetName().Version.Major, Assembly.GetExecutingAssembly().GetName().Version.MajorRevision, Assembly.GetExecutingAssembly().GetName().Version.Minor, Assembly.GetExecutingAssembly().GetName().Version.Build);
				// The readme is shown only when the assembly version is newer than the last one
				// shown. The new version is stored before the display, so a failed display,
				// reported in a message box, does not make it reappear on the next start.
				if ((glbBag.UserGlobalDPCSettings.Dernier_Affichage_Nouveautees < asssemblyversion)) {
					glbBag.UserGlobalDPCSettings.Dernier_Affichage_Nouveautees = asssemblyversion;
					AppConnect.claAppConnect.setVersionReadMe(asssemblyversion.ToString());
					ObvaLio.claBag lamarepilebag = glbBag;
					
					try {
						ObvaLio.claMarkDown.ShowHTMLFichierReadme(lamarepilebag);
					} catch ( Exception ex) {
						System.Windows.Forms.MessageBox.Show(ex.Message);
					}
				}
			}
			// The licence is initialised in both modes, but its validity and WelvoMex rights are
			// only checked later, in interactive mode.
			glbBag.Licence.Initialiser();
			glbJournalDemarrage.AjouterChrono("Recherche de la présence d'une licence active.");
			AppConnect.claAppConnect appConnect = AppConnect.claAppConnect.Instance(glbBag);
			appConnect.AjouterJournalApplication("Démarrage.", false);
			glbJournalDemarrage.AjouterChrono("Appconnect chargé.");
			// Three cases follow: no storage folder (first start), a folder but no SQL server, and
			// a configured server. Only the last case can stop startup here, when loading sessions
			// throws or leaves Session_Management null.
			if (string.IsNullOrWhiteSpace(appConnect.Repertoire_Stockage) == true) {
				glbJournalDemarrage.AjouterChrono("Premier démarrage.");
				appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Premier démarrage", "Page de gestion des paramètres"), false);
				appConnect.Recharge_Session_Management();
			}
			else if ((string.IsNullOrWhiteSpace(appConnect.Repertoire_Stockage) == false & string.IsNullOrWhiteSpace(appConnect.Serveur_SQL) == true)) {
				// In batch mode with no server, sessions are reloaded here unless --ENVIRON= names
				// the folder: they are then reloaded further down, for that folder.
				if (ObvaLio.claGlobalInfo.ModeBatch == true) {
					glbJournalDemarrage.AjouterChrono("Mode Batch - Pas de base de donnée.");
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Mode Batch - Pas de base de donnée.", "Le mode batch n'a pas de base de donnée."), false);
					if (!sparams.Contains("--ENVIRON=")) appConnect.Recharge_Session_Management();
				}
				else {
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Création d'une nouvelle base.", "Il n'y a pas de base de donnée sélectionné, Création d'une nouvelle base."), false);
					appConnect.Recharge_Session_Management();
				}
			} else {
				// A throwing reload is logged in both journals and reported by a dialog in
				// interactive mode. Main then returns without showing the main form.
				try { 
					appConnect.Recharge_Session_Management();
				} catch (Exception) {
					glbJournalDemarrage.AjouterChrono(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible de se connecter à la base de données ({0}).", "Le serveur est actuellement inaccessible ({0}).", appConnect.Serveur_SQL));
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible de se connecter à la base de données ({0}).", "Le serveur est actuellement inaccessible ({0}).", appConnect.Serveur_SQL), false);
					if (ObvaLio.claGlobalInfo.ModeBatch == false) {
						System.Windows.Forms.MessageBox.Show( appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible de se connecter à la base de données.\r\n" + "\r\n" + "Le serveur de base de données n'est actuellement pas accessible ({0}).\r\n" + "Il est impossible de poursuivre l'éxécution du Traitement.\r\n" + "\r\n" + "Veuillez effectuer une analyse des journaux pour identifier les causes externes (serveur eteint, plus d'accés, réseau coupé, problème matériel, ...).", "Le serveur est actuellement inaccessible ({0}).", appConnect.Serveur_SQL), appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur", "Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					}
					glbJournalDemarrage.AjouterChrono("Quitter");
					appConnect.Quitter();
					Application.Exit();
					return;
				}
				if ((appConnect.Session_Management == null)) {
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible de se connecter à la base de données ({0}).", "Le serveur est actuellement inaccessible ({0}).", appConnect.Serveur_SQL), false);
					if ((ObvaLio.claGlobalInfo.ModeBatch == false)) {
						DialogResult res = System.Windows.Forms.MessageBox.Show(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible de se connecter sur la base spécifiée.\r\n" + "\r\n" + "Le serveur {0} n'est actuellement pas accessible.\r\n" + "Voulez-vous Changer le Serveur de base de donnée pour un serveur local ?", "Le serveur {0} n'est actuellement pas accessible.<br/><br/>Voulez-vous Changer le Serveur de base de donnée pour un serveur local ?", appConnect.Serveur_SQL), appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur", "Erreur"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation);
						// Yes clears the server and restarts, so the next start takes the branch
						// for a folder without a SQL server.
						if ((res == DialogResult.Yes)) {
							appConnect.Serveur_SQL = string.Empty;
							appConnect.Quitter();
							Application.Restart();
							return;
						}
					}
					glbJournalDemarrage.AjouterChrono("Quitter");
					appConnect.Quitter();
					Application.Exit();
					return;
				}
			}
			if ((arguments.Length > 0)) {
				// The path stands between two double quotes after the option. Without them the
				// malformed path is logged and the program quits.
				int index = sparams.IndexOf("--ENVIRON=");
				int indexGuillemetFermant = 0;
				string sEnvFile = string.Empty;
				if (sparams.Contains("--ENVIRON=")) {
					// "--ENVIRON=" is 10 characters, so index + 10 is the opening quote, and the
					// closing quote is searched from just after it. For --ENVIRON="D:\Work" the
					// substring runs from the opening quote up to the closing one, and the Replace
					// below strips the remaining quote, leaving D:\Work.
					indexGuillemetFermant = sparams.IndexOf("\"", (index + 11));
					if (indexGuillemetFermant == -1) {
						appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Le chemin du fichier d\'environnement à importer est mal structuré. Veuillez ajouter des guillemets {0}aux extrémités du chemin d\'accès.", "Le chemin du fichier d\'environnement à importer est mal structuré. Veuillez ajouter des guillemets aux extrémités du chemin d\'accès.", sparams), false);
						glbJournalDemarrage.AjouterChrono(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Le chemin du fichier d\'environnement à importer est mal structuré. Veuillez ajouter des guillemets {0}aux extrémités du chemin d\'accès.", "Le chemin du fichier d\'environnement à importer est mal structuré. Veuillez ajouter des guillemets aux extrémités du chemin d\'accès.", sparams));
						appConnect.Quitter();
						Application.Exit();
						return;
					}
					sEnvFile = sparams.Substring((index + 10), (indexGuillemetFermant - (index + 10)));
					string sEnvPath = string.Empty;
					sEnvPath = sEnvFile.Replace("\"", "");
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Mode d\'opération définit sur le répertoire de travail : {0}", "Mode d\'opération définit sur le répertoire de travail : {0}", sEnvPath), false);
					// The folder is made absolute, then the journal, sessions and environments are
					// reloaded in that order, so all of them come from the new folder.
					appConnect.Repertoire_Stockage = System.IO.Path.GetFullPath(sEnvPath);
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Rechargement du journal", "Rechargement du journal des événements"), false);
					appConnect.RechargerJournal();
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Rechargement des sessions", "Rechargement de la liste des sessions."), false);
					appConnect.Recharge_Session_Management();
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Rechargement des configurations.", "Rechargement de la listes des configurations."), false);
					appConnect.Chargement_Environnements();
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Repertoire de travail chargée", "Le repertoire de travail a été chargé."), false);
				}
			}
			if ((!string.IsNullOrWhiteSpace(sparams))) glbJournalDemarrage.AjouterChrono("Paramètres : " + sparams);
			string rep_var = appConnect.Repertoire_Stockage;
			// A folder that is set but missing is cleared after a message in interactive mode, and
			// startup continues without a folder. Batch mode ends with code 5.
			if ((!string.IsNullOrWhiteSpace(rep_var)) && !System.IO.Directory.Exists(rep_var)) {
				appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible d'accèder au répertoire de travail.", "Impossible d'accèder au répertoire de travail."), false);
				if ((ObvaLio.claGlobalInfo.ModeBatch == false)) {
					System.Windows.Forms.MessageBox.Show(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible de se connecter sur le repertoire {0}.", "Le repertoire {0} spécifié en paramétre n\'est pas reconnue.", rep_var), "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					appConnect.Repertoire_Stockage = string.Empty;
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Répertoire changer pour un nouveau répertoire.", "Répertoire changer pour un nouveau répertoire."), false);
				} else {
					glbJournalDemarrage.AjouterChrono("Erreur : " + appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible d'accèder au répertoire de travail.", "Impossible d'accèder au répertoire de travail." + Environment.NewLine + "Le repertoire " + rep_var));
					Environment.Exit(5);
				}
			}
			// Rebuilds the same space-prefixed argument string as sparams and stores it on the
			// current session, if there is one.
			string strAdditionalParam = String.Empty;
			short i2 = 0;
			for (i2 = 0; i2 < arguments.Length; i2++) {
				strAdditionalParam = strAdditionalParam + " " + arguments[i2];
			}
			if ((appConnect.Session_Courante != null)) appConnect.Session_Courante.Parametres = strAdditionalParam;
			// Batch runs skip both licence checks.
			if ((ObvaLio.claGlobalInfo.ModeBatch == false)) {
				appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Vérification que la licence soit active.", "Vérification que la licence soit active."), false);
				if ((glbBag.Licence.Valide == false)) {
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Votre licence n\'est pas valide.", "Votre licence n\'est pas valide. Veuillez contacter CalreVo Solution pour acqérir une nouvelle license ou vous renseignez des identifiants actifs dans les paramétres DPC."), false);
					System.Windows.Forms.MessageBox.Show(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Votre licence n\'est pas valide.", "Votre licence n\'est pas valide. Veuillez contacter CalreVo Solution pour acqérir une nouvelle license ou vous renseignez des identifiants actifs dans les paramétres DPC."), appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur", "Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
					glbJournalDemarrage.AjouterChrono("Erreur : " + appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Votre licence n\'est pas valide.", "Votre licence n\'est pas valide. Veuillez contacter CalreVo Solution pour acqérir une nouvelle license ou vous renseignez des identifiants actifs dans les paramétres DPC."));
					appConnect.Quitter();
					Environment.Exit(1);
					return;
				}
				if ((glbBag.Licence.Global.WelvoMex == false)) {
					appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Paramètre DPC non défini.", "Vous n\'avez pas les autorisations nécessaires pour utiliser les fonctionnalités de WelvoMex."), false);
					System.Windows.Forms.MessageBox.Show(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Paramètre DPC non défini.", "Vous n\'avez pas les autorisations nécessaires pour utiliser les fonctionnalités de WelvoMex."), appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur", "Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
					glbJournalDemarrage.AjouterChrono("Erreur : " + appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Paramètre DPC non défini.", "Vous n\'avez pas les autorisations nécessaires pour utiliser les fonctionnalités de WelvoMex."));
					appConnect.Quitter();
					Environment.Exit(2);
					return;
				}
				// Type_Session is 0 here and 1 in batch mode. Environments are loaded only when a
				// current session exists.
				if (appConnect.Session_Courante != null) {
					appConnect.Session_Courante.Type_Session = 0;
					appConnect.Chargement_Environnements();
				}
			}
			else {
				if ((appConnect.Session_Courante != null)) appConnect.Session_Courante.Type_Session = 1;
				appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Utilisation en mode batch.", "Utilisation de WelvoMex en mode batch."), false);
				appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Environnement choisit à l\'aide des paramétres {0}", "Environnement choisit à l\'aide des paramétres {0}", sparams), false);
				// Each argument starting with --environ= or -e=, in any case, opens an environment
				// whose number follows the "=", e.g. -e=3. A number that does not parse leaves 0,
				// and that argument is then skipped.
				int i = 0;
				for (i = 0; i < arguments.Length; i++) {
					string sCmd = arguments[i];
					string scmdBtch = String.Empty;
					List<string> environList2Load = new List<string>();
					short currEnrioNbr = 0;
					List<short> configList2Load = new List<short>();
					if (sCmd.ToLower().StartsWith("--environ=") | sCmd.ToLower().StartsWith("-e=")) {
						short.TryParse(getStrDiv(sCmd), out currEnrioNbr);
						// Collects the options that follow, up to the next environment argument.
						// -ef or --environFile gives a file to import, and a later one replaces an
						// earlier one. Each -ec or --environConfigs adds an entry to the list.
						// These prefixes are matched case-sensitively, unlike the environment
						// option. Setting i to j - 1 lets the outer loop's increment land on the
						// next environment argument.
						for (int j = (i + 1); j < arguments.Length; j++) {
							sCmd = arguments[j];
							if (sCmd.ToLower().StartsWith("--environ=") | sCmd.ToLower().StartsWith("-e=")) {
								i = (j - 1);
								break;
							}
							if (sCmd.StartsWith("--environFile") | sCmd.StartsWith("-ef")) {
								scmdBtch = getStrDiv(sCmd);
							}
							if (sCmd.StartsWith("--environConfigs") | sCmd.StartsWith("-ec")) {
								environList2Load.Add(getStrDiv(sCmd));
							}
						}
						// Without a file the environment is reloaded by its number; with a file it
						// is imported from that file.
						if (currEnrioNbr != 0) {
							if (string.IsNullOrWhiteSpace(scmdBtch)) {
								appConnect.AjouterJournalApplication("Rechargement de la listes des configurations.", false);
								appConnect.Chargement_Environnement(currEnrioNbr);
							} else {
								appConnect.AjouterJournalApplication("Importation de l\'environnement.", false);
								appConnect.Importer_Environnement(scmdBtch);
							}
						}
						if (currEnrioNbr != 0) {
							claEnvironnement environn = appConnect.Environnements[currEnrioNbr]; 
							appConnect.AjouterJournalApplication("Environnement chargée.", false);
							appConnect.Session_Management.Ajouter_SessionEnvironnement(currEnrioNbr);
							// Processing runs only if the lookup returned an environment whose
							// Numero matches the requested one. Without -ec entries, processing
							// runs once with a null list.
							if (environn != null && environn.Numero == currEnrioNbr) {
								if (environList2Load.Count == 0) {
									claTraitement objTrait = new claTraitement(environn);
									objTrait.Mode_Interactif = false;
									objTrait.Lancer_Traitement(null);
								}
								else {
									foreach (string iEnvironPos in environList2Load) {
										configList2Load.Clear();
										// An entry is read as a range "a-b", a comma list "a,b,c"
										// or a single number. For "2-4" with five configurations,
										// numbers 2, 3 and 4 are read. An entry that splits into
										// other than two parts adds nothing, and processing then
										// runs with an empty list.
										if (iEnvironPos.Contains("-")) {
											short rStart = 0;
											short rEnd = 0;
											string[] arrTmp = iEnvironPos.Split(System.Convert.ToChar("-"));
											if (arrTmp.Length == 2) {
												short.TryParse(arrTmp[0], out rStart);
												short.TryParse(arrTmp[1], out rEnd);
												short count = 1;
												// Only numbers from 1 to Configurations.Count are
												// tried, so range bounds beyond the count reach no
												// configuration.
												for (count = 1; count <= environn.Configurations.Count; count++) {
													if ((count >= rStart &&
														count <= rEnd)) {
														claConfiguration config = environn.Configurations[count];
														if (config != null) {
															// A read failure or a missing configuration logs the
															// error and jumps to Execution. That jump abandons
															// the remaining batch arguments and skips the
															// handler registration below.
															if (config.Lire_Donnees() == true) {
																configList2Load.Add(config.Numero);
															} else {
																appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur le chargement de la configuration num {0} ({1}).", "Erreur le chargement de la configuration num {0} ({1}).", config.Numero.ToString(), config.Libelle), false);
																appConnect.AjouterJournalApplication(config.LastError, false);
																goto Execution;
															}
														} else {
															appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur.", "Erreur."), false);
															appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Configuration numéro {0} n\"existe pas.", "Configuration numéro {0} n\"existe pas.", count.ToString()), false);
															goto Execution;
														}
													}
												}
											}
										} else if (iEnvironPos.Contains(",")) {
											var arrTmp = iEnvironPos.Split(System.Convert.ToChar(","));
											short numConf = 0;
											foreach (string strNum in arrTmp) {
												// A part that fails to parse sets numConf to 0, and
												// configuration 0 is then looked up.
												short.TryParse(strNum, out numConf);
												claConfiguration config = environn.Configurations[numConf];
												if (config != null) {
													if (config.Lire_Donnees() == true) {
														configList2Load.Add(config.Numero);
													} else {
														appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur le chargement de la configuration num {0} ({1}).", "Erreur le chargement de la configuration num {0} ({1}).", config.Numero.ToString(), config.Libelle), false);
														appConnect.AjouterJournalApplication(config.LastError, false);
														goto Execution;
													}
												} else {
													appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur.", "Erreur."), false);
													appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Configuration numéro {0} n\"existe pas.", "Configuration numéro {0} n\"existe pas.", numConf.ToString()), false);
													goto Execution;
												}
											}
										} else {
											short numConf = 0;
											short.TryParse(iEnvironPos, out numConf);
											claConfiguration config = environn.Configurations[numConf];
											if (config != null) {
												if (config.Lire_Donnees() == true) {
													configList2Load.Add(config.Numero);
												} else {
													appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur le chargement de la configuration num {0} ({1}).", "Erreur le chargement de la configuration num {0} ({1}).", config.Numero.ToString(), config.Libelle), false);
													appConnect.AjouterJournalApplication(config.LastError, false);
													goto Execution;
												}
											} else {
												appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur.", "Erreur."), false);
												appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Configuration numéro {0} n\"existe pas.", "Configuration numéro {0} n\"existe pas.", numConf.ToString()), false);
												goto Execution;
											}
										}
										// Processing runs once per list entry, with the numbers of
										// that entry only.
										claTraitement objTrait = new claTraitement(environn);
										objTrait.Mode_Interactif = false;
										objTrait.Lancer_Traitement(configList2Load);
									}
								}
							} else {
								appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur.", "Erreur."), false);
								appConnect.AjouterJournalApplication(appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Environnement numéro {0} n\"existe pas.", "Environnement numéro {0} n\"existe pas.", currEnrioNbr.ToString()), false);
								goto Execution;
							}
						}
					}
				}
			}
			// These handlers are attached only after startup and batch processing. Earlier
			// failures go to the outer catch.
			AppDomain.CurrentDomain.UnhandledException += new UnhandledExceptionEventHandler(OnUnhandledException);
			System.Windows.Forms.Application.ThreadException += new ThreadExceptionEventHandler(OnThreadException);
		// Reached normally or by the goto from a failed batch step; the readme version is saved in
		// both cases.
		Execution: 
			AppConnect.claAppConnect.setVersionReadMe(glbBag.UserGlobalDPCSettings.Dernier_Affichage_Nouveautees.ToString());
			if ((ObvaLio.claGlobalInfo.ModeBatch == false)) {
				demarrage.Hide();
				demarrage.Dispose();
				 // Application.Run blocks until the environments form closes. Batch runs go
				 // straight to quitting.
				 Application.Run(new WelvoMex.frm_Environnements(appConnect));
			}
			glbJournalDemarrage.AjouterChrono("Quitter");
			appConnect.Quitter();
			System.Environment.Exit(0);
		} catch ( Exception Ex) {
			glbJournalDemarrage.AjouterChrono("Erreur : " + Ex.Message);
			System.Environment.Exit(5);
		} finally {
			glbJournalDemarrage.Dispose();
		}
	}
	/// <summary>
	/// Returns the text after the first "=": "-e=3" gives "3" and "-ec=1-4" gives "1-4". An
	/// argument with no "=", or with "=" as its first character, gives an empty string.
	/// </summary>
	private static string getStrDiv(string command) {
		string stringValue = string.Empty;
		int lastPos = 0;
		lastPos = command.IndexOf("=");
		if (lastPos > 0) {
			stringValue = command.Substring((lastPos + 1), (command.Length - (lastPos + 1)));
		}
		return stringValue;
	}
	/// <summary>
	/// If showing the error form throws, that second exception is shown in a message box owned by
	/// the first open form.
	/// </summary>
	public static void OnUnhandledException(object sender, UnhandledExceptionEventArgs e) {
		try {
			ShowErrorDialog((Exception)e.ExceptionObject);
		} catch ( Exception Ex) {
			FormCollection mesFormulaires = System.Windows.Forms.Application.OpenForms;
			MessageBox.Show(mesFormulaires[0], "Il y a eut une erreur non pas de topologie mais de gravité rouge : " + Ex.ToString(), "Erreur Rouge", MessageBoxButtons.OK, MessageBoxIcon.Hand);
		}
	}
	public static void OnThreadException(object sender, ThreadExceptionEventArgs e) {
		ShowErrorDialog(e.Exception);
	}
	/// <summary>
	/// Fills the error form with the application name, the stored readme version and the exception,
	/// writes the exception text to an error log through the AppConnect bag, then shows the form
	/// modally. If any step throws, both exceptions are shown in a message box. The flag is raised
	/// as the first step of the try, so the check in finally exits with code 1 once Err.Dispose
	/// returns.
	/// </summary>
	public static void ShowErrorDialog(Exception e) {
		CalreVo.Kernel.frmErreur Err = default(CalreVo.Kernel.frmErreur);
		bool TerminaisonOk = false;
		try {
			TerminaisonOk = true;
			Err = new CalreVo.Kernel.frmErreur();
			Err.AppName = "WelvoMex";
			Err.Version = AppConnect.claAppConnect.getVersionReadMe();
			Err.SupportEmail = "support@vendor.example";
			Err.Formulaire_Configurer(e);
			ObvaLio.claBag bagAppConn = AppConnect.claAppConnect.Instance().Bag;
			bagAppConn.Create_Error_LogFile("WelvoMex - Général", e.ToString());
			Err.ShowDialog();
		} catch ( Exception ex) {
			MessageBox.Show((System.Windows.Forms.Form)System.Windows.Forms.Application.OpenForms[0], "Il y a eut une erreur critique lors de l\'affichage du formulaire générique pour la gestion des erreurs : " + ex.ToString() + Environment.NewLine + "Cette erreur : " + e.ToString(), "Erreur critique", MessageBoxButtons.OK, MessageBoxIcon.Hand);
		} finally {
			Err.Dispose();
			 if (TerminaisonOk == true) {
				System.Environment.Exit(1);
			}
		}
	}
}
