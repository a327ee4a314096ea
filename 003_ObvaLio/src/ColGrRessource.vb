Option Explicit On

Namespace ObvaLio
	''' <summary> Collection der RessourcenGruppen </summary>
	Friend Class ColGrRessource
	End Class

End Namespace
