<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VSNotePad
#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Private components As System.ComponentModel.IContainer
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VSNotePad))
        Me.ts_NotePad = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_Bullet = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.clr_ColorPicker = New VSToolStripColorPickerButton()
        Me.clr_BackColorPicker = New VSToolStripColorPickerButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_Underline = New System.Windows.Forms.ToolStripButton()
        Me.ts_Italic = New System.Windows.Forms.ToolStripButton()
        Me.ts_Bold = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_Style = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripTextInformationMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextTitle1MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextTitle2MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ts_Paste = New System.Windows.Forms.ToolStripButton()
        Me.ts_Copy = New System.Windows.Forms.ToolStripButton()
        Me.ts_Cut = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ts_pnl = New System.Windows.Forms.Panel()
        Me.VsRichTextBox1 = New VSRichTextBox()
        Me.ts_Panel = New System.Windows.Forms.Panel()
        Me.lbl_ToolBar = New System.Windows.Forms.Label()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripButton()
        Me.ts_NotePad.SuspendLayout()
        Me.ts_pnl.SuspendLayout()
        Me.ts_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ts_NotePad
        '
        Me.ts_NotePad.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ts_NotePad.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator7, Me.ToolStripSeparator1, Me.ts_Bullet, Me.ToolStripSeparator3, Me.clr_ColorPicker, Me.clr_BackColorPicker, Me.ToolStripSeparator2, Me.ts_Underline, Me.ts_Italic, Me.ts_Bold, Me.ToolStripSeparator5, Me.ts_Style, Me.ToolStripSeparator6, Me.ts_Delete, Me.ts_Paste, Me.ts_Copy, Me.ts_Cut, Me.ToolStripSeparator4})
        Me.ts_NotePad.Location = New System.Drawing.Point(0, 0)
        Me.ts_NotePad.Name = "ts_NotePad"
        Me.ts_NotePad.Size = New System.Drawing.Size(457, 25)
        Me.ts_NotePad.TabIndex = 1
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ts_Bullet
        '
        Me.ts_Bullet.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ts_Bullet.AutoToolTip = False
        Me.ts_Bullet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_Bullet.Image = CType(resources.GetObject("ts_Copy.Image"), System.Drawing.Image)
        Me.ts_Bullet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Bullet.Name = "ts_Copy"
        Me.ts_Bullet.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'clr_ColorPicker
        '
        Me.clr_ColorPicker.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.clr_ColorPicker.AutoToolTip = False
        Me.clr_ColorPicker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.clr_ColorPicker.Image = CType(resources.GetObject("clr_BackColorPicker.Image"), System.Drawing.Image)
        Me.clr_ColorPicker.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.clr_ColorPicker.IsHorizontal = True
        Me.clr_ColorPicker.Name = "clr_BackColorPicker"
        Me.clr_ColorPicker.RowCount = 2
        Me.clr_ColorPicker.Size = New System.Drawing.Size(29, 22)
        '
        'clr_BackColorPicker
        '
        Me.clr_BackColorPicker.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.clr_BackColorPicker.AutoToolTip = False
        Me.clr_BackColorPicker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.clr_BackColorPicker.Image = CType(resources.GetObject("clr_ColorPicker.Image"), System.Drawing.Image)
        Me.clr_BackColorPicker.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.clr_BackColorPicker.IsHorizontal = True
        Me.clr_BackColorPicker.Name = "clr_ColorPicker"
        Me.clr_BackColorPicker.RowCount = 2
        Me.clr_BackColorPicker.Size = New System.Drawing.Size(29, 22)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ts_Underline
        '
        Me.ts_Underline.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ts_Underline.AutoToolTip = False
        Me.ts_Underline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_Underline.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ts_Underline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Underline.Name = "ts_Underline"
        Me.ts_Underline.Size = New System.Drawing.Size(23, 22)
        Me.ts_Underline.Text = "S"
        '
        'ts_Italic
        '
        Me.ts_Italic.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ts_Italic.AutoToolTip = False
        Me.ts_Italic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_Italic.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ts_Italic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Italic.Name = "ts_Italic"
        Me.ts_Italic.Size = New System.Drawing.Size(23, 22)
        Me.ts_Italic.Text = "I"
        '
        'ts_Bold
        '
        Me.ts_Bold.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ts_Bold.AutoToolTip = False
        Me.ts_Bold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_Bold.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ts_Bold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Bold.Name = "ts_Bold"
        Me.ts_Bold.Size = New System.Drawing.Size(24, 22)
        Me.ts_Bold.Text = "G"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ts_Style
        '
        Me.ts_Style.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ts_Style.AutoToolTip = False
        Me.ts_Style.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_Style.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextInformationMenuItem, Me.ToolStripTextTitle1MenuItem, Me.ToolStripTextTitle2MenuItem})
        Me.ts_Style.Image = CType(resources.GetObject("ts_Style.Image"), System.Drawing.Image)
        Me.ts_Style.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Style.Name = "ts_Style"
        Me.ts_Style.Size = New System.Drawing.Size(45, 22)
        Me.ts_Style.Text = "Styles"
        '
        'ToolStripTextInformationMenuItem
        '
        Me.ToolStripTextInformationMenuItem.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripTextInformationMenuItem.Name = "ToolStripTextInformationMenuItem"
        Me.ToolStripTextInformationMenuItem.Size = New System.Drawing.Size(127, 24)
        Me.ToolStripTextInformationMenuItem.Text = "Texte information"
        '
        'ToolStripTextTitle1MenuItem
        '
        Me.ToolStripTextTitle1MenuItem.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripTextTitle1MenuItem.Name = "ToolStripTextTitle1MenuItem"
        Me.ToolStripTextTitle1MenuItem.Size = New System.Drawing.Size(127, 24)
        Me.ToolStripTextTitle1MenuItem.Text = "Titre 1"
        '
        'ToolStripTextTitle2MenuItem
        '
        Me.ToolStripTextTitle2MenuItem.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripTextTitle2MenuItem.Name = "ToolStripTextTitle2MenuItem"
        Me.ToolStripTextTitle2MenuItem.Size = New System.Drawing.Size(127, 24)
        Me.ToolStripTextTitle2MenuItem.Text = "Titre 2"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'ts_Delete
        '
        Me.ts_Delete.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ts_Delete.AutoToolTip = False
        Me.ts_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_Delete.Image = CType(resources.GetObject("ts_Bullet.Image"), System.Drawing.Image)
        Me.ts_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Delete.Name = "ts_Bullet"
        Me.ts_Delete.Size = New System.Drawing.Size(23, 22)
        '
        'ts_Paste
        '
        Me.ts_Paste.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ts_Paste.AutoToolTip = False
        Me.ts_Paste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_Paste.Image = CType(resources.GetObject("ts_Delete.Image"), System.Drawing.Image)
        Me.ts_Paste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Paste.Name = "ts_Delete"
        Me.ts_Paste.Size = New System.Drawing.Size(23, 22)
        '
        'ts_Copy
        '
        Me.ts_Copy.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ts_Copy.AutoToolTip = False
        Me.ts_Copy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_Copy.Image = CType(resources.GetObject("ts_Paste.Image"), System.Drawing.Image)
        Me.ts_Copy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Copy.Name = "ts_Paste"
        Me.ts_Copy.Size = New System.Drawing.Size(23, 22)
        '
        'ts_Cut
        '
        Me.ts_Cut.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ts_Cut.AutoToolTip = False
        Me.ts_Cut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ts_Cut.Image = CType(resources.GetObject("ts_Cut.Image"), System.Drawing.Image)
        Me.ts_Cut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ts_Cut.Name = "ts_Cut"
        Me.ts_Cut.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ts_pnl
        '
        Me.ts_pnl.Controls.Add(Me.VsRichTextBox1)
        Me.ts_pnl.Controls.Add(Me.ts_Panel)
        Me.ts_pnl.Location = New System.Drawing.Point(14, 15)
        Me.ts_pnl.Margin = New System.Windows.Forms.Padding(0)
        Me.ts_pnl.Name = "ts_pnl"
        Me.ts_pnl.Size = New System.Drawing.Size(457, 180)
        Me.ts_pnl.TabIndex = 2
        '
        'VsRichTextBox1
        '
        Me.VsRichTextBox1.AcceptsTab = True
        Me.VsRichTextBox1.AllowDrop = True
        Me.VsRichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VsRichTextBox1.EnableAutoDragDrop = True
        Me.VsRichTextBox1.Location = New System.Drawing.Point(0, 25)
        Me.VsRichTextBox1.Name = "rtf_NotePad"
        Me.VsRichTextBox1.Size = New System.Drawing.Size(457, 155)
        Me.VsRichTextBox1.TabIndex = 0
        Me.VsRichTextBox1.Text = ""
        '
        'ts_Panel
        '
        Me.ts_Panel.Controls.Add(Me.lbl_ToolBar)
        Me.ts_Panel.Controls.Add(Me.ts_NotePad)
        Me.ts_Panel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ts_Panel.Location = New System.Drawing.Point(0, 0)
        Me.ts_Panel.Name = "ts_Panel"
        Me.ts_Panel.Size = New System.Drawing.Size(457, 25)
        Me.ts_Panel.TabIndex = 2
        '
        'lbl_ToolBar
        '
        Me.lbl_ToolBar.AutoSize = True
        Me.lbl_ToolBar.Location = New System.Drawing.Point(5, 7)
        Me.lbl_ToolBar.Name = "lbl_ToolBar"
        Me.lbl_ToolBar.Size = New System.Drawing.Size(35, 13)
        Me.lbl_ToolBar.TabIndex = 3
        Me.lbl_ToolBar.Text = "Label1"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSeparator7.Image = CType(resources.GetObject("ToolStripSeparator7.Image"), System.Drawing.Image)
        Me.ToolStripSeparator7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(23, 22)
        '
        'VSNotePad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ts_pnl)
        Me.Name = "VSNotePad"
        Me.Size = New System.Drawing.Size(545, 258)
        Me.ts_NotePad.ResumeLayout(False)
        Me.ts_NotePad.PerformLayout()
        Me.ts_pnl.ResumeLayout(False)
        Me.ts_Panel.ResumeLayout(False)
        Me.ts_Panel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ts_Cut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Copy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Paste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripTextInformationMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextTitle1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextTitle2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_Style As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_Bold As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Underline As System.Windows.Forms.ToolStripButton
    Friend WithEvents ts_Italic As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_Bullet As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents clr_BackColorPicker As VSToolStripColorPickerButton
    Friend WithEvents clr_ColorPicker As VSToolStripColorPickerButton
    Public WithEvents VsRichTextBox1 As VSRichTextBox
    Public WithEvents ts_NotePad As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts_pnl As System.Windows.Forms.Panel
    Friend WithEvents ts_Panel As System.Windows.Forms.Panel
    Friend WithEvents lbl_ToolBar As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripButton

#End Region

End Class
