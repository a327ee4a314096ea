/*
 * Scans a folder for DLL files, loads each one, and looks for the first exported type that
 * implements the interface a subclass names. It creates that type and registers or updates a
 * matching entry in the planning's plugin collection. Charger_Plugins drives the scan; each file
 * passes through f_Charger_1_Assembly, f_GetInstance_Assembly and f_Charger_Instance_Plugin, and
 * the instance's metadata is read through dynamic calls. Load failures build up in Message_Erreur
 * and Nb_Dll_Erreur, which are reset at each scan. Recharger_Instance_Plugin and Fichier_Existe
 * use the folder saved by the last Charger_Plugins call, so that call must come first.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// Subclasses decide which plugins are found by returning, from getInterface, the interface
    /// type that plugin types must implement.
    /// </summary>
    public abstract class claPlugin
    {
        protected claBag _oBag;
        protected ClaAppPlanning _oPlanning;
        protected claAppGestionPluginCollection _colPlugins;
        protected string _Message_Erreur;
        protected int _Nb_Dll_Erreur;
        protected string _strRepertoireDLL;
        public abstract System.Type getInterface();
        public abstract System.Type getTypelisteTache();
        public abstract IEnumerable<object> Get_Liste_Taches();
        public string RepertoireDLL
        {
            get
            {
                return _strRepertoireDLL;
            }
        }

        public string Message_Erreur
        {
            get
            {
                return _Message_Erreur;
            }
        }

        public int Nb_Dll_Erreur
        {
            get
            {
                return _Nb_Dll_Erreur;
            }
        }

        public claPlugin(claBag p_oBag, ClaAppPlanning p_oPlanning)
        {
            _oBag = p_oBag;
            _oPlanning = p_oPlanning;
            // The collection reference is read once here, so every later scan works on this same
            // collection object.
            _colPlugins = p_oPlanning.Collection_Plugins;
            _Nb_Dll_Erreur = 0;
            _Message_Erreur = string.Empty;
            _strRepertoireDLL = string.Empty;
        }

        public void Charger_Plugins(string p_strRepertoire)
        {
            _Message_Erreur = string.Empty;
            _Nb_Dll_Erreur = 0;
            _strRepertoireDLL = p_strRepertoire;

            // Instances are cleared before the folder is checked, so a missing folder leaves no
            // instances and records no error.
            _colPlugins.Clear_Instances();
            string strRepertoire = p_strRepertoire;
            if (!Directory.Exists(strRepertoire))
                return;
            foreach (string strFichier in Directory.EnumerateFiles(strRepertoire, "*.dll"))
                f_Charger_1_Assembly(strFichier);
        }

        public bool Recharger_Instance_Plugin(claAppGestionPlugin p_oPlugin)
        {
            // The DLL is loaded before the mode is checked, so a load failure is still counted
            // even when the method then returns true without changes.
            dynamic objInstance = f_GetInstance_Assembly(_strRepertoireDLL + "\\" + p_oPlugin.Nom_Fichier);
            if (_oPlanning.ModeSaisie == eModeSaisie.Modification || _oPlanning.ModeSaisie == eModeSaisie.Creation)
            {
                if (objInstance != null)
                {

                    f_Charger_Instance(ref p_oPlugin, ref objInstance, p_oPlugin.Nom_Fichier);
                    // A plugin whose trigger is Automatique starts processing right after a
                    // successful reload.
                    if ((eDeclencheurPlugin)objInstance.Declencheur == eDeclencheurPlugin.Automatique)
                        p_oPlugin.Demarrer_Traitement(false);
                    return true;
                }
                return false;
            }
            return true;
        }

        public bool Fichier_Existe(ref claAppGestionPlugin p_oPlugin)
        {
            return File.Exists(_strRepertoireDLL + "\\" + p_oPlugin.Nom_Fichier);
        }

        [Obfuscation(Exclude = true)]
        private object f_GetInstance_Assembly(string p_path_dll)
        {
            // Matching uses the interface's full name with case-sensitive lookup, so a type
            // matches by name and not by type identity.
            string strTypeName = this.getInterface().FullName;
            Assembly oAssembly;
            try
            {
                oAssembly = Assembly.LoadFrom(p_path_dll);
            }
            catch (Exception ex)
            {
                // Each failing step adds one error and appends a line naming the file, then
                // returns, so a single DLL counts at most once.
                _Nb_Dll_Erreur = _Nb_Dll_Erreur + 1;
                CalreVo.Kernel.StringTools.ConcatNewLine(ref _Message_Erreur, "(loading " + Path.GetFileName(p_path_dll) + ") " + ex.Message);
                return null;
            }
            System.Type[] tabTypes;
            try
            {
                tabTypes = oAssembly.GetExportedTypes();
            }
            catch (Exception ex)
            {
                _Nb_Dll_Erreur = _Nb_Dll_Erreur + 1;
                CalreVo.Kernel.StringTools.ConcatNewLine(ref _Message_Erreur, "(getTypes " + Path.GetFileName(p_path_dll) + ") " + ex.Message);
                return null;
            }
            System.Type objInterface;
            // Types whose interface lookup or creation throws are skipped and not counted as
            // errors; the first type created wins, and null comes back when none succeeds.
            foreach (System.Type objType in tabTypes)
            {
                try
                {
                    objInterface = objType.GetInterface(strTypeName, false);
                }
                catch
                {
                    continue;
                }
                if (objInterface != null)
                {
                    object instance;
                    try
                    {
                        instance = Activator.CreateInstanceFrom(p_path_dll, objType.FullName).Unwrap();
                    }
                    catch
                    {
                        continue;
                    }
                    return instance;
                }
            }
            return null;
        }

        private void f_Charger_1_Assembly(string p_path_dll)
        {
            // Outside Modification and Creation modes the files are not loaded at all.
            if (_oPlanning.ModeSaisie == eModeSaisie.Modification || _oPlanning.ModeSaisie == eModeSaisie.Creation)
            {
                object objInstance = f_GetInstance_Assembly(p_path_dll);
                if (objInstance != null)
                    f_Charger_Instance_Plugin(ref objInstance, p_path_dll);
            }
        }

        private void f_Charger_Instance_Plugin(ref object p_instance, string p_path_dll)
        {
            // Plugins are matched by their GUID as a string. A new GUID is added with its plugin
            // type and taken back as DernierPlugin; if Ajouter fails, the instance is dropped.
            claAppGestionPlugin oPlugin = _colPlugins.FindByGUID(((dynamic)p_instance).GUID.ToString());
            if (oPlugin == null)
            {
                if (_colPlugins.Ajouter(((dynamic)p_instance).GUID.ToString(), (eTypePlugin)((dynamic)p_instance).TypePlugin))
                    oPlugin = _colPlugins.DernierPlugin;
                else
                    return;
            }
            else if ((int)oPlugin.StatutActivation != 0)
            { //initialisation un fois validé
                return;
            }
            f_Charger_Instance(ref oPlugin, ref p_instance, p_path_dll);
            // The entry is saved only when Valider accepts it; nbMessages starts at -1 and is
            // passed by reference.
            int nbMessages = -1;
            if (oPlugin.Valider(ref nbMessages))
                oPlugin.Enregistrer();
        }

        private void f_Charger_Instance(ref claAppGestionPlugin p_oPlugin, ref object p_instance, string p_path_dll)
        {
            // Flags are reset first so that an earlier failure does not linger. An Initialiser
            // exception is recorded, but loading goes on and the instance is still attached.
            p_oPlugin.EnErreurInitialisation = false;
            p_oPlugin.Message_Erreur_Activation = string.Empty;
            try
            {
                ((dynamic)p_instance).Initialiser(p_oPlugin.Config);
            }
            catch (Exception ex)
            {
                p_oPlugin.EnErreurInitialisation = true;
                p_oPlugin.Message_Erreur_Activation = ex.Message;
            }
            // Only the file name is passed; the other methods rebuild a path by joining the saved
            // folder with Nom_Fichier.
            p_oPlugin.Charger_Instance(p_instance, Path.GetFileName(p_path_dll));
            p_oPlugin.Raffraichir_Statut_Activation();
            // These dynamic reads sit outside the try block, so an exception from them reaches the
            // caller.
            p_oPlugin.Type = (eTypePlugin)((dynamic)p_instance).TypePlugin;
            p_oPlugin.Declencheur = (eDeclencheurPlugin)((dynamic)p_instance).Declencheur;
            p_oPlugin.Libelle = ((dynamic)p_instance).Libelle.ToString();
            p_oPlugin.Description = ((dynamic)p_instance).Description.ToString();
            p_oPlugin.Version = ((dynamic)p_instance).Version.ToString();
        }

    }
}
