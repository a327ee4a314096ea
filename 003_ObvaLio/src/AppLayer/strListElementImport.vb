' Describes one imported element by its number, source file name and line, plus a list of objects.
' The copy constructor builds a fresh list, so the copy's list can change without touching the
' source's list.
Namespace ObvaLio.AppLayer
Public Structure strListElementImport

    ''' <summary>
    ''' The source's listObjets must not be Nothing, or the loop cannot run. The items themselves
    ''' are not cloned: both lists refer to the same objects.
    ''' </summary>
    Public Sub New(p_Element As strListElementImport)
        _NumElement = p_Element.NumElement
        _nomFichier = p_Element.NomFichier
        _numLigne = p_Element.numLigne
        _listObjets = New List(Of Object)
        For Each obj In p_Element.listObjets
            _listObjets.Add(obj)
        Next
    End Sub
    Private _NumElement As Integer
    Private _nomFichier As String
    Private _numLigne As Integer
    Private _listObjets As List(Of Object)
    Public Property NumElement() As Integer
        Get
            Return _NumElement
        End Get
        Set(ByVal value As Integer)
            _NumElement = value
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
    ''' <summary>
    ''' La ligne associe a la liste
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property numLigne() As Integer
        Get
            Return _numLigne
        End Get
        Set(ByVal value As Integer)
            _numLigne = value
        End Set
    End Property
    ''' <summary>
    ''' Ne doit contenir que des chaines de caractères
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property listObjets() As List(Of Object)
        Get
            Return _listObjets
        End Get
        Set(ByVal value As List(Of Object))
            _listObjets = value
        End Set
    End Property
End Structure
End Namespace
