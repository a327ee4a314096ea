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
        Me.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    '''<summary>
    '''Variable nécessaire au concepteur.
    '''</summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmc As VSImageComboBox
    'NOTE : la procédure suivante est requise par le Concepteur Windows Form
    'It can be modified using the Windows Form Designer.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        cmc = New VSImageComboBox()
        SuspendLayout()
        '
        'cmc
        '
        cmc.DrawMode = DrawMode.OwnerDrawFixed
        cmc.FormattingEnabled = True
        cmc.ImageList = Nothing
        cmc.Item0ForeColor = Color.Blue
        cmc.Item0Text = ""
        cmc.Location = New System.Drawing.Point(145, 3)
        cmc.Name = "cmc"
        cmc.Size = New System.Drawing.Size(121, 21)
        cmc.TabIndex = 1
        Me.Controls.Add(cmc)
        Me.Name = "VSComboBox"
        Me.Size = New System.Drawing.Size(300, 32)
        ResumeLayout(False)

    End Sub
End Class
