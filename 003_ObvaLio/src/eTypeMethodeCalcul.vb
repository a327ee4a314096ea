' Lists the kinds of calculation method as integer values. Each member carries attributes for a
' localisation key, a localisation source, a French description (DescriptionAttribute from
' System.ComponentModel), a visibility flag and a category number.
Imports System.ComponentModel
Namespace ObvaLio
    Public Enum eTypeMethodeCalcul As Integer
        ''' <summary>
        ''' Inconnu is -1, below every other value here. It is hidden and shares its localisation
        ''' key with the other hidden members.
        ''' </summary>
        <Attribut_Localisation("_#1593"), Attribut_Source_Localisation("1"), Description(""), Attribut_Visible(False), Attribut_Categorie(0)> Inconnu = -1
        <Attribut_Localisation("_#1415"), Attribut_Source_Localisation("1"), Description("Calcul de temps de réglage machine"), Attribut_Visible(True), Attribut_Categorie(1)> CalculReglageExpert = 1
        <Attribut_Localisation("_#1416"), Attribut_Source_Localisation("1"), Description("Calcul de cadence machine"), Attribut_Visible(True), Attribut_Categorie(1)> CalculCadenceExpert = 2
        <Attribut_Localisation("_#1417"), Attribut_Source_Localisation("1"), Description("Coloration conditionnelle"), Attribut_Visible(True), Attribut_Categorie(2)> CouleurConditionnelle = 3
        <Attribut_Localisation("_#1418"), Attribut_Source_Localisation("1"), Description("Libellé conditionnel"), Attribut_Visible(True), Attribut_Categorie(3)> TexteConditionnel = 4
        <Attribut_Localisation("_#1576"), Attribut_Source_Localisation("1"), Description("Contraintes Techniques"), Attribut_Visible(True), Attribut_Categorie(6)> ContraintesTechniques = 5
        ''' <summary>
        ''' From here on, members are hidden and have empty descriptions. Values jump to 50 and then
        ''' 100, and explicit values keep each member's number fixed whatever the declaration order.
        ''' </summary>
        <Attribut_Localisation("_#1593"), Attribut_Source_Localisation("1"), Description(""), Attribut_Visible(False), Attribut_Categorie(4)>
        CalculTranspositionUniteOeuvre = 50
        ''' <summary>
        ''' The two automatic members share category 5, just as the expert calculations at values 1
        ''' and 2 share category 1.
        ''' </summary>
        <Attribut_Localisation("_#1593"), Attribut_Source_Localisation("1"), Description(""), Attribut_Visible(False), Attribut_Categorie(5)> CalculReglageAutomatique = 100
        <Attribut_Localisation("_#1593"), Attribut_Source_Localisation("1"), Description(""), Attribut_Visible(False), Attribut_Categorie(5)> CalculCadenceAutomatique = 101
    End Enum

End Namespace
