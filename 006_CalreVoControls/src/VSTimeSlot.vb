' Represents a time-of-day range as a start and an end TimeSpan, defaulting to 00:00–23:59. The
' constructors replace an out-of-range endpoint with 23:59, while the property setters store
' values as given.
Option Strict Off

Public Class VSTimeSlot

    Private m_FromTime As TimeSpan
    Private m_ToTime As TimeSpan

    Public Sub New()
        m_FromTime = New TimeSpan(00, 00, 00)
        m_ToTime = New TimeSpan(23, 59, 00)
    End Sub

    Public Sub New(ByVal p_FromTime As TimeSpan, ByVal p_ToTime As TimeSpan)
        ' Each endpoint is checked separately, and only a span of 24 hours or more is replaced;
        ' for example, 25:00 becomes 23:59.
        If (p_FromTime.TotalHours < 24) Then
            m_FromTime = p_FromTime
        Else
            m_FromTime = GetMaxTime()
        End If

        If (p_ToTime.TotalHours < 24) Then
            m_ToTime = p_ToTime
        Else
            m_ToTime = GetMaxTime()
        End If
    End Sub

    Public Sub New(ByVal p_FromHour As Short, ByVal p_FromMinutes As Short,
                   ByVal p_ToHour As Short, ByVal p_ToMinutes As Short)
        ' Any invalid hour or minute replaces the whole endpoint, so (7, 75) gives 23:59 rather
        ' than 08:15.
        If (p_FromHour >= 0 AndAlso p_FromHour < 24 AndAlso
            p_FromMinutes >= 0 AndAlso p_FromMinutes < 60) Then
            m_FromTime = New TimeSpan(p_FromHour, p_FromMinutes, 0)
        Else
            m_FromTime = GetMaxTime()
        End If

        If (p_ToHour >= 0 AndAlso p_ToHour < 24 AndAlso
            p_ToMinutes >= 0 AndAlso p_ToMinutes < 60) Then
            m_ToTime = New TimeSpan(p_ToHour, p_ToMinutes, 0)
        Else
            m_ToTime = GetMaxTime()
        End If
    End Sub

    Public Property FromTime() As TimeSpan
        Set(ByVal Value As TimeSpan)
            ' Unlike the constructors, this applies no range check.
            m_FromTime = Value
        End Set

        Get
            Return m_FromTime
        End Get
    End Property

    Public Property ToTime() As TimeSpan
        Set(ByVal Value As TimeSpan)
            m_ToTime = Value
        End Set

        Get
            Return m_ToTime
        End Get
    End Property


    ''' <summary>
    ''' This is the ceiling for out-of-range constructor input, with seconds always zero.
    ''' </summary>
    Private Function GetMaxTime() As TimeSpan
        Return New TimeSpan(23, 59, 00)
    End Function

End Class
