' Identifies one line of a named file, with error and warning flags and optional deletion and task
' ids. The comparer treats two entries as equal when the file name and line number match. This
' lets hash-based collections keep one entry per file line, whatever the flags or ids.
Namespace ObvaLio.AppLayer
Public Structure strGestFichier
    ''' <summary>
    ''' The deletion and task ids default to 0 when omitted.
    ''' </summary>
    Public Sub New(ligne As Integer, nom As String, noError As Boolean, noWarning As Boolean, Optional id_Suppression As Integer = 0, Optional id_tache As Integer = 0)
        _ligneFichier = ligne
        _nomFichier = nom
        _idSuppression = id_Suppression
        _idTache = id_tache
        _noError = noError
        _noWarning = noWarning
    End Sub
    ''' <summary>
    ''' No property exposes this field, so it can only be set through the constructor.
    ''' </summary>
    Private _idTache As Integer
    Private _noError As Boolean
    Private _noWarning As Boolean
    Private _ligneFichier As Integer
    Private _nomFichier As String
    Private _idSuppression As Integer

    Public Property NoError() As Boolean
        Get
            Return _noError
        End Get
        Set(ByVal value As Boolean)
            _noError = value
        End Set
    End Property
    Public Property NoWarning() As Boolean
        Get
            Return _noWarning
        End Get
        Set(ByVal value As Boolean)
            _noWarning = value
        End Set
    End Property
    Public Property LigneFichier() As Integer
        Get
            Return _ligneFichier
        End Get
        Set(ByVal value As Integer)
            _ligneFichier = value
        End Set
    End Property
    Public Property NomFichier() As String
        Get
            Return _nomFichier
        End Get
        Set(ByVal value As String)
            _nomFichier = value
        End Set
    End Property
    Public Property idSuppression() As Integer
        Get
            Return _idSuppression
        End Get
        Set(ByVal value As Integer)
            _idSuppression = value
        End Set
    End Property

End Structure

Public Class strGestFichierComparer
    Inherits System.Collections.Generic.EqualityComparer(Of strGestFichier)
    Public Overrides Function Equals(ByVal b1 As strGestFichier, ByVal b2 As strGestFichier) As Boolean
        If (b1.NomFichier = b2.NomFichier) AndAlso (b1.LigneFichier = b2.LigneFichier) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetHashCode(ByVal bx As strGestFichier) As Integer
        Return bx.LigneFichier.GetHashCode()
    End Function
End Class
End Namespace
