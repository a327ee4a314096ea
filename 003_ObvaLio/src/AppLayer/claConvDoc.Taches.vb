' Converts the task section of a PLC file into the planning data sets. f_ReadFile_Node_v1 reads
' the "[Node]" section one line per task, pads and normalizes each semicolon-split record, and
' rejects a repeated task ID. It then calls f_ajouterTache to build the TACHE row and
' f_ajouterTacheMarqueur once per configured marker, in NUM_MARQUEUR order.
' f_ReadFile_ConfigEntite_v1 sets _NbConfigEntite, and f_ajouterTache uses that value to pick the
' entity columns that receive resources 2 to 5. Reading state (_FileNumber, _FileEnreg, _Version,
' _Mode_Transition, _NbNode) is shared through class fields. Progress goes to _oBag.Progression
' and non-fatal problems go to _oLog as warnings.
Imports System.Data.SqlTypes
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer
Partial Public Class claConvDoc
    Inherits claAppRoot

    'Déclaration

#Region "Constantes d'accès aux fichiers PLC"
#Region "Début d'un enregistrement PLC"
#End Region
#Region "Enregistrement CALENDRIER_ECHELLE : nom du calendrier tel qu'il est affiché en mode échelle Temps (à ne pas considérer)"
#End Region
#Region "Enregistrement NODE"
#End Region
#End Region
#Region "ReadFile_Node_v1 : Lecture d'un fichier PLC version 1"
    'But : Lecture du fichier PLC
    'Revu V4.6 16/06/2011
    Private Sub f_ReadFile_Node_v1()
        Dim slChaine As String
        ' Holds the percentage the current one must exceed before the second progress bar is
        ' refreshed; starting at 1 means the first percent never triggers a refresh.
        Dim siProgressBefore As Int16 = 1
        Dim siProgressAfter As Int16
        'compte des données Node et lien
        Dim iNbEnreg As Int16
        Dim iNbEnreg2 As Integer
        Dim strMessage As String
        Dim tabData() As String        '' Correspond à une ligne
        Dim v_Compt As Integer
        'Rajout sur les ids d'erp
        Dim arr_ID As ArrayList
        Dim strDate As String

        ' Collects the ID text of every task read so far in this section, for the duplicate check
        ' below.
        arr_ID = New ArrayList
        strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#0488", "Opération effectuée à ")
        ' The first bar is set to 50 with the task conversion label; the "done at" message is kept
        ' and reused for every refresh of the second bar.
        Call _oBag.Progression.ModifierProgression1(50, _oLocal.GetText(My.Resources.ID_RES, "_#0489", "Conversion des tâches"))
        Call _oBag.Progression.ModifierProgression2(0, strMessage)
        ' _FileEnreg counts lines consumed from the file and is incremented before each read, the
        ' header line included.
        _FileEnreg = _FileEnreg + 1
        slChaine = FileSystem.LineInput(_FileNumber)
        ' The header must match "[Node]" exactly, case included; anything else stops the
        ' conversion before any task is read.
        If slChaine <> "[Node]" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1084", "Type enregistrement '%1' au lieu de '[Node]'", slChaine), "f_ReadFile_Node_v1")
        End If
        _LastTacheID = 0
        For iNbEnreg = 1 To _NbNode
            ' With _NbNode = 200, record 3 gives Int(1.5) = 1, which is not above 1; record 4
            ' gives 2, so the bar moves to 2 and the threshold becomes 3. A refresh therefore
            ' happens at most every other percent.
            siProgressAfter = CType(Int(iNbEnreg / _NbNode * 100), Int16)
            If siProgressAfter > siProgressBefore Then
                Call _oBag.Progression.ModifierProgression2(siProgressAfter, strMessage)
                siProgressBefore = CType(siProgressAfter + 1, Int16)
            End If
            _FileEnreg = _FileEnreg + 1
            ' One record is one line split on ";" with no quoting, so a semicolon inside a value
            ' shifts every later field.
            tabData = FileSystem.LineInput(_FileNumber).Split(";"c)
            v_Compt = tabData.GetUpperBound(0)
            ' Short records are padded: a 3-field line has upper bound 2, so slots 3 to
            ' NB_DATA_NODE become "" and every NODE_* index used later stays in range. Longer
            ' lines are kept whole.
            If v_Compt < NB_DATA_NODE Then
                ReDim Preserve tabData(NB_DATA_NODE)
                For iNbEnreg2 = v_Compt + 1 To NB_DATA_NODE
                    tabData(iNbEnreg2) = ""
                Next
            End If
            'Attention au changement de format de date "local" GMT local
            'si version < 6 : utilisation des dates réelles au lieu des dates à plat 
            If _Version < 6 Then
                ' Before version 6, the node duration and start are copied over the task ones.
                ' From version 6 the task values are copied over the node ones, except in
                ' transition mode, where both pairs stay as read. f_ajouterTache reads both pairs.
                tabData(NODE_DUREE_TACHE) = tabData(NODE_DUREE_NODE)
                tabData(NODE_DEBUT_TACHE) = tabData(NODE_DEBUT_NODE)
            Else
                'Si on est en mode de transition, les champs dates réelles sont déjà en ancien format
                If Not _Mode_Transition Then
                    tabData(NODE_DUREE_NODE) = tabData(NODE_DUREE_TACHE)
                    tabData(NODE_DEBUT_NODE) = tabData(NODE_DEBUT_TACHE)
                End If
            End If
            ' Normalizations are done before the row is built: progress is forced into 0 to 100,
            ' each check list into ten characters, and an empty alert code into "0" so that the
            ' Int16 cast in f_ajouterTache accepts it.
            tabData(NODE_TACHE_DEGRE_AVANCEMENT) = f_Degre_avancement(tabData(NODE_TACHE_DEGRE_AVANCEMENT)).ToString
            tabData(NODE_MARQ_1_LISTE_CTRL) = f_Liste_Controle(tabData(NODE_MARQ_1_LISTE_CTRL))
            tabData(NODE_MARQ_2_LISTE_CTRL) = f_Liste_Controle(tabData(NODE_MARQ_2_LISTE_CTRL))
            tabData(NODE_MARQ_3_LISTE_CTRL) = f_Liste_Controle(tabData(NODE_MARQ_3_LISTE_CTRL))
            tabData(NODE_MARQ_4_LISTE_CTRL) = f_Liste_Controle(tabData(NODE_MARQ_4_LISTE_CTRL))
            tabData(NODE_MARQ_5_LISTE_CTRL) = f_Liste_Controle(tabData(NODE_MARQ_5_LISTE_CTRL))
            If tabData(NODE_TACHE_CODE_ALERTE) = "" Then
                tabData(NODE_TACHE_CODE_ALERTE) = "0"
            End If
            'Rajout sur les ids d'erp
            strDate = tabData(NODE_TACHE_ID)
            ' strDate holds the task ID text, not a date. A repeat of an ID already seen stores
            ' the file position in _FileLoc and aborts the whole read. The comparison is on raw
            ' text, so "7" and "07" are not caught as duplicates.
            If arr_ID.Contains(strDate) Then
                _FileLoc = CType(FileSystem.Loc(_FileNumber), Integer)
                Throw New claException("Fatal error : File corrupted" & Environment.NewLine & "Please contact your hotline", "f_ReadFile_Node_v1")
            Else
                arr_ID.Add(strDate)
            End If
            'Fin Rajout sur les ids d'erp

            If (Integer.Parse(strDate) > _LastTacheID) Then
                ' _LastTacheID ends as the highest task ID of the section; it starts at 0, so
                ' negative IDs never raise it. A non-numeric ID throws from Integer.Parse, which
                ' this method does not catch.
                _LastTacheID = Integer.Parse(strDate)
            End If

            'Passage totaux
            f_ajouterTache(tabData, _oPlanning.dsTache)
            'pour chaque marqueur
            For Each v_rowConfig As dsConfigMarqueur0.CONFIG_MARQUEURRow In _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.Select("", _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.NUM_MARQUEURColumn.ColumnName,
                                                                                                                 DataViewRowState.CurrentRows)
                'passage marqueurs
                f_ajouterTacheMarqueur(tabData, _oPlanning.dsTache, v_rowConfig.NUM_MARQUEUR)
            Next
        Next iNbEnreg
    End Sub
#End Region
#Region "Ajout d"
#Region "Une tâche"
    ''' <summary>
    ''' Builds one TACHE row from a padded, normalized record. Technical element rows may be
    ''' attached along the way, but the task row itself is added to p_ds only after every field is
    ''' set. Any exception is rethrown as claException naming this method.
    ''' </summary>
    Private Sub f_ajouterTache(ByRef p_tabData() As String, ByRef p_ds As dsTache1)
        'variables locales
        Dim liTacheID As Integer
        Dim ligneTache As dsTache1.TACHERow
        Dim vDate As Date
        Dim dtFin As Date
        'Gestion des exceptions
        Dim strMessage As String
        Dim strMessage2 As String
        Dim slElementTechnique As String
        Dim oTetElm As dsTache1.TACHE_ELEMENT_TECHNIQUERow

        Try
            ' A non-numeric ID fails this cast and ends in the Catch below.
            liTacheID = CType(p_tabData(NODE_TACHE_ID), Integer)
            ligneTache = p_ds.TACHE.InitNewRow(liTacheID)
            ligneTache.ID_TACHE = liTacheID
            'Rajout des 5 données techniques
            slElementTechnique = p_tabData(NODE_ELEMENT_TECHNIQUE_1_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            If slElementTechnique.Trim.Length > 0 Then
                oTetElm = ligneTache.TACHE_ELEMENT_TECHNIQUE(1) '1er élément technique
                ' Detached means the row returned for slot 1 is not yet in the table; a row
                ' already attached keeps its current code.
                If oTetElm.RowState = DataRowState.Detached Then
                    'la ligne élément tecniquen'a pas été créé
                    If f_Test_Element_Technique_Existe(1, slElementTechnique.ToUpper) Then
                        _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.AddTACHE_ELEMENT_TECHNIQUERow(oTetElm)
                        oTetElm.COD_ELEMENT_TECHNIQUE = slElementTechnique.ToUpper
                    Else
                        strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#1108", "L'élément technique %1 « %3 » n'existe pas, il ne sera pas lié à la tâche %2.",
                                                                    1, ligneTache.ID_TACHE, slElementTechnique.ToUpper)
                        Call _oLog.AjouterWarning(strMessage)
                    End If
                End If
            End If
            slElementTechnique = p_tabData(NODE_ELEMENT_TECHNIQUE_2_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            If slElementTechnique.Trim.Length > 0 Then
                oTetElm = ligneTache.TACHE_ELEMENT_TECHNIQUE(2)
                If oTetElm.RowState = DataRowState.Detached Then
                    'la ligne élément tecniquen'a pas été créé
                    If f_Test_Element_Technique_Existe(2, slElementTechnique.ToUpper) Then
                        _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.AddTACHE_ELEMENT_TECHNIQUERow(oTetElm)
                        oTetElm.COD_ELEMENT_TECHNIQUE = slElementTechnique.ToUpper
                    Else
                        strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#1108", "L'élément technique %1 « %3 » n'existe pas, il ne sera pas lié à la tâche %2.",
                                                                    2, ligneTache.ID_TACHE, slElementTechnique.ToUpper)
                        Call _oLog.AjouterWarning(strMessage)
                    End If
                End If
            End If
            slElementTechnique = p_tabData(NODE_ELEMENT_TECHNIQUE_3_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            If slElementTechnique.Trim.Length > 0 Then
                oTetElm = ligneTache.TACHE_ELEMENT_TECHNIQUE(3)
                If oTetElm.RowState = DataRowState.Detached Then
                    'la ligne élément tecniquen'a pas été créé
                    If f_Test_Element_Technique_Existe(3, slElementTechnique.ToUpper) Then
                        _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.AddTACHE_ELEMENT_TECHNIQUERow(oTetElm)
                        oTetElm.COD_ELEMENT_TECHNIQUE = slElementTechnique.ToUpper
                    Else
                        strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#1108", "L'élément technique %1 « %3 » n'existe pas, il ne sera pas lié à la tâche %2.",
                                                                    3, ligneTache.ID_TACHE, slElementTechnique.ToUpper)
                        Call _oLog.AjouterWarning(strMessage)
                    End If
                End If
            End If
            slElementTechnique = p_tabData(NODE_ELEMENT_TECHNIQUE_4_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            If slElementTechnique.Trim.Length > 0 Then
                oTetElm = ligneTache.TACHE_ELEMENT_TECHNIQUE(4)
                If oTetElm.RowState = DataRowState.Detached Then
                    'la ligne élément tecniquen'a pas été créé
                    If f_Test_Element_Technique_Existe(4, slElementTechnique.ToUpper) Then
                        _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.AddTACHE_ELEMENT_TECHNIQUERow(oTetElm)
                        oTetElm.COD_ELEMENT_TECHNIQUE = slElementTechnique.ToUpper
                    Else
                        strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#1108", "L'élément technique %1 « %3 » n'existe pas, il ne sera pas lié à la tâche %2.",
                                                                    4, ligneTache.ID_TACHE, slElementTechnique.ToUpper)
                        Call _oLog.AjouterWarning(strMessage)
                    End If
                End If
            End If
            slElementTechnique = p_tabData(NODE_ELEMENT_TECHNIQUE_5_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            If slElementTechnique.Trim.Length > 0 Then
                oTetElm = ligneTache.TACHE_ELEMENT_TECHNIQUE(5)
                If oTetElm.RowState = DataRowState.Detached Then
                    'la ligne élément tecniquen'a pas été créé
                    If f_Test_Element_Technique_Existe(5, slElementTechnique.ToUpper) Then
                        _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.AddTACHE_ELEMENT_TECHNIQUERow(oTetElm)
                        oTetElm.COD_ELEMENT_TECHNIQUE = slElementTechnique.ToUpper
                    Else
                        strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#1108", "L'élément technique %1 « %3 » n'existe pas, il ne sera pas lié à la tâche %2.",
                                                                    5, ligneTache.ID_TACHE, slElementTechnique.ToUpper)
                        Call _oLog.AjouterWarning(strMessage)
                    End If
                End If
            End If
            'FIN Rajout des 5 données techniques
            slElementTechnique = p_tabData(NODE_ENTITE_1_ID).TrimEnd
            ' Entity and resource codes get the same trim, 50-character and uppercase treatment,
            ' but are stored without any existence check; a blank field stores "".
            f_couperChaine(slElementTechnique, 50)
            ligneTache.COD_ENTITE_1 = slElementTechnique.ToUpper
            slElementTechnique = p_tabData(NODE_ENTITE_2_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.COD_ENTITE_2 = slElementTechnique.ToUpper
            slElementTechnique = p_tabData(NODE_ENTITE_3_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.COD_ENTITE_3 = slElementTechnique.ToUpper
            slElementTechnique = p_tabData(NODE_ENTITE_4_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.COD_ENTITE_4 = slElementTechnique.ToUpper
            slElementTechnique = p_tabData(NODE_ENTITE_5_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.COD_ENTITE_5 = slElementTechnique.ToUpper
            ' Only the first group-resource field of the record is read.
            slElementTechnique = p_tabData(NODE_GRP_RESSOURCE_1_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.COD_GROUPE_RESSOURCE = slElementTechnique.ToUpper
            slElementTechnique = p_tabData(NODE_RESSOURCE_1_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.COD_RESSOURCE = slElementTechnique.ToUpper

            ' Resources 2 to 5 go to the entity columns just past the configured ones. With
            ' _NbConfigEntite = 3 they land in COD_ENTITE_4 to COD_ENTITE_7, replacing what the
            ' entity 4 and 5 fields wrote above.
            slElementTechnique = p_tabData(NODE_RESSOURCE_2_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.Item("COD_ENTITE_" & CStr(_NbConfigEntite + 1)) = slElementTechnique.ToUpper
            slElementTechnique = p_tabData(NODE_RESSOURCE_3_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.Item("COD_ENTITE_" & CStr(_NbConfigEntite + 2)) = slElementTechnique.ToUpper
            slElementTechnique = p_tabData(NODE_RESSOURCE_4_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.Item("COD_ENTITE_" & CStr(_NbConfigEntite + 3)) = slElementTechnique.ToUpper
            slElementTechnique = p_tabData(NODE_RESSOURCE_5_ID).TrimEnd
            f_couperChaine(slElementTechnique, 50)
            ligneTache.Item("COD_ENTITE_" & CStr(_NbConfigEntite + 4)) = slElementTechnique.ToUpper
            'date fin au plus tard
            dtFin = DateTime.MinValue
            ' The actual latest finish is the later of the computed and entered dates. A computed
            ' day 10 and an entered day 12 give day 12; if only one parses, that one is used.
            If f_Convertir_Date(p_tabData(NODE_TACHE_FIN_PLUS_TARD_CALCUL), vDate) Then
                ligneTache.DATE_FIN_PLUS_TARD_CALCULEE = vDate
                dtFin = vDate
            End If
            If f_Convertir_Date(p_tabData(NODE_TACHE_FIN_PLUS_TARD_SAISIE), vDate) Then
                ligneTache.DATE_FIN_PLUS_TARD_SAISIE = vDate
                If dtFin < vDate Then
                    dtFin = vDate
                End If
            End If
            ' MinValue left in dtFin means neither date parsed. The actual date is also skipped
            ' when it is not strictly inside the SqlDateTime range.
            If dtFin <> DateTime.MinValue AndAlso dtFin > SqlDateTime.MinValue AndAlso dtFin < SqlDateTime.MaxValue Then
                ligneTache.DATE_FIN_AU_PLUS_TARD_REELLE = dtFin
            End If
            'date début au plus tot
            dtFin = DateTime.MaxValue
            ' The earliest start mirrors the latest finish, with a MaxValue sentinel and the
            ' earlier date kept: a computed day 5 and an entered day 3 give day 3.
            If f_Convertir_Date(p_tabData(NODE_TACHE_DEBUT_PLUS_TOT_CALCUL), vDate) Then
                ligneTache.DATE_DEBUT_PLUS_TOT_CALCULEE = vDate
                dtFin = vDate
            End If
            If f_Convertir_Date(p_tabData(NODE_TACHE_DEBUT_PLUS_TOT_SAISIE), vDate) Then
                ligneTache.DATE_DEBUT_PLUS_TOT_SAISIE = vDate
                If dtFin > vDate Then
                    dtFin = vDate
                End If
            End If
            If dtFin <> DateTime.MaxValue AndAlso dtFin > SqlDateTime.MinValue AndAlso dtFin < SqlDateTime.MaxValue Then
                ligneTache.DATE_DEBUT_PLUS_TOT_REELLE = dtFin
            End If
            'Utilisation des dates système
            If f_Convertir_Date(p_tabData(NODE_DEBUT_TACHE), vDate) Then
                ' When both fields parse, the node start read next overwrites this value. Outside
                ' transition mode, f_ReadFile_Node_v1 has already made the two fields equal.
                ligneTache.DATE_DEBUT_TACHE = vDate
            End If
            If f_Convertir_Date(p_tabData(NODE_DEBUT_NODE), vDate) Then
                ligneTache.DATE_DEBUT_TACHE = vDate
            End If
            If f_Convertir_Date(p_tabData(NODE_FIN_NODE), vDate) Then
                ligneTache.DATE_FIN_TACHE = vDate
            End If
            ' Progress is already in 0 to 100 from f_Degre_avancement. The duration cast throws on
            ' an empty or non-numeric field, which reaches the Catch.
            ligneTache.DEGRE_AVANCEMENT = CType(p_tabData(NODE_TACHE_DEGRE_AVANCEMENT), Int16)
            ligneTache.DUREE_TACHE_PLANIFIEE = CType(p_tabData(NODE_DUREE_TACHE), Integer)
            ligneTache.DUREE_PASSAGE_PLANIFIEE = ligneTache.DUREE_TACHE_PLANIFIEE
            ' Codes 401 to 403 set task alerts 1 to 3, and 801 to 803 cycle alerts 1 to 3. Any
            ' other code leaves both alerts unset, and a code above 32767 overflows Int16.
            Select Case CType(p_tabData(NODE_TACHE_CODE_ALERTE), Int16)
                Case 401 : ligneTache.NUM_ALERTE_TACHE = 1
                Case 402 : ligneTache.NUM_ALERTE_TACHE = 2
                Case 403 : ligneTache.NUM_ALERTE_TACHE = 3
                Case 801 : ligneTache.NUM_ALERTE_CYCLE = 1
                Case 802 : ligneTache.NUM_ALERTE_CYCLE = 2
                Case 803 : ligneTache.NUM_ALERTE_CYCLE = 3
            End Select
            'Rajout pour prise en compte de l'ID ERP
            ligneTache.ID_TACHE_ERP = p_tabData(NODE_TACHE_ID_ERP)
            ' The ERP ID and the task name are stored as read, with no length check.
            ligneTache.LIB_TACHE = p_tabData(NODE_TACHE_NOM)
            ' Each free zone is checked by f_couperChaine against 200. When it returns True, a
            ' warning with the zone number, task ID and limit is logged, and the zone is still
            ' stored below.
            If f_couperChaine(p_tabData(NODE_ZONE_LIBRE_1), 200) Then
                strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#0490",
                                                                    "Le texte de la zone libre %1 de la tâche %2 dépasse la taille limite de %3 caractères.",
                                                                    1, ligneTache.ID_TACHE, CStr(200))
                'Le texte sera tronqué
                strMessage2 = _oLocal.GetText(My.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                Call _oLog.AjouterWarning(strMessage & " " & strMessage2)
            End If
            If f_couperChaine(p_tabData(NODE_ZONE_LIBRE_2), 200) Then
                strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#0490",
                                                                    "Le texte de la zone libre %1 de la tâche %2 dépasse la taille limite de %3 caractères.",
                                                                    2, ligneTache.ID_TACHE, CStr(200))
                'Le texte sera tronqué
                strMessage2 = _oLocal.GetText(My.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                Call _oLog.AjouterWarning(strMessage & " " & strMessage2)
            End If
            If f_couperChaine(p_tabData(NODE_ZONE_LIBRE_3), 200) Then
                strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#0490",
                                                                    "Le texte de la zone libre %1 de la tâche %2 dépasse la taille limite de %3 caractères.",
                                                                    3, ligneTache.ID_TACHE, CStr(200))
                'Le texte sera tronqué
                strMessage2 = _oLocal.GetText(My.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                Call _oLog.AjouterWarning(strMessage & " " & strMessage2)
            End If
            If f_couperChaine(p_tabData(NODE_ZONE_LIBRE_4), 200) Then
                strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#0490",
                                                                   "Le texte de la zone libre %1 de la tâche %2 dépasse la taille limite de %3 caractères.",
                                                                   4, ligneTache.ID_TACHE, CStr(200))
                'Le texte sera tronqué
                strMessage2 = _oLocal.GetText(My.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                Call _oLog.AjouterWarning(strMessage & " " & strMessage2)
            End If
            If f_couperChaine(p_tabData(NODE_ZONE_LIBRE_5), 200) Then
                strMessage = _oLocal.GetText(My.Resources.ID_RES, "_#0490",
                                                                    "Le texte de la zone libre %1 de la tâche %2 dépasse la taille limite de %3 caractères.",
                                                                    5, ligneTache.ID_TACHE, CStr(200))
                'Le texte sera tronqué
                strMessage2 = _oLocal.GetText(My.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                Call _oLog.AjouterWarning(strMessage & " " & strMessage2)
            End If
            ' The free zones are stored only after the length checks above have run on the same
            ' array entries.
            ligneTache.DONNEE_PARAM_1 = p_tabData(NODE_ZONE_LIBRE_1)
            ligneTache.DONNEE_PARAM_2 = p_tabData(NODE_ZONE_LIBRE_2)
            ligneTache.DONNEE_PARAM_3 = p_tabData(NODE_ZONE_LIBRE_3)
            ligneTache.DONNEE_PARAM_4 = p_tabData(NODE_ZONE_LIBRE_4)
            ligneTache.DONNEE_PARAM_5 = p_tabData(NODE_ZONE_LIBRE_5)
            ' A resource code ending with SUFFIXE_APLANIFIER marks the task as to be planned. The
            ' suffix is removed from the stored code; Replace removes every occurrence, not only
            ' the trailing one.
            If ligneTache.COD_RESSOURCE.EndsWith(SUFFIXE_APLANIFIER) Then
                ligneTache.FLAG_TACHE_A_PLANIFIER = True
                ligneTache.COD_RESSOURCE = ligneTache.COD_RESSOURCE.Replace(SUFFIXE_APLANIFIER, "").ToUpper
            Else
                ligneTache.FLAG_TACHE_A_PLANIFIER = False
            End If
            ' Only an exact "O" locks the task; "o", "" or any other value leaves it unlocked.
            If p_tabData(NODE_TACHE_VERROUILLEE) = "O" Then
                ligneTache.FLAG_TACHE_VERROUILLEE = True
            Else
                ligneTache.FLAG_TACHE_VERROUILLEE = False
            End If
            ' A calendar field equal to CALENDRIER_ECHELLE, the time-scale display name, is
            ' replaced by "BaseCalendar".
            If p_tabData(NODE_AFF_CALENDRIER_ID) = CALENDRIER_ECHELLE Then
                ligneTache.SUP_COD_CALENDRIER = "BaseCalendar"
            Else
                ligneTache.SUP_COD_CALENDRIER = p_tabData(NODE_AFF_CALENDRIER_ID)
            End If
            ' Setup time is forced to 0 and imposed, and the pass duration is imposed equal to the
            ' planned duration. The planned duration is recomputed as pass plus setup, so it comes
            ' back unchanged: 480 gives pass 480 and planned 480 + 0 = 480, with 0 realized.
            ligneTache.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = True
            ligneTache.DUREE_REGLAGE_PREVUE = 0
            ligneTache.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE = True
            ligneTache.DUREE_PASSAGE_PREVUE = ligneTache.DUREE_TACHE_PLANIFIEE
            ligneTache.DUREE_PASSAGE_PLANIFIEE = ligneTache.DUREE_TACHE_PLANIFIEE
            ligneTache.DUREE_TACHE_PREVUE = ligneTache.DUREE_PASSAGE_PREVUE + ligneTache.DUREE_REGLAGE_PREVUE
            ligneTache.DUREE_TACHE_REALISEE = 0
            ligneTache.DUREE_TACHE_PLANIFIEE = ligneTache.DUREE_TACHE_PREVUE

            ' configuration des attributs des tâches
            ligneTache.METHODE_CALC_DUREE_RESTANTE = 2

            'ajouter la ligne dans la dataview courante
            p_ds.TACHE.Rows.Add(ligneTache)
        Catch ex As Exception
            ' Callers only ever see claException from this method, whatever failed inside.
            Throw New claException(ex, "f_ajouterTache")
        End Try
    End Sub

    ''' <summary>
    ''' Adds marker p_NumMarqueur (1 to 5) of the task of a padded record: active when its size is
    ''' above 0, its two dates as planned and actual reception dates, its information as memo, and
    ''' each character of its check list ("N": not checked) in the check box zone of that number.
    ''' </summary>
    Private Sub f_ajouterTacheMarqueur(ByRef p_tabData() As String, ByRef p_ds As dsTache1, ByVal p_NumMarqueur As Short)
        ' This finds the first field of marker p_NumMarqueur, with the stride being the gap
        ' between markers 1 and 2. If that gap is 6, marker 3 starts at NODE_MARQ_1_TAILLE + 12.
        Dim iChamp As Integer = NODE_MARQ_1_TAILLE + (p_NumMarqueur - 1) * (NODE_MARQ_2_TAILLE - NODE_MARQ_1_TAILLE)
        ' The caller passes only numbers taken from CONFIG_MARQUEUR, so this lookup finds the row
        ' for them.
        Dim rowConfig As dsConfigMarqueur0.CONFIG_MARQUEURRow = _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.FindByNUM_MARQUEUR(p_NumMarqueur)
        Dim ligneMarqueur As dsTache1.TACHE_MARQUEURRow
        Dim vDate As Date
        Try
            ligneMarqueur = p_ds.TACHE_MARQUEUR.InitNewRow(CType(p_tabData(NODE_TACHE_ID), Integer), p_NumMarqueur)
            ' Val reads a leading number, so "" or "abc" gives 0 and the marker is inactive.
            ligneMarqueur.FLAG_ACTIF = Val(p_tabData(iChamp)) > 0
            ' Field iChamp + 1 of the marker block is not read.
            If f_Convertir_Date(p_tabData(iChamp + 2), vDate) Then ligneMarqueur.DATE_RECEPTION_PREVUE = vDate
            If f_Convertir_Date(p_tabData(iChamp + 3), vDate) Then ligneMarqueur.DATE_RECEPTION_EFFECTIVE = vDate
            ligneMarqueur.MEMO_MARQUEUR = p_tabData(iChamp + 4)
            ' Only zones configured as CheckBox are written. The check list was forced to ten
            ' characters by f_Liste_Controle, so Chars(0) to Chars(9) are in range. The field
            ' index assumes the five check lists are consecutive from NODE_MARQ_1_LISTE_CTRL.
            For i As Integer = 1 To 10
                If rowConfig.get_TYPE_PARAM(i) = eNumTypeZone.CheckBox Then
                    ligneMarqueur.set_DONNEE_PARAM(i, claDataZoneParametrable.SetData(eNumTypeZone.CheckBox, p_tabData(NODE_MARQ_1_LISTE_CTRL + p_NumMarqueur - 1).Chars(i - 1) <> "N"c))
                End If
            Next
            ' The marker row is added only once all its fields and zones are set.
            p_ds.TACHE_MARQUEUR.Rows.Add(ligneMarqueur)
        Catch ex As Exception
            Throw New claException(ex, "f_ajouterTacheMarqueur")
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Fields 0 and 1 are the two task ids. Field 2 is not read. An empty field 3 gives a zero
    ''' delay. The link type is always Direct. The record needs at least four fields, since no
    ''' padding is done here.
    ''' </summary>
    Private Sub f_ajouterLien(ByRef p_tabData() As String, ByRef p_ds As dsLien0)
        'variables locales
        Dim ligneLien As dsLien0.LIENRow

        ' There is no Try here, so a non-numeric ID or delay reaches the caller as the raw
        ' conversion exception rather than a claException.
        ligneLien = p_ds.LIEN.InitNewRow(CType(p_tabData(LINK_PREDECESSOR), Integer),
                                         CType(p_tabData(LINK_SUCCESSOR), Integer),
                                         eTypeLien.Direct)
        ' Only an exactly empty field maps to a zero delay; any other text goes through the
        ' Integer cast.
        If p_tabData(LINK_DUREE) = "" Then
            ligneLien.DUREE_LIEN = 0
        Else
            ligneLien.DUREE_LIEN = CType(p_tabData(LINK_DUREE), Integer)
        End If
        'ajouter la ligne dans la dataview courante
        p_ds.LIEN.Rows.Add(ligneLien)
    End Sub
#End Region
#Region "Dégré d'avancement"
    ''' <summary>
    ''' Returns the progress as an integer from 0 to 100. "75" gives 75, "150" and "-1" give 0, and
    ''' "" or "abc" throw inside the Try and also give 0. Decimal text is rounded by the VB
    ''' conversion.
    ''' </summary>
    Private Function f_Degre_avancement(ByVal p_degre_avancement As String) As Integer
        Dim v_Degre As Integer
        Try
            'L'enum stockant le degré d'avancement à un interval
            'On prend donc le int 32 le plus proche
            'Comme ce sont des entiers naturels ça fonctionne...
            v_Degre = CType(p_degre_avancement, Integer)
        Catch ex As Exception
            Return 0
        End Try
        If v_Degre > 100 OrElse v_Degre < 0 Then
            Return 0
        End If
        Return v_Degre
    End Function
#End Region
#Region "Liste de controle"
    ''' <summary>
    ''' Any length other than ten, such as "" or "ONO", becomes ten "N", meaning every box
    ''' unchecked. f_ajouterTacheMarqueur relies on getting exactly ten characters.
    ''' </summary>
    Private Function f_Liste_Controle(ByVal p_liste_controle As String) As String
        If Not p_liste_controle.Length = 10 Then
            Return "NNNNNNNNNN"
        Else
            Return p_liste_controle
        End If
    End Function
#End Region
#Region "ReadFile_ConfigEntite_v1 : Lecture des configs entité dans un fichier PLC version 1"
    ''' <summary>
    ''' Reads the entity configuration section. f_ajouterTache later uses the _NbConfigEntite this
    ''' sets to place resources 2 to 5.
    ''' </summary>
    Private Sub f_ReadFile_ConfigEntite_v1()
        Dim slChaine As String
        Dim bConfigValid As Boolean
        Dim i As Int16
        ' The line counter is advanced once per entry, even though each entry is read field by
        ' field with Input.
        _FileEnreg = _FileEnreg + 1
        slChaine = FileSystem.LineInput(_FileNumber)
        If slChaine <> "[Config_Entite]" Then
            Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1085", "Type enregistrement '%1' au lieu de '[CONFIG_ENTITE]'", slChaine), "f_ReadFile_ConfigEntite_v1")
        End If
        ' Exactly five entries are read. Input fills slChaine with the first field, which is not
        ' used afterwards. _NbConfigEntite ends as the highest valid index, not a count: valid
        ' entries 1, 2 and 4 give 4. With no valid entry, it keeps its previous value.
        For i = 1 To 5
            _FileEnreg = _FileEnreg + 1
            FileSystem.Input(_FileNumber, slChaine)
            f_Input_Boolean(_FileNumber, bConfigValid)
            If bConfigValid Then
                f_ajouterConfigEntite(i)
                _NbConfigEntite = i
            End If
        Next
    End Sub
#End Region
End Class
End Namespace
