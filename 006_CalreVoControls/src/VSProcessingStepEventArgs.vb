''' <summary>
''' Classe qui sert de paramètre dans l'événement CalreVo.Controls.VSProgressBar.StepAdvanced
''' destiné à être levé par une boucle d'opérations dans le but de contrôler le déroulement
''' de celle-ci par la VSProgressBar qui lève l'événement.
''' </summary>
''' <remarks>
''' Le développeur instancie cette classe par la méthode New dans sa boucle avant de lever l'évènement, transmettant les valeurs des propriétés "StepPourcent" et "StepText".
''' A la sortie de la procédure ayant levé l'événement, il teste si Cancel à été mis à True par la procédure de contrôle et arrete la boucle le cas échéant.
''' </remarks>
Public Class VSProcessingStepEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Cancel always starts False. StepPourcent is stored without a range check.
    ''' </summary>
    Public Sub New(ByVal StepPourcent As Integer, ByVal StepText As String)
        m_StepPourcent = StepPourcent
        m_StepText = StepText
        m_Cancel = False
    End Sub
    Public ReadOnly Property StepText() As String
        Get
            Return m_StepText
        End Get
    End Property
    Public ReadOnly Property StepPourcent() As Integer
        Get
            Return m_StepPourcent
        End Get
    End Property
    ''' <summary>
    ''' A handler sets this to True to ask the raising loop to stop. The loop must read it after
    ''' the event returns, because nothing in this class stops anything.
    ''' </summary>
    Public Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
        Set(ByVal Valeur As Boolean)
            m_Cancel = Valeur
        End Set
    End Property
    Private m_StepText As String
    Private m_StepPourcent As Integer
    Private m_Cancel As Boolean
End Class
