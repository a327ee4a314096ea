' Builds and tears down the planning object and exposes its state. The constructor creates helper
' objects that share the bag, and most of them also get a back reference to this planning. It then
' wires their events to handlers in this class, prepares the collections and, unless a copy is
' being built, the plugin collection. Dispose reverses that work: it detaches the handlers, then
' clears, disposes and drops the typed datasets and helpers. The rest publishes fields through
' properties and declares events that let a loading page follow import progress and receive
' messages. Construct first and call Dispose last: after Dispose, most properties return Nothing.
Imports ObvaLio.DataLayer
Imports CalreVo.DirectPlanning.Data
Imports DirectPlanning.Ordonnanceur
Imports CalreVo.DirectPlanning.AppLayer.Modules
Imports CalreVo.Tools
Imports CalreVo.Tools.Extension.Microsoft.Jet.OLEDB
Imports System.IO
Imports System.Data.OleDb

Namespace ObvaLio.AppLayer

Partial Public Class claAppPlanning
   Inherits claAppRoot

#Region "Déclaration des évènements"

   'Evènement permettant de gérer l'affichage et l'avancement de l'import du DataSet en base sur la page de chargement du planning.
   Public Event Import_Max_Datasets As Import_Max_DatasetsEventHandler
   ''' <summary>
   ''' Raised once per dataset during the import, after Import_Max_Datasets has given the total the
   ''' loading page counts toward.
   ''' </summary>
   Public Event Import_DataSetSuivant As Import_DataSetSuivantEventHandler

   'Evènement permettant à la page de chargement de récupérer le message d'erreur d'ouverture.
   Public Event Message As MessageEventHandler

   ''' <summary>
   ''' These three events carry requests outward: close the planning, show the About window and show
   ''' the display mode selection.
   ''' </summary>
   Public Event Evt_Fermer_Planning As Evt_Fermer_PlanningEventHandler
   Public Event Evt_Afficher_Fenetre_Apropos As Evt_Afficher_Fenetre_AproposEventHandler
   Public Event Evt_Afficher_Selection_ModeAffichage As Evt_Afficher_Selection_ModeAffichageEventHandler

   ''' <summary>
   ''' This event belongs to the planning itself. The constructor subscribes
   ''' f_Chargement_Calendrier_Affichage to the calendar loader's event of the same name, which is a
   ''' different event.
   ''' </summary>
   Public Event ChargementSemaine As ChargementSemaineEventHandler
   Public Event Fin_Chargement_DataSet As Fin_Chargement_DataSetEventHandler
   Public Event Fin_Creation_DataSet As Fin_Creation_DataSetEventHandler

   ''' <summary>
   ''' Declared next to the Compilateur property, whose setter rejects a compiler that has no
   ''' compiled result.
   ''' </summary>
   Public Event GetCompilateur As GetCompilateurEventHandler

#End Region

   'Tableau contenant les historiques en court de chargement.
   Private _tabHistoModifNCT As New Dictionary(Of Integer, claAppHistorique)
   'Collection des ressources stockées lors de l'ouverture.
   Private _tabRessourceAPlanifierVisible As New List(Of String)
   ''' <summary>
   ''' Keyed by integer, each entry holding a list of Long identifiers; it starts empty.
   ''' </summary>
   Private _tabAtraiter As New Dictionary(Of Integer, List(Of Long))

   ''' <summary>
   ''' Settings for the scheduler; the values below are the defaults each new planning starts with.
   ''' </summary>
   Private _Decalage As Boolean = True
   Private _OrdoQualite As Integer = 0
   ''' <summary>
   ''' The tabu order and the favoured order start as the same permutation of 0 to 5, so each value
   ''' is a valid index into the six-element coefficient and weight arrays.
   ''' </summary>
   Private _OrdoOrdreTabou() As Integer = {4, 3, 0, 1, 5, 2}
   Private _OrdoOrdreFav() As Integer = {4, 3, 0, 1, 5, 2}
   ''' <summary>
   ''' Six coefficients matching the six positions of the order arrays; the fifth is the class
   ''' constant _NBMAXELEMENT rather than a literal.
   ''' </summary>
   Private _OrdoCoeff() As Integer = {100, 75, 50, 30, _NBMAXELEMENT, 10}
   ''' <summary>
   ''' In VB the bound 5 is the upper index, so this array holds six weights, all zero until set.
   ''' </summary>
   Private _OrdoPoids(5) As Integer
   Private _OrdoSbp As Boolean = False

   Private _blnErreurDossierImport As Boolean = False

   Private _WarningMsg As String = ""

   ''' <summary>
   ''' Per-integer change flags; it starts empty, so no key counts as changed.
   ''' </summary>
   Private _tabHasChange As New Dictionary(Of Integer, Boolean)
   Private _blnMsgFindErrorDisplayed As Boolean = False

   ''' <summary>
   ''' Created at construction, so FileInfo is not Nothing until a caller assigns Nothing through
   ''' its setter.
   ''' </summary>
   Private _oFileInfo As New claFileInfo

   Private _colModifTache As New colModifTache
   Private _ModeSaisie As eModeSaisie = eModeSaisie.Inactive

   Private _blnPlanningForcerFermeture As Boolean = False
   Private _blnPlanningMiseAJour As Boolean = False

   Private _strDerniereErreur As String = String.Empty
   Private _colModifLien As New List(Of claModifLien)

   ''' <summary>
   ''' The two copy datasets are created together. Dispose checks only _dsCopieTache before clearing
   ''' and disposing both, so they must stay non-null together.
   ''' </summary>
   Private _dsCopieTache As New dsTache1
   Private _dsCopieLien As New dsLien0
   Private _blnEstModele As Boolean = False
   Private _blnOuvert As Boolean = False
   Private _blnCopie As Boolean = False

   Private _blnLancementSansImport As Boolean = False
   Private _blnEnErreur As Boolean = False

#Region "Gammes"

   'Collection d'objet gamme de maintenance ouverts ("Identifiant de gamme" , "Objet gamme")
   'Collection d'objet tache de gamme ouverts ("Identifiant de tâche" , "Objet tache de gamme")
   'Identifiant de la gamme en cours de renomitoring

#End Region

#Region "Méthode de calcul"

#End Region

#Region "constructeurs"

   ''' <summary>
   ''' Order matters here. The base constructor runs first, then helpers are created and their
   ''' events hooked. Initialise_TableauxCollections runs before the plugin collection, and the
   ''' last-save time is stamped at the end. With p_blnCopie True the plugin collection is not
   ''' created, and Collection_Plugins returns Nothing until it is assigned.
   ''' </summary>
   Public Sub New(ByRef p_oBag As claBag, Optional ByVal p_blnCopie As Boolean = False)
      MyBase.New(p_oBag)

      ' The chrono helper reads the _oBag field rather than the parameter, so it relies on the
      ' base constructor having already run.
      _oChronoDP = New claAppChronoDP(_oBag, Me)
      _oChronoInterface = New claAppChronoInterface(Me)

      _oSysRegistre = New claSysRegistre(p_oBag, Me)
      _oUserCollection = New claUserCollection(p_oBag)

      _oClaLock = New ObvaLio.DataLayer.claDataLockSession(_oBag, Me)

      _oClaGestionHistorique = New claAppGestionHistorique(Me)

      _oSauvExport = New claAppPlanningSauvegarde(_oBag)
      ' The save exporter reports the end of a save through f_FinSauvegardeExport in this class.
      AddHandler _oSauvExport.Fin_Sauvegarde, AddressOf f_FinSauvegardeExport

      _oChargeCalendrier = New claAppChargementCalendrier(_oBag, Me)
      ' This handler is removed in Dispose before the calendar loader is disposed.
      AddHandler _oChargeCalendrier.ChargementSemaine, AddressOf f_Chargement_Calendrier_Affichage

      ' Maintenance-range tables start empty and no range is current, shown by an identifier of 0.
      _tabGammes = New Hashtable
      _tabTacheGamme = New Hashtable
      _lngIdentifiantGammeCourant = 0

      ' The licence object now holds a reference to this planning through the handler. Dispose
      ' removes it so a closed planning no longer receives close requests.
      AddHandler _oBag.Licence.Evt_VLS_Fermer_Planning, AddressOf f_Evt_VLS_Fermer_Planning

      _oTabAlerteTaches = New Dictionary(Of Integer, claAppGestionTacheAlertesCollection)

      _MethodesCalculPlanning = New claAppGestionMethodesCalculCollection(_oBag, Me)

      ' Runs after the method collection exists and before the plugin collection is built.
      Initialise_TableauxCollections()
      If Not p_blnCopie Then
         _colPlugins = New claAppGestionPluginCollection(_oBag, Me)
      End If

      ' The constructor counts as the last save, so save-time comparisons start from the moment of
      ' creation.
      _dteDerniereSauvegarde = Now()
   End Sub

   ''' <summary>
   ''' Everything runs inside one Try. The first exception skips all remaining steps and only logs
   ''' its stack trace, so a step that throws leaves later resources uncleared. For each dataset the
   ''' order is Clear, then Dispose, then Nothing.
   ''' </summary>
   Public Sub Dispose()
      ' The bag is copied to a local because _oBag is set to Nothing partway through, and the
      ' Catch still needs it for logging.
      Dim oBagJournal As claBag = _oBag
      Try
         ' Handlers are detached first so events from the licence or the calendar loader cannot
         ' reach a half-released planning.
         If Not _oBag Is Nothing Then RemoveHandler _oBag.Licence.Evt_VLS_Fermer_Planning, AddressOf f_Evt_VLS_Fermer_Planning
         If Not _oChargeCalendrier Is Nothing Then RemoveHandler _oChargeCalendrier.ChargementSemaine, AddressOf f_Chargement_Calendrier_Affichage

         If Not _oUserCollection Is Nothing Then _oUserCollection.Clear()

         If Not _oChronoDP Is Nothing Then
            _oChronoDP.Dispose()
         End If
         _oChronoDP = Nothing
         _oChronoInterface = Nothing

         _oClaGestionHistorique = Nothing

         _oClaLock = Nothing

         ' The database connection is closed but the reference is kept.
         If Not _oDataBasePlanning Is Nothing Then
            _oDataBasePlanning.Close()
         End If

         _oDataSysRegistre = Nothing

         _oTacheCourante = Nothing
         _oUserCollection.Clear()
         _oUserCollection = Nothing
         _VersionPlanning = Nothing
         _oBag = Nothing
         _colModifLien = Nothing
         _colModifTache = Nothing

         If Not _dsSysUser Is Nothing Then _dsSysUser.Dispose()
         If Not _oSysRegistre Is Nothing Then _oSysRegistre.Dispose()

         If Not _dsCopieTache Is Nothing Then
            _dsCopieLien.Clear()
            _dsCopieTache.Clear()
         End If

         ' Only _dsActivite is tested, on the rule that all these datasets are loaded together. If
         ' one of them is Nothing while _dsActivite is set, the call throws and the Catch skips
         ' the rest.
         If Not _dsActivite Is Nothing Then
            _dsActivite.Clear()
            _dsActiviteFamilleRessource.Clear()
            _dsActiviteRessource.Clear()
            _dsActiviteRessourceCadence.Clear()
            _dsActiviteRessourceReglage.Clear()
            _dsCalendrier.Clear()
            _dsConfigElementTechnique.Clear()
            _dsConfigEntite.Clear()
            _dsConfigMarqueur.Clear()
            _dsElementTechnique.Clear()
            _dsEntite.Clear()
            _dsGroupeRessource.Clear()
            _dsLien.Clear()
            _dsListeParametrable.Clear()
            _dsModeAffichage.Clear()
            _dsModeAffichageRessource.Clear()
            _dsRessource.Clear()
            _dsSysRegistre.Clear()
            _dsSysUser.Clear()
            _dsTache.Clear()
            _dsTacheMarqueur.Clear()
            _dsUniteOeuvre.Clear()
            _dsDonneesReference.Clear()
            _dsConfigInfoProcess.Clear()
            _dsMethodesCalcul.Clear()
            _dsPlugin.Clear()
            _dsRessourceSecondaire.Clear()

         End If

         ' Disposal runs after every dataset has been cleared, guarded by the same tests as the
         ' clearing step.
         If Not _dsCopieTache Is Nothing Then
            _dsCopieLien.Dispose()
            _dsCopieTache.Dispose()
         End If

         If Not _dsActivite Is Nothing Then
            _dsActivite.Dispose()
            _dsActiviteFamilleRessource.Dispose()
            _dsActiviteRessource.Dispose()
            _dsActiviteRessourceCadence.Dispose()
            _dsActiviteRessourceReglage.Dispose()
            _dsCalendrier.Dispose()
            _dsConfigElementTechnique.Dispose()
            _dsConfigEntite.Dispose()
            _dsConfigMarqueur.Dispose()
            _dsElementTechnique.Dispose()
            _dsEntite.Dispose()
            _dsGroupeRessource.Dispose()
            _dsLien.Dispose()
            _dsListeParametrable.Dispose()
            _dsModeAffichage.Dispose()
            _dsModeAffichageRessource.Dispose()
            _dsRessource.Dispose()
            _dsSysRegistre.Dispose()
            _dsSysUser.Dispose()
            _dsTache.Dispose()
            _dsTacheMarqueur.Dispose()
            _dsUniteOeuvre.Dispose()
            _dsDonneesReference.Dispose()
            _dsConfigInfoProcess.Dispose()
            _dsMethodesCalcul.Dispose()
            _dsPlugin.Dispose()
            _dsRessourceSecondaire.Dispose()
         End If
         _dsCopieLien = Nothing
         _dsCopieTache = Nothing
         _dsActivite = Nothing
         _dsActiviteFamilleRessource = Nothing
         _dsActiviteRessource = Nothing
         _dsActiviteRessourceCadence = Nothing
         _dsActiviteRessourceReglage = Nothing
         _dsCalendrier = Nothing
         _dsConfigElementTechnique = Nothing
         _dsConfigEntite = Nothing
         _dsConfigMarqueur = Nothing
         _dsElementTechnique = Nothing
         _dsEntite = Nothing
         _dsGroupeRessource = Nothing
         _dsLien = Nothing
         _dsListeParametrable = Nothing
         _dsModeAffichage = Nothing
         _dsModeAffichageRessource = Nothing
         _dsRessource = Nothing
         _dsSysRegistre = Nothing
         _dsSysUser = Nothing
         _dsTache = Nothing
         _dsTacheMarqueur = Nothing
         _dsUniteOeuvre = Nothing
         _dsDonneesReference = Nothing
         _dsConfigInfoProcess = Nothing
         _dsMethodesCalcul = Nothing
         _dsPlugin = Nothing
         _dsRessourceSecondaire = Nothing

         ' The calendar loader and the save exporter are released last, after the datasets they
         ' may read.
         If Not _oChargeCalendrier Is Nothing Then _oChargeCalendrier.Dispose()
         _oChargeCalendrier = Nothing

         If Not _oSauvExport Is Nothing Then _oSauvExport.Dispose()
         _oSauvExport = Nothing

      Catch ex As Exception
         ' Logging happens only if a bag existed at entry; otherwise the exception is dropped
         ' silently.
         If Not oBagJournal Is Nothing Then oBagJournal.AjouterJournal(ex.StackTrace, 0)
      End Try
   End Sub

   ''' <summary>
   ''' The copy is built through the constructor overload taking a planning. The EnErreur test has
   ''' an empty body, so a copy in error is still returned, and callers must check EnErreur
   ''' themselves.
   ''' </summary>
   Public Function Clone() As claAppPlanning
      Dim objClaAppPlanning As New claAppPlanning(Me)
      If objClaAppPlanning.EnErreur Then
      End If
      Return objClaAppPlanning
   End Function

   Public Property Plugins() As claPlugin
      Get
         Return _oPlugins
      End Get
      Set(ByVal value As claPlugin)
         _oPlugins = value
      End Set
   End Property

   ''' <summary>
   ''' Installation du compilateur
   ''' </summary>
   ''' <value>Compilateur des méthodes de calcul, définis dans la collection des ressources (Propriétaire de la collection)</value>
   ''' <remarks>Le planning ne comporte pas de compilateur par défaut, il possède un compilateur vide si non installé.</remarks>
   Public Property Compilateur() As claCompilateur
      Get
         Return _oCompilateur
      End Get
      Set(ByVal value As claCompilateur)
         _oCompilateur = value
         ' The new value is stored before it is checked, so after the exception the field already
         ' holds the rejected compiler. Assigning Nothing passes the check and removes the
         ' compiler.
         If Not _oCompilateur Is Nothing AndAlso _oCompilateur.Compile Is Nothing Then
            Throw New Exception("Internal error while compiling programmable functions")
         End If
      End Set
   End Property

   Public ReadOnly Property MethodesCalculPlanning() As claAppGestionMethodesCalculCollection
      Get
         Return _MethodesCalculPlanning
      End Get
   End Property

   Public Property Collection_Plugins() As claAppGestionPluginCollection
      Get
         Return _colPlugins
      End Get
      Set(ByVal value As claAppGestionPluginCollection)
         _colPlugins = value
      End Set
   End Property

   ''' <summary>
   ''' Reflects _blnEnErreur, the flag that Clone's caller reads on a new copy.
   ''' </summary>
   Public ReadOnly Property EnErreur() As Boolean
      Get
         Return _blnEnErreur
      End Get
   End Property

   ''' <summary>
   ''' Reflects _blnLancementSansImport, which is False when the object is built.
   ''' </summary>
   Public ReadOnly Property OuvrirSansImport() As Boolean
      Get
         Return (_blnLancementSansImport)
      End Get
   End Property

#End Region

   Protected ReadOnly Property Version_Planning() As claVersion
      Get
         Return _VersionPlanning
      End Get
   End Property

   Protected ReadOnly Property Bag() As claBag
      Get
         Return _oBag
      End Get
   End Property

#Region "Attributs"

   Public ReadOnly Property CodeRetourSauvegarde() As Integer
      Get
         Return _intCodeRetourSauvegarde
      End Get
   End Property

   Public Property Statut() As eStatutPlanning
      Get
         Return _Statut
      End Get
      Set(ByVal value As eStatutPlanning)
         _Statut = value
      End Set
   End Property

   Public ReadOnly Property Lock() As ObvaLio.DataLayer.claDataLockSession
      Get
         Return _oClaLock
      End Get
   End Property

   Public ReadOnly Property ForcerFermeture() As Boolean
      Get
         Return _blnPlanningForcerFermeture
      End Get
   End Property

   Public Property ModeSaisie() As eModeSaisie
      Get
         Return _ModeSaisie
      End Get
      Set(ByVal Value As eModeSaisie)
         _ModeSaisie = Value
      End Set
   End Property

   Public Property FileInfo() As claFileInfo
      Get
         Return _oFileInfo
      End Get
      Set(ByVal Value As claFileInfo)
         _oFileInfo = Value
      End Set
   End Property

   Public ReadOnly Property FichierExport() As claFichierDP
      Get
         Return _FichierExport
      End Get
   End Property

   ''' <summary>
   ''' The test short-circuits: a planning that is not open reports False without consulting
   ''' Utilisateur_Courant.
   ''' </summary>
   Public ReadOnly Property Acces_Restreint() As Boolean
      Get
         Return Est_Ouvert AndAlso Utilisateur_Courant.Test_Acces_Restreint()
      End Get
   End Property

   ''' <summary>
   ''' Unlike the other flags, this one is stored in the SysRegistre helper rather than in a field
   ''' of this class.
   ''' </summary>
   Public Property Planning_Demonstration() As Boolean
      Get
         Return SysRegistre.Planning_Demonstration
      End Get
      Set(ByVal Value As Boolean)
         SysRegistre.Planning_Demonstration = True
      End Set
   End Property

   Public Property Est_Modele() As Boolean
      Get
         Return _blnEstModele
      End Get
      Set(ByVal value As Boolean)
         _blnEstModele = value
      End Set
   End Property

   ''' <summary>
   ''' Holds the code left by the last open attempt; 0 is the default value of the field.
   ''' </summary>
   Public ReadOnly Property CodeRetourOuverture() As Integer
      Get
         Return _intCodeRetourOuverture
      End Get
   End Property

   ''' <summary>
   ''' Reflects _blnOuvert, which is False when the object is built; Acces_Restreint depends on it.
   ''' </summary>
   Public ReadOnly Property Est_Ouvert() As Boolean
      Get
         Return _blnOuvert
      End Get
   End Property

#End Region

#Region "Propriétés DataSets"

   ''' <summary>
   ''' The calendar dataset can only be read from outside. The dataset properties below can be
   ''' replaced, and Dispose clears and disposes whichever instance each field holds at that time.
   ''' </summary>
   Public ReadOnly Property dsCalendrier() As dsCalendrier
      Get
         Return _dsCalendrier
      End Get
   End Property

   Public Property dsConfigElementTechnique() As dsConfigElementTechnique0
      Get
         Return _dsConfigElementTechnique
      End Get
      Set(ByVal Value As dsConfigElementTechnique0)
         _dsConfigElementTechnique = Value
      End Set
   End Property

   Public Property dsConfigEntite() As dsConfigEntite0
      Get
         Return _dsConfigEntite
      End Get
      Set(ByVal Value As dsConfigEntite0)
         _dsConfigEntite = Value
      End Set
   End Property

   Public Property dsConfigMarqueur() As dsConfigMarqueur0
      Get
         Return _dsConfigMarqueur
      End Get
      Set(ByVal Value As dsConfigMarqueur0)
         _dsConfigMarqueur = Value
      End Set
   End Property

   Public Property dsElementTechnique() As dsElementTechnique0
      Get
         Return _dsElementTechnique
      End Get
      Set(ByVal value As dsElementTechnique0)
         _dsElementTechnique = value
      End Set
   End Property

   Public Property dsEntite() As dsEntite0
      Get
         Return _dsEntite
      End Get
      Set(ByVal value As dsEntite0)
         _dsEntite = value
      End Set
   End Property

   Public Property dsGroupeRessource() As dsGroupeRessource0
      Get
         Return _dsGroupeRessource
      End Get
      Set(ByVal value As dsGroupeRessource0)
         _dsGroupeRessource = value
      End Set
   End Property

   ''' <summary>
   ''' The links dataset, distinct from the copy held in _dsCopieLien, which only this class
   ''' reaches.
   ''' </summary>
   Public Property dsLien() As dsLien0
      Get
         Return _dsLien
      End Get
      Set(ByVal value As dsLien0)
         _dsLien = value
      End Set
   End Property

   Public Property dsModeAffichage() As dsModeAffichage0
      Get
         Return _dsModeAffichage
      End Get
      Set(ByVal value As dsModeAffichage0)
         _dsModeAffichage = value
      End Set
   End Property

   Public Property dsModeAffichageRessource() As dsModeAffichageRessource0
      Get
         Return _dsModeAffichageRessource
      End Get
      Set(ByVal value As dsModeAffichageRessource0)
         _dsModeAffichageRessource = value
      End Set
   End Property

   Public Property dsRessource() As dsRessource0
      Get
         Return _dsRessource
      End Get
      Set(ByVal value As dsRessource0)
         _dsRessource = value
      End Set
   End Property

#End Region

End Class

End Namespace
