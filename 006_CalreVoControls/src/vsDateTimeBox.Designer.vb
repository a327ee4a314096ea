Partial Class VSDateTimeBox
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose( ByVal disposing As Boolean )
    If disposing Then
      If Not ( components Is Nothing ) Then
        components.Dispose
      End If
    End If
    MyBase.Dispose( disposing )
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents m_TextBox_Date As System.Windows.Forms.TextBox
  Friend WithEvents m_ContextMenu_Time As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents m_TextBox_Time As System.Windows.Forms.TextBox

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Me.m_TextBox_Date = New System.Windows.Forms.TextBox
    Me.m_TextBox_Time = New System.Windows.Forms.TextBox
    Me.m_ContextMenu_Time = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.SuspendLayout()
    '
    'm_TextBox_Date
    '
    Me.m_TextBox_Date.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.m_TextBox_Date.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.m_TextBox_Date.HideSelection = False
    Me.m_TextBox_Date.Location = New System.Drawing.Point(118, 8)
    Me.m_TextBox_Date.Name = "m_TextBox_Date"
    Me.m_TextBox_Date.Size = New System.Drawing.Size(88, 20)
    Me.m_TextBox_Date.TabIndex = 0
    '
    'm_TextBox_Time
    '
    Me.m_TextBox_Time.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.m_TextBox_Time.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.m_TextBox_Time.HideSelection = False
    Me.m_TextBox_Time.Location = New System.Drawing.Point(234, 7)
    Me.m_TextBox_Time.Name = "m_TextBox_Time"
    Me.m_TextBox_Time.Size = New System.Drawing.Size(36, 20)
    Me.m_TextBox_Time.TabIndex = 1
    Me.m_TextBox_Time.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'm_ContextMenu_Time
    '
    Me.m_ContextMenu_Time.AutoSize = False
    Me.m_ContextMenu_Time.MaximumSize = New System.Drawing.Size(500, 200)
    Me.m_ContextMenu_Time.Name = "m_ContextMenu_Time"
    Me.m_ContextMenu_Time.ShowImageMargin = False
    Me.m_ContextMenu_Time.ShowItemToolTips = False
    Me.m_ContextMenu_Time.Size = New System.Drawing.Size(50, 200)
    '
    'VSDateTimeBox
    '
    Me.Controls.Add(Me.m_TextBox_Time)
    Me.Controls.Add(Me.m_TextBox_Date)
    Me.Name = "VSDateTimeBox"
    Me.Size = New System.Drawing.Size(300, 40)
    Me.ResumeLayout(False)
    Me.PerformLayout

  End Sub

End Class
