' Holds one entity record (a number, a file name, a line number and a list of objects) as a value
' type with plain properties.
Namespace ObvaLio.AppLayer
    Public Structure strListEntites
        Private mNumEntite As Integer
        Private mNomFichier As String
        Private mNumLigne As Integer
        ''' <summary>
        ''' Nothing until set; copies of this structure share the same list, since List is a
        ''' reference type.
        ''' </summary>
        Private mListObjets As List(Of Object)

        Public Property numEntite() As Integer
            Get
                Return mNumEntite
            End Get
            Set(ByVal value As Integer)
                mNumEntite = value
            End Set
        End Property

        Public Property NomFichier() As String
            Get
                Return mNomFichier
            End Get
            Set(ByVal value As String)
                mNomFichier = value
            End Set
        End Property

        Public Property numLigne() As Integer
            Get
                Return mNumLigne
            End Get
            Set(ByVal value As Integer)
                mNumLigne = value
            End Set
        End Property

        Public Property listObjets() As List(Of Object)
            Get
                Return mListObjets
            End Get
            Set(ByVal value As List(Of Object))
                ' Since value is already a List(Of Object), TryCast keeps the same reference, or
                ' Nothing when Nothing is passed.
                mListObjets = TryCast(value, List(Of Object))
            End Set
        End Property
    End Structure
End Namespace
