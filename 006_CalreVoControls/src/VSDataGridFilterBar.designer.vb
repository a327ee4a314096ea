Imports System.ComponentModel

Partial Class VSDataGridFilterBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmt As System.Windows.Forms.Button

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(VSDataGridFilterBar))
        Me.cmt = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmt
        '
        Me.cmt.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmt.BackColor = System.Drawing.Color.Gold
        Me.cmt.Image = CType(resources.GetObject("cmt.Image"), System.Drawing.Image)
        Me.cmt.Location = New System.Drawing.Point(280, 2)
        Me.cmt.Name = "cmt"
        Me.cmt.Size = New System.Drawing.Size(19, 19)
        Me.cmt.TabIndex = 0
        Me.Controls.Add(Me.cmt)
        '
        'VSDataGridFilterBar
        '
        Me.Name = "VSDataGridFilterBar"
        Me.Size = New System.Drawing.Size(312, 32)
        Me.ResumeLayout(False)

    End Sub

End Class
