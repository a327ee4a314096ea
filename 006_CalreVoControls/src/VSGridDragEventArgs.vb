' Defines the delegate and the event argument type for drag events on a VSDataGrid. The arguments
' carry the grid, the hit-tested row and column, the DataGrid hit type and the dragged text, all
' fixed at construction and exposed read-only.
Imports System
Imports System.ComponentModel
Imports System.Resources
Public Delegate Sub VSGridDragEventHandler(ByVal sender As Object, ByVal e As VSGridDragEventArgs)

Public Class VSGridDragEventArgs

    Private m_Grid As VSDataGrid
    Private m_Row As Integer
    Private m_Column As Integer
    Private m_HitType As DataGrid.HitTestType
    Private m_Data As String

    Public Sub New(ByVal Grid As VSDataGrid, ByVal Row As Integer, ByVal Column As Integer, _
                   ByVal HitType As DataGrid.HitTestType, ByVal Data As String)

        m_Grid = Grid
        m_Row = Row
        m_Column = Column
        m_HitType = HitType
        m_Data = Data

    End Sub

    ''' <summary>
    ''' For data not tied to a grid position: there is no grid, the row and column are -1, and the
    ''' hit type is None, so handlers can tell the two cases apart.
    ''' </summary>
    Public Sub New(ByVal Data As String)

        m_Grid = Nothing
        m_Row = -1
        m_Column = -1
        m_HitType = DataGrid.HitTestType.None
        m_Data = Data

    End Sub

    Public ReadOnly Property Grid() As VSDataGrid
        Get
            Return m_Grid
        End Get
    End Property

    Public ReadOnly Property Row() As Integer
        Get
            Return m_Row
        End Get
    End Property

    Public ReadOnly Property Column() As Integer
        Get
            Return m_Column
        End Get
    End Property

    Public ReadOnly Property HitType() As DataGrid.HitTestType
        Get
            Return m_HitType
        End Get
    End Property

    Public ReadOnly Property Data() As String
        Get
            Return m_Data
        End Get
    End Property

End Class
