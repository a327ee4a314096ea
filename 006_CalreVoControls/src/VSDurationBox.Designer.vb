Partial Class VSDurationBox
	Inherits System.Windows.Forms.UserControl

	'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer

	Friend WithEvents UpDownBox1 As System.Windows.Forms.NumericUpDown
	Friend WithEvents MemoBox1 As System.Windows.Forms.TextBox
	Friend WithEvents MemoBox2 As System.Windows.Forms.TextBox
	Friend WithEvents UpDownBox2 As System.Windows.Forms.NumericUpDown


	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.UpDownBox1 = New System.Windows.Forms.NumericUpDown()
        Me.UpDownBox2 = New System.Windows.Forms.NumericUpDown()
        Me.MemoBox1 = New System.Windows.Forms.TextBox()
        Me.MemoBox2 = New System.Windows.Forms.TextBox()
        CType(Me.UpDownBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UpDownBox1
        '
        Me.UpDownBox1.Location = New System.Drawing.Point(87, 8)
        Me.UpDownBox1.Name = "UpDownBox1"
        Me.UpDownBox1.Size = New System.Drawing.Size(63, 20)
        Me.UpDownBox1.TabIndex = 0
        Me.UpDownBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UpDownBox2
        '
        Me.UpDownBox2.Location = New System.Drawing.Point(229, 8)
        Me.UpDownBox2.Name = "UpDownBox2"
        Me.UpDownBox2.Size = New System.Drawing.Size(40, 20)
        Me.UpDownBox2.TabIndex = 1
        Me.UpDownBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MemoBox1
        '
        Me.MemoBox1.Location = New System.Drawing.Point(169, 8)
        Me.MemoBox1.Name = "MemoBox1"
        Me.MemoBox1.ReadOnly = True
        Me.MemoBox1.Size = New System.Drawing.Size(54, 20)
        Me.MemoBox1.TabIndex = 2
        Me.MemoBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MemoBox2
        '
        Me.MemoBox2.Location = New System.Drawing.Point(275, 8)
        Me.MemoBox2.Name = "MemoBox2"
        Me.MemoBox2.ReadOnly = True
        Me.MemoBox2.Size = New System.Drawing.Size(54, 20)
        Me.MemoBox2.TabIndex = 2
        Me.MemoBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VSDurationBox
        '
        Me.Controls.Add(Me.MemoBox2)
        Me.Controls.Add(Me.MemoBox1)
        Me.Controls.Add(Me.UpDownBox2)
        Me.Controls.Add(Me.UpDownBox1)
        Me.Name = "VSDurationBox"
        Me.Size = New System.Drawing.Size(332, 40)
        CType(Me.UpDownBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
