' Keeps a date and a time of day as separate parts, each with a flag set when that part is
' assigned. The narrowing conversion to Date combines only the parts that are flagged.
Namespace ObvaLio.AppLayer
Public Class DateTimeSpecial
    Dim _dte As Date
    Dim _time As TimeSpan

    Public Date_Valide As Boolean
    Public Time_Valide As Boolean

    Public Property [Date]() As Date
        Get
            Return _dte
        End Get
        Set(ByVal value As Date)
            _dte = value
            Date_Valide = True
        End Set
    End Property
    Public Property Time() As TimeSpan
        Get
            Return _time
        End Get
        Set(ByVal value As TimeSpan)
            _time = value
            Time_Valide = True
        End Set
    End Property

    ''' <summary>
    ''' With no valid time, the stored date is returned alone, including the placeholder date. With
    ''' both parts valid, the time's minutes are added to the date: a midnight date plus a 90-minute
    ''' time gives 01:30 that day. With only the time valid, the offset is applied to Date.MinValue.
    ''' </summary>
    Public Shared Narrowing Operator CType(p1 As DateTimeSpecial) As Date
        If Not p1.Time_Valide Then
            Return p1.Date
        Else
            If p1.Date_Valide Then
                Return p1.Date.AddMinutes(p1.Time.TotalMinutes)
            Else
                Return Date.MinValue.AddMinutes(p1.Time.TotalMinutes)
            End If
        End If
    End Operator

    Public Sub New()
        _dte = New DateTime(1899, 12, 31)
        _time = TimeSpan.Zero
        Date_Valide = False
        Time_Valide = False
    End Sub

    ''' <summary>
    ''' Splits the value into its midnight date and its time of day, both flagged, so converting
    ''' back rebuilds the same moment.
    ''' </summary>
    Public Sub New(p_dte As Date)
        _dte = p_dte.Date
        _time = p_dte.TimeOfDay
        Date_Valide = True
        Time_Valide = True
    End Sub

End Class
End Namespace
