Partial Class VSCheckBox
    Inherits System.Windows.Forms.UserControl

    'Control overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        Me.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ' REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    ' Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    ' Ne la modifiez pas à l'aide de l'éditeur de code.
    Friend WithEvents cly As System.Windows.Forms.CheckBox
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.cly = New System.Windows.Forms.CheckBox()
		Me.SuspendLayout()
		'
		'cly
		'
		Me.cly.AutoCheck = False
		Me.cly.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
		Me.cly.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cly.Location = New System.Drawing.Point(3, 0)
		Me.cly.Name = "cly"
		Me.cly.Size = New System.Drawing.Size(19, 21)
		Me.cly.TabIndex = 0
		Me.Controls.Add(Me.cly)
		'
		'VSCheckBox
		'
		Me.Name = "VSCheckBox"
		Me.Size = New System.Drawing.Size(222, 22)
		Me.ResumeLayout(False)

	End Sub
End Class
