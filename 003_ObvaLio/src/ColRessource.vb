Option Explicit On

Namespace ObvaLio
	''' <summary> Collection der Ressourcen </summary>
	Friend Class ColRessource
	End Class

End Namespace
