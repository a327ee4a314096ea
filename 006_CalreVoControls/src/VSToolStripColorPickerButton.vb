Imports System.ComponentModel
Imports System.Windows.Forms.Design

''' <summary>
''' Drawn as a fixed 24x24 colour swatch with no text.
''' </summary>
Public Class VSToolStripColorPickerItem
    Inherits ToolStripMenuItem

    Private lcr_ItemColor As Color
    ''' <summary>
    ''' Représente la couleur de cet item
    ''' </summary>
    Public Property ItemColor() As Color
        Get
            Return lcr_ItemColor
        End Get
        Set(ByVal p_value As Color)
            lcr_ItemColor = p_value
        End Set
    End Property

    Public Sub New(ByVal p_color As Color)
        ' Définit la propriété Color
        Me.ItemColor = p_color

        ' Format de la taille de l'objet
        Me.Width = 24
        Me.Height = 24
        ' AutoSize is turned off so that the 24x24 size set above is kept.
        Me.AutoSize = False

        ' Pour s'assurer qu'aucun texte sera affiché
        Me.DisplayStyle = ToolStripItemDisplayStyle.None
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        ' Rempli un rectangle avec la couleur de l'item
        Dim lsbr_brush As New SolidBrush(Me.ItemColor)
        ' Leaves a 2-pixel margin on each side, so a 24x24 item shows a 20x20 swatch.
        pe.Graphics.FillRectangle( _
          lsbr_brush, New Rectangle(2, 2, Me.Width - 4, Me.Height - 4))

        ' Only the swatch is painted here; MyBase.OnPaint is not called.
        lsbr_brush.Dispose()
    End Sub

End Class

' Déclaration du delegate utilisé par l'evènement ColorClick
Public Delegate Sub VSToolStripColorClickEventHandler(ByVal p_object As Object, ByVal p_color As Color)

' Button listant un tableau de couleurs et renvoyant la couleur choisie via l'evènement ColorClick
Public Class VSToolStripColorPickerButton
    Inherits ToolStripDropDownButton

    Friend WithEvents m_ColorDropDown As ToolStripDropDown

    <System.ComponentModel.Browsable(False),
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Colors() As List(Of Color)

    ''' <summary>
    ''' IsHorizontal decides which of RowCount and ColumnCount is used; the other one is
    ''' ignored.
    ''' </summary>
    <Category("Color Picker"), DefaultValue(False), Description("L'affichage des items sera horizontal.")> _
    Public Property IsHorizontal() As Boolean

    <Category("Color Picker"), DefaultValue(1), Description("Nombre de lignes si l'affichage est horizontal.")> _
    Public Property RowCount() As Integer

    <Category("Color Picker"), DefaultValue(1), Description("Nombre de colonnes si l'affichage est vertical.")> _
    Public Property ColumnCount() As Integer


    ' Evènement envoyant la couleur de l'item du ColorPicker cliqué
    Public Event ColorClick As VSToolStripColorClickEventHandler

    ''' <summary>
    ''' These initial values match the DefaultValue attributes above, so the designer does not
    ''' serialize them.
    ''' </summary>
    Public Sub New()
        ' Initialise quelques éléments utilisés pour construire les items
        Me.Colors = New List(Of Color)
        Me.IsHorizontal = False
        Me.RowCount = 1
        Me.ColumnCount = 1
    End Sub

    ''' <summary>
    ''' Must run after Colors and the layout properties are set; later changes appear only when
    ''' it is called again, which builds a new drop-down.
    ''' </summary>
    Public Sub InitializeColorPicker()
        ' Vérifie si les membres sont correct
        Me.m_ColorDropDown = New ToolStripDropDown
        If IsHorizontal Then
            ' Any RowCount below 2, including 0 or negative values, gives a single horizontal
            ' stack with overflow.
            If RowCount < 2 Then
                m_ColorDropDown.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow
            Else
                m_ColorDropDown.LayoutStyle = ToolStripLayoutStyle.Table
                With CType(m_ColorDropDown.LayoutSettings, TableLayoutSettings)
                    ' The row count is fixed and extra items add columns, e.g. 10 colours with
                    ' RowCount 3 need 4 columns.
                    .GrowStyle = TableLayoutPanelGrowStyle.AddColumns
                    .RowCount = RowCount
                End With
            End If
        Else
            If ColumnCount < 2 Then
                m_ColorDropDown.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
            Else
                m_ColorDropDown.LayoutStyle = ToolStripLayoutStyle.Table
                With CType(m_ColorDropDown.LayoutSettings, TableLayoutSettings)
                    .GrowStyle = TableLayoutPanelGrowStyle.AddRows
                    .ColumnCount = ColumnCount
                End With
            End If
        End If

        ' Crée les éléments de la ToolStrip
        Dim ltsi As VSToolStripColorPickerItem
        ' An empty Colors list gives an empty drop-down.
        For Each l_color As Color In Me.Colors
            ltsi = New VSToolStripColorPickerItem(l_color)
            AddHandler ltsi.Click, AddressOf Item_Click
            m_ColorDropDown.Items.Add(ltsi)
        Next
        Me.DropDown = m_ColorDropDown
    End Sub

    Private Sub Item_Click(ByVal p_object As Object, ByVal p_EArgs As EventArgs)
        ' The sender passed on is the button, not the clicked item; the cast holds because
        ' this handler is only attached to picker items.
        RaiseEvent ColorClick(Me, DirectCast(p_object, VSToolStripColorPickerItem).ItemColor)
    End Sub

End Class
