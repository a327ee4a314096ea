Partial Class VSDataGridViewFilterBar
    Inherits System.Windows.Forms.UserControl

    'UserControl1 remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requis par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Friend WithEvents btn_ClearFilters As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As New System.Resources.ResourceManager(GetType(VSDataGridFilterBar))
        Me.btn_ClearFilters = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btn_ClearFilters
        '
        Me.btn_ClearFilters.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btn_ClearFilters.BackColor = System.Drawing.Color.Gold
        Me.btn_ClearFilters.Image = CType(resources.GetObject(ag.cge(19255)), System.Drawing.Image)
        Me.btn_ClearFilters.Location = New System.Drawing.Point(280, 2)
        Me.btn_ClearFilters.Name = ag.cge(19304)
        Me.btn_ClearFilters.Size = New System.Drawing.Size(19, 19)
        Me.btn_ClearFilters.TabIndex = 0
        Me.Controls.Add(btn_ClearFilters)
        '
        'VSDataGridViewFilterBar
        '
        Me.Name = ag.cge(19296)
        Me.Size = New System.Drawing.Size(312, 32)
        Me.ResumeLayout(False)

    End Sub

End Class
