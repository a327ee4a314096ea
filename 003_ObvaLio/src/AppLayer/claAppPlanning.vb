' Builds and tears down the in-memory object model of a planning. It reads the current rows of
' typed DataSets for configuration, resource groups, resources, entities, tasks, links and
' secondary resources, and hands each row's key to the matching Factory together with Me. The
' loops never add to the Hashtables themselves, so filling the read-only Collection properties is
' left to each Factory. Chargement_Collections drives loading in a fixed order and reports
' progress between stages. Dechargement_Collections calls DechargerInt on every stored object and
' then clears each table. Once all tasks exist, task loading runs a second pass that propagates
' date constraints through the task network.
Imports ObvaLio.DataLayer
Imports Ionic.Zlib
Imports CalreVo.Tools

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot


#Region "Déclarations des collections"

    ''' <summary>
    ''' Holds task objects. Initialisation_Collections replaces this table on every call, sizing it
    ''' from the TACHE row count.
    ''' </summary>
    Private _tabTaches As Hashtable

    ''' <summary>
    ''' Returns the live Hashtable reference, so callers and the Decharger methods all work on the
    ''' same instance. ReadOnly only stops the reference itself from being replaced from outside.
    ''' </summary>
    Public ReadOnly Property Collection_Taches() As Hashtable
        Get
            Return _tabTaches
        End Get
    End Property

    ''' <summary>
    ''' Unlike _tabTaches, the link table is recreated by Initialisation_Collections only when it is
    ''' missing or empty.
    ''' </summary>
    Private _tabLiens As Hashtable

    Public ReadOnly Property Collection_Liens() As Hashtable
        Get
            Return _tabLiens
        End Get
    End Property

    ''' <summary>
    ''' Each value is itself a Hashtable of claAppGestionTacheInformationProcess objects, which is
    ''' why Decharger_Collection_IP walks two levels.
    ''' </summary>
    Private _tabIp As Hashtable

    Public ReadOnly Property Collection_IP() As Hashtable
        Get
            Return _tabIp
        End Get
    End Property

    ''' <summary>
    ''' The secondary-resource tables below are filled by Charger_Collections_Ressources_Secondaires
    ''' and emptied by Decharger_Collections_Ressources_Secondaires.
    ''' </summary>
    Private _tabRessources_Secondaires As Hashtable

    Public ReadOnly Property Collection_Ressources_Secondaires() As Hashtable
        Get
            Return _tabRessources_Secondaires
        End Get
    End Property

    Private _tabFamilles_Ressources_Secondaires As Hashtable

    Public ReadOnly Property Collection_Familles_Ressources_Secondaires() As Hashtable
        Get
            Return _tabFamilles_Ressources_Secondaires
        End Get
    End Property

    Private _tabBesoins_Ressources_Secondaires As Hashtable

    Public ReadOnly Property Collection_Besoins_Ressources_Secondaires() As Hashtable
        Get
            Return _tabBesoins_Ressources_Secondaires
        End Get
    End Property

    Private _tabBesoins As Hashtable

    Public ReadOnly Property Collection_Besoins() As Hashtable
        Get
            Return _tabBesoins
        End Get
    End Property

    Private _tabRessources_Besoins As Hashtable

    Public ReadOnly Property Collection_Ressources_Besoins() As Hashtable
        Get
            Return _tabRessources_Besoins
        End Get
    End Property

    Private _tabTaches_Besoins As Hashtable

    Public ReadOnly Property Collection_Taches_Besoins() As Hashtable
        Get
            Return _tabTaches_Besoins
        End Get
    End Property

    Private _tabEntites As Hashtable

    ''' <summary>
    ''' Returns _tabSections, not the _tabEntites field declared just above it. Each of these three
    ''' properties returns the field its name matches, whatever field sits next to it.
    ''' </summary>
    Public ReadOnly Property Collection_Sections() As Hashtable
        Get
            Return _tabSections
        End Get
    End Property

    Private _tabSections As Hashtable

    Public ReadOnly Property Collection_Ressources() As Hashtable
        Get
            Return _tabRessources
        End Get
    End Property

    Private _tabRessources As Hashtable

    Public ReadOnly Property Collection_Entites() As Hashtable
        Get
            Return _tabEntites
        End Get
    End Property

    Private _tabConfigEntite As Hashtable

    Public ReadOnly Property Collection_Config_Entites() As Hashtable
        Get
            Return _tabConfigEntite
        End Get
    End Property

    Private _tabConfigIP As Hashtable

    Public ReadOnly Property Collection_Config_IP() As Hashtable
        Get
            Return _tabConfigIP
        End Get
    End Property

    Private _tabGammes As Hashtable

    Public ReadOnly Property Liste_Gammes_Taches() As Hashtable
        Get
            Return _tabGammes
        End Get
    End Property

    Private _tabTacheGamme As Hashtable

    Public ReadOnly Property Gamme_Tache() As Hashtable
        Get
            Return _tabTacheGamme
        End Get
    End Property

    Private _lngIdentifiantGammeCourant As Long
    Private Chaine As List(Of ChaineTache)
    Private _IndusDateMaxNodeImpacte As Date
    Private _blnPasseDeux As Boolean
    Private Const _NBMAXELEMENT As Integer = 20
    Private _oAlertes As claAppGestionTacheAlertesCollection
    Private _blnAControler As Boolean
    Private _lstTachesDeverrouillees As List(Of Long)
    Private _colTachesCycle As List(Of Long)
    Private _colTacheCalculAlertePosition As List(Of Long)
    Private _lstTachesDeplanifiees As List(Of Long)
    Private _lstTachesDeplanifieesFull As List(Of Long)
    Private _blnTachedeverrouillee As Boolean
    Private _blnTacheDeplanifier As Boolean
    Private _dsCalendrier As dsCalendrier
    Private _dsConfigElementTechnique As dsConfigElementTechnique
    Private _dsConfigEntite As dsConfigEntite
    Private _dsConfigMarqueur As dsConfigMarqueur
    Private _dsElementTechnique As dsElementTechnique
    Private _dsEntite As dsEntite
    Private _dsGroupeRessource As dsGroupeRessource
    Private _dsLien As dsLien
    Private _dsModeAffichage As dsModeAffichage
    Private _dsModeAffichageRessource As dsModeAffichageRessource
    Private _dsRessource As dsRessource
    Private _oDataBasePlanning As claDataBasePlanning
    Private _oDataConfig As claDataConfig
    Private _oDataRessource As claDataRessource
    Private _oDataTache As claDataTache
    Private _oDataEntite As claDataEntite
    Private _oDataElementTechnique As claDataElementTechnique
    Private _oDataCalendrier As claDataCalendrier
    Private _oDataRessourcesSecondaires As claDataRessourcesSecondaires
    Private _oDataSysRegistre As claDataSysRegistre
    Private _oSysRegistre As claSysRegistre
    Private _oChronoDP As claAppChronoDP
    Private _oChronoInterface As claAppChronoInterface
    Private _oUserCollection As claUserCollection
    Private _oDataUSer As claDataSysUSer
    Private _oTacheCourante As dsTache.TACHERow
    Public g_NbJoursMiniEntreDatesLimitesOrdo As Integer
    Private _blnModeService As Boolean
    Private _FichierExport As claFichierDP
    Private _oClaLock As claDataLockSession
    Private _VersionPlanning As claVersion
    Private _Statut As eStatutPlanning
    Private _blnEnregistrerSous As Boolean
    Private _blnAccesRestreint As Boolean
    Private _oClaGestionHistorique As claAppGestionHistorique
    Private _intCodeRetourOuverture As Integer
    Private _intCodeRetourSauvegarde As Integer
    Private _oSauvExport As claAppPlanningSauvegarde
    Private _oChargeCalendrier As claAppChargementCalendrier
    Public _oTabAlerteTaches As Dictionary(Of Integer, claAppGestionTacheAlertesCollection)
    Private _MethodesCalculPlanning As claAppGestionMethodesCalculCollection
    Private _oCompilateur As claCompilateur
    Private _colPlugins As claAppGestionPluginCollection
    Private _oPlugins As claPlugin
    Private _dteDerniereSauvegarde As Date
    Private w_taskExport As Task
    Private _planningExport As claAppPlanning

    ''' <summary>
    ''' Gives the task, link, IP, secondary-resource, reference-data and configuration maps fresh
    ''' empty Hashtables with default capacity. Any previous instances are discarded without
    ''' DechargerInt being called on the objects they hold, unlike in the Decharger methods.
    ''' </summary>
    Private Sub Initialise_TableauxCollections()
        ' Gestion taches et liens
        _tabTaches = New Hashtable
        _tabLiens = New Hashtable
        _tabIp = New Hashtable

        'Gestion des ressources secondaires
        _tabRessources_Secondaires = New Hashtable
        _tabFamilles_Ressources_Secondaires = New Hashtable
        _tabBesoins_Ressources_Secondaires = New Hashtable
        _tabBesoins = New Hashtable
        _tabRessources_Besoins = New Hashtable
        _tabTaches_Besoins = New Hashtable

        'Gestion donnees reference
        _tabEntites = New Hashtable
        _tabSections = New Hashtable
        _tabRessources = New Hashtable

        'Gestion des configurations
        _tabConfigEntite = New Hashtable
        _tabConfigIP = New Hashtable

    End Sub

    ''' <summary>
    ''' Chargement de l'ensemble des collections 
    ''' </summary>
    Public Sub Chargement_Collections(ByVal p_blnInitialisation As Boolean)

        Dim strTexteProgression As String

        ' When p_blnInitialisation is False, the existing Hashtables are reused as they stand,
        ' including any entries already in them.
        If p_blnInitialisation Then
            Initialisation_Collections()
        End If

        ' Each stage label is fetched through _oLocal by resource key, with the French text also
        ' passed. It is then shown on the first progress bar with a value of 15. Four stages
        ' report progress this way.
        strTexteProgression = _oLocal.GetText(CInt(My.Resources.ID_RES), "_#1897", "Chargement des données en mémoire", New String() {})
        _oBag.Progression.ModifierProgression1(15, strTexteProgression)

        'chargement des configurations
        Charger_Collections_Configurations()

        'Gestion des donnees de references
        ' Entités/Sections/Ressources
        Charger_Collection_Sections()
        Charger_Collection_Ressources()
        Charger_Collection_Entites()


        ' Reference data is loaded before tasks, and tasks before links. Charger_Collection_Liens
        ' passes source and destination task IDs to claAppGestionLien.Factory, so the task objects
        ' are built by the time links are created.
        strTexteProgression = _oLocal.GetText(CInt(My.Resources.ID_RES), "_#3924", "Chargement des tâches en mémoire", New String() {})
        _oBag.Progression.ModifierProgression1(15, strTexteProgression)
        ' Taches
        Charger_Collection_Tache()

        strTexteProgression = _oLocal.GetText(CInt(My.Resources.ID_RES), "_#3925", "Chargement des liens en mémoire", New String() {})
        _oBag.Progression.ModifierProgression1(15, strTexteProgression)
        ' Liens
        Charger_Collection_Liens()

        ' Ressource secondaire (GESTION_RESSOURCES_SECONDAIRES)
        strTexteProgression = _oLocal.GetText(CInt(My.Resources.ID_RES), "_#1898", "Chargement des ressources secondaires en mémoire", New String() {})
        _oBag.Progression.ModifierProgression1(15, strTexteProgression)
        ' Secondary resources are loaded last, after the final progress update.
        Charger_Collections_Ressources_Secondaires()
    End Sub

    ''' <summary>
    ''' Unloads in the order tasks, IP, links, secondary resources, sections, resources, entities,
    ''' configurations. Each step calls DechargerInt on every stored object before clearing its
    ''' table, so the Hashtable instances survive empty and the Charger methods can fill them again.
    ''' </summary>
    Public Sub Dechargement_Collections()
        Decharger_Collection_Tache()
        Decharger_Collection_IP()
        Decharger_Collection_Liens()
        Decharger_Collections_Ressources_Secondaires()
        Decharger_Collection_Sections()
        Decharger_Collection_Ressources()
        Decharger_Collection_Entites()
        Decharger_Collections_Configurations()
    End Sub

#Region "Configurations"

    ''' <summary>
    ''' Both loops select every current row, sorted ascending by the key column. The empty filter
    ''' matches all rows, and CurrentRows leaves out deleted ones. Factory therefore sees entities
    ''' in NUM_ENTITE order and process information in NUM_INFO_PROCESS order.
    ''' </summary>
    Public Sub Charger_Collections_Configurations()

        'Gestion de config saisie par entité
        Dim oConfigEntite As claAppGestionConfigEntite = Nothing
        Dim dtrRowETs() As DataRow
        Dim i As Integer
        Dim dtr_ligne_lue_CONFIG_ENTITE As dsConfigEntite.CONFIG_ENTITERow

        dtrRowETs = _dsConfigEntite.CONFIG_ENTITE.Select("", _dsConfigEntite.CONFIG_ENTITE.NUM_ENTITEColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowETs.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_CONFIG_ENTITE = CType(dtrRowETs(i), dsConfigEntite.CONFIG_ENTITERow)
            ' oConfigEntite is passed for Factory to fill and is overwritten on each pass. This
            ' method keeps no reference of its own to the built object.
            If claAppGestionConfigEntite.Factory(Me, dtr_ligne_lue_CONFIG_ENTITE.NUM_ENTITE, oConfigEntite, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next

        'Gestion de config saisie par infprmation process
        Dim oConfigIP As claAppGestionConfigInformationProcess = Nothing
        Dim dtrRowIP() As DataRow
        Dim dtr_ligne_lue_CONFIG_INFO_PROCESS As dsConfigInfoProcess.CONFIG_INFO_PROCESSRow

        dtrRowIP = _dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select("", _dsConfigInfoProcess.CONFIG_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowIP.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_CONFIG_INFO_PROCESS = CType(dtrRowIP(i), dsConfigInfoProcess.CONFIG_INFO_PROCESSRow)
            If claAppGestionConfigInformationProcess.Factory(Me, dtr_ligne_lue_CONFIG_INFO_PROCESS.NUM_INFO_PROCESS, oConfigIP, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next

    End Sub


    ''' <summary>
    ''' DechargerInt runs on every configuration first, and Clear happens outside the loop. Changing
    ''' a Hashtable while For Each enumerates its Values throws, so the clear must stay after the
    ''' loop.
    ''' </summary>
    Public Sub Decharger_Collections_Configurations()
        ' Every value must be a claAppGestionConfigEntite, or the typed For Each throws
        ' InvalidCastException.
        For Each oConfigEntite As claAppGestionConfigEntite In Collection_Config_Entites.Values
            oConfigEntite.DechargerInt()
        Next
        Collection_Config_Entites.Clear()

        For Each oConfigIP As claAppGestionConfigInformationProcess In Collection_Config_IP.Values
            oConfigIP.DechargerInt()
        Next
        Collection_Config_IP.Clear()
    End Sub

#End Region

#Region "Ressources Secondaires"

    ''' <summary>
    ''' Unloads families, then secondary resources, then need/secondary-resource pairs,
    ''' resource/need pairs and finally needs. This is not the reverse of the loading order.
    ''' </summary>
    Public Sub Decharger_Collections_Ressources_Secondaires()
        For Each oFamille As claAppGestionFamilleRessourceSecondaire In Collection_Familles_Ressources_Secondaires.Values
            oFamille.DechargerInt()
        Next
        Collection_Familles_Ressources_Secondaires.Clear()

        For Each oRS As claAppGestionRessourceSecondaire In Collection_Ressources_Secondaires.Values
            oRS.DechargerInt()
        Next
        Collection_Ressources_Secondaires.Clear()

        For Each oRS As claAppGestionBesoinRessourceSecondaire In Collection_Besoins_Ressources_Secondaires.Values
            oRS.DechargerInt()
        Next
        Collection_Besoins_Ressources_Secondaires.Clear()

        For Each oBesoin As claAppGestionRessourceBesoin In Collection_Ressources_Besoins.Values
            oBesoin.DechargerInt()
        Next
        Collection_Ressources_Besoins.Clear()

        For Each oBesoin As claAppGestionBesoin In Collection_Besoins.Values
            oBesoin.DechargerInt()
        Next
        Collection_Besoins.Clear()

    End Sub

    ''' <summary>
    ''' Loads families first, then secondary resources, then needs, then need/secondary-resource
    ''' pairs, then resource/need pairs. Each table is sorted by its key, so Factory calls arrive in
    ''' ascending key order within a table.
    ''' </summary>
    Public Sub Charger_Collections_Ressources_Secondaires()

        'Gestion des familles de ressources secondaires
        Dim oFamille As claAppGestionFamilleRessourceSecondaire = Nothing
        Dim dtrRowFamilles() As DataRow
        Dim i As Integer
        Dim dtr_ligne_lue_FamilleRS As dsRessourceSecondaire.Famille_Ressource_SecondaireRow

        dtrRowFamilles = _dsRessourceSecondaire.Famille_Ressource_Secondaire.Select("", _dsRessourceSecondaire.Famille_Ressource_Secondaire.ID_FAMILLEColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowFamilles.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_FamilleRS = CType(dtrRowFamilles(i), dsRessourceSecondaire.Famille_Ressource_SecondaireRow)
            If claAppGestionFamilleRessourceSecondaire.Factory(Me, dtr_ligne_lue_FamilleRS.ID_FAMILLE, oFamille, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next

        'Gestion des ressources secondaires
        Dim oRessourceSecondaire As claAppGestionRessourceSecondaire = Nothing
        Dim dtrRowRessourceSecondaire() As DataRow
        Dim dtr_ligne_lue_RS As dsRessourceSecondaire.Ressource_SecondaireRow

        dtrRowRessourceSecondaire = _dsRessourceSecondaire.Ressource_Secondaire.Select("", _dsRessourceSecondaire.Ressource_Secondaire.ID_RSColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowRessourceSecondaire.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_RS = CType(dtrRowRessourceSecondaire(i), dsRessourceSecondaire.Ressource_SecondaireRow)
            ' oRessourceSecondaire is reused across iterations. Only what Factory registers
            ' outlives the loop.
            If claAppGestionRessourceSecondaire.Factory(Me, dtr_ligne_lue_RS.ID_RS, oRessourceSecondaire, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next

        'Gestion des Besoins
        Dim oBesoin As claAppGestionBesoin = Nothing
        Dim dtrRowBesoin() As DataRow
        Dim dtr_ligne_lue_Besoin As dsRessourceSecondaire.BESOINRow

        dtrRowBesoin = _dsRessourceSecondaire.BESOIN.Select("", _dsRessourceSecondaire.BESOIN.ID_BESOINColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowBesoin.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_Besoin = CType(dtrRowBesoin(i), dsRessourceSecondaire.BESOINRow)
            If claAppGestionBesoin.Factory(Me, dtr_ligne_lue_Besoin.ID_BESOIN, oBesoin, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next

        'Gestion des besoins de ressources secondaires
        Dim oBesoinRS As claAppGestionBesoinRessourceSecondaire = Nothing
        Dim dtrRowBesoinRS() As DataRow
        Dim dtr_ligne_lue_BesoinRS As dsRessourceSecondaire.Besoin_Ressource_SecondaireRow

        ' Composite sort by ID_BESOIN then ID_RS, giving an order such as (1,7), (1,9), (2,3).
        ' Factory receives both parts of the pair.
        dtrRowBesoinRS = _dsRessourceSecondaire.Besoin_Ressource_Secondaire.Select("",
                       _dsRessourceSecondaire.Besoin_Ressource_Secondaire.ID_BESOINColumn.ColumnName & "," &
                       _dsRessourceSecondaire.Besoin_Ressource_Secondaire.ID_RSColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowBesoinRS.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_BesoinRS = CType(dtrRowBesoinRS(i), dsRessourceSecondaire.Besoin_Ressource_SecondaireRow)
            If claAppGestionBesoinRessourceSecondaire.Factory(Me, dtr_ligne_lue_BesoinRS.ID_BESOIN, dtr_ligne_lue_BesoinRS.ID_RS, oBesoinRS, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next


        'Gestion des ressources de besoin
        Dim oRessourceBesoin As claAppGestionRessourceBesoin = Nothing
        Dim dtrRowRessourceBesoin() As DataRow
        Dim dtr_ligne_lue_RESSOURCE_BESOIN As dsRessourceSecondaire.Ressource_BesoinRow

        ' Sorted by COD_RESSOURCE then ID_BESOIN. Factory takes the resource code first and the
        ' need ID second, the same order as the sort.
        dtrRowRessourceBesoin = _dsRessourceSecondaire.Ressource_Besoin.Select("", _dsRessourceSecondaire.Ressource_Besoin.COD_RESSOURCEColumn.ColumnName & "," &
                                _dsRessourceSecondaire.Ressource_Besoin.ID_BESOINColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowRessourceBesoin.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_RESSOURCE_BESOIN = CType(dtrRowRessourceBesoin(i), dsRessourceSecondaire.Ressource_BesoinRow)
            If claAppGestionRessourceBesoin.Factory(Me, dtr_ligne_lue_RESSOURCE_BESOIN.COD_RESSOURCE, dtr_ligne_lue_RESSOURCE_BESOIN.ID_BESOIN, oRessourceBesoin, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next

    End Sub
#End Region

#Region "Sections"

    ''' <summary>
    ''' Builds one claAppGestionGroupeRessource per GROUPE_RESSOURCE row, ordered by
    ''' COD_GROUPE_RESSOURCE. Decharger_Collection_Sections expects Collection_Sections to hold
    ''' exactly this type.
    ''' </summary>
    Public Sub Charger_Collection_Sections()
        Dim oSection As claAppGestionGroupeRessource = Nothing
        Dim dtrRowSections() As DataRow
        Dim i As Integer
        Dim dtr_ligne_lue_Section As dsRessource.GROUPE_RESSOURCERow

        dtrRowSections = _dsRessource.GROUPE_RESSOURCE.Select("", _dsRessource.GROUPE_RESSOURCE.COD_GROUPE_RESSOURCEColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowSections.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_Section = CType(dtrRowSections(i), dsRessource.GROUPE_RESSOURCERow)
            If claAppGestionGroupeRessource.Factory(Me, dtr_ligne_lue_Section.COD_GROUPE_RESSOURCE, oSection, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next
    End Sub

    Public Sub Decharger_Collection_Sections()
        ' The typed loop throws InvalidCastException if any value in Collection_Sections is not a
        ' claAppGestionGroupeRessource.
        For Each oEntite As claAppGestionGroupeRessource In Collection_Sections.Values
            oEntite.DechargerInt()
        Next
        Collection_Sections.Clear()
    End Sub

#End Region

#Region "Ressources"

    ''' <summary>
    ''' Uses the same pattern as sections, for RESSOURCE rows sorted by COD_RESSOURCE.
    ''' </summary>
    Public Sub Charger_Collection_Ressources()
        Dim oRessource As claAppGestionRessource = Nothing
        Dim dtrRowRessources() As DataRow
        Dim i As Integer
        Dim dtr_ligne_lue_Ressource As dsRessource.RESSOURCERow

        dtrRowRessources = _dsRessource.RESSOURCE.Select("", _dsRessource.RESSOURCE.COD_RESSOURCEColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowRessources.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_Ressource = CType(dtrRowRessources(i), dsRessource.RESSOURCERow)
            If claAppGestionRessource.Factory(Me, dtr_ligne_lue_Ressource.COD_RESSOURCE, oRessource, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next
    End Sub

    Public Sub Decharger_Collection_Ressources()
        For Each oEntite As claAppGestionRessource In Collection_Ressources.Values
            oEntite.DechargerInt()
        Next
        Collection_Ressources.Clear()
    End Sub

#End Region

#Region "Entites"

    Public Sub Charger_Collection_Entites()
        Dim oEntite As claAppGestionEntite = Nothing
        Dim dtrRowEntites() As DataRow
        Dim i As Integer
        Dim dtr_ligne_lue_Entite As dsEntite.ENTITERow

        ' Entities are sorted by NUM_ENTITE, then COD_ENTITE. Factory receives both columns of the
        ' pair, not just one of them.
        dtrRowEntites = _dsEntite.ENTITE.Select("", _dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName & "," &
                        _dsEntite.ENTITE.COD_ENTITEColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowEntites.Length - 1

            'création de l'objet vers la collection
            dtr_ligne_lue_Entite = CType(dtrRowEntites(i), dsEntite.ENTITERow)
            If claAppGestionEntite.Factory(Me, dtr_ligne_lue_Entite.NUM_ENTITE, dtr_ligne_lue_Entite.COD_ENTITE, oEntite, False) Then
            Else
                Dim strMsgErreur As String
                strMsgErreur = String.Empty
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears Collection_Entites only after every entity has been unloaded. Clearing first would
    ''' leave nothing to call DechargerInt on.
    ''' </summary>
    Public Sub Decharger_Collection_Entites()
        For Each oEntite As claAppGestionEntite In Collection_Entites.Values
            oEntite.DechargerInt()
        Next
        Collection_Entites.Clear()
    End Sub

#End Region

#Region "Tâches"

    ''' <summary>
    ''' DechargerInt runs on each task before the table is cleared, so no task object is dropped
    ''' from the table without first being unloaded.
    ''' </summary>
    Public Sub Decharger_Collection_Tache()
        For Each oTache As claAppGestionTache In Collection_Taches.Values
            oTache.DechargerInt()
        Next
        Collection_Taches.Clear()
    End Sub

    Public Sub Initialisation_Collections()
        ' Sizes the task table for a reload. With 500 TACHE rows, the new _tabTaches starts with
        ' capacity 1500, leaving room for 1000 extra tasks before the table grows.
        _tabTaches = New Hashtable(_dsTache.TACHE.Rows.Count + 1000)

        ' A populated link table is kept as is, so a second call does not drop existing links.
        ' Only _tabTaches is always replaced.
        If (_tabLiens Is Nothing) OrElse (_tabLiens.Count = 0) Then
            ' A load factor of 0.1 is the lowest a Hashtable accepts, so the link table keeps far
            ' more buckets than entries, trading memory for fewer collisions. For example, 2000
            ' LIEN rows give a requested capacity of 3000 at that low load factor.
            _tabLiens = New Hashtable(_dsLien.LIEN.Rows.Count + 1000, 0.1F)
        End If

        If (_tabIp Is Nothing) OrElse (_tabIp.Count = 0) Then
            ' The IP table is sized from the TACHE row count, not from an IP table. Like the link
            ' table, it is kept when it already has entries.
            _tabIp = New Hashtable(_dsTache.TACHE.Rows.Count + 1000)
        End If
    End Sub

    ''' <summary>
    ''' Works in two passes. First every task object is created, validated and saved. The second
    ''' pass starts constraint propagation from tasks read out of Collection_Taches, so it can only
    ''' begin once the first pass has finished filling that table.
    ''' </summary>
    Public Sub Charger_Collection_Tache()

        Dim oTache As claAppGestionTache = Nothing
        Dim dtrRowTaches() As DataRow
        Dim i As Integer
        Dim drowLiaison As dsTache.TACHERow

        'note le tri est effecuté du plus ancien au plus récent !
        'sinon les tâches filles arrive en premier et ne sont 'que' chainés
        dtrRowTaches = _dsTache.TACHE.Select("", _dsTache.TACHE.ID_TACHEColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowTaches.Length - 1

            'création de l'objet vers la collection
            drowLiaison = CType(dtrRowTaches(i), dsTache.TACHERow)
            ' On success, alert markers are switched on before validation. EnregistrerFull(True,
            ' True) runs only for a task that passes Valider(-1), so a task that fails validation
            ' is not saved here.
            If claAppGestionTache.Factory(Me, drowLiaison.ID_TACHE, oTache, False) Then
                oTache.Marqueurs.SetAlerte_Marqueurs(True)
                If oTache.Valider(-1) Then
                    oTache.EnregistrerFull(True, True)
                End If

            Else
                Dim strMsgErreur As String

                strMsgErreur = String.Empty
            End If
        Next

        ' Enumerating a Hashtable does not follow the ID_TACHE sort used in the first pass. Tasks
        ' are visited in bucket order.
        For Each oTache In Collection_Taches.Values

            'propagation des contraintes (classé de A-> Z donc on commence par la contrainte classe A)
            If (oTache.LiensEntrants(False).Count = 0) Then
                ' A task with no incoming link is a start of the network, so earliest-start
                ' propagation begins there. In a chain A→B→C, only A starts it. All four context
                ' arguments are Nothing because this is the root of the propagation.
                oTache.PropagerContrainte_DateDebutAuPlusTot(Nothing, Nothing, Nothing, Nothing, False)
            End If
            ' Latest-finish propagation starts from tasks with no outgoing link, which is C in the
            ' A→B→C example. An isolated task with no links at all starts both propagations.
            If (oTache.LiensSortants(False).Count = 0) Then
                oTache.PropagerContrainte_DateFinAuPlusTard(Nothing, Nothing, Nothing, Nothing, False)
            End If
        Next

    End Sub

#End Region

#Region "Liens"

    Public Sub Decharger_Collection_Liens()
        For Each oLien As claAppGestionLien In Collection_Liens.Values
            oLien.DechargerInt()
        Next
        ' The table is cleared only after every link has run DechargerInt, so the link objects are
        ' unloaded before they leave the table.
        Collection_Liens.Clear()
    End Sub

    ''' <summary>
    ''' Links are sorted by ID_TACHE_SOURCE, so all links leaving one task are created together, for
    ''' example every link from task 4 before any link from task 9. Destination and link type play
    ''' no part in the order.
    ''' </summary>
    Public Sub Charger_Collection_Liens()
        Dim oLien As claAppGestionLien = Nothing
        Dim dtrRowLiens() As DataRow
        Dim i As Integer
        Dim drowLiaison As dsLien.LIENRow

        'note le tri ets effecuté du plus ancien au plus récent !
        'sinon les tâches filles (ID_TACHE_DESTINATION) arrive en premier et ne sont pas "liées"
        dtrRowLiens = _dsLien.LIEN.Select("", _dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName, DataViewRowState.CurrentRows)

        For i = 0 To dtrRowLiens.Length - 1

            'création de l'objet vers la collection
            drowLiaison = CType(dtrRowLiens(i), dsLien.LIENRow)

            ' This Factory takes source, destination and link type, with no trailing flag. On
            ' success the link is checked with Valider(-1) and saved with Enregistrer only if it
            ' passes, so a link that fails validation is not saved.
            If claAppGestionLien.Factory(Me, drowLiaison.ID_TACHE_SOURCE, drowLiaison.ID_TACHE_DESTINATION, drowLiaison.TYPE_LIEN, oLien) Then
                If oLien.Valider(-1) Then
                    oLien.Enregistrer()
                End If
            Else
                Dim strMsgErreur As String

                strMsgErreur = String.Empty
            End If
        Next
    End Sub
#End Region

#Region "Information process"
    ''' <summary>
    ''' Collection_IP is a two-level map: each outer value is an inner Hashtable whose values are
    ''' unloaded one by one.
    ''' </summary>
    Public Sub Decharger_Collection_IP()
        Dim tab As Hashtable
        For Each tab In Collection_IP.Values
            For Each oIP As claAppGestionTacheInformationProcess In tab.Values
                oIP.DechargerInt()
            Next
        Next
        ' Only the outer table is cleared. The inner Hashtables are dropped along with it rather
        ' than being emptied themselves.
        Collection_IP.Clear()

    End Sub
#End Region


#End Region

End Class

End Namespace
