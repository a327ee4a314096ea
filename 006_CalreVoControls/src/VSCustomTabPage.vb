Imports System.ComponentModel

Partial Public Class VSCustomTabPage

    'Usage de la propriété Visible pour indiquer Visible ou non

#Region " Declarations "
    ''' <summary>
    ''' TabState is stored here and a refresh of the parent is requested when it changes; this
    ''' class does not draw the state itself.
    ''' </summary>
    Public Enum eTabState
        [Default]
        Information
        Warning
        Alert
    End Enum
    Public Delegate Sub VisibilityChangeEventHandler(ByRef sender As Object, ByVal p_blnVisible As Boolean)
    ''' <summary>
    ''' Changing this only triggers Parent.Refresh when the page already has a parent; otherwise
    ''' nothing is redrawn.
    ''' </summary>
    Private le_TabState As eTabState = eTabState.Default
    Private lb_Visible As Boolean = True
    Private li_OriginalIndex As Integer = -1
    ' Si -1 : couleur spécifique non active, sinon couleur spécifique est la couleur spéciale qu'utiliseront les onglets
    Private li_CouleurSpecifique As Integer = -1
    ''' <summary>
    ''' Width recorded the first time the page is hidden and never overwritten afterwards, so
    ''' later hides keep that first width.
    ''' </summary>
    Private li_LargeurVisible As Integer = -1
#End Region
    ''' <summary>
    ''' Raised only when Visible actually changes value, with the page and the new value.
    ''' </summary>
    Public Shadows Event VisibilityChange As VisibilityChangeEventHandler

#Region " Properties "
    'Couleur Par Défaut, Gris, Vert et Orange
    Public Property TabState() As eTabState
        Get
            Return le_TabState
        End Get
        Set(ByVal Value As eTabState)
            le_TabState = Value
            'on force le rafraichissement uniquement s'il y a un parent
            If Parent IsNot Nothing Then Parent.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Shadows Control.Visible, so callers holding a TabPage or Control reference reach the
    ''' base property, not this one.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return lb_Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Setting the current value again does nothing and raises no event.
            If lb_Visible <> Value Then
                lb_Visible = Value
                'lors de la 1ere modif, on stock la largeur de l'onglet
                If li_LargeurVisible = -1 Then
                    If Not Value Then
                        li_LargeurVisible = MyBase.Width
                    End If
                End If
                RaiseEvent VisibilityChange(Me, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Not written by the designer; stays -1 until code assigns it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property OriginalIndex() As Integer
        Get
            Return li_OriginalIndex
        End Get
        Set(ByVal p_Index As Integer)
            li_OriginalIndex = p_Index
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Property CouleurSpecifique() As Color
        Get
            ' The sentinel -1 is stored as an ARGB integer, so an unset colour reads back as
            ' Color.FromArgb(-1).
            Return Color.FromArgb(li_CouleurSpecifique)
        End Get
        Set(ByVal p_color As Color)
            li_CouleurSpecifique = p_color.ToArgb
            'on force le rafraichissement uniquement s'il y a un parent
            If Parent IsNot Nothing Then Parent.Refresh()
        End Set
    End Property

#End Region

End Class
