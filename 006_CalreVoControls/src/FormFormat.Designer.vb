Imports System.ComponentModel

Partial Public Class FormFormat
    Inherits Form

    Private Components As IContainer = Nothing
    'Windows Form Designer generated code
    Private GroupBox1 As GroupBox
    Private btnOK As Button
    Private btnCancel As Button
    Private GroupBox2 As GroupBox
    Private Label2 As Label
    Private lbxFOrmat As ListBox
    Private Label1 As Label
    Private txtNullValue As TextBox
    Private Label3 As Label
    Private Panel1 As Panel
    Private Label4 As Label
    Private lbxPredefined As ListBox
    Private Label5 As Label
    Private numPrecision As NumericUpDown
    Private Label6 As Label

    '
    ' Dispose the objects created with this form
    '
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Components Is Nothing) Then
                Components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtNullValue = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbxFOrmat = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbxPredefined = New System.Windows.Forms.ListBox()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lbxFOrmat)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(371, 240)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Format Information"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbxPredefined)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtNullValue)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(123, 105)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(243, 111)
        Me.Panel1.TabIndex = 6
        '
        'txtNullValue
        '
        Me.txtNullValue.Location = New System.Drawing.Point(80, 3)
        Me.txtNullValue.Name = "txtNullValue"
        Me.txtNullValue.Size = New System.Drawing.Size(159, 21)
        Me.txtNullValue.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Null Display"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(126, 55)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 44)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Example"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Example"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Pick a Format"
        '
        'lbxFOrmat
        '
        Me.lbxFOrmat.FormattingEnabled = True
        Me.lbxFOrmat.ItemHeight = 12
        Me.lbxFOrmat.Items.AddRange(New Object() {"(none)", "Integral: #,##0", "Scientific: 1.00E+000", "DateTime", "Percent: 0.00%"})
        Me.lbxFOrmat.Location = New System.Drawing.Point(6, 80)
        Me.lbxFOrmat.Name = "lbxFOrmat"
        Me.lbxFOrmat.Size = New System.Drawing.Size(114, 136)
        Me.lbxFOrmat.TabIndex = 1
        AddHandler Me.lbxFOrmat.SelectedIndexChanged, AddressOf Me.FormatChanged
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(185, 261)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        AddHandler Me.btnOK.Click, AddressOf Me.ButtonClicked
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(266, 261)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 12)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Format"
        Me.Label5.Visible = False
        '
        'lbxPredefined
        '
        Me.lbxPredefined.FormattingEnabled = True
        Me.lbxPredefined.ItemHeight = 12
        Me.lbxPredefined.Location = New System.Drawing.Point(5, 45)
        Me.lbxPredefined.Name = "lbxPredefined"
        Me.lbxPredefined.Size = New System.Drawing.Size(234, 64)
        Me.lbxPredefined.TabIndex = 7
        Me.lbxPredefined.Visible = False
        AddHandler Me.lbxPredefined.SelectedIndexChanged, AddressOf Me.lbxPredefined_SelectedIndexChanged
        '
        'FmFormat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 291)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FmFormat"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Format"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
