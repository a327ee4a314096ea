' Converts a legacy planning document file into the application's planning by reading a temporary
' copy of it field by field with Visual Basic sequential file input. Load_Part_1 must run first:
' it creates the conversion log, copies the source, opens the copy under a free file number, then
' reads the header and every configuration section in file order. Load_Part_2 continues on the
' same open file number, reads the tasks and links, then closes and deletes the copy. _Version
' decides between the v1 and v6 section readers, and _FileEnreg counts records so that errors can
' report where reading stopped. Both entry points enrich claException errors, log them, clean up
' the temporary copy and rethrow.
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer
    Partial Public Class claConvDoc
        Inherits claAppRoot

#Region " Membres "
        Private _oPlanning As claAppPlanning
        Private _oPalette As claPaletteDP

        ''' <summary>
        ''' Hashtable field created with the instance, so it is never Nothing when the readers run.
        ''' </summary>
        Private _tab_ConvCouleurs As New Collections.Hashtable

        ''' <summary>
        ''' Journal that receives the conversion messages; it stays Nothing until Load_Part_1
        ''' creates it, so Load_Part_2 and the log property rely on Part 1 having run first.
        ''' </summary>
        Private _oLog As claJournal

        '--- Données de configuration ----
        Private _Version As Integer
        Private _NbNode As Short                                                        ' Nombre de noeuds par tâche
        Private _NbLink As Short                                                        ' Nombre de liens entre les tâches
        Private _NbMapEntry As Short                                                    ' Nombre de colonnes
        Private _NbAffichages As Short
        Private _NbListes As Short
        Private _NbJoursType As Short
        Private _NbSemainesType As Short
        Private _NbCalendriers As Short
        ''' <summary>
        ''' Each of these per-kind count arrays has six slots, indices 0 to 5.
        ''' </summary>
        Private _NbEntite() As Short = New Short(5) {}
        Private _NbRessource() As Short = New Short(5) {}
        Private _NbGrRessource() As Short = New Short(5) {}
        Private _NbElementTech() As Short = New Short(5) {}
        Private _NbTransitionRessource() As Short = New Short(5) {}
        Private _NbTransitionMatriceElement() As Short = New Short(5) {}

        Private _Title As String
        Private _DateLigneOrdo As Date
        Private _DateLigneFinOrdo As Date
        Private _EchelleCondensee As Short
        Private _AidePlanification As Short
        Private _CalageAGauche As Short
        Private _LargeurMarqueur As Short
        Private _Language As String

        Private _PasElementaire As Short
        Private _NbJoursMiniEntreDatesLimitesOrdo As Integer

        'ordonnanceur
        Private _OrdoQualite As Integer = 0
        ''' <summary>
        ''' These ordering and coefficient defaults are the same values that the pre-version-6
        ''' branch of f_ReadFile_Part_1 writes back explicitly.
        ''' </summary>
        Private _OrdoOrdreTabou() As Integer = New Integer() {4, 3, 0, 1, 5, 2}
        Private _OrdoOrdreFav() As Integer = New Integer() {4, 3, 0, 1, 5, 2}
        ''' <summary>
        ''' Holds the same values as ORDO_COEFF_CRITERE_0 to ORDO_COEFF_CRITERE_5, in the same
        ''' order.
        ''' </summary>
        Private _OrdoCoeff() As Integer = New Integer() {100, 75, 50, 30, 20, 10}
        Private _OrdoPoids() As Integer = New Integer(5) {}
        Private _OrdoSbp As Boolean = False
        Private _OrdoVersion As Integer = 3
        Private _OrdoExpert As Boolean = False
        Private _OrdoPref() As Integer = New Integer() {10, 10, 10, 10}
        Private _OrdoCheckTS() As Boolean = New Boolean() {True, True, False, False}
        Private _OrdoActiverAG As Boolean = False
        Private _OrdoLimitation As Integer = -1

        Private _LastTacheID As Integer
        Private _Mode_Transition As Boolean = False

        ''' <summary>
        ''' Progress form handed in by the caller; the readers shown here report progress through
        ''' _oBag.Progression.
        ''' </summary>
        Private _frmProgression As frmProgression

        Private _FileName As String
        Private _FilePath As String
        Private _FileTemp As String

        ''' <summary>
        ''' VB file number obtained from FreeFile; every Input call and both FileClose paths use it,
        ''' so it must stay unchanged between Load_Part_1 and Load_Part_2.
        ''' </summary>
        Private _FileNumber As Integer
        ''' <summary>
        ''' Running record counter; f_Erreur_Load adds it to error messages only when it is above
        ''' zero.
        ''' </summary>
        Private _FileEnreg As Integer
        Private _FileLoc As Integer
        Private _FileDescription As String
        Private _NbConfigEntite As Integer

        ''' <summary>
        ''' Eleven marker slots, indices 0 to 10.
        ''' </summary>
        Private _tabMarqueurs() As s_Marqueur = New s_Marqueur(10) {}

#End Region

#Region " Constantes "
        ''' <summary>
        ''' Removed from the source path to build the log file name in Load_Part_1.
        ''' </summary>
        Const EXTENSION_DOC As String = ".dpl"
        Const VERSION_DOC As Short = 6
        Const NBMAXELEMENTSTECH As Integer = 5

        Private Const ERR_TYPE_ENREG As Short = 10002
        Private Const ERR_ID_DUPLIQUE As Short = 11001
        Private Const ERR_TRANSITION_INCONNUE As Short = 11002

        Private Const TITRE_APPLI As String = "Direct Planning"
        Private Const SUFFIXE_APLANIFIER As String = " [*]"
        Private Const CALENDRIER_ECHELLE As String = "WeekCalendar"

        Private Const ORDO_COEFF_CRITERE_0 As Short = 100
        Private Const ORDO_COEFF_CRITERE_1 As Short = 75
        Private Const ORDO_COEFF_CRITERE_2 As Short = 50
        Private Const ORDO_COEFF_CRITERE_3 As Short = 30
        Private Const ORDO_COEFF_CRITERE_4 As Short = 20
        Private Const ORDO_COEFF_CRITERE_5 As Short = 10

        ''' <summary>
        ''' Indices into the per-task data array; they run without gaps from 0 to 102, so
        ''' NB_DATA_NODE (103) is both the array length and one past the last index.
        ''' </summary>
        Private Const NODE_TACHE_ID As Integer = 0
        Private Const NODE_TACHE_NOM As Integer = 1
        Private Const NODE_DEBUT_NODE As Integer = 2
        Private Const NODE_FIN_NODE As Integer = 3
        Private Const NODE_DUREE_NODE As Integer = 4
        Private Const NODE_ENTITE_1_ID As Integer = 5
        Private Const NODE_ENTITE_1_LIB As Integer = 6
        Private Const NODE_ENTITE_1_ZONE_LIBRE As Integer = 7
        Private Const NODE_ENTITE_2_ID As Integer = 8
        Private Const NODE_ENTITE_2_LIB As Integer = 9
        Private Const NODE_ENTITE_2_ZONE_LIBRE As Integer = 10
        Private Const NODE_ENTITE_3_ID As Integer = 11
        Private Const NODE_ENTITE_3_LIB As Integer = 12
        Private Const NODE_ENTITE_3_ZONE_LIBRE As Integer = 13
        Private Const NODE_ENTITE_4_ID As Integer = 14
        Private Const NODE_ENTITE_4_LIB As Integer = 15
        Private Const NODE_ENTITE_4_ZONE_LIBRE As Integer = 16
        Private Const NODE_ENTITE_5_ID As Integer = 17
        Private Const NODE_ENTITE_5_LIB As Integer = 18
        Private Const NODE_ENTITE_5_ZONE_LIBRE As Integer = 19
        Private Const NODE_GRP_RESSOURCE_1_ID As Integer = 20
        Private Const NODE_GRP_RESSOURCE_1_LIB As Integer = 21
        Private Const NODE_RESSOURCE_1_ID As Integer = 22
        Private Const NODE_RESSOURCE_1_LIB As Integer = 23
        Private Const NODE_GRP_RESSOURCE_2_ID As Integer = 24
        Private Const NODE_GRP_RESSOURCE_2_LIB As Integer = 25
        Private Const NODE_RESSOURCE_2_ID As Integer = 26
        Private Const NODE_RESSOURCE_2_LIB As Integer = 27
        Private Const NODE_GRP_RESSOURCE_3_ID As Integer = 28
        Private Const NODE_GRP_RESSOURCE_3_LIB As Integer = 29
        Private Const NODE_RESSOURCE_3_ID As Integer = 30
        Private Const NODE_RESSOURCE_3_LIB As Integer = 31
        Private Const NODE_GRP_RESSOURCE_4_ID As Integer = 32
        Private Const NODE_GRP_RESSOURCE_4_LIB As Integer = 33
        Private Const NODE_RESSOURCE_4_ID As Integer = 34
        Private Const NODE_RESSOURCE_4_LIB As Integer = 35
        Private Const NODE_GRP_RESSOURCE_5_ID As Integer = 36
        Private Const NODE_GRP_RESSOURCE_5_LIB As Integer = 37
        Private Const NODE_RESSOURCE_5_ID As Integer = 38
        Private Const NODE_RESSOURCE_5_LIB As Integer = 39
        Private Const NODE_ZONE_LIBRE_1 As Integer = 40
        Private Const NODE_ZONE_LIBRE_2 As Integer = 41
        Private Const NODE_ZONE_LIBRE_3 As Integer = 42
        Private Const NODE_ZONE_LIBRE_4 As Integer = 43
        Private Const NODE_ZONE_LIBRE_5 As Integer = 44
        Private Const NODE_AFF_CALENDRIER_ID As Integer = 45
        Private Const NODE_TACHE_MAP_LIGNE_1 As Integer = 46
        Private Const NODE_TACHE_MAP_LIGNE_2 As Integer = 47
        Private Const NODE_TACHE_MAP_LIGNE_3 As Integer = 48
        Private Const NODE_TACHE_MAP_LIGNE_4 As Integer = 49
        Private Const NODE_MAP_LIGNE_ALERTE As Integer = 50
        Private Const NODE_TACHE_TEXTE_ALERTE As Integer = 51
        Private Const NODE_TACHE_VERROUILLEE As Integer = 52
        Private Const NODE_TACHE_DEGRE_AVANCEMENT As Integer = 53
        Private Const NODE_DUREE_TACHE As Integer = 54
        Private Const NODE_TACHE_CODE_ALERTE As Integer = 55
        Private Const NODE_DEBUT_TACHE As Integer = 56
        Private Const NODE_TACHE_MAP_MONTAGE As Integer = 57
        Private Const NODE_TACHE_DEBUT_PLUS_TOT_SAISIE As Integer = 58
        Private Const NODE_TACHE_DEBUT_PLUS_TOT_CALCUL As Integer = 59
        Private Const NODE_TACHE_FIN_PLUS_TARD_SAISIE As Integer = 60
        Private Const NODE_TACHE_FIN_PLUS_TARD_CALCUL As Integer = 61
        Private Const NODE_ELEMENT_TECHNIQUE_1_ID As Integer = 62
        Private Const NODE_ELEMENT_TECHNIQUE_1_LIBELLE As Integer = 63
        Private Const NODE_ELEMENT_TECHNIQUE_2_ID As Integer = 64
        Private Const NODE_ELEMENT_TECHNIQUE_2_LIBELLE As Integer = 65
        Private Const NODE_ELEMENT_TECHNIQUE_3_ID As Integer = 66
        Private Const NODE_ELEMENT_TECHNIQUE_3_LIBELLE As Integer = 67
        Private Const NODE_ELEMENT_TECHNIQUE_4_ID As Integer = 68
        Private Const NODE_ELEMENT_TECHNIQUE_4_LIBELLE As Integer = 69
        Private Const NODE_ELEMENT_TECHNIQUE_5_ID As Integer = 70
        Private Const NODE_ELEMENT_TECHNIQUE_5_LIBELLE As Integer = 71
        Private Const NODE_MARQ_1_TAILLE As Integer = 72
        Private Const NODE_MARQ_1_MAP As Integer = 73
        Private Const NODE_MARQ_1_DATE_1 As Integer = 74
        Private Const NODE_MARQ_1_DATE_2 As Integer = 75
        Private Const NODE_MARQ_1_INFO As Integer = 76
        Private Const NODE_MARQ_2_TAILLE As Integer = 77
        Private Const NODE_MARQ_2_MAP As Integer = 78
        Private Const NODE_MARQ_2_DATE_1 As Integer = 79
        Private Const NODE_MARQ_2_DATE_2 As Integer = 80
        Private Const NODE_MARQ_2_INFO As Integer = 81
        Private Const NODE_MARQ_3_TAILLE As Integer = 82
        Private Const NODE_MARQ_3_MAP As Integer = 83
        Private Const NODE_MARQ_3_DATE_1 As Integer = 84
        Private Const NODE_MARQ_3_DATE_2 As Integer = 85
        Private Const NODE_MARQ_3_INFO As Integer = 86
        Private Const NODE_MARQ_4_TAILLE As Integer = 87
        Private Const NODE_MARQ_4_MAP As Integer = 88
        Private Const NODE_MARQ_4_DATE_1 As Integer = 89
        Private Const NODE_MARQ_4_DATE_2 As Integer = 90
        Private Const NODE_MARQ_4_INFO As Integer = 91
        Private Const NODE_MARQ_5_TAILLE As Integer = 92
        Private Const NODE_MARQ_5_MAP As Integer = 93
        Private Const NODE_MARQ_5_DATE_1 As Integer = 94
        Private Const NODE_MARQ_5_DATE_2 As Integer = 95
        Private Const NODE_MARQ_5_INFO As Integer = 96

        ''' <summary>
        ''' The ERP identifier index sits between the marker info fields and the marker control
        ''' lists, so the marker fields for one marker are not contiguous.
        ''' </summary>
        Private Const NODE_TACHE_ID_ERP As Integer = 97

        Private Const NODE_MARQ_1_LISTE_CTRL As Integer = 98
        Private Const NODE_MARQ_2_LISTE_CTRL As Integer = 99
        Private Const NODE_MARQ_3_LISTE_CTRL As Integer = 100
        Private Const NODE_MARQ_4_LISTE_CTRL As Integer = 101
        Private Const NODE_MARQ_5_LISTE_CTRL As Integer = 102

        ''' <summary>
        ''' Must stay equal to the highest NODE_ index plus one when a field is added.
        ''' </summary>
        Public Const NB_DATA_NODE As Integer = 103
        ''' <summary>
        ''' Indices into the per-link data array, 0 to 4, with NB_DATA_LINK giving the length of 5.
        ''' </summary>
        Public Const LINK_PREDECESSOR As Short = 0
        Public Const LINK_SUCCESSOR As Short = 1
        Public Const LINK_TYPE As Short = 2
        Public Const LINK_DUREE As Short = 3
        Public Const LINK_VISIBLE As Short = 4

        Public Const NB_DATA_LINK As Integer = 5

#End Region

#Region " Constructeur / destructeur "
        ''' <summary>
        ''' Passes the bag to the base class and keeps the planning that receives the converted
        ''' data; each instance gets its own palette.
        ''' </summary>
        Public Sub New(ByRef p_oBag As claBag, ByVal p_oAppPlanning As claAppPlanning, ByRef p_frmProgression As frmProgression)
            MyBase.New(p_oBag)

            _oPlanning = p_oAppPlanning
            _oPalette = New claPaletteDP()
            _frmProgression = p_frmProgression
        End Sub
#End Region

#Region " chargement structure "

        ''' <summary>
        ''' Source document path; it must be set before Load_Part_1 because that method builds the
        ''' log name from it, checks that it exists and copies it.
        ''' </summary>
        Public Property FilePath As String
            Get
                Return _FilePath
            End Get
            Set(ByVal value As String)
                _FilePath = value
            End Set
        End Property

        Public Property FileName As String
            Get
                Return _FileName
            End Get
            Set(ByVal value As String)
                _FileName = value
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until Load_Part_1 has created the journal.
        ''' </summary>
        Public ReadOnly Property log As claJournal
            Get
                Return _oLog
            End Get
        End Property

        ''' <summary>
        ''' Opens the conversion and reads the configuration; on True the file stays open at the
        ''' position where tasks begin, ready for Load_Part_2.
        ''' </summary>
        Public Function Load_Part_1() As Boolean
            ' The log sits next to the source: removing ".dpl" and appending the suffix turns
            ' "plan.dpl" into "plan.journal_conversion_v2_<timestamp>.log"; Replace removes every
            ' occurrence of ".dpl", not only the ending.
            Dim nomJournal As String = _FilePath.Replace(EXTENSION_DOC, "") + ".journal_conversion_v2_" + DateTimeTools.NowToFileNameString + ".log"
            Try
                ' Created first so that even the missing-file error below can be logged by the
                ' claException handler.
                _oLog = New claJournal(nomJournal, False)
                _oLog.AjouterInfo("====" + _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0463", "Début de la conversion de %1", _FilePath) + "====")

                ' Dir returns an empty string when no file matches the path, so a missing source
                ' stops the conversion here.
                If Dir(_FilePath) = "" Then
                    Throw New claException(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#0464", "Impossible d'ouvrir le fichier : %1", _FilePath), "Load_Part_1")
                End If

                ' Must run before FileCopy, which writes to _FileTemp; reading a copy leaves the
                ' source file untouched.
                f_New_FileTemp()
                ' Copie du fichier pour lecture depuis le fichier temporaire
                FileCopy(_FilePath, _FileTemp)

                ' Récupération d'un Numéro de fichier
                _FileNumber = FreeFile()

                ' Initialisation Compteur enregistrement
                _FileEnreg = 0

                ' Reset together with the record counter so that a second conversion on the same
                ' instance starts from a clean state.
                _FileLoc = 0

                ' Initialisation des messages d'erreurs
                _FileDescription = ""

                'Ouvrir le fichier pour lecture
                FileOpen(_FileNumber, _FileTemp, OpenMode.Binary)

                ' Part 1 sub-readers share the open file and must be called in the exact order the
                ' sections appear in the file, because Input reads sequentially.
                _oLog.AjouterInfo("----" + _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0465", "Partie 1 - Début de la lecture de la configuration") + "----")

                'découpage de la lecture pour une meilleure lisibilité
                '1 lire le fichier et les éléments de configuration
                f_ReadFile_Part_1()

                ' On a failed check the file is closed and the copy deleted right here, so the
                ' caller must not call Load_Part_2 after a False result.
                If Not f_Controle_Coherence_Fichier() Then
                    FileClose(_FileNumber)
                    Kill(_FileTemp)
                    Return False
                End If
                ' Leaves the file open on purpose; Load_Part_2 closes it.
                Return True
            Catch ex As claException
                ' Cleanup runs first, then the error is enriched with the path and record number,
                ' logged with its stack, and rethrown with Throw so the original stack is kept.
                f_Fermer_FileTemp()
                f_Erreur_Load(ex)
                _oLog.AjouterWarning("*** ERREUR FATALE ***" + Environment.NewLine + ex.Message + Environment.NewLine + "Pile d'appel :" + ex.StackTrace)
                Throw
            Catch ex As Exception
                ' Errors that are not claException only get the temporary copy removed; they are
                ' neither enriched nor logged before being rethrown.
                f_Fermer_FileTemp()
                Throw
            End Try

        End Function
        '[Taches]  -> 1
        '[Liens]   -> 1
        '[MapEntry]-> 1
        Public Function Load_Part_2() As Boolean
            ' Continues reading from the position left by Load_Part_1 on the same file number, so
            ' calling it first or after a False result from Part 1 fails.
            Try

                _oLog.AjouterInfo("----" + _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0466", "Partie 2 - Début de la lecture des tâches et des liens") + "----")

                '2 lire la map contenant les tâches et les liens
                f_ReadFile_Part_2()

                ' The end-of-conversion message is logged before the file is closed, so it appears
                ' even though cleanup follows.
                _oLog.AjouterInfo("====" + _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0467", "Fin de la conversion du fichier") + "====")


                ' Normal end of the two-part read: the copy is closed and deleted here, while the
                ' source is never modified.
                FileClose(_FileNumber)
                Kill(_FileTemp)

                Return True

            Catch ex As claException
                ' Same error path as in Load_Part_1, except that the log entry is marked as
                ' serious rather than fatal.
                f_Fermer_FileTemp()
                f_Erreur_Load(ex)
                _oLog.AjouterWarning("*** ERREUR GRAVE ***" + Environment.NewLine + ex.Message + Environment.NewLine + "Pile d'appel :" + ex.StackTrace)
                Throw
            Catch ex As Exception
                f_Fermer_FileTemp()
                Throw
            End Try

        End Function

        Private Function f_Controle_Coherence_Fichier() As Boolean

            Return True
        End Function

        ''' <summary>
        ''' Shared cleanup for the error paths; the existence check lets it run when the copy was
        ''' never created or was already deleted.
        ''' </summary>
        Private Sub f_Fermer_FileTemp()
            FileClose(_FileNumber)
            If Not String.IsNullOrEmpty(_FileTemp) AndAlso System.IO.File.Exists(_FileTemp) Then
                Kill(_FileTemp)
            End If
        End Sub

        ''' <summary>
        ''' Appends a "cannot read" message with the source path and, once at least one record has
        ''' been counted, the record number where reading stopped.
        ''' </summary>
        Private Sub f_Erreur_Load(ByRef p_ex As claException)
            p_ex.addMessage(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#1071", "Impossible de lire %1", _FilePath))
            If _FileEnreg > 0 Then
                p_ex.addMessage(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#1072", "Enregistrement %1", CStr(_FileEnreg)))
            End If
        End Sub

        ''' <summary>
        ''' Reads every configuration section in file order while driving two progress levels:
        ''' ModifierProgression1 marks the major stage and ModifierProgression2 the step within it,
        ''' each starting again at 0 when a new stage begins.
        ''' </summary>
        Private Sub f_ReadFile_Part_1()

            Dim sEntete As String

            ' Both progress bars are reset to 0 before the header read.
            _oBag.Progression.ModifierProgression1(0, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0470", "Conversion de la configuration du planning"))
            _oBag.Progression.ModifierProgression2(0, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0471", "Conversion de l'entête"))
            ' lecture de l'entête

            f_ReadFile_entete()

            ' lecture partie Doc
            If _Version < 6 Then
                ' Files older than version 6 use the v1 layout for the document section.
                f_ReadFile_Doc_v1()

            Else
                f_ReadFile_Doc_v6()
            End If

            ' lecture partie ordo
            If _Version < 6 Then
                ' Older files store no scheduling section, so the end of the scheduling window is
                ' set to 31 December of the same year as the schedule line date, and both dates
                ' are written straight to the planning registry.
                _DateLigneFinOrdo = New Date(_DateLigneOrdo.Year, 12, 31)
                _oPlanning.SysRegistre.Date_Debut_Ordonnancement = _DateLigneOrdo
                _oPlanning.SysRegistre.Date_Fin_Ordonnancement = _DateLigneFinOrdo

                ' Scheduler quality and the criterion orders and coefficients get fixed values for
                ' old files, overwriting anything left by an earlier conversion on this instance.
                _OrdoQualite = 2

                _OrdoOrdreTabou(0) = 4
                _OrdoOrdreTabou(1) = 3
                _OrdoOrdreTabou(2) = 0
                _OrdoOrdreTabou(3) = 1
                _OrdoOrdreTabou(4) = 5
                _OrdoOrdreTabou(5) = 2

                _OrdoOrdreFav(0) = 4
                _OrdoOrdreFav(1) = 3
                _OrdoOrdreFav(2) = 0
                _OrdoOrdreFav(3) = 1
                _OrdoOrdreFav(4) = 5
                _OrdoOrdreFav(5) = 2

                _OrdoCoeff(0) = 100
                _OrdoCoeff(1) = 75
                _OrdoCoeff(2) = 50
                _OrdoCoeff(3) = 30
                _OrdoCoeff(4) = 20
                _OrdoCoeff(5) = 10

                _OrdoSbp = False
            Else
                ' Version 6 files carry their own scheduling section, read at this point in the
                ' stream.
                f_ReadFile_Ordonnancement_v6()
            End If


            ' lecture partie Map
            f_ReadFile_Map_v1()

            ' From here each section reader is preceded by a progress update whose percentage
            ' marks the step within the current stage.
            _oBag.Progression.ModifierProgression2(10, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0472", "Conversion des modes d'affichage"))
            ' lecture partie affichage
            f_ReadFile_Affichage()

            _oBag.Progression.ModifierProgression2(30, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0473", "Conversion des listes paramétrables"))
            ' lecture partie listes
            If _Version >= 6 Then
                ' Parameterised lists exist only in version 6 files; for older files this section
                ' is absent and nothing is read.
                f_ReadFile_Listes_v6()
            End If


            _oBag.Progression.ModifierProgression2(40, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0474", "Conversion des zones libres"))
            ' lecture partie zones libres
            f_ReadFile_ZonesLibres_v1()


            _oBag.Progression.ModifierProgression2(60, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0475", "Conversion des marqueurs"))
            ' lecture partie config Marqueur
            f_ReadFile_ConfigMarqueur_v1()

            _oBag.Progression.ModifierProgression2(80, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0476", "Conversion des alertes"))
            'Lecture partie config Alerte
            f_ReadFile_ConfigAlerte_v1()

            ' Moves the main bar to the data stage and restarts the sub-step bar at 0.
            _oBag.Progression.ModifierProgression1(20, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0477", "Conversion des données"))

            _oBag.Progression.ModifierProgression2(0, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0478", "Conversion de la configuration des entités"))
            ' lecture partie config Entite
            f_ReadFile_ConfigEntite_v1()

            _oBag.Progression.ModifierProgression2(10, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0479", "Conversion des entités"))
            ' lecture partie données entites
            f_ReadFile_Entite_v1()

            _oBag.Progression.ModifierProgression2(30, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0480", "Conversion de la configuration des ressources"))
            ' lecture partie config Ressource
            f_ReadFile_ConfigRessource_v1()

            _oBag.Progression.ModifierProgression2(40, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0481", "Conversion des ressources"))
            ' lecture partie données Ressource
            f_ReadFile_Ressource_v1()

            _oBag.Progression.ModifierProgression2(60, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0482", "Conversion de la configuration des éléments techniques"))
            'lecture partie config  elements techniques
            f_ReadFile_ConfigElement_v1()

            _oBag.Progression.ModifierProgression2(70, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0483", "Conversion des éléments techniques"))
            ' lecture partie données éléments techniques
            f_ReadFile_Element_v1()

            _oBag.Progression.ModifierProgression2(90, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0484", "Conversion des données de transition"))
            ' lecture partie données de transition
            Select Case _Version
                ' Old files have no transition data, so transition mode is switched off; a version
                ' above 6 matches no case, reads nothing and leaves _Mode_Transition unchanged.
                Case Is < 6
                    _Mode_Transition = False
                Case 6
                    f_ReadFile_ResElementTechTrans_v6()
            End Select

            ' Calendar stage: day types, then week types, then calendars, matching the order they
            ' are stored in.
            _oBag.Progression.ModifierProgression1(40, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0485", "Conversion des calendriers"))
            ' lecture des jours types
            _oBag.Progression.ModifierProgression2(0, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0486", "Conversion des jours types"))
            Dim Entete As String = "[JoursType]"
            ' Reads the day-type block, which must start with the "[JoursType]" marker; category 1
            ' selects the branch that checks the header.
            f_lectureJoursTypes(_NbJoursType, Entete, 1)
            'lecture des semaines types
            _oBag.Progression.ModifierProgression2(30, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0487", "Conversion des semaines types"))
            Entete = "[SemainesType]"
            f_lectureSemainesTypes(_NbSemainesType, Entete)
            _oBag.Progression.ModifierProgression2(60, _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0485", "Conversion des calendriers"))

            ' lecture des calendriers
            f_lectureCalendrier()

        End Sub

        ''' <summary>
        ''' Reads p_NbElements day-type records; with a header it checks the marker and uses
        ''' category 1, without one the category picks the record shape used inside week types.
        ''' </summary>
        Private Sub f_lectureJoursTypes(ByVal p_NbElements As Short, Optional ByRef p_Entete As String = "", Optional ByVal p_categorie As Integer = 1, Optional ByVal p_prefixe As String = "", Optional ByVal p_dateDebutSemaine As Date = Nothing)
            Dim Ident As String = ""

            Dim i As Integer
            ' A non-empty header means a top-level section: one record is counted and read, and it
            ' must equal the expected marker.
            If (p_Entete.Length > 0) Then
                _FileEnreg += 1
                Input(_FileNumber, Ident)
                ' A mismatched marker means the stream is not where this section should begin, so
                ' reading stops with an error rather than misreading the following fields.
                If Ident <> p_Entete Then
                    Throw New claException(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#1073", "Lecture incorrecte des données Jours Types"), "f_lectureJoursTypes")
                End If

                ' For loops from 1, so a count of 0 reads no record after the marker.
                For i = 1 To p_NbElements
                    ' lecture d'un enreg jours types
                    f_ajouterUnJourType(1)
                Next i
            Else
                ' Semaines types
                Select Case p_categorie
                    ' Category 2 reads records under the given prefix followed by a dash, for
                    ' example prefix "S1" becomes "S1-".
                    Case 2
                        For i = 1 To p_NbElements
                            ' lecture d'un enreg semaines types
                            f_ajouterUnJourType(CShort(p_categorie), p_prefixe + "-")
                        Next i

                    ' Category 3 passes the prefix without a dash plus the week start date; any
                    ' category other than 2 or 3 reads nothing.
                    Case 3
                        For i = 1 To p_NbElements
                            ' lecture d'un enreg semaines types
                            f_ajouterUnJourType(CShort(p_categorie), p_prefixe, p_dateDebutSemaine)
                        Next i
                End Select


            End If

        End Sub

#End Region

    End Class

End Namespace
