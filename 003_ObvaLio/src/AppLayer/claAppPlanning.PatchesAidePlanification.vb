' Part of the planning class: one-time data patches and the entry points of the planning
' automaton. Each patch guarded by a registry flag returns True at once when its flag under
' Information_Base/Patch is set. Otherwise it applies its change and then sets the flag. An
' exception makes it return False with the flag still unset, so the patch runs again next time.
' The automaton raises Debut_AidePlanification and runs the non-overlap passes on one resource, on
' the resources of a task's gamme, or on everything. It then may run the limited planning aid,
' reports any cycles and raises Fin_AidePlanification.
#Region "Imports"

Imports System.Math
Imports System.Windows.Forms
Imports CalreVo.Kernel
Imports DirectPlanning.DAOLayer
Imports ClosedXML
Imports ClosedXML.Excel
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports DirectPlanning.dsRessource1

#End Region


Namespace ObvaLio.AppLayer

Partial Public Class claAppPlanning
    Inherits claAppRoot

#Region "Déclarations des constantes"
#End Region

#Region "Déclarations des variables"
    'Variable utiliser dans l'automate de planification lors de la sauvegarde d'historique

#End Region


#Region "Événements"

    ''' <summary>
    ''' Raised by IndusTache_AutomatePlanification both at its normal end and just before it throws
    ''' on a non-zero planning result.
    ''' </summary>
    Public Event Fin_AidePlanification As Fin_AidePlanificationEventHandler
    ''' <summary>
    ''' Raised at the start of IndusTache_AutomatePlanification, before any resource is planned.
    ''' </summary>
    Public Event Debut_AidePlanification As Debut_AidePlanificationEventHandler

#End Region


    ''' <summary>
    ''' Creates the holiday day type with code JT_FERIE if it cannot be loaded. The registry flag is
    ''' set in both cases, found or added.
    ''' </summary>
    Private Function f_Patch_Jours_Feries() As Boolean

        ' A set flag means the patch already ran, so nothing is loaded or written.
        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Jour_Type_Ferie) Then
            Return True
        Else
            Try
                Dim oAppJourType As New claAppGestionJour(_oBag, Me)
                ' Charger failing is taken to mean the day type is absent, so only then is it
                ' added.
                If Not oAppJourType.Charger("JT_FERIE") Then
                    If oAppJourType.Ajouter("JT_FERIE") Then
                        ' The label defaults to the French text and is replaced by the English one
                        ' when the language setting, upper-cased, equals EN (so "en" also
                        ' matches).
                        oAppJourType.LIB_JOUR_TYPE = "Férié"
                        oAppJourType.Enregistrement.ORDRE = 1
                        oAppJourType.EST_SUPPRIMABLE = 0
                        oAppJourType.Enregistrement.CATEGORIE_JOUR_TYPE = 1
                        oAppJourType.Enregistrement.COULEUR = -1
                        If _oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Langue).ToString.ToUpper = "EN" Then
                            oAppJourType.LIB_JOUR_TYPE = "Public holiday"
                        End If

                        ' The record is written only when Valider accepts it.
                        If oAppJourType.Valider Then
                            oAppJourType.Enregistrer()
                        End If
                    End If
                End If
                ' Released whether the day type was found, added or rejected.
                oAppJourType.Decharger()

                ' Set last, so an exception in any earlier step leaves the flag unset.
                _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Jour_Type_Ferie, True)
            Catch ex As Exception
                ' The flag is not set, so the next call retries the whole patch.
                Return False
            End Try

        End If

        Return True
    End Function

    ''' <summary>
    ''' Switches Active_Methodes_Calcul on once, then records the patch flag so later calls skip it.
    ''' </summary>
    Private Function f_Patch_Active_Methodes_Calucul()

        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Active_Methodes_Calcul) Then
            Return (True)
        Else
            Try
                ' Set before the flag, so a failure here leaves the patch pending.
                _oSysRegistre.Active_Methodes_Calcul = True

                _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Active_Methodes_Calcul, True)
            Catch ex As Exception
                Return False
            End Try

        End If

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds every task alert. It deletes all current TACHE_ALERTES rows, re-initialises each
    ''' loaded task's alerts and persists the result. It then recomputes all alerts and deletes rows
    ''' whose ID_ALERTE repeats the one just before.
    ''' </summary>
    Private Function f_Patch_Alertes_3_3_0() As Boolean

        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alertes_3_3_0) Then
            Return (True)
        Else
            ' Progress is only reported; it does not affect the data.
            _oBag.Progression.ModifierProgression1(80, "Application du patch Alertes 3.3.0")
            Try

                'Charger tous les calendriers
                Calendriers.Initialise()

                ' Select returns an array snapshot, so deleting rows while looping does not
                ' disturb the enumeration.
                For Each row As DataRow In Me.dsTache.TACHE_ALERTES.Select("", "", DataViewRowState.CurrentRows)
                    ' Rows already deleted are skipped, because calling Delete on them again would
                    ' throw.
                    If row IsNot Nothing AndAlso row.RowState <> DataRowState.Deleted Then
                        row.Delete()
                    End If
                Next

                ' Each task in Collection_Taches re-initialises its alerts after the table was
                ' emptied.
                For Each oGTache As claAppGestionTache In Collection_Taches.Values
                    oGTache.ReinitialiseAlertes()
                Next


                _oBag.Progression.ModifierProgression2(_NBMAXELEMENT, "Application du patch Alertes 3.3.0")

                ' When not working from a file the changes are saved through Enregistrer. In file
                ' mode they are only accepted into the datasets.
                If Not _oFileInfo.Est_Fichier Then

                    Me.Enregistrer()

                Else

                    f_Datasets_AcceptChanges()

                End If
                _oBag.Progression.ModifierProgression2(50, "Application du patch Alertes 3.3.0")

                ' Holds the previous row's ID_ALERTE. Starting at -1 keeps the first row from
                ' being taken as a duplicate.
                Dim lgnAlerteID As Long = -1

                ' Recomputes alerts before the duplicate scan, so the scan works on the fresh
                ' rows.
                Me.Actualise_Toutes_Alertes()
                For I As Long = 0 To dsTache.TACHE_ALERTES.Rows.Count - 1

                    Dim rowtacheAlerte As dsTache1.TACHE_ALERTESRow = Nothing

                    Try
                        rowtacheAlerte = dsTache.TACHE_ALERTES.Rows(I)

                        ' Deleted or detached rows are not compared and do not change lgnAlerteID.
                        If rowtacheAlerte.RowState = DataRowState.Deleted OrElse rowtacheAlerte.RowState = DataRowState.Detached Then
                            Continue For
                        End If

                        Try
                            Dim lngID As Object = rowtacheAlerte.ID_ALERTE
                            ' Only consecutive duplicates are removed. For IDs 5, 5, 7, 5 the
                            ' second row is deleted, while the last 5 is kept because its
                            ' predecessor is 7.
                            If lngID = lgnAlerteID Then
                                rowtacheAlerte.Delete()
                            End If
                            lgnAlerteID = lngID
                        Catch AssEx As Exception
                            rowtacheAlerte.Delete()
                        End Try

                    Catch ex As Exception
                        ' Any other error ends the scan, but the patch still goes on to set its
                        ' flag.
                        Exit For
                    End Try

                Next

                ' In file mode the deletions are accepted so they do not stay pending in the
                ' datasets.
                If _oFileInfo.Est_Fichier Then

                    f_Datasets_AcceptChanges()

                End If

                _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alertes_3_3_0, True)
            Catch ex As Exception
                Return False
            End Try

        End If

        Return True

    End Function


    ''' <summary>
    ''' Sets the remaining-time calculation method to Par_Cadence once, then records the patch flag.
    ''' </summary>
    Private Function f_Patch_Mode_Calcul_Taches_3_8_0()

        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Mode_Calcul_Taches_3_8_0) Then
            Return (True)
        Else
            Try
                _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Methode_Calcul_Temps_Restant, eModeCalculTempsRestant.Par_Cadence)

                _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Mode_Calcul_Taches_3_8_0, True)
            Catch ex As Exception
                Return False
            End Try

        End If

        Return True

    End Function

    ''' <summary>
    ''' Turns French date-format letters into English ones in the Excel and OpenOffice default
    ''' formats: "J" becomes "D" and "A" becomes "Y". For example, JJ/MM/AAAA becomes DD/MM/YYYY. A
    ''' setting is written back only when it changed. There is no flag, but a second run finds no J
    ''' or A left and writes nothing. Replace is case-sensitive, so lower-case letters are
    ''' untouched.
    ''' </summary>
    Private Function f_patch_Format_export_3_9_2()

        Dim strFormatExcel As String = _oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Excel_Format_DateDefaut)
        Dim strFormat As String = String.Empty
        strFormat = strFormatExcel.Replace("J", "D").Replace("A", "Y")
        If strFormatExcel <> strFormat Then
            _oBag.UserGlobalSettings.Set_Valeur(eUserGlobalSettings.Excel_Format_DateDefaut, strFormat)
        End If

        Dim strFormatOpenOffice As String = _oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Openoffice_Format_DateDefaut)
        strFormat = strFormatOpenOffice.Replace("J", "D").Replace("A", "Y")
        If strFormatOpenOffice <> strFormat Then
            _oBag.UserGlobalSettings.Set_Valeur(eUserGlobalSettings.Openoffice_Format_DateDefaut, strFormat)
        End If


        ' Returns True on every path; the settings calls are not guarded here.
        Return True
    End Function


    ''' <summary>
    ''' Ajoutert tous les enregistrements obligatoires qui manquent pour permettre la bonne gestion des données dans l'application
    ''' </summary>
    Private Sub f_Patch_Ajout_Enregistrements_Obligatoires()

        Dim versionBase As System.Version = New Version(1, 2, 0, 0)
        If Not String.IsNullOrWhiteSpace(Me.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base)) Then
            versionBase = Version.Parse(Me.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base))
        End If

        If versionBase < New Version(3, 6, 0, 0) Then
            ' Adding only when ID_GROUPE 0 is missing keeps repeated runs from inserting a
            ' duplicate key.
            If Me.dsListeParametrable.GROUPE_LISTE_PARAMETRABLE.FindByID_GROUPE(0) Is Nothing Then
                Dim groupeRow = Me.dsListeParametrable.GROUPE_LISTE_PARAMETRABLE.InitNewRow
                groupeRow.ID_GROUPE = 0
                ' The label comes from the localised resource, with "Aucun" as the default.
                groupeRow.LIB_GROUPE = _oBag.Local.GetText(My.Resources.ID_RES, "_#0007", "Aucun")
                groupeRow.ORDRE = 0
                Me.dsListeParametrable.GROUPE_LISTE_PARAMETRABLE.AddGROUPE_LISTE_PARAMETRABLERow(groupeRow)

                ' Every parametrable list takes the new group's label in SUP_LIBELLE_GROUPE.
                For Each liste As dsListeParametrable0.LISTE_PARAMETRABLERow In Me.dsListeParametrable.LISTE_PARAMETRABLE.Rows
                    liste.SUP_LIBELLE_GROUPE = groupeRow.LIB_GROUPE
                Next
            End If
        End If

    End Sub

#Region "Gestion de la planification"

    ''' <summary>
    ''' Retourne la liste des numéros de tâches impactées par la planification
    ''' </summary>
    ReadOnly Property ListeTacheDeplanifiees As List(Of Long)
        Get
            ' Returns the list itself. Each automaton run assigns a new list, so a reference taken
            ' earlier keeps the previous run's task numbers.
            Return Me._lstTachesDeplanifieesFull
        End Get
    End Property

    ''' <summary>
    ''' Définit si lors de la dernière planification, il y a des cycles dans les tâches.
    ''' </summary>
    Property TachesAControler As Boolean
        Get
            ' Stored in _blnAControler and read back unchanged.
            Return _blnAControler
        End Get
        Set(value As Boolean)
            _blnAControler = value
        End Set
    End Property

    ReadOnly Property Tache_Courante As dsTache1.TACHERow
        Get
            ' Returns _oTacheCourante as stored; this property offers no setter.
            Return _oTacheCourante
        End Get
    End Property

    ''' <summary>
    ''' Annule tout ce qui est à annuler (historique, ...)
    ''' </summary>
    Public Function IndusTache_Activation_AidePlanification() As Boolean

        ' Handles alerts of two types: a task postponed for sale, and planning not finished. For
        ' each task not yet started whose preceding task ends after its start, the task is pushed
        ' with Reporter. Its alerts are then recomputed. If the task and every task moved with it
        ' validate, all are saved in full and queued in ColModifTache. Otherwise they are
        ' cancelled. The function always returns True.
        Dim lng As Long

        Dim oGTache As claAppGestionTache = Nothing
        Dim oGTacheAutres As List(Of claAppGestionTache) = Nothing
        Dim blnAnnuler As Boolean = False

        Dim dateFinPrecedente As DateTime

        ' The filter reads "NUM_ALERTE = a OR NUM_ALERTE = b". Concatenating an enum with & in
        ' Visual Basic inserts its numeric value.
        Dim My_sql_Delete_Planif_NoChev As String
        Dim rowSelected As dsTache1.TACHE_ALERTESRow()

        Dim oHisto As New claAppHistorique
        Dim oModifB As claModifTache = Nothing

        'On récupère les tâche qui n'ont pas de qtes vendues et pas encore débutées
        'On prend aussi les alertes à la una
        My_sql_Delete_Planif_NoChev = dsTache.TACHE_ALERTES.NUM_ALERTEColumn.ColumnName & _
                            " = " & eAlerte.Une_Tache_Postpose_Vente & " OR " & dsTache.TACHE_ALERTES.NUM_ALERTEColumn.ColumnName & " = " & eAlerte.Planif_Nest_Pas_Terminee

        'On cherche si on trouve les N° de tâches. Si c'est le cas, alors on réordonnance les taches. 
        rowSelected = dsTache.TACHE_ALERTES.Select(My_sql_Delete_Planif_NoChev, "", DataViewRowState.CurrentRows)
        ' rowSelected is a snapshot, so saving or deleting alerts inside the loop does not change
        ' the set being walked.
        For Each rowSel In rowSelected

            If rowSel.RowState = DataRowState.Detached OrElse rowSel.RowState = DataRowState.Deleted Then
                Continue For
            End If

            lng = rowSel.ID_TACHE
            ' Factory loads the task into oGTache. When it fails the row is skipped.
            If claAppGestionTache.Factory(Me, lng, oGTache, True) Then

                ' Tasks already started are never moved by this pass.
                If Not oGTache.Commencer Then

                    ' dateFinPrecedente lives outside the loop, so the value from the previous
                    ' alert row is what gets passed in.
                    dateFinPrecedente = oGTache.getDateFinTachePrecedente(dateFinPrecedente)
                    ' A fresh history entry per task replaces the one created at declaration.
                    oHisto = New claAppHistorique()

                    ' Only an overlap triggers a move. If the preceding task ends at 10:00 and
                    ' this task starts at 09:00, it is pushed to start from 10:00, and Reporter
                    ' returns the other tasks it moved.
                    If dateFinPrecedente > oGTache.Date_Debut_Tache Then
                        oHisto.Initialiser(eTypeActionModification.Deplanification, eTypeElementModification.Automate, oGTache.Enregistrement)
                        oGTacheAutres = oGTache.Reporter(True, eGestReport.Deplanif, eTypeReport.Spontane, dateFinPrecedente, True, False, True, False)
                    End If

                    ' Alerts and position alerts are recomputed whether or not the task was moved.
                    oGTache.Calcul_Alertes()
                    oGTache.Calcul_Alertes_Position()

                    'Si la tâche a été modifiée, on modifie aussi la date de modification de la tâche
                    'et on met des alertes
                    If oGTache.Valider Then
                        If oGTacheAutres IsNot Nothing Then

                            ' One invalid moved task is enough to cancel the whole group.
                            For Each oGTAutre As claAppGestionTache In oGTacheAutres
                                If Not oGTAutre.Valider Then
                                    blnAnnuler = True
                                    Exit For
                                End If
                            Next

                        End If

                        If blnAnnuler Then

                            oGTache.Annuler()

                            If oGTacheAutres IsNot Nothing Then
                                For Each oGTAutre As claAppGestionTache In oGTacheAutres
                                    oGTAutre.Annuler()
                                Next
                            End If

                        End If

                        ' Each moved task is saved in full. A claModifTache flagged with
                        ' ModifierTout records it in ColModifTache.
                        If oGTacheAutres IsNot Nothing Then

                            For Each oGTAutre As claAppGestionTache In oGTacheAutres
                                oGTAutre.EnregistrerFull()
                                oModifB = New claModifTache(oGTAutre.Identifiant)
                                oModifB.ModifierTout()
                                ColModifTache.Add(oModifB)
                            Next

                        End If

                        ' The main task is saved and queued the same way, after the tasks it
                        ' moved.
                        oGTache.EnregistrerFull()
                        oModifB = New claModifTache(oGTache.Identifiant)
                        oModifB.ModifierTout()
                        ColModifTache.Add(oModifB)

                        'Historique
                        If Not Historique.Ajouter_Element(oHisto) Then
                            ' A history entry that Historique refuses is disposed here, since
                            ' nothing else holds it.
                            oHisto.Dispose()
                            oHisto = Nothing
                        End If

                    Else
                        ' When the main task does not validate, it and every task it moved are
                        ' cancelled.
                        oGTache.Annuler()
                        If oGTacheAutres IsNot Nothing Then
                            For Each oGTAutre As claAppGestionTache In oGTacheAutres
                                oGTAutre.Annuler()
                            Next
                        End If
                    End If

                End If

            End If
            ' Reset so the next alert row does not reuse the previous task's moved list or cancel
            ' flag.
            oGTacheAutres = Nothing
            blnAnnuler = False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Correction de la liste des taches
    ''' </summary>
    ''' <param name="p_RessourceID">Identifiant de la ressource</param>
    Public Function IndusTache_AutomatePlanification(ByRef p_TacheRef As dsTache1.TACHERow, ByVal p_RessourceID As String, ByVal p_MajAlertes As ePlanif_MajAlertes, ByVal p_Historisation As ePlanif_Historisation, ByVal p_ActivationManuelle As ePlanif_ActivationManuelle, Optional p_VerifVerrouillees As ePlanif_VerifVerrouillees = ePlanif_VerifVerrouillees.Sans, Optional ByVal p_blnSuppression As Boolean = False) As Integer

        ' Runs the planning automaton. With p_blnSuppression the non-overlap passes are skipped.
        ' With a resource id, that one resource is processed. Without a resource id and without a
        ' task, everything is processed globally. With a task but no resource, each resource of
        ' the task's gamme is processed. A non-zero result becomes a thrown claException.
        ' Otherwise the limited planning aid may run and cycles are reported, and 0 is returned.
        Dim iResult As Integer

        Dim objJournal As claJournal = Nothing
        ' Never assigned here, so False is what reaches
        ' f_IndusTache_CalculAidePlanification_Limite.
        Dim dtHeureDebutPlanification As Boolean
        Dim sw As Stopwatch = Nothing
        Dim swTache As Stopwatch = Nothing
        Dim retourAgenda As Boolean = False

        ' Cleared each run and filled below with plain resource codes whose tasks were left
        ' unplanned; exposed through TabDeplanificationRessources.
        _tabRessourceAPlanifierVisible.Clear()


        ' A fresh list per run, read after planning to report the tasks caught in cycles.
        _colTachesCycle = New List(Of Long)

        RaiseEvent Debut_AidePlanification(Me, EventArgs.Empty)

        ' Reset so the manual-activation check can tell whether a pass set a date.
        _IndusDateMaxNodeImpacte = Nothing

        'Chrono du calcul 
        If claGlobalInfo.ModeCalculTemps Then
            ' The stopwatch exists only in timing mode; its later use is guarded by the same flag.
            sw = New Stopwatch()
            sw.Start()
        End If

        ' The trace journal is created only in trace mode, and every later use checks ModeTrace
        ' first.
        If claGlobalInfo.ModeTrace Then
            swTache = New Stopwatch
            swTache.Start()

            objJournal = New claJournal("log_AidePlanif.txt")
            objJournal.AjouterInfo("Debut Automate planification")
            _oBag.AjouterJournalEtTrace("Debut Automate planification")
        End If

        ' A new list per run, so ListeTacheDeplanifiees always reflects the latest run.
        Me._lstTachesDeplanifieesFull = New List(Of Long)

        ' On deletion the non-overlap step and its error check are skipped entirely.
        If Not p_blnSuppression Then

            ' A Nothing or blank resource id falls through to the gamme or global cases.
            If Not p_RessourceID Is Nothing AndAlso p_RessourceID.Trim.Length > 0 Then

                ' For a task flagged to plan, the resource code with " [*]" appended is processed
                ' instead of the plain code, e.g. M01 becomes "M01 [*]".
                If p_TacheRef.FLAG_TACHE_A_PLANIFIER Then
                    iResult = f_IndusTaches_NonChevauchement(p_RessourceID & " [*]", p_TacheRef, p_MajAlertes, p_Historisation, p_ActivationManuelle, p_VerifVerrouillees)
                Else
                    iResult = f_IndusTaches_NonChevauchement(p_RessourceID, p_TacheRef, p_MajAlertes, p_Historisation, p_ActivationManuelle, p_VerifVerrouillees)
                    ' The reference task's end becomes the latest impacted date, which drives the
                    ' planning-aid test later.
                    Me._IndusDateMaxNodeImpacte = p_TacheRef.DATE_FIN_TACHE

                    ' When the first pass leaves _blnTacheDeplanifier set, a second pass runs on
                    ' the " [*]" code. The plain code is recorded once in the visible list.
                    If _blnTacheDeplanifier Then
                        iResult = f_IndusTaches_NonChevauchement(p_RessourceID & " [*]", p_TacheRef, p_MajAlertes, p_Historisation, p_ActivationManuelle, p_VerifVerrouillees)
                        If Not _tabRessourceAPlanifierVisible.Contains(p_RessourceID) Then
                            _tabRessourceAPlanifierVisible.Add(p_RessourceID)
                        End If
                    End If
                End If
            Else
                If p_TacheRef Is Nothing Then
                    'Si p_TacheRef est nulle, c'est qu'il n'y avait plus de ressources qui n'étaient pas sur une machine défaut.
                    iResult = IndusTache_NonChevauchementDesTaches(p_MajAlertes, p_Historisation, p_ActivationManuelle, p_VerifVerrouillees)
                    'Sinon c'est nous qui déplaçons une tâche sans se préocupper au début de la gamme à quelle machine elle se trouve
                Else

                    Dim lstRessCourante As New Microsoft.VisualBasic.Collection
                    Dim AppGTacheCourante As New claAppGestionTache(_oBag, Me)
                    Dim AppGTacheTEMP As New claAppGestionTache(_oBag, Me)
                    Dim lstRessource As New List(Of String) 'ID des ressource de la gamme
                    ' Both helpers are read-only because they are used only to find the gamme's
                    ' resources.
                    AppGTacheCourante.Lecture_Seule = True
                    AppGTacheTEMP.Lecture_Seule = True

                    ' If the reference task cannot be loaded, the whole planning is done globally
                    ' instead.
                    If claAppGestionTache.Factory(Me, p_TacheRef.ID_TACHE, AppGTacheCourante, True) Then
                        'Récupération de la liste des ID des ressources de la gamme
                        AppGTacheCourante.Determine_Position_Gamme()
                        ' Collects the distinct resource codes of the gamme, in order of first
                        ' appearance.
                        For Each node As sNoeud In AppGTacheCourante.Gamme

                            If claAppGestionTache.Factory(Me, node.lngIdentifiant, AppGTacheTEMP, True) Then
                                If Not lstRessource.Contains(AppGTacheTEMP.Code_Ressource) Then
                                    lstRessource.Add(AppGTacheTEMP.Code_Ressource)
                                End If
                            End If
                            ' The helper is reused for every node, so it is released after each
                            ' one.
                            AppGTacheTEMP.Decharger()
                        Next

                        'Planif des ressource de la gamme

                        For Each RessourceID As String In lstRessource
                            Dim CodeRessource As String = RessourceID
                            ' The suffix is added to the code being planned, while CodeRessource
                            ' keeps the plain code for the visible list.
                            If p_TacheRef.FLAG_TACHE_A_PLANIFIER Then
                                RessourceID += " [*]"
                            End If
                            ' iResult is overwritten for each resource, so the check after the
                            ' loop sees the result of the last call.
                            iResult = f_IndusTaches_NonChevauchement_ALL(RessourceID, Nothing, p_MajAlertes, p_Historisation, p_ActivationManuelle, p_VerifVerrouillees)

                            If _blnTacheDeplanifier Then
                                iResult = f_IndusTaches_NonChevauchement(RessourceID & " [*]", p_TacheRef, p_MajAlertes, p_Historisation, p_ActivationManuelle, p_VerifVerrouillees)
                                If Not _tabRessourceAPlanifierVisible.Contains(CodeRessource) Then
                                    _tabRessourceAPlanifierVisible.Add(CodeRessource)
                                End If
                            End If
                        Next

                    Else
                        iResult = IndusTache_NonChevauchementDesTaches(p_MajAlertes, p_Historisation, p_ActivationManuelle, p_VerifVerrouillees)
                    End If
                    ' Released whichever branch ran.
                    AppGTacheCourante.Decharger()

                End If

            End If

            'Si le résultat n'est pas correct, on construit l'erreur avec f_construireErreur(iResult) et on la déclenche
            If iResult <> 0 Then

                ' The error is built from the result code. The journal is closed and
                ' Fin_AidePlanification is raised before the throw, so listeners still get the end
                ' event.
                Dim oException As CalreVo.Kernel.claException = f_construireErreur(iResult)

                If claGlobalInfo.ModeTrace Then objJournal.Dispose()

                RaiseEvent Fin_AidePlanification(Me, EventArgs.Empty)

                Throw (oException)

            End If
        End If


        If claGlobalInfo.ModeTrace Then
            swTache.Stop()
            _oBag.AjouterJournalEtTrace("Aide à la planification - Fin non chevauchement des tâches " + swTache.Elapsed.ToString)
            swTache.Start()
        End If

        ' With manual activation and no impacted date set, the planning-aid start date is used, so
        ' the test below passes.
        If p_ActivationManuelle = ePlanif_ActivationManuelle.Avec Then
            If _IndusDateMaxNodeImpacte = Nothing Then
                _IndusDateMaxNodeImpacte = Me.SysRegistre.Date_Debut_Aide_Planification
            End If
        End If

        ' The limited planning aid runs only when the latest impacted date is not before the aid
        ' start date, aid mode is on and the planning type is not Service_Service. Its result is
        ' not checked afterwards.
        If _IndusDateMaxNodeImpacte >= Me.SysRegistre.Date_Debut_Aide_Planification Then
            If Me.SysRegistre.Mode_Aide_Planification = True And Not (Me.Type_Planning = eTypePlanning.Service_Service) Then
                iResult = f_IndusTache_CalculAidePlanification_Limite(dtHeureDebutPlanification, p_TacheRef, p_MajAlertes, p_Historisation, p_ActivationManuelle, False)
            End If
        End If


        Dim AppGTache As claAppGestionTache
        Dim strMessage As String
        ' Any task collected in _colTachesCycle is listed in a warning and copied to the
        ' clipboard.
        If Not _colTachesCycle Is Nothing AndAlso _colTachesCycle.Count > 0 Then

            AppGTache = New claAppGestionTache(_oBag, Me)

            If claGlobalInfo.ModeTrace Then
                objJournal.AjouterInfo("Automate planification : Cycle lors du déplacement")
            End If

            strMessage = "-------------------------------------------------------------------------"
            strMessage = strMessage & Environment.NewLine
            For Each lng As Long In _colTachesCycle
                ' Tasks that cannot be loaded are left out of the message.
                If claAppGestionTache.Factory(Me, lng, AppGTache) Then
                    ' One line per task gives the resource code, the ERP identifier and the dates.
                    strMessage = strMessage & _oBag.Local.GetText(My.Resources.ID_RES, "_#1793", "Machine : ") & AppGTache.Code_Ressource & " ID ERP : " & AppGTache.Identifiant_ERP & " - " & _oBag.Local.GetText(My.Resources.ID_RES, "_#1805", " du ") & AppGTache.Date_Debut_Tache & _oBag.Local.GetText(My.Resources.ID_RES, "_#1806", " au ") & AppGTache.Date_Debut_Tache
                    strMessage = strMessage & Environment.NewLine
                End If
            Next

            ' The localised text receives the task list in place of its %1 marker.
            f_Afficher_Message(_oBag.Local.GetText(My.Resources.ID_RES, "_#1794", "Des cycles ont été détectés, veuillez contrôler le planning.%/La liste ci-dessous fournit les tâches concernées.%/%1%/Cette liste a été placée dans le presse-papier", strMessage), _oBag.Local.GetText(My.Resources.ID_RES, "_#1509", "Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Try
                ' A clipboard failure is ignored, so the run still ends normally.
                Clipboard.SetData(DataFormats.Text, strMessage)
            Catch ex As Exception

            End Try

        End If

        If claGlobalInfo.ModeTrace Then
            objJournal.AjouterInfo("Fin Automate planification")
            objJournal.Dispose()
        End If

        ' The elapsed time is kept in DernierCalcul and written to the trace.
        If claGlobalInfo.ModeCalculTemps Then
            sw.Stop()
            claGlobalInfo.DernierCalcul = "Temps d'exécution de l'automate d'aide à la planificiation : " + sw.Elapsed.ToString
            _oBag.Trace.AjouterInfo(claGlobalInfo.DernierCalcul)

        End If

        If retourAgenda Then
            f_Afficher_Message(_oBag.Local.GetText(My.Resources.ID_RES, "_#1510", "Le déplacement a généré des cycles, ils ont été corrigés automatiquement, pour respecter les contraintes.%/Veuillez contrôler votre planning."), _oBag.Local.GetText(My.Resources.ID_RES, "_#1509", "Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        'Contrairement au chevauchement, le retour de la deplanification ne signifie pas l'impossibilité de planifier 

        RaiseEvent Fin_AidePlanification(Me, EventArgs.Empty)

        ' Reaching this point always returns 0. Planning errors leave through the exception thrown
        ' above.
        Return 0
    End Function

    Public ReadOnly Property TabDeplanificationRessources As List(Of String)
        Get
            ' Returns the live list, which is cleared at the start of the next run.
            Return (Me._tabRessourceAPlanifierVisible)
        End Get

    End Property

#End Region

End Class

End Namespace
