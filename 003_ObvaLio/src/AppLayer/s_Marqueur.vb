' Structure holding thirteen Integer fields and no methods; as a value type, assigning it copies
' every field.
Namespace ObvaLio.AppLayer
    Public Structure s_Marqueur
        ''' <summary>
        ''' Dim fields in a Structure are Public, and each starts at zero until assigned.
        ''' </summary>
        Dim idxLib1 As Integer
        Dim idxDate1 As Integer
        Dim idxDate2 As Integer
        Dim idxControle1 As Integer
        Dim idxControle2 As Integer
        Dim idxControle3 As Integer
        Dim idxControle4 As Integer
        Dim idxControle5 As Integer
        Dim idxControle6 As Integer
        Dim idxControle7 As Integer
        Dim idxControle8 As Integer
        Dim idxControle9 As Integer
        Dim idxControle10 As Integer
    End Structure
End Namespace
