Imports System.Collections.Generic
Imports System.Windows.Forms

Imports ObvaLio.AppLayer.dsTache1
Imports ObvaLio.AppLayer.dsModeAffichageRessource0


Namespace ObvaLio
''' <summary>
''' Holds the Gantt form's display state. AffichageActif is read by Dispose, Tache_Est_Visible and
''' Existe_Donnee_Affichage, so a display has to be loaded before those are used.
''' </summary>
Public Class claGanttFormStatus

#Region "Objets Métier"

    'Objet métier Planning (en lien avec la DB).
    Dim moPlanning As AppLayer.claAppPlanning

#End Region


#Region "Membres Privés"

    'Définit la clé du champ / propriété en cours de coloriage.
    Private mcCleProprieteFiltre_Coloriser As String = ""
    'Définit la clé du champ en cours de sélection.
    Private mcCleProprieteFiltre_Parcourir As String = ""
    'Définit l'index de l'échelle de temps utilisée.
    Private miNumEchelleTemps As Integer = -1
    'Définit si l'échelle est condensée ou non.
    Private mcEchelleCondensee As Boolean = False
    'Définit la hauteur des 5 échelles de temps
    Private m_Zoom() As Integer = New Integer(4) {}
    'Définit l'action de l'utilisateur sur le planning (action aléatoire, jalons, modif. Durées)
    Private mcModeInteraction As NETRONIC.XGantt.VcInteractionMode
    'Définit si la mise en évidence des taches par (midi - mise en évidence par date)
    Private mcMiseEnEvidence As Boolean = False
    'Définit si le filtrage des taches par (midi - mise en évidence par date)
    Private mcfFiltrerPlanning As Boolean = False
    'Définit l'affichage des liens directs seulement
    Private mcAffichageLiensDirects As Boolean = False
    'Définit l'affichage de la vue globale
    Private mcAffichageVueGlobale As Boolean = False
    'Définit l'affichage des alertes dans le planning
    Private mcAffichageAlerte As Boolean = True

    'Date de Début de Planification à Partir de laquelle les tâches et les Id_ModeAffectationRess seront pris
    Private mcDatePlanning_Debut As DateTime = DateTime.MinValue
    'Date de Fin de Planification à partir de laquelle les tâches et les Id_ModeAffectationRess seront pris
    Private mcDatePlanning_Fin As DateTime = DateTime.MaxValue

    ''' <summary>
    ''' Stays Nothing until Changer_Affichage or the AffichageActif setter assigns it.
    ''' </summary>
    Private mcAffichageActif As claGanttAffichage
    'Informations sur le mode d'affichage du Planning (Colonnes affichées / Filtre Section Ressource)
    Private mcIdCurrentModeAffichageRessource As Integer = 0
    'Clé de donnée de coloriage
    Private mcCleDonnee_Colorisation As String = ""
    'Clé de donnée de parcourt
    Private mcCleDonnee_Parcourt As String = ""
    'Nombre de jours par défaut avant la première tâche
    Private Const FILTRE_TEMPOREL_DEFAUT_JOUR_AVANT As Integer = 7
    'Nombre de mois par défaut après la dernière tâche
    Private Const FILTRE_TEMPOREL_DEFAUT_MOIS_APRES As Integer = 6
    'Indique si l'exclusion des tâches à planifier est activé 
    Private mcExclusionTacheAPlanifier As Boolean

#End Region


#Region "Constructeurs"

    ''' <summary>
    ''' Later date defaults read moPlanning.dsTache.TACHE, so the planning given here must have its
    ''' task table available whenever a display is loaded.
    ''' </summary>
    Public Sub New(ByRef p_oPlanning As AppLayer.claAppPlanning)
        moPlanning = p_oPlanning

        'Initialisation des propriétés
        Call Initialiser_Proprietes()

    End Sub

#End Region

    ''' <summary>
    ''' Calls Dispose on the active display, so a display must have been loaded before this runs.
    ''' </summary>
    Public Sub Dispose()
        moPlanning = Nothing
        mcAffichageActif.Dispose()
        mcAffichageActif = Nothing
    End Sub

#Region "Propriétés Publiques"

    ''' <summary>
    ''' Définir / obtient la clé de donnée en cours de coloriage.
    ''' </summary>
    ''' <value>p_cCleDonnee : clé de la donnée}</value>
    ''' <returns>Clé de la donnée</returns>
    Public Property CleDonnee_Coloriser() As String
        Get
            Return mcCleProprieteFiltre_Coloriser
        End Get
        Set(ByVal p_cCleDonnee As String)
            mcCleProprieteFiltre_Coloriser = p_cCleDonnee
            ' The key and its data type code are updated together, so writing the field directly
            ' would leave CodeDonnee_Coloriser out of step.
            mcCleDonnee_Colorisation = claStrDonnee.GetTypeDonnee(p_cCleDonnee)
        End Set
    End Property

    ''' <summary>
    ''' Définir / obtient la cle de donnée en cours de parcourt.
    ''' </summary>
    ''' <value>p_cCleDonnee : Clé de la donnée</value>
    ''' <returns>Clé de la donnée</returns>
    Public Property CleDonnee_Parcourir() As String
        Get
            Return mcCleProprieteFiltre_Parcourir
        End Get
        Set(ByVal p_cCleDonnee As String)
            mcCleProprieteFiltre_Parcourir = p_cCleDonnee
            ' Same pairing as for colouring: CodeDonnee_Parcourir follows this key only when it is
            ' set through the property.
            mcCleDonnee_Parcourt = claStrDonnee.GetTypeDonnee(p_cCleDonnee)
        End Set
    End Property

    ''' <summary>
    ''' Obtient le code donnee en cours de coloriage
    ''' </summary>
    ''' <value>ReadOnly</value>
    ''' <returns>code donnee en cours de coloriage</returns>
    Public ReadOnly Property CodeDonnee_Coloriser() As String
        Get
            Return mcCleDonnee_Colorisation
        End Get
    End Property

    ''' <summary>
    ''' Obtient le code donnee en cours de parcourt
    ''' </summary>
    ''' <value>ReadOnly</value>
    ''' <returns>code donnee en cours de parcourt</returns>
    Public ReadOnly Property CodeDonnee_Parcourir() As String
        Get
            Return mcCleDonnee_Parcourt
        End Get
    End Property

    ''' <summary>
    ''' Définir / obtient si le mode d'affichage par taille d'échelle est condensé.
    ''' </summary>
    ''' <value>TRUE : Condensé / FALSE : non condensé</value>
    ''' <returns>TRUE : Condensé / FALSE : non condensé</returns>
    Public Property Echelle_Condensee() As Boolean
        Get
            Return mcEchelleCondensee
        End Get
        Set(ByVal p_cEchelleCondensee As Boolean)
            mcEchelleCondensee = p_cEchelleCondensee
        End Set
    End Property

    ''' <summary>
    ''' Définir / obtient la table définissant la taille / hauteur des échelles de temps
    ''' </summary>
    ''' <value>p_cTabTaille : Tables des hauteurs</value>
    ''' <returns>Tables des hauteurs</returns>
    Public Property Echelle_TabTaille() As Integer()
        Get
            ' Returns the internal array itself, so changes made by the caller change the zoom
            ' state.
            Return m_Zoom
        End Get
        Set(ByVal value As Integer())
            ' When a display is applied, this array is written at indexes 0 to 4, so it needs at
            ' least five elements.
            m_Zoom = value
        End Set
    End Property

    ''' <summary>
    ''' Définir/obtient le numéro de l'échelle de temps à afficher.
    ''' </summary>
    ''' <value>p_iNumEchelle : numéro de l'échelle à afficher </value>
    ''' <returns>numéro de l'échelle sélectionnée</returns>
    Public Property Num_Echelle_Temps() As Integer
        Get
            Return miNumEchelleTemps
        End Get
        Set(ByVal p_iNumEchelle As Integer)
            miNumEchelleTemps = p_iNumEchelle
        End Set
    End Property

    ''' <summary>
    ''' Définir/obtient le mode courant d'interactivité utilisée dans le planning.
    ''' </summary>
    ''' <value>p_cMode : mode d'interactivité </value>
    ''' <returns>mode d'interactivité en cours</returns>
    Public Property Mode_Interaction() As NETRONIC.XGantt.VcInteractionMode
        Get
            Return mcModeInteraction
        End Get
        Set(ByVal p_cMode As NETRONIC.XGantt.VcInteractionMode)
            mcModeInteraction = p_cMode
        End Set
    End Property

    ''' <summary>
    ''' Définir / Obtient si la mise en évidence des taches (via bloc midi) doit etre activé 
    ''' </summary>
    ''' <value>TRUE : ON / FALSE : OFF</value>
    ''' <returns>TRUE / FALSE</returns>
    Public Property MiseEvidence() As Boolean
        Get
            Return mcMiseEnEvidence
        End Get
        Set(ByVal p_bVal As Boolean)
            mcMiseEnEvidence = p_bVal
        End Set
    End Property

    ''' <summary>
    ''' Définir / Obtient si le filtrage des taches (via bloc midi) doit etre activé 
    ''' </summary>
    ''' <value>TRUE : ON / FALSE : OFF</value>
    ''' <returns>TRUE / FALSE</returns>
    Public Property Filtrer() As Boolean
        Get
            Return mcfFiltrerPlanning
        End Get
        Set(ByVal value As Boolean)
            mcfFiltrerPlanning = value
        End Set
    End Property


    ''' <summary>
    ''' Définir/obtient si l'affichage des liens directs est activé dans le planning.
    ''' </summary>
    ''' <value>TRUE si actif / FALSE si inactif</value>
    ''' <returns>TRUE si actif / FALSE si inactif</returns>
    Public Property AffichageLiensDirects() As Boolean
        Get
            Return mcAffichageLiensDirects
        End Get
        Set(ByVal p_cVal As Boolean)
            mcAffichageLiensDirects = p_cVal
        End Set
    End Property

    ''' <summary>
    ''' Définir/obtient si l'affichage de la vue globale
    ''' </summary>
    ''' <value>True ou False</value>
    ''' <returns>True ou False</returns>
    Public Property AffichageVueGlobale() As Boolean
        Get
            Return mcAffichageVueGlobale
        End Get
        Set(value As Boolean)
            mcAffichageVueGlobale = value
        End Set
    End Property

    ''' <summary>
    ''' Obtient ou définir si les Alertes de planning sont affichées
    ''' </summary>
    ''' <value>TRUE : Affiché / FALSE : Masqué</value>
    Public Property AffichageAlerte() As Boolean
        Get
            Return mcAffichageAlerte
        End Get
        Set(ByVal value As Boolean)
            mcAffichageAlerte = value
        End Set
    End Property

    Public Property DateDebutPlanning() As DateTime
        Get
            Return mcDatePlanning_Debut
        End Get
        Set(ByVal value As DateTime)
            mcDatePlanning_Debut = value
        End Set
    End Property

    Public Property DateFinPlanning() As DateTime
        Get
            Return mcDatePlanning_Fin
        End Get
        Set(ByVal value As DateTime)
            mcDatePlanning_Fin = value
        End Set
    End Property

    ''' <summary>
    ''' Obtient ou définir l'affichage actif
    ''' </summary>
    Public Property AffichageActif() As claGanttAffichage
        Get
            Return mcAffichageActif
        End Get
        Set(ByVal value As claGanttAffichage)
            mcAffichageActif = value
        End Set
    End Property

    ''' <summary>
    ''' Obtient ou définir si l'exclusion des tâches à planifier est activé.
    ''' </summary>
    ''' <value>TRUE si actif / FALSE si inactif</value>
    ''' <returns>TRUE si actif / FALSE si inactif</returns>
    Public Property AffichageExclusionAPlanifier() As Boolean
        Get
            Return mcExclusionTacheAPlanifier
        End Get
        Set(ByVal p_cVal As Boolean)
            mcExclusionTacheAPlanifier = p_cVal
        End Set
    End Property


#End Region

#Region "Methodes privées"

    ''' <summary>
    ''' Initialiser les propriétés de l'objet 
    ''' </summary>
    Private Sub Initialiser_Proprietes()
        'Initialisation de la mise en évidence
        mcCleProprieteFiltre_Coloriser = ""
        mcCleDonnee_Colorisation = ""
        mcCleProprieteFiltre_Parcourir = ""
        mcCleDonnee_Parcourt = ""
        ' Default heights for scales 0 to 4. Appliquer_AffichageActif replaces them with
        ' COEFF_ECHELLE_1 to COEFF_ECHELLE_5 of the saved display.
        m_Zoom(0) = 12
        m_Zoom(1) = 360
        m_Zoom(2) = 2880
        m_Zoom(3) = 1440
        m_Zoom(4) = 720

        'Initialisation du mode par defaut
        mcModeInteraction = 0

        'Mode affichage par défaut
        mcMiseEnEvidence = False
    End Sub

#End Region

#Region "Méthodes publiques"

    ''' <summary>
    ''' Charger une configuration d'affichage dans l'objet métier
    ''' qui est stocké en DB.
    ''' </summary>
    Public Function Changer_Affichage(p_Key As String) As Boolean
        'Charge le mode donné dans l'objet métier
        mcAffichageActif = New claGanttAffichage(moPlanning, p_Key)

        ' True means the caller has to reload the chart because the resource display mode changed.
        Return Appliquer_AffichageActif()
    End Function

    ''' <summary>
    ''' Charger une configuration d'affichage dans l'objet métier
    ''' qui est stocké en DB.
    ''' </summary>
    Public Function Changer_Affichage(p_Id_Mode_Affichage As Integer) As Boolean
        'Charge le mode donné dans l'objet métier
        mcAffichageActif = New claGanttAffichage(moPlanning, p_Id_Mode_Affichage)

        Return Appliquer_AffichageActif()
    End Function

    ''' <summary>
    ''' Applique les propriétés de affichage dans l'objet métier
    ''' de statut (ex: affichageActif = moStatusGantt.Echelle_Condensee).
    ''' </summary>
    Private Function Appliquer_AffichageActif() As Boolean
        'Initialisation des dates de filtre d'affichage
        Call Initialiser_Parametres_DateFiltreAffichage()

        ' The planning date range has already been recomputed from mcAffichageActif, so the new
        ' display must be assigned before this function runs.
        AffichageLiensDirects = mcAffichageActif.Enregistrement.FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT

        AffichageAlerte = mcAffichageActif.Enregistrement.FLAG_AFFICHE_ALERTE

        'Applique les propriétés historisées au statut courant
        Echelle_Condensee = mcAffichageActif.Enregistrement.FLAG_ECHELLE_TEMPS_CONDENSEE
        Num_Echelle_Temps = mcAffichageActif.Enregistrement.NUM_ECHELLE_TEMPS
        ' Overwritten below by Exclusion_Taches_A_Planifier, which is the value that takes effect.
        AffichageExclusionAPlanifier = mcAffichageActif.Enregistrement.FLAG_ACTIVE_EXCLUSION_A_PLANIFIER

        ' Writes into whatever array Echelle_TabTaille last set; an array with fewer than five
        ' elements raises IndexOutOfRangeException.
        m_Zoom(0) = mcAffichageActif.Enregistrement.COEFF_ECHELLE_1
        m_Zoom(1) = mcAffichageActif.Enregistrement.COEFF_ECHELLE_2
        m_Zoom(2) = mcAffichageActif.Enregistrement.COEFF_ECHELLE_3
        m_Zoom(3) = mcAffichageActif.Enregistrement.COEFF_ECHELLE_4
        m_Zoom(4) = mcAffichageActif.Enregistrement.COEFF_ECHELLE_5

        AffichageExclusionAPlanifier = mcAffichageActif.Exclusion_Taches_A_Planifier

        'L'affichage nécessite-t'il d'être rechargé ?
        If mcIdCurrentModeAffichageRessource <> mcAffichageActif.Id_Mode_Affichage Then
            ' Remembers the mode so that reapplying the same display reports no reload. The stored
            ' Id starts at 0, so a first display whose mode Id is 0 also reports none.
            mcIdCurrentModeAffichageRessource = mcAffichageActif.Id_Mode_Affichage
            Return True 'Rechargement requis
        Else
            Return False 'Rechargement non requis
        End If

    End Function

    ''' <summary>
    ''' Vérifie si une donnée de coloriage est existante dans le mode d'affichage courant
    ''' </summary>
    ''' <param name="p_CleDonnee">Clé de la donnée filtre à vérifier</param>
    Public Function Existe_Donnee_Affichage(ByVal p_CleDonnee As String) As Boolean
        ' Returns False when the display has no zones, and stops at the first key that matches.
        Dim p_dicoColonne As Dictionary(Of String, String) = mcAffichageActif.Enregistrement.GetZones()
        Dim exist As Boolean = False
        For Each i As String In p_dicoColonne.Keys

            If claZoneDonnee.CompareZoneAndStrKeys(i, p_CleDonnee) = True Then
                exist = True
                Exit For
            End If

        Next

        Return exist
    End Function

    ''' <summary>
    ''' Indique si la tâche est visible compte tenu du mode en cours
    ''' </summary>
    ''' <param name="p_rowTache">Tâche</param>
    ''' <param name="p_sections">Tableau des sections</param>
    ''' <param name="p_ressources">Tableau des ressources</param>
    Public Function Tache_Est_Visible(ByRef p_rowTache As TACHERow,
                                      Optional ByRef p_sections() As MODE_AFFICHAGE_RESSOURCERow = Nothing,
                                      Optional ByRef p_ressources() As MODE_AFFICHAGE_RESSOURCERow = Nothing) As Boolean

        'Vérifie si la tâche est renseignée
        If p_rowTache Is Nothing Then Tache_Est_Visible = False : Exit Function

        'Vérifie si la tache est dans la période visible
        If p_rowTache.DATE_FIN_TACHE < Me.AffichageActif.DateDebutHorizon Then Tache_Est_Visible = False : Exit Function
        ' With the previous check, a task is kept when it overlaps the horizon, and touching
        ' either bound counts as visible. The transition start, not the task start, is compared
        ' with the horizon end.
        If p_rowTache.DATE_DEBUT_TRANSITION > Me.AffichageActif.DateFinHorizon Then Tache_Est_Visible = False : Exit Function

        'récupérer les sections et ressources visibles
        If p_sections Is Nothing Then p_sections = Me.AffichageActif.GetSectionsVisible()
        ' The arrays are passed ByRef, so lists fetched here are handed back to the caller, who
        ' can pass them on later calls instead of fetching them for every task.
        If p_ressources Is Nothing Then p_ressources = Me.AffichageActif.GetRessourcesVisible()

        'Vérifie si la section de la tâche est visible
        If Me.AffichageActif.Type_Restriction = 1 Then
            ' Type_Restriction 1 filters by section and 2 by resource; any other value applies
            ' neither filter.
            If Me.AffichageActif.EstSectionVisible(p_rowTache.COD_GROUPE_RESSOURCE, p_sections) = False Then Tache_Est_Visible = False : Exit Function
            'Vérifie si la ressources de la tâche est visible
        ElseIf Me.AffichageActif.Type_Restriction = 2 Then
            If Me.AffichageActif.EstRessourceVisible(p_rowTache.COD_RESSOURCE, p_ressources) = False Then Tache_Est_Visible = False : Exit Function
        End If

        'Si l'exclusion des tâches à planifier est activé dans gantt form
        If mcExclusionTacheAPlanifier = True Then
            ' With exclusion on, tasks still to be planned are hidden, and every other task that
            ' passed the checks above is shown.
            Tache_Est_Visible = Not (p_rowTache.FLAG_TACHE_A_PLANIFIER)
            Exit Function
        End If

        Tache_Est_Visible = True

    End Function

    ''' <summary>
    ''' Initialiser les paramètres de filtre
    ''' </summary>
    Private Sub Initialiser_Parametres_DateFiltreAffichage()
        'Déterminer une date par défaut
        If moPlanning.dsTache.TACHE.GetCurrentRowsCount = 0 Then
            'Si aucune tâche : date début <-7 jours/ date fin <-6 mois
            Me.DateDebutPlanning = Today.AddDays(-FILTRE_TEMPOREL_DEFAUT_JOUR_AVANT)
            ' With no task, the window runs from seven days before today to six months after it.
            ' AddMonths moves a 31st onto the last day of a shorter month.
            Me.DateFinPlanning = Today.AddMonths(FILTRE_TEMPOREL_DEFAUT_MOIS_APRES)
            Exit Sub
        End If

        'Si affichage par défaut
        If mcAffichageActif.Enregistrement.FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT = True Then
            ''Afficher la date de début courante
            Me.DateDebutPlanning = Me.AffichageActif.DateDebutHorizon
        Else
            Dim strFiltre As String = "MIN(" & moPlanning.dsTache.TACHE.DATE_DEBUT_TRANSITIONColumn.ColumnName & ")"
            Dim dteDebutMin As Date = CDate(moPlanning.dsTache.TACHE.Compute(strFiltre, ""))
            'Calcule la date par défaut
            If dteDebutMin = DateTime.MinValue Then
                ' A minimum of DateTime.MinValue is taken as no usable start date, so the window
                ' falls back to today minus seven days.
                DateDebutPlanning = Today.AddDays(-FILTRE_TEMPOREL_DEFAUT_JOUR_AVANT)
            Else
                ' .Date drops the time: a first transition at 14:30 gives a start at midnight
                ' seven days earlier.
                DateDebutPlanning = dteDebutMin.AddDays(-FILTRE_TEMPOREL_DEFAUT_JOUR_AVANT).Date
            End If
        End If

        ' With the flag set, the saved horizon end wins over the date computed from the tasks; the
        ' start side follows the same rule.
        If mcAffichageActif.Enregistrement.FLAG_ACTIVE_FILTRE_TEMPOREL_APRES = True Then
            ''Afficher la date de fin courante
            Me.DateFinPlanning = Me.AffichageActif.DateFinHorizon
        Else
            Dim strFiltre As String = "MAX(" & moPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName & ")"
            ' The end is six months after the latest task end, cut to midnight, so a last task
            ' ending at 18:00 gives midnight of that day six months later.
            Dim dteFinMax As Date = CDate(moPlanning.dsTache.TACHE.Compute(strFiltre, ""))
            'Calcule la date par défaut
            DateFinPlanning = dteFinMax.AddMonths(FILTRE_TEMPOREL_DEFAUT_MOIS_APRES).Date
        End If

    End Sub

#End Region
End Class
End Namespace
