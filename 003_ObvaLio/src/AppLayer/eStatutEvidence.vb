Namespace ObvaLio.AppLayer

#Region "Evidence Enumerations"

    ''' <summary>
    ''' Enum contenant les différents statuts d'une évidence
    ''' </summary>
    Public Enum eStatutEvidence
        ''' <summary>
        ''' Values are implicitly 0 to 4 by order; Actif is the default.
        ''' </summary>
        Actif
        Inactif
        Suspendu
        Vide
        Afficher
    End Enum

#End Region

End Namespace
