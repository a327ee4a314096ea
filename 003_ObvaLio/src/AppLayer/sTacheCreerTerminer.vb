' Holds the declared progress of one task as a mutable record: declared start and end dates,
' status flags, time spent and quantities produced. Callers fill it in field by field.
Namespace ObvaLio.AppLayer
'''<summary>
''' Classe utilisée pour gérer les tâches à ajouter ou supprimer
''' lors d'un échange de ressources likées
'''</summary>
Public Class sTacheCreerTerminer
 Public lngId As Long
 Public dteDateFinDeclarer As Date
 Public dteDateDebutDeclarer As Date
 Public blnTraiter As Boolean
 Public blnCommencer As Boolean
 Public blnTerminer As Boolean
 Public intSaisieTemps As Integer
 Public intTempsReglageRealise As Integer
 Public intTempsPassageRealise As Integer
 Public intTempsArretsReglageRealise As Integer
 Public intTempsArretsPassageRealise As Integer
 Public intQteRealisee As Integer
 Public intQteNonConforme As Integer
 Public blnReglageTerminer As Boolean
 Public intEtatAvancement As Integer

 ''' <summary>
 ''' Numeric fields start at -1 and dates at DateTime.MinValue, so a real zero stays distinguishable
 ''' from a field that was never set. lngId is left at 0.
 ''' </summary>
 Public Sub New()
  dteDateFinDeclarer = DateTime.MinValue
  dteDateDebutDeclarer = DateTime.MinValue
  blnTraiter = False
  blnCommencer = False
  blnTerminer = False
  intSaisieTemps = -1
  intTempsReglageRealise = -1
  intTempsPassageRealise = -1
  intTempsArretsReglageRealise = -1
  intTempsArretsPassageRealise = -1
  intQteRealisee = -1
  intQteNonConforme = -1
  blnReglageTerminer = False
  intEtatAvancement = -1

 End Sub
End Class
End Namespace
