' Reads the general-configuration sections of a line-based input file opened on _FileNumber and
' loads them into _oPlanning: entity and resource labels into CONFIG_ENTITE, markers into
' CONFIG_MARQUEUR, and alert settings, resource-1 labels and element colour flags into
' SysRegistre. Each section reader first reads a bracketed header line with LineInput and throws
' claException if it differs. It then reads fixed-count records field by field with Input, adding
' one to _FileEnreg per record. When a reader sees a set flag, it calls an add routine that reads
' that item's detail records at once, so the records must appear in the file in exactly this
' order. Resources 2 to 5 become CONFIG_ENTITE rows numbered after _NbConfigEntite, and
' MODE_AFFICHAGE zone values that name a resource are rewritten to match where that resource was
' stored.
Imports System.ServiceProcess
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer
Partial Public Class claConvDoc
    Inherits claAppRoot

#Region " CONFIGURATION GENERALE "
    'Nouvelle branche réservée à la saisie des fin de tâches plus tard 
    'que la date/heure système
    ''' <summary>
    ''' Reads two records for one entity, labels then links, and adds the CONFIG_ENTITE row. Empty
    ''' labels get localized defaults carrying the entity number.
    ''' </summary>
    Private Sub f_ajouterConfigEntite(ByVal p_NumEntite As Int16)
        Dim s_Context As String, ValRead As String, s_Cod_Entite As String, s_Lib_Entite As String, s_paramLibre As String
        Dim l_Liaison_Entite1 As Boolean, l_Liaison_Entite2 As Boolean, l_Liaison_Entite3 As Boolean, l_Liaison_Entite4 As Boolean

        s_Context = ""
        ValRead = ""
        s_Cod_Entite = ""
        s_Lib_Entite = ""
        s_paramLibre = ""

        l_Liaison_Entite1 = False
        l_Liaison_Entite2 = False
        l_Liaison_Entite3 = False
        l_Liaison_Entite4 = False

        ' First record: the tag, the entity label, the code label, the short-label label and the
        ' free-zone label, five fields read in file order.
        _FileEnreg += 1
        Input(_FileNumber, s_Context)
        Input(_FileNumber, ValRead)
        Input(_FileNumber, s_Cod_Entite)
        Input(_FileNumber, s_Lib_Entite)
        Input(_FileNumber, s_paramLibre)
        ' The tag is checked only after all five fields have been read. For p_NumEntite = 2 it
        ' must be exactly ENTITE2_LIBELLES, since & turns the Int16 into its decimal text.
        If s_Context <> "ENTITE" & p_NumEntite & "_LIBELLES" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1086", "Lecture incorrecte des libellés utilisateur"), "f_ajouterConfigEntite")
        End If

        ' Len returns 0 for an empty or Nothing string, so each missing label falls back to its
        ' own template with the entity number. The four templates use the separate keys _#1087 to
        ' _#1090.
        If Len(ValRead) <= 0 Then
            ValRead = _oLocal.GetText(My.Resources.ID_RES, "_#1087", "Entité %1", p_NumEntite.ToString())
        End If
        If Len(s_Cod_Entite) <= 0 Then
            s_Cod_Entite = _oLocal.GetText(My.Resources.ID_RES, "_#1088", "Id %1", p_NumEntite.ToString())
        End If
        If Len(s_Lib_Entite) <= 0 Then
            s_Lib_Entite = _oLocal.GetText(My.Resources.ID_RES, "_#1089", "Libellé %1", p_NumEntite.ToString())
        End If
        If Len(s_paramLibre) <= 0 Then
            s_paramLibre = _oLocal.GetText(My.Resources.ID_RES, "_#1090", "Zone libre %1", p_NumEntite.ToString())
        End If

        ' Second record: a tag, then four Boolean link fields read through f_Input_Boolean, in
        ' order 1 to 4.
        _FileEnreg += 1
        Input(_FileNumber, s_Context)
        'Récupération liaison 1
        f_Input_Boolean(_FileNumber, l_Liaison_Entite1)
        'Récupération liaison 2
        f_Input_Boolean(_FileNumber, l_Liaison_Entite2)
        'Récupération liaison 3
        f_Input_Boolean(_FileNumber, l_Liaison_Entite3)
        'Récupération liaison 4
        f_Input_Boolean(_FileNumber, l_Liaison_Entite4)
        ' The expected tag for entity 2 is ENTITE2_LIAISONS. The _#1086 message is the same as for
        ' the first record, so the text alone does not tell which record was rejected.
        If s_Context <> "ENTITE" & p_NumEntite & "_LIAISONS" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1086", "Lecture incorrecte des libellés utilisateur"), "f_ajouterConfigEntite")
        End If

        Dim o_NewRowCofigEnt As dsConfigEntite0.CONFIG_ENTITERow
        ' The row is only initialised here and does not join the table until Rows.Add at the end,
        ' so the duplicate lookup below sees only rows added by earlier calls.
        o_NewRowCofigEnt = _oPlanning.dsConfigEntite.CONFIG_ENTITE.InitNewRow(p_NumEntite)

        ' Si le libellé abrégé d'entité existe déjà 
        ' on concatène avec l'Id de l'entité
        f_couperChaine(s_Lib_Entite, 100)
        ' Worked case: if an earlier entity already stored the short label Poste and this entity's
        ' code label is P2, the label becomes PosteP2, with no separator. The lookup runs once and
        ' compares against LABEL_LIB_ENTITE only.
        If _oPlanning.dsConfigEntite.CONFIG_ENTITE.Select(_oPlanning.dsConfigEntite.CONFIG_ENTITE.LABEL_LIB_ENTITEColumn.ColumnName & " = " & SqlTools.PrepareString(s_Lib_Entite, True)).Length > 0 Then
            s_Lib_Entite = s_Lib_Entite & s_Cod_Entite
        End If

        ' All four labels go through f_couperChaine with 100 before they are stored. The short
        ' label goes through it a second time because the append above may have made it longer.
        f_couperChaine(ValRead, 100)
        f_couperChaine(s_Cod_Entite, 100)
        f_couperChaine(s_Lib_Entite, 100)
        f_couperChaine(s_paramLibre, 100)

        o_NewRowCofigEnt.LABEL_ENTITE = ValRead
        o_NewRowCofigEnt.LABEL_COD_ENTITE = s_Cod_Entite
        o_NewRowCofigEnt.LABEL_LIB_ENTITE = s_Lib_Entite
        o_NewRowCofigEnt.LABEL_PARAM_1 = s_paramLibre
        'Attribution des liaisons
        If l_Liaison_Entite1 Then
            o_NewRowCofigEnt.FLAG_LIAISON_ENTITE_1 = True
        End If
        If l_Liaison_Entite2 Then
            o_NewRowCofigEnt.FLAG_LIAISON_ENTITE_2 = True
        End If
        If l_Liaison_Entite3 Then
            o_NewRowCofigEnt.FLAG_LIAISON_ENTITE_3 = True
        End If
        If l_Liaison_Entite4 Then
            o_NewRowCofigEnt.FLAG_LIAISON_ENTITE_4 = True
        End If

        ' Once added, this row's LABEL_LIB_ENTITE is seen by the duplicate check of the next
        ' entity.
        _oPlanning.dsConfigEntite.CONFIG_ENTITE.Rows.Add(o_NewRowCofigEnt)

    End Sub
    ''' <summary>
    ''' Reads the resource section: the header line, then five flag records for resources 1 to 5. A
    ''' set flag makes f_ajouterConfigRessource read that resource's two detail records straight
    ''' after its flag record, so an unflagged resource has no detail records in the file.
    ''' </summary>
    Private Sub f_ReadFile_ConfigRessource_v1()
        Dim s_Context As String, l_Flag_Ressource As Boolean, p_NumRessource As Short

        _FileEnreg += 1
        s_Context = LineInput(_FileNumber)
        ' The header is compared with the whole line as read, so trailing spaces also make it
        ' fail.
        If s_Context <> "[Config_Ressource]" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1091", "Type enregistrement '%1' au lieu de '[CONFIG_RESSOURCE]'", s_Context), "f_ReadFile_ConfigRessource_v1")
        End If

        For p_NumRessource = 1 To 5
            _FileEnreg += 1
            ' The tag of the flag record is read to move past it but is never checked, unlike the
            ' tags of the detail records.
            Input(_FileNumber, s_Context)
            'Récupération ressource PX flag ressource PX
            f_Input_Boolean(_FileNumber, l_Flag_Ressource)
            If l_Flag_Ressource Then
                f_ajouterConfigRessource(p_NumRessource)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads a resource's label record (tag, label, code label, short label) and its group record
    ''' (tag, free label, group code label, group short label), and fills empty fields with numbered
    ''' defaults. Resource 1 is then stored in SysRegistre, and resources 2 to 5 become extra
    ''' CONFIG_ENTITE rows.
    ''' </summary>
    Private Sub f_ajouterConfigRessource(ByVal p_NumRessource As Int16)
        Dim s_Context As String, ValRead As String, s_Cod_Ressource As String, s_Lib_Ressource As String
        Dim s_paramLibre As String, s_Cod_Groupe_Ressource As String, s_Lib_Groupe_Ressource As String, s_Lib_Groupe As String

        s_Context = ""
        ValRead = ""
        s_Cod_Ressource = ""
        s_Lib_Ressource = ""
        s_paramLibre = ""
        s_Cod_Groupe_Ressource = ""
        s_Lib_Groupe_Ressource = ""
        s_Lib_Groupe = ""

        _FileEnreg += 1
        Input(_FileNumber, s_Context)
        Input(_FileNumber, ValRead)
        Input(_FileNumber, s_Cod_Ressource)
        Input(_FileNumber, s_Lib_Ressource)

        ' The expected tag for resource 3 is RESSOURCE3_LIBELLES. As in the entity reader, the tag
        ' is checked only after the whole record has been read.
        If s_Context <> "RESSOURCE" & p_NumRessource & "_LIBELLES" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1086", "Lecture incorrecte des libellés utilisateur"), "f_ajouterConfigRessource")
        End If

        If Len(ValRead) <= 0 Then
            ValRead = _oLocal.GetText(My.Resources.ID_RES, "_#1092", "Ressource %1", p_NumRessource.ToString())
        End If
        If Len(s_Cod_Ressource) <= 0 Then
            s_Cod_Ressource = _oLocal.GetText(My.Resources.ID_RES, "_#1088", "Id %1", p_NumRessource.ToString())
        End If
        If Len(s_Lib_Ressource) <= 0 Then
            s_Lib_Ressource = _oLocal.GetText(My.Resources.ID_RES, "_#1089", "Libellé %1", p_NumRessource.ToString())
        End If

        ' Group record: its first field is the tag GROUPE<n>_LIBELLES, read into s_Lib_Groupe and
        ' used only for the check below.
        _FileEnreg += 1
        Input(_FileNumber, s_Lib_Groupe)
        Input(_FileNumber, s_paramLibre)
        'Récupération libellé du groupe de la ressource
        Input(_FileNumber, s_Cod_Groupe_Ressource)
        'Récupération Code groupe de ressource
        Input(_FileNumber, s_Lib_Groupe_Ressource)
        'Récupération libellé du groupe de ressource

        'Si le libellé abrégé de groupe existe bien
        'on récupère un context
        If s_Lib_Groupe <> "GROUPE" & p_NumRessource & "_LIBELLES" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1086", "Lecture incorrecte des libellés utilisateur"), "f_ajouterConfigRessource")
        End If

        ' The free label falls back to the same Ressource %1 template (_#1092) as the resource
        ' label.
        If Len(s_paramLibre) <= 0 Then
            s_paramLibre = _oLocal.GetText(My.Resources.ID_RES, "_#1092", "Ressource %1", p_NumRessource.ToString())
        End If
        If Len(s_Cod_Groupe_Ressource) <= 0 Then
            s_Cod_Groupe_Ressource = _oLocal.GetText(My.Resources.ID_RES, "_#1088", "Id %1", p_NumRessource.ToString())
        End If
        If Len(s_Lib_Groupe_Ressource) <= 0 Then
            s_Lib_Groupe_Ressource = _oLocal.GetText(My.Resources.ID_RES, "_#1089", "Libellé %1", p_NumRessource.ToString())
        End If

        ' Resource 1 goes to SysRegistre. A later resource that reaches here becomes an entity row
        ' numbered after _NbConfigEntite: with _NbConfigEntite = 4, resource 3 gets 3 - 1 + 4 = 6.
        If p_NumRessource > 1 Then
            Dim o_NewRowCofigEnt As dsConfigEntite0.CONFIG_ENTITERow
            o_NewRowCofigEnt = _oPlanning.dsConfigEntite.CONFIG_ENTITE.InitNewRow(p_NumRessource - 1 + _NbConfigEntite)
            f_couperChaine(s_Cod_Groupe_Ressource, 100)
            f_couperChaine(s_Cod_Ressource, 100)
            f_couperChaine(s_paramLibre, 100)
            f_couperChaine(s_Lib_Groupe_Ressource, 100)
            f_couperChaine(s_Lib_Ressource, 100)
            f_couperChaine(ValRead, 100)
            ' The row receives the resource's code label, short label and label in the entity
            ' columns; the group values are not put into it.
            o_NewRowCofigEnt.LABEL_COD_ENTITE = s_Cod_Ressource
            o_NewRowCofigEnt.LABEL_LIB_ENTITE = s_Lib_Ressource
            o_NewRowCofigEnt.LABEL_ENTITE = ValRead
            'Modification du mode d'affichage
            f_ModificationModeAffichageRessource(p_NumRessource, o_NewRowCofigEnt.NUM_ENTITE)
            _oPlanning.dsConfigEntite.CONFIG_ENTITE.Rows.Add(o_NewRowCofigEnt)
        Else
            ' The six values of resource 1, group labels included, are written under the Ressource
            ' keys of SysRegistre; the free label goes under Label_Groupe_Ressource.
            _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Groupe_Ressource, s_Cod_Groupe_Ressource)
            _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Ressource, s_Cod_Ressource)
            _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Groupe_Ressource, s_paramLibre)
            _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Groupe_Ressource, s_Lib_Groupe_Ressource)
            _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Ressource, s_Lib_Ressource)
            _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Ressource, ValRead)
            'Modification du mode d'affichage
            f_ModificationModeAffichageRessource(1, 1)
        End If
    End Sub
    'Modification du mode d'affichage
    Private Sub f_ModificationModeAffichageRessource(ByVal p_NumRessource As Integer, ByVal p_NumEntite As Integer)
        Dim s_Champ As String, iCham As Integer
        ' Scans every MODE_AFFICHAGE row and, in the six grouping and projection columns, replaces
        ' any value that starts with a numbered resource field name. The whole value is replaced,
        ' not just the prefix. Resource 1 maps to the unnumbered resource fields.
        If p_NumRessource = 1 Then
            For Each o_Row As dsModeAffichage0.MODE_AFFICHAGERow In _oPlanning.dsModeAffichage.MODE_AFFICHAGE.Rows
                s_Champ = ""
                For iCham = 1 To 6
                    Select Case iCham
                        Case 1
                            s_Champ = "ZONE_GROUPEMENT"
                        Case 2
                            s_Champ = "ZONE_GROUPEMENT_TRI"
                        Case 3
                            s_Champ = "ZONE_GROUPEMENT_AFFICHAGE"
                        Case 4
                            s_Champ = "ZONE_PROJECTION"
                        Case 5
                            s_Champ = "ZONE_PROJECTION_AFFICHAGE"
                        Case 6
                            s_Champ = "ZONE_PROJECTION_TRI"
                    End Select
                    ' Example: for resource 1, ZONE_GROUPEMENT = LIB_GROUPE_RESSOURCE_1 becomes
                    ' LIB_GROUPE_RESSOURCE. The order of the tests does not matter, because none
                    ' of the four prefixes begins another.
                    If o_Row.Item(s_Champ).StartsWith("COD_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "COD_RESSOURCE"
                    ElseIf o_Row.Item(s_Champ).StartsWith("COD_GROUPE_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "COD_GROUPE_RESSOURCE"
                    ElseIf o_Row.Item(s_Champ).StartsWith("LIB_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "LIB_RESSOURCE"
                    ElseIf o_Row.Item(s_Champ).StartsWith("LIB_GROUPE_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "LIB_GROUPE_RESSOURCE"
                    End If
                Next
            Next
        Else
            For Each o_Row As dsModeAffichage0.MODE_AFFICHAGERow In _oPlanning.dsModeAffichage.MODE_AFFICHAGE.Rows
                s_Champ = ""
                For iCham = 1 To 6
                    Select Case iCham
                        Case 1
                            s_Champ = "ZONE_GROUPEMENT"
                        Case 2
                            s_Champ = "ZONE_GROUPEMENT_TRI"
                        Case 3
                            s_Champ = "ZONE_GROUPEMENT_AFFICHAGE"
                        Case 4
                            s_Champ = "ZONE_PROJECTION"
                        Case 5
                            s_Champ = "ZONE_PROJECTION_AFFICHAGE"
                        Case 6
                            s_Champ = "ZONE_PROJECTION_TRI"
                    End Select
                    ' Other resources fold the code and the group code onto COD_ENTITE_m, and the
                    ' label and the group label onto LIB_ENTITE_m. For resource 3 stored as entity
                    ' 6, COD_GROUPE_RESSOURCE_3 becomes COD_ENTITE_6.
                    If o_Row.Item(s_Champ).StartsWith("COD_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "COD_ENTITE_" & p_NumEntite
                    ElseIf o_Row.Item(s_Champ).StartsWith("COD_GROUPE_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "COD_ENTITE_" & p_NumEntite
                    ElseIf o_Row.Item(s_Champ).StartsWith("LIB_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "LIB_ENTITE_" & p_NumEntite
                    ElseIf o_Row.Item(s_Champ).StartsWith("LIB_GROUPE_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "LIB_ENTITE_" & p_NumEntite
                    End If
                Next
                ' Only resources other than 1 also rewrite three layer columns. Each name is built
                ' from the loop counter, giving ZONE_LAYER_1_A, ZONE_LAYER_2_B and ZONE_LAYER_3_C.
                For iCham = 1 To 3
                    Select Case iCham
                        Case 1
                            s_Champ = "ZONE_LAYER_" & iCham & "_A"
                        Case 2
                            s_Champ = "ZONE_LAYER_" & iCham & "_B"
                        Case 3
                            s_Champ = "ZONE_LAYER_" & iCham & "_C"
                    End Select
                    ' The same four mappings as in the zone columns above.
                    If o_Row.Item(s_Champ).StartsWith("COD_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "COD_ENTITE_" & p_NumEntite
                    ElseIf o_Row.Item(s_Champ).StartsWith("COD_GROUPE_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "COD_ENTITE_" & p_NumEntite
                    ElseIf o_Row.Item(s_Champ).StartsWith("LIB_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "LIB_ENTITE_" & p_NumEntite
                    ElseIf o_Row.Item(s_Champ).StartsWith("LIB_GROUPE_RESSOURCE_" & p_NumRessource) Then
                        o_Row.Item(s_Champ) = "LIB_ENTITE_" & p_NumEntite
                    End If
                Next
            Next
        End If
    End Sub


    ''' <summary>
    ''' Reads the marker section: the header line, then exactly five marker records with no flag
    ''' records. Each of the five calls adds a row, active or not, unless it throws.
    ''' </summary>
    Private Sub f_ReadFile_ConfigMarqueur_v1()
        Dim s_Context As String, i As Short

        _FileEnreg += 1
        s_Context = LineInput(_FileNumber)
        If s_Context <> "[Marqueurs]" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1093", "Type enregistrement '%1' au lieu de '[MARQUEURS]'", s_Context), "f_ReadFile_ConfigMarqueur_v1")
        End If

        For i = 0 To 4
            f_ajouterConfigMarqueur(i)
        Next
    End Sub

    ''' <summary>
    ''' Reads one marker record (tag "MARQUEUR" and the index 0 to 4, label, colour, pattern number,
    ''' then the labels of the ten check boxes) and adds the simple marker p_NumMarqueur + 1. Each
    ''' labelled check box becomes the check box zone of the same number; a marker without a
    ''' label is inactive.
    ''' </summary>
    Private Sub f_ajouterConfigMarqueur(ByVal p_NumMarqueur As Short)
        Dim s_Context As String = "", s_Libelle As String = "", s_Couleur As String = "", i_Motif As Integer
        Dim s_Controle As String = ""
        Dim o_NewRow As dsConfigMarqueur0.CONFIG_MARQUEURRow

        _FileEnreg += 1
        Input(_FileNumber, s_Context)
        Input(_FileNumber, s_Libelle)
        Input(_FileNumber, s_Couleur)
        ' i_Motif is read as an Integer field; it is converted to a pattern only after the tag
        ' check.
        Input(_FileNumber, i_Motif)
        o_NewRow = _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.InitNewRow(p_NumMarqueur + 1)
        ' All ten check-box label fields are always read, so the record is consumed in full even
        ' when labels are empty. An empty label leaves that parameter as InitNewRow set it.
        For i As Integer = 1 To 10
            Input(_FileNumber, s_Controle)
            If Len(s_Controle) > 0 Then
                f_couperChaine(s_Controle, 100)
                o_NewRow.set_TYPE_PARAM(i, eNumTypeZone.CheckBox)
                o_NewRow.set_LABEL_PARAM(i, s_Controle)
            End If
        Next
        ' The tag for marker 0 is MARQUEUR0. It is checked only after all fourteen fields have
        ' been read, and on failure the row already built is never added.
        If s_Context <> "MARQUEUR" & p_NumMarqueur Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1086", "Lecture incorrecte des libellés utilisateur"), "f_ajouterConfigMarqueur")
        End If

        f_couperChaine(s_Libelle, 100)
        o_NewRow.LABEL_MARQUEUR = s_Libelle
        ' FLAG_ACTIF is computed after f_couperChaine, from the label as stored.
        o_NewRow.FLAG_ACTIF = Len(s_Libelle) > 0
        o_NewRow.COULEUR_SIMPLE = f_Convertir_Couleur(s_Couleur)
        o_NewRow.MOTIF_SIMPLE = f_Convertir_Motif(i_Motif)

        _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.Rows.Add(o_NewRow)
    End Sub

    ''' <summary>
    ''' Reads the alert section: the header line, then three fixed records, each holding a tag, an
    ''' on/off field, a colour and a delay. The loop values 401 to 403 only choose which alert each
    ''' record sets.
    ''' </summary>
    Private Sub f_ReadFile_ConfigAlerte_v1()
        Dim s_Context As String
        Dim p_i_Jour_Avant_Fin As Short
        Dim s_flag As String = "", BoolRead As Short, ValRead As String = "", p_s_Couleur As String = ""

        _FileEnreg += 1
        s_Context = LineInput(_FileNumber)
        If s_Context <> "[Alertes]" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1097", "Type enregistrement '%1' au lieu de '[Alertes]'", s_Context), "f_ReadFile_ConfigAlerte_v1")
        End If
        'Récupération date de fin plus tard que la date système
        For i As Short = 401 To 403
            _FileEnreg += 1
            ' s_flag is read to move past the tag field and is not checked.
            Input(_FileNumber, s_flag)
            Input(_FileNumber, ValRead)
            Input(_FileNumber, p_s_Couleur)
            Input(_FileNumber, p_i_Jour_Avant_Fin)
            ' Only the first character decides: 1 or 10 turns the alert on, while 0 or true turns
            ' it off. Indexing with (0) needs the field to have at least one character.
            BoolRead = IIf(ValRead(0) = "1", 1, 0)
            Select Case i
                Case 401
                    ' The on/off flag is always written, but the colour and delay are written only
                    ' when the alert is on. A disabled alert therefore leaves the earlier colour
                    ' and delay in SysRegistre.
                    _oPlanning.SysRegistre.Alerte_Trop_Tot = CBool(IIf(BoolRead = 1, True, False))
                    If BoolRead = 1 Then
                        _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tot, f_Convertir_Couleur(p_s_Couleur))
                        ' The delay read from the file is multiplied by 60, so 2 becomes 120.
                        _oPlanning.SysRegistre.Delta_Alerte_Trop_Tot = p_i_Jour_Avant_Fin * 60 ' heures
                    End If
                Case 402
                    _oPlanning.SysRegistre.Alerte_Risque_Trop_Tard = CBool(IIf(BoolRead = 1, True, False))
                    If BoolRead = 1 Then
                        _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Risque_Trop_Tard, f_Convertir_Couleur(p_s_Couleur))
                        ' Short times the Integer literal 60 gives an Integer, so the
                        ' multiplication itself is not limited to the Short range.
                        _oPlanning.SysRegistre.Delta_Alerte_Risque_Trop_Tard = p_i_Jour_Avant_Fin * 60 ' heures
                    End If
                Case 403
                    _oPlanning.SysRegistre.Alerte_Trop_Tard = CBool(IIf(BoolRead = 1, True, False))
                    If BoolRead = 1 Then
                        _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tard, f_Convertir_Couleur(p_s_Couleur))
                        _oPlanning.SysRegistre.Delta_Alerte_Trop_Tard = p_i_Jour_Avant_Fin * 60  ' heures
                    End If
            End Select
        Next i

    End Sub

    ''' <summary>
    ''' Reads the element section: the header line, then five flag records. As in the resource
    ''' reader, a set flag makes f_ajouterConfigElement read that element's details next.
    ''' </summary>
    Private Sub f_ReadFile_ConfigElement_v1()
        Dim s_Context As String, l_Flag_Element As Boolean, p_NumElement As Short
        Dim o_t_CouleurAuto As Boolean()

        _FileEnreg += 1
        s_Context = LineInput(_FileNumber)
        If s_Context <> "[Config_Element]" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1098", "Type enregistrement '%1' au lieu de '[CONFIG_ELEMENT]'", s_Context), "f_ReadFile_ConfigElement_v1")
        End If

        'Correction du bug de couleur différente
        o_t_CouleurAuto = CType(_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Element_Technique), Boolean())
        ' Upper bound 19 gives 20 entries. Existing values are kept,
        ' added entries are False and entries past index 19 are dropped. The array is written back
        ' even when no element is flagged.
        ReDim Preserve o_t_CouleurAuto(19)
        ' The resized array is written back before any f_ajouterConfigElement call runs.
        _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Element_Technique, o_t_CouleurAuto)


        For p_NumElement = 1 To 5
            _FileEnreg += 1
            ' As with resources, the tag of the flag record is read but not checked.
            Input(_FileNumber, s_Context)
            'Récupération ressource PX flag ressource PX
            f_Input_Boolean(_FileNumber, l_Flag_Element)
            If l_Flag_Element Then
                f_ajouterConfigElement(p_NumElement)
            End If
        Next
    End Sub

#End Region
End Class
End Namespace 'DirectPlanning.AppLayer
