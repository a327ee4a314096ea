Option Strict Off
Option Explicit On

Imports ObvaLio.AppLayer.claAppPlanning.eMsg_Retour
Imports ObvaLio.AppLayer.claAppPlanning.eVal_Retour
Imports ObvaLio.AppLayer.claAppPlanning.ePlanif_ActivationManuelle
Imports ObvaLio.AppLayer.claAppPlanning.ePlanif_MajAlertes
Imports ObvaLio.DataLayer.claBDD.enumTypeOrigineDonnees
Imports ObvaLio.AppLayer.claAppPlanning.ePlanif_VerifVerrouillees
Imports ObvaLio.AppLayer.claAppPlanning.ePlanif_Historisation
Imports ObvaLio.DataLayer
Imports CalreVo.Controls
Imports System.Threading
Imports System.Windows.Forms


Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot

#Region "DECLARATION"

#End Region

#Region "DECLARATION DES TYPES"

    ' Type contenant toutes les données liées à une ressource au cours de la planification
    Private Structure TYPE_SURRESSOURCE
        Dim Key As String         ' Clé de la tache

        ' Caracteristiques de la tache de base du produit
        Dim NbTaches As Integer   ' Nombre de tâches sur la ressource

        Dim strCode As String
        Dim strLibelle As String
        Dim m_DateDispo As Date  ' Date de début de mise à disposition pour la tache
        ''' <summary>
        ''' The structure is a value type, so setting DateDispo on a copy, such as a For Each
        ''' variable, leaves the stored element unchanged.
        ''' </summary>
        Public Property DateDispo() As Date
            Get
                Return m_DateDispo
            End Get
            Set(ByVal Value As DATE)
                m_DateDispo = Value
            End Set
        End Property
        Dim DateFin As Date       'Date de fin 
        ''' <summary>
        ''' Arrays and row references in this structure are reference types. Copying a
        ''' TYPE_SURRESSOURCE value shares Ordo, DeadLine, Started, Ended, ElementTech and TacheRef
        ''' with the copy, while the scalar fields are copied separately.
        ''' </summary>
        Dim Ordo() As Integer     ' Ordonnancement des tâches sur la ressource
        Dim NbDeadLines As Integer      ' nombre de deadlines pour la file
        Dim DeadLine() As Integer      ' Deadline
        Dim NumDeadLine As Integer      ' numero de la deadline "active"
        Dim NextDeadLine As Integer     ' Indice de la deadline suivante, -1 si toutes les deadline sont traitées
        Dim Calendar As String          ' nom du calendrier
        Dim TacheRef As dsTache1.TACHERow
        Dim DateRef As Date
        Dim ElementTechInit() As String
        Dim ElementTech() As String
        Dim TransActif As Boolean       'Présence de lien de transition actif ou non


        Dim Started() As Integer     'Commencées
        Dim NbStarted As Integer
        Dim NumStarted As Integer    'DateFin Exclue
        Dim NextStarted As Integer   'Date de fin exclue suivante
        Dim Ended() As Integer
        Dim NbEnded As Integer
        Dim NumEnded As Integer
        Dim NextEnded As Integer

        Dim dteFinTerminee As Date      'Date de fin des travaux terminés
        Dim dteFinCommencee As Date     'Date de fin des travaux commencés
        Dim dteFinVerrouillee As Date   'Date de fin des travaux verrouillées

    End Structure

    ' Type contenant les données nécessaires pour planifier une tâche
    Private Structure TYPE_SURTACHE
        Dim IdXgantt As Integer                'Id pour retrouver le numéro de tache dans xgantt
        Dim RowTache As dsTache1.TACHERow      ' Reference a la tache
        Dim Ressource As Integer               ' Indice de la ressource associée a cette tache
        Dim Calendar As String                 ' nom du calendrier
        Dim ReleaseTime As Date                ' Date de mise à dispo
        Dim ReleaseTimeAtraiter As Date        ' Date pour determiner les taches à traiter lors du calage à droite (borne inf)
        Dim ReleaseTim2 As Date                ' Date de mise à dispo compte tenu des prédécesseurs et du travail de machine
        Dim ReleaseTime_Limite As Date         'Date de mise à dispo maxi calculée
        Dim DueDate_Limite As Date             ' Date de fin max
        Dim ReleaseTim2Init As Date            ' Date de mise à dispo compte tenu des prédécesseurs et du travail de montage si vérrouillée
        Dim DateDebutInit As Date              ' Date/Heure de debut initiale
        Dim DateDebutTacheInit As Date
        Dim DateFinInit As Date                ' Date de fin de production initiale
        Dim DureeInit As Integer               ' Durée initiale
        Dim DureePassage As Integer            ' Durée de passage
        Dim DureeReglage As Integer            ' Durée de reglage
        Dim DureeReglageInit As Integer            ' Durée de reglage

        Dim DateDebut As Date
        Dim DateDebutTache As Date
        Dim DateFin As Date
        Dim Duree As Integer
        Dim DureeMontage As Integer
        Dim DureeMontageInit As Integer
        Dim Verrouillee As Boolean
        Dim TestDeadLine As Boolean            ' Vrai si en test de la deadline
        Dim DeadLine As Date
        Dim VerrouDeadline As Integer
        Dim ElementTech() As String
        Dim NumPred As Integer                 ' Numero d'ordre de la tache parmi les predecesseurs
        Dim NumSucc As Integer                 ' Numero d'ordre de la tache parmi les successeur
        Dim NbPredecesseurs As Integer
        ''' <summary>
        ''' As in the resource structure, copying a TYPE_SURTACHE shares these arrays and RowTache
        ''' with the copy. Element writes through either copy are seen by both, but a ReDim on one
        ''' copy gives only that copy a new array.
        ''' </summary>
        Dim Predecesseur() As Integer
        Dim DureeLienP() As Integer
        Dim NbPred As Integer                  ' Nombre de predecesseurs traité par la tache
        Dim NbSuccesseurs As Integer
        Dim Successeur() As Integer
        Dim DureeLienS() As Integer
        Dim NbSucc As Integer                  ' Nombre de successeur traité par la tache
        Dim DispoMachine As Boolean            ' Si cycle traité on le repasse à false
        Dim Position As Integer                ' Position dans le cycle
        Dim CouleurMontage As Integer          ' Couleur du montage
        Dim CouleurMontageInitiale As Integer
        Dim Cycle As Boolean                   ' Dans un cycle
        Dim DueDate As Date
        Dim TestDueDate As Boolean             'Deadline testée
        Dim dateDebutPlusTard As Date          'Date de début plus tard déterminée à partir du chemin critique
        Dim dateFinPlusTard As Date            'Date de fin plus tard déterminée à partir du chemin critique
        Dim Commencer As Boolean                  'Tache Commencée
        Dim Terminer As Boolean                 'Tache Terminée
        Dim blnAlerte As Boolean                 'présence d'une alerte sur la tache
        Dim blnDeverrouiller As Boolean         'Volonté de déverrouillée la tache
        Dim TacheSuivante As Integer         'tache suivante réalisée
        Dim idMethodeReglage As Integer         ' Méthode de calcul concernée
        Dim blnAjouterFileTache As Boolean      'tache à réintégrer dans la file
        Dim blChangementVerrou As Boolean    'Changement de l'état de verrouillage de la tache
        Dim blnDeplanifier As Boolean        'tache à déplanifier
    End Structure

#End Region


#Region "PLANIFICATION"

    Private Structure ChaineTache
        Dim Entrant As Integer
        Dim Chainon As Integer
        Dim Sortant As Integer
    End Structure

    ' Type de retour de la planification
    Private Enum ePlanif_Retour
        ''' <summary>
        ''' Zero means success and every failure value is negative, so callers can test the sign.
        ''' The value interne sits well apart from the specific failure codes.
        ''' </summary>
        succes = 0    ' OK
        cycle = -1    ' Presence de cycle
        lock = -2     ' Au moins une tache verrouillée
        interne = -100 ' Erreur interne
    End Enum

    ''' <summary>
    ''' Sans is 0 and Avec is 1, so a field of this type left unset reads as Sans. All four option
    ''' enums use the member names Sans and Avec and are all imported at file level, so a bare Sans
    ''' or Avec is ambiguous and must be qualified with its enum name.
    ''' </summary>
    Public Enum ePlanif_VerifVerrouillees
        Sans
        Avec
    End Enum

    Public Enum ePlanif_ActivationManuelle
        Sans
        Avec
    End Enum

    Public Enum ePlanif_Historisation
        Sans
        Avec
    End Enum

    ''' <summary>
    ''' Le parametre MAJ_ALERTE autorise ou pas la mise à jour des alertes chez
    ''' le client principal 
    ''' </summary>
    Public Enum ePlanif_MajAlertes
        Sans
        Avec
    End Enum

#End Region

#Region "EVENEMENT"

    ''' <summary>
    ''' This delegate takes no arguments, while End_Process_Export_AutomatiqueEventHandler passes
    ''' the sender.
    ''' </summary>
    Public Delegate Sub Delegate_End_Process_Export_Automatique()
''' <summary>
''' Most of these signatures pass sender and e ByRef, so a handler can replace the object held by
''' the raising code, not only change its members.
''' </summary>
Public Delegate Sub ChargementSemaineEventHandler(ByRef sender As Object, ByRef e As EventCalendrier)
Public Delegate Sub Debut_AidePlanificationEventHandler(ByRef sender As Object, ByRef e As EventArgs)
Public Delegate Sub End_Process_Export_AutomatiqueEventHandler(ByVal sender As Object)
Public Delegate Sub Evt_Afficher_Selection_ModeAffichageEventHandler(ByRef sender As Object, ByRef e As EventModeAffichage)
Public Delegate Sub Evt_Fermer_PlanningEventHandler()
Public Delegate Sub Evt_Afficher_Fenetre_AproposEventHandler(ByRef sender As Object, ByRef e As EventArgs)
Public Delegate Sub Export_Liste_ParametrableEventHandler(ByVal p_strnom As String)
Public Delegate Sub Fin_AidePlanificationEventHandler(ByRef sender As Object, ByRef e As EventArgs)
Public Delegate Sub Fin_Chargement_DataSetEventHandler(ByRef sender As Object, ByRef e As EventArgs)
Public Delegate Sub Fin_Creation_DataSetEventHandler(ByRef sender As Object, ByRef e As EventArgs)
Public Delegate Sub GetCompilateurEventHandler(ByRef sender As claAppPlanning, ByRef e As EventArgs)
Public Delegate Sub Import_DataSetSuivantEventHandler(ByVal e As DataScriptEventArg)
Public Delegate Sub Import_Max_DatasetsEventHandler(ByVal e As DataScriptEventArg)
Public Delegate Sub Import_RAZEventHandler(ByVal e As DataScriptEventArg)
Public Delegate Sub MessageEventHandler(ByRef sender As Object, ByRef e As EventMessage)
''' <summary>
''' Here only e is ByRef and sender is passed by value, unlike most of the handlers above.
''' </summary>
Public Delegate Sub Process_Export_AutomatiqueEventHandler(ByVal sender As Object, ByRef e As CalreVo.Controls.VSProcessingStepEventArgs)
#End Region

End Class
End Namespace
