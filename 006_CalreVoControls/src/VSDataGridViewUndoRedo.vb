Imports System
Imports System.Math

''' <summary>
''' Classe permettant d'enregistrer les modifications sur une grille
''' </summary>
Public Class VSDataGridViewUndoRedo

    ''' <summary>
    ''' Variable mémorisant l'objet qui prècède dans la liste des modifications sauvegardées
    ''' </summary>
    Private m_Precedent As VSDataGridViewUndoRedo = Nothing

    ''' <summary>
    ''' Variable mémorisant l'objet qui suit dans la liste des modifications sauvegardées
    ''' </summary>
    Private m_Follower As VSDataGridViewUndoRedo = Nothing

    ''' <summary>
    ''' Variable mémorisant la liste des modifications ayant été apportées
    ''' </summary>
    Private m_Modifications As List(Of VSDataGridViewUndoRedoModification) =
        New List(Of VSDataGridViewUndoRedoModification)

    ''' <summary>
    ''' Variable mémorisant si l'UndoRedo est en position de début ou de fin de liste
    ''' </summary>
    Private m_StartPosition As Boolean = True

    ''' <summary>
    ''' Variable mémorisant la grille concernée
    ''' </summary>
    Private m_Grid As VSDataGridView

    ''' <summary>
    ''' Constructeur
    ''' </summary>
    Public Sub New(ByRef p_Grid As VSDataGridView)

        m_Grid = p_Grid

    End Sub

    ''' <summary>
    ''' Lecture de la variable mémorisant l'objet qui prècède dans la liste 
    ''' des modifications sauvegardées
    ''' </summary>
    ''' <value>L'objet qui prècède dans la liste des modifications sauvegardées</value>
    ''' <returns>L'objet qui prècède dans la liste des modifications sauvegardées</returns>
    Public Property Precedent() As VSDataGridViewUndoRedo
        Get
            Return m_Precedent
        End Get
        Set(ByVal Value As VSDataGridViewUndoRedo)
            m_Precedent = Value
        End Set
    End Property

    ''' <summary>
    ''' Lecture de la variable mémorisant l'objet qui suit dans la liste 
    ''' des modifications sauvegardées
    ''' </summary>
    ''' <value>L'objet qui suit dans la liste des modifications sauvegardées</value>
    ''' <returns>L'objet qui suit dans la liste des modifications sauvegardées</returns>
    Public Property Follower() As VSDataGridViewUndoRedo
        Get
            Return m_Follower
        End Get
        Set(ByVal Value As VSDataGridViewUndoRedo)
            m_Follower = Value
        End Set
    End Property

    ''' <summary>
    ''' Lecture de la liste des modifications ayant été apportées
    ''' </summary>
    ''' <returns>La liste des modifications ayant été apportées</returns>
    Public ReadOnly Property Modifications() As List(Of VSDataGridViewUndoRedoModification)
        Get
            Return m_Modifications
        End Get
    End Property

    ''' <summary>
    ''' Lecture de Si l'UndoRedo est en position de début ou de fin de liste
    ''' </summary>
    ''' <value>Si l'UndoRedo est en position de début ou de fin de liste</value>
    ''' <returns>Si l'UndoRedo est en position de début ou de fin de liste</returns>
    Public Property StartPosition() As Boolean
        Get
            ' True means the grid shows the values from before this step, either because the step
            ' was undone or because it has not been validated yet. False means the grid shows the
            ' values after it.
            Return m_StartPosition
        End Get
        Set(ByVal Value As Boolean)
            m_StartPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' Retourne si un Undo est possible
    ''' </summary>
    ''' <returns>True si un Undo est possible</returns>
    Public Function UndoPossible() As Boolean

        ' When neither test passes, the function ends without Return and yields False.
        If Not m_StartPosition Then Return True
        If Not m_Precedent Is Nothing Then Return True

    End Function

    ''' <summary>
    ''' Retourne si un Redo est possible
    ''' </summary>
    ''' <returns>True si un Redo est possible</returns>
    Public Function RedoPossible() As Boolean

        ' A step at its start position can replay itself. Otherwise a following step is needed. As
        ' in UndoPossible, the function yields False when neither test passes.
        If m_StartPosition Then Return True
        If Not m_Follower Is Nothing Then Return True

    End Function

    ''' <summary>
    ''' Ajoute une modification à la liste des modificaiton courante
    ''' </summary>
    ''' <param name="p_Cell">La cellule modifiée</param>
    ''' <returns>False</returns>
    Public Function AddModification(ByVal p_Cell As VsDataGridViewCell) As Boolean

        ' Only the first capture of a cell within a step is kept, so ValueBefore is the value
        ' before the first edit. Call this before changing the cell. Editing cell (row 2, column
        ' 3) from 5 to 7 to 9 in one step records a before value of 5. The function always yields
        ' False.
        If Not p_Cell Is Nothing AndAlso Not Me.isModificationInList(p_Cell) Then
            m_Modifications.Add(
                New VSDataGridViewUndoRedoModification(p_Cell.ColumnIndex,
                                                       p_Cell.RowIndex,
                                                       p_Cell.Value))
        End If

    End Function

    ''' <summary>
    ''' Valide les modifications listées en mémorisant la valeur en fin de journal
    ''' </summary>
    ''' <returns>False</returns>
    Public Function Valider() As Boolean

        Dim l_Cell As VsDataGridViewCell
        ' This must run after the edits are applied. It reads each cell's current value as
        ' ValueAfter, so in the example above the after value is 9.
        For Each l_VSDataGridViewUndoRedoModification As VSDataGridViewUndoRedoModification In m_Modifications
            ' The grid is indexed row first, then column, the same way Undo and Redo index it.
            l_Cell = m_Grid(l_VSDataGridViewUndoRedoModification.Row)(l_VSDataGridViewUndoRedoModification.Column)
            l_VSDataGridViewUndoRedoModification.ValueAfter = l_Cell.Value
        Next

        ' The step now counts as applied, so Undo can restore it.
        m_StartPosition = False

    End Function

    ''' <summary>
    ''' Retourne si la cellule passée en paramètre est dans la liste des modifications
    ''' </summary>
    ''' <param name="p_Cell">Cellule à vérifier.</param>
    ''' <returns>True si la cellule est déjà dans la liste</returns>
    Private Function isModificationInList(ByRef p_Cell As VsDataGridViewCell) As Boolean
        ' Cells are matched by row and column index only. Moving or sorting rows between capture
        ' and undo points the record at another cell.
        For Each l_VSDataGridViewUndoRedoModification As VSDataGridViewUndoRedoModification In m_Modifications
            If l_VSDataGridViewUndoRedoModification.Row = p_Cell.RowIndex AndAlso
                l_VSDataGridViewUndoRedoModification.Column = p_Cell.ColumnIndex Then
                Return True
            End If
        Next
        Return False
    End Function
End Class

''' <summary>
''' Collection des modification enregistrées
''' </summary>
Public Class vsDataGridViewUndoRedoCollection

    ''' <summary>
    ''' Variable mémorisant la liste des modifications sauvagardées
    ''' </summary>
    Private m_Modifications As List(Of VSDataGridViewUndoRedo)

    ''' <summary>
    ''' Variable mémorisant la modification courante
    ''' </summary>
    Private m_ModificationCourante As VSDataGridViewUndoRedo = Nothing

    ''' <summary>
    ''' Variable mémorisant la grille concernée
    ''' </summary>
    Private m_Grid As VSDataGridView

    ''' <summary>
    ''' Constructeur
    ''' </summary>
    Public Sub New(ByRef p_vsDataGridView As VSDataGridView)

        m_Grid = p_vsDataGridView
        m_ModificationCourante = Nothing

    End Sub

    ''' <summary>
    ''' Lecture de la variable mémorisant la modification courante
    ''' </summary>
    ''' <value>La modification courante</value>
    ''' <returns>La modification courante</returns>
    Public ReadOnly Property CurrentModification() As VSDataGridViewUndoRedo
        Get
            Return m_ModificationCourante
        End Get
    End Property

    ''' <summary>
    ''' Ajoute une modification à la liste et la désigne courante
    ''' </summary>
    ''' <returns>la nouvelle modification</returns>
    Public Function Add() As VSDataGridViewUndoRedo

        ' Each new step is linked after the current step, or after its Precedent when the current
        ' step is at its start position, and becomes current. Any earlier Follower
        ' of the current step is replaced, so the steps that could be redone from there drop out
        ' of the chain. Before the first Add there is no current step, and Undo, Redo and both
        ' checks return False.
        Dim l_Modification As New VSDataGridViewUndoRedo(m_Grid)

        If Not m_ModificationCourante Is Nothing AndAlso m_ModificationCourante.StartPosition Then
            m_ModificationCourante = m_ModificationCourante.Precedent
        End If

        If m_ModificationCourante Is Nothing Then
            'Première modification
            m_ModificationCourante = l_Modification
        Else
            l_Modification.Precedent = m_ModificationCourante
            m_ModificationCourante.Follower = l_Modification
            m_ModificationCourante = l_Modification
        End If

        Return l_Modification
    End Function

    ''' <summary>
    ''' Fonction permettant de procéder à l'annulation de la modification précédente
    ''' </summary>
    ''' <returns>true si c'est bon</returns>
    Public Function Undo() As Boolean

        ' Example: steps A and B are validated, and B is current at its end. Undo restores B and
        ' puts it at its start. A second Undo moves to A and restores A. Redo then replays A in
        ' place. A second Redo moves to B and replays B.
        If m_ModificationCourante Is Nothing OrElse
            Not m_ModificationCourante.UndoPossible Then Return False

        If m_ModificationCourante.StartPosition Then
            'Cas d'abord où on est au début
            m_ModificationCourante = m_ModificationCourante.Precedent
            m_ModificationCourante.StartPosition = False
        End If

        For Each l_UR As VSDataGridViewUndoRedoModification In m_ModificationCourante.Modifications
            m_Grid(l_UR.Row)(l_UR.Column).Value = l_UR.ValueBefore
        Next

        ' The step is now undone. The next Undo moves back one step, and the next Redo replays
        ' this one.
        m_ModificationCourante.StartPosition = True

        Return True
    End Function

    ''' <summary>
    ''' Fonction permettant de procéder à la remise en place d'une modification annulée
    ''' </summary>
    ''' <returns>true si c'est bon</returns>
    Public Function Redo() As Boolean

        If m_ModificationCourante Is Nothing OrElse
            Not m_ModificationCourante.RedoPossible Then Return False

        If Not m_ModificationCourante.StartPosition Then
            'Cas d'abord où on est à la fin
            m_ModificationCourante = m_ModificationCourante.Follower
            m_ModificationCourante.StartPosition = True
        End If

        For Each l_UR As VSDataGridViewUndoRedoModification In m_ModificationCourante.Modifications
            m_Grid(l_UR.Row)(l_UR.Column).Value = l_UR.ValueAfter
        Next

        ' The step is now applied. The next Redo moves forward one step, and the next Undo
        ' restores this one.
        m_ModificationCourante.StartPosition = False

        Return True
    End Function

    ''' <summary>
    ''' Retourne si un Undo est possible
    ''' </summary>
    ''' <returns>true si c'est bon</returns>
    Public Function UndoPossible() As Boolean
        If m_ModificationCourante Is Nothing Then
            Return False
        Else
            Return m_ModificationCourante.UndoPossible
        End If
    End Function

    ''' <summary>
    ''' Retourne si un Redo est possible
    ''' </summary>
    ''' <returns>true si c'est bon</returns>
    Public Function RedoPossible() As Boolean
        If m_ModificationCourante Is Nothing Then
            Return False
        Else
            Return m_ModificationCourante.RedoPossible
        End If
    End Function

End Class
