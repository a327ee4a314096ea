Imports System.Globalization

''' <summary>
''' The month calendar VSPickerCalendar drops down: the WinForms MonthCalendar with the members
''' the picker uses (week header, culture, click and double-click of a date, its tool-strip host,
''' a veto on the next close of the drop-down).
''' </summary>
Public Class MonthCalendar
    Inherits System.Windows.Forms.MonthCalendar

    Private m_Culture As CultureInfo = CultureInfo.CurrentCulture
    Private m_CultureCalendar As Calendar
    Private m_SelectionMode As MonthCalendarSelectionMode = MonthCalendarSelectionMode.standard
    Private m_BoldedDates As BoldedDateCollection

    ''' <summary>Set to True to cancel the next close of the drop-down hosting the calendar.</summary>
    Public cancelClosing As Boolean

    ''' <summary>A date of the calendar was clicked.</summary>
    Public Event DateClicked(ByVal sender As Object, ByVal e As DateEventArgs)
    ''' <summary>The selected date moved (keyboard, scrolling, click).</summary>
    Public Event ActiveDateChanged(ByVal sender As Object, ByVal e As ActiveDateChangedEventArgs)
    ''' <summary>A date of the calendar was double-clicked.</summary>
    Public Event DblClicked(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New()
        MyBase.New()
        m_BoldedDates = New BoldedDateCollection(Me)
    End Sub

    ''' <summary>Shows the week numbers.</summary>
    Public Property ShowWeekHeader() As Boolean
        Get
            Return ShowWeekNumbers
        End Get
        Set(ByVal value As Boolean)
            ShowWeekNumbers = value
        End Set
    End Property

    Public Property Culture() As CultureInfo
        Get
            Return m_Culture
        End Get
        Set(ByVal value As CultureInfo)
            m_Culture = value
        End Set
    End Property

    Public Property CultureCalendar() As Calendar
        Get
            Return m_CultureCalendar
        End Get
        Set(ByVal value As Calendar)
            m_CultureCalendar = value
        End Set
    End Property

    Public Property SelectionMode() As MonthCalendarSelectionMode
        Get
            Return m_SelectionMode
        End Get
        Set(ByVal value As MonthCalendarSelectionMode)
            m_SelectionMode = value
        End Set
    End Property

    ''' <summary>The dates shown in bold; Add bolds one more date.</summary>
    Public Shadows ReadOnly Property BoldedDates() As BoldedDateCollection
        Get
            Return m_BoldedDates
        End Get
    End Property

    ''' <summary>A tool-strip host holding the calendar, to show it in a ToolStripDropDown.</summary>
    Public Function getCalendarHost() As ToolStripControlHost
        Return New ToolStripControlHost(Me)
    End Function

    Protected Overrides Sub OnDateChanged(ByVal drevent As DateRangeEventArgs)
        MyBase.OnDateChanged(drevent)
        RaiseEvent ActiveDateChanged(Me, New ActiveDateChangedEventArgs(drevent.Start))
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If HitTest(e.Location).HitArea = HitArea.Date Then
            If e.Clicks = 2 Then
                RaiseEvent DblClicked(Me, EventArgs.Empty)
            Else
                RaiseEvent DateClicked(Me, New DateEventArgs(HitTest(e.Location).Time))
            End If
        End If
    End Sub

    ''' <summary>The bolded dates of a MonthCalendar.</summary>
    Public Class BoldedDateCollection
        Private m_Owner As MonthCalendar

        Friend Sub New(ByVal p_Owner As MonthCalendar)
            m_Owner = p_Owner
        End Sub

        Public Sub Add(ByVal p_Date As Date)
            m_Owner.AddBoldedDate(p_Date)
            m_Owner.UpdateBoldedDates()
        End Sub
    End Class
End Class

''' <summary>How dates are selected in a MonthCalendar.</summary>
Public Enum MonthCalendarSelectionMode
    standard
End Enum

''' <summary>A date of a MonthCalendar an event is about.</summary>
Public Class DateEventArgs
    Inherits EventArgs

    Private m_Date As Date

    Public Sub New(ByVal p_Date As Date)
        m_Date = p_Date
    End Sub

    Public ReadOnly Property [Date]() As Date
        Get
            Return m_Date
        End Get
    End Property
End Class

''' <summary>The new selected date of a MonthCalendar.</summary>
Public Class ActiveDateChangedEventArgs
    Inherits DateEventArgs

    Public Sub New(ByVal p_Date As Date)
        MyBase.New(p_Date)
    End Sub
End Class
