Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports ClosedXML.Excel
Imports CalreVo.Kernel


Namespace ObvaLio.AppLayer

    Partial Public Class claConvDoc
        Inherits claAppRoot

#Region "Variables privées"

        ''' <summary>
        ''' Reads consecutive sections of a sequential text file, opened as _FileNumber and parsed
        ''' field by field with Input, and loads them into the _oPlanning datasets: technical
        ''' element labels, the five entity sections, the five resource sections and their group
        ''' sections. Each reader checks a bracketed header or tag, then reads exactly as many
        ''' records as the matching _NbEntite, _NbRessource or _NbGrRessource entry says, so the
        ''' calls must follow the file's section order. _FileEnreg is bumped once per record read.
        ''' Values are trimmed and cut with f_couperChaine, and a cut that returns True is logged,
        ''' or aborts the run when the shortened code would collide. Rows whose code already exists
        ''' are logged and skipped. f_ReadFile_Ressource_v1 reads each [RESSOURCEn] section and the
        ''' [GROUPEn] that follows it, then removes resources whose group was never loaded.
        ''' </summary>
        Private Sub f_ajouterConfigElement(ByVal p_NumElement As Short)

            Dim vCOD_ELEMENT_TECHNIQUE = ""
            Dim vLABEL_ELEMENT_TECHNIQUE = ""
            Dim vLABEL_COD_ELEMENT_TECHNIQUE = ""
            Dim vLABEL_COD_LIB_TECHNIQUE = ""

            ' Incremented once per logical record, before its fields are read, so the counter
            ' already refers to the record being parsed.
            _FileEnreg += 1

            ' The four fields of the record are read in file order: tag, element label,
            ' code-column label, label-column label.
            Input(_FileNumber, vCOD_ELEMENT_TECHNIQUE)
            Input(_FileNumber, vLABEL_ELEMENT_TECHNIQUE)
            Input(_FileNumber, vLABEL_COD_ELEMENT_TECHNIQUE)
            Input(_FileNumber, vLABEL_COD_LIB_TECHNIQUE)

            ' Arithmetic binds tighter than &, so the number is computed first. For p_NumElement =
            ' 3 the tag must be exactly "ELEMENT2_LIBELLES". Any other text means the file is out
            ' of step, and the read stops.
            If vCOD_ELEMENT_TECHNIQUE <> "ELEMENT" & p_NumElement - 1 & "_LIBELLES" Then
                Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1086", "Lecture incorrecte des libellés utilisateur"), "f_ajouterConfigElement")
            End If

            ' Empty labels fall back to localized defaults with the element number in %1, so
            ' element 3 gets for example "Elément 3" and "Id 3".
            If Len(vLABEL_ELEMENT_TECHNIQUE) <= 0 Then
                vLABEL_ELEMENT_TECHNIQUE = _oLocal.GetText(My.Resources.ID_RES, "_#1099", "Elément %1", p_NumElement.ToString())
            End If

            If Len(vLABEL_COD_ELEMENT_TECHNIQUE) <= 0 Then
                vLABEL_COD_ELEMENT_TECHNIQUE = _oLocal.GetText(My.Resources.ID_RES, "_#1088", "Id %1", p_NumElement.ToString())
            End If

            ' Only a defaulted label-column label is checked for clashes. An explicit label from
            ' the file is taken as is.
            If Len(vLABEL_COD_LIB_TECHNIQUE) <= 0 Then
                vLABEL_COD_LIB_TECHNIQUE = _oLocal.GetText(My.Resources.ID_RES, "_#1089", "Libellé %1", p_NumElement.ToString())

                f_couperChaine(vLABEL_COD_LIB_TECHNIQUE, 100)

                ' The filter compares against LABEL_LIB_ELEMENT_TECHNIQUE of the rows already
                ' added. PrepareString quotes the value for the Select expression. If another
                ' element already uses this text, the element label is appended to tell them
                ' apart.
                If _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Select(_oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.LABEL_LIB_ELEMENT_TECHNIQUEColumn.ColumnName & " = " & SqlTools.PrepareString(vLABEL_COD_LIB_TECHNIQUE, True)).Length > 0 Then
                    vLABEL_COD_LIB_TECHNIQUE &= vLABEL_ELEMENT_TECHNIQUE
                End If
            End If

            Dim newRow As dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow
            ' The row is keyed by the element number but only joins the table at the Rows.Add
            ' below, after its labels are filled.
            newRow = _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.InitNewRow(p_NumElement)

            ' All three labels are capped at 100 characters here. The label-column label is cut
            ' again because the appended element label may have pushed it past the limit.
            f_couperChaine(vLABEL_COD_ELEMENT_TECHNIQUE, 100)
            f_couperChaine(vLABEL_ELEMENT_TECHNIQUE, 100)
            f_couperChaine(vLABEL_COD_LIB_TECHNIQUE, 100)

            With newRow
                .LABEL_COD_ELEMENT_TECHNIQUE = vLABEL_COD_ELEMENT_TECHNIQUE
                .LABEL_ELEMENT_TECHNIQUE = vLABEL_ELEMENT_TECHNIQUE
                .LABEL_LIB_ELEMENT_TECHNIQUE = vLABEL_COD_LIB_TECHNIQUE
            End With

            _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Rows.Add(newRow)

        End Sub

        ''' <summary>
        ''' Entity numbers 1 to 5 are read in order. A number with no CONFIG_ENTITE row is skipped
        ''' without reading anything, so the file must hold no section for it.
        ''' </summary>
        Public Sub f_ReadFile_Entite_v1()

            Dim nlig As Short = 0
            Dim Enreg_Ent1 = ""
            Dim Enreg_Ent2 = ""
            Dim vCODENT = ""
            Dim vLIBENT = ""
            Dim vDONENT = ""
            Dim vCOUENT = ""
            Dim vLIAENT1 = ""
            Dim vLIAENT2 = ""
            Dim vLIAENT3 = ""
            Dim vLIAENT4 = ""
            Dim vConfigEntite As dsConfigEntite0.CONFIG_ENTITERow
            Dim vEntite As dsEntite0.ENTITERow
            Dim weMsg As String, msgError As String

            For w_num_ent As Short = 1 To 5

                vConfigEntite = _oPlanning.dsConfigEntite.CONFIG_ENTITE.FindByNUM_ENTITE(w_num_ent)
                If vConfigEntite Is Nothing Then
                    Continue For
                End If

                _FileEnreg += 1
                Input(_FileNumber, Enreg_Ent1)
                ' The header must be "[ENTITE" followed by the number and "]", for example
                ' "[ENTITE2]". A wrong header means the previous section had a different record
                ' count than expected.
                If Enreg_Ent1 <> "[ENTITE" & w_num_ent & "]" Then
                    Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1100", "Lecture incorrecte des Données issues de %1", vConfigEntite.LABEL_ENTITE), "f_ReadFile_Entite_v1")
                End If

                ' The loop reads exactly this many records, and there is no end marker. When the
                ' count is 0, nothing is read and the next header follows at once.
                Dim w_nbEntite = _NbEntite(w_num_ent)
                For nlig = 1 To w_nbEntite

                    ' Each entity record holds eight fields: code, label, parameter data, colour,
                    ' and four linked entity codes.
                    _FileEnreg += 1
                    Input(_FileNumber, Enreg_Ent2)
                    Input(_FileNumber, vLIBENT)
                    Input(_FileNumber, vDONENT)
                    Input(_FileNumber, vCOUENT)
                    Input(_FileNumber, vLIAENT1)
                    Input(_FileNumber, vLIAENT2)
                    Input(_FileNumber, vLIAENT3)
                    Input(_FileNumber, vLIAENT4)

                    ' Code, label and linked codes are uppercased and right-trimmed. Data and
                    ' colour keep their case. Enreg_Ent2 keeps the raw code for the messages.
                    vCODENT = Enreg_Ent2.ToUpper.TrimEnd()
                    vLIBENT = vLIBENT.ToUpper.TrimEnd()
                    vLIAENT1 = vLIAENT1.ToUpper.TrimEnd()
                    vLIAENT2 = vLIAENT2.ToUpper.TrimEnd()
                    vLIAENT3 = vLIAENT3.ToUpper.TrimEnd()
                    vLIAENT4 = vLIAENT4.ToUpper.TrimEnd()

                    ' When the code exceeds 50 characters, the shortened code is checked against
                    ' existing codes of the same entity number. A match would merge two records,
                    ' so a warning is logged and the read aborts. Otherwise the warning says the
                    ' code will be truncated, and the shortened value is used.
                    If f_couperChaine(vCODENT, 50) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0493", "Le code '%1' de l'entité %2 dépasse la taille limite de %3 caractères.",
                                                Enreg_Ent2, w_num_ent, 50)
                        If _oPlanning.dsEntite.ENTITE.ExistsCode(w_num_ent, vCODENT) = True Then
                            msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0494", "Le code ne peut pas être tronqué car il existe déjà dans la base.")
                            msgError = msgError & System.Environment.NewLine & _oLocal.GetText(My.Resources.ID_RES, "_#0495", "Veuillez contacter ALTAMIRA SYSTEMES pour convertir ce fichier.")
                            _oLog.AjouterWarning(weMsg & System.Environment.NewLine & msgError)
                            Throw New claException(weMsg & System.Environment.NewLine & msgError, "f_ReadFile_Entite_v1")
                        Else
                            msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0496", "Le code sera tronqué.")
                            _oLog.AjouterWarning(weMsg & " " & msgError)
                        End If
                    End If
                    ' A label over 200 characters is always truncated with a warning. If another
                    ' row of this entity already has the shortened label, DuplicateCode is called
                    ' with the code and label.
                    If f_couperChaine(vLIBENT, 200) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0497", "Le texte du libellé '%1' de l'entité %2 dépasse la taille limite de %3 caractères.",
                                                Enreg_Ent2, w_num_ent, 200)
                        msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                        _oLog.AjouterWarning(weMsg & " " & msgError)

                        If _oPlanning.dsEntite.ENTITE.ExistsLibelle(w_num_ent, vLIBENT, "") = True Then
                            Dim w_code1 = vCODENT
                            _oPlanning.dsEntite.ENTITE.DuplicateCode(w_num_ent, w_code1, vLIBENT)
                        End If
                    End If
                    ' Data is capped at 200 characters and linked codes at 50, with no warning.
                    f_couperChaine(vDONENT, 200)
                    f_couperChaine(vLIAENT1, 50)
                    f_couperChaine(vLIAENT2, 50)
                    f_couperChaine(vLIAENT3, 50)
                    f_couperChaine(vLIAENT4, 50)

                    ' A linked code survives only when link 1 is enabled in this entity's
                    ' configuration and entity 1 already has a row with that code. Otherwise it is
                    ' blanked. Entities are read in ascending order, so a link to a higher entity
                    ' number only resolves if those rows were in the dataset before this method
                    ' ran.
                    If vLIAENT1 <> "" Then
                        If (vConfigEntite.FLAG_LIAISON_ENTITE_1 = True AndAlso _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE(1, vLIAENT1) Is Nothing) OrElse
                                vConfigEntite.FLAG_LIAISON_ENTITE_1 = False Then
                            vLIAENT1 = ""
                        End If
                    End If

                    ' Same rule for link 2. For example, FLAG_LIAISON_ENTITE_2 = False clears any
                    ' value read for it.
                    If vLIAENT2 <> "" Then
                        If (vConfigEntite.FLAG_LIAISON_ENTITE_2 = True AndAlso _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE(2, vLIAENT2) Is Nothing) OrElse
                                vConfigEntite.FLAG_LIAISON_ENTITE_2 = False Then
                            vLIAENT2 = ""
                        End If
                    End If

                    ' Same rule for link 3, looked up among entity 3 codes.
                    If vLIAENT3 <> "" Then
                        If (vConfigEntite.FLAG_LIAISON_ENTITE_3 = True AndAlso _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE(3, vLIAENT3) Is Nothing) OrElse
                                vConfigEntite.FLAG_LIAISON_ENTITE_3 = False Then
                            vLIAENT3 = ""
                        End If
                    End If

                    ' Same rule for link 4, looked up among entity 4 codes.
                    If vLIAENT4 <> "" Then
                        If (vConfigEntite.FLAG_LIAISON_ENTITE_4 = True AndAlso _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE(4, vLIAENT4) Is Nothing) OrElse
                                vConfigEntite.FLAG_LIAISON_ENTITE_4 = False Then
                            vLIAENT4 = ""
                        End If
                    End If

                    ' The duplicate test runs on the final uppercased, truncated code. Rows are
                    ' added as they are read, so the first occurrence of a code in the file wins
                    ' and later ones are only logged.
                    If _oPlanning.dsEntite.ENTITE.ExistsCode(w_num_ent, vCODENT) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0498", "Le code '%1' de l'entité %2 existe déjà dans la base, le doublon est ignoré.",
                                                Enreg_Ent2, w_num_ent)
                        _oLog.AjouterWarning(weMsg)
                    Else

                        ' Only four links exist in the file format, so links 5 to 9 are stored
                        ' empty. The colour text is turned into the stored value by
                        ' f_Convertir_Couleur.
                        vEntite = _oPlanning.dsEntite.ENTITE.InitNewRow(w_num_ent, vCODENT)
                        With vEntite
                            .NUM_ENTITE = w_num_ent
                            .LIB_ENTITE = vLIBENT
                            .DONNEE_PARAM_1 = vDONENT
                            .COD_ENTITE_LIEE_1 = vLIAENT1
                            .COD_ENTITE_LIEE_2 = vLIAENT2
                            .COD_ENTITE_LIEE_3 = vLIAENT3
                            .COD_ENTITE_LIEE_4 = vLIAENT4
                            .COD_ENTITE_LIEE_5 = ""
                            .COD_ENTITE_LIEE_6 = ""
                            .COD_ENTITE_LIEE_7 = ""
                            .COD_ENTITE_LIEE_8 = ""
                            .COD_ENTITE_LIEE_9 = ""
                            .COULEUR = f_Convertir_Couleur(vCOUENT)

                        End With
                        _oPlanning.dsEntite.ENTITE.Rows.Add(vEntite)
                    End If

                Next
            Next

        End Sub

#End Region

#Region " Ressource & Groupe & Activite "

        ''' <summary>
        ''' Sections 1 to 5 are read in file order. The group check runs only after all of them, so
        ''' that every group from section 1 is loaded first.
        ''' </summary>
        Public Sub f_ReadFile_Ressource_v1()

            For i As Short = 1 To 5
                f_ajouterRessource(i)
            Next
            f_Controle_Ressources()

        End Sub

        ''' <summary>
        ''' Section 1 holds real resources for the RESSOURCE table. Sections 2 to 5 are stored as
        ''' entities numbered p_NumRessource - 1 + _NbConfigEntite; for example, with
        ''' _NbConfigEntite = 5, section 3 becomes entity 7. If that entity has no configuration,
        ''' the method returns before reading, so neither its resource nor its group section is
        ''' consumed.
        ''' </summary>
        Private Sub f_ajouterRessource(ByVal p_NumRessource As Short)

            Dim nlig As Short = 0
            Dim Enreg_Ress1 = ""
            Dim vCODRESS = ""
            Dim Enreg_Ress2 = ""
            Dim vLIBRESS = ""
            Dim vDONRESS = ""
            Dim vCOD_GR_RESSOURCE = ""
            Dim vCOD_CALENDRIER = ""

            Dim vConfigEntite As dsConfigEntite0.CONFIG_ENTITERow = Nothing

            If p_NumRessource > 1 Then
                vConfigEntite = _oPlanning.dsConfigEntite.CONFIG_ENTITE.FindByNUM_ENTITE(p_NumRessource - 1 + _NbConfigEntite)
                If vConfigEntite Is Nothing Then
                    Exit Sub
                End If
            End If

            ' The header is read before the work-unit check, so the file position has already
            ' moved if that check throws.
            _FileEnreg += 1
            Input(_FileNumber, Enreg_Ress1)

            Dim weMsg As String, msgError As String
            Dim vNumber As Short
            Dim vCod_unite1 As String

            ' The work unit with order 1 is required for every section, even those that store
            ' entities. Its code becomes the work unit of each new resource.
            If _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.FindByOrdre(1) IsNot Nothing Then
                vCod_unite1 = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.FindByOrdre(1).COD_UNITE_OEUVRE
            Else
                Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#0499", "Aucune unité d'œuvre renseignée"), "f_ajouterRessource")
            End If

            ' The expected header is, for example, "[RESSOURCE1]". The error names the configured
            ' entity label, or just the number for section 1, which has no configuration row.
            If Enreg_Ress1 <> "[RESSOURCE" & p_NumRessource & "]" Then
                Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1100", "Lecture incorrecte des Données issues de %1", If(vConfigEntite Is Nothing, CStr(p_NumRessource), vConfigEntite.LABEL_ENTITE)), "f_ajouterRessource")
            End If

            If p_NumRessource = 1 Then
                'Les ressources
                vNumber = _NbRessource(p_NumRessource)
                ' Each resource record holds five fields: code, label, colour, group code and
                ' calendar code.
                For nlig = 1 To vNumber
                    _FileEnreg += 1
                    Input(_FileNumber, Enreg_Ress2)
                    Input(_FileNumber, vLIBRESS)
                    Input(_FileNumber, vDONRESS)
                    Input(_FileNumber, vCOD_GR_RESSOURCE)
                    Input(_FileNumber, vCOD_CALENDRIER)
                    vCODRESS = Enreg_Ress2.TrimEnd()     '19/12/2006: suppression d'un String.Empty en trop
                    vLIBRESS = vLIBRESS.TrimEnd()     '19/12/2006: suppression d'un String.Empty en trop
                    ' The code is kept in its read case but compared and stored in upper case. A
                    ' truncated code that matches an existing resource aborts the read; otherwise
                    ' it is truncated with a warning.
                    If f_couperChaine(vCODRESS, 50) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0500", "Le code '%1' de la ressource %2 dépasse la taille limite de %3 caractères.",
                                                Enreg_Ress2, p_NumRessource, 50)
                        If _oPlanning.dsRessource.RESSOURCE.ExistsCode(p_NumRessource, vCODRESS.ToUpper) = True Then
                            msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0494", "Le code ne peut pas être tronqué car il existe déjà dans la base.")
                            msgError = msgError & System.Environment.NewLine & _oLocal.GetText(My.Resources.ID_RES, "_#0495", "Veuillez contacter ALTAMIRA SYSTEMES pour convertir ce fichier.")
                            _oLog.AjouterWarning(weMsg & System.Environment.NewLine & msgError)
                            Throw New claException(weMsg & System.Environment.NewLine & msgError, "f_ajouterRessource")
                        Else
                            msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0496", "Le code sera tronqué.")
                            _oLog.AjouterWarning(weMsg & " " & msgError)
                        End If
                    End If
                    ' A label over 200 characters is truncated with a warning. If another resource
                    ' already has the shortened label, DuplicateCode is called with the code and
                    ' label.
                    If f_couperChaine(vLIBRESS, 200) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0501", "Le libellé '%1' de la ressource %2 dépasse la taille limite de %3 caractères.",
                                                Enreg_Ress2, p_NumRessource, 200)
                        msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                        _oLog.AjouterWarning(weMsg & " " & msgError)

                        If _oPlanning.dsRessource.RESSOURCE.ExistsLibelle(p_NumRessource, vLIBRESS) = True Then
                            Dim w_code1 = vCODRESS
                            _oPlanning.dsRessource.RESSOURCE.DuplicateCode(p_NumRessource, w_code1, vLIBRESS)
                        End If

                    End If
                    ' The group code is capped at 50 characters without a warning. The calendar
                    ' code is stored uncut.
                    f_couperChaine(vCOD_GR_RESSOURCE, 50)
                    ' A code already present, including one added earlier from this same section,
                    ' is logged and skipped.
                    If _oPlanning.dsRessource.RESSOURCE.ExistsCode(p_NumRessource, vCODRESS.ToUpper) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0502", "Le code '%1' de la ressource %2 existe déjà dans la base, le doublon est ignoré.",
                                                Enreg_Ress2, p_NumRessource)
                        _oLog.AjouterWarning(weMsg)
                    Else
                        Dim newRowRes As dsRessource0.RESSOURCERow
                        ' New resources start with no default activity and take the first work
                        ' unit found above.
                        newRowRes = _oPlanning.dsRessource.RESSOURCE.InitNewRow(vCODRESS.ToUpper)
                        newRowRes.COD_CALENDRIER = vCOD_CALENDRIER
                        newRowRes.COD_GROUPE_RESSOURCE = vCOD_GR_RESSOURCE
                        newRowRes.LIB_RESSOURCE = vLIBRESS
                        newRowRes.COULEUR = f_Convertir_Couleur(vDONRESS)
                        newRowRes.COD_ACTIVITE_DEFAUT = ""
                        newRowRes.COD_UNITE_OEUVRE = vCod_unite1

                        _oPlanning.dsRessource.RESSOURCE.Rows.Add(newRowRes)
                    End If
                Next
            Else
                'Les entités 1 2 3 4
                vNumber = _NbRessource(p_NumRessource)
                ' These sections use the same five-field layout. Group and calendar codes are read
                ' only so the next record starts at the right field; entity rows get just code,
                ' label and colour.
                For nlig = 1 To vNumber
                    _FileEnreg += 1
                    Input(_FileNumber, Enreg_Ress2)
                    Input(_FileNumber, vLIBRESS)
                    Input(_FileNumber, vDONRESS)
                    Input(_FileNumber, vCOD_GR_RESSOURCE)
                    Input(_FileNumber, vCOD_CALENDRIER)
                    vCODRESS = Enreg_Ress2.TrimEnd()
                    vLIBRESS = vLIBRESS.TrimEnd()
                    If f_couperChaine(vCODRESS, 50) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0500", "Le code '%1' de la ressource %2 dépasse la taille limite de %3 caractères.",
                                                Enreg_Ress2, p_NumRessource, 50)
                        If _oPlanning.dsRessource.RESSOURCE.ExistsCode(p_NumRessource, vCODRESS.ToUpper) = True Then
                            msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0494", "Le code ne peut pas être tronqué car il existe déjà dans la base.")
                            msgError = msgError & System.Environment.NewLine & _oLocal.GetText(My.Resources.ID_RES, "_#0495", "Veuillez contacter ALTAMIRA SYSTEMES pour convertir ce fichier.")
                            _oLog.AjouterWarning(weMsg & System.Environment.NewLine & msgError)
                            Throw New claException(weMsg & System.Environment.NewLine & msgError, "f_ajouterRessource")
                        Else
                            msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0496", "Le code sera tronqué.")
                            _oLog.AjouterWarning(weMsg & " " & msgError)
                        End If
                    End If
                    If f_couperChaine(vLIBRESS, 200) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0501", "Le libellé '%1' de la ressource %2 dépasse la taille limite de %3 caractères.",
                                                Enreg_Ress2, p_NumRessource, 200)
                        msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                        _oLog.AjouterWarning(weMsg & " " & msgError)
                        If _oPlanning.dsEntite.ENTITE.ExistsLibelle(p_NumRessource, vLIBRESS, "") = True Then
                            Dim w_code1 = vCODRESS
                            _oPlanning.dsEntite.ENTITE.DuplicateCode(p_NumRessource, w_code1, vLIBRESS)
                        End If
                    End If
                    f_couperChaine(vCOD_GR_RESSOURCE, 50)

                    ' Duplicates are tested in the shifted entity number, the same one the new row
                    ' is created under.
                    If _oPlanning.dsEntite.ENTITE.ExistsCode(_NbConfigEntite + p_NumRessource - 1, vCODRESS.ToUpper) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0502", "Le code '%1' de la ressource %2 existe déjà dans la base, le doublon est ignoré.",
                                                Enreg_Ress2, p_NumRessource)
                        _oLog.AjouterWarning(weMsg)
                    Else
                        Dim newRowEnt As dsEntite0.ENTITERow
                        newRowEnt = _oPlanning.dsEntite.ENTITE.InitNewRow(p_NumRessource - 1 + _NbConfigEntite, vCODRESS.ToUpper)
                        newRowEnt.LIB_ENTITE = vLIBRESS
                        newRowEnt.COULEUR = f_Convertir_Couleur(vDONRESS)
                        _oPlanning.dsEntite.ENTITE.AddENTITERow(newRowEnt)
                    End If

                Next
            End If

            ' The [GROUPEn] section comes right after the resource records in the file, so the
            ' groups must be read here for the same number, before the next resource section.
            _oPlanning.dsRessource.RESSOURCE.ResetOrdre(p_NumRessource)
            f_ajouterGroupe(p_NumRessource)

        End Sub

        ''' <summary>
        ''' Every group section is read in full to keep the file position, but only groups of
        ''' section 1 are stored.
        ''' </summary>
        Private Sub f_ajouterGroupe(ByVal p_NumRessource As Short)

            Dim nlig As Short
            Dim Enreg_Groupe = ""
            Dim vCOD_GROUPE_RESSOURCE = ""
            Dim vCODGROUPE1 = ""
            Dim vLIBGROUPE1 = ""
            Dim vCOUGROUPE = ""
            Dim vNonUtilise = ""

            _FileEnreg += 1
            Input(_FileNumber, Enreg_Groupe)
            ' The header must be, for example, "[GROUPE1]" for section 1. A mismatch stops the
            ' read and reports the section number.
            If Enreg_Groupe <> "[GROUPE" & p_NumRessource & "]" Then
                Throw New claException(_oLocal.GetText(My.Resources.ID_RES, "_#1100", "Lecture incorrecte des Données issues de %1", p_NumRessource), "f_ajouterGroupe")
            End If

            Dim weMsg As String, msgError As String
            ' _NbGrRessource gives the record count. When it is zero, no records are read and only
            ' the header was consumed.
            Dim vNumber As Short = _NbGrRessource(p_NumRessource)

            For nlig = 1 To vNumber
                _FileEnreg += 1
                ' Each group record holds four fields: code, label, colour, and a fourth field
                ' that is read and discarded.
                Input(_FileNumber, vCODGROUPE1)
                Input(_FileNumber, vLIBGROUPE1)
                Input(_FileNumber, vCOUGROUPE)
                Input(_FileNumber, vNonUtilise)                'Non utilisé
                ' The code is right-trimmed into a separate variable, so vCODGROUPE1 keeps the
                ' original text for the warnings.
                vCOD_GROUPE_RESSOURCE = vCODGROUPE1.TrimEnd()
                vLIBGROUPE1 = vLIBGROUPE1.TrimEnd()
                ' Groups from sections 2 to 5 are read and dropped. Only resource groups exist as
                ' rows.
                If p_NumRessource = 1 Then
                    If f_couperChaine(vCOD_GROUPE_RESSOURCE, 50) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0503", "Le code '%1' du groupe de ressource %2 dépasse la taille limite de %3 caractères.",
                                                vCODGROUPE1, p_NumRessource, 50)
                        ' Group codes are checked without a section number, so all groups share
                        ' one code space, compared in upper case. A truncated code that already
                        ' exists aborts the read.
                        If _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ExistsCode(vCOD_GROUPE_RESSOURCE.ToUpper) = True Then
                            msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0494", "Le code ne peut pas être tronqué car il existe déjà dans la base.")
                            msgError = msgError & System.Environment.NewLine & _oLocal.GetText(My.Resources.ID_RES, "_#0495", "Veuillez contacter ALTAMIRA SYSTEMES pour convertir ce fichier.")
                            _oLog.AjouterWarning(weMsg & System.Environment.NewLine & msgError)
                            Throw New claException(weMsg & System.Environment.NewLine & msgError, "f_ajouterGroupe")
                        Else
                            msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0496", "Le code sera tronqué.")
                            _oLog.AjouterWarning(weMsg & " " & msgError)
                        End If
                    End If
                    ' A label over 200 characters is truncated with a warning. A clash with an
                    ' existing group label triggers DuplicateCode.
                    If f_couperChaine(vLIBGROUPE1, 200) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0504", "Le libellé '%1' du groupe de ressource %2 dépasse la taille limite de %3 caractères.",
                                                vCODGROUPE1, p_NumRessource, 200)
                        msgError = _oLocal.GetText(My.Resources.ID_RES, "_#0491", "Le texte sera tronqué.")
                        _oLog.AjouterWarning(weMsg & " " & msgError)
                        If _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ExistsLibelle(p_NumRessource, vLIBGROUPE1) = True Then
                            Dim w_code1 = vCOD_GROUPE_RESSOURCE
                            _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.DuplicateCode(p_NumRessource, w_code1, vLIBGROUPE1)
                        End If

                    End If
                    ' An existing group code is logged and skipped. As with resources, the first
                    ' occurrence in the file is kept.
                    If _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ExistsCode(vCOD_GROUPE_RESSOURCE.ToUpper) = True Then
                        weMsg = _oLocal.GetText(My.Resources.ID_RES, "_#0505", "Le code '%1' du groupe de ressource %2 existe déjà dans la base, le doublon est ignoré.",
                                                vCODGROUPE1, p_NumRessource)
                        _oLog.AjouterWarning(weMsg)
                    Else
                        Dim newRowGr As dsGroupeRessource0.GROUPE_RESSOURCERow
                        ' The row is keyed by the uppercased code. Its label and converted colour
                        ' are set before it joins the table.
                        newRowGr = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.InitNewRow(vCOD_GROUPE_RESSOURCE.ToUpper)
                        newRowGr.LIB_GROUPE_RESSOURCE = vLIBGROUPE1
                        newRowGr.COULEUR = f_Convertir_Couleur(vCOUGROUPE)
                        _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.Rows.Add(newRowGr)
                    End If
                End If
            Next

            ' ResetOrdre runs for every section number, including sections whose groups were not
            ' stored.
            _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ResetOrdre(p_NumRessource)

        End Sub

        ''' <summary>
        ''' Resources that name a group missing from GROUPE_RESSOURCE are logged and deleted.
        ''' </summary>
        Private Sub f_Controle_Ressources()

            Dim wMessage As String

            ' Select returns an array of the current rows, so deleting inside the loop does not
            ' disturb the iteration. Rows already deleted are not visited again.
            For Each oRessRow As dsRessource0.RESSOURCERow In _oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows)
                If _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ExistsCode(oRessRow.COD_GROUPE_RESSOURCE) = False Then
                    wMessage = _oLocal.GetText(My.Resources.ID_RES, "_#0506", "Le groupe '%2' de la ressource '%1' n'existe pas dans la base, la ressource est ignorée.",
                                               oRessRow.COD_RESSOURCE, oRessRow.COD_GROUPE_RESSOURCE)
                    _oLog.AjouterWarning(wMessage)
                    ' A row added during this conversion is removed outright by Delete. A row that
                    ' was already in the table is marked as deleted instead.
                    oRessRow.Delete()
                End If
            Next

        End Sub

#End Region

    End Class



End Namespace
