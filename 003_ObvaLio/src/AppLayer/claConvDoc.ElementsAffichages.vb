' Reads sections of a sequential text file opened on _FileNumber and turns them into planning
' data: technical elements, the transition mode, links, five task label settings and display
' modes. Every reader pulls fields from the same file position, so the calls must run in the order
' the sections appear in the file. Each section header except the technical-element one is read as
' a whole line, and a wrong header throws claException before any field of that section is read.
' Counts such as _NbElementTech, _NbLink and _NbAffichages set how many records are read. Display
' modes turn stored field numbers into data keys through f_get_CodeDonnee_From_DPLv6 and
' f_get_ZoneDonnee_From_DPLv6.
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer

Partial Public Class claConvDoc
    Inherits claAppRoot

#Region "Lecture du fichier"

    ''' <summary>
    ''' Handles the five technical element levels in turn, 1 to 5. Each call reads its own block
    ''' from the file, so this order must match the order of the blocks in the file.
    ''' </summary>
    Private Sub f_ReadFile_Element_v1()
        Dim k As Short
        For k = 1 To 5
            Call f_ajouterElement(k)
        Next
    End Sub
    ''' <summary>
    ''' Reads one level's block (a header, then one code/label/colour triplet per element) and adds
    ''' each new, uppercased code to the technical element table. Over-long codes and labels are cut
    ''' and logged as warnings. A cut code that collides with an existing one aborts the whole
    ''' conversion, while a plain duplicate is skipped with a warning.
    ''' </summary>
    Private Sub f_ajouterElement(ByVal p_NumElement As Short)

        Dim chainon0 As String = ""
        Dim w_code As String = ""
        Dim w_code0 As String = ""
        Dim w_libellé As String = ""
        Dim w_Couleur As String = ""

        Dim w_msg As String
        Dim w_msg2 As String

        Dim j As Short
        Dim w_ordre As Integer

        Dim row As dsElementTechnique0.ELEMENT_TECHNIQUERow
        Dim rowConfigElementTechnique0 As dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow

        ' If no configuration row exists for this level, nothing is read. The file must then hold
        ' no block for this level, or the next readers would start at the wrong place.
        rowConfigElementTechnique0 = _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUE(p_NumElement)

        If Not rowConfigElementTechnique0 Is Nothing Then

            ' _FileEnreg counts records read and is raised once per record, not once per field.
            _FileEnreg = _FileEnreg + 1
            Input(_FileNumber, chainon0)
            ' File headers are zero-based while levels start at 1, so level 1 expects "[ELEMENT0]"
            ' and level 5 expects "[ELEMENT4]".
            If chainon0 <> "[ELEMENT" & CStr(p_NumElement - 1) & "]" Then
                Throw New claException(_oLocal.GetText(My.Resources.Resources.ID_RES, "_#1100", "Lecture incorrecte des Données issues de %1", New String() {rowConfigElementTechnique0.LABEL_ELEMENT_TECHNIQUE}), "f_ajouterElement")
            End If

            'Parcourir les éléments techniques 
            w_ordre = 1
            ' The number of triplets to read comes from _NbElementTech for this level. A count of
            ' 0 reads the header only.
            For j = 1 To _NbElementTech(p_NumElement)

                _FileEnreg = _FileEnreg + 1
                Input(_FileNumber, w_code)
                Input(_FileNumber, w_libellé)
                Input(_FileNumber, w_Couleur)

                ' w_code keeps the raw value for messages. Only the trimmed copy w_code0 is
                ' checked, cut and stored.
                w_code0 = w_code.TrimEnd
                w_libellé = w_libellé.TrimEnd

                ' A True result means the code went past 50 characters. The
                ' message then quotes the original uncut code.
                If f_couperChaine(w_code0, 50) Then

                    w_msg = _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0507", "Le code '%1' de l'élément technique %2 dépasse la taille limite de %3 caractères.", New String() {w_code, CStr(p_NumElement), CStr(50)})

                    'verifier dans la table des elements techniques s'il existe un code identique 
                    If _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.ExistsCode(p_NumElement, w_code0.ToUpper) Then

                        'Version 5.5.5 : Correction Bug_#227 - Message d'information
                        w_msg2 = String.Concat(_oLocal.GetText(My.Resources.Resources.ID_RES, "_#0494", "Le code ne peut pas être tronqué car il existe déjà dans la base."), Environment.NewLine, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0495", "Veuillez contacter ALDERWICK CONSEIL pour convertir ce fichier."))

                        ' The warning is logged before the throw, so it stays in the log even
                        ' though the exception ends the read.
                        _oLog.AjouterWarning(w_msg & Environment.NewLine & w_msg2)

                        Throw New claException(w_msg & Environment.NewLine & w_msg2, "f_ajouterElement")

                    Else
                        w_msg2 = _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0496", "Le code sera tronqué.")
                        _oLog.AjouterWarning(w_msg & " " & w_msg2)
                    End If 'Exists

                End If

                ' Labels are limited to 200 characters. Unlike codes, a cut label never stops the
                ' conversion: it is logged and kept.
                If f_couperChaine(w_libellé, 200) Then
                    'la libelle de l'element technique sera coupé à la longueur maxi, un doublon sera effectué en cas d'existence d'un libelle identique avec des codes differents

                    w_msg = _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0508", "Le libellé '%1' de l'élément technique %2 dépasse la taille limite de %3 caractères.", New String() {w_code, CStr(p_NumElement), CStr(200)})

                    'verifier si un libelle identique existe
                    w_msg2 = _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                    _oLog.AjouterWarning(w_msg & " " & w_msg2)

                    ' If another element of this level already has the same cut label,
                    ' DuplicateCode is called with this code and label before the row is added.
                    If _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.ExistsLibelle(p_NumElement, w_libellé, "") Then
                        _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.DuplicateCode(p_NumElement, (w_code0), w_libellé)
                    End If

                End If

                ' For a cut code, a collision has already thrown above, so this branch can only be
                ' reached by codes that were not cut. Such duplicates are dropped with a warning,
                ' not added twice.
                If _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.ExistsCode(p_NumElement, w_code0.ToUpper) Then
                    'Version 5.5.32 bug #970 - Anomalie sur code
                    w_msg = _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0509", "Le code '%1' de l'élément technique %2 existe déjà dans la base, le doublon est ignoré.", New String() {w_code, CStr(p_NumElement)})
                    _oLog.AjouterWarning(w_msg)
                Else

                    'ajouter une ligne
                    row = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.InitNewRow(p_NumElement, w_code0.ToUpper)
                    ' w_ordre counts only rows actually added, so order numbers stay gapless. For
                    ' example, with four triplets where the second is a duplicate, the added rows
                    ' get orders 1, 2 and 3.
                    row.ORDRE = w_ordre

                    row.LIB_ELEMENT_TECHNIQUE = w_libellé

                    ' The colour text from the file is turned into the stored colour value by
                    ' f_Convertir_Couleur.
                    row.COULEUR = f_Convertir_Couleur(w_Couleur)

                    ' The row is added to the table only after all of its fields are set.
                    _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Rows.Add(row)

                    w_ordre = w_ordre + 1

                End If ' verificaiton existance 

            Next j

        End If ' existence 

    End Sub

    ''' <summary>
    ''' Checks the "[Config_Transition]" header line and then reads one record whose boolean goes
    ''' into the class field _Mode_Transition.
    ''' </summary>
    Private Sub f_ReadFile_ResElementTechTrans_v6()
        Dim chainon0 As String = ""
        Dim w_Chainon1 As String = ""

        _FileEnreg = _FileEnreg + 1
        chainon0 = LineInput(_FileNumber)
        ' The header must match exactly. Extra spaces or a different case throw, and the message
        ' quotes the line that was read.
        If chainon0 <> "[Config_Transition]" Then
            Throw New claException(_oLocal.GetText(My.Resources.Resources.ID_RES, "_#0510", "Enregistrement incorrect %1", New String() {chainon0}), "f_ReadFile_ResElementTechTrans_v6")
        End If

        'Ajout de la lecture du mode de transition dans DPL pour l'enregistrer dans la config d'import - 06/06/2022
        _FileEnreg = _FileEnreg + 1
        Input(_FileNumber, w_Chainon1)
        ' _Mode_Transition is a class field, so the value read here stays available after this
        ' method returns.
        f_Input_Boolean(_FileNumber, _Mode_Transition)

    End Sub

    ''' <summary>
    ''' For one resource, reads five pairs from the file, each a boolean followed by a text field,
    ''' which moves the file position past them. It returns True in every case.
    ''' </summary>
    Private Function f_ajouterRessourceMatrice(ByRef p_rowRessource As dsRessource0.RESSOURCERow) As Boolean

        Dim w_col_KPI As Integer

        Dim w_KPI_type As Boolean
        Dim w_chainon0 As String = ""
        Dim w_chainon1 As String
        Dim w_chainon2 As String

        Dim i As Integer


        ' Exactly five pairs are read, whatever their content.
        For i = 1 To 5

            w_col_KPI = 0

            f_Input_Boolean(_FileNumber, w_KPI_type)

            If w_KPI_type = True Then

                'CR60054 03/03/2024 
                w_col_KPI = 0
            Else
                w_col_KPI = 1
            End If

            '_CR59855 "Changer l'entreprise pour définir les cumuls dans le tableau de conso
            Input(_FileNumber, w_chainon0)
            ' When the text does not end with "#", it is split at its last "#". For example,
            ' "A#B#C" gives "A#B#" and "C". A text with no "#" gives an empty first part and the
            ' whole text as the second.
            If w_chainon0.EndsWith("#") = False Then
                w_chainon1 = w_chainon0.Substring(0, w_chainon0.LastIndexOf("#") + 1)
                w_chainon2 = w_chainon0.Substring(w_chainon0.LastIndexOf("#") + 1)
            End If


        Next

        Return True

    End Function


    ''' <summary>
    ''' Checks the "[Link]" header and then reads _NbLink lines, each split on ";" and passed to
    ''' f_ajouterLien with the link table. Progress bar 1 is set to 80 and bar 2 advances as the
    ''' lines are read.
    ''' </summary>
    Private Sub f_ReadFile_Link_v1()
        Dim chainon As String
        Dim i As Short, w_PourcentageEnCours As Short, w_pourcentage As Short
        w_PourcentageEnCours = 1
        Dim w_msg As String = _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0488", "Opération effectuée à ")
        Dim chainon0 As String

        ' The main bar is set at a fixed 80 during this step. The second bar is reset to 0 before
        ' the loop.
        _oBag.Progression.ModifierProgression1(80, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0515", "Conversion des liens"))
        _oBag.Progression.ModifierProgression2(0, w_msg)

        'Valider Entette
        _FileEnreg = _FileEnreg + 1
        chainon0 = LineInput(_FileNumber)
        If chainon0 <> "[Link]" Then
            Throw New claException(_oLocal.GetText(My.Resources.Resources.ID_RES, "_#1101", "Type enregistrement '%1' au lieu de '[Link]'", New String() {chainon0}), "f_ReadFile_Link_v1")
        End If

        ''Lire les Liens
        For i = 1 To _NbLink
            ' Integer percentage of links read so far. For example, with 200 links, i = 3 gives 1
            ' and i = 4 gives 2.
            w_pourcentage = Int(i / _NbLink * 100)
            ' The bar is updated only when the percentage passes the stored threshold, and the
            ' threshold is then set one above the shown value. Starting at 1, with 200 links, the
            ' first update shows 2, and the next needs more than 3, so 4 is shown next.
            If w_pourcentage > w_PourcentageEnCours Then
                _oBag.Progression.ModifierProgression2(w_pourcentage, w_msg)
                w_PourcentageEnCours = w_pourcentage + 1
            End If

            _FileEnreg = _FileEnreg + 1
            ' Each link is one whole line, read with LineInput so that any commas stay inside the
            ' line.
            chainon = LineInput(_FileNumber)
            ' Fields are split on ";" with no check on their number. f_ajouterLien receives the
            ' raw field array.
            f_ajouterLien(chainon.Split(";"c), _oPlanning.dsLien)
        Next

    End Sub

    ''' <summary>
    ''' Checks the "[ZonesLibres]" header and reads five flag/text records. For each shown zone j,
    ''' its text becomes the task label setting number j in the registry.
    ''' </summary>
    Private Sub f_ReadFile_ZonesLibres_v1()
        Dim j As Short
        Dim chainon0 As String
        Dim w_Afficher As Boolean = False
        Dim w_texte As String = ""


        _FileEnreg = _FileEnreg + 1
        chainon0 = LineInput(_FileNumber)

        If chainon0 <> "[ZonesLibres]" Then
            Throw New claException(_oLocal.GetText(My.Resources.Resources.ID_RES, "_#1102", "Type enregistrement '%1' au lieu de '[ZonesLibres]'", New String() {chainon0}), "f_ReadFile_ZonesLibres_v1")
        End If

        ' The text is read even when the zone is hidden, which keeps the file position right for
        ' the next record.
        For j = 1 To 5
            _FileEnreg = _FileEnreg + 1
            f_Input_Boolean(_FileNumber, w_Afficher)
            Input(_FileNumber, w_texte)

            ' Hidden zones leave their registry label as it was. Only shown zones overwrite it,
            ' even with an empty text.
            If w_Afficher Then

                ' Zone number j maps to label setting j: zone 1 goes to Label_Parametrable_1, up
                ' to zone 5 and Label_Parametrable_5.
                Select Case j
                    Case 1
                        _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                                   eSousChapitreSysRegistre_General.Taches,
                                                                   eCleSysRegistre_Taches.Label_Parametrable_1,
                                                                   w_texte)

                    Case 2
                        _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                                   eSousChapitreSysRegistre_General.Taches,
                                                                   eCleSysRegistre_Taches.Label_Parametrable_2,
                                                                   w_texte)

                    Case 3
                        _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                                   eSousChapitreSysRegistre_General.Taches,
                                                                   eCleSysRegistre_Taches.Label_Parametrable_3,
                                                                   w_texte)

                    Case 4
                        _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                                   eSousChapitreSysRegistre_General.Taches,
                                                                   eCleSysRegistre_Taches.Label_Parametrable_4,
                                                                   w_texte)

                    Case 5
                        _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                                   eSousChapitreSysRegistre_General.Taches,
                                                                   eCleSysRegistre_Taches.Label_Parametrable_5,
                                                                   w_texte)

                End Select

            End If

        Next


    End Sub

    ''' <summary>
    ''' Checks the "[Affichages]" header and then builds display modes with ids from 2 to
    ''' _NbAffichages.
    ''' </summary>
    Private Sub f_ReadFile_Affichage()
        Dim w_chainon0 As String
        Dim j As Short
        _FileEnreg = _FileEnreg + 1
        w_chainon0 = LineInput(_FileNumber)

        ' A wrong header throws and includes the line that was read.
        If w_chainon0 <> "[Affichages]" Then
            Throw New claException(_oLocal.GetText(My.Resources.Resources.ID_RES, "_#1103", "Type enregistrement '%1' au lieu de '[Affichages]'", New String() {w_chainon0}), "f_ReadFile_Affichage_v6")
        End If

        ' NB_MODE_AFFICHAGE (1 à la création)
        For j = 2 To _NbAffichages
            f_ajouterAffichage(j)
        Next

    End Sub

    'Prise en compte des champs parametrables 
    Private Sub f_ajouterAffichage(ByVal p_id As Integer)
        Dim w_nom_affichage As String = ""
        Dim w_projeterTache As Boolean = False
        Dim w_link As Boolean = False
        Dim w_champ_Code_Img As String = ""
        Dim w_champ_id_img As Short = 0
        Dim s As String = ""
        Dim w_echelle_tps As Short = 0
        Dim w_grouperTache As Boolean = False
        Dim w_Label_LabelLink1 As String = ""
        Dim w_field_idLabelLink1 As Short = 0
        Dim w_Activation_LabelLink1 As Boolean = False
        Dim w_Label_Couleur1 As String = ""
        Dim w_field_idCouleur1 As Short = 0
        Dim w_Activation_Couleur1 As Boolean = False
        Dim w_Label_LabelLink2Bis As String = ""
        Dim w_field_idLabelLink2Bis As Short = 0
        Dim w_Activation_LabelLink2Bis As Boolean = False
        Dim w_Label_Couleur2 As String = ""
        Dim w_field_idCouleur2 As Short = 0
        Dim w_Activation_Couleur2 As Boolean = False
        Dim w_Label_LabelLink2 As String = ""
        Dim w_field_idLabelLink2 As Short = 0
        Dim w_Activation_LabelLink2 As Boolean = False
        Dim w_Label_Couleur3 As String = ""
        Dim w_field_idCouleur3 As Short = 0
        Dim w_Activation_Couleur3 As Boolean = False
        Dim w_Label_LabelLink3 As String = ""
        Dim w_field_idLabelLink3 As Short = 0
        Dim w_Activation_LabelLink3 As Boolean = False
        Dim w_Label_Couleur4 As String = ""
        Dim w_field_idCouleur4 As Short = 0
        Dim w_Activation_Couleur4 As Boolean = False
        Dim w_code_donnee_projetee As String = ""
        Dim w_field_id As Short = 0
        Dim w_champSens_Tri_4 As String = ""
        Dim w_champTri_2 As String = ""
        Dim w_champTri_4 As Short = 0
        Dim w_code_donnee_groupement As String = ""
        Dim w_champField_id As Short = 0
        Dim w_champTri_1 As String = ""
        Dim w_champSens_Tri_3 As String = ""
        Dim w_champTri_3 As Short = 0
        Dim w_affiche_grille As Boolean = False
        Dim w_affiche_verrou As Boolean = False
        Dim w_affiche_jauge As Boolean = False
        Dim w_affiche_alerte As Boolean = False
        Dim w_champ_Affiche_Normal As Boolean = False

        Dim w_Pleine_largeur As Boolean = False

        ' Default kept when the file version is not 6, since only then is this value read.
        Dim w_summaryTaille As String = "265"

        ' The whole display record counts as one record, even though many fields follow.
        _FileEnreg = _FileEnreg + 1
        ' Fields are read in strict file order. Adding, removing or reordering a read shifts every
        ' field after it.
        Input(_FileNumber, w_nom_affichage)
        f_Input_Boolean(_FileNumber, w_projeterTache)
        f_Input_Boolean(_FileNumber, w_link)
        f_Input_Boolean(_FileNumber, w_affiche_grille)
        f_Input_Boolean(_FileNumber, w_affiche_verrou)
        f_Input_Boolean(_FileNumber, w_affiche_jauge)
        f_Input_Boolean(_FileNumber, w_affiche_alerte)
        f_Input_Boolean(_FileNumber, w_champ_Affiche_Normal)

        Input(_FileNumber, w_champ_Code_Img)
        Input(_FileNumber, w_champ_id_img)
        Input(_FileNumber, s)
        Input(_FileNumber, w_echelle_tps)
        f_Input_Boolean(_FileNumber, w_grouperTache)

        Input(_FileNumber, w_Label_LabelLink1)
        Input(_FileNumber, w_field_idLabelLink1)
        f_Input_Boolean(_FileNumber, w_Activation_LabelLink1)

        Input(_FileNumber, w_Label_Couleur1)
        Input(_FileNumber, w_field_idCouleur1)
        f_Input_Boolean(_FileNumber, w_Activation_Couleur1)

        Input(_FileNumber, w_Label_LabelLink2Bis)
        Input(_FileNumber, w_field_idLabelLink2Bis)
        f_Input_Boolean(_FileNumber, w_Activation_LabelLink2Bis)

        Input(_FileNumber, w_Label_Couleur2)
        Input(_FileNumber, w_field_idCouleur2)
        f_Input_Boolean(_FileNumber, w_Activation_Couleur2)

        Input(_FileNumber, w_Label_LabelLink2)
        Input(_FileNumber, w_field_idLabelLink2)
        f_Input_Boolean(_FileNumber, w_Activation_LabelLink2)

        Input(_FileNumber, w_Label_Couleur3)
        Input(_FileNumber, w_field_idCouleur3)
        f_Input_Boolean(_FileNumber, w_Activation_Couleur3)

        Input(_FileNumber, w_Label_LabelLink3)
        Input(_FileNumber, w_field_idLabelLink3)
        f_Input_Boolean(_FileNumber, w_Activation_LabelLink3)

        Input(_FileNumber, w_Label_Couleur4)
        Input(_FileNumber, w_field_idCouleur4)
        f_Input_Boolean(_FileNumber, w_Activation_Couleur4)

        'Projetée
        Input(_FileNumber, w_code_donnee_projetee)
        ' Projection fields: the projected field number, its sort direction, and sort field
        ' numbers.
        Input(_FileNumber, w_field_id)
        Input(_FileNumber, w_champSens_Tri_4)
        Input(_FileNumber, w_champTri_2)
        Input(_FileNumber, w_champTri_4)
        'Regroupement
        Input(_FileNumber, w_code_donnee_groupement)
        ' Grouping fields: the grouped field number, its sort direction, and a sort field number.
        Input(_FileNumber, w_champField_id)
        Input(_FileNumber, w_champTri_1)
        Input(_FileNumber, w_champSens_Tri_3)
        Input(_FileNumber, w_champTri_3)

        ' Version 10.1.7.1 -17/02/2015 - Message d'aid au chargement des anciennes versions 
        If _Version = 6 Then
            'A1 Pleine largeur 
            f_Input_Boolean(_FileNumber, w_Pleine_largeur)
            'A3 Taille resume 
            Input(_FileNumber, w_summaryTaille)

        End If

        Dim row As dsModeAffichage0.MODE_AFFICHAGERow
        row = _oPlanning.dsModeAffichage.MODE_AFFICHAGE.InitNewRow(p_id)
        ' One line per task at minimum, plus one for each of the active label links 2Bis, 2 and 3,
        ' so the value ranges from 1 to 4. For example, 2Bis off with 2 and 3 on gives 3.
        row.NB_LIGNE_PAR_TACHE = 1
        If w_Activation_LabelLink2Bis = True Then
            row.NB_LIGNE_PAR_TACHE += 1
        End If

        If w_Activation_LabelLink2 = True Then
            row.NB_LIGNE_PAR_TACHE += 1
        End If
        If w_Activation_LabelLink3 = True Then
            row.NB_LIGNE_PAR_TACHE += 1
        End If


        'recuperer codie donnee 
        row.ZONE_GROUPEMENT = f_get_CodeDonnee_From_DPLv6(w_champField_id)

        ' 14.0 Enregistrement de l'ID de la zone de groupement
        row.ZONE_GROUPEMENT_AFFICHAGE = f_get_ZoneDonnee_From_DPLv6(w_champField_id)

        ' 14.0 Enregistrement de l'ID de la zone de tri de groupement
        row.ZONE_GROUPEMENT_TRI = f_get_ZoneDonnee_From_DPLv6(w_champTri_3)


        ' An empty direction counts as ascending, so only an explicit other value such as "DESC"
        ' gives a descending sort.
        If w_champSens_Tri_3 = "ASC" OrElse w_champSens_Tri_3 = "" Then 'version 10.1.7.4 16/03/2015 BUG #618
            row.FLAG_TRI_ASC_GROUPEMENT = True
        Else
            row.FLAG_TRI_ASC_GROUPEMENT = False
        End If

        ' The projection field number is mapped the same way as the grouping field number.
        row.ZONE_PROJECTION = f_get_CodeDonnee_From_DPLv6(w_field_id)

        ' 14.0 Enregistrement de l'ID de la zone de projection
        row.ZONE_PROJECTION_AFFICHAGE = f_get_ZoneDonnee_From_DPLv6(w_field_id)

        ' 14.0 Prise en compte du paramétrage de tri DPL 6
        If w_champTri_4 <> w_field_id AndAlso w_champTri_4 <> w_field_id + 1 Then
            row.ZONE_PROJECTION_TRI = f_get_CodeDonnee_From_DPLv6(w_field_id)
        Else
            row.ZONE_PROJECTION_TRI = f_get_ZoneDonnee_From_DPLv6(w_champTri_4)
        End If


        ' Same rule as for grouping: "ASC" or empty means ascending.
        If w_champSens_Tri_4 = "ASC" OrElse w_champSens_Tri_4 = "" Then 'version 10.1.7.4 16/03/2015 BUG #618
            row.FLAG_TRI_ASC_PROJECTION = True
        Else
            row.FLAG_TRI_ASC_PROJECTION = False
        End If
        ' The stored time scale number is shifted up by one, so a stored 0 becomes scale 1.
        row.NUM_ECHELLE_TEMPS = w_echelle_tps + 1

        ' Contrôle de longueur 
        f_couperChaine(w_nom_affichage, 100)

        ' The display name is the one that was cut to 100 characters just
        ' above.
        row.LIB_MODE_AFFICHAGE = w_nom_affichage

        'recuperer codie donnee 
        row.ZONE_COULEUR_TACHE = f_get_CodeDonnee_From_DPLv6(w_champ_id_img)
        'Taille à 300 pour l'import DPL 6 Car stocker dans 365 dans la config DPL 8 - Jira DP 859
        row.TAILLE_TEXTE = 300
        ' The alert, grid, gauge and lock display flags come straight from the file's booleans.
        row.FLAG_AFFICHE_ALERTE = w_affiche_alerte

        row.FLAG_AFFICHE_GRILLE = w_affiche_grille
        row.FLAG_AFFICHE_JAUGE = w_affiche_jauge
        row.FLAG_AFFICHE_VERROU = w_affiche_verrou
        row.FLAG_ACTIVE_COULEUR_DEGRADEE = True

        row.NUM_LIGNE_ALERTE = 1


        ' Only a value of exactly 1 in _EchelleCondensee gives a condensed time scale. Any other
        ' value, including 0, does not.
        row.FLAG_ECHELLE_TEMPS_CONDENSEE = IIf(_EchelleCondensee = 1, True, False)


        ' Marker 1 follows the lock display flag read from the file.
        row.FLAG_AFFICHE_MARQUEUR_1 = w_affiche_verrou

        ' Layer 1's label field is set whatever the LabelLink1 activation flag says. Layer fields
        ' use zone keys, while layer colours below use code keys.
        row.ZONE_LAYER_1_A = f_get_ZoneDonnee_From_DPLv6(w_field_idLabelLink1).TrimEnd


        ' A layer colour is imposed only when its colour flag is set. Otherwise the colour fields
        ' keep the row's initial values.
        If w_Activation_Couleur1 = True Then
            row.FLAG_IMPOSE_COULEUR_LAYER_1 = True
            row.ZONE_COULEUR_LAYER_1 = f_get_CodeDonnee_From_DPLv6(w_field_idCouleur1).TrimEnd
        End If

        ' Layers 2 to 4 are filled from the line count, not from each link's own flag. With a
        ' count of 3, layers 2 and 3 are filled and layer 4 is left as initialised.
        If row.NB_LIGNE_PAR_TACHE >= 2 Then
            row.ZONE_LAYER_2_A = f_get_ZoneDonnee_From_DPLv6(w_field_idLabelLink2Bis).TrimEnd

            If w_Activation_Couleur2 = True Then
                row.FLAG_IMPOSE_COULEUR_LAYER_2 = True
                row.ZONE_COULEUR_LAYER_2 = f_get_CodeDonnee_From_DPLv6(w_field_idCouleur2).TrimEnd
            End If

        End If

        If row.NB_LIGNE_PAR_TACHE >= 3 Then
            row.ZONE_LAYER_3_A = f_get_ZoneDonnee_From_DPLv6(w_field_idLabelLink2).TrimEnd

            If w_Activation_Couleur3 = True Then
                row.FLAG_IMPOSE_COULEUR_LAYER_3 = True
                row.ZONE_COULEUR_LAYER_3 = f_get_CodeDonnee_From_DPLv6(w_field_idCouleur3).TrimEnd
            End If

        End If

        If row.NB_LIGNE_PAR_TACHE >= 4 Then
            row.ZONE_LAYER_4_A = f_get_ZoneDonnee_From_DPLv6(w_field_idLabelLink3).TrimEnd

            If w_Activation_Couleur4 = True Then
                row.FLAG_IMPOSE_COULEUR_LAYER_4 = True
                row.ZONE_COULEUR_LAYER_4 = f_get_CodeDonnee_From_DPLv6(w_field_idCouleur4).TrimEnd
            End If

        End If

        ' Scale coefficients and zoom ratios are fixed values written for every converted display,
        ' not read from the file.
        row.COEFF_ECHELLE_1 = 22
        row.COEFF_ECHELLE_2 = 660
        row.COEFF_ECHELLE_3 = 5280
        row.COEFF_ECHELLE_4 = 2640
        row.COEFF_ECHELLE_5 = 1320

        row.RAPPORT_ZOOM_ECHELLE_2 = 2
        row.RAPPORT_ZOOM_ECHELLE_3 = 3
        row.RAPPORT_ZOOM_ECHELLE_4 = 2
        row.RAPPORT_ZOOM_ECHELLE_5 = 2

        row.FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE = False
        ' Idle zones get one fixed plain colour, RGB (170, 170, 255), stored as an ARGB integer
        ' with gradient turned off.
        row.COULEUR_ZONES_INACTIVITE = System.Drawing.Color.FromArgb(170, 170, 255).ToArgb


        ' The row joins the table only once every field has been set.
        _oPlanning.dsModeAffichage.MODE_AFFICHAGE.Rows.Add(row)

    End Sub

    '14.0 [JIRA N°950 - Version 10.1.7.7] - Ajout de l'étape url afin de pouvoir créer des affichages
    Private Function f_get_CodeDonnee_From_DPLv6(ByVal p_id As Integer) As String
        Dim w_entite As String = ""

        ' Ranges are tested in the order written and the first one that matches wins. Each range
        ' runs from a level's ID node to its last node (free zone or label).
        Select Case p_id
            Case NODE_ENTITE_1_ID To NODE_ENTITE_1_ZONE_LIBRE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 1, 0)
            Case NODE_ENTITE_2_ID To NODE_ENTITE_2_ZONE_LIBRE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 2, 0)
            Case NODE_ENTITE_3_ID To NODE_ENTITE_3_ZONE_LIBRE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 3, 0)
            Case NODE_ENTITE_4_ID To NODE_ENTITE_4_ZONE_LIBRE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 4, 0)
            Case NODE_ENTITE_5_ID To NODE_ENTITE_5_ZONE_LIBRE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 5, 0)

            Case NODE_GRP_RESSOURCE_1_ID To NODE_GRP_RESSOURCE_1_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 1, 0)
            Case NODE_GRP_RESSOURCE_2_ID To NODE_GRP_RESSOURCE_2_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 2, 0)
            Case NODE_GRP_RESSOURCE_3_ID To NODE_GRP_RESSOURCE_3_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 3, 0)
            Case NODE_GRP_RESSOURCE_4_ID To NODE_GRP_RESSOURCE_4_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 4, 0)
            Case NODE_GRP_RESSOURCE_5_ID To NODE_GRP_RESSOURCE_5_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 5, 0)

            Case NODE_RESSOURCE_1_ID To NODE_RESSOURCE_1_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 1, 0)
            Case NODE_RESSOURCE_2_ID To NODE_RESSOURCE_2_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 2, 0)
            Case NODE_RESSOURCE_3_ID To NODE_RESSOURCE_3_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 3, 0)
            Case NODE_RESSOURCE_4_ID To NODE_RESSOURCE_4_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 4, 0)
            Case NODE_RESSOURCE_5_ID To NODE_RESSOURCE_5_LIB
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 5, 0)

            Case NODE_ELEMENT_TECHNIQUE_1_ID To NODE_ELEMENT_TECHNIQUE_1_LIBELLE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 1, 0)
            Case NODE_ELEMENT_TECHNIQUE_2_ID To NODE_ELEMENT_TECHNIQUE_2_LIBELLE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 2, 0)
            Case NODE_ELEMENT_TECHNIQUE_3_ID To NODE_ELEMENT_TECHNIQUE_3_LIBELLE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 3, 0)
            Case NODE_ELEMENT_TECHNIQUE_4_ID To NODE_ELEMENT_TECHNIQUE_4_LIBELLE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 4, 0)
            Case NODE_ELEMENT_TECHNIQUE_5_ID To NODE_ELEMENT_TECHNIQUE_5_LIBELLE
                ' 14.0 Utilisation de qu'une seule fonction de création de code 
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 5, 0)


            ' Any number outside every range, including 0, falls back to the level-1 resource code
            ' key instead of an empty string.
            Case Else
                ' 14.0 Utilisation de qu'une seule fonction de création de code  - Ajout correction JIRA 950
                w_entite = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 1, 0)
        End Select

        Return w_entite
    End Function
#End Region

End Class

End Namespace
