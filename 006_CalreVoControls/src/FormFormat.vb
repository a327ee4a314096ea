' Dialog form that lets the user choose a display format string and a null-value text, and shows a
' live preview of the choice. Construction copies the incoming null value and format, builds the
' precision spinner, and fills the date list with the current time in nine patterns. It then maps
' the format string back onto the list selections. The selection and spinner handlers toggle which
' controls are visible and refresh the preview label Label4. On OK, the chosen lbxFOrmat entry is
' turned back into mNullValue and mFormat, which callers read through NullValue and Format.
Imports System
Imports System.Windows.Forms

Public Class FormFormat

    '
    ' Variables
    ' 
    Dim mNullValue As String
    ''' <summary>
    ''' Holds the chosen format: Nothing or empty for no formatting, a letter plus one digit such as
    ''' "N2", "E3" or "P1", or a date pattern such as "MM/dd/yyyy".
    ''' </summary>
    Dim mFormat As String
    '

    Public Property NullValue() As String
        Get
            Return mNullValue
        End Get
        Set(ByVal Value As String)
            mNullValue = Value
        End Set
    End Property
    '
    Public Property Format() As String
        Get
            Return mFormat
        End Get
        Set(ByVal Value As String)
            mFormat = Value
        End Set
    End Property

    '
    ' Constructors
    '
    Public Sub New()
        InitializeComponent()
        InitFormat()
    End Sub
    '
    Public Sub New(ByVal sNullValue As String, ByVal sFormat As String)
        ' The fields are set before InitFormat so that UpdateFormatPicker can map them onto the
        ' list selections.
        mNullValue = sNullValue
        mFormat = sFormat
        InitializeComponent()
        InitFormat()
    End Sub

    ''' <summary>
    ''' Order matters: numPrecision must exist and lbxPredefined must be filled before
    ''' UpdateFormatPicker assigns the spinner value and looks up the date item.
    ''' </summary>
    Private Sub InitFormat()
        InitializeFormControl()
        LoadPredefinedFormatList()
        UpdateFormatPicker()
    End Sub

    Private Sub UpdateFormatPicker()
        txtNullValue.Text = mNullValue
        ' No format selects list index 0. A one-character format such as "d", or one whose second
        ' character is not a digit such as "MM/dd/yyyy", is treated as a date pattern. Anything
        ' else, such as "N2", is read as a letter plus a precision digit.
        If mFormat Is Nothing OrElse mFormat = String.Empty Then
            lbxFOrmat.SelectedIndex = 0
        ElseIf mFormat.Trim().Length = 1 OrElse Not Char.IsDigit(mFormat, 1) Then
            'date formats are assigned to the date format
            lbxFOrmat.SelectedIndex = 3
            ' The pattern is matched by formatting the current time with it and searching for that
            ' text in the list built by LoadPredefinedFormatList. "MM/dd/yyyy" matches item 0, and
            ' a pattern with no matching item yields -1, which leaves no selection.
            Dim str As String = System.DateTime.Now.ToString(mFormat)
            Dim index As Integer = lbxPredefined.Items.IndexOf(str)
            lbxPredefined.SelectedIndex = index
        Else
            Dim sCharacter As String = mFormat.Substring(0, 1)
            Dim sNumber As String = mFormat.Substring(1, 1) ' sometimes the number can be double digit but we presently assume single
            ' N, E and P select indices 1, 2 and 4, and any other letter leaves the format list as
            ' it was. The precision is set in every case, so "N2" gives index 1 and precision 2.
            If sCharacter = "N" Then
                lbxFOrmat.SelectedIndex = 1
            Else
                If sCharacter = "E" Then
                    lbxFOrmat.SelectedIndex = 2
                Else
                    If sCharacter = "P" Then
                        lbxFOrmat.SelectedIndex = 4
                    End If
                End If
            End If
            numPrecision.Value = Integer.Parse(sNumber)
        End If
    End Sub
    '

    Private Sub SelectFormatType(ByVal sSelected As String)
        ' Routes a format-list entry to the matching visibility setter; text that matches no case
        ' changes nothing.
        Select Case sSelected
            Case "(none)" ' no formatting
                NoneSelected = True
                Exit Select
            Case "Integral: #,##0" ' N#
                NSelected = True
                Exit Select
            Case "Scientific: 1.00E+000" ' E#
                ESelected = True
                Exit Select
            Case "DateTime" 'custom date time format
                CustomSelected = True
                Exit Select
            Case "Percent: 0.00%" ' P#
                PSelected = True
                Exit Select
        End Select
    End Sub
    '

    Private Sub InitCurrentFormat(ByVal sSelection As String)
        ' Each recognised entry takes the null value from txtNullValue and rebuilds the format
        ' from its letter and the spinner, so Percent with precision 1 gives "P1". "(none)" stores
        ' Nothing, so a reopened dialog selects index 0.
        Select Case sSelection
            Case "(none)" ' no formatting
                mNullValue = txtNullValue.Text
                mFormat = Nothing
                Exit Select
            Case "Integral: #,##0" ' N#
                mNullValue = txtNullValue.Text
                mFormat = "N" & numPrecision.Value.ToString()
                Exit Select
            Case "Scientific: 1.00E+000" ' E#
                mNullValue = txtNullValue.Text
                mFormat = "E" & numPrecision.[Value].ToString()
                Exit Select
            Case "DateTime" 'custom date time format
                mNullValue = txtNullValue.Text
                mFormat = LoadCustomDateFormat(lbxPredefined.SelectedIndex)
                Exit Select
            Case "Percent: 0.00%" ' P#
                mNullValue = txtNullValue.Text
                mFormat = "P" & numPrecision.[Value].ToString()
                Exit Select
        End Select
    End Sub
    ''' <summary>
    ''' Maps a lbxPredefined index to the pattern that produced that item, in the same order as
    ''' LoadPredefinedFormatList. Index 2 gives "MM/dd/yyyy hh:mm:ss tt", and -1 or any index
    ''' outside 0 to 8 falls back to "MM/dd/yyyy".
    ''' </summary>
    Private Function LoadCustomDateFormat(ByVal index As Integer) As String
        Dim datetimeString As String = "MM/dd/yyyy"
        Select Case index
            Case 0
                datetimeString = "MM/dd/yyyy"
                Exit Select
            Case 1
                datetimeString = "MM/dd/yyyy HH:mm:ss"
                Exit Select
            Case 2
                datetimeString = "MM/dd/yyyy hh:mm:ss tt"
                Exit Select
            Case 3
                datetimeString = "MM/dd/yyyy HH:mm"
                Exit Select
            Case 4
                datetimeString = "MM/dd/yyyy hh:mm tt"
                Exit Select
            Case 5
                datetimeString = "MM/yyyy"
                Exit Select
            Case 6
                datetimeString = "dd/yyyy"
                Exit Select
            Case 7
                datetimeString = "yyyy"
                Exit Select
            Case 8
                datetimeString = "d"
                Exit Select
        End Select
        Return datetimeString
    End Function
    '

    Private WriteOnly Property NoneSelected() As Boolean
        Set(ByVal Value As Boolean)
            ' CustomSelected(False) runs first and makes the precision controls visible, so the
            ' two lines after it are what hide them again.
            CustomSelected = Not Value
            Label6.Visible = Not Value
            numPrecision.Visible = Not Value
            Label1.Text = "Label3"
            Label4.Text = "Text Example"
        End Set
    End Property
    '

    Private WriteOnly Property NSelected() As Boolean
        Set(ByVal Value As Boolean)
            Label6.Visible = Value
            numPrecision.Visible = Value
            ' CustomSelected(False) also sets both precision controls visible and overwrites
            ' Label1 and Label4, which is why the label texts are assigned after it.
            CustomSelected = Not Value
            Label1.Text = "Precision Value ##"
            ' Previews a fixed sample; with precision 2 under an en-US culture it reads
            ' "1,234,567.12".
            Label4.Text = Decimal.Parse("1234567.12").ToString("N" & numPrecision.Value.ToString())
        End Set
    End Property
    '

    Private WriteOnly Property ESelected() As Boolean
        Set(ByVal Value As Boolean)
            Label6.Visible = Value
            numPrecision.Visible = Value
            CustomSelected = Not Value
            Label1.Text = "Precision Value ##"
            ' With precision 3 under an en-US culture the sample shows as "1.235E+006".
            Label4.Text = Decimal.Parse("1234567.12").ToString("E" & numPrecision.Value.ToString())
        End Set
    End Property
    '

    Private WriteOnly Property PSelected() As Boolean
        Set(ByVal Value As Boolean)
            Label6.Visible = Value
            numPrecision.Visible = Value
            CustomSelected = Not Value
            Label1.Text = "Precision Value ##"
            Label4.Text = Decimal.Parse("26.12").ToString("P" & numPrecision.Value.ToString())
        End Set
    End Property
    '

    Private WriteOnly Property CustomSelected() As Boolean
        Set(ByVal Value As Boolean)
            ' True shows the predefined date list and hides the precision controls, and False does
            ' the reverse. The preview shows the text of the format-list entry itself.
            Label5.Visible = Value
            lbxPredefined.Visible = Value


            Label6.Visible = Not Value
            numPrecision.Visible = Not Value
            Label1.Text = "Pick predefined format"
            Dim item As Object = lbxFOrmat.SelectedItem
            Label4.Text = item.ToString()
        End Set
    End Property
    '

    Private Sub LoadPredefinedFormatList()
        ' Items are added in the order that LoadCustomDateFormat and UpdateFormatPicker rely on.
        ' Each item shows the current time in one pattern, so the list text depends on the moment
        ' the dialog is built.
        lbxPredefined.Items.Add(System.DateTime.Now.ToString("MM/dd/yyyy"))
        lbxPredefined.Items.Add(System.DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss"))
        lbxPredefined.Items.Add(System.DateTime.Now.ToString("MM/dd/yyyy hh:mm:ss tt"))
        lbxPredefined.Items.Add(System.DateTime.Now.ToString("MM/dd/yyyy HH:mm"))
        lbxPredefined.Items.Add(System.DateTime.Now.ToString("MM/dd/yyyy hh:mm tt"))
        lbxPredefined.Items.Add(System.DateTime.Now.ToString("MM/yyyy"))
        lbxPredefined.Items.Add(System.DateTime.Now.ToString("dd/yyyy"))
        lbxPredefined.Items.Add(System.DateTime.Now.ToString("yyyy"))
        lbxPredefined.Items.Add(System.DateTime.Now.ToString("d"))
    End Sub
    '

    Private Sub InitializeFormControl()
        ' The precision label and spinner are built in code and added to Panel1. The spinner
        ' starts at 2, and its ValueChanged handler is attached here.
        Label6 = New Label()
        Label6.AutoSize = True
        Label6.Location = New System.Drawing.Point(3, 34)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(71, 12)
        Label6.Text = "Precision"

        numPrecision = New NumericUpDown()
        numPrecision.Location = New System.Drawing.Point(80, 31)
        numPrecision.Name = "numPrecision"
        numPrecision.Size = New System.Drawing.Size(159, 21)
        numPrecision.Value = 2
        AddHandler numPrecision.ValueChanged, AddressOf numPrecision_ValueChanged

        Panel1.Controls.Add(Label6)
        Panel1.Controls.Add(numPrecision)
    End Sub
    '

    Private Sub numPrecision_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Refreshes the preview only for the numeric formats. A DateTime selection is left
        ' untouched, and "(none)" reapplies NoneSelected.
        Dim obj As Object = lbxFOrmat.SelectedItem
        If obj IsNot Nothing Then
            Select Case obj.ToString()
                Case "(none)" ' no formatting
                    NoneSelected = True
                    Exit Select
                Case "Integral: #,##0" ' N#
                    Label4.Text = Decimal.Parse("12442467.42").ToString("N" & numPrecision.Value.ToString())
                    Exit Select
                Case "Scientific: 1.00E+000" ' E#
                    Label4.Text = Decimal.Parse("1234567.12").ToString("E" & numPrecision.Value.ToString())
                    Exit Select
                Case "Percent: 0.00%" ' P#
                    Label4.Text = Decimal.Parse("1234567.12").ToString("P" & numPrecision.Value.ToString())
                    Exit Select
            End Select
        End If
    End Sub

    '
    ' Event procedures
    '
    Private Sub FormatChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Object = lbxFOrmat.SelectedItem
        If obj IsNot Nothing Then
            SelectFormatType(obj.ToString())
        End If
    End Sub

    Private Sub lbxPredefined_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The preview shows the list item's text, which is already the current date in that
        ' pattern.
        Dim s As String = lbxPredefined.SelectedItem.ToString()
        Label4.Text = s
    End Sub

    ''' <summary>
    ''' Runs on OK before the dialog closes and stores the chosen format. Cancel has no handler,
    ''' so the values passed in remain. With no selection in lbxFOrmat the format passed in remains.
    ''' </summary>
    Private Sub ButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Object = lbxFOrmat.SelectedItem
        If obj IsNot Nothing Then
            InitCurrentFormat(obj.ToString())
        Else
            mNullValue = txtNullValue.Text
        End If
    End Sub
End Class
