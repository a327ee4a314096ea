' Opens, creates, refreshes and closes a planning, and keeps the shared state that these steps
' rely on: the typed datasets, the database object built from _oFileInfo, the registry, the open
' flag _blnOuvert and the entry mode. Ouvrir picks a file or database loader and then runs a fixed
' loading sequence: calculation methods, compiler event, calendars, collections, registry,
' patches, marker colour, date bounds, task formulas and plugins. Fermer undoes it in a set order
' and ends the lock session. Task routings are kept as node lists keyed by id in
' Liste_Gammes_Taches; Associe_Gamme merges two of them and Dissocie_Gamme_Taches splits one. The
' two Basculer methods switch between modification and consultation by reloading the licence,
' taking or releasing the lock and refreshing the data.
#Region "Imports"
Imports CalreVo.DataLayer
Imports CalreVo.ToolsCS
Imports CalreVo.ToolsCS.Debug
Imports CalreVo.Data
Imports System.Windows.Forms
Imports System.Globalization
Imports System.Threading
#End Region


Namespace ObvaLio.AppLayer
  Partial Public Class claAppPlanning
    Inherits ObvaLio.AppLayer.claAppRoot

#Region "Dataset PlanningLayer"
    ''' <summary>
    ''' These are auto-implemented properties, so VB stores each one in an implicit field named with
    ''' a leading underscore (dsTache in _dsTache, dsSysUser in _dsSysUser); code that uses those
    ''' fields shares the same storage as the property.
    ''' </summary>
    Public Property dsRessourceSecondaire() As dsRessourceSecondaire
    Public Property dsActivite() As dsActivite0             ' #1030 #1259 remonte sur données persitantes pour historisation industrie
    Public Property dsActiviteFamilleRessource() As dsActivite_Famille_Ressource1
    Public Property dsActiviteRessource() As dsActiviteRessource0
    Public Property dsActiviteRessourceReglage() As dsActiviteRessourceReglage0
    Public Property dsActiviteRessourceCadence() As dsActiviteRessourceCadence0
    Public Property dsUniteOeuvre() As dsUniteOeuvre0
    ''' <summary>
    ''' Not a separate dataset: it returns the SEMAINE_TYPE table of whatever calendar dataset
    ''' _dsCalendrier holds at the time of the call.
    ''' </summary>
    Public ReadOnly Property dsSemaineType() As dsCalendrier.SEMAINE_TYPEDataTable
      Get
        Return _dsCalendrier.SEMAINE_TYPE
      End Get
    End Property


    Public Property dsTache() As dsTache1
    Public Property dsTacheMarqueur() As dsTacheMarqueur0
    Public Property dsSysUser() As dsSysUser
    Public Property dsSysRegistre() As dsSysRegistre
    Public Property dsCopieTache() As dsTache1
    Public Property dsCopieLien() As dsLien0
    Public Property dsListeParametrable() As dsListeParametrable0
    Public Property dsDonneesReference() As dsDonneesReference
    Public Property dsConfigInfoProcess() As dsConfigInfoProcess
    Public Property dsMethodesCalcul() As dsMethodesCalcul
    Public Property dsPlugin() As dsPlugin
#End Region

#Region "Member Variables"
    Public ReadOnly Property Chrono() As claAppChronoDP
      Get
        Return _oChronoDP
      End Get
    End Property
    Public ReadOnly Property ChronoI() As claAppChronoInterface
      Get
        Return _oChronoInterface
      End Get
    End Property

    ' Member Variables

    Public ReadOnly Property ColModifTache() As colModifTache
      Get
        Return _colModifTache
      End Get
    End Property

    ''' <summary>
    ''' Empties the current tracker, then replaces it with a new one sized from the current task row
    ''' count, but only while the planning is marked open and the task dataset exists. When the
    ''' planning is closed, the emptied instance stays in place.
    ''' </summary>
    Public Sub ClearColModifTache()
      If _colModifTache IsNot Nothing Then
        _colModifTache.Clear()
      End If
      If _blnOuvert AndAlso _dsTache IsNot Nothing Then
        _colModifTache = New colModifTache(_dsTache.TACHE.Rows.Count)
      End If
    End Sub

    Public ReadOnly Property ColModifLiens() As List(Of claModifLien)
      Get
        Return _colModifLien
      End Get
    End Property

    Public ReadOnly Property SysRegistre() As claSysRegistre
      Get
        Return _oSysRegistre
      End Get
    End Property
    ''' <summary>
    ''' Returns Nothing instead of failing when no user collection has been loaded yet, so callers
    ''' must test for Nothing.
    ''' </summary>
    Public ReadOnly Property Utilisateur_Courant() As claUser
      Get
        If _oUserCollection IsNot Nothing Then
          Return _oUserCollection.Utilisateur_Courant
        Else
          Return Nothing
        End If
      End Get
    End Property

    Public ReadOnly Property Collection_Utilisateur() As claUserCollection
      Get
        Return _oUserCollection
      End Get
    End Property
#End Region

    ''' <summary>
    ''' True for every planning type except Industrie; the registry is read on each call, so it
    ''' follows any change made through Type_Planning.
    ''' </summary>
    Public ReadOnly Property Mode_Service() As Boolean
      Get
        Return Me.SysRegistre.Type_Planning <> eTypePlanning.Industrie
      End Get
    End Property

    ''' <summary>
    ''' Delegates both ways to the registry, so _oSysRegistre must already exist; Nouveau and Ouvrir
    ''' create it.
    ''' </summary>
    Public Property Type_Planning() As eTypePlanning
      Get
        Return SysRegistre.Type_Planning
      End Get
      Set(ByVal Value As eTypePlanning)
        SysRegistre.Type_Planning = Value
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing while no database object has been built.
    ''' </summary>
    Public ReadOnly Property DataConnection() As claDataConnection
      Get
        If _oDataBasePlanning IsNot Nothing Then
          Return _oDataBasePlanning.DataConnection
        Else
          Return Nothing
        End If
      End Get
    End Property

    ''' <summary>
    ''' Builds a new provider on every read, around the connection of the current database object,
    ''' so two reads return two distinct providers.
    ''' </summary>
    Public ReadOnly Property DataProvider() As claDataObjectProvider
      Get
        Return New claDataObjectProvider(_oDataBasePlanning.DataConnection)
      End Get
    End Property

    Public ReadOnly Property DerniereErreur() As String
      Get
        Return _strDerniereErreur
      End Get
    End Property

    Public Property ErreurDossierImport() As Boolean
      Get
        Return _blnErreurDossierImport
      End Get
      Set(ByVal Value As Boolean)
        _blnErreurDossierImport = Value
      End Set
    End Property
    Public ReadOnly Property Calendriers() As claAppChargementCalendrier
      Get
        Return _oChargeCalendrier
      End Get
    End Property

#Region "Variables service de notification"

    Public ReadOnly Property DateDerniereSauvegarde() As DateTime
      Get
        Return _dteDerniereSauvegarde
      End Get
    End Property
#End Region

    ''' <summary>
    ''' An open failure is only written to the log with this method's name; nothing is returned, so
    ''' callers cannot tell from the call alone whether the database opened.
    ''' </summary>
    Public Sub InitialiserDataBasePanning()
      _oDataBasePlanning = New ObvaLio.DataLayer.claDataBasePlanning(_oFileInfo, _oBag)
      If Not _oDataBasePlanning.Open Then
        _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg & " (claAppPlanning.InitialiserDataBasePanning)", eNiveauTrace.erreur)
      End If
    End Sub
    ''' <summary>
    ''' Steps: open the server's master database on the local instance, ask the script for the next
    ''' database name, create it, close and reopen on the new database, run the structure script,
    ''' then set up a new Industrie planning. Each failing step returns False. Only the structure
    ''' step shows a message box; open failures are logged, and a Creation_Base failure returns with
    ''' no message here.
    ''' </summary>
    Public Function Creer_Planning(ByRef p_fileInfo As claFileInfo, ByVal p_Script As claDataScript) As Boolean
      ' Création d'un nouveau planning :
      '   - Création d'une nouvelle base SqlServer
      '   - Avec le script fourni
      _ModeSaisie = eModeSaisie.Creation

      ' Ouverture de la base de modèle vide
      _oFileInfo = New claFileInfo
      ' FilePath is used as the database name here and is replaced with the new name once the
      ' database exists.
      _oFileInfo.HostName = Environment.MachineName & "\SQLEXPRESS_VSW"
      _oFileInfo.FilePath = "Master"

      _oDataBasePlanning = New ObvaLio.DataLayer.claDataBasePlanning(_oFileInfo, _oBag)
      If Not _oDataBasePlanning.Open Then
        _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg & " (claAppPlanning.Creer_Planning 1)", eNiveauTrace.erreur)
        Return False
      End If

      ' Déterminé le nom de la prochaine base
      Dim strNomProchaine As String = p_Script.Get_Nom_Prochaine_Base
      ' The script is given the connection to master so that Creation_Base runs outside the
      ' database it is about to create.
      p_Script.DataConnection = _oDataBasePlanning.DataConnection

      ' Créer cette nouvelle base
      If Not p_Script.Creation_Base(strNomProchaine) Then
        Return False
      End If

      ' Fermeture et réouverture de la nouvelle base
      _oDataBasePlanning.Close()
      _oFileInfo.FilePath = strNomProchaine
      _oDataBasePlanning = New ObvaLio.DataLayer.claDataBasePlanning(_oFileInfo, _oBag)
      If Not _oDataBasePlanning.Open Then
        _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg & " (claAppPlanning.Creer_Planning 2)", eNiveauTrace.erreur)
        Return False
      End If

      ' Exécution du script sur cette nouvelle base
      p_Script.DataConnection = _oDataBasePlanning.DataConnection
      If Not p_Script.Creation_Structure(True) Then
        MessageBox.Show("DataBase Creation Error " & Environment.NewLine & p_Script.LastError)
        Return False
      End If

      ' The new planning is always of Industrie type, whatever the script contains.
      f_Planning_Nouveau(eTypePlanning.Industrie)

      ' The ByRef parameter hands the caller the file info that now names the new database.
      p_fileInfo = _oFileInfo
      Return True
    End Function

    ''' <summary>
    ''' Shared context used throughout this class for logging, progress display, localized text and
    ''' the licence.
    ''' </summary>
    Private _oBag As claBag
    ''' <summary>
    ''' Only sets the display name on the existing file info, so _oFileInfo must already be
    ''' assigned. A fresh registry is built before f_Planning_Nouveau runs.
    ''' </summary>
    Public Sub Nouveau(Optional ByVal p_TypePlanning As eTypePlanning = eTypePlanning.Industrie)
      _ModeSaisie = eModeSaisie.Creation
      _oFileInfo.DataBaseName = _oLocal.GetText(My.Resources.ID_RES, "_#0541", "Nouveau")
      _oSysRegistre = New claSysRegistre(_oBag, Me)
      f_Planning_Nouveau(p_TypePlanning)
    End Sub

    ''' <summary>
    ''' Refuses to open during a copy synchronisation or in batch mode. After the chosen loader
    ''' succeeds, the steps below run in a fixed order and end by marking the planning open. Any
    ''' loader failure returns False with the open flag still cleared.
    ''' </summary>
    Public Function Ouvrir(ByVal p_oFileInfo As claFileInfo, Optional ByRef p_frmMain As Form = Nothing, Optional ByVal p_blnSansControl As Boolean = False) As Boolean
      If _blnCopie Then Return False ' #1328 empêche l'ouverture d'un planning pendant une synchro en copie
      ' #1795 avoid opening a planning while doing a batch
      If claGlobalInfo.ModeBatch Then Return False

      ' Cleared first so that any early Return False leaves the planning marked as not open.
      _blnOuvert = False


      _ModeSaisie = eModeSaisie.Modification

      ' A new registry is created for each opening; it is tied to the loaded registry dataset only
      ' after the collections have been loaded.
      _oSysRegistre = New claSysRegistre(_oBag, Me)

      ' Ouvrir le planning existant
      _oFileInfo = p_oFileInfo
      _oDataBasePlanning = New ObvaLio.DataLayer.claDataBasePlanning(_oFileInfo, _oBag)

      ' Three loaders: a converted file (the only path that also runs the constraint check), a
      ' plain file, or a database.
      If _oFileInfo.Est_Fichier Then
        If _oFileInfo.IsConverted Then
          If Not f_Planning_Ouvrir_Fichier_Version_1() Then
            Return False
          Else
            f_Controle_Containtes()
          End If
        Else
          If Not f_Planning_Ouvrir_Fichier(p_frmMain) Then
            Return False
          End If
        End If
      Else
        If Not f_Planning_Ouvrir_Base(p_frmMain, p_blnSansControl) Then
          Return False
        End If
      End If

      _oBag.Progression.ModifierProgression1(15, _oLocal.GetText(My.Resources.ID_RES, "_#1900", "Chargement des Méthodes de calcul"))
      ' Methods are loaded before the compiler event and the collections; their instances are
      ' built only after the collections exist, by Initialise_Methodes.
      _MethodesCalculPlanning.Charger()

      ' Compilation en fin de chargement pour disposer de l'ensemble des classes formules
      ' pour les notifications
      RaiseEvent GetCompilateur(Me, New EventArgs())

      ' Chargement des calendriers
      _oBag.Progression.ModifierProgression1(15, _oLocal.GetText(My.Resources.ID_RES, "_#1901", "Chargement des Calendriers "))
      ' Calendars are initialised before the collections are loaded.
      Calendriers.Initialise()

      ' Chargement des collections
      Me.Chargement_Collections(True)

      ' Chargement des instances de méthodes de calcul
      _MethodesCalculPlanning.Initialise_Methodes()

      ' Utilisation du même dataset
      _oSysRegistre.DataSet_Registre = _dsSysRegistre

      ' Progress display starts only once the registry shares the loaded dataset, just before
      ' patches are applied.
      _oBag.Progression.Start()

      ' Patches run after the registry has been tied to the registry dataset and before any value
      ' is read back from it.
      f_Planning_MiseAJour_Patches()

      ' Couleur d'alerte des marqueurs dans le registre
      SysRegistre.Couleur_Alerte_Marqueurs = -257
      ' An empty filter selects every current row (deleted rows excluded), sorted ascending by
      ' NUM_MARQUEUR.
      Dim oDRs() As DataRow = dsConfigMarqueur.CONFIG_MARQUEUR.Select("", dsConfigMarqueur.CONFIG_MARQUEUR.NUM_MARQUEURColumn.ColumnName, Data.DataViewRowState.CurrentRows)
      Dim colDR As dsConfigMarqueur0.CONFIG_MARQUEURRow
      For Each oDR As DataRow In oDRs
        ' Implicit narrowing cast from the untyped row to the typed marker row.
        colDR = oDR
        If colDR.TYPE_MARQUEUR = 3 Then
          SysRegistre.Couleur_Alerte_Marqueurs = colDR.COULEUR_ALERTE
          Exit For
        End If
      Next

      ' Affectation des bornes aide a la planification à la SysRegistre
      Me.SysRegistre.Date_Debut_Aide_Planification = Me.SysRegistre.Calcul_Date_Debut_Planification()
      Me.SysRegistre.Date_Fin_Aide_Planification = Me.SysRegistre.Calcul_Date_Fin_Planification()

      Me.SysRegistre.Date_Debut_Ordonnancement = Me.SysRegistre.Calcul_Date_Debut_Ordonnancement()
      Me.SysRegistre.Date_Fin_Ordonnancement = Me.SysRegistre.Calcul_Date_Fin_Ordonnancement()

      _oBag.Progression.ModifierProgression1(15, _oLocal.GetText(My.Resources.ID_RES, "_#1902", "Actualisation des méthodes de caclul des tâches"))

      ' Each task refreshes its formula only now, after the method instances and the registry
      ' dates are in place.
      f_Actualise_Formules_Calcul()

      ' Plugins are always loaded, but the opening trigger fires only in modification mode;
      ' consultation openings skip it.
      Me._colPlugins.Charger()

      If Me.ModeSaisie = eModeSaisie.Modification Then
        _colPlugins.Lancer_Traitement(eDeclencheurPlugin.Ouverture)
      End If

      ' Both change trackers are emptied after loading, so nothing recorded during loading remains
      ' as a pending change.
      Me.ColModifTache.Clear()
      Me.ColModifLiens.Clear()

      _blnOuvert = True
      ' The open flag is set only here, after every step above has run.
      Me.MsgFindErrorDisplayed = False

      Return True
    End Function

    ''' <summary>
    ''' Visits every loaded task once, in the order of the task collection's values.
    ''' </summary>
    Private Sub f_Actualise_Formules_Calcul()
      Dim _tache As claAppGestionTache

      For Each _tache In Me.Collection_Taches.Values
        _tache.Actualise_Formule_Calcul()
      Next
    End Sub

    ''' <summary>
    ''' Factory fills the task by reference and reports success; on failure the method returns
    ''' Nothing.
    ''' </summary>
    Public Function GetTache(ByVal p_idTache As Long) As claAppGestionTache
      Dim _t As claAppGestionTache = Nothing
      If claAppGestionTache.Factory(Me, p_idTache, _t, True) Then
        Return _t
      End If
      Return Nothing
    End Function

#Region "Gestion Gammes & Tâches communes"
    ''' <summary>
    ''' Pre-increments the counter, so a counter at 7 returns 8. Ids are never reused, even after
    ''' Associe_Gamme removes a routing.
    ''' </summary>
    Public Function GetIdentifiantGammeSuivant() As Long
      _lngIdentifiantGammeCourant += 1
      Return _lngIdentifiantGammeCourant
    End Function

    ''' <summary>
    ''' Returns the task's routing id, or -1 when Factory cannot build the task.
    ''' </summary>
    Public Function GetIdentifiantGammeTache(ByVal p_IdTache As Long)
      Dim t As claAppGestionTache = Nothing
      If claAppGestionTache.Factory(Me, p_IdTache, t, True) Then
        Return t.IDGamme
      End If
      Return -1
    End Function

    ''' <summary>
    ''' Merges the destination task's routing into the source's and records a directed link with its
    ''' duration between the two nodes. A routing id of 0 means no routing is assigned yet, so the
    ''' task first looks up its real one. Does nothing when either task is Nothing.
    ''' </summary>
    Public Sub Associe_Gamme(ByRef p_oTacheSrc As claAppGestionTache, ByRef p_TacheDest As claAppGestionTache, ByVal p_intDuree As Integer)
      If p_oTacheSrc Is Nothing OrElse p_TacheDest Is Nothing Then Exit Sub

      Dim _lngIdGammeSrc As Int64 = p_oTacheSrc.IDGamme
      Dim _lngIdGammeDest As Int64 = p_TacheDest.IDGamme

      ' Auncun des deux n'a de gamme associée
      ' Recherche de sa gamme réelle
      If (_lngIdGammeSrc = 0) Then
        p_oTacheSrc.Recherche_Gamme_Reelle()
        _lngIdGammeSrc = p_oTacheSrc.IDGamme
      End If
      If (_lngIdGammeDest = 0) Then
        p_TacheDest.Recherche_Gamme_Reelle()
        _lngIdGammeDest = p_TacheDest.IDGamme
      End If

      ' Alimentation des listes et des liens
      Dim _listeSrc As List(Of sNoeudReel) = Me.Liste_Gammes_Taches.Item(_lngIdGammeSrc)
      Dim _listeDest As List(Of sNoeudReel) = Me.Liste_Gammes_Taches.Item(_lngIdGammeDest)

      ' Changement de l'Id des liens reliés à la tache considérée
      Dim _lngTacheSrcId As Int64 = p_oTacheSrc.Identifiant
      Dim _lngTacheDestId As Int64 = p_TacheDest.Identifiant
      ' Every task of the destination routing is moved to the source routing id before the node
      ' lists are merged.
      For Each _n As sNoeudReel In _listeDest
        _n.Tache.ChangeGamme(_lngIdGammeSrc)
      Next

      ' ajout des noeuds de la liste de destination à celle de la source (sans doublons)
      For Each _n As sNoeudReel In _listeDest
        ' Compares by reference, so a node already in the source list is not added twice.
        If _listeSrc.Find(Function(p) p Is _n) Is Nothing Then
          _listeSrc.Add(_n)
        End If
      Next

      ' Les deux ne sont pas associés directement
      Dim _noeudSrc As sNoeudReel = _listeSrc.Find(Function(p) p.Tache.Identifiant = _lngTacheSrcId)
      Dim _noeudDest As sNoeudReel = _listeSrc.Find(Function(p) p.Tache.Identifiant = _lngTacheDestId)

      If (_noeudSrc IsNot Nothing AndAlso _noeudDest IsNot Nothing) Then
        ' The src-to-dest edge is added only if dest is not already an incoming node of src, and
        ' the reverse check guards dest; this prevents a two-way link. Durations are keyed by the
        ' other task's id and the first value wins. Linking A to B with 30 gives A.Sortant {B},
        ' A.Durees(B)=30, B.Entrant {A}, B.Durees(A)=30; a later call with 45 keeps 30.
        If _noeudSrc.Entrant.Find(Function(p) p Is _noeudDest) Is Nothing Then
          If Not _noeudSrc.Sortant.Contains(_noeudDest) Then
            _noeudSrc.Sortant.Add(_noeudDest)
          End If
          If Not _noeudSrc.Durees.ContainsKey(_lngTacheDestId) Then
            _noeudSrc.Durees.Add(_lngTacheDestId, p_intDuree)
          End If
        End If

        If _noeudDest.Sortant.Find(Function(p) p Is _noeudSrc) Is Nothing Then
          If Not _noeudDest.Entrant.Contains(_noeudSrc) Then
            _noeudDest.Entrant.Add(_noeudSrc)
          End If
          If Not _noeudDest.Durees.ContainsKey(_lngTacheSrcId) Then
            _noeudDest.Durees.Add(_lngTacheSrcId, p_intDuree)
          End If
        End If

        ' Retrait de la liste de destination de la liste source
        If _lngIdGammeSrc <> _lngIdGammeDest Then
          Me.Liste_Gammes_Taches.Remove(_lngIdGammeDest)
        End If

      End If

    End Sub
    ''' <summary>
    ''' Depth-first walk that follows both incoming and outgoing edges, adding each reachable node
    ''' once; p_lst acts as the visited set. The start node is not added by the walk itself, but it
    ''' is reached again through any neighbour that links back to it. Recursion depth grows with the
    ''' longest chain walked.
    ''' </summary>
    Private Sub f_Parcours_Gamme(ByRef p_noeud As sNoeudReel, ByRef p_lst As List(Of sNoeudReel))
      Dim _noeudParcours As sNoeudReel

      For Each _noeudParcours In p_noeud.Entrant
        If Not p_lst.Contains(_noeudParcours) Then
          p_lst.Add(_noeudParcours)
          f_Parcours_Gamme(_noeudParcours, p_lst)
        End If
      Next

      For Each _noeudParcours In p_noeud.Sortant
        If Not p_lst.Contains(_noeudParcours) Then
          p_lst.Add(_noeudParcours)
          f_Parcours_Gamme(_noeudParcours, p_lst)
        End If
      Next
    End Sub

    ''' <summary>
    ''' Walks the node graph as it stands from each task. When the two sets share a node, the
    ''' routing stays whole, with no message. When they do not, the nodes reachable from the source
    ''' leave its routing for a new one. Example: with A and B no longer linked, B reaches nothing
    ''' and A's set is {A}, so A moves; if both still reach C, the split is refused.
    ''' </summary>
    Public Sub Dissocie_Gamme_Taches(ByRef p_oTacheSrc As claAppGestionTache, ByRef p_TacheDest As claAppGestionTache)
      If p_oTacheSrc Is Nothing OrElse p_TacheDest Is Nothing Then Exit Sub

      Dim t As Integer = p_oTacheSrc.Identifiant
      Dim t2 As Integer = p_TacheDest.Identifiant

      ' Rechercher des liens entrants/sortants des deux taches
      Dim _listeDissociationSrc As New List(Of Int64)
      Dim _lstGammeSrc As New List(Of sNoeudReel)
      Dim _lstGammeDest As New List(Of sNoeudReel)
      Dim _bDissocieTacheRefusee As Boolean = False
      Dim _noeud As sNoeudReel
      ' Both nodes are looked up in the destination task's routing, so the two tasks are expected
      ' to share it.
      Dim _gamme As List(Of sNoeudReel) = p_TacheDest.GammeReel
      Dim _lstGammeRec As New List(Of sNoeudReel)

      ' Rechercher différence gamme src et gamme destination sur les entree
      _noeud = _gamme.Find(Function(p) p.Tache.Identifiant = t2)
      Me.f_Parcours_Gamme(_noeud, _lstGammeDest)
      ' Rechercher différence gamme src et gamme destination sur les sorties
      _noeud = _gamme.Find(Function(p) p.Tache.Identifiant = t)
      ' Only the source set is seeded with its own node, so the source task always moves with its
      ' side; the destination set holds the destination node only if the walk reaches it again.
      _lstGammeSrc.Add(_noeud)
      Me.f_Parcours_Gamme(_noeud, _lstGammeSrc)

      ' Vérifier que les listes de noeud sont indépendantes
      For Each _srcParc As sNoeudReel In _lstGammeDest
        If _lstGammeSrc.Contains(_srcParc) Then
          _bDissocieTacheRefusee = True
        End If
      Next

      ' Si OK, changement de gamme
      If Not _bDissocieTacheRefusee Then
        Dim _lstNoeudRemoved As New List(Of sNoeudReel)
        _gamme = p_oTacheSrc.GammeReel
        ' Walks backwards so removing an item does not shift the indexes still to be visited.
        For i As Integer = _gamme.Count - 1 To 0 Step -1
          Dim _noeud_g As sNoeudReel = _gamme(i)
          If _lstGammeSrc.Contains(_noeud_g) Then
            _gamme.Remove(_noeud_g)
            _lstNoeudRemoved.Add(_noeud_g)
          End If
        Next

        ' Créer une nouvelle gamme et associer les noeuds retirés 
        Dim _newGammeId As Int64 = Initialise_Nuvelle_Gamme()
        _gamme = Me.Liste_Gammes_Taches.Item(_newGammeId)
        For Each _n As sNoeudReel In _lstNoeudRemoved
          Dim _tache As claAppGestionTache = Nothing
          ' Each moved node's task is rebuilt by id and switched to the new routing id; a node is
          ' added only when its task can be built.
          If claAppGestionTache.Factory(Me, _n.lngIdentifiant, _tache, True) Then
            Dim _noeudGamme As sNoeudReel = _lstNoeudRemoved.Find(Function(p) p.lngIdentifiant = _n.lngIdentifiant)
            If _noeudGamme IsNot Nothing Then
              _gamme.Add(_noeudGamme)
              _tache.ChangeGamme(_newGammeId)
            End If
          End If
        Next

      End If

    End Sub
    ''' <summary>
    ''' Reserves the next routing id and registers an empty node list under it, returning the id.
    ''' </summary>
    Public Function Initialise_Nuvelle_Gamme() As Long
      Dim _lngIdentifiant As Long = Me.GetIdentifiantGammeSuivant()
      Me.Liste_Gammes_Taches.Add(_lngIdentifiant, New List(Of sNoeudReel))

      Return _lngIdentifiant
    End Function
#End Region

    ''' <summary>
    ''' Builds a new database object on the current file info before reloading through
    ''' f_Planning_Actualiser; returns False when that reload fails.
    ''' </summary>
    Public Function Actualiser() As Boolean
      _oDataBasePlanning = New ObvaLio.DataLayer.claDataBasePlanning(_oFileInfo, _oBag)
      If Not f_Planning_Actualiser() Then
        Return False
      End If

      Return True
    End Function
    ' #1515
    Public Sub FinSauvegarde()
      ' Does nothing unless the planning is open.
      If Not Me.Est_Ouvert Then
        Exit Sub
      End If

      ' mantis #994
      If _oSauvExport IsNot Nothing AndAlso (Me.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Activer_Export_Auto) OrElse Me.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Activer_Centralisation_Backup)) Then
        While _oSauvExport.IsThreadAlise
          System.Threading.Thread.Sleep(300)

          _oBag.Progression.Titre = _oBag.Local.GetText(My.Resources.ID_RES, "_#1511", "Export automatique des tâches")
          _oBag.Progression.Start()
          _oBag.Progression.ModifierProgression1(0, _oBag.Local.GetText(My.Resources.ID_RES, "_#1512", "Attente de la fin de la procédure d'export automatique"))
        End While
        _oBag.Progression.Stop()
      End If

    End Sub


    ''' <summary>
    ''' Teardown order: end the export, fire the plugin closing trigger, unload alerts, history and
    ''' trackers, clear copy datasets, release the licence, mark closed, then users, plugins,
    ''' collections, calendars, methods and datasets, and finally the lock session. The result is
    ''' that of Termine_Session when a lock object exists, otherwise True.
    ''' </summary>
    Public Function Fermer(Optional ByVal p_blnErreur As Boolean = False) As Boolean
      ' Export ends first, while the planning data is still loaded.
      f_End_Process_Export_Parametrable(Me)

      ' Closing plugins run before any data is cleared, and only in modification mode, matching
      ' the opening trigger in Ouvrir.
      If _colPlugins IsNot Nothing AndAlso Me.ModeSaisie = eModeSaisie.Modification Then
        _colPlugins.Lancer_Traitement(eDeclencheurPlugin.Fermeture)
      End If

      Dim oClaAppGestionTacheAlerteCollection As claAppGestionTacheAlertesCollection
      If _oTabAlerteTaches IsNot Nothing Then
        For Each oClaAppGestionTacheAlerteCollection In _oTabAlerteTaches.Values
          oClaAppGestionTacheAlerteCollection.Decharger()
        Next
        _oTabAlerteTaches.Clear()
      End If

      If _oClaGestionHistorique IsNot Nothing Then _oClaGestionHistorique.Effacer_Tout()

      If _colModifLien IsNot Nothing Then _colModifLien.Clear()
      ' The open flag is still set at this point, so a new change tracker is allocated from the
      ' task row count before the datasets are emptied.
      Me.ClearColModifTache()

      If _dsCopieLien IsNot Nothing Then _dsCopieLien.Clear()
      If _dsCopieTache IsNot Nothing Then _dsCopieTache.Clear()

      If _oBag IsNot Nothing AndAlso _oBag.Licence IsNot Nothing Then _oBag.Licence.Decharger()

      ' FB1018
      _blnOuvert = False

      If _oUserCollection IsNot Nothing Then _oUserCollection.Clear()
      _oDataUSer = Nothing
      ' #934 Plantage sur import base sans table utilisateur ajouter un test
      If _dsSysUser IsNot Nothing Then _dsSysUser.Clear()

      ' Plugins are unloaded after their closing trigger has already run above.
      If _colPlugins IsNot Nothing Then _colPlugins.Decharger()

      ' Vide l'ensemble des collections
      Me.Decharger_Collection_Liens()
      Me.Decharger_Collection_Tache()
      Me.Decharger_Collection_IP()
      Me.Decharger_ListeTaches()

      If _oChargeCalendrier IsNot Nothing Then
        _oChargeCalendrier.Clear()
        ' The calendar loader is cleared, then disposed.
        _oChargeCalendrier.Dispose()
      End If

      _MethodesCalculPlanning.Decharger()

      ' Datasets are emptied only after the collections built on them have been unloaded.
      f_Dataset_Vider()

      _oCompilateur = Nothing

      ' p_blnErreur is passed through to the session end.
      If _oClaLock IsNot Nothing Then
        Return _oClaLock.Termine_Session(p_blnErreur, "")
      End If

      Return True
    End Function

    ''' <summary>
    ''' If the licence is not in modification mode, tries to reload it in that mode; on refusal it
    ''' restores the previous mode and demo flag. Returns False only when even the restore fails. A
    ''' refused upgrade followed by a good restore still returns True, so the caller must check
    ''' ModeAcces.
    ''' </summary>
    Public Function Controler_Licence_EnregistrerSous() As Boolean
      ' Mode and demo flag are captured before any unloading so they can be passed back to
      ' Charger.
      Dim oModeAcces As eModeAccesLicence = _oBag.Licence.Local.ModeAcces
      Dim blnDemonstration As Boolean = _oBag.Licence.Local.Demonstration

      If _oBag.Licence.Local.ModeAcces <> eModeAccesLicence.Modification Then
        ' On tente de se requalifier en modification
        _oBag.Licence.Decharger()
        If Not _oBag.Licence.Charger(Me, eModeAccesLicence.Modification, False) Then
          ' On recharge la licence telle qu'on l'a trouvé
          _oBag.Licence.Decharger()
          If Not _oBag.Licence.Charger(Me, oModeAcces, blnDemonstration) Then
            ' on prévient l'utilisateur
            _oBag.Licence.Decharger()
            If _oBag.Licence.Message.Length > 0 Then
              f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End If
            Return False
          End If
        End If
      End If

      Return True
    End Function

    ''' <summary>
    ''' Returns True in three cases: success, licence refused but restored (stays in consultation),
    ''' and lock held by someone else (stays in consultation). Returns False when the restore,
    ''' refresh, lock check or session start fails, each time going back to consultation. Callers
    ''' must check ModeSaisie as well as the result.
    ''' </summary>
    Public Function Basculer_Mode_Modification() As Boolean
      ' Conservation des données de la licence dans contexte sauvegardé (sauvegarder)
      Dim eOldModeAcces As eModeAccesLicence = _oBag.Licence.Local.ModeAcces
      Dim blnOldDemo As Boolean = _oBag.Licence.Local.Demonstration

      Dim strMsg As String
      ' Décharger la licence
      _oBag.Licence.Decharger()

      ' Mode modification
      ModeSaisie = eModeSaisie.Modification

      ' Essai de chargement licence en modif
      If Not _oBag.Licence.Charger(Me) Then
        'Décharger la licence
        _oBag.Licence.Decharger()
        ' Afficher le message
        If _oBag.Licence.Message.Length > 0 Then
          f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If

        ' Passer en consultation
        ModeSaisie = eModeSaisie.Consultation

        ' Recharger la licence avec les données sauvegardé
        If Not _oBag.Licence.Charger(Me, eOldModeAcces, blnOldDemo) Then
          ' Décharger la licence
          _oBag.Licence.Decharger()
          ' Afficher le message
          If _oBag.Licence.Message.Length > 0 Then
            f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Hand)
          End If
          Return False
        End If
        ' Reste en consultation avec la licence rechargée
        Return True
      End If

      ' When the update lock cannot be set, the owner of the current lock is looked up by user id
      ' and shown with the lock date in the current culture's short date and short time format;
      ' that owner is then notified that someone is waiting.
      If Not _oClaLock.Pose_Lock(ObvaLio.DataLayer.eTypeLock.Update) Then
        Dim oUser As claUser = _oUserCollection.Find(_oClaLock.Lock_Courant.Id_User)
        _oBag.Progression.Stop()
        strMsg = _oBag.Local.GetText(My.Resources.ID_RES, "_#0033", "L'accès au planning en modification est refusé.%1Le planning est réservé en modification par %2 %3 depuis le %4.%/%/Il va recevoir une notification concernant votre demande d'accès en modification.%/%/Vous recevrez en retour une notification dès que le planning sera disponible.%/", System.Environment.NewLine, oUser.Nom, oUser.Prenom, _oClaLock.Lock_Courant.Date_Lock.ToString(CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern))
        f_Afficher_Message_Erreur(strMsg)

        _oClaLock.Notification(ObvaLio.DataLayer.eTypeNotification.Attente_Lock)

        ' reste en consult
        ModeSaisie = eModeSaisie.Consultation
        Return True
      End If

      ' Mise à jour des données
      If Not Me.Actualiser() Then
        _oBag.Progression.Stop()
        f_Afficher_Message_Erreur("Internal error : The schedule could not be updated.")
        ModeSaisie = eModeSaisie.Consultation
        Return False
      End If

      ' Fails only when lock information is available and shows that this session did not obtain
      ' the lock.
      If _oClaLock.Get_Lock() AndAlso Not _oClaLock.Lock_Obtenu Then
        _oBag.Progression.Stop()
        f_Afficher_Message_Erreur("Internal error : The lock doesn't be acquired.")
        ModeSaisie = eModeSaisie.Consultation
        Return False
      End If

      ' Mise à jour de la session de modification
      If Not _oClaLock.Demarrage_Session(ObvaLio.DataLayer.eTypeSession.Modification) Then
        _oBag.Progression.Stop()
        f_Afficher_Message_Erreur("Internal Error : Unable to start the session")
        ModeSaisie = eModeSaisie.Consultation
        Return False
      End If

      Me._oUserCollection.Utilisateur_Courant.ModeConsultation = False

      ' Gestion des plugins
      Me.Collection_Plugins.Recharger_Instances()

      Return True
    End Function

    ''' <summary>
    ''' Reloads the licence in consultation and reverts to modification if that fails. If the lock
    ''' shows another holder, it only flags the user as consulting and returns True, without
    ''' clearing plugins or refreshing. Otherwise it ends the modification session, clears plugin
    ''' instances and refreshes the data.
    ''' </summary>
    Public Function Basculer_Mode_Consultation() As Boolean

      _oBag.Licence.Decharger()

      ModeSaisie = eModeSaisie.Consultation

      If Not _oBag.Licence.Charger(Me) Then
        ' Décharger la licence
        _oBag.Licence.Decharger()
        ' Afficher le message
        If _oBag.Licence.Message.Length > 0 Then
          f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If
        ModeSaisie = eModeSaisie.Modification
        Return False
      End If


      ' When no lock information is available, the session end and the user flag are skipped, but
      ' plugins are still cleared and the data refreshed.
      If _oClaLock.Get_Lock Then
        If Not _oClaLock.Lock_Obtenu Then

          ModeSaisie = eModeSaisie.Consultation
          ' #1167 le lock a ete pris en consultation par un autre utilisateur 
          _oUserCollection.Utilisateur_Courant.ModeConsultation = True
          Return True
        End If

        If Not _oClaLock.Termine_Session(False, "") Then
          _oBag.Progression.Stop()
          f_Afficher_Message_Erreur("Internal Error : Unable to end the session")
          Return False
        End If

        ModeSaisie = eModeSaisie.Consultation
        ' Utilisateur en consultation
        _oUserCollection.Utilisateur_Courant.ModeConsultation = True
      End If

      ' Gestion des plugins
      Me.Collection_Plugins.Clear_Instances()

      If Not Me.Actualiser() Then
        _oBag.Progression.Stop()
        f_Afficher_Message_Erreur("Internal error : The schedule could not be updated.")
        Return False
      End If

      Return True

    End Function

    ''' <summary>
    ''' Delegates to the dataset check; pass True to leave the plugin dataset out of it.
    ''' </summary>
    Public Function HasChanges(Optional ByVal p_blnExclureDSPlugin As Boolean = False) As Boolean
      Return Me.f_Datasets_HasChanges(p_blnExclureDSPlugin)
    End Function

  End Class


End Namespace
