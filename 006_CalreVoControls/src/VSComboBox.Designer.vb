Option Explicit On
Option Strict Off
Imports System.ComponentModel

Partial Class VSComboBox
    Inherits System.Windows.Forms.UserControl

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Peut être modifié à l'aide du Concepteur Windows Form.  
    'Ne le modifiez pas à l'aide de l'éditeur de code.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '''<summary>
    '''Variable nécessaire au concepteur.
    '''</summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmb_Box As VSImageComboBox
    'NOTE : la procédure suivante est requise par le Concepteur Windows Form
    'It can be modified using the Windows Form Designer.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        cmb_Box = New VSImageComboBox()
        SuspendLayout()
        '
        'cmb_Box
        '
        cmb_Box.DrawMode = DrawMode.OwnerDrawFixed
        cmb_Box.FormattingEnabled = True
        cmb_Box.ImageList = Nothing
        cmb_Box.Item0ForeColor = Color.Blue
        cmb_Box.Item0Text = ""
        cmb_Box.Location = New System.Drawing.Point(145, 3)
        cmb_Box.Name = "cmb_Box"
        cmb_Box.Size = New System.Drawing.Size(121, 21)
        cmb_Box.TabIndex = 1
        Me.Controls.Add(cmb_Box)
        Me.Name = "VSComboBox"
        Me.Size = New System.Drawing.Size(300, 32)
        ResumeLayout(False)

    End Sub
End Class
