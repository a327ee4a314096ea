' Supplies the "Classique" IStatistiques implementation on top of claAppGestionStatistique. The
' constructor fixes its identity, and Initialiser delegates to the base class and then creates an
' empty per-day minimum table. Run calls f_WPF, which launches the base calculation; when that
' yields needs and time slots, it fills the table with each need's lowest balance per date.
' Initialiser must run before Run, since f_SoldeMiniJour writes into _colMinJour. Ouvrir, Fermer,
' Ecrire and Sauvegarder only return True.
Imports ObvaLio.AppLayer
Namespace ObvaLio
Public Class claAppGestionStatistiqueWPF
    Inherits claAppGestionStatistique
    Implements IStatistiques

#Region "Variables"

    ''' <summary>
    ''' Maps a date, then a need, to the lowest balance seen that day; each successful Initialiser
    ''' call replaces it with an empty dictionary.
    ''' </summary>
    Private _colMinJour As Dictionary(Of Date, Dictionary(Of claBesoins, Integer))
    Private _typeSortie As Type
    Private _guiCodeClasse As Guid
    Private _strNomClasse As String
    Private _intOrdre As Integer

#End Region

#Region "Evénements"

    Public Event MsgEvent As IStatistiques.MsgEventEventHandler Implements IStatistiques.MsgEvent

#End Region

#Region "Propriétés"

    ReadOnly Property DatesCreneaux() As Dictionary(Of Date, List(Of Integer))
        Get
            Return _colDateCreneau
        End Get
    End Property

    ReadOnly Property BesoinsRessourcesMiniJour() As Dictionary(Of Date, Dictionary(Of claBesoins, Integer))
        Get
            Return _colMinJour
        End Get
    End Property

    ReadOnly Property CodeClasse() As Guid Implements IStatistiques.CodeClasse
        Get
            Return _guiCodeClasse
        End Get
    End Property

    ReadOnly Property NomClasse() As String Implements IStatistiques.NomClasse
        Get
            Return _strNomClasse
        End Get
    End Property

    ReadOnly Property OrdreClasse() As Integer Implements IStatistiques.OrdreClasse
        Get
            Return _intOrdre
        End Get
    End Property

#End Region

#Region "Constructeur"

    Public Sub New()
        _typeSortie = Type.GetType("System.Windows.Forms.Integration.ElementHost")
        _guiCodeClasse = New Guid("834D5975-5002-440C-981B-9D48153F54A5")
        _strNomClasse = "Classique"
        _intOrdre = 1

    End Sub

#End Region

#Region "Méthodes Public Override"

    Public Overrides Function Initialiser(ByVal p_oBag As ObvaLio.claBag, ByVal p_oPlanning As ObvaLio.AppLayer.claAppPlanning, ByVal p_dteDateDeb As Date, ByVal p_dteDateFin As Date, ByVal p_eInterval As ObvaLio.eTypeInterval, ByVal p_lstSelectionBesoins As List(Of ObvaLio.claAppGestionBesoin)) As Boolean Implements IStatistiques.Initialiser
        ' The table is only recreated when the base initialisation succeeds, so a failed call
        ' keeps any previous minima.
        If Not MyBase.Initialiser(p_oBag, p_oPlanning, p_dteDateDeb, p_dteDateFin, p_eInterval, p_lstSelectionBesoins) Then
            Return False
        Else

            'initialisation du dictionnaire des minimums par jour
            _colMinJour = New Dictionary(Of Date, Dictionary(Of claBesoins, Integer))

            Return True
        End If
    End Function

#End Region

#Region "Méthodes Public"

    Public Function f_WPF() As Boolean
        LancerCalcul()
        ' If the calculation left either the computed needs or the slot dictionary as Nothing, no
        ' minima are computed and False is returned.
        If ListeBesoinsCalcules Is Nothing OrElse _colDateCreneau Is Nothing Then
            Return False
        End If

        f_SoldeMiniJour()
        Return True
    End Function

#End Region

#Region "Méthodes Privé"

    Private Sub f_SoldeMiniJour()
        Dim dteDateEnCours As Date = Date.MinValue

        Dim intMini As Integer = Integer.MaxValue
        Dim colSoldeBesoin As New Dictionary(Of claBesoins, Integer)

        'Calcul des soldes minimum par jour
        For Each oBesoin As claBesoins In ListeBesoinsCalcules
            ' Resetting to Date.MinValue makes the first row of each need start a fresh minimum.
            dteDateEnCours = Date.MinValue
            If Not colSoldeBesoin.ContainsKey(oBesoin) Then
                colSoldeBesoin.Add(oBesoin, 0)
            End If

            ' The minimum restarts at Integer.MaxValue whenever the row date changes, so rows of
            ' one date must be adjacent. For example, rows (D, 5), (D, 2), (D+1, 7) store 2 under
            ' D and 7 under D+1 for this need.
            For Each oRow As DataRow In _oClaCalcul.Solde_Ressources.Select("Id_Besoin = " & CStr(oBesoin.IdBesoin))
                If dteDateEnCours <> oRow("Date") Then
                    intMini = Integer.MaxValue
                    dteDateEnCours = CDate(oRow("Date"))
                End If

                intMini = Math.Min(oRow("Solde"), intMini)
                colSoldeBesoin(oBesoin) = intMini

                If Not _colMinJour.ContainsKey(CDate(oRow("Date"))) Then
                    'Si la date n'existe pas on la rajoute
                    _colMinJour.Add(CDate(oRow("Date")), New Dictionary(Of claBesoins, Integer))
                End If
                'Si la date existe déjà on la maj
                _colMinJour(CDate(oRow("Date")))(oBesoin) = intMini
            Next
        Next

    End Sub

#End Region

#Region "Implémentation IStatistiques"

    Private Function OuvrirFichier() As Boolean Implements IStatistiques.Ouvrir
        Return True
    End Function

    Private Function FermerFichier() As Boolean Implements IStatistiques.Fermer
        Return True
    End Function

    Private Function EcrireFichier() As Boolean Implements IStatistiques.Ecrire
        Return True
    End Function

    Private Function Sauvegarder() As Boolean Implements IStatistiques.Sauvegarder
        Return True
    End Function

    ''' <summary>
    ''' p_frmParent and the Boolean result of f_WPF are both ignored.
    ''' </summary>
    Public Sub Run(Optional ByVal p_frmParent As Object = Nothing) Implements IStatistiques.Run
        f_WPF()
    End Sub

    Public Sub Close() Implements IStatistiques.Close
    End Sub

#End Region

End Class
End Namespace
