Partial Class VSImageComboBox
    Inherits System.Windows.Forms.ComboBox

    'La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If Not (m_StringFormat Is Nothing) Then m_StringFormat.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    ' REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    ' Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    ' Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
