' Writes delimited text files one row at a time. A constructor opens a UTF-8 StreamWriter that
' overwrites the target file. The AddValue overloads and AddDate turn each value into a formatted
' cell in a pending list, and NewLine joins that list with the separator into one written line.
' Close writes any pending row and releases the stream; after Close, NewLine only discards cells.
' Decimal and Double cells use the culture picked at construction, while Integer, Long and Boolean
' use plain ToString.
Imports System.IO
Imports System.Text
Imports System.Globalization

Public Class VSCtlCSVStreamWriter

    Private _sPath As String
    Private _oStream As StreamWriter
    Private _sSeparator As String
    Private _oCultureInfo As CultureInfo

    Private m_lstValues As List(Of String)

    Public ReadOnly Property Path()
        Get

            Return _sPath

        End Get
    End Property

    ''' <summary>
    ''' Changing the separator mid-row affects both the quoting test for later strings and the join
    ''' of the whole pending row, so cells added earlier were checked against the old separator.
    ''' </summary>
    Public Property Separator As String
        Get

            Return _sSeparator

        End Get
        Set(ByVal value As String)

            _sSeparator = value

        End Set
    End Property

    Public Sub New(ByVal p_Path As String, ByVal p_Separator As String,
                   ByVal p_DecimalPointIsComma As Boolean)

        MyBase.New()

        SetupNewCSV(p_Path, p_Separator)

        SetCultureInfo(p_DecimalPointIsComma)

    End Sub

    ''' <summary>
    ''' The culture is derived from the separator: only a separator equal to ag.cge(23669) selects
    ''' the decimal-comma culture, and any other uses InvariantCulture.
    ''' </summary>
    Public Sub New(ByVal p_Path As String, ByVal p_Separator As String)

        MyBase.New()

        SetupNewCSV(p_Path, p_Separator)

        If p_Separator = CalreVo.Controls.ag.cge(23669) Then
            SetCultureInfo(True)
        Else
            SetCultureInfo(False)
        End If

    End Sub

    Private Sub SetupNewCSV(ByVal p_Path As String, ByVal p_Separator As String)

        _sPath = p_Path
        _sSeparator = p_Separator
        ' Append is False, so an existing file is truncated; a bad or locked path throws here and
        ' no writer is created.
        _oStream = New StreamWriter(p_Path, False, System.Text.Encoding.UTF8)

        m_lstValues = New List(Of String)

    End Sub

    ''' <summary>
    ''' False selects InvariantCulture, which writes 1.5 as 1.5; True creates the specific culture
    ''' named by ag.cge(23671).
    ''' </summary>
    Private Sub SetCultureInfo(ByVal p_DecimalPointIsComma As Boolean)

        If p_DecimalPointIsComma Then
            _oCultureInfo = CultureInfo.CreateSpecificCulture(CalreVo.Controls.ag.cge(23671))
        Else
            _oCultureInfo = CultureInfo.InvariantCulture
        End If

    End Sub

    ''' <summary>
    ''' Routes a boxed value to the matching typed overload: DBNull becomes an empty cell, Byte and
    ''' Short are widened to Integer, and any other type goes through ToString and then the quoting
    ''' of the String overload. Nothing is not DBNull, so it reaches Value.ToString and throws
    ''' NullReferenceException.
    ''' </summary>
    Public Sub AddValue(ByVal Value As Object)

        If IsDBNull(Value) Then

            m_lstValues.Add("")

        Else

            If TypeOf Value Is Integer OrElse
           TypeOf Value Is Byte OrElse
           TypeOf Value Is Short Then

                ' The Convert call yields a statically typed value, so overload resolution picks
                ' the Integer overload instead of recursing into this Object one; each branch
                ' below relies on the same effect.
                AddValue(Convert.ToInt32(Value))

            ElseIf TypeOf Value Is Long Then

                AddValue(Convert.ToInt64(Value))

            ElseIf TypeOf Value Is Decimal Then

                AddValue(Convert.ToDecimal(Value))

            ElseIf TypeOf Value Is Double Then

                AddValue(Convert.ToDouble(Value))

            ElseIf TypeOf Value Is Boolean Then

                AddValue(Convert.ToBoolean(Value))

            ElseIf TypeOf Value Is Date Then

                AddValue(Convert.ToDateTime(Value))

            Else

                AddValue(Value.ToString)

            End If

        End If

    End Sub

    Public Sub AddValue(ByVal Value As Integer)
        m_lstValues.Add(Value.ToString)
    End Sub

    Public Sub AddValue(ByVal Value As Long)
        m_lstValues.Add(Value.ToString)
    End Sub

    ''' <summary>
    ''' Decimal and Double follow the constructor's culture for the decimal mark; numeric and date
    ''' cells never pass through the quoting in AddValue(String).
    ''' </summary>
    Public Sub AddValue(ByVal Value As Decimal)
        m_lstValues.Add(Value.ToString(_oCultureInfo))
    End Sub

    Public Sub AddValue(ByVal Value As Double)
        m_lstValues.Add(Value.ToString(_oCultureInfo))
    End Sub

    Public Sub AddValue(ByVal Value As Boolean)
        m_lstValues.Add(Value.ToString)
    End Sub

    Public Sub AddValue(ByVal Value As DateTime)
        AddDate(Value, True)
    End Sub

    Public Sub AddDate(ByVal Value As DateTime, ByVal p_DateAndTime As Boolean)
        If p_DateAndTime Then
            m_lstValues.Add(Value.ToString(ag.cge(23629)))
        Else
            m_lstValues.Add(Value.ToString(ag.cge(24319)))
        End If
    End Sub

    ''' <summary>
    ''' A value that contains the separator, ag.cge(24189) or a line break is wrapped in
    ''' ag.cge(24189). Each occurrence inside it is replaced by ag.cge(24562). Value must not be
    ''' Nothing.
    ''' </summary>
    Public Sub AddValue(ByVal Value As String)

        If Value.Contains(_sSeparator) OrElse Value.Contains(ag.cge(24189)) OrElse Value.Contains(vbCr) OrElse Value.Contains(vbLf) Then

            m_lstValues.Add(ag.cge(24189) & Value.Replace(ag.cge(24189), ag.cge(24562)) & ag.cge(24189))

        Else

            m_lstValues.Add(Value)

        End If

    End Sub

    ''' <summary>
    ''' With no pending cells nothing is written, so two NewLine calls in a row do not produce an
    ''' empty line; the list is cleared even when the stream is already closed.
    ''' </summary>
    Public Sub NewLine()

        If _oStream IsNot Nothing Then

            If m_lstValues.Count > 0 Then
                _oStream.WriteLine(String.Join(_sSeparator, m_lstValues.ToArray))
            End If

        End If

        m_lstValues.Clear()

    End Sub

    ''' <summary>
    ''' The pending row is written before the stream is closed because NewLine needs the stream to
    ''' still exist; a second Close finds no stream and no cells and does nothing.
    ''' </summary>
    Public Sub Close()

        If m_lstValues.Count > 0 Then NewLine()

        If _oStream IsNot Nothing Then
            ' Close pushes the writer's buffered text to the file, so rows are only guaranteed on
            ' disk once this has run.
            _oStream.Close()
            _oStream.Dispose()
            _oStream = Nothing
        End If

    End Sub

End Class
