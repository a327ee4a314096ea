/*
 * Keeps the user's global settings in memory and persists them through a claXmlIniManager. The
 * constructor loads or initializes the manager, then Load reads every eUserGlobalSettings member
 * into _tabValeurs, keyed by the member's description and converted to its declared type;
 * Get_Valeur and Set_Valeur only touch that dictionary, and Save writes it back. Recent documents,
 * recent databases and per-planning list directories sit in queues loaded from their own sections.
 * Changes to the two recent lists rewrite their section and save at once. Load must run before any
 * Get_Valeur, since values exist only once loaded.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using obvalio.vsordo3;

namespace ObvaLio;

/// <summary>Lit et écrit à partir d'un fichier ini local  </summary>
public class claUserGlobalSettings
{
    private CalreVo.Kernel.claXmlIniManager _oXmlManager;

    /// <summary>
    /// Values by description string, each boxed in the type Load converted it to; members sharing a
    /// description would share one entry.
    /// </summary>
    private SortedDictionary<string, object> _tabValeurs = new();
    /// <summary>
    /// One limit, 20 from the constructor, applies to both recent queues.
    /// </summary>
    private int _MaxDocRecents;
    /// <summary>
    /// The front of each recent queue is the most recently added entry, since f_AddDocRecent
    /// enqueues the new item before the older ones.
    /// </summary>
    private Queue<claFileInfo> _DocRecents;
    private Queue<claFileInfo> _BaseRecentes;
    /// <summary>
    /// Directory preferences per planning and list identifier; loaded at construction and
    /// afterwards changed only in memory by AddRepertoireListeParametrable.
    /// </summary>
    private Queue<claPreferenceUtilisateurListeParametrableType> _RepertoireListParam;
    private Rectangle _EcranDemarrage;

    #region Constants

    private const string SECTION_RECENTS_DATABASES = "recent_databases";
    private const string SECTION_RECENTS_DOCUMENTS = "recent_documents";
    private const string SECTION_DIRECTORY_LISTS   = "directory_lists";

    private const string CFG_FENETRES_SCREEN = "Ecran";

    #endregion

    public claUserGlobalSettings()
    {
        _oXmlManager = new CalreVo.Kernel.claXmlIniManager();
        try
        {
            // Any failure to load falls back to Init_UserFolderGlobal, so construction continues
            // with whatever that sets up.
            _oXmlManager.Load_UserFolderGlobal();
        }
        catch
        {//Erreur Chargement --> Charge par défaut et écrase
            _oXmlManager.Init_UserFolderGlobal();
        }
        _MaxDocRecents = 20;
        _DocRecents = new Queue<claFileInfo>();
        _BaseRecentes = new Queue<claFileInfo>();
        _RepertoireListParam = new Queue<claPreferenceUtilisateurListeParametrableType>();
        // Load must precede the reads below: Get_Valeur returns null for anything not yet loaded,
        // and f_Corrige_Format_Excel calls ToUpper on its result.
        Load();
        f_Charger_DocRecents(_BaseRecentes, SECTION_RECENTS_DATABASES);
        f_Charger_DocRecents(_DocRecents, SECTION_RECENTS_DOCUMENTS);
        f_Charger_RepertroiresListes(_RepertoireListParam, SECTION_DIRECTORY_LISTS);


        // ToString makes this work whether the stored value is a bool or a string, since true
        // gives "True", lowered to "true". The constructor only switches trace mode on, never off.
        if (Get_Valeur(eUserGlobalSettings.Mode_Trace).ToString().Trim().ToLower() == "true")
        {
            claGlobalInfo.ModeTrace = true;
        }
        f_Corrige_Format_Excel();
    }

    /// <summary>
    /// Only drops references; nothing is saved when the object is finalized.
    /// </summary>
    ~claUserGlobalSettings()
    {
        _oXmlManager = null;
        _DocRecents  = null;
        _RepertoireListParam = null;
    }

    /// <summary>
    /// Replacing the manager redirects later Save and recent-list writes to it; values already in
    /// _tabValeurs are kept and not reloaded.
    /// </summary>
    public CalreVo.Kernel.claXmlIniManager XmlManager
    {
        get => _oXmlManager;
        set => _oXmlManager = value;
    }

    public int NbDocumentsRecents      => _DocRecents.Count;
    public int NbBasesRecentes         => _BaseRecentes.Count;
    public Queue<claFileInfo> DocsRecents  => _DocRecents;
    public Queue<claFileInfo> BasesRecentes => _BaseRecentes;
    public Rectangle ecran_demarrage    => _EcranDemarrage;
    public Queue<claPreferenceUtilisateurListeParametrableType> Repertoire_Listes => _RepertoireListParam;
    

    #region Paramètres globaux
    public bool Last_Exit_In_Error
    {
        // Unboxing cast: after a successful construction Load has stored a value for each member,
        // but a value of another type stored through Set_Valeur makes this getter throw
        // InvalidCastException.
        get => (bool)Get_Valeur(eUserGlobalSettings.Derniere_Sortie_Erreur);
        set => Set_Valeur(eUserGlobalSettings.Derniere_Sortie_Erreur, value);
    }
    public string Last_Backup_In_Error
    {
        get => (string)Get_Valeur(eUserGlobalSettings.Derniere_Sauvegarde_Erreur);
        set => Set_Valeur(eUserGlobalSettings.Derniere_Sauvegarde_Erreur, value);
    }
    public bool Gestion_Multi_Ecran
    {
        // Returns false whatever was stored; the value given to the setter still reaches the file
        // through Save.
        get 
        {
            return false;
        }
        set => Set_Valeur(eUserGlobalSettings.Gestion_Multi_Ecran, value);
    }
    #endregion

    #region Paramètres utilisateur connu
    public Version Dernier_Affichage_Nouveautees
    {
        get => (Version)Get_Valeur(eUserGlobalSettings.Dernier_Affichage_Nouveautees);
        set => Set_Valeur(eUserGlobalSettings.Dernier_Affichage_Nouveautees, value);
    }
    #endregion

    /// <summary> Ajoute un paramètre à la configuration </summary>
    public bool Set_Valeur(eUserGlobalSettings p_Cible, object p_Valeur)
    {
        // Overwrites or adds the value under the member's description with no type check or
        // conversion, and returns true whenever it does not throw; nothing reaches the file until
        // Save.
        var chemin = claEnumAcces.GetDescription(p_Cible);
        var tdata = Type.GetType(claEnumAcces.GetTypeConversion(p_Cible).ConverterTypeName);
        var valdefaut = claEnumAcces.GetTypeValeurDefaut(p_Cible);
        string section = claEnumAcces.GetSection(p_Cible);
        if (_tabValeurs.ContainsKey(chemin))
            _tabValeurs[chemin] = p_Valeur;
        else
            _tabValeurs.Add(chemin, p_Valeur);
        return true;
    }

    /// <summary> Retourne un paramètre de la configuration </summary>
    public object Get_Valeur(eUserGlobalSettings p_Cible)
    {
        // Same description key as Set_Valeur; the result is the stored object or null when the key
        // is absent, and callers cast or ToString it.
        var chemin = claEnumAcces.GetDescription(p_Cible);
        var tdata = Type.GetType(claEnumAcces.GetTypeConversion(p_Cible).ConverterTypeName);
        var valdefaut = claEnumAcces.GetTypeValeurDefaut(p_Cible);
        string section = claEnumAcces.GetSection(p_Cible);
        object retval;
        if (_tabValeurs.ContainsKey(chemin))
            retval = _tabValeurs[chemin];
        else
            retval = null;
        return retval;
    }

    /// <summary> Enregistre la configuration courante </summary>
    public void Save()
    {
        // val_enum only supplies the enum type for Enum.ToObject below.
        var val_enum = eUserGlobalSettings.Langue;

        try
        {
            Activator.CreateInstance(typeof(eUserGlobalSettings));
            // Iterating as int requires the enum's underlying type to be int; each member is
            // mapped back to its enum value to get its description, type, default and section.
            foreach (int enum_index in Enum.GetValues(typeof(eUserGlobalSettings)))
            {
                Enum oval_enum = (Enum)Enum.ToObject(val_enum.GetType(), enum_index);
                var chemin = claEnumAcces.GetDescription(oval_enum);
                var tdata = Type.GetType(claEnumAcces.GetTypeConversion(oval_enum).ConverterTypeName);
                var valdefaut = claEnumAcces.GetTypeValeurDefaut(oval_enum);
                var section = claEnumAcces.GetSection(oval_enum);
                if (_tabValeurs.ContainsKey(chemin))
                {
                    // Rectangles are written in RectangleConverter's invariant form, Version with
                    // ToString and everything else with its own ToString, so a null value throws
                    // and the catch skips the remaining members and the manager's Save.
                    if (tdata == typeof(Rectangle))
                    {
                        RectangleConverter oConvert = new();
                        var sval = oConvert.ConvertToInvariantString(_tabValeurs[chemin]);
                        _oXmlManager.SetValue(section, chemin, sval);
                    }
                    else if (tdata == typeof(Version))
                    {
                        var sval = ((Version)_tabValeurs[chemin]).ToString();
                        _oXmlManager.SetValue(section, chemin, sval);
                    }
                    else
                        _oXmlManager.SetValue(section, chemin, _tabValeurs[chemin].ToString());
                }
            }
            _oXmlManager.Save();
        }
        catch (Exception ex)
        {
            // The exception is swallowed, so the caller gets no sign that the file was not
            // written.
            var commpc = ex;
        }
    }

    /// <summary> Charge la configuration courante </summary>
    public void Load()
    {
        Enum val = null;
        var val_enum = eUserGlobalSettings.Langue;
        val = (Enum)Activator.CreateInstance(typeof(eUserGlobalSettings));
        foreach (int enum_index in Enum.GetValues(typeof(eUserGlobalSettings)))
        {
            val = (Enum)Enum.ToObject(val_enum.GetType(), enum_index);
            var chemin = claEnumAcces.GetDescription(val);
            var tdata = Type.GetType(claEnumAcces.GetTypeConversion(val).ConverterTypeName);
            var valdefaut = claEnumAcces.GetTypeValeurDefaut(val);
            string section = claEnumAcces.GetSection(val);
            // The stored string for the member's section and path, or the member's default value
            // as text when absent.
            var sdata = _oXmlManager.GetValue(section, chemin, valdefaut.Value.ToString());
            object odata;
            if (tdata == typeof(Rectangle))
            {
                try
                {
                    RectangleConverter RecConv = new();
                    // Semicolons are accepted as separators, so "10;20;300;200" becomes
                    // "10,20,300,200". The text "0, 0, 0, 0" maps to Rectangle.Empty directly, and
                    // "0,0,0,0" parses to the same empty rectangle.
                    sdata = sdata.Replace(";", ",");
                    if (sdata.Trim() != "0, 0, 0, 0")//Ecran Principal
                        odata = (Rectangle)RecConv.ConvertFromInvariantString(sdata);
                    else
                        odata = Rectangle.Empty;
                }
                catch
                {
                    // Unparseable text falls back to an empty rectangle instead of failing the
                    // load.
                    odata = Rectangle.Empty;//Ecran Principal par défaut
                }
            }
            else if (tdata == typeof(Version))
            {
                try
                {
                    // For example "2.5" parses to Version 2.5; text that does not parse gives
                    // Version 0.0.
                    odata = Version.Parse(sdata);
                }
                catch
                {
                    odata = new Version();
                }           
            }
            else
                odata = Convert.ChangeType(sdata, tdata);
            // Stored through Set_Valeur, so the dictionary key is the same description Get_Valeur
            // and Save use.
            Set_Valeur((eUserGlobalSettings)val, odata);
        }
    }

    /// <summary> Accède au dernier document ouvert </summary>
    public claFileInfo Dernier_Document_Ouvert()
    {
        // Scans only _BaseRecentes and returns the entry with the latest LastOpenDate; the strict
        // comparison keeps the earlier entry on a tie, and null is returned when the queue is
        // empty or every date is DateTime.MinValue.
        claFileInfo retour = null;
        var DernierOuvert = DateTime.MinValue;
        foreach (var item in _BaseRecentes)
        {
            if (DernierOuvert < item.LastOpenDate)
            {
                DernierOuvert = item.LastOpenDate;
                retour = item;
            }
        }
        return retour;
    }

    private void f_Charger_RepertroiresListes(Queue<claPreferenceUtilisateurListeParametrableType> p_Queue, string p_Section)
    {
        claPreferenceUtilisateurListeParametrableType claPreferencesListeParam;
        // Clearing first makes the queue mirror the section; each stored item is deserialized into
        // a new entry, in file order.
        p_Queue.Clear();
        foreach (var item in _oXmlManager.GetDataInSection(p_Section))
        {
            claPreferencesListeParam = new claPreferenceUtilisateurListeParametrableType();
            claPreferencesListeParam.Deserialize(item);
            p_Queue.Enqueue(claPreferencesListeParam);
        }
    }

    /// <summary>
    /// Updates the directory of every entry matching both planning and list identifier, or appends
    /// a new entry when none matches. The change stays in memory: this class reads the
    /// directory_lists section at construction but never writes it.
    /// </summary>
    public void AddRepertoireListeParametrable(string p_strIdentifiantPlanning, int p_intIdentifiantListe, string p_strRepertoire)
    {
        bool trouve = false;
        claPreferenceUtilisateurListeParametrableType preferenceUtilisateurListe = null;
        foreach (var Repertoire in _RepertoireListParam)
        {
            preferenceUtilisateurListe = Repertoire;
            if (preferenceUtilisateurListe.Planning == p_strIdentifiantPlanning && preferenceUtilisateurListe.Identifiant == p_intIdentifiantListe)
            {
                preferenceUtilisateurListe.Repertoire = p_strRepertoire;
                trouve = true;
            }
        }
        if (!trouve)
        {
            preferenceUtilisateurListe = new claPreferenceUtilisateurListeParametrableType();
            preferenceUtilisateurListe.Planning = p_strIdentifiantPlanning;
            preferenceUtilisateurListe.Identifiant = p_intIdentifiantListe;
            preferenceUtilisateurListe.Repertoire = p_strRepertoire;
            _RepertoireListParam.Enqueue(preferenceUtilisateurListe);
        }
    }

    /// <summary>
    /// Returns the directory of the first entry matching both identifiers, or null when none does.
    /// </summary>
    public string getRepertoire(string p_strIdentifiantPlanning, int p_intIdentifiantListe)
    {
        foreach (var preferenceUtilisateurListe in _RepertoireListParam)
        {
            if (preferenceUtilisateurListe.Planning == p_strIdentifiantPlanning && preferenceUtilisateurListe.Identifiant == p_intIdentifiantListe)
            {
                return preferenceUtilisateurListe.Repertoire;
            }
        }
        return null;
    }

    /// <summary>
    /// Same pattern as f_Charger_RepertroiresListes, for claFileInfo entries.
    /// </summary>
    private void f_Charger_DocRecents(Queue<claFileInfo> p_Queue, string p_Section)
    {
        claFileInfo FileInfo;
        p_Queue.Clear();
        foreach (var item in _oXmlManager.GetDataInSection(p_Section))
        {
            FileInfo = new claFileInfo();
            FileInfo.Deserialize(item);
            p_Queue.Enqueue(FileInfo);
        }
    }

    public void AddDocRecent(claFileInfo p_FileInfo)
    {
        // Files and databases live in separate queues and sections chosen by Est_Fichier, both
        // capped at _MaxDocRecents.
        if (p_FileInfo.Est_Fichier)
            f_AddDocRecent(p_FileInfo, _DocRecents, _MaxDocRecents, SECTION_RECENTS_DOCUMENTS);
        else
            f_AddDocRecent(p_FileInfo, _BaseRecentes, _MaxDocRecents, SECTION_RECENTS_DATABASES);
    }

    /// <summary>
    /// Matching differs by kind: documents compare only the file names of FilePath and
    /// DataBaseName, ignoring folders, so "folder1\Plan.x" and "folder2\PLAN.X" match; databases
    /// compare HostName and the full FilePath. All comparisons ignore case, and null is returned
    /// when nothing matches.
    /// </summary>
    public claFileInfo FindDocRecent(claFileInfo p_FileInfo)
    {
        Queue<claFileInfo> QueueSearch;


        if (p_FileInfo.Est_Fichier)
            QueueSearch = _DocRecents;
        else
            QueueSearch = _BaseRecentes;
        foreach (var FileInfo in QueueSearch)
        {

            if (p_FileInfo.Est_Fichier)
            {//Recherche sur un document
                if (string.Compare(Path.GetFileName(FileInfo.FilePath), Path.GetFileName(p_FileInfo.FilePath), true) != 0)
                    continue;
                if (string.Compare(Path.GetFileName(FileInfo.DataBaseName), Path.GetFileName(p_FileInfo.DataBaseName), true) != 0)
                    continue;
                return FileInfo;
            }
            else
            {//Recherche sur une base de données
                if (string.Compare(FileInfo.HostName, p_FileInfo.HostName, true) != 0)
                    continue;
                if (string.Compare(FileInfo.FilePath, p_FileInfo.FilePath, true) != 0)
                    continue;
                return FileInfo;
            }

        }
        return null;
    }

    /// <summary>
    /// Ajoute un document ou une base données
    /// </summary>
    private void f_AddDocRecent(claFileInfo p_FileInfo, Queue<claFileInfo> p_Queue, int p_MaxQueue, string p_Section)
    {
        List<Dictionary<string, string>> List = new();
        // Rebuilds the queue with the new entry first, then the older ones in their order,
        // skipping those equal to it, and persists the whole section.
        var queueArray = p_Queue.ToArray();
        p_Queue.Clear();
        // The caller's object is stamped with the current time, which Dernier_Document_Ouvert
        // later compares.
        p_FileInfo.LastOpenDate = DateTime.Now;
        p_Queue.Enqueue(p_FileInfo);
        int mx;
        // Keeps room for the new entry: with 25 stored and a limit of 20, mx is 18, so at most 19
        // older entries follow the new one; with 5 stored, mx is 4 and all five are examined.
        if (queueArray.Length > p_MaxQueue - 1)
            mx = p_MaxQueue - 2;
        else
            mx = queueArray.Length - 1;
        for (int index = 0, loopTo = mx; index <= loopTo; index++)
        {
            // An older file entry is dropped only when both DataBaseName and FilePath equal the
            // new one's, ignoring case.
            if (queueArray[index].Est_Fichier)
            {//La queue est pour des fichiers
                if ((string.Compare(queueArray[index].DataBaseName, p_FileInfo.DataBaseName, true) != 0) ||
                    (string.Compare(queueArray[index].FilePath, p_FileInfo.FilePath, true) != 0))//On l'a recharge seulement pas les bases de données connues
                    p_Queue.Enqueue(queueArray[index]);
            }
            else
            {//La queue est pour des bases de données
                // An older database entry is dropped only when both FilePath and HostName match; a
                // difference in either keeps it.
                if (string.Compare(queueArray[index].FilePath, p_FileInfo.FilePath, true) != 0)//On l'a recharge seulement pas les bases de données connues
                    p_Queue.Enqueue(queueArray[index]);
                else if (string.Compare(queueArray[index].HostName, p_FileInfo.HostName, true) != 0)
                    p_Queue.Enqueue(queueArray[index]);
            }
        }
        while (p_Queue.Count > p_MaxQueue)
            p_Queue.Dequeue();
        foreach (var FileInfo in p_Queue)
            List.Add(FileInfo.Serialize());
        // Replaces the whole section with the serialized queue and writes the file immediately,
        // independently of Save.
        _oXmlManager.SetDataInSection(p_Section, List);
        _oXmlManager.Save();
    }

    /// <summary>
    /// Removes the first matching entry and rewrites its section; with no match nothing changes and
    /// nothing is written. Documents match on DataBaseName alone, databases on FilePath together
    /// with HostName, ignoring case.
    /// </summary>
    public void RemoveDocRecent(ref claFileInfo p_FileInfo)
    {
        claFileInfo[] QueueArray;
        Queue<claFileInfo> Queue;
        List<Dictionary<string, string>> List = new();
        bool Trouve = false;
        int i = 0;
        if (p_FileInfo.Est_Fichier)
        {
            QueueArray = _DocRecents.ToArray();
            for (int index = 0, loopTo = QueueArray.Length - 1; index <= loopTo; index++)
            {
                if (string.Compare(QueueArray[index].DataBaseName, p_FileInfo.DataBaseName, true) == 0)
                {
                    Trouve = true;
                    i = index;
                    break;
                }
            }
        }
        else
        {//Pour la queue base de données
            QueueArray = _BaseRecentes.ToArray();
            for (int index = 0, loopTo1 = QueueArray.Length - 1; index <= loopTo1; index++)
            {
                if ((string.Compare(QueueArray[index].FilePath, p_FileInfo.FilePath, true) == 0) &&
                    (string.Compare(QueueArray[index].HostName, p_FileInfo.HostName, true) == 0))
                {//Compare la comibinaison Hostname + nom fichier
                    Trouve = true;
                    i = index;
                    break;
                }
            }
        }
        string SectionXML = string.Empty;
        if (Trouve)
        {
            if (p_FileInfo.Est_Fichier)
            {
                Queue = _DocRecents;
                SectionXML = SECTION_RECENTS_DOCUMENTS;
            }
            else
            {
                Queue = _BaseRecentes;
                SectionXML = SECTION_RECENTS_DATABASES;
            }
            // Shifts later entries left over the match: [A, B, C] with B at 1 becomes [A, C, C],
            // and the resize then drops the last slot to give [A, C].
            for (; i < QueueArray.Length - 1; i++)
                QueueArray[i] = QueueArray[i + 1];
            Array.Resize(ref QueueArray, QueueArray.Length - 1);
            // The live queue is refilled in the same order, so its front stays the most recent
            // entry.
            Queue.Clear();
            for (int index = 0, loopTo3 = QueueArray.Length - 1; index <= loopTo3; index++)
                Queue.Enqueue(QueueArray[index]);
            foreach (var FileInfo in Queue)
                List.Add(FileInfo.Serialize());
            _oXmlManager.SetDataInSection(SectionXML, List);
            _oXmlManager.Save();
        }
    }

    /// <summary>
    /// Empties only the documents queue and writes an empty list to its section; recent databases
    /// are untouched.
    /// </summary>
    public void RemoveAllDocsRecents()
    {
        List<Dictionary<string, string>> List = new();
        _DocRecents.Clear();
        _oXmlManager.SetDataInSection(SECTION_RECENTS_DOCUMENTS, List);
        _oXmlManager.Save();
    }

    /// <summary>
    /// Database counterpart of RemoveAllDocsRecents.
    /// </summary>
    public void RemoveAllDatabasesRecents()
    {
        List<Dictionary<string, string>> List = new();
        _BaseRecentes.Clear();
        _oXmlManager.SetDataInSection(SECTION_RECENTS_DATABASES, List);
        _oXmlManager.Save();
    }

    private bool f_Controle_Langue(ref string p_strLangue)
    {

        // "fr" or "en" in any case is left as given and anything else becomes "fr"; a null string
        // throws at ToLower, and every other case returns true.
        string strlang = p_strLangue.ToLower();
        if (strlang != "fr" && strlang != "en")
            p_strLangue = "fr";
        return true;
    }

    /// <summary>
    /// Certaines valeurs de formats dates Excel sont passées de A/J/S à Y/D/H. Pour les utilisateurs en fr, on corrige.
    /// </summary>
    private void f_Corrige_Format_Excel()
    {
        // Runs from the constructor after Load. The value is uppercased and, only when it contains
        // A, A becomes Y and J becomes D, so "jj/mm/aaaa" gives "DD/MM/YYYY". The change stays in
        // memory until Save, and a value without A keeps its stored case.
        string excel_formatdate = (string)Get_Valeur(eUserGlobalSettings.Excel_Format_DateDefaut);
        excel_formatdate = excel_formatdate.ToUpper();

        if (excel_formatdate.Contains("A"))
        {
            excel_formatdate = excel_formatdate.Replace("A", "Y");
            excel_formatdate = excel_formatdate.Replace("J", "D");
            Set_Valeur(eUserGlobalSettings.Excel_Format_DateDefaut, excel_formatdate);
        }
    }

}

/// <summary>
/// Attribute holding one section name string, set by the constructor and readable or replaceable
/// through Section.
/// </summary>
public class AttributSection : Attribute
{
    private string _strNomSection;

    public AttributSection(string p_strSection)
    {
        _strNomSection = p_strSection;
    }

    public string Section
    {
        get
        {
            return _strNomSection;
        }
        set
        {
            _strNomSection = value;
        }
    }
}
