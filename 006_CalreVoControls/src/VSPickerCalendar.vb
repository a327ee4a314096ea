' Shows a month calendar either as a pop-up drop-down at Location or inside a borderless modal
' form, and keeps the chosen day as CurrentDate. The properties only store settings in fields. The
' first ShowDialog or ShowModal builds the MonthCalendar from those fields once, and both modes
' then share it and the handlers wired to it. The isModal flag, set by each show call, decides
' what a pick does: in modal mode it closes the form, whose closing handler turns the close into
' the OK or Cancel that ShowModal returns; otherwise it raises DateSelected and closes the pop-up.
' When SelectionByDblClick is set, a single click or selection only stores the date and leaves
' closing to the double-click handler.
Option Explicit On

Imports System.Globalization

Public Class VSPickerCalendar
    Implements IDisposable

    ''' <summary>
    ''' Borderless modal form used only by ShowModal; created on its first call and reused
    ''' afterwards.
    ''' </summary>
    Private dlg As Form
    Private dropdown As MonthCalendar
    ''' <summary>
    ''' Replaced by a fresh drop-down on every ShowDialog call, so this initial instance is only
    ''' ever disposed.
    ''' </summary>
    Private calendarDropDown As New ToolStripDropDown
    Private calendarHostControl As ToolStripControlHost
    ''' <summary>
    ''' Upper bound 7 gives eight slots, one per preferred-date button; each button's Tag is its
    ''' index here.
    ''' </summary>
    Private prefDates(7) As Date
    ''' <summary>
    ''' The picked day, read back through CurrentDate; the selection handlers overwrite it and each
    ''' show pre-selects it.
    ''' </summary>
    Private previousSelection As Date
    Private minimumDate As Date
    Private maximumDate As Date

    Private calendarBackColor As Color = SystemColors.Info
    Private calendarForeColor As Color = Color.Black
    Private calendarTitleBackColor As Color = Color.Gold
    Private calendarTitleForeColor As Color = Color.Black
    Private calendarTrailingForeColor As Color = Color.PaleGoldenrod
    Private showButtons As Boolean = False
    Private displayWeekNumbers As Boolean = False
    Private pickerLocation As New Point(0, 0)
    Private pickerSize As Size
    Private isModal As Boolean = False
    ''' <summary>
    ''' Set only by the Escape key handler and cleared at the start of each show; dlg_FormClosing
    ''' reads it to choose Cancel over OK.
    ''' </summary>
    Private escPressed As Boolean
    Private isDblClkSelection As Boolean

    ''' <summary>
    ''' Defaults span the same 1900 to 2999 range that the date setters clamp to; the initial pick
    ''' is today.
    ''' </summary>
    Public Sub New()
        minimumDate = #1/1/1900#
        maximumDate = #12/31/2999#
        previousSelection = Today
    End Sub

    ''' <summary>
    ''' Unhooks the handlers before disposing, in the order host, calendar, dialog, pop-up; each
    ''' step is skipped when that object was never created, so Dispose is valid before any show.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If calendarHostControl IsNot Nothing Then
            RemoveHandler calendarHostControl.LostFocus, AddressOf host_LostFocus
            RemoveHandler calendarHostControl.GotFocus, AddressOf host_GotFocus

            calendarHostControl.Dispose()
        End If

        If dropdown IsNot Nothing Then
            RemoveHandler dropdown.DateSelected, AddressOf dropdown_DateSelected
            RemoveHandler dropdown.ActiveDateChanged, AddressOf dropdown_ActiveDateChanged
            RemoveHandler dropdown.DateClicked, AddressOf dropdown_DateClicked

            RemoveHandler dropdown.GotFocus, AddressOf host_GotFocus
            RemoveHandler dropdown.LostFocus, AddressOf host_GotFocus

            dropdown.Dispose()
        End If

        If dlg IsNot Nothing Then
            RemoveHandler dlg.FormClosing, AddressOf dlg_FormClosing
            RemoveHandler dlg.KeyDown, AddressOf dlg_KeyDown

            dlg.Dispose()
        End If

        If calendarDropDown IsNot Nothing Then
            RemoveHandler calendarDropDown.Closing, AddressOf host_Closing

            calendarDropDown.Dispose()
        End If
    End Sub

    Public Property CurrentDate() As Date
        Get
            Return previousSelection
        End Get

        Set(ByVal Value As DateTime)
            ' Values outside the fixed 1900 to 2999 range are pinned to the nearer bound. Values
            ' inside it lose their time of day. MinDate and MaxDate are not consulted here.
            If Value < #1/1/1900# Then
                previousSelection = #1/1/1900#
            ElseIf Value > #12/31/2999# Then
                previousSelection = #12/31/2999#
            Else
                previousSelection = Value.Date
            End If
        End Set
    End Property

    Public Property MinDate() As Date
        Get
            Return minimumDate
        End Get

        Set(ByVal Value As Date)
            ' Clamped only at the lower end; a time of day is dropped.
            If Value < #1/1/1900# Then
                minimumDate = #1/1/1900#
            Else
                minimumDate = Value.Date
            End If
        End Set
    End Property

    Public Property MaxDate() As Date
        Get
            Return maximumDate
        End Get

        Set(ByVal Value As Date)
            ' Clamped only at the upper end; a time of day is dropped.
            If Value > #12/31/2999# Then
                maximumDate = #12/31/2999#
            Else
                maximumDate = Value.Date
            End If
        End Set
    End Property

    Public Property BackColor() As Color
        Get
            Return calendarBackColor
        End Get

        Set(ByVal Value As Color)
            calendarBackColor = Value
        End Set
    End Property

    Public Property ForeColor() As Color
        Get
            Return calendarForeColor
        End Get

        Set(ByVal Value As Color)
            calendarForeColor = Value
        End Set
    End Property

    Public Property TitleBackColor() As Color
        Get
            Return calendarTitleBackColor
        End Get

        Set(ByVal Value As Color)
            calendarTitleBackColor = Value
        End Set
    End Property


    Public Property TitleForeColor() As Color
        Get
            Return calendarTitleForeColor
        End Get

        Set(ByVal Value As Color)
            calendarTitleForeColor = Value
        End Set
    End Property

    Public Property TrailingForeColor() As Color
        Get
            Return calendarTrailingForeColor
        End Get

        Set(ByVal Value As Color)
            calendarTrailingForeColor = Value
        End Set
    End Property


    Public Property ButtonsVisible() As Boolean
        Get
            Return showButtons
        End Get

        Set(ByVal Value As Boolean)
            showButtons = Value
        End Set
    End Property

    Public Property ShowWeekNumbers() As Boolean
        Get
            Return displayWeekNumbers
        End Get

        Set(ByVal Value As Boolean)
            displayWeekNumbers = Value
        End Set
    End Property

    ''' <summary>
    ''' Screen point where both the pop-up and the modal form are placed.
    ''' </summary>
    Public Property Location() As Point
        Get
            Return pickerLocation
        End Get
        Set(ByVal Value As Point)
            pickerLocation = Value
        End Set
    End Property

    Public ReadOnly Property Size() As Size
        Get
            Return pickerSize
        End Get
    End Property

    ''' <summary>
    ''' When True, single clicks and selections only record the date, and a double click is what
    ''' closes and reports.
    ''' </summary>
    Public Property SelectionByDblClick() As Boolean
        Get
            Return isDblClkSelection
        End Get
        Set(ByVal Value As Boolean)
            isDblClkSelection = Value
        End Set
    End Property


    ''' <summary>
    ''' Opens the calendar as a non-blocking pop-up. ToolStripDropDown.Show returns at once, so the
    ''' result arrives later through the DateSelected event and CurrentDate, not through this
    ''' function.
    ''' </summary>
    Public Function ShowDialog() As DialogResult
        isModal = False
        escPressed = False

        ' Built once; settings such as colours, week numbers and date limits that change after the
        ' first show are not re-applied to the existing calendar.
        If dropdown Is Nothing Then
            dropdown = New MonthCalendar

            With dropdown
                .CalendarDimensions = New Size(2, 1)
                .Name = "DateTimePicker"
                .MaxSelectionCount = 1
                .ShowWeekHeader = displayWeekNumbers

                .MinDate = minimumDate
                .MaxDate = maximumDate

                .BackColor = calendarBackColor
                .ForeColor = calendarForeColor
                ' The calendar gets a clone of the current culture, and its calendar system is
                ' taken from that clone.
                .Culture = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
                .CultureCalendar = .Culture.DateTimeFormat.Calendar()
                .SelectionMode = MonthCalendarSelectionMode.standard
            End With

            AddHandler dropdown.DateSelected, AddressOf dropdown_DateSelected
            AddHandler dropdown.DateClicked, AddressOf dropdown_DateClicked
            AddHandler dropdown.DateChanged, AddressOf host_DateChanged

            AddHandler dropdown.GotFocus, AddressOf host_GotFocus
            AddHandler dropdown.LostFocus, AddressOf host_GotFocus
            AddHandler dropdown.DblClicked, AddressOf host_DblClicked

            ' The host wrapping the calendar is obtained once and reused by every later pop-up.
            calendarHostControl = dropdown.getCalendarHost()

            AddHandler calendarHostControl.LostFocus, AddressOf host_LostFocus
            AddHandler calendarHostControl.GotFocus, AddressOf host_GotFocus
        End If



        ' When today lies outside the allowed range, the current moment is added to the bolded
        ' dates.
        If minimumDate > Today OrElse maximumDate < Today Then
            dropdown.BoldedDates.Add(Now)
        End If

        ' Pre-selects the last stored pick, or today after construction.
        dropdown.SelectionStart = previousSelection

        If calendarDropDown IsNot Nothing Then
            RemoveHandler calendarDropDown.Closing, AddressOf host_Closing
            ' The shared host is detached from the old drop-down before that drop-down is
            ' disposed, so that it can be added to the new one.
            calendarDropDown.Items.Remove(calendarHostControl)
            calendarDropDown.Dispose()
        End If

        calendarDropDown = New ToolStripDropDown

        ' The bottom padding of -2 trims the drop-down's border under the hosted calendar.
        calendarDropDown.Padding = New Padding(0, 0, 0, -2)
        calendarDropDown.Items.Add(calendarHostControl)
        calendarHostControl.Visible = True

        AddHandler calendarDropDown.Closing, AddressOf host_Closing

        dropdown.Location = Location

        ' The calendar's own Location carries the screen point: it is set from Location, pulled
        ' onto the screen and then passed to Show.
        FitToScreen(dropdown)

        calendarDropDown.Show(dropdown.Location)

    End Function


    ''' <summary>
    ''' Shows the same calendar in a borderless form owned by the active form and blocks until the
    ''' form closes. It returns Cancel when Escape closed it and OK for any other close, because
    ''' dlg_FormClosing overrides the result.
    ''' </summary>
    Public Function ShowModal() As DialogResult

        If dlg Is Nothing Then
            dlg = New Form
            ' KeyPreview lets the form see Escape before the hosted calendar handles the key.
            dlg.KeyPreview = True

            AddHandler dlg.FormClosing, AddressOf dlg_FormClosing
            AddHandler dlg.KeyDown, AddressOf dlg_KeyDown
        End If

        ' Set before the calendar is shown so that the shared selection handlers close the form
        ' instead of raising DateSelected.
        isModal = True
        escPressed = False

        If dropdown Is Nothing Then
            dropdown = New MonthCalendar

            With dropdown
                .CalendarDimensions = New Size(2, 1)
                .Name = "DateTimePicker1"
                .MaxSelectionCount = 1
                .ShowWeekHeader = displayWeekNumbers

                .MinDate = minimumDate
                .MaxDate = maximumDate

                .BackColor = calendarBackColor
                .ForeColor = calendarForeColor
                .Culture = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
                .CultureCalendar = .Culture.DateTimeFormat.Calendar()
                .SelectionMode = MonthCalendarSelectionMode.standard
            End With

            AddHandler dropdown.DateSelected, AddressOf dropdown_DateSelected
            AddHandler dropdown.DateClicked, AddressOf dropdown_DateClicked
            AddHandler dropdown.DateChanged, AddressOf host_DateChanged

            AddHandler dropdown.GotFocus, AddressOf host_GotFocus
            AddHandler dropdown.LostFocus, AddressOf host_GotFocus
            AddHandler dropdown.DblClicked, AddressOf host_DblClicked

            calendarHostControl = dropdown.getCalendarHost()
            AddHandler calendarHostControl.LostFocus, AddressOf host_LostFocus
            AddHandler calendarHostControl.GotFocus, AddressOf host_GotFocus
        End If

        If minimumDate > Today OrElse maximumDate < Today Then
            dropdown.BoldedDates.Add(Now)
        End If

        dropdown.SelectionStart = previousSelection

        ' The form is sized to the calendar and placed manually at Location with no border, so
        ' only the calendar is visible.
        With dlg
            .Location = Location
            .StartPosition = FormStartPosition.Manual
            .Controls.Add(dropdown)
            .Width = dropdown.Width
            .Height = dropdown.Height
            .FormBorderStyle = FormBorderStyle.None

            Return dlg.ShowDialog(Form.ActiveForm)
        End With
    End Function

    ''' <summary>
    ''' Builds eight 120 by 19 pixel buttons stacked at the given left edge, with a 3 pixel gap
    ''' after the fourth. Their tops are 0, 19, 38, 57, then 79, 98, 117 and 136.
    ''' </summary>
    Private Sub addPreferredDates(ByVal left As Integer)
        Dim preferredDateButtons(7) As Button
        Dim t As Integer = 0
        Dim tomorrow As Date
        Dim hID As Integer

        For hID = 0 To 7
            preferredDateButtons(hID) = New Button
            With preferredDateButtons(hID)
                .Tag = hID
                .BackColor = calendarTitleBackColor
                .TextAlign = ContentAlignment.MiddleCenter

                .Left = left
                .Top = t
                .Width = 120
                .Height = 19
                t += 19

                If hID = 3 Then
                    t += 3
                End If
            End With

            AddHandler preferredDateButtons(hID).Click, AddressOf preferredDateButtonClicked
        Next

        ' The first four entries are consecutive adjusted days: each starts from the previous
        ' entry plus one. If today is a Friday, tomorrow (a Saturday) becomes Monday, followed by
        ' Tuesday, Wednesday and Thursday. The last four entries count from today by 7, 14 and 21
        ' days and one month, adjusted the same way.
        tomorrow = Today.AddDays(1)
        prefDates(0) = getFormattedDate(tomorrow)
        prefDates(1) = getFormattedDate(prefDates(0).AddDays(1))
        prefDates(2) = getFormattedDate(prefDates(1).AddDays(1))
        prefDates(3) = getFormattedDate(prefDates(2).AddDays(1))
        prefDates(4) = getFormattedDate(Today.AddDays(7))
        prefDates(5) = getFormattedDate(Today.AddDays(14))
        prefDates(6) = getFormattedDate(Today.AddDays(21))
        prefDates(7) = getFormattedDate(Today.AddMonths(1))


        ' The first button gets the fixed label only when tomorrow needed no shift; otherwise it
        ' shows the shifted date.
        If prefDates(0) = tomorrow Then
            preferredDateButtons(0).Text = "demà"
        Else
            preferredDateButtons(0).Text = prefDates(0).ToString("dddd dd/MM/yy")
        End If

        For hID = 1 To 3
            preferredDateButtons(hID).Text = prefDates(hID).ToString("dddd dd/MM/yy")
        Next

        preferredDateButtons(4).Text = "+ 1 Setmana"
        preferredDateButtons(5).Text = "+ 2 Setmanes"
        preferredDateButtons(6).Text = "+ 3 Setmanes"
        preferredDateButtons(7).Text = "+ 1 Mes"

        dlg.Controls.AddRange(preferredDateButtons)
    End Sub

    ''' <summary>
    ''' Moves a day off weekends and two fixed holidays: a Saturday is moved two days and a Sunday
    ''' one day, both landing on Monday; 25 December and 1 January are moved one day. Only one shift
    ''' is applied, and its result is not tested again.
    ''' </summary>
    Private Function getFormattedDate(ByVal d As Date) As Date
        If d.DayOfWeek = DayOfWeek.Saturday Then
            Return d.AddDays(2)
        ElseIf d.DayOfWeek = DayOfWeek.Sunday Then
            Return d.AddDays(1)
        ElseIf d.Day = 25 And d.Month = 12 Then
            Return d.AddDays(1)
        ElseIf d.Day = 1 And d.Month = 1 Then
            Return d.AddDays(1)
        End If

        Return d
    End Function

    ''' <summary>
    ''' Raised with a range whose start and end are both the stored pick.
    ''' </summary>
    Public Event DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs)

    Private Sub dlg_KeyDown1(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            dlg.DialogResult = DialogResult.Abort
        End If
    End Sub

    Private Sub dropdown_DateSelected1(ByVal sender As Object, ByVal e As DateRangeEventArgs)
        dlg.DialogResult = DialogResult.OK
    End Sub

    Private Sub dropdown_DateChanged(ByVal sender As Object, ByVal e As DateRangeEventArgs)
        If e.Start <= CType(sender, MonthCalendar).MaxDate Then
            CType(sender, MonthCalendar).SelectionEnd = e.Start
        End If
    End Sub

    Private Sub preferredDateButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' The button's Tag, set in addPreferredDates, indexes prefDates.
        dropdown.SelectionStart = prefDates(CInt(Val(CType(sender, Button).Tag)))
        dlg.DialogResult = DialogResult.OK

        RaiseEvent DateSelected(Me, New DateRangeEventArgs(previousSelection, previousSelection))
    End Sub


    ''' <summary>
    ''' Runs on every close of the modal form, so the form's DialogResult ends up as Cancel after
    ''' Escape and OK in every other case.
    ''' </summary>
    Private Sub dlg_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        If escPressed Then
            dlg.DialogResult = DialogResult.Cancel
        Else
            dlg.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub dlg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            escPressed = True
            dlg.Close()
        End If
    End Sub

    ''' <summary>
    ''' Losing focus closes the pop-up and reports the close as a focus change to host_Closing.
    ''' </summary>
    Private Sub host_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        calendarDropDown.Close(ToolStripDropDownCloseReason.AppFocusChange)
    End Sub

    Private Sub host_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Stores the start of the selected range. Unless double-click mode is on, it closes the pop-up
    ''' and then either closes the modal form or reports the pick through DateSelected.
    ''' </summary>
    Private Sub dropdown_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs)
        previousSelection = e.Start

        If Not isDblClkSelection Then
            calendarDropDown.Close(ToolStripDropDownCloseReason.ItemClicked)

            If isModal Then
                dlg.Close()
            Else
                RaiseEvent DateSelected(Me, New DateRangeEventArgs(previousSelection, previousSelection))
            End If

        End If
    End Sub

    Private Sub dropdown_ActiveDateChanged(ByVal sender As Object, ByVal e As ActiveDateChangedEventArgs)
        previousSelection = CType(e, DateEventArgs).Date

        If Not isDblClkSelection Then
            If isModal Then
                dlg.Close()
            Else
                RaiseEvent DateSelected(Me, New DateRangeEventArgs(previousSelection, previousSelection))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reports previousSelection rather than the clicked date in e, so the value sent is whatever
    ''' the last handler stored.
    ''' </summary>
    Private Sub dropdown_DateClicked(ByVal sender As Object, ByVal e As DateEventArgs)
        If Not isDblClkSelection Then
            If isModal Then
                dlg.Close()
            Else
                RaiseEvent DateSelected(Me, New DateRangeEventArgs(previousSelection, previousSelection))
                calendarDropDown.Close(ToolStripDropDownCloseReason.ItemClicked)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The stored pick stays in CurrentDate; the drop-down also reports it through DateSelected.
    ''' </summary>
    Private Sub host_DblClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' Unlike the single-click handlers, this one ignores SelectionByDblClick and always closes
        ' or reports.
        If isModal Then
            dlg.Close()
        Else
            RaiseEvent DateSelected(Me, New DateRangeEventArgs(previousSelection, previousSelection))
            calendarDropDown.Close(ToolStripDropDownCloseReason.ItemClicked)
        End If

    End Sub

    ''' <summary>
    ''' Moves the control so that it lies wholly on the working area of the screen it is on.
    ''' </summary>
    Private Sub FitToScreen(ByVal p_Control As Control)
        ' Uses the working area of the screen that contains the control's top-left corner. The
        ' right and bottom edges are corrected first, then the left and top, so a control larger
        ' than the area ends up aligned to the left and top. For example, with a right edge of
        ' 1920, a width of 300 and X at 1800, X becomes 1620.
        Dim l_Area As Rectangle = Screen.FromPoint(p_Control.Location).WorkingArea
        Dim l_Location As Point = p_Control.Location
        If l_Location.X + p_Control.Width > l_Area.Right Then l_Location.X = l_Area.Right - p_Control.Width
        If l_Location.Y + p_Control.Height > l_Area.Bottom Then l_Location.Y = l_Area.Bottom - p_Control.Height
        If l_Location.X < l_Area.Left Then l_Location.X = l_Area.Left
        If l_Location.Y < l_Area.Top Then l_Location.Y = l_Area.Top
        p_Control.Location = l_Location
    End Sub

    Private Sub host_DateChanged(ByVal sender As Object, ByVal e As DateRangeEventArgs)
    End Sub

    Private Sub host_Closing(ByVal sender As Object, ByVal e As ToolStripDropDownClosingEventArgs)
        ' The calendar's cancelClosing flag cancels exactly one close: it is reset here, so the
        ' next close goes ahead.
        If dropdown.cancelClosing Then
            dropdown.cancelClosing = False
            e.Cancel = True
        Else
            Select Case e.CloseReason
                Case ToolStripDropDownCloseReason.AppFocusChange
                Case ToolStripDropDownCloseReason.ItemClicked
                Case ToolStripDropDownCloseReason.Keyboard
            End Select
        End If
    End Sub
End Class
