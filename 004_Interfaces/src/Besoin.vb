' Wraps a task-requirement data object and exposes its identifier, label and quantity as read-only
' properties for scripting. Each property checks EstValide first and falls back to a default value
' when the wrapped object is absent or not loaded, so callers never read an unloaded object
' directly.
Imports Calrevo.Controls
Imports ObvaLio

''' <summary>
''' Classe objet besoin
''' </summary>
<VSScriptAttr(eVSScriptElement.Classe, 0, False)>
Public Class Besoin
    Implements IDirectPlanningObjects

#Region "Variables Privées"

    ''' <summary>
    ''' Objet Données 
    ''' </summary>
    Private m_Besoin As claAppGestionTacheBesoins

#End Region

#Region "Constructeurs"
    ''' <summary>
    ''' Constructeur avec une référence
    ''' </summary>
    Public Sub New(ByRef p_Besoin As claAppGestionTacheBesoins)
        ' The reference is kept as-is, and every property reads through it; passing Nothing makes
        ' every property return its default.
        m_Besoin = p_Besoin
    End Sub
#End Region

    ''' <summary>Détermine si les données de du besoin sont valides</summary>
    <VSScriptVisuSimpleAttr(True)> <VSScriptLocalisationAttr("_#0195", "Détermine si les données de du besoin sont valides")>
    <VSScriptAttr(eVSScriptElement.[Property], 0, True)> <VSScriptArrayAttr(0)>
    Public ReadOnly Property EstValide As Boolean Implements IDirectPlanningObjects.EstValide
        Get
            ' OrElse short-circuits, so EstCharger is never read when the object is Nothing.
            If m_Besoin Is Nothing OrElse Not m_Besoin.EstCharger Then Return False
            Return True
        End Get
    End Property

    ''' <summary>Identifiant du besoin</summary>
    <VSScriptVisuSimpleAttr(True)> <VSScriptLocalisationAttr("_#0000", "Identifiant du besoin")>
    <VSScriptAttr(eVSScriptElement.[Property], 0, True)>
    Public ReadOnly Property Numero As Integer
        Get
            ' An invalid requirement yields identifier 0 instead of reading the data object.
            If Me.EstValide = False Then Return 0
            Return m_Besoin.Identifiant_Besoin
        End Get
    End Property

    ''' <summary>Libellé du besoin</summary>
    <VSScriptVisuSimpleAttr(True)> <VSScriptLocalisationAttr("_#0000", "Libellé du besoin")>
    <VSScriptAttr(eVSScriptElement.[Property], 0, True)>
    Public ReadOnly Property Libelle As String
        Get
            ' CStr(0) gives the string "0" as the label of an invalid requirement.
            If Me.EstValide = False Then Return CStr(0)
            Return m_Besoin.Libelle_Besoin
        End Get
    End Property

    ''' <summary>Quantité de besoin pour cette tâche</summary>
    <VSScriptVisuSimpleAttr(True)> <VSScriptLocalisationAttr("_#0000", "Quantité de besoin pour cette tâche")>
    <VSScriptAttr(eVSScriptElement.[Property], 0, True)>
    Public ReadOnly Property Quantite As Double
        Get
            ' An invalid requirement reports a quantity of 0.
            If Me.EstValide = False Then Return 0
            Return m_Besoin.Quantite_Besoin
        End Get
    End Property

End Class
