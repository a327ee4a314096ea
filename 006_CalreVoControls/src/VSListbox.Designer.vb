Partial Class VSListBox
    Inherits System.Windows.Forms.ListBox

    'La methode Dispose du formulaire remplacée pour nettoyer les composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    ' REMARQUE : la procédure suivante est requise par le concepteur 
    ' Elle peut à nouveau être modifiée au moyen du concepteur uniquement.
    ' Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
