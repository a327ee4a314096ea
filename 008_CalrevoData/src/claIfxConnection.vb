' Owns the Informix connection and the single transaction that the command and reader wrappers
' attach to. It also gives them two helpers: SetErrorMsg formats driver errors, and
' ExtractParameters turns @name placeholders into positional parameters. Open builds a fresh
' IfxConnection from the inherited settings. BeginTransaction, Commit and Rollback keep
' _TransactionStarted in step with _oIfxTransaction, and each reports failure through a False
' return and _ErrorMsg rather than an exception.
Imports IBM.Data.Informix

Public Class claIfxConnection
    Inherits Calrevo.Data.claDataConnection

    Private _oIfxConnection As IfxConnection
    Private _oIfxTransaction As IfxTransaction

    ''' <summary>
    ''' Indexed by the integer value of eDataType in ExtractParameters, so the entries must stay in
    ''' that enumeration's order; several values share one driver type.
    ''' </summary>
    Public Shared IfxDataType() As IfxType = New IfxType() { _
        IfxType.VarChar, IfxType.DateTime, IfxType.SmallInt, IfxType.SmallInt, IfxType.SmallInt, _
        IfxType.[Integer], IfxType.[Decimal], IfxType.[Decimal], IfxType.[Decimal], IfxType.Text, _
        CType(110, IfxType), IfxType.[Integer]}

    ' Retourne l'IfxConnection
    Public ReadOnly Property IfxConnection() As IfxConnection
        Get
            Return Me._oIfxConnection
        End Get
    End Property

    ' Retourne l'IfxTransaction
    Public ReadOnly Property IfxTransaction() As IfxTransaction
        Get
            Return Me._oIfxTransaction
        End Get
    End Property


    Public Sub New()
        MyBase.New()

        Me._DataEngine = eDataEngine.Informix

        Me._UserId = ""
        Me._UserPassword = ""
        Me._DataSourceName = ""

        Me._DataBaseName = ""
        Me._HostName = ""
        Me._ServerName = ""
        Me._ClientLocale = ""
        Me._DatabaseLocale = ""
    End Sub

    Public Overrides Function Open() As Boolean
        ' An earlier connection that is not closed is closed first; a new object is always created
        ' below, so wrappers built on the old one must be rebuilt.
        If Not Me._oIfxConnection Is Nothing AndAlso Not Me._oIfxConnection.State = ConnectionState.Closed Then
            Me._oIfxConnection.Close()
        End If

        Me._oIfxConnection = New IfxConnection

        Me._TransactionStarted = False

        Me._oIfxConnection.ConnectionString = "Database=" & Me._DataBaseName & ";Host=" & Me._HostName & ";Server=" & Me._ServerName & ";User ID=" & _
            Me._UserId & ";Password=" & Me._UserPassword

        ' Each locale is appended only when set, otherwise the driver's default applies.
        If Me._ClientLocale.Length > 0 Then
            Me._oIfxConnection.ConnectionString &= ";Client Locale=" & Me._ClientLocale
        End If

        If Me._DatabaseLocale.Length > 0 Then
            Me._oIfxConnection.ConnectionString &= ";Database Locale=" & Me._DatabaseLocale
        End If

        Try
            Me._oIfxConnection.Open()
            Return True

        Catch ifxErr As IfxException
            ' Dropping the object on failure makes IsReady return False, and a later
            ' BeginTransaction then fails through the general Exception handler.
            Me._oIfxConnection = Nothing
            Me._ErrorMsg = Me.SetErrorMsg(ifxErr)
            Return False
        Catch err As Exception
            Me._oIfxConnection = Nothing
            Me._ErrorMsg = err.Message
            Return False
        End Try
    End Function
    Public Overrides Sub Close()
        If Not Me._oIfxConnection Is Nothing Then
            Me._oIfxConnection.Close()
            ' The object is kept after closing, so IsReady answers from its State.
            Me._TransactionStarted = False
        End If
    End Sub
    Public Overrides Function IsReady() As Boolean
        If Me._oIfxConnection Is Nothing Then
            Return False
        End If
        Return Me._oIfxConnection.State = ConnectionState.Open
    End Function

    Public Overrides Function BeginTransaction() As Boolean
        ' Only one transaction at a time; a nested begin is refused with a message rather than an
        ' exception.
        If Me._TransactionStarted Then
            Me._ErrorMsg = "Internal Error - Try to Start a Transaction Already Running"
            Return False
        End If

        Try
            Me._oIfxTransaction = Me._oIfxConnection.BeginTransaction
            Me._TransactionStarted = True
            Return True
        Catch ifxErr As IfxException
            Me._ErrorMsg = Me.SetErrorMsg(ifxErr)
            Return False
        Catch err As Exception
            Me._ErrorMsg = err.Message
            Return False
        End Try
    End Function
    Public Overrides Function Commit() As Boolean
        If Not Me._TransactionStarted Then
            Me._ErrorMsg = "Internal Error - Try to Commit a Transaction not Running"
            Return False
        End If

        Try
            Me._oIfxTransaction.Commit()
            Me._TransactionStarted = False
            Return True
        Catch ifxErr As IfxException
            Me._ErrorMsg = Me.SetErrorMsg(ifxErr)
            ' A failed commit is followed by a best-effort rollback whose own errors are ignored,
            ' and the flag is cleared either way, so a new transaction can be begun next.
            Try
                Me._oIfxTransaction.Rollback()
            Catch rollbackErr As Exception
            End Try
            Me._TransactionStarted = False
            Return False
        Catch err As Exception
            Me._ErrorMsg = err.Message
            Try
                Me._oIfxTransaction.Rollback()
            Catch rollbackErr As Exception
            End Try
            Me._TransactionStarted = False
            Return False
        End Try
    End Function
    Public Overrides Sub Rollback()
        ' Without a running transaction this does nothing; errors from the driver's Rollback are
        ' not caught here.
        If Me._TransactionStarted Then
            Me._oIfxTransaction.Rollback()
            Me._TransactionStarted = False
        End If
    End Sub


    Public Function SetErrorMsg(ByVal e As IfxException) As String
        Dim retour As String = ""

        ' Each driver error contributes its message, a line break and a "Code" line with its SQL
        ' state, with a further line break between errors; an exception with no errors yields an
        ' empty string.
        For i As Integer = 0 To e.Errors.Count - 1
            If (i > 0) Then
                retour &= vbCrLf
            End If
            retour &= e.Errors(i).Message & vbCrLf & "Code    : " & e.Errors(i).SQLState
        Next

        Return retour
    End Function

    ' Extraire les Parametres du Texte SQL et les ajouter au Command
    Public Function ExtractParameters(ByRef p_Command As IfxCommand, ByVal p_SQLText As String, _
                                      ByVal p_BagParameters As Hashtable) As Boolean
        Dim oBagParameter As claBagParameter
        Dim oIfxParam As IfxParameter

        Dim parName As String
        Dim parNameLower As String
        Dim lastpos As Integer
        Dim curpos As Integer
        Dim texte As String

        ' A name runs from the '@' up to the first of these characters or the end of the text; any
        ' other character, such as ';' or '(', stays part of the name.
        Dim InvalidCharcacters() As Char = {" "c, ","c, ")"c, "+"c, "-"c, "*"c, _
            "/"c, "%"c, "="c, "<"c, ">"c, "!"c}

        texte = p_SQLText

        lastpos = p_SQLText.IndexOf("@")

        ' Example: with '@a' and '@b' declared, "UPDATE t SET a=@A WHERE b=@b" yields tokens '@A'
        ' then '@b', two parameters, and the text "UPDATE t SET a=? WHERE b=?".
        Do While lastpos > -1
            curpos = p_SQLText.IndexOfAny(InvalidCharcacters, lastpos + 1)

            If curpos = -1 Then curpos = p_SQLText.Length

            parName = p_SQLText.Substring(lastpos, curpos - lastpos)
            parNameLower = parName.ToLower

            ' A token that was never declared gets no parameter but is still replaced by '?'
            ' below.
            If p_BagParameters.ContainsKey(parNameLower) Then
                oBagParameter = CType(p_BagParameters(parNameLower), claBagParameter)

                oIfxParam = New IfxParameter
                oIfxParam.ParameterName = parNameLower
                oIfxParam.IfxType = claIfxConnection.IfxDataType(CInt(oBagParameter.type))

                oIfxParam.SourceColumn = oBagParameter.Column
                oIfxParam.SourceVersion = CType(CInt(IIf(oBagParameter.Original, DataRowVersion.Original, DataRowVersion.Current)), DataRowVersion)

                ' Parameters are added in the order their tokens occur, which is the order in
                ' which the driver binds the '?' placeholders; a name used twice is added twice.
                p_Command.Parameters.Add(oIfxParam)
            End If

            ' With start 1 and count 1, Replace swaps only the first remaining occurrence, so
            ' repeated names are consumed one per pass.
            texte = Replace(texte, parName, "?", 1, 1)

            ' The scan continues in the unmodified p_SQLText, so positions are not shifted by the
            ' shortening of texte.
            lastpos = p_SQLText.IndexOf("@", lastpos + 1)
        Loop

        ' Extraction passes only when the parameter count equals the declared count, so a declared
        ' name absent from the text or used twice normally fails; parameters added before a
        ' failure stay on the command, and the text keeps its @ form.
        If p_BagParameters.Count <> p_Command.Parameters.Count Then Return False

        p_Command.CommandText = texte
        Return True
    End Function


End Class
