' Groups claAppGestionRessourceBesoin objects in an Integer-keyed dictionary and exposes them
' through the non-generic IDictionary interface. The lifecycle operations (unload, validate,
' delete, save) are fanned out to every stored child. Validate, delete and save stop at the first
' child that fails. Unloading visits every child and then empties the dictionary. Each IDictionary
' member forwards directly to _oDicRessourceBesoin.
Namespace ObvaLio
Partial Public Class claAppGestionBesoinsCollection
    Inherits claAppGestionRoot
    Implements IDictionary

    ''' <summary>
    ''' Each IDictionary member reads and writes this dictionary. The For Each loops cast every
    ''' value to claAppGestionRessourceBesoin, so a value of any other type makes them throw
    ''' InvalidCastException.
    ''' </summary>
    Private _oDicRessourceBesoin As Dictionary(Of Integer, claAppGestionRessourceBesoin)
    Public Sub New()

    End Sub
    Public Sub New(ByRef p_oBag As claBag, ByRef p_oPlanning As ObvaLio.AppLayer.claAppPlanning)

        MyBase.New(p_oBag, p_oPlanning)

    End Sub
#Region "Propriétés Web"
    Public ReadOnly Property Enregistrement() As dsRessourceSecondaire.Ressource_BesoinRow
        Get
            Return CType(_rowDetail, dsRessourceSecondaire.Ressource_BesoinRow)
        End Get
    End Property


#End Region

    Public Overrides Function Charger(p_Code As Object) As Boolean
        Return False
    End Function

    Public Overrides Function Decharger() As Boolean
        ' Every child is unloaded before the dictionary is cleared. Clearing inside the loop would
        ' change the collection during enumeration and make the enumerator throw.
        For Each w_oRessourceBesoin As claAppGestionRessourceBesoin In Values
            w_oRessourceBesoin.Decharger()
        Next
        Clear()
        Return True
    End Function

    ''' <summary>
    ''' An empty collection validates as True. With three children where the second fails, the third
    ''' is never validated and the result is False. Each child gets its own return code, starting at
    ''' -1, and the caller's p_intCodeRetour is not changed.
    ''' </summary>
    Public Overrides Function Valider(ByRef p_intCodeRetour As Integer) As Boolean
        For Each w_oRessourceBesoin As claAppGestionRessourceBesoin In Values
            Dim w_intCodeRetour As Integer = -1
            If Not w_oRessourceBesoin.Valider(w_intCodeRetour) Then Return False
        Next
        Return True
    End Function

    Public Overrides Function Ajouter(p_Code As String) As Boolean
        Return False
    End Function

    Public Overrides Function Supprimer() As Boolean
        ' Short-circuits exactly like Valider: children after the first refusal are not asked to
        ' delete.
        For Each w_oRessourceBesoin As claAppGestionRessourceBesoin In Values
            If Not w_oRessourceBesoin.Supprimer() Then Return False
        Next
        Return True
    End Function

    Public Overrides Function Enregistrer() As Boolean
        ' Children saved before a failure remain saved, because there is no rollback here.
        For Each w_oRessourceBesoin As claAppGestionRessourceBesoin In Values
            If Not w_oRessourceBesoin.Enregistrer() Then Return False
        Next
        Return True
    End Function

    Public Overrides Function Dupliquer(p_Code As Object) As Boolean
        Return False
    End Function

    Public Overrides Function Controle_Unicite(p_Code As String, p_Libelle As String) As Boolean
        Return False
    End Function


#Region "IDictionary"
    ''' <summary>
    ''' Through the non-generic view, reading a missing key returns Nothing instead of throwing.
    ''' Assigning with a key that is not an Integer, or a value that is not a
    ''' claAppGestionRessourceBesoin, throws ArgumentException.
    ''' </summary>
    Property Item(key As Object) As Object Implements IDictionary.Item
        Get
            Return DirectCast(_oDicRessourceBesoin, IDictionary).Item(key)
        End Get
        Set(value As Object)
            DirectCast(_oDicRessourceBesoin, IDictionary).Item(key) = value
        End Set
    End Property

    ReadOnly Property Keys() As ICollection Implements IDictionary.Keys
        Get
            Return DirectCast(_oDicRessourceBesoin, IDictionary).Keys
        End Get
    End Property

    ''' <summary>
    ''' Lifecycle methods use this property, so they enumerate children in the dictionary's own
    ''' order.
    ''' </summary>
    ReadOnly Property Values() As ICollection Implements IDictionary.Values
        Get
            Return DirectCast(_oDicRessourceBesoin, IDictionary).Values
        End Get
    End Property

    ReadOnly Property IsReadOnly() As Boolean Implements IDictionary.IsReadOnly
        Get
            Return DirectCast(_oDicRessourceBesoin, IDictionary).IsReadOnly
        End Get
    End Property

    ReadOnly Property IsFixedSize() As Boolean Implements IDictionary.IsFixedSize
        Get
            Return DirectCast(_oDicRessourceBesoin, IDictionary).IsFixedSize
        End Get
    End Property

    ReadOnly Property Count() As Integer Implements IDictionary.Count
        Get
            Return DirectCast(_oDicRessourceBesoin, ICollection).Count
        End Get
    End Property

    ReadOnly Property SyncRoot() As Object Implements IDictionary.SyncRoot
        Get
            Return DirectCast(_oDicRessourceBesoin, ICollection).SyncRoot
        End Get
    End Property

    ReadOnly Property IsSynchronized() As Boolean Implements IDictionary.IsSynchronized
        Get
            Return DirectCast(_oDicRessourceBesoin, ICollection).IsSynchronized
        End Get
    End Property

    Sub Add(key As Object, value As Object) Implements IDictionary.Add
        ' Throws ArgumentException for a duplicate key or for a key or value of the wrong type.
        DirectCast(_oDicRessourceBesoin, IDictionary).Add(key, value)

    End Sub

    Sub Clear() Implements IDictionary.Clear
        DirectCast(_oDicRessourceBesoin, IDictionary).Clear()

    End Sub

    Sub Remove(key As Object) Implements IDictionary.Remove
        ' Removing an absent key does nothing.
        DirectCast(_oDicRessourceBesoin, IDictionary).Remove(key)

    End Sub

    Sub CopyTo(array As Array, index As Integer) Implements IDictionary.CopyTo
        DirectCast(_oDicRessourceBesoin, ICollection).CopyTo(array, index)
    End Sub

    ''' <summary>
    ''' Returns False for a key that is not an Integer, rather than throwing.
    ''' </summary>
    Function Contains(key As Object) As Boolean Implements IDictionary.Contains
        Return DirectCast(_oDicRessourceBesoin, IDictionary).Contains(key)
    End Function

    ''' <summary>
    ''' The enumerator yields DictionaryEntry pairs; the non-generic GetEnumerator below delegates
    ''' to it.
    ''' </summary>
    Function GetEnumerator() As IDictionaryEnumerator Implements IDictionary.GetEnumerator
        Return DirectCast(_oDicRessourceBesoin, IDictionary).GetEnumerator()
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
#End Region


End Class
End Namespace
