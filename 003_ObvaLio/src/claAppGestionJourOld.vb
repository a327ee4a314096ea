' Manages one "day type" row of the planning's JOUR_TYPE_OLD table as an editable object:
' creating, loading, duplicating, copying, validating, saving and deleting it. The working row is
' held in _rowDetail and exposed as Enregistrement, and the flags _blnCharger, _blnNouveau and
' _blnValide track where it is in that cycle. The usual order is Ajouter or Charger, which put the
' row in edit mode, then Valider, which sets _blnValide, then Enregistrer, which ends the edit and
' adds a new row to the table; Decharger releases the row. New codes come from getNextCodeJour
' according to the category in _intCategorie. Each row carries up to five time ranges stored as
' minute counts, which GetPlageHoraire formats and f_ControlePlageHoraires checks.
Imports System.Windows.Forms

Namespace ObvaLio
''' <summary>
''' Classe de contrôle du jour type par défaut
''' </summary>
Public Class claAppGestionJourOld
    Inherits claAppGestionRoot

#Region "Variable membre"
    ''' <summary>
    ''' Category of the day type being created: 1 is the standard category, 2 and 3 are the ones for
    ''' which getNextCodeJour expects an integer or a date option. Ajouter and Dupliquer set it
    ''' before a code is generated, and Ajouter writes it into the new row.
    ''' </summary>
    Private _intCategorie As Integer
#End Region
#Region "Constantes"
    ''' <summary>
    ''' GetPlageHoraire assigns this before formatting an active range, so it is what comes back if
    ''' the reflection lookup of the start throws before the start is written.
    ''' </summary>
    Public Const CHAINE_HORAIRE_VIDE As String = "00:00-00:00"
#End Region
#Region "Constructeur"
    ''' <summary>
    ''' Constructeur par defaut
    ''' </summary>
    ''' <param name="p_oBag">Liste d'objet de contexte</param>
    Public Sub New(ByRef p_oBag As claBag, ByRef p_oPlanning As ObvaLio.AppLayer.claAppPlanning)
        MyBase.New(p_oBag, p_oPlanning)
        ' Every later Select, FindBy and Add in this class works on this same table of the
        ' planning's dataset.
        _dtSource = _oPlanning.dsCalendrier.JOUR_TYPE_OLD
        _strTitre = _oBag.Local.GetText(My.Resources.ID_RES, "_#0332", "Contrôle de gestion des jours types")

    End Sub
#End Region
#Region "Propriété"
    ''' <summary>
    ''' Nothing until Ajouter or Charger succeeds, and set back to Nothing by Decharger and a
    ''' completed Supprimer; most members below read it without a null check, so they need a loaded
    ''' row.
    ''' </summary>
    Public ReadOnly Property Enregistrement() As dsCalendrier.JOUR_TYPE_OLDRow
        Get
            Return _rowDetail
        End Get
    End Property

    Public Property Categorie() As Integer
        Get
            Return _intCategorie
        End Get
        Set(ByVal Value As Integer)
            _intCategorie = Value
        End Set
    End Property
#End Region

#Region "Fonction Membre"
    ''' <summary>
    ''' Adds one equality condition per week column J1 to J7 against the current code, all into the
    ''' same filter string and with the same arguments as in Supprimer, then returns the
    ''' SEMAINE_TYPE rows that match; needs a loaded row.
    ''' </summary>
    Public Function getListeSemaineEmploi() As dsCalendrier.SEMAINE_TYPERow()
        Dim strFiltre As String = String.Empty
        AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J1_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
        AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J2_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
        AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J3_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
        AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J4_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
        AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J5_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
        AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J6_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
        AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J7_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)

        ' CurrentRows leaves out rows already deleted from the table but includes rows added and
        ' not yet accepted.
        Return CType(_oPlanning.dsCalendrier.SEMAINE_TYPE.Select(strFiltre, "", DataViewRowState.CurrentRows), dsCalendrier.SEMAINE_TYPERow())
    End Function
    ''' <summary>
    ''' Calcul le prochain code jour libre
    ''' </summary>
    ''' <param name="p_strCodeSemaine">Code de la semaine</param>
    ''' <param name="p_oOption">Option de calcul</param>
    ''' <returns>Retourne un code jour type libre</returns>
    ''' <remarks>create 28/10/2004</remarks>
    Public Function getNextCodeJour(ByVal p_strCodeSemaine As String, ByVal p_oOption As Object) As String
        Dim strCode As String = String.Empty
        ' Rows of the current category, sorted by code descending; the sort does not matter for
        ' the result because the loop below keeps the largest number it finds.
        Dim rowPlage = CType(_oPlanning.dsCalendrier.JOUR_TYPE_OLD.Select(_oPlanning.dsCalendrier.JOUR_TYPE_OLD.CATEGORIE_JOUR_TYPEColumn.ColumnName & " = " & _intCategorie, _oPlanning.dsCalendrier.JOUR_TYPE_OLD.COD_JOUR_TYPEColumn.ColumnName & " DESC", DataViewRowState.CurrentRows), dsCalendrier.JOUR_TYPE_OLDRow())
        Dim intNextID As Integer = 0
        Dim oRegex As Text.RegularExpressions.Regex
        Dim oMatch As Text.RegularExpressions.Match

        ' Uniquement pour la catégorie standard
        If _intCategorie = 1 Then
            strCode = "JT"
            oRegex = New Text.RegularExpressions.Regex("^JT([0-9]+)$")
            For Each oRow As dsCalendrier.JOUR_TYPE_OLDRow In rowPlage
                oMatch = oRegex.Match(oRow.COD_JOUR_TYPE)

                ' Only codes of the exact form JT followed by digits count, so with JT3, JT12 and
                ' JTX present the maximum is 12 and the result is JT13; a digit run too large for
                ' an Integer makes CInt throw and the exception leaves this method.
                If oMatch.Success AndAlso intNextID < CInt(oMatch.Groups(1).Value) Then
                    intNextID = CInt(oMatch.Groups(1).Value)
                End If
            Next
        End If

        ' With no matching code the counter goes from 0 to 1, so the first standard code is JT1.
        intNextID = intNextID + 1
        Select Case _intCategorie
            Case 1
                strCode = strCode & CStr(intNextID)
            Case 2
                ' An exact type test: a boxed Long or Short is rejected just like a string. With
                ' week code S1 and option 4 the result is S1-4; a Nothing option makes GetType
                ' throw.
                If p_oOption.GetType Is GetType(Integer) Then
                    strCode = p_strCodeSemaine & "-" & CInt(p_oOption)
                Else
                    Throw New System.Exception("Incorrect information, waiting for an integer")
                End If
            Case 3
                If p_oOption.GetType Is GetType(Date) Then
                    ' Keeps CA plus any digits before the first hyphen of the week code, so CA12-X
                    ' gives CA12 followed by the date as yyyy-MM-dd and -JT; without that prefix
                    ' plain CA is used.
                    oRegex = New Text.RegularExpressions.Regex("^(CA[0-9]*)-")
                    oMatch = oRegex.Match(p_strCodeSemaine)
                    If oMatch.Success Then
                        strCode = oMatch.Groups(1).Value & "-" & CType(p_oOption, DateTime).ToString("yyyy'-'MM'-'dd") & "-JT"
                    Else
                        strCode = "CA" & "-" & CType(p_oOption, DateTime).ToString("yyyy'-'MM'-'dd") & "-JT"
                    End If
                Else
                    Throw New System.Exception("Incorrect information, waiting for a date")
                End If
        End Select
        Return strCode
    End Function
    ''' <summary>
    ''' Retourne la plage horaire sous la forme: hh:MM-hh:MM
    ''' </summary>
    ''' <param name="p_intNumeroPlage">Numéro de la plage horaire à renvoyée</param>
    ''' <returns>Chaine horaire</returns>
    Public Function GetPlageHoraire(ByVal p_intNumeroPlage As Integer) As String
        ' Same formatting as the shared overload, applied to the row this object holds.
        Return GetPlageHoraire(Me.Enregistrement, p_intNumeroPlage)
    End Function

    ''' <summary>
    ''' Returns an empty string for a Nothing row, a range number outside 1 to 5 or an inactive
    ''' range. Values are minutes: start 480 and end 1050 give 08:00-17:30. The hh format shows only
    ''' the hours component, so 1500 minutes display as 01:00.
    ''' </summary>
    Public Shared Function GetPlageHoraire(ByVal p_rowJourType As dsCalendrier.JOUR_TYPE_OLDRow, ByVal p_intNumeroPlage As Integer) As String
        Dim strChaine As String = String.Empty
        If p_rowJourType IsNot Nothing AndAlso p_intNumeroPlage >= 1 AndAlso p_intNumeroPlage <= 5 Then
            Try
                ' CBool of a DBNull flag throws InvalidCastException; the Catch below then returns
                ' the empty string built so far.
                If CBool(p_rowJourType("FLAG_PLAGE_" & CStr(p_intNumeroPlage) & "_ACTIVE")) Then
                    strChaine = CHAINE_HORAIRE_VIDE

                    ' Ajout du début de plage
                    Dim blnNull As Object = GetType(dsCalendrier.JOUR_TYPE_OLDRow).InvokeMember("IsPLAGE_" & CStr(p_intNumeroPlage) & "_DEBUTNull", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.InvokeMethod, Nothing, p_rowJourType, {})
                    ' The null test goes through the typed row's generated IsPLAGE_n_DEBUTNull
                    ' method, found by name; a null start is shown as 00:00 instead of failing in
                    ' CDbl.
                    If blnNull IsNot Nothing Then
                        If Not CBool(blnNull) Then
                            strChaine = TimeSpan.FromMinutes(CDbl(p_rowJourType("PLAGE_" & CStr(p_intNumeroPlage) & "_DEBUT"))).ToString("hh':'mm")
                        Else
                            strChaine = "00:00"
                        End If
                    Else
                        strChaine = "00:00"
                    End If
                    strChaine = strChaine & "-"

                    ' Ajout de la fin de plage
                    blnNull = GetType(dsCalendrier.JOUR_TYPE_OLDRow).InvokeMember("IsPLAGE_" & CStr(p_intNumeroPlage) & "_FINNull", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.InvokeMethod, Nothing, p_rowJourType, {})
                    ' Same null handling for the end of the range, again through the generated
                    ' method looked up by name.
                    If blnNull IsNot Nothing Then
                        If Not CBool(blnNull) Then
                            strChaine = strChaine & TimeSpan.FromMinutes(CDbl(p_rowJourType("PLAGE_" & CStr(p_intNumeroPlage) & "_FIN"))).ToString("hh':'mm")
                        Else
                            strChaine = strChaine & "00:00"
                        End If
                    Else
                        strChaine = strChaine & "00:00"
                    End If
                End If
            Catch ex As Exception
                ' Produit une mauvaise chaine
            End Try
        End If

        Return strChaine
    End Function
    ''' <summary>
    ''' Copie les informations du jour type passé en paramètre
    ''' </summary>
    Public Function Copie(ByRef p_claSource As claAppGestionJourOld, ByVal p_blnComplet As Boolean) As Boolean
        ' Without p_blnComplet the target keeps its own code, category and deletable flag and
        ' receives only the label and the five ranges. Fields copied before an exception keep
        ' their new values even though the result is False.
        Try
            If p_blnComplet Then
                Me.Enregistrement.CATEGORIE_JOUR_TYPE = p_claSource.Enregistrement.CATEGORIE_JOUR_TYPE
                Me.Enregistrement.COD_JOUR_TYPE = p_claSource.Enregistrement.COD_JOUR_TYPE
                Me.Enregistrement.FLAG_SUPPRIMABLE = p_claSource.Enregistrement.FLAG_SUPPRIMABLE
            End If
            Me.Enregistrement.LIB_JOUR_TYPE = p_claSource.Enregistrement.LIB_JOUR_TYPE
            For i As Integer = 1 To 5
                Me.Enregistrement("FLAG_PLAGE_" & CStr(i) & "_ACTIVE") = p_claSource.Enregistrement("FLAG_PLAGE_" & CStr(i) & "_ACTIVE")

                Me.Enregistrement("PLAGE_" & CStr(i) & "_FIN") = p_claSource.Enregistrement("PLAGE_" & CStr(i) & "_FIN")
                Me.Enregistrement("PLAGE_" & CStr(i) & "_DEBUT") = p_claSource.Enregistrement("PLAGE_" & CStr(i) & "_DEBUT")
            Next

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region
#Region "Fonction privé"
    ''' <summary>
    ''' Walks ranges 2 to 5, each compared with the one before it, and stores the reason for the
    ''' first failure in _strMessage for Valider to show. A zero end is treated as not entered. For
    ''' example, range 1 from 480 to 720 and range 2 starting at 725 fail the 10 minute gap, while a
    ''' start of 730 passes.
    ''' </summary>
    Private Function f_ControlePlageHoraires() As Boolean
        'Vérifie que les plages soient bien saisies par ordre chronologique
        For i As Integer = 2 To 5
            ' Only an active range is compared with its predecessor; the predecessor's own active
            ' flag is not read.
            If CBool(Enregistrement("FLAG_PLAGE_" & CStr(i) & "_ACTIVE")) Then
                If (Enregistrement("PLAGE_" & CStr(i) & "_DEBUT") < Enregistrement("PLAGE_" & CStr(i - 1) & "_DEBUT") _
                    OrElse Enregistrement("PLAGE_" & CStr(i) & "_FIN") < Enregistrement("PLAGE_" & CStr(i - 1) & "_FIN")) Then
                    ' A range that starts or ends earlier than the previous one fails only when
                    ' its end has been entered.
                    If Enregistrement("PLAGE_" & CStr(i) & "_FIN") > 0 Then
                        _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0333", "Les plages %1 et %2 ne sont pas dans l'ordre chronologique", {CStr(i - 1), CStr(i)})
                        Return False
                    End If
                Else
                    ' Overlap, a start before the previous end, counts only when that previous end
                    ' is non-zero.
                    If (Enregistrement("PLAGE_" & CStr(i) & "_DEBUT") < Enregistrement("PLAGE_" & CStr(i - 1) & "_FIN")) _
                        AndAlso Enregistrement("PLAGE_" & CStr(i - 1) & "_FIN") > 0 Then
                        _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0333", "Les plages %1 et %2 ne sont pas dans l'ordre chronologique", {CStr(i - 1), CStr(i)})
                        Return False
                    Else
                        If (Enregistrement("PLAGE_" & CStr(i) & "_FIN") < Enregistrement("PLAGE_" & CStr(i - 1) & "_DEBUT")) Then
                            _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0333", "Les plages %1 et %2 ne sont pas dans l'ordre chronologique", {CStr(i - 1), CStr(i)})
                            Return False
                        End If
                        Dim oTS_Fin_Previous As TimeSpan = TimeSpan.FromMinutes(CDbl(Enregistrement("PLAGE_" & CStr(i - 1) & "_FIN")))
                        ' The earliest allowed start is the previous end plus 10 minutes, so an
                        ' end of 720 requires a start of at least 730.
                        Dim oTS_Debut As TimeSpan = oTS_Fin_Previous.Add(TimeSpan.FromMinutes(CInt(10)))

                        If oTS_Debut.TotalMinutes > Enregistrement("PLAGE_" & CStr(i) & "_DEBUT") Then
                            _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0334", "Les plages %1 et %2 doivent être espacées d'au moins 10 minutes.", {CStr(i - 1), CStr(i)})
                            Return False
                        End If
                    End If
                End If
            End If
        Next

        ' Rejects any active range whose start and end are both non-zero and whose end is not
        ' after its start, for example 600 to 540 or 600 to 600; a range starting at 0 skips this
        ' test.
        For i As Integer = 1 To 5
            If (CBool(Enregistrement("FLAG_PLAGE_" & CStr(i) & "_ACTIVE")) AndAlso ((Enregistrement("PLAGE_" & CStr(i) & "_FIN") <> 0 And Enregistrement("PLAGE_" & CStr(i) & "_DEBUT") <> 0) _
                AndAlso ((Enregistrement("PLAGE_" & CStr(i) & "_FIN") = Enregistrement("PLAGE_" & CStr(i) & "_DEBUT")) OrElse ((Enregistrement("PLAGE_" & CStr(i) & "_FIN") <> 0) AndAlso (Enregistrement("PLAGE_" & CStr(i) & "_FIN") < Enregistrement("PLAGE_" & CStr(i) & "_DEBUT")))))) Then
                _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0335", "La plage %1 n'est pas correcte", {CStr(i)})
                Return False
            End If
        Next
        Return True
    End Function
#End Region
#Region "Fonction de base"
    ''' <summary>
    ''' The day number is not used; this overload always creates a standard day type.
    ''' </summary>
    Public Overloads Function Ajouter(ByVal p_strCodeJour As String, ByVal p_strCodeSemaine As String, ByVal p_intNumeroJour As Integer) As Boolean
        Return Ajouter(p_strCodeJour, p_strCodeSemaine, eJourType.Standard)
    End Function
    Public Overloads Overrides Function Ajouter(ByVal p_strCodeJour As String) As Boolean
        ' Standard category with an empty week code and option 0, so an empty code gives the next
        ' JTn.
        Return Ajouter(p_strCodeJour, "", CInt(0), eJourType.Standard)
    End Function
    Public Overloads Function Ajouter(ByVal p_strCodeJour As String, ByVal p_strCodeSemaine As String, ByVal p_Typejour As eJourType) As Boolean
        Return Ajouter(p_strCodeJour, p_strCodeSemaine, 0, p_Typejour)
    End Function

    ''' <summary>
    ''' Only one day type can be edited at a time: while a row is loaded this returns False and
    ''' leaves that row untouched.
    ''' </summary>
    Public Overloads Function Ajouter(ByVal p_strCodeJour As String, ByVal p_strCodeSemaine As String, ByVal p_oOption As Object, ByVal p_Typejour As eJourType) As Boolean
        ' Verification qu'un autre jour type n'est pas déjà en cours de saisie.
        If Not Enregistrement Is Nothing AndAlso _blnCharger Then
            Return False
        End If

        Try
            ' Must precede getNextCodeJour, which reads _intCategorie to choose the code format.
            _intCategorie = CInt(p_Typejour)
            If p_strCodeJour.Trim.Length = 0 Then
                ' Any exception here, such as a wrong option type or a Nothing code on Trim, is
                ' caught below and turned into a False result with a message.
                p_strCodeJour = getNextCodeJour(p_strCodeSemaine, p_oOption)
            End If
            ' Creation du nouvel element
            _rowDetail = _oPlanning.dsCalendrier.JOUR_TYPE_OLD.InitNewRow(p_strCodeJour)
            Enregistrement.CATEGORIE_JOUR_TYPE = _intCategorie
            Enregistrement.FLAG_SUPPRIMABLE = True
            ' Hors catégorie standard, ajout d'une plage horaire par défaut
            If _intCategorie <> 1 Then
                ' Valider requires range 1 to be active outside the standard category, so new rows
                ' of those categories start with it switched on.
                Enregistrement.FLAG_PLAGE_1_ACTIVE = True
            End If

            _rowDetail.BeginEdit()

            ' Indique la reussite du chargement
            _blnCharger = True

        Catch ex As Exception
            f_Message_Objet_Non_Creer()
            Return False
        End Try

        ' Tells Enregistrer that the row must be added to the table, not only committed.
        _blnNouveau = True

        ' Le calendrier a été modifié
        f_SauvegardeData()

        Return True
    End Function

    ''' <summary>
    ''' Looks the code up by key; an unknown code sets _blnCharger to False and shows a message only
    ''' when Active_Evenement_Message is on.
    ''' </summary>
    Public Overloads Overrides Function Charger(ByVal p_strCodeJour As Object) As Boolean
        ' Recupère les informations de l'objet
        Try
            _rowDetail = _oPlanning.dsCalendrier.JOUR_TYPE_OLD.FindByCOD_JOUR_TYPE(CStr(p_strCodeJour))

            If Enregistrement Is Nothing Then
                _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0336", "Le jour type '%1' n'existe pas", {CStr(p_strCodeJour)})
                If Active_Evenement_Message Then f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
                _blnCharger = False
                Return _blnCharger
            End If

            ' Indique la reussite du chargement 
            _blnCharger = True
            ' A freshly loaded row must go through Valider again before Enregistrer will accept
            ' it.
            _blnValide = False
            ' Passage de l'objet en mode "EDIT"
            Enregistrement.BeginEdit()

            ' Sauvegarde des informations chargees
            f_SauvegardeData()

        Catch ex As Exception
            _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0337", "Erreur lors du chargement du jour type.")
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
            _blnCharger = False
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Only the label is tested, only against standard category rows, and the row with the given
    ''' code is excluded so a row can keep its own label.
    ''' </summary>
    Public Overrides Function Controle_Unicite(ByVal p_strCodeJour As String, ByVal p_Libelle As String) As Boolean
        ' Verifie qu'aucun autre jour type standard ne possède le meme libellé
        Dim strFiltre As String = String.Empty
        AddFiltreEgale(_oPlanning.dsCalendrier.JOUR_TYPE_OLD.LIB_JOUR_TYPEColumn, strFiltre, p_Libelle, False)
        AddFiltreDifferent(_oPlanning.dsCalendrier.JOUR_TYPE_OLD.COD_JOUR_TYPEColumn, strFiltre, p_strCodeJour, False)
        AddFiltreEgale(_oPlanning.dsCalendrier.JOUR_TYPE_OLD.CATEGORIE_JOUR_TYPEColumn, strFiltre, CInt(1), False)

        ' Any current row with the same label and a different code makes the check fail with a
        ' message.
        If _oPlanning.dsCalendrier.JOUR_TYPE_OLD.Select(strFiltre, "", DataViewRowState.CurrentRows).Length > 0 Then
            _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0221", "Le libellé '%1' existe déjà.", p_Libelle)
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        Else
            Return True
        End If
    End Function

    Public Overloads Overrides Function Decharger() As Boolean
        If Not Enregistrement Is Nothing Then
            ' When changes are detected the user chooses: Yes cancels the edit and releases the
            ' row, No keeps the row loaded and returns False.
            If f_ControleDataModifiees() Then
                _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0338", "Le jour type a été modifié, désirez-vous annuler les modifications en cours ?")
                If f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Enregistrement.CancelEdit()
                Else
                    Return False
                End If
            End If
        End If

        ' After this Ajouter or Charger can take a new row, and Enregistrer will refuse until
        ' Valider passes again.
        _rowDetail = Nothing

        ' Indique la reussite du chargement
        _blnCharger = False
        _blnValide = False
        _blnNouveau = False

        Return True
    End Function

    Public Overloads Overrides Function Dupliquer(ByVal p_strCodeJourType As Object) As Boolean
        ' Chargement du jour type a dupliquer
        Dim rowSource As dsCalendrier.JOUR_TYPE_OLDRow = _oPlanning.dsCalendrier.JOUR_TYPE_OLD.FindByCOD_JOUR_TYPE(CType(p_strCodeJourType, String))
        If rowSource Is Nothing Then
            Return False
        End If

        Dim strCode As String = rowSource.COD_JOUR_TYPE
        ' An empty code makes Ajouter generate a fresh one in the source's category.
        strCode = ""

        _intCategorie = rowSource.CATEGORIE_JOUR_TYPE

        ' Fails as well when another row is already loaded, because Ajouter refuses in that case.
        If Not Ajouter(strCode, "", CType(_intCategorie, eJourType)) Then Return False
        ' Save the original libelle to inform the user
        _strCodeDupliquer = rowSource.LIB_JOUR_TYPE
        ' Recuperation du nouveau code
        strCode = Me.Enregistrement.COD_JOUR_TYPE
        ' Copie des informations dans la nouvelle entree
        Me.Enregistrement.ItemArray = rowSource.ItemArray
        ' Copying the whole ItemArray also overwrote the generated code, so it is put back here,
        ' and the copy is marked deletable whatever the source said.
        Me.Enregistrement.COD_JOUR_TYPE = strCode
        Me.Enregistrement.FLAG_SUPPRIMABLE = True
        Me.Enregistrement.LIB_JOUR_TYPE = rowSource.LIB_JOUR_TYPE

        f_SauvegardeData()
        Return True
    End Function
    ''' <summary>
    ''' Requires a successful Valider since the last Ajouter or Charger; otherwise nothing is
    ''' committed.
    ''' </summary>
    Public Overrides Function Enregistrer() As Boolean
        ' Contrôle que l'objet ait été validé
        If Not _blnValide Then
            f_Message_Objet_Non_Valider()
            Return False
        End If
        ' Mise a jour de la collection principale
        Try
            Enregistrement.EndEdit()

            If _blnNouveau Then
                ' New rows reach the table only here; a code already present under the table's key
                ' makes the add throw, which is reported and returns False.
                _oPlanning.dsCalendrier.JOUR_TYPE_OLD.AddJOUR_TYPE_OLDRow(Enregistrement)
                _blnNouveau = False
            End If

        Catch ex As Exception
            f_Message_Objet_Non_Enregistrer("")
            Return False
        End Try

        ' Le calendrier a été modifié
        f_SauvegardeData()

        Return True
    End Function
    ''' <summary>
    ''' Refuses when nothing is loaded, when the row is marked not deletable, or when a standard day
    ''' type is still used by some week type.
    ''' </summary>
    Public Overrides Function Supprimer() As Boolean
        Dim strFiltre As String = String.Empty
        If Not _blnCharger Then
            f_Message_Objet_Non_Charger()
            Return False
        End If
        If Not Enregistrement.FLAG_SUPPRIMABLE Then
            _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0341", "Le jour type ne peut pas être supprimé.")
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        End If
        ' Verifie que le jour type n'est pas affecter a un jour de la semaine type
        ' Uniquement pour la catégorie standard
        If Enregistrement.CATEGORIE_JOUR_TYPE = 1 Then
            AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J1_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
            AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J2_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
            AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J3_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
            AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J4_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
            AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J5_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
            AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J6_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)
            AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J7_COD_JOUR_TYPEColumn, strFiltre, Enregistrement.COD_JOUR_TYPE, True)

            If _oPlanning.dsCalendrier.SEMAINE_TYPE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length > 0 Then
                _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0342", "Le jour type est associé à une semaine type, la suppression est impossible.")
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return False
            End If
        End If

        ' Confirmation de la suppression
        _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0343", "Etes-vous sûr de vouloir supprimer '%1' ?", Enregistrement.LIB_JOUR_TYPE)
        ' With messages disabled deletion goes ahead without asking; a user who declines gets True
        ' but the row stays loaded and untouched.
        If Active_Evenement_Message AndAlso f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Return True
        End If

        ' Supprime le jour de la collection
        Try
            ' Delete marks the row in the table; the object then holds no row, so another one can
            ' be loaded or added.
            Enregistrement.Delete()
            _blnCharger = False
            _blnNouveau = False
            _rowDetail = Nothing
        Catch ex As Exception
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Clearing _blnValide first means any failed check also blocks Enregistrer. Return codes: 1
    ''' for an empty code, 2 for an empty label, 3 for range errors; a uniqueness failure returns
    ''' False without setting a code.
    ''' </summary>
    Public Overrides Function Valider(ByRef p_intCodeRetour As Integer) As Boolean
        _blnValide = False

        If Enregistrement.COD_JOUR_TYPE.Trim.Length = 0 Then
            _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0344", "Le code du jour type n'est pas renseigné.")
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
            p_intCodeRetour = 1
            Return False
        End If
        ' Controle que le jour type ait un libellé valide
        If Enregistrement.LIB_JOUR_TYPE.Trim.Length = 0 Then
            _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0345", "Le libellé du jour type n'est pas renseigné.")
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
            p_intCodeRetour = 2
            Return False
        End If
        ' Controle que le jour type ait au moins une plage d'horaire valide
        ' Uniquement hors catégorie standard
        If (Enregistrement.CATEGORIE_JOUR_TYPE <> 1) AndAlso (Not CBool(Enregistrement.FLAG_PLAGE_1_ACTIVE)) Then
            _strMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0346", "Vous devez, au minimum, saisir une plage d'horaires.")
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
            p_intCodeRetour = 3
            Return False
        End If
        ' Controle que les plages horaires soient correctes 
        If Not f_ControlePlageHoraires() Then
            ' f_ControlePlageHoraires has already put the reason in _strMessage; it is shown here.
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop)
            p_intCodeRetour = 3
            Return False
        End If

        ' Verification que le code et libelle sont unique dans la collection 
        If Not Controle_Unicite(Enregistrement.COD_JOUR_TYPE, Enregistrement.LIB_JOUR_TYPE) Then
            Return False
        End If

        'si aucune erreur alors
        _blnValide = True
        Return True
    End Function
#End Region
End Class
End Namespace
