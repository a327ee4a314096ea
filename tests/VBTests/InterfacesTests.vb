Imports System.Reflection
Imports Calrevo.Controls
Imports Xunit

Public Class InterfacesTests

    ''' <summary>
    ''' The scripting side reads what Besoin exposes through its VSScript attributes: the class is
    ''' declared as a class, and its four read-only properties as visible properties with their
    ''' localisation code; EstValide alone carries the array attribute.
    ''' </summary>
    <Fact>
    Public Sub Besoin_ExposeAuScriptSesProprietesParAttributs()
        Dim oType As Type = GetType(Global.Interfaces.Besoin)

        Dim attClasse = oType.GetCustomAttributes(GetType(VSScriptAttrAttribute), False).Cast(Of VSScriptAttrAttribute)().Single()
        Assert.Equal(eVSScriptElement.Class, attClasse.Element)
        Assert.Equal(0, attClasse.Contexte)
        Assert.False(attClasse.Visible)

        Dim proprietes = oType.GetProperties(BindingFlags.Public Or BindingFlags.Instance).
            Where(Function(p) p.GetCustomAttributes(GetType(VSScriptAttrAttribute), False).Length > 0).
            Select(Function(p) p.Name).OrderBy(Function(n) n).ToArray()
        Assert.Equal(New String() {"EstValide", "Libelle", "Numero", "Quantite"}, proprietes)

        For Each strNom As String In proprietes
            Dim oPropriete As PropertyInfo = oType.GetProperty(strNom)
            Dim att = DirectCast(oPropriete.GetCustomAttributes(GetType(VSScriptAttrAttribute), False).Single(), VSScriptAttrAttribute)
            Assert.Equal(eVSScriptElement.Property, att.Element)
            Assert.True(att.Visible)
            Assert.True(DirectCast(oPropriete.GetCustomAttributes(GetType(VSScriptVisuSimpleAttr), False).Single(), VSScriptVisuSimpleAttr).VisuSimple)
        Next

        Dim locEstValide = DirectCast(oType.GetProperty("EstValide").GetCustomAttributes(GetType(VSScriptLocalisationAttr), False).Single(), VSScriptLocalisationAttr)
        Assert.Equal("_#0195", locEstValide.Code_Localisation)
        Assert.Equal(0, DirectCast(oType.GetProperty("EstValide").GetCustomAttributes(GetType(VSScriptArrayAttr), False).Single(), VSScriptArrayAttr).Dimension)
        Assert.Empty(oType.GetProperty("Numero").GetCustomAttributes(GetType(VSScriptArrayAttr), False))
    End Sub

    ''' <summary>
    ''' A script may hold a Besoin without data: it reports itself invalid and every value falls back
    ''' to zero (the label to the text "0") instead of failing.
    ''' </summary>
    <Fact>
    Public Sub Besoin_SansDonnees_EstInvalideEtRendDesZeros()
        Dim oBesoin As New Global.Interfaces.Besoin(Nothing)

        Assert.False(oBesoin.EstValide)
        Assert.Equal(0, oBesoin.Numero)
        Assert.Equal("0", oBesoin.Libelle)
        Assert.Equal(0.0, oBesoin.Quantite)
    End Sub

End Class
