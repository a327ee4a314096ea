<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VsCodeLibellePicker
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Libération des ressources
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (m_containerComposants Is Nothing) Then
                    m_containerComposants.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Requise par le Concepteur Windows Form
    Private m_containerComposants As System.ComponentModel.IContainer

    ' REMARQUE : la procédure suivante est requise par le Concepteur Windows Form.
    ' Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    ' Ne la modifiez pas à l'aide de l'éditeur de code
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmb_Code = New System.Windows.Forms.TextBox()
        Me.txt_Libelle = New System.Windows.Forms.TextBox()
        Me.rdb_Affichage = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        ' 
        ' cmb_Code
        ' 
        Me.cmb_Code.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmb_Code.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmb_Code.Location = New System.Drawing.Point(148, 2)
        Me.cmb_Code.Name = "cmb_Code"
        Me.cmb_Code.Size = New System.Drawing.Size(100, 20)
        Me.cmb_Code.TabIndex = 0
        ' 
        ' txt_Libelle
        ' 
        Me.txt_Libelle.BackColor = System.Drawing.Color.LemonChiffon
        Me.txt_Libelle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Libelle.Location = New System.Drawing.Point(255, 2)
        Me.txt_Libelle.Name = "txt_Libelle"
        Me.txt_Libelle.ReadOnly = True
        Me.txt_Libelle.Size = New System.Drawing.Size(176, 20)
        Me.txt_Libelle.TabIndex = 1
        Me.txt_Libelle.TabStop = False
        ' 
        ' rdb_Affichage
        ' 
        Me.rdb_Affichage.AutoCheck = False
        Me.rdb_Affichage.BackColor = System.Drawing.Color.Transparent
        Me.rdb_Affichage.Location = New System.Drawing.Point(3, 3)
        Me.rdb_Affichage.Name = "rdb_Affichage"
        Me.rdb_Affichage.Size = New System.Drawing.Size(14, 20)
        Me.rdb_Affichage.TabIndex = 2
        Me.rdb_Affichage.TabStop = True
        Me.rdb_Affichage.UseVisualStyleBackColor = False
        ' 
        ' VsCodeLibellePicker
        ' 
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0F, 13.0F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txt_Libelle)
        Me.Controls.Add(Me.cmb_Code)
        Me.Controls.Add(Me.rdb_Affichage)
        Me.Name = "PickerCodeLibelleCodeCouleur"
        Me.Size = New System.Drawing.Size(494, 23)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmb_Code As System.Windows.Forms.TextBox
    Friend WithEvents txt_Libelle As System.Windows.Forms.TextBox
    Friend WithEvents rdb_Affichage As System.Windows.Forms.RadioButton

End Class
