Partial Class VSTextBox
    Inherits System.Windows.Forms.UserControl

    'VSTextBox remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txt_Box As System.Windows.Forms.TextBox

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txt_Box = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txt_Box
        '
        Me.txt_Box.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Box.Font = New System.Drawing.Font(ag.cge(19902), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Box.Location = New System.Drawing.Point(96, 8)
        Me.txt_Box.Name = ag.cge(19871)
        Me.txt_Box.Size = New System.Drawing.Size(200, 20)
        Me.txt_Box.TabIndex = 0
        Me.txt_Box.Text = ""
        '
        'VSTextBox
        '
        Me.Controls.Add(Me.txt_Box)
        Me.Name = ag.cge(19937)
        Me.Size = New System.Drawing.Size(300, 40)
        Me.ResumeLayout(False)

    End Sub

End Class
