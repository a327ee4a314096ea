' Wraps one TACHE_BESOIN row, which the base class keeps in _rowDetail, and exposes its ID_TACHE,
' ID_BESOIN and QTE_BESOIN columns as properties. Each property setter marks the object as
' modified only when the value really changes. An overload of the colour action narrows the
' inherited default filter to one secondary resource number before delegating to the base
' implementation. Decharger asks the user before discarding modified data, then clears the row and
' the loaded and valid flags. Purger and Supprimer work through edit and deletion flags.
Namespace ObvaLio
Public Class claAppGestionTacheBesoin
    Inherits claAppGestionRoot

    ''' <summary>
    ''' Recorded by Supprimer; no row is removed at that point.
    ''' </summary>
    Private _blnSupprimer As Boolean
    Public Sub New(ByRef p_oBag As claBag, ByRef p_oPlanning As ObvaLio.AppLayer.claAppPlanning)
        MyBase.New(p_oBag, p_oPlanning)

    End Sub
#Region "Propriétés Web"
    ''' <summary>
    ''' Gives Nothing when _rowDetail is empty, so the properties below need a loaded row. Throws
    ''' InvalidCastException if _rowDetail holds another row type.
    ''' </summary>
    Public ReadOnly Property Enregistrement() As dsRessourceSecondaire.TACHE_BESOINRow
        Get
            Return CType(_rowDetail, dsRessourceSecondaire.TACHE_BESOINRow)
        End Get
    End Property

    Public Property IdTache() As Integer
        Get
            Return Enregistrement.ID_TACHE
        End Get
        Set(ByVal value As Integer)
            If Enregistrement.ID_TACHE <> value Then
                Enregistrement.ID_TACHE = value
                _blnModifier = True
            End If
        End Set
    End Property
    Public Property IdBesoin() As Integer
        Get
            Return Enregistrement.ID_BESOIN
        End Get
        Set(ByVal value As Integer)
            If Enregistrement.ID_BESOIN <> value Then
                Enregistrement.ID_BESOIN = value
                _blnModifier = True
            End If
        End Set
    End Property
    Public Property QteBesoin() As Integer
        Get
            Return Enregistrement.QTE_BESOIN
        End Get
        Set(ByVal value As Integer)
            ' Only a real change counts: with QTE_BESOIN at 3, assigning 3 leaves _blnModifier
            ' alone, while assigning 4 writes the column and sets it.
            If Enregistrement.QTE_BESOIN <> value Then
                Enregistrement.QTE_BESOIN = value
                _blnModifier = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' For p_intNumRessourceSec = 12, the filter becomes "NUM_RESSOURCE_SEC = 12". The filter is
    ''' stored on the instance, so it stays in force for later calls that read _strFiltreDefaut.
    ''' </summary>
    Public Overloads Function Action_Gestion_Couleur(ByVal p_intNumRessourceSec As Integer, ByVal p_Action As eTypeActionCouleur) As Boolean
        _strFiltreDefaut = "NUM_RESSOURCE_SEC = " & p_intNumRessourceSec
        Return Action_Gestion_Couleur(p_Action)
    End Function
    ''' <summary>
    ''' Returns 0 outside edit mode. Otherwise it returns 1 when the empty-data check and then the
    ''' deletion both succeed, with message events silenced while they run.
    ''' </summary>
    Public Function Purger() As Integer
        Dim intRetour As Integer = 0
        If _blnEdition = False Then
            Return intRetour
        End If
        Active_Evenement_Message = False
        If f_Controle_Existe_Aucune_Donnee() AndAlso f_SupprimerEnregistrement() Then
            intRetour = 1
        End If
        Active_Evenement_Message = True
        Return intRetour
    End Function
    Public Overloads Function Ajouter(ByVal p_intNumRessourceSec As Integer, ByVal p_CodeRessourceSec As String) As Boolean
        ' A loaded row blocks adding. Otherwise the object is flagged as new and the base save
        ' routine is called.
        If Enregistrement IsNot Nothing AndAlso _blnCharger Then
            Return False
        End If
        _blnNouveau = True
        f_SauvegardeData()

        Return True
    End Function
    Public Function Ajouter_Si_n_existe_Pas(ByVal p_intNumRessourceSec As Integer, ByVal p_CodeRessourceSec As String) As Boolean
        Return False
    End Function

#End Region
    Public Overrides Function Ajouter(p_Code As String) As Boolean
        Return False
    End Function

    Public Overloads Function Charger(ByVal p_intNumRessourceSec As Integer, ByVal p_CodeRessourceSec As String)
        Return False
    End Function

    Public Overrides Function Charger(p_Code As Object) As Boolean
        Return False
    End Function

    Public Overrides Function Controle_Unicite(p_Code As String, p_Libelle As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Declining the prompt returns False and keeps the row, the flags and any open edit as they
    ''' were. Accepting, or having no detected changes, cancels an open edit before the state is
    ''' reset.
    ''' </summary>
    Public Overrides Function Decharger() As Boolean
        If Enregistrement IsNot Nothing Then
            If f_ControleDataModifiees() Then
                _strMessage = _oBag.Local.GetText(CType(My.Resources.ID_RES, Integer), "_#", "La ressource secondaire a été modifiée, désirez-vous annuler les modifications en cours ?")
                If f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    If _blnEdition Then
                        Enregistrement.CancelEdit()
                    End If
                Else
                    Return False
                End If
            Else
                If _blnEdition Then
                    Enregistrement.CancelEdit()
                End If
            End If
        End If
        ' Once the row is cleared, the properties can no longer be used until another row is
        ' loaded.
        _rowDetail = Nothing
        _blnCharger = False
        _blnValide = False
        Return True

    End Function

    Public Overloads Function Dupliquer(ByVal p_NumRessourceSec As Integer, ByVal p_strCodeRessourceSec As String) As Boolean
        Return False
    End Function

    Public Overrides Function Dupliquer(p_Code As Object) As Boolean
        Return False
    End Function


    Public Overrides Function Enregistrer() As Boolean
        Return False

    End Function

    Public Overrides Function Supprimer() As Boolean
        _blnSupprimer = True
        Return True
    End Function

    Public Overrides Function Valider(ByRef p_intCodeRetour As Integer) As Boolean
        Return False
    End Function
    Private Function f_Controle_Existe_Aucune_Donnee() As Boolean
        Return True

    End Function
    Private Function f_SupprimerEnregistrement() As Boolean
        Return True
    End Function

End Class
End Namespace
