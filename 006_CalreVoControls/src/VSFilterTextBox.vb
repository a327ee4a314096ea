''' <summary>
''' Controle de filtrage de donnée
''' </summary>
Public Class VSFilterTextBox

#Region "Variables"
    ''' <summary>
    ''' Engine that decides the SQL dialect. SetSQLCommand reads it on every BuildFilter to choose
    ''' the wildcard and LIKE operators. getSQLDate and getSQLDateTime read it to choose the date
    ''' literal syntax, and IsValidComponentDate accepts letter-prefixed date parts only when it is
    ''' SQLServer.
    ''' </summary>
    Private m_Engine As eFilterTextBoxEngine = eFilterTextBoxEngine.DataSet            ' moteur de filtre
    ''' <summary>
    ''' Result of the last BuildFilter call and the only source of the Filter property. It is reset
    ''' to empty at the start of each build and left empty when parsing ends in the "Mark error"
    ''' sentinel.
    ''' </summary>
    Private m_strFilter As String = ""                                                    ' filtre en sorti sous le bon format
    ''' <summary>
    ''' Marker appended to BoxText when parsing fails. BuildFilter and GetOneValue strip it again,
    ''' so it is never parsed as part of the user's condition.
    ''' </summary>
    Private m_strFilterErrorFlag As String = " (?)"                                     ' témoin d'erreur du filtre
    ''' <summary>
    ''' May hold several column names separated by ';'. BuildFilter then sends the same input
    ''' through ParseMultiColumns, which builds one condition per column and ORs them together.
    ''' </summary>
    Private m_strColumnName As String = ""                                                ' Nom de la colonne
    ''' <summary>
    ''' Selects the parsing path: ParseSingleValue and ParseMultipleValues branch on it, and
    ''' ParseDateTime uses it to decide which characters are legal.
    ''' </summary>
    Private m_ColumnType As eFilterTextBoxColumnType = eFilterTextBoxColumnType.String  ' Type de la colonne
    ''' <summary>
    ''' Prefix used by ParseOneValue only when no relation is set. For example, alias "t" with
    ''' column "Name" gives "t.[Name]".
    ''' </summary>
    Private m_strTableAlias As String = ""                                                ' Alias de la DB
    ''' <summary>
    ''' Wildcard character of the current engine. SetSQLCommand overwrites it at each build with '%'
    ''' for SQLServer and '*' otherwise, so this initial value only matters before the first
    ''' BuildFilter.
    ''' </summary>
    Private m_strLikeChar As String = "%"                                                ' Char du WHERE LIKE
    ''' <summary>
    ''' Positive operator used by ParseBoolean. It is rewritten by SetSQLCommand before every build.
    ''' </summary>
    Private m_strLikeOperator As String = " LIKE "                                            ' Opérateur Like
    ''' <summary>
    ''' Negated counterpart used by ParseBoolean. A "false" value, or a negated "true", selects it.
    ''' </summary>
    Private m_strNotLikeOperator As String = " NOT LIKE "                                        ' Opérateur NOT LIKE
    ''' <summary>
    ''' When True, a plain string value without wildcards produces an equality condition instead of
    ''' a starts-with LIKE condition in ParseString.
    ''' </summary>
    Private m_bDefaultOperatorIsEqual As Boolean = False                                    ' Indique que l'opérateur par défaut est '=' au lieu de LIKE
    Private m_udtSQLDateFormat As VSPickerCalendar                                                    ' Pickercalendar pour récupérer le format Date SQL imposé
    Private m_bAllColumnsIsRelated As Boolean = False                                                ' Indique que toutes les colonnes de type comboboxcolumn sont reliées
    ''' <summary>
    ''' When set, ParseOneValue passes the column through getCastedColumn. For SQLServer it also
    ''' makes dates be emitted as quoted literals in m_strSQLDateFormat instead of CONVERT
    ''' expressions.
    ''' </summary>
    Private m_bCanCastColumn As Boolean = False                                                        ' Indique que la colonne reliés est en fait qu'un type string et peut être "castée" comme du non string
    ''' <summary>
    ''' Custom date format applied only when the engine is SQLServer and the column cast flag is
    ''' set. When it is empty, the fixed "yyyy-MM-dd" or "yyyy-MM-dd HH:mm:ss" forms are used.
    ''' </summary>
    Private m_strSQLDateFormat As String = ""                                                ' Format Date SQL imposé
    ''' <summary>
    ''' Letter prefix (Q, T, A, Y, M) latched by the first letter-led date component. ParseDateTime
    ''' resets it to NullChar before each parse. A later component with a different letter makes
    ''' IsValidComponentDate fail, so one filter can use only one kind of period.
    ''' </summary>
    Private m_chrDateOperator As Char                                                         ' Opérateur du filtre Date
    ''' <summary>
    ''' Lower bound substituted for empty or one-character date components and used by the "/" and
    ''' "&lt;=|" default ranges in ParseDateTime.
    ''' </summary>
    Private m_dtmMinDate As Date                                                              ' Date mini couvrant tout ce qui est plus petit pour Access
    ''' <summary>
    ''' Only meaningful while m_bHasRelation is True. SetRelation assigns it together with the
    ''' column name.
    ''' </summary>
    Private m_strRelationName As String                                                ' Nom de la relation
    Private m_strColumnRelationName As String                                        ' Nom de la colonne présente dans la relation
    ''' <summary>
    ''' Set only by SetRelation, and True only when both names were non-blank. While it is True,
    ''' ParseOneValue ignores the table alias and writes "relation.column".
    ''' </summary>
    Private m_bHasRelation As Boolean                                                ' Indique que le contrôle est lié à une relation
    ''' <summary>
    ''' When False, BuildFilter lowercases the whole input before any parsing. Keyword checks such
    ''' as "true"/"faux" and the 'h' time separator then also see lowercase text.
    ''' </summary>
    Private m_bCaseSensitive As Boolean                                              ' Filtrage sensible à la caste
#End Region

#Region "Constructeur"
    ''' <summary>
    ''' Constructeur
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Default MinDate of 1 January 1900. It is kept in the field so callers can change it
        ' through the MinDate property before building a filter.
        m_dtmMinDate = New Date(1900, 1, 1)
        m_bCaseSensitive = False
    End Sub
#End Region

#Region "Methods publiques"
    ''' <summary>
    ''' Parameterless Dispose that only delegates to the base class implementation.
    ''' </summary>
    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub
#End Region

#Region "Properties Publiques"
    ''' <summary>
    ''' Filtre au format SQL
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(""), _
     ComponentModel.Description("Chaine sql de filtrage.")> _
    Public ReadOnly Property Filter() As String
        Get
            ' Read-only on purpose: the value is produced exclusively by BuildFilter, so callers
            ' must call BuildFilter after changing the text or settings before reading it.
            Return m_strFilter
        End Get
    End Property

    ''' <summary>
    ''' Flag d'invalidité du filtre
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(" (?)"), _
     ComponentModel.Description("Chaine de témoin d'erreur dans la chaine de filtrage.")> _
    Public Property FilterErrorFlag() As String
        Get
            Return m_strFilterErrorFlag
        End Get
        Set(ByVal Value As String)
            ' Changing the flag while the box still shows the old flag means BuildFilter will no
            ' longer strip that old text, and it would then be parsed as input.
            m_strFilterErrorFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' Nom de la colonne associée au contrôle de filtre
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(""), _
     ComponentModel.Description("Nom de la colonne associée au contrôle.")> _
    Public Property ColumnName() As String
        Get
            Return m_strColumnName
        End Get
        Set(ByVal Value As String)
            ' Semicolon-separated names are accepted. For example, "Nom;Prenom" makes the same
            ' text filter either column.
            m_strColumnName = Value
        End Set
    End Property

    ''' <summary>
    ''' Type de la colonne associée au contrôle de filtre
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(GetType(eFilterTextBoxColumnType), "String"), _
     ComponentModel.Description("Type de donnée.")> _
    Public Property ColumnType() As eFilterTextBoxColumnType
        Get
            Return m_ColumnType
        End Get
        Set(ByVal Value As eFilterTextBoxColumnType)
            ' Takes effect at the next BuildFilter, since every parser reads m_ColumnType at call
            ' time.
            m_ColumnType = Value
        End Set
    End Property

    ''' <summary>
    ''' La colonne relié est en réalité de type string et doit être convertie.
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(False), _
     ComponentModel.Description("Indique que la colonne est en réalité de type string et doit être convertie.")> _
    Public Property ColumnCast() As Boolean
        Get
            Return m_bCanCastColumn
        End Get
        Set(ByVal value As Boolean)
            ' Read at build time by SetSQLCommand, getSQLDate, getSQLDateTime and ParseOneValue.
            m_bCanCastColumn = value
        End Set
    End Property

    ''' <summary>
    ''' Moteur du filtre
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(GetType(eFilterTextBoxEngine), "Dataset"), _
     ComponentModel.Description("Moteur du support des données.")> _
    Public Property Engine() As eFilterTextBoxEngine
        Get
            Return m_Engine
        End Get
        Set(ByVal Value As eFilterTextBoxEngine)
            ' Changing the engine does not rewrite the existing Filter; the new dialect is applied
            ' by SetSQLCommand on the next BuildFilter.
            m_Engine = Value
        End Set
    End Property

    ''' <summary>
    ''' Alias de la table associée au contrôle de filtre
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(""), _
     ComponentModel.Description("Alias de la table.")> _
    Public Property TableAlias() As String
        Get
            Return m_strTableAlias
        End Get
        Set(ByVal Value As String)
            ' Ignored whenever a relation has been set through SetRelation.
            m_strTableAlias = Value
        End Set
    End Property

    ''' <summary>
    ''' Indique si l'opérateur par défaut est "=" au lieu de LIKE
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(False), _
     ComponentModel.Description("Indique si l'opérateur par défaut est '='.")> _
    Public Property DefaultOperatorIsEqual() As Boolean
        Get
            Return m_bDefaultOperatorIsEqual
        End Get
        Set(ByVal Value As Boolean)
            ' Consulted only in ParseString for String-typed columns whose value contains no
            ' wildcard.
            m_bDefaultOperatorIsEqual = Value
        End Set
    End Property

    ''' <summary>
    ''' Retourne où affecte le format Date SQL imposé du contrôle
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(""), _
     ComponentModel.Description("Format Date SQL imposé.")> _
    Public Property SQLDateFormat() As String
        Get
            Return m_strSQLDateFormat
        End Get
        Set(ByVal Value As String)
            ' Passed directly to Date.ToString, so it must be a valid .NET date format string.
            m_strSQLDateFormat = Value
        End Set
    End Property

    ''' <summary>
    ''' Date mini permise si le filtre ne contient que =
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(""), _
     ComponentModel.Description("Date minimale si le filtre ne contient que =.")> _
    Public Property MinDate() As Date
        Get
            Return m_dtmMinDate
        End Get
        Set(ByVal Value As Date)
            ' Used both as the replacement for empty date components and as the lower bound of the
            ' default ranges.
            m_dtmMinDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Le filtrage est sensible à la caste
    ''' </summary>
    <ComponentModel.Category("Filtre"), _
     ComponentModel.DefaultValue(""), _
     ComponentModel.Description("Le filtre est sensible à la caste")> _
    Public Property [CaseSensitive]() As Boolean
        Get
            Return m_bCaseSensitive
        End Get
        Set(ByVal Value As Boolean)
            ' Checked once per BuildFilter, before parsing starts.
            m_bCaseSensitive = Value
        End Set
    End Property
#End Region

#Region "Methods Publiques"
    ''' <summary>
    ''' Affecte les noms de relation et de colonne associé à la colonne liée.
    ''' </summary>
    ''' <param name="p_strRelationName">Nom de la relation</param>
    ''' <param name="p_strColumnRelationName">Nom de la colonne dans la relation</param>
    Public Sub SetRelation(ByVal p_strRelationName As String, _
                           ByVal p_strColumnRelationName As String)
        ' Both names must contain non-blank text; otherwise the flag is cleared. In that case the
        ' previously stored names stay in the fields but are no longer used. A Nothing argument
        ' throws when Trim is called on it.
        If p_strColumnRelationName.Trim.Length > 0 Then
            If p_strRelationName.Trim.Length > 0 Then
                Me.m_strRelationName = p_strRelationName
                Me.m_strColumnRelationName = p_strColumnRelationName
                Me.m_bHasRelation = True
                Return
            End If
        End If
        ' Reached for any blank name, so calling SetRelation("", "") is the way to detach a
        ' relation.
        Me.m_bHasRelation = False
    End Sub

    ''' <summary>
    ''' Indique si le contrôle contient une seule valeur
    ''' </summary>
    Public Function ContainsOneValue() As Boolean
        ' Characters that signal a range, list, operator or wildcard. Their presence means the box
        ' holds an expression rather than a single value.
        Dim cTemp As Char() = {"<"c, ">"c, ";"c, ":"c, "*"c, "%"c}
        ' Blank or whitespace-only text never counts as a single value.
        If String.IsNullOrEmpty(Me.BoxText.Trim) Then
            Return False
        Else
            ' Boolean columns count as one value as soon as some text is present, whatever
            ' characters it contains.
            If m_ColumnType = eFilterTextBoxColumnType.Boolean Then
                Return True
            Else
                ' For example, "42" returns True, while "10;20" or "ab*" return False. The default
                ' error flag " (?)" contains none of these characters, so it does not affect the
                ' test.
                Return Me.BoxText.IndexOfAny(cTemp) = -1
            End If
        End If
    End Function

    ''' <summary>
    ''' Retourne la valeur contenue par le contrôle
    ''' </summary>
    Public Function GetOneValue() As String
        ' The error flag is removed after the single-value check so that the caller gets the bare
        ' value. Anything that fails the check returns an empty string rather than Nothing.
        If ContainsOneValue() Then
            Return Me.BoxText.Replace(m_strFilterErrorFlag, "").Trim
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Retourne Vrai si le filtre a été construit
    ''' </summary>
    Public Function BuildFilter() As Boolean
        ' Returns True when the input is blank or parsed successfully, and False only when a
        ' parser returned the "Mark error" sentinel. Other outcomes, such as " (1=0) " for
        ' rejected patterns, are stored as the filter and still count as success.
        Dim strFilter As String
        Dim strReturn As String
        Dim iStatus As Integer = -1

        m_strFilter = ""
        strReturn = ""

        ' Must run before any parsing, because GetSqlCommandCount, ParseString and
        ' PrepareSQLAgainstInjectionProtection all read the wildcard and operators that it sets
        ' for the current engine.
        SetSQLCommand()

        ' Removes a flag left by an earlier failed build so that it neither gets parsed nor
        ' accumulates when the same error repeats.
        BoxText = BoxText.Replace(m_strFilterErrorFlag, "")
        strFilter = BoxText.Trim()

        ' Lowercasing happens here once, so all later comparisons in the parsers work on the
        ' normalised text.
        If Not m_bCaseSensitive Then
            strFilter = strFilter.ToLower
        End If

        ' Blank input gives an empty filter and reports success.
        If strFilter.Length = 0 Then
            m_strFilter = ""
            BuildFilter = True
        Else
            ' Calcul du résultat
            If m_strColumnName.IndexOf(";") > -1 Then
                ' A ';' in the column name, not in the value, selects the multi-column path.
                strReturn = ParseMultiColumns(strFilter)
            Else
                strReturn = ParseOneValue(strFilter, m_strColumnName)
            End If

            ' gestion d'erreur
            If strReturn = "Mark error" Then
                m_strFilter = ""
                ' A zero status turns the return value to False. iStatus keeps its initial -1 on
                ' success, which makes the final expression True.
                iStatus = 0
                ' affecte le flag d'erreur
                BoxText &= m_strFilterErrorFlag
            Else
                ' affecte le résultat final
                m_strFilter = strReturn
            End If

            ' Assigning to the function name sets the return value. There is no early exit, so
            ' both branches end here.
            BuildFilter = iStatus <> 0
        End If
    End Function

    ''' <summary>
    ''' Affecte la valeur demandé à la Box
    ''' </summary>
    ''' <param name="Text">Valeur à afficher</param>
    ''' <param name="p_EraseIfEquals">Efface la Box si la valeur est identique</param>
    Public Overloads Sub SetDataValue(ByVal Text As String, _
                                      Optional ByVal p_EraseIfEquals As Boolean = True)
        ' Normalises the incoming value to the display format of the column type before it is
        ' compared with or written to the box. The comparison below therefore sees the same text
        ' the box would show.
        Select Case m_ColumnType
            Case eFilterTextBoxColumnType.Date
                Text = FormatDateComponent(Text)
            Case eFilterTextBoxColumnType.DateTime
                Text = FormatDateTimeComponent(Text)
            Case eFilterTextBoxColumnType.MinTimeSpan, eFilterTextBoxColumnType.IntTimeSpan
                Text = FormatTimeSpanComponent(Text)
        End Select

        ' Toggle behaviour: when the formatted value already equals the box text, the box is
        ' cleared instead. Setting the same value twice therefore removes it.
        If p_EraseIfEquals Then
            If Not Text = Me.BoxText Then
                Me.BoxText = Text
            Else
                Me.BoxText = String.Empty
            End If
        Else
            ' With p_EraseIfEquals set to False, the value is always written, even when it is
            ' unchanged.
            Me.BoxText = Text
        End If
    End Sub
#End Region

#Region "Methods privées"
    ''' <summary>
    ''' IsDate and CDate parse with the current culture. Text that does not parse is returned
    ''' unchanged, so a partial or operator-laden entry survives formatting.
    ''' </summary>
    Private Function FormatDateComponent(ByVal p_strDate As String) As String
        If IsDate(p_strDate) Then
            ' The fixed "dd/MM/yyyy" output is day-first regardless of culture, matching the form
            ' the date parsers expect later.
            Return CDate(p_strDate).ToString("dd/MM/yyyy")
        Else
            Return p_strDate
        End If
    End Function

    ''' <summary>
    ''' Same as FormatDateComponent, but with the time appended after the literal " à ". The result
    ''' has the form "dd/MM/yyyy à HH:mm".
    ''' </summary>
    Private Function FormatDateTimeComponent(ByVal p_strDate As String) As String
        If IsDate(p_strDate) Then
            Return CDate(p_strDate).ToString("dd/MM/yyyy à HH:mm")
        Else
            Return p_strDate
        End If
    End Function

    ''' <summary>
    ''' Treats the input as a number of minutes and displays it as hours:minutes. For example, 135
    ''' gives "2:15", and 1500 gives "25:00" because TotalHours is floored rather than wrapped at
    ''' 24.
    ''' </summary>
    Private Function FormatTimeSpanComponent(ByVal p_strTimeSpan As String) As String
        Dim ts As TimeSpan
        Dim dec As Double

        ' Double.TryParse uses the current culture. Non-numeric input is returned as typed.
        If System.Double.TryParse(p_strTimeSpan, dec) Then
            ts = TimeSpan.FromMinutes(dec)
            ' Minutes are padded to two digits, so 65 minutes becomes "1:05" rather than "1:5".
            Return Math.Floor(ts.TotalHours).ToString() & ":" & ts.Minutes.ToString.PadLeft(2, "0"c)
        Else
            Return p_strTimeSpan
        End If
    End Function

    ''' <summary>
    ''' Affecte les autre variables selon le moteur
    ''' </summary>
    Private Sub SetSQLCommand()
        ' Sets the wildcard character and the LIKE/NOT LIKE operator spellings for the engine.
        ' Both SQLServer branches assign the same operators. For the other engines, the cast flag
        ' selects between mixed-case and upper-case spellings.
        Select Case Me.m_Engine
            Case eFilterTextBoxEngine.SQLServer
                m_strLikeChar = "%"
                If m_bCanCastColumn Then
                    m_strLikeOperator = " Like "
                    m_strNotLikeOperator = " Not Like "
                Else
                    m_strLikeOperator = " Like "
                    m_strNotLikeOperator = " Not Like "
                End If
            Case Else
                ' '*' is the wildcard used for non-SQLServer engines. ParseSingleValue and
                ' ParseMultiValue convert both '*' and '%' from the user's text into this
                ' character.
                m_strLikeChar = "*"
                If m_bCanCastColumn Then
                    m_strLikeOperator = " Like "
                    m_strNotLikeOperator = " Not Like "
                Else
                    m_strLikeOperator = " LIKE "
                    m_strNotLikeOperator = " NOT LIKE "
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Retourne le type date converti au format SQL
    ''' </summary>
    ''' <param name="dtmDate">Date à convertir</param>
    Private Function getSQLDate(ByVal dtmDate As Date) As String
        ' Builds a date-only literal. Time parts are dropped by the formats used here, so callers
        ' use it only for values at midnight.
        Select Case Me.m_Engine
            Case eFilterTextBoxEngine.SQLServer
                ' With the cast flag, the column is compared as text, so the date is emitted as a
                ' quoted string in the custom or ISO-like format.
                If m_bCanCastColumn Then
                    If Not String.IsNullOrEmpty(m_strSQLDateFormat) Then
                        Return "'" & dtmDate.ToString(m_strSQLDateFormat) & "'"
                    Else
                        Return "'" & dtmDate.ToString("yyyy-MM-dd") & "'"
                    End If
                Else
                    ' Without the cast flag, SQL Server gets an explicit CONVERT with style 102
                    ' and a zero time.
                    Return "CONVERT(DATETIME, '" & dtmDate.ToString("yyyy-MM-dd 00:00:00") & "', 102)"
                End If
            Case Else
                ' Other engines get a '#'-delimited month-first literal, for example
                ' "#MM/dd/yyyy#".
                Return "#" & dtmDate.ToString("MM/dd/yyyy") & "#"
        End Select
    End Function

    ''' <summary>
    ''' Retourne le type date converti au format SQL avec heure
    ''' </summary>
    ''' <param name="dtmDate">Date à convertir</param>
    Private Function getSQLDateTime(ByVal dtmDate As Date) As String
        ' Like getSQLDate, but keeps hours, minutes and seconds. It is chosen by FeedComponentDate
        ' whenever the parsed value is not at midnight.
        Select Case Me.m_Engine
            Case eFilterTextBoxEngine.SQLServer
                If m_bCanCastColumn Then
                    If Not String.IsNullOrEmpty(m_strSQLDateFormat) Then
                        Return "'" & dtmDate.ToString(m_strSQLDateFormat) & "'"
                    Else
                        Return "'" & dtmDate.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                    End If
                Else
                    ' Without the cast flag, SQLServer still receives a plain quoted ISO-like
                    ' timestamp here rather than a CONVERT expression.
                    Return "'" & dtmDate.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                End If
            Case Else
                Return "#" & dtmDate.ToString("MM/dd/yyyy HH:mm:ss") & "#"
        End Select
    End Function

    ''' <summary>
    ''' Retourne le format date selon le moteur SQL
    ''' </summary>
    ''' <param name="strDate">Chaine à formater</param>
    Private Function FormatDate(ByVal strDate As String) As String
        ' Removes a double-quote character that sits between two digit groups in date text. Each
        ' match is wrapped in pairs of single quotes, which the final Replace then deletes.
        Dim iCnt, iLastCnt As Integer
        Dim s As String = strDate

        ' A quote must leave at least two characters after it, so the iCnt + 2 digit checks stay
        ' in range.
        iLastCnt = s.Length - 2
        iCnt = strDate.IndexOf(ControlChars.Quote)

        Do While iCnt > -1 AndAlso iCnt < iLastCnt
            ' Quotes at positions 0 to 2 are skipped, because every pattern inspects three
            ' characters to the left.
            If iCnt > 2 Then
                ' Pattern with 'N' three characters before the quote and two digits on each side.
                ' For example, N12"34 becomes N12''''34, then N1234 after the final Replace.
                If s.Chars(iCnt - 3) = "N"c Then    ' Cas du N° de semaine
                    If Char.IsDigit(s, iCnt - 2) And Char.IsDigit(s, iCnt - 1) And Char.IsDigit(s, iCnt + 1) And Char.IsDigit(s, iCnt + 2) Then
                        s = s.Substring(0, iCnt) & "''''" & s.Substring(iCnt + 1)
                    End If
                ElseIf Char.IsWhiteSpace(s, iCnt - 3) Then
                    If Char.IsDigit(s, iCnt - 2) And Char.IsDigit(s, iCnt - 1) And Char.IsDigit(s, iCnt + 1) And Char.IsDigit(s, iCnt + 2) Then
                        s = s.Substring(0, iCnt - 3) & " ''" & s.Substring(iCnt - 2, 2) & "''''" & s.Substring(iCnt + 1)
                    End If
                ElseIf Char.IsWhiteSpace(s, iCnt - 2) Then
                    If Char.IsDigit(s, iCnt - 1) And Char.IsDigit(s, iCnt + 1) And Char.IsDigit(s, iCnt + 2) Then
                        s = s.Substring(0, iCnt - 2) & " '" & s.Substring(iCnt - 1, 1) & "''''" & s.Substring(iCnt + 1)
                    End If
                End If
            End If

            iCnt = strDate.IndexOf(ControlChars.Quote, iCnt + 1)
        Loop

        ' Deletes every pair of single quotes, including any the user typed, which removes the
        ' markers inserted above.
        Return s.Replace("''", "")
    End Function

    ''' <summary>
    ''' Vérifie la validité d'une partie date avant de la traiter
    ''' </summary>
    ''' <param name="p_strColumn">Colonne</param>
    ''' <param name="p_strOperator">Opérateur</param>
    ''' <param name="p_strValue">Valeur</param>
    Private Function IsValidComponentDate(ByRef p_strColumn As String, _
                                          ByRef p_strOperator As String, _
                                          ByRef p_strValue As String) As Boolean
        ' Validates and rewrites one date slot in place. Column, operator and value are passed
        ' ByRef so that the caller's slot variables receive the SQL-ready forms.
        Dim c As Char

        ' An empty or one-character component, or the "=|##" marker, becomes the MinDate literal.
        ' Unused slots therefore always carry a valid value and are not reported as errors.
        If p_strValue.Length < 2 OrElse p_strValue = "=|##" Then
            p_strValue = getSQLDateTime(m_dtmMinDate)
            Return True
        Else
            ' Only the first character decides the branch: a digit means a date, a letter means a
            ' period prefix.
            c = p_strValue.ToUpper.Chars(0)

            ' Letter prefixes are honoured only for SQLServer. Every other engine sends the
            ' component straight to date parsing.
            If m_Engine = eFilterTextBoxEngine.SQLServer Then
                If Char.IsDigit(c) Then
                    ' A digit-led value is a full date unless a period letter is already latched.
                    ' In that case a short value of under five characters is read as a period
                    ' number, for example quarter "2" after "Q".
                    If m_chrDateOperator = ControlChars.NullChar Then
                        Return FeedComponentDate(p_strOperator, p_strValue)
                    ElseIf p_strValue.Length < 5 Then
                        Return FeedTwinComponentDate(p_strColumn, p_strOperator, p_strValue)
                    Else
                        Return FeedComponentDate(p_strOperator, p_strValue)
                    End If
                Else
                    ' The first letter seen is latched in m_chrDateOperator. A different letter in
                    ' another slot of the same filter fails the parse.
                    If m_chrDateOperator = ControlChars.NullChar Then
                        m_chrDateOperator = c
                    ElseIf Not m_chrDateOperator = c Then
                        Return False
                    End If

                    ' The letter is removed so that FeedTwinComponentDate receives only the
                    ' numeric part.
                    p_strValue = p_strValue.Substring(1)
                    Return FeedTwinComponentDate(p_strColumn, p_strOperator, p_strValue)
                End If
            Else
                Return FeedComponentDate(p_strOperator, p_strValue)
            End If
        End If
    End Function

    ''' <summary>
    ''' Turns a period number into a column expression and value according to the latched letter.
    ''' Letters other than Q, T, A, Y and M fail.
    ''' </summary>
    Private Function FeedTwinComponentDate(ByRef p_strColumn As String, _
                                           ByRef p_strOperator As String, _
                                           ByRef p_strValue As String) As Boolean
        Dim iStartMonth As Integer
        Dim iEndMonth As Integer

        Select Case m_chrDateOperator
            ' Quarter case: the column is wrapped in Month() and the quarter number is mapped to
            ' its first and last months.
            Case "Q"c, "T"c
                ' Trimestre
                p_strColumn = "Month(" & p_strColumn & ")"
                ' Premier mois du trimestre
                iStartMonth = CInt((Val(p_strValue) - 1) * 3 + 1)
                ' Dernier mois du trimestre
                iEndMonth = CInt(Val(p_strValue) * 3)

                Select Case p_strOperator
                    ' "=" and ">" compare against the quarter's last month (6 for quarter 2),
                    ' while ">=" and "<" use its first month (4).
                    Case "="
                        p_strValue = CStr(iEndMonth)
                    Case ">"
                        p_strValue = CStr(iEndMonth)
                    Case ">="
                        p_strValue = CStr(iStartMonth)
                    Case "<"
                        p_strValue = CStr(iStartMonth)
                    Case "><"
                        p_strOperator = "between"
                        p_strValue = "" & CStr(iStartMonth) & " and " & CStr(iStartMonth + 1) & " and " & CStr(iEndMonth) & ")"
                    Case Else
                        p_strOperator = ""
                        p_strValue = "" & CStr(iStartMonth) & " and " & CStr(iStartMonth + 1) & " and " & CStr(iEndMonth) & ")"
                End Select
            Case "A"c, "Y"c
                p_strColumn = "" & p_strColumn & ")"
            Case "M"c
                ' Month case: only the column is wrapped in Month(). The value keeps the typed
                ' month number.
                p_strColumn = "Month(" & p_strColumn & ")"
            Case Else
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Parses a full date value and replaces it with the engine-specific literal. It returns False
    ''' when the text is not a date in the current culture.
    ''' </summary>
    Private Function FeedComponentDate(ByRef p_strOperator As String, _
                                       ByRef p_strValue As String) As Boolean
        Dim dtmValue As Date
        Dim bAddDay As Boolean = False

        If p_strOperator = "" AndAlso p_strValue.IndexOf("") = -1 Then
            bAddDay = True
            p_strOperator = ""
        End If
        If p_strOperator = "" AndAlso p_strValue.IndexOf("") = -1 Then
            bAddDay = True
            p_strOperator = ""
        End If

        p_strValue = p_strValue.Replace("", "").Replace("", "").Replace("", "")

        ' IsDate and CDate follow the current culture, so the day/month order typed by the user
        ' must match it.
        If IsDate(p_strValue) Then
            dtmValue = CDate(p_strValue)
            ' When bAddDay was set, the date moves one day forward before formatting.
            If bAddDay Then
                dtmValue = dtmValue.AddDays(1)
            End If
            ' The value is compared with its own midnight. A pure date uses the shorter date
            ' literal, and any time of day uses the date-time literal.
            If Date.Compare(dtmValue.Date, dtmValue) = 0 Then
                p_strValue = getSQLDate(dtmValue)
            Else
                p_strValue = getSQLDateTime(dtmValue)
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Retourne la colonne convertie pour le test de cast sur colonne liée
    ''' </summary>
    ''' <param name="p_strColName">nom de la colonne</param>
    Private Function getCastedColumn(ByVal p_strColName As String) As String
        Dim strReturn As String

        Select Case Me.m_Engine
            Case eFilterTextBoxEngine.DataSet
                Select Case m_ColumnType
                    Case eFilterTextBoxColumnType.Integer
                        strReturn = "" & p_strColName & ""
                    Case eFilterTextBoxColumnType.Decimal, eFilterTextBoxColumnType.Pourcent
                        strReturn = "" & p_strColName & ""
                    Case Else
                        strReturn = "" & p_strColName & ""
                End Select
            Case eFilterTextBoxEngine.SQLServer
                Select Case m_ColumnType
                    Case eFilterTextBoxColumnType.Integer
                        strReturn = "" & p_strColName & ""
                    Case eFilterTextBoxColumnType.Decimal, eFilterTextBoxColumnType.Pourcent
                        strReturn = "" & p_strColName & ""
                    Case Else
                        strReturn = "" & p_strColName & ""
                End Select
            Case Else
                strReturn = "" & p_strColName & ""
        End Select

        Return strReturn
    End Function

    ''' <summary>
    ''' Convertit la durée saisie en un total unique
    ''' </summary>
    ''' <param name="strDate">durée à convertir</param>
    Private Function isValidTimeSpan(ByRef strDate As String) As Boolean
        ' Reads three digit groups separated by '/'. A leading '*', a leading '/' and a trailing
        ' 'S' are optional, and the match ignores case.
        Dim myRegExpression As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("\*?\/?(?<ValueH>[0-9]+)\/(?<ValueM>[0-9]+)\/(?<ValueS>[0-9]+)S?", _
                                                                                                               System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim myMatch As System.Text.RegularExpressions.Match = myRegExpression.Match(strDate)
        ' Groups that did not match are empty strings, and Val of an empty string is 0. Text that
        ' does not match therefore becomes "0".
        Dim hours As Integer = CInt(Val(myMatch.Groups("ValueH").Value))
        Dim minutes As Integer = CInt(Val(myMatch.Groups("ValueM").Value))
        Dim mySeconds As Integer = CInt(Val(myMatch.Groups("ValueS").Value))

        ' Total = hours * 1440 + minutes * 60 + seconds. For example, "1/2/3" gives 1440 + 120 + 3
        ' = 1563.
        strDate = CStr((hours * 1440) + (minutes * 60) + mySeconds)

        ' The only return path, so callers cannot detect a malformed duration. ParseDateTime
        ' ignores the result anyway.
        Return True
    End Function

    ''' <summary>
    ''' Vérifie si la chaine en entrée est un nombre
    ''' </summary>
    ''' <param name="strValue">chaine de test</param>
    Private Function isCorrectFormatNumber(ByVal strValue As String) As Boolean
        ' Returns True only when the whole string is digits, plus at most one '.' for Decimal or
        ' Pourcent columns. Signs, commas and spaces fail.
        Dim c As Char
        Dim bFoundDot As Boolean = False                   ' Balise la présence d'un point décimal déjà trouvé
        ' Despite its name, this flag means the text is valid. It starts True and is cleared at
        ' the first illegal character.
        Dim bEmpty As Boolean = True

        If strValue.Length > 0 Then
            For iCnt As Integer = 0 To strValue.Length - 1
                c = strValue.Chars(iCnt)

                ' For example, "12.5" passes for Decimal but fails for Integer, and "1.2.3" fails
                ' on the second dot.
                If CStr(c) = "." Then
                    If ((Me.m_ColumnType = eFilterTextBoxColumnType.Decimal) OrElse _
                         (Me.m_ColumnType = eFilterTextBoxColumnType.Pourcent)) AndAlso _
                       Not bFoundDot Then
                        bFoundDot = True
                    Else
                        bEmpty = False
                        Exit For
                    End If
                ElseIf Not Char.IsDigit(c) Then
                    bEmpty = False
                    Exit For
                End If
            Next
        Else
            ' An empty string is rejected. A doubled or trailing ';' in a list therefore produces
            ' an error in ParseValue.
            bEmpty = False
        End If

        Return bEmpty
    End Function

    ''' <summary>
    ''' Applies the same user input to each ';'-separated column name and ORs the results. For
    ''' example, columns "A;B" give " ( condA Or condB ) ".
    ''' </summary>
    Private Function ParseMultiColumns(ByVal strFilter As String) As String
        ' Fragmente la chaine à traiter
        Dim strValues As String() = Me.m_strColumnName.Split(New Char() {";"c})
        ' Parse le premier
        Dim strTempVal As String = ParseOneValue(strFilter, strValues(0))

        ' An error on the first column is returned unchanged, so BuildFilter still recognises the
        ' exact "Mark error" sentinel.
        If Not strTempVal = "Mark error" Then
            ' Itération des colonnes groupées
            For i As Integer = 1 To strValues.Length - 1
                strTempVal = strTempVal & " Or " & ParseOneValue(strFilter, strValues(i))
            Next
            ' Reconstruction avec parenthèses
            strTempVal = " ( " & strTempVal & " ) "
        End If

        Return strTempVal
    End Function

    ''' <summary>
    ''' Retourne la colonne et sa valeur filtrée pour la SQL query
    ''' selon le type de la colonne et la valeur en entrée
    ''' </summary>
    ''' <param name="p_strFilter">valeur de la colonne</param>
    ''' <param name="p_strColName">nom de la colonne</param>
    Private Function ParseOneValue(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        ' Builds the column reference, then dispatches to the list or single-value parser.
        Dim strColumn As String

        ' Without a relation, the name is bracketed and optionally prefixed by the table alias.
        ' For example, alias "t" and "Prix" give "t.[Prix]", and no alias gives "[Prix]".
        If Not m_bHasRelation Then
            If Not String.IsNullOrEmpty(m_strTableAlias) Then
                strColumn = m_strTableAlias & ".[" & p_strColName & "]"
            Else
                strColumn = "[" & p_strColName & "]"
            End If
        Else
            ' With a relation, the relation and column names are used as given, without brackets
            ' or alias.
            strColumn = "" & Me.m_strRelationName & "." & Me.m_strColumnRelationName
        End If
        ' CAST colonne
        If m_bCanCastColumn Then
            ' Casting wraps the already-built reference, so it applies equally to aliased,
            ' bracketed and related columns.
            strColumn = getCastedColumn(strColumn)
        End If

        If p_strFilter.Contains("") AndAlso Not p_strFilter.StartsWith("") Then
            p_strFilter = p_strFilter.Replace("", "")
        End If

        If p_strFilter.Replace("", "").IndexOf(";") > -1 Then
            Return ParseMultipleValues(p_strFilter, strColumn)
        Else
            Return ParseSingleValue(p_strFilter, strColumn)
        End If
    End Function

    ''' <summary>
    ''' Traite une seule valeur selon le type de la colonne
    ''' </summary>
    ''' <param name="p_strFilter">valeur de la colonne</param>
    ''' <param name="p_strColName">nom de la colonne</param>
    Private Function ParseSingleValue(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        ' Normalises the value for its column type, then hands it to the matching parser. Only
        ' String and Text fall through to ParseString at the end.
        Select Case m_ColumnType
            Case eFilterTextBoxColumnType.String, eFilterTextBoxColumnType.Text
                ' '*' and '%' typed by the user are both mapped to the engine's wildcard, so
                ' GetSqlCommandCount counts them uniformly.
                p_strFilter = p_strFilter.Replace("*", m_strLikeChar).Replace("%", m_strLikeChar)

            Case eFilterTextBoxColumnType.Integer, eFilterTextBoxColumnType.Decimal, eFilterTextBoxColumnType.Pourcent
                ' Strip formating characters
                p_strFilter = p_strFilter.Replace("$", "").Replace(ChrW(&HA0), ChrW(&H20))
                ' Numbers share the date/time slot parser, which handles the operator characters
                ' and decimal rules for numeric types.
                Return ParseDateTime(p_strFilter, p_strColName)

            Case eFilterTextBoxColumnType.Date, eFilterTextBoxColumnType.DateTime
                ' Date text first goes through FormatDate to remove quotes embedded between digit
                ' groups.
                p_strFilter = FormatDate(p_strFilter)
                Return ParseDateTime(p_strFilter, p_strColName)

            Case eFilterTextBoxColumnType.MinTimeSpan, eFilterTextBoxColumnType.IntTimeSpan
                ' Duration text is lowercased, and 'h' becomes ':' so that "1h30" is read as
                ' "1:30". 'à' becomes '^'.
                p_strFilter = p_strFilter.ToLower().Replace("à", "^").Replace("h", ":").Replace(ChrW(&HA0), ChrW(&H20)).Replace("$", "")
                Return ParseDateTime(p_strFilter, p_strColName)

            Case eFilterTextBoxColumnType.Boolean
                Return ParseBoolean(p_strFilter, p_strColName)

            Case Else
                ' Unhandled types give an empty filter. BuildFilter treats that as success, not as
                ' an error.
                Return ""
        End Select

        Return ParseString(p_strFilter, p_strColName)
    End Function

    ''' <summary>
    ''' Retourne la condition parsée pour du numérique, du DateTime ou du TimeSpan
    ''' </summary>
    ''' <param name="p_strFilter">condition</param>
    ''' <param name="p_strColName">nom de la colonne</param>
    Private Function ParseDateTime(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        ' Parses numeric, date and duration conditions into at most three slots. Slot 1 follows
        ' '-', slot 2 follows '%', and slot 3 follows '/' or starts implicitly at the first value
        ' character. Each slot has its own column, operator and value, which are assembled at the
        ' end.
        Dim strReturn As String = ""
        Dim strColumn2 As String = ""
        Dim strColumn1 As String = ""
        Dim strColumn3 As String = ""
        Dim strOperator2 As String = ""
        Dim strOperator1 As String = ""
        Dim strOperator3 As String = ""
        Dim strValue2 As String = ""
        Dim strValue1 As String = ""
        Dim strValue3 As String = ""
        Dim strJoinOperator As String = ""
        Dim c As Char
        Dim bParsable As Boolean = True
        Dim bSet As Boolean = False
        ' 0 means no slot is open yet. The first value character without a preceding operator
        ' opens slot 3 with operator "/".
        Dim iPosition As Short = 0

        ' Clears the period letter latched by a previous parse, because IsValidComponentDate
        ' compares against it.
        m_chrDateOperator = ControlChars.NullChar

        ' ------- Préparation de la chaine à analyser -------------------------------
        If m_ColumnType <> eFilterTextBoxColumnType.MinTimeSpan AndAlso _
           m_ColumnType <> eFilterTextBoxColumnType.IntTimeSpan Then
            ' For non-duration types, '~' becomes '-' with a leading '%'. This turns the entry
            ' into a slot-2 then slot-1 pair.
            If p_strFilter.IndexOf("~") > -1 Then
                p_strFilter = "%" & p_strFilter.Replace("~", "-")
            End If
            ' '×' becomes 'd' and the text gets the "=~" prefix.
            If p_strFilter.IndexOf("×") > -1 Then
                p_strFilter = "=~" & p_strFilter.Replace("×", "d")
            End If
        End If
        ' Gestion des valeurs par défaut
        If p_strFilter = "/" OrElse p_strFilter = "<=|" Then
            If m_ColumnType = eFilterTextBoxColumnType.Date OrElse _
               m_ColumnType = eFilterTextBoxColumnType.DateTime Then
                p_strFilter &= m_dtmMinDate.ToString("dd/MM/yyyy")
            Else
                p_strFilter &= CStr(0)
            End If
            p_strColName = "BETWEEN|" & p_strColName & "" & getSQLDate(m_dtmMinDate) & "##AND|"
        End If

        ' All three slots start from the same column expression. IsValidComponentDate may later
        ' rewrite one of them, for example to Month(...).
        strColumn2 = p_strColName
        strColumn1 = p_strColName
        strColumn3 = p_strColName

        For iCnt As Integer = 0 To p_strFilter.Length - 1
            c = p_strFilter.Chars(iCnt)

            ' Digits join the current slot. With no slot open, they start slot 3.
            If Char.IsDigit(c) Then
                Select Case iPosition
                    Case 1
                        strValue1 &= c
                    Case 2
                        strValue2 &= c
                    Case 3
                        strValue3 &= c
                    Case Else
                        iPosition = 3
                        strOperator3 = "/"
                        strValue3 = c
                End Select

            ElseIf CStr(c) = "." Then
                ' Only Decimal and Pourcent accept a dot, and only once per slot run, because bSet
                ' is reset by every operator character.
                If (m_ColumnType = eFilterTextBoxColumnType.Decimal OrElse _
                    m_ColumnType = eFilterTextBoxColumnType.Pourcent) AndAlso _
                   Not bSet Then
                    Select Case iPosition
                        Case 1
                            ' A leading dot is completed to "0.", so ".5" becomes "0.5". A dot
                            ' after a non-digit fails.
                            If strValue1.Length = 0 Then
                                strValue1 = "0."
                            ElseIf Char.IsDigit(strValue1.Chars(strValue1.Length - 1)) Then
                                strValue1 &= "."
                            Else
                                bParsable = False
                                Exit For
                            End If
                        Case 2
                            If strValue2.Length = 0 Then
                                strValue2 = "0."
                            ElseIf Char.IsDigit(strValue2.Chars(strValue2.Length - 1)) Then
                                strValue2 &= "."
                            Else
                                bParsable = False
                                Exit For
                            End If
                        Case 3
                            If strValue3.Length = 0 Then
                                strValue3 = "0."
                            ElseIf Char.IsDigit(strValue3.Chars(strValue3.Length - 1)) Then
                                strValue3 &= "."
                            Else
                                bParsable = False
                                Exit For
                            End If
                        Case Else
                            iPosition = 3
                            strOperator3 = "/"
                            strValue3 = "0."
                    End Select
                    ' The first dot
                    bSet = True
                Else
                    bParsable = False
                    Exit For
                End If

            ElseIf CStr(c) = "," Then
                ' Integer and Decimal accept a comma only as the first character of a slot.
                ' Pourcent is not in this test and therefore fails.
                If m_ColumnType = eFilterTextBoxColumnType.Decimal Or _
                   m_ColumnType = eFilterTextBoxColumnType.Integer Then
                    Select Case iPosition
                        Case 1
                            If strValue1.Length = 0 Then
                                strValue1 = c
                            Else
                                bParsable = False
                                Exit For
                            End If
                        Case 2
                            If strValue2.Length = 0 Then
                                strValue2 = c
                            Else
                                bParsable = False
                                Exit For
                            End If
                        Case 3
                            If strValue3.Length = 0 Then
                                strValue3 = c
                            Else
                                bParsable = False
                                Exit For
                            End If
                        Case Else
                            iPosition = 3
                            strOperator3 = "/"
                            strValue3 = c
                    End Select
                ElseIf m_ColumnType = eFilterTextBoxColumnType.Date OrElse _
                       m_ColumnType = eFilterTextBoxColumnType.DateTime OrElse _
                       m_ColumnType = eFilterTextBoxColumnType.MinTimeSpan OrElse _
                       m_ColumnType = eFilterTextBoxColumnType.IntTimeSpan Then
                    Select Case iPosition
                        Case 1
                            strValue1 &= c
                        Case 2
                            strValue2 &= c
                        Case 3
                            strValue3 &= c
                        Case Else
                            iPosition = 3
                            strOperator3 = "/"
                            strValue3 = c
                    End Select
                Else
                    bParsable = False
                    Exit For
                End If

            ElseIf CStr(c) = "-" Then
                ' '-' opens slot 1. It fails inside slot 1 or 3, and after slot 2 it requires slot
                ' 2 to already have a value. For example, Integer "%10-5" gives slot 2 "10" and
                ' slot 1 "5".
                Select Case iPosition
                    Case 1, 3
                        bParsable = False
                        Exit For
                    Case 2
                        If strOperator1.Length > 0 Or strValue2.Length = 0 Then
                            bParsable = False
                            Exit For
                        End If
                        iPosition = 1
                        strOperator1 = "-"
                    Case Else
                        iPosition = 1
                        strOperator1 = "-"
                End Select
                bSet = False

            ElseIf CStr(c) = "%" Then
                Select Case iPosition
                    Case 1
                        ' '%' directly after '-' with no value yet switches to slot 3 with
                        ' operator "<=|". After a slot-1 value it opens slot 2, unless slot 2 was
                        ' already used.
                        If strOperator2.Length > 0 Then
                            bParsable = False
                            Exit For
                        End If
                        If strValue1.Length = 0 Then
                            iPosition = 3
                            strOperator3 = "<=|"
                            strOperator1 = ""
                        Else
                            iPosition = 2
                            strOperator2 = "%"
                        End If
                    Case 2, 3
                        bParsable = False
                        Exit For
                    Case Else
                        iPosition = 2
                        strOperator2 = "%"
                End Select
                bSet = False

            ElseIf CStr(c) = "/" Then
                Select Case iPosition
                    Case 1
                        ' A '/' straight after '-' or '%' is merged into that operator, giving
                        ' "-/" or "%/". In any other open slot it fails.
                        If strOperator1 = "-" And strValue1.Length = 0 Then
                            strOperator1 &= "/"
                        Else
                            bParsable = False
                            Exit For
                        End If
                    Case 2
                        If strOperator2 = "%" And strValue2.Length = 0 Then
                            strOperator2 &= "/"
                        Else
                            bParsable = False
                            Exit For
                        End If
                    Case 3
                        bParsable = False
                        Exit For
                    ' With nothing open, '/' starts slot 3 explicitly.
                    Case Else
                        iPosition = 3
                        strOperator3 = "/"
                End Select
                bSet = False

            Else
                ' Letters and other characters are legal only for date and duration types. For
                ' numeric columns they abort parsing.
                If Not (m_ColumnType = eFilterTextBoxColumnType.Date OrElse _
                        m_ColumnType = eFilterTextBoxColumnType.DateTime OrElse _
                        m_ColumnType = eFilterTextBoxColumnType.MinTimeSpan OrElse _
                        m_ColumnType = eFilterTextBoxColumnType.IntTimeSpan) Then
                    bParsable = False
                    Exit For
                End If

                Select Case iPosition
                    Case 1
                        strValue1 &= c
                    Case 2
                        strValue2 &= c
                    Case 3
                        strValue3 &= c
                    Case Else
                        iPosition = 3
                        strOperator3 = "/"
                        strValue3 = c
                End Select
            End If
        Next

        Select Case m_ColumnType
            Case eFilterTextBoxColumnType.Date, eFilterTextBoxColumnType.DateTime
                ' For dates, slot 3 needs a value. A digit-led value is copied into slots 1 and 2
                ' and slot 3 is cleared, so it is later emitted as a two-sided condition.
                If strOperator3.Length > 0 Then
                    If strValue3.Length = 0 Then
                        bParsable = False
                    ElseIf Char.IsDigit(strValue3.Chars(0)) Then
                        ' The "<=|" form uses operators "-" and "%" and joins the two conditions
                        ' with "R". The plain form uses "d" and "=~" with an empty join.
                        If strOperator3 = "<=|" Then
                            strJoinOperator = "R"
                            strOperator1 = "-"
                            strValue1 = strValue3
                            strOperator2 = "%"
                            strValue2 = strValue3
                        Else
                            strOperator1 = "d"
                            strValue1 = strValue3
                            strOperator2 = "=~"
                            strValue2 = strValue3
                        End If
                        strOperator3 = ""
                        strValue3 = ""
                    Else
                        ' A letter-led slot 3 is a period such as a quarter and is validated as a
                        ' period component.
                        bParsable = IsValidComponentDate(strColumn3, strOperator3, strValue3)
                    End If
                End If

                ' Slots 2 and 1 are validated even when unused. Empty slots receive the MinDate
                ' literal and do not cause a failure.
                If bParsable Then
                    bParsable = IsValidComponentDate(strColumn2, strOperator2, strValue2)
                End If

                If bParsable Then
                    bParsable = IsValidComponentDate(strColumn1, strOperator1, strValue1)
                End If

            Case eFilterTextBoxColumnType.MinTimeSpan, eFilterTextBoxColumnType.IntTimeSpan
                ' Durations are converted to a single total in every slot, unused ones included.
                ' The conversion never fails.
                isValidTimeSpan(strValue1)
                isValidTimeSpan(strValue2)
                isValidTimeSpan(strValue3)

            Case Else
                ' For numbers, any operator left without a value, such as a trailing '-' or '%',
                ' makes the entry unparsable.
                If Not String.IsNullOrEmpty(strOperator3) AndAlso _
                   String.IsNullOrEmpty(strValue3) Then
                    bParsable = False
                End If
                If Not String.IsNullOrEmpty(strOperator1) AndAlso _
                   String.IsNullOrEmpty(strValue1) Then
                    bParsable = False
                End If
                If Not String.IsNullOrEmpty(strOperator2) AndAlso _
                   String.IsNullOrEmpty(strValue2) Then
                    bParsable = False
                End If
        End Select

        If bParsable Then
            ' Assembly priority: slot 3 alone, otherwise slot 2 optionally followed by the join
            ' operator and slot 1, otherwise slot 1 alone.
            If strOperator3.Length > 0 Then
                strReturn = strColumn3 & strOperator3 & strValue3
            ElseIf strOperator2.Length > 0 Then
                strReturn = strColumn2 & strOperator2 & strValue2
                If strOperator1.Length > 0 Then
                    strReturn = strReturn & strJoinOperator & strColumn1 & strOperator1 & strValue1
                End If
            Else
                strReturn = strColumn1 & strOperator1 & strValue1
            End If
        Else
            ' Returns the sentinel that BuildFilter turns into the error flag on the box.
            strReturn = "Mark error"
        End If

        Return strReturn
    End Function

    ''' <summary>
    ''' Retourne la condition parsée pour une valeur de type chaine
    ''' </summary>
    ''' <param name="p_strFilter">condition</param>
    ''' <param name="p_strColName">nom de la colonne</param>
    Private Function ParseString(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        ' " (1=0) " is returned for any rejected pattern. It is a condition that matches no row,
        ' so the filter stays valid but empty.
        Dim strReturn As String = " (1=0) "
        Dim strPrefix As String = ""
        Dim strOperator As String = "$"
        Dim iCount As Integer = 0

        ' '~' turns the value into a "<=$" form with '~' replaced by '^'. A '|' turns it into an
        ' "=$" form.
        If p_strFilter.IndexOf("~") > -1 Then
            p_strFilter = "<=$" & p_strFilter.Replace("~", "^")
        End If

        If p_strFilter.IndexOf("|") > -1 Then
            p_strFilter = "=$" & p_strFilter.Replace("|", "^")
        End If

        ' The wildcard count is taken before prefixes and quotes are removed below.
        iCount = GetSqlCommandCount(p_strFilter)

        If p_strFilter = "=$" Then
            strPrefix = " BETWEEN "
            strOperator = "=$"
            p_strFilter = ""
        ElseIf p_strFilter.StartsWith("=$") Then
            strPrefix = " BETWEEN "
            strOperator = "=$"
            p_strFilter = p_strFilter.Substring(2).TrimStart
        End If

        ' Surrounding spaces, single quotes and double quotes are stripped from the value.
        p_strFilter = p_strFilter.Trim.Trim("'"c, """"c)
        p_strFilter = p_strFilter.Replace("$", "^")

        If p_strFilter.StartsWith("$") Then
            If Me.m_ColumnType = eFilterTextBoxColumnType.String Then
                strReturn = p_strColName & strOperator & "$" & p_strFilter.Substring(1).TrimStart & "$"
            Else
                strReturn = " (1=0) "
            End If
        ElseIf p_strFilter.StartsWith("<=$") OrElse _
               p_strFilter.StartsWith("^") Then
            If Me.m_ColumnType = eFilterTextBoxColumnType.String Then
                strReturn = ParseNumericBetweenClause(p_strFilter, p_strColName)
            Else
                strReturn = " (1=0) "
            End If
        ElseIf p_strFilter = Me.m_strLikeChar Then
            If m_Engine = eFilterTextBoxEngine.SQLServer Then
                strReturn = "" & p_strColName & ""
            Else
                strReturn = "" & p_strColName & ""
            End If
        ElseIf iCount > 2 Then
            strReturn = " (1=0) "
        ElseIf iCount > 0 Then
            strReturn = PrepareSQLAgainstInjectionProtection(p_strFilter, iCount, p_strColName)
            If strReturn <> " (1=0) " Then
                strReturn = strPrefix & strReturn
            End If
        ElseIf Me.m_ColumnType = eFilterTextBoxColumnType.String Then
            ' A String value with no wildcard becomes an equality when DefaultOperatorIsEqual is
            ' set or the value is empty. Otherwise it becomes a starts-with LIKE. For example,
            ' "dup" with '%' gives "[Nom] LIKE$dup%$".
            If Me.m_bDefaultOperatorIsEqual OrElse p_strFilter.Length = 0 Then
                strReturn = p_strColName & strOperator & "$" & p_strFilter & "$"
            Else
                strReturn = strPrefix & p_strColName & " LIKE$" & p_strFilter & m_strLikeChar & "$"
            End If
        Else
            ' Text columns always use the starts-with LIKE form, whatever DefaultOperatorIsEqual
            ' says.
            strReturn = strPrefix & p_strColName & " LIKE$" & p_strFilter & m_strLikeChar & "$"
        End If

        Return strReturn
    End Function

    ''' <summary>
    ''' Retourne la condition parsée pour une clause d'intervalle
    ''' </summary>
    ''' <param name="p_strFilter">condition</param>
    ''' <param name="p_strColName">nom de la colonne</param>
    Private Function ParseNumericBetweenClause(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        Dim strReturn As String
        Dim strResult As String = ""
        Dim iPosition As Integer
        Dim strFirstValue As String
        Dim strSecondValue As String
        Dim strFirstOperator As String
        Dim strSecondOperator As String

        If p_strFilter.StartsWith("") Then
            strFirstOperator = ""
            strSecondOperator = ""
        ElseIf p_strFilter.StartsWith("") Then
            strFirstOperator = ""
            strSecondOperator = ""
        ElseIf p_strFilter.StartsWith("") Then
            strFirstOperator = ""
            strSecondOperator = ""
        ElseIf p_strFilter.StartsWith("") Then
            strFirstOperator = ""
            strSecondOperator = ""
        Else
            Return ""
        End If

        If p_strFilter.Length = strFirstOperator.Length Then
            strReturn = ""
        Else
            iPosition = p_strFilter.IndexOf(strSecondOperator)
            If iPosition = -1 Then
                strResult = p_strColName & strFirstOperator & "" & p_strFilter.Substring(strFirstOperator.Length).Trim & ""
            Else
                If iPosition < p_strFilter.Length - 1 AndAlso p_strFilter.Substring(iPosition + 1, 1) = "" Then
                    strSecondOperator &= ""
                End If
                If iPosition > strFirstOperator.Length AndAlso iPosition < p_strFilter.Length - strSecondOperator.Length Then
                    strFirstValue = p_strFilter.Substring(strFirstOperator.Length, iPosition - strFirstOperator.Length).Trim
                    strSecondValue = p_strFilter.Substring(iPosition + strSecondOperator.Length).Trim
                    ' Both bounds must be non-blank after trimming; otherwise an empty clause is
                    ' produced.
                    If strFirstValue.Length > 0 AndAlso strSecondValue.Length > 0 Then
                        strResult = p_strColName & strFirstOperator & "" & strFirstValue & ""
                        strResult = strResult & "" & p_strColName & strSecondOperator & "" & strSecondValue & ""
                    Else
                        strResult = ""
                    End If
                Else
                    strResult = ""
                End If
            End If
            strReturn = strResult
        End If

        Return strReturn
    End Function

    Private Function ParseBoolean(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        Dim strReturn As String = ""
        Dim bNot As Boolean = False

        If p_strFilter.StartsWith("-") Then
            p_strFilter = p_strFilter.Substring(2).TrimStart
            bNot = True
        End If

        ' Accepts the English and French words case-insensitively. Negation swaps which operator
        ' is used, and any other word gives the no-match condition.
        Select Case p_strFilter.Trim.ToLower
            Case "true", "vrai"
                strReturn = p_strColName & "" & IIf(bNot, Me.m_strNotLikeOperator, Me.m_strLikeOperator)
            Case "false", "faux"
                strReturn = p_strColName & "" & IIf(bNot, Me.m_strLikeOperator, Me.m_strNotLikeOperator)
            Case Else
                strReturn = " (1=0) "
        End Select

        Return strReturn
    End Function

    ''' <summary>
    ''' Traite les différentes valeurs séparées par des pt-virg dans le filtre
    ''' </summary>
    ''' <param name="p_strFilter">condition</param>
    ''' <param name="p_strColName">nom de la colonne</param>
    Private Function ParseMultipleValues(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        ' Dispatches a ';' list by column type. DateTime, duration and Boolean lists are not
        ' handled and give an empty filter.
        Select Case m_ColumnType
            Case eFilterTextBoxColumnType.String, eFilterTextBoxColumnType.Text
                Return ParseMultiValue(p_strFilter, p_strColName)
            Case eFilterTextBoxColumnType.Integer, eFilterTextBoxColumnType.Decimal, eFilterTextBoxColumnType.Pourcent
                p_strFilter = p_strFilter.Replace("", "").Replace("", "")
            Case eFilterTextBoxColumnType.Date
                ' Date lists go through FormatDate before each item is parsed individually.
                p_strFilter = FormatDate(p_strFilter)
                Return ParseMultiDate(p_strFilter, p_strColName)
            Case Else
                Return ""
        End Select

        ' Only the numeric types reach this point, because the other cases return inside the
        ' Select.
        Return ParseValue(p_strFilter, p_strColName)
    End Function

    Private Function ParseMultiValue(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        Dim strCurrentValues As String()
        Dim strCurrent As String = ""
        Dim strEndCurrentValue As String = ""
        Dim strTempFilter As String = ""
        Dim strLikeFilter As String = ""
        Dim strCastFilter As String = ""
        Dim strNotLikeFilter As String = ""
        Dim strNotCastFilter As String = ""
        Dim bContains As Boolean = False
        Dim bHasCast As Boolean = False
        Dim bNotContains As Boolean = False
        Dim bHasNotCast As Boolean = False
        Dim bNegate As Boolean = False
        Dim bHasTwoSeparator As Boolean = False
        Dim iCast As Integer = 0

        ' Replace Any Joker
        p_strFilter = p_strFilter.Replace("*", m_strLikeChar).Replace("%", m_strLikeChar)
        p_strFilter = p_strFilter.Replace("&", "//").Replace("//", "")

        ' Liste des valeurs à traiter
        strCurrentValues = p_strFilter.Split(";"c)

        ' Blank items, for example from ";;" or a trailing ';', are skipped.
        For iCnt As Integer = 0 To strCurrentValues.GetUpperBound(0)
            ' Clean
            strCurrent = strCurrentValues(iCnt).Replace("//", "").Trim
            ' Empty value ... continue iteration
            If strCurrent.Length <> 0 Then
                ' This value is Negated ?
                If strCurrent.StartsWith("=") Then
                    If bNegate Then
                        Return "(1=0)"
                    End If
                    bNegate = True
                    ' The first two characters are removed before the rest is treated as the
                    ' value.
                    strCurrent = strCurrent.Substring(2).TrimStart
                End If

                ' Each item is counted separately, so "a*;b*" is accepted while "a*b*c*" is
                ' rejected.
                iCast = GetSqlCommandCount(strCurrent)

                ' > 2 LIKE command
                If iCast > 2 Then
                    Return "(1=0)"
                End If

                ' Negated items are collected into their own wildcard and plain lists, mirroring
                ' the positive lists below.
                If bNegate Then
                    If iCast > 0 Then
                        strEndCurrentValue = PrepareSQLAgainstInjectionProtection(strCurrent, iCast, p_strColName)
                        If strEndCurrentValue = "(1=0)" Then
                            Return "(1=0)"
                        End If
                        If Not bHasNotCast Then
                            strNotCastFilter = strEndCurrentValue
                            bHasNotCast = True
                        Else
                            strNotCastFilter = strNotCastFilter & " Or " & strEndCurrentValue
                            ' bHasTwoSeparator records that an OR chain exists, so that the
                            ' positive group can be parenthesised when negations follow it.
                            bHasTwoSeparator = True
                        End If
                    ElseIf Not bNotContains Then
                        strNotLikeFilter = p_strColName & "" & strCurrent
                        bNotContains = True
                    Else
                        strNotLikeFilter = strNotLikeFilter & " " & strCurrent
                    End If
                ElseIf iCast > 0 Then
                    strEndCurrentValue = PrepareSQLAgainstInjectionProtection(strCurrent, iCast, p_strColName)
                    If strEndCurrentValue = "(1=0)" Then
                        Return "(1=0)"
                    End If
                    If Not bHasCast Then
                        strCastFilter = strEndCurrentValue
                        bHasCast = True
                    Else
                        strCastFilter = strCastFilter & " Or " & strEndCurrentValue
                        bHasTwoSeparator = True
                    End If
                ElseIf Not bContains Then
                    strLikeFilter = p_strColName & "" & strCurrent
                    bContains = True
                Else
                    strLikeFilter = strLikeFilter & " " & strCurrent
                End If
            End If
        Next

        If bContains Then
            strLikeFilter &= ""
        End If
        If bNotContains Then
            strNotLikeFilter &= ""
        End If

        ' Positive wildcard and plain conditions are ORed together.
        If bHasCast AndAlso bContains Then
            strTempFilter = strCastFilter & " Or " & strLikeFilter
            bHasTwoSeparator = True
        ElseIf bHasCast Then
            strTempFilter = strCastFilter
        ElseIf bContains Then
            strTempFilter = strLikeFilter
        End If

        If bHasTwoSeparator Then
            ' Parentheses are added only when an OR chain would otherwise be combined with negated
            ' conditions, which keeps operator precedence intact.
            If bHasNotCast OrElse bNotContains Then
                strTempFilter = "(" & strTempFilter & ")"
            End If
        End If

        If bHasNotCast Then
            If strTempFilter.Length > 0 Then
                strTempFilter &= ""
            End If
            strTempFilter &= strNotCastFilter
        End If

        If bNotContains Then
            If strTempFilter.Length > 0 Then
                strTempFilter &= ""
            End If
            strTempFilter &= strNotLikeFilter
        End If

        Return strTempFilter
    End Function

    ''' <summary>
    ''' Numeric list: every ';' item must pass isCorrectFormatNumber. A single bad or empty item, as
    ''' in "1;;2", returns "Mark error".
    ''' </summary>
    Private Function ParseValue(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        Dim strCurrentValues As String()
        Dim strTempFilter As String = ""
        Dim strHeader As String = ""

        If p_strFilter.StartsWith("-") Then
            strHeader = "("
            p_strFilter = p_strFilter.Substring(2).TrimStart
        End If

        ' Liste des valeurs à traiter
        strCurrentValues = p_strFilter.Split(";"c)

        If Not isCorrectFormatNumber(strCurrentValues(0)) Then
            Return "Mark error"
        Else
            ' The first value is written after the column and header, and each further value is
            ' appended in turn. A closing parenthesis ends the list.
            strTempFilter = p_strColName & strHeader & "" & strCurrentValues(0)

            For i As Integer = 1 To strCurrentValues.GetUpperBound(0)
                If Not isCorrectFormatNumber(strCurrentValues(i)) Then
                    Return "Mark error"
                Else
                    strTempFilter = strTempFilter & "" & strCurrentValues(i)
                End If
            Next

            strTempFilter &= ")"

            Return strTempFilter
        End If
    End Function

    ''' <summary>
    ''' Parses each non-blank ';' item of a date list with ParseDateTime and concatenates the
    ''' results.
    ''' </summary>
    Private Function ParseMultiDate(ByVal p_strFilter As String, ByVal p_strColName As String) As String
        Dim strValues As String()
        Dim strCurrent As String
        Dim strReturn As String = ""
        Dim bNegate As Boolean = False
        Dim bNotFirst As Boolean = False

        strValues = p_strFilter.Split(";"c)

        For iCnt As Integer = 0 To strValues.GetUpperBound(0)
            strCurrent = strValues(iCnt).Trim
            ' Blank items are skipped, so a trailing ';' does not produce an empty condition.
            If strCurrent.Length <> 0 Then
                If strCurrent.StartsWith("") Then
                    If bNegate Then
                        Return ""
                    End If
                    bNegate = True
                    strCurrent = strCurrent.Substring(2).TrimStart
                End If

                ' The separator is added only between conditions, never before the first one.
                If bNotFirst Then
                    strReturn &= ""
                Else
                    bNotFirst = True
                End If

                If bNegate Then
                    strReturn &= ParseDateTime("" & strCurrent, p_strColName)
                Else
                    strReturn &= ParseDateTime(strCurrent, p_strColName)
                End If
            End If
        Next

        Return strReturn
    End Function

    ''' <summary>
    ''' Compte les caractères génériques présents dans la chaine
    ''' </summary>
    ''' <param name="p_strFilter">chaine de test</param>
    Private Function GetSqlCommandCount(ByVal p_strFilter As String) As Integer
        ' Counts occurrences of the current engine wildcard, which is why SetSQLCommand must have
        ' run first. For example, "%ab%" gives 2.
        Dim iCount As Integer = 0

        For iCnt As Integer = 0 To p_strFilter.Length - 1
            If p_strFilter.Substring(iCnt, 1) = m_strLikeChar Then
                iCount += 1
            End If
        Next

        Return iCount
    End Function

    ''' <summary>
    ''' Décompose une condition selon ses caractères génériques
    ''' </summary>
    ''' <param name="p_strFilter">Condition réelle</param>
    ''' <param name="iCount">Nombre de caractères génériques</param>
    ''' <param name="p_strColName">nom de la colonne</param>
    Private Function PrepareSQLAgainstInjectionProtection(ByVal p_strFilter As String, ByVal iCount As Integer, ByVal p_strColName As String) As String
        ' Accepts only simple wildcard shapes. Two wildcards must sit at both ends, as in "%ab%".
        ' One wildcard may sit at either end or in the middle.
        Dim strReturn As String = ""

        If iCount = 2 Then
            ' A pattern such as "a%b%" has two wildcards but not at both ends, so it is rejected
            ' with the no-match condition.
            If Not p_strFilter.StartsWith(m_strLikeChar) OrElse Not p_strFilter.EndsWith(m_strLikeChar) Then
                strReturn = " (1=0) "
            Else
                strReturn = p_strColName & "" & p_strFilter & " "
            End If
        ElseIf iCount = 1 Then
            If p_strFilter.StartsWith(m_strLikeChar) OrElse p_strFilter.EndsWith(m_strLikeChar) Then
                strReturn = p_strColName & "" & p_strFilter & " "
            Else
                ' A single inner wildcard splits the value into a part ending with the wildcard
                ' and a part starting with it, each applied to the same column. For example,
                ' "ab%cd" yields "ab%" and "%cd".
                strReturn = "(" & p_strColName & "" & p_strFilter.Substring(0, p_strFilter.IndexOf(m_strLikeChar) + 1) & _
                            "" & p_strColName & "" & p_strFilter.Substring(p_strFilter.IndexOf(m_strLikeChar)) & ""
            End If
        End If

        ' Counts other than 1 or 2 give an empty string. Callers only pass 1 or 2 because they
        ' reject anything above 2 and skip 0.
        Return strReturn
    End Function
#End Region

End Class
