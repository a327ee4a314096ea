Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Liste permettant d'associer des clés aux éléments.
''' </summary>
Public Class VSListBox

    Private hshKey As New Hashtable

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Supprimer les clés
    ''' </summary>
    Public Sub ClearKey()
        Me.Items.Clear()
        ' Items and keys are cleared together so that no key outlives its item.
        If (Not hshKey Is Nothing) Then hshKey.Clear()
    End Sub

    ''' <summary>
    ''' Ajout d'un élément et de sa Key
    ''' </summary>
    ''' <param name="Item">Élément à ajouter</param>
    ''' <param name="Key">Clé associée à l'élément</param>
    ''' <returns>L'index de l'élément ajouté</returns>
    ''' <remarks>
    ''' Ajoute également à la table de HashKeys la valeur de la clé et de son libellé
    ''' </remarks>
    Public Overloads Function AddKey(ByVal Item As Object, ByVal Key As Object) As Object
        If hshKey Is Nothing Then hshKey = New Hashtable
        Dim idx As Integer = Me.Items.Add(Item)
        ' The item is always listed, but the pair is stored only if neither the item nor the
        ' key is already in the table. Each key therefore maps to at most one item.
        If Not (hshKey.ContainsKey(Item)) And Not (hshKey.ContainsValue(Key)) Then
            hshKey.Add(Item, Key)
        End If
        Return idx
    End Function

    ''' <summary>
    ''' Recherche de la clé à partir de l'élément en cours de sélection
    ''' </summary>
    <System.ComponentModel.DefaultValue("-1")> Public Property SelectedKey() As String
        Get
            Dim strKey As String = "-1"
            If Not (hshKey Is Nothing) Then

                Try

                    ' With nothing selected SelectedItem is Nothing, which the Hashtable
                    ' indexer rejects; the Catch then returns "-1".
                    strKey = hshKey(Me.SelectedItem)   'Pour récupérer la clé
                Catch
                    strKey = "-1"
                End Try

            End If
            Return strKey
        End Get
        Set(ByVal value As String)
            Dim dictionnaryEnumerator As IDictionaryEnumerator
            If Not (hshKey Is Nothing) Then
                dictionnaryEnumerator = hshKey.GetEnumerator
                Do While dictionnaryEnumerator.MoveNext
                    ' Values are unique because AddKey refuses duplicate keys, so at most one
                    ' item matches. If nothing matches, the current selection is left
                    ' unchanged.
                    If dictionnaryEnumerator.Value = value Then
                        Me.SelectedItem = dictionnaryEnumerator.Key
                        Exit Do
                    End If
                Loop
            End If
        End Set
    End Property
End Class
