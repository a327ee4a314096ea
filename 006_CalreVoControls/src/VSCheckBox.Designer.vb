Partial Class VSCheckBox
    Inherits System.Windows.Forms.UserControl

    'Control overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    ' REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    ' Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    ' Ne la modifiez pas à l'aide de l'éditeur de code.
    Friend WithEvents chk_Box As System.Windows.Forms.CheckBox
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.chk_Box = New System.Windows.Forms.CheckBox()
		Me.SuspendLayout()
		'
		'chk_Box
		'
		Me.chk_Box.AutoCheck = False
		Me.chk_Box.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
		Me.chk_Box.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chk_Box.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chk_Box.Location = New System.Drawing.Point(3, 0)
		Me.chk_Box.Name = "chk_Box"
		Me.chk_Box.Size = New System.Drawing.Size(19, 21)
		Me.chk_Box.TabIndex = 0
		Me.Controls.Add(Me.chk_Box)
		'
		'VSCheckBox
		'
		Me.Name = "VSCheckBox"
		Me.Size = New System.Drawing.Size(222, 22)
		Me.ResumeLayout(False)

	End Sub
End Class
