' Reads, from a sequential text file opened on _FileNumber through the VB Input function, the
' opening sections of a document: the "Doc" and "Etat" header records in their version 1 or
' version 6 layout, the version 6 "[Ordonnancement]" section, and the "[MapEntry]" colour table.
' Each reader bumps _FileEnreg once per record, loads the values into the class fields, checks the
' record's type tag, and only then copies settings into _oPlanning.SysRegistre. The counts read by
' a Doc reader size the later sections; f_ReadFile_Map_v1 loops _NbMapEntry times, so a Doc reader
' must run before it. Failures come out as claException tagged with the method name.
Imports System.Drawing
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer
    Partial Public Class claConvDoc
        Inherits claAppRoot

#Region "Variables privées"
#End Region

#Region "Champs qui figurent dans le fichier DPDOC"
        'Etat
#End Region

#Region "Attributs interne"
#End Region


#Region "Lecture des données de la version 1 d'un document"
        ''' <summary>
        ''' Reads the version 1 header: a "Doc" record of titles and counts, then an "Etat" record.
        ''' Counts that version 1 files do not carry (resource transitions, element transition
        ''' matrices, lists) are set to zero, so later readers see empty sections instead of stale
        ''' values.
        ''' </summary>
        Private Sub f_ReadFile_Doc_v1()
            Dim sType As String = ""
            Dim sEtatSpecifique As String = "000"
            Try
                'Document
                '========
                _FileEnreg += 1
                ' The type tag is the first field, but it is only checked after the whole record
                ' is read. A wrong tag is therefore reported after its fields have been consumed
                ' and stored in the class fields.
                Input(_FileNumber, sType)
                Input(_FileNumber, _Title)
                Input(_FileNumber, _NbMapEntry)
                Input(_FileNumber, _NbNode)
                Input(_FileNumber, _NbLink)
                Input(_FileNumber, _NbAffichages)
                ' Each of the per-kind counters holds five values at indices 1 to 5. Index 0 is
                ' not filled here.
                Input(_FileNumber, _NbEntite(1))
                Input(_FileNumber, _NbEntite(2))
                Input(_FileNumber, _NbEntite(3))
                Input(_FileNumber, _NbEntite(4))
                Input(_FileNumber, _NbEntite(5))

                Input(_FileNumber, _NbRessource(1))
                Input(_FileNumber, _NbRessource(2))
                Input(_FileNumber, _NbRessource(3))
                Input(_FileNumber, _NbRessource(4))
                Input(_FileNumber, _NbRessource(5))

                Input(_FileNumber, _NbGrRessource(1))
                Input(_FileNumber, _NbGrRessource(2))
                Input(_FileNumber, _NbGrRessource(3))
                Input(_FileNumber, _NbGrRessource(4))
                Input(_FileNumber, _NbGrRessource(5))

                Input(_FileNumber, _NbElementTech(1))
                Input(_FileNumber, _NbElementTech(2))
                Input(_FileNumber, _NbElementTech(3))
                Input(_FileNumber, _NbElementTech(4))
                Input(_FileNumber, _NbElementTech(5))

                ' In version 1 the Doc record ends with the calendar counts. Version 6 inserts the
                ' transition counts before these and appends _NbListes after them.
                Input(_FileNumber, _NbJoursType)
                Input(_FileNumber, _NbSemainesType)
                Input(_FileNumber, _NbCalendriers)

                If sType <> "Doc" Then
                    ' The localized text is looked up by key in the application resources. The
                    ' default French text is the fallback, and the tag actually found is passed as
                    ' its argument.
                    Throw New claException(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#1080", "Type enregistrement '%1' au lieu de 'Doc'", sType), "f_ReadFile_Doc_v1")
                End If

                'Etat
                '====
                _FileEnreg += 1
                Input(_FileNumber, sType)
                ' A short string of flag characters, one position per option. The "000" initial
                ' value only matters if Input does not overwrite it.
                Input(_FileNumber, sEtatSpecifique)
                ' In version 1 the scheduling start date sits in the Etat record. Version 6 reads
                ' it from the Ordonnancement section instead.
                Input(_FileNumber, _DateLigneOrdo)
                Input(_FileNumber, _LargeurMarqueur)
                Input(_FileNumber, _Language)
                If sType <> "Etat" Then
                    Throw New claException(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#1081", "Type enregistrement '%1' au lieu de 'Etat'", sType), "f_ReadFile_Doc_v1")
                End If
                ' Padding to at least three characters keeps Chars(0..2) from going out of range
                ' for short values. For example, "1" becomes "100", which sets only
                ' _EchelleCondensee. Characters beyond the third are ignored.
                sEtatSpecifique = sEtatSpecifique.PadRight(3, "0"c)
                ' Only the exact character "1" turns a flag on. Any other character, including the
                ' padding "0", gives 0.
                _EchelleCondensee = IIf(sEtatSpecifique.Chars(0) = "1", 1, 0)
                _AidePlanification = IIf(sEtatSpecifique.Chars(1) = "1", 1, 0)
                _CalageAGauche = IIf(sEtatSpecifique.Chars(2) = "1", 1, 0)

                ' Only slot 1 exists for resource transitions. Version 6 reads exactly this one
                ' value too.
                _NbTransitionRessource(1) = 0

                _NbTransitionMatriceElement(1) = 0
                _NbTransitionMatriceElement(2) = 0
                _NbTransitionMatriceElement(3) = 0
                _NbTransitionMatriceElement(4) = 0
                _NbTransitionMatriceElement(5) = 0

                _NbListes = 0

                ' The registry modes are booleans derived from the 0/1 fields just decoded, so
                ' they must be set after the decoding above.
                _oPlanning.SysRegistre.Mode_Aide_Planification = (_AidePlanification = 1)
                _oPlanning.SysRegistre.Mode_Calage_Gauche = (_CalageAGauche = 1)
                ' The marker width is stored under the general configuration, tasks sub-chapter.
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Largeur_Marqueurs, _LargeurMarqueur)
            Catch ex As claException
                ' Application exceptions, such as the wrong-tag errors above, pass through
                ' unwrapped, and _FileLoc is left unchanged for them.
                Throw ex
            Catch ex As Exception
                ' For any other failure (read error, type conversion, end of file), the file
                ' position reported by Loc is saved in _FileLoc before wrapping. The caller can
                ' use it to locate where reading stopped.
                _FileLoc = CInt(Loc(_FileNumber))
                Throw New claException(ex, "f_ReadFile_Doc_v1")
            End Try
        End Sub
#End Region

#Region "Lecture des données de la version 6 d'un document"
        ''' <summary>
        ''' Reads the version 6 header. It has the same Doc and Etat records as version 1, with
        ''' extra fields in both. Every counter is read from the file here, so none needs to be
        ''' zeroed.
        ''' </summary>
        Private Sub f_ReadFile_Doc_v6()
            Dim sType As String = ""
            Dim sEtatSpecifique As String = "000"
            Try
                'Document
                '========
                _FileEnreg += 1
                Input(_FileNumber, sType)
                Input(_FileNumber, _Title)
                Input(_FileNumber, _NbMapEntry)
                Input(_FileNumber, _NbNode)
                Input(_FileNumber, _NbLink)
                Input(_FileNumber, _NbAffichages)
                Input(_FileNumber, _NbEntite(1))
                Input(_FileNumber, _NbEntite(2))
                Input(_FileNumber, _NbEntite(3))
                Input(_FileNumber, _NbEntite(4))
                Input(_FileNumber, _NbEntite(5))

                Input(_FileNumber, _NbRessource(1))
                Input(_FileNumber, _NbRessource(2))
                Input(_FileNumber, _NbRessource(3))
                Input(_FileNumber, _NbRessource(4))
                Input(_FileNumber, _NbRessource(5))

                Input(_FileNumber, _NbGrRessource(1))
                Input(_FileNumber, _NbGrRessource(2))
                Input(_FileNumber, _NbGrRessource(3))
                Input(_FileNumber, _NbGrRessource(4))
                Input(_FileNumber, _NbGrRessource(5))

                Input(_FileNumber, _NbElementTech(1))
                Input(_FileNumber, _NbElementTech(2))
                Input(_FileNumber, _NbElementTech(3))
                Input(_FileNumber, _NbElementTech(4))
                Input(_FileNumber, _NbElementTech(5))

                ' Field order must match the file exactly, since Input reads comma-separated
                ' values positionally. The transition counts come between the technical element
                ' counts and the calendar counts.
                Input(_FileNumber, _NbTransitionRessource(1))

                Input(_FileNumber, _NbTransitionMatriceElement(1))
                Input(_FileNumber, _NbTransitionMatriceElement(2))
                Input(_FileNumber, _NbTransitionMatriceElement(3))
                Input(_FileNumber, _NbTransitionMatriceElement(4))
                Input(_FileNumber, _NbTransitionMatriceElement(5))

                Input(_FileNumber, _NbJoursType)
                Input(_FileNumber, _NbSemainesType)
                Input(_FileNumber, _NbCalendriers)
                ' _NbListes is the last field of the version 6 Doc record.
                Input(_FileNumber, _NbListes)

                If sType <> "Doc" Then
                    Throw New claException(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#1080", "Type enregistrement '%1' au lieu de 'Doc'", sType), "f_ReadFile_Doc_v6")
                End If

                'Etat
                '====
                _FileEnreg += 1
                Input(_FileNumber, sType)
                Input(_FileNumber, sEtatSpecifique)
                ' The version 6 Etat record has no date. The marker width follows the flag string
                ' directly.
                Input(_FileNumber, _LargeurMarqueur)
                Input(_FileNumber, _Language)
                ' _PasElementaire is the extra trailing field of the version 6 Etat record.
                Input(_FileNumber, _PasElementaire)
                If sType <> "Etat" Then
                    Throw New claException(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#1081", "Type enregistrement '%1' au lieu de 'Etat'", sType), "f_ReadFile_Doc_v6")
                End If
                ' The flags are decoded exactly as in version 1: three positions, with "1" meaning
                ' on.
                sEtatSpecifique = sEtatSpecifique.PadRight(3, "0"c)
                _EchelleCondensee = IIf(sEtatSpecifique.Chars(0) = "1", 1, 0)
                _AidePlanification = IIf(sEtatSpecifique.Chars(1) = "1", 1, 0)
                _CalageAGauche = IIf(sEtatSpecifique.Chars(2) = "1", 1, 0)

                _oPlanning.SysRegistre.Mode_Aide_Planification = (_AidePlanification = 1)
                _oPlanning.SysRegistre.Mode_Calage_Gauche = (_CalageAGauche = 1)
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Largeur_Marqueurs, _LargeurMarqueur)
            Catch ex As claException
                Throw ex
            Catch ex As Exception
                ' As in the version 1 reader, the Loc position is kept only for unexpected
                ' exceptions.
                _FileLoc = CInt(Loc(_FileNumber))
                Throw New claException(ex, "f_ReadFile_Doc_v6")
            End Try
        End Sub
#End Region

#Region "Lecture des données de la version 6 de l'ordonnancement"
        ''' <summary>
        ''' Reads the scheduling section. It has a tag record, then start and end dates, the minimum
        ''' day gap, quality and a boolean, and three rows of six values. Every value is read before
        ''' any of it is written to the registry. A read failure therefore leaves the registry
        ''' settings from this section untouched. Unlike the Doc readers, the catch here does not
        ''' record _FileLoc.
        ''' </summary>
        Private Sub f_ReadFile_Ordonnancement_v6()
            Dim sTypeOrdo As String = ""
            Dim TLigne As TimeSpan
            Try
                _FileEnreg += 1
                Input(_FileNumber, sTypeOrdo)
                ' Unlike the Doc records, this tag is validated before any data is read.
                If sTypeOrdo <> "[Ordonnancement]" Then
                    Throw New claException(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#1082", "Lecture incorrecte des Données Ordonnancement"), "f_ReadFile_Ordonnancement_v6")
                End If
                _FileEnreg += 1
                Input(_FileNumber, _DateLigneOrdo)
                Input(_FileNumber, _DateLigneFinOrdo)
                _FileEnreg += 1
                ' This is the minimum number of days the scheduling window must span. It is
                ' applied once both dates are truncated.
                Input(_FileNumber, _NbJoursMiniEntreDatesLimitesOrdo)
                'Modif N°42 : Mise à 0 des secondes et msec
                _DateLigneOrdo = New Date(_DateLigneOrdo.Year, _DateLigneOrdo.Month, _DateLigneOrdo.Day, _DateLigneOrdo.Hour, _DateLigneOrdo.Minute, 0)
                ' Truncation happens before the gap check, so seconds cannot tip the comparison.
                _DateLigneFinOrdo = New Date(_DateLigneFinOrdo.Year, _DateLigneFinOrdo.Month, _DateLigneFinOrdo.Day, _DateLigneFinOrdo.Hour, _DateLigneFinOrdo.Minute, 0)
                'Modif N°42 : Contrôle de l'écart minimal entre dates fin et début de l'ordonnancement

                TLigne = _DateLigneFinOrdo.Subtract(_DateLigneOrdo)
                ' If the window is shorter than the minimum, the end is moved to start plus the
                ' minimum. For example, a start at day D 08:00, an end at D+2 08:00 and a minimum
                ' of 5 give TotalDays = 2 < 5, so the end becomes D+5 08:00. An end before the
                ' start gives a negative span and is also pushed forward.
                If TLigne.TotalDays < _NbJoursMiniEntreDatesLimitesOrdo Then
                    ' AddDays keeps the start's time of day. The new end therefore also has zero
                    ' seconds.
                    _DateLigneFinOrdo = _DateLigneOrdo.AddDays(_NbJoursMiniEntreDatesLimitesOrdo)
                End If

                _FileEnreg += 1
                Input(_FileNumber, _OrdoQualite)
                ' The boolean goes through the class helper f_Input_Boolean rather than Input
                ' directly.
                f_Input_Boolean(_FileNumber, _OrdoSbp)
                _FileEnreg += 1
                ' These six-value rows use indices 0 to 5, unlike the 1-to-5 counters of the Doc
                ' record.
                Input(_FileNumber, _OrdoOrdreTabou(0))
                Input(_FileNumber, _OrdoOrdreTabou(1))
                Input(_FileNumber, _OrdoOrdreTabou(2))
                Input(_FileNumber, _OrdoOrdreTabou(3))
                Input(_FileNumber, _OrdoOrdreTabou(4))
                Input(_FileNumber, _OrdoOrdreTabou(5))
                _FileEnreg += 1
                Input(_FileNumber, _OrdoOrdreFav(0))
                Input(_FileNumber, _OrdoOrdreFav(1))
                Input(_FileNumber, _OrdoOrdreFav(2))
                Input(_FileNumber, _OrdoOrdreFav(3))
                Input(_FileNumber, _OrdoOrdreFav(4))
                Input(_FileNumber, _OrdoOrdreFav(5))
                _FileEnreg += 1
                Input(_FileNumber, _OrdoCoeff(0))
                Input(_FileNumber, _OrdoCoeff(1))
                Input(_FileNumber, _OrdoCoeff(2))
                Input(_FileNumber, _OrdoCoeff(3))
                Input(_FileNumber, _OrdoCoeff(4))
                Input(_FileNumber, _OrdoCoeff(5))
                '===========================================
                'Chargement de la définition d'ordonnancement
                '===========================================
                _oPlanning.SysRegistre.Date_Debut_Ordonnancement = _DateLigneOrdo
                _oPlanning.SysRegistre.Date_Fin_Ordonnancement = _DateLigneFinOrdo
                _oPlanning.SysRegistre.Delta_Jours_Ordonancement = _NbJoursMiniEntreDatesLimitesOrdo
                ' Coefficient at index i goes to key Coefficient_Critere_(i+1). For example,
                ' _OrdoCoeff(0) maps to Coefficient_Critere_1.
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_1, _OrdoCoeff(0))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_2, _OrdoCoeff(1))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_3, _OrdoCoeff(2))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_4, _OrdoCoeff(3))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_5, _OrdoCoeff(4))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_6, _OrdoCoeff(5))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Niveau_Recherche, _OrdoQualite)
                'Modif V4.0C - 06/09/2005
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_1, _OrdoOrdreFav(0))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_2, _OrdoOrdreFav(1))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_3, _OrdoOrdreFav(2))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_4, _OrdoOrdreFav(3))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_5, _OrdoOrdreFav(4))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_6, _OrdoOrdreFav(5))
                ' The _OrdoOrdreTabou row feeds the Ordre_Traitement keys, with the same index
                ' shift.
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_1, _OrdoOrdreTabou(0))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_2, _OrdoOrdreTabou(1))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_3, _OrdoOrdreTabou(2))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_4, _OrdoOrdreTabou(3))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_5, _OrdoOrdreTabou(4))
                _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Traitement_Critere_6, _OrdoOrdreTabou(5))
                ' Shifting_Active receives a literal True or False chosen from _OrdoSbp.
                If _OrdoSbp Then
                    _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Shifting_Active, True)
                Else
                    _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Shifting_Active, False)
                End If

            Catch ex As claException
                ' A bare Throw rethrows the claException as it is, with its original stack trace.
                Throw
            Catch ex As Exception
                Throw New claException(ex, "f_ReadFile_Ordonnancement_v6")
            End Try
        End Sub
#End Region

#Region "Lecture des couleurs d'une carte d'une version 1,2,3,4,5 et 6"
        ''' <summary>
        ''' Reads the colour table. It has one "[MapEntry]" tag record, then _NbMapEntry records of
        ''' entry name, colour name and OLE colour. Each file colour is replaced by the nearest
        ''' palette colour, and its ARGB value is recorded in _tab_ConvCouleurs under the entry
        ''' name.
        ''' </summary>
        Private Sub f_ReadFile_Map_v1()
            Dim iEnt As Short
            Dim sMapEntry As String = ""
            Dim iOleColor As Integer = 0
            Dim sNomCouleur As String = ""
            Dim sType As String = ""

            Try
                '=======================
                'Lecture des couleurs
                '=======================
                _FileEnreg += 1
                Input(_FileNumber, sType)
                If sType <> "[MapEntry]" Then
                    Throw New claException(_oLocal.GetText(CInt(My.Resources.ID_RES), "_#1083", "Lecture incorrecte des Données MapEntry"), "f_ReadFile_Map_v1")
                End If
                ' The count comes from the Doc header read earlier. With a count of 0, only the
                ' tag record is consumed.
                For iEnt = 1 To _NbMapEntry
                    _FileEnreg += 1
                    Input(_FileNumber, sMapEntry)
                    ' The colour name must be read to reach the numeric colour that follows it in
                    ' the record.
                    Input(_FileNumber, sNomCouleur)
                    Input(_FileNumber, iOleColor)
                    ' FromOle interprets the integer in the Windows OLE_COLOR layout, with red in
                    ' the low byte.
                    Dim oColor As Color = ColorTranslator.FromOle(iOleColor)
                    ' The palette supplies its closest match, so only colours the palette contains
                    ' are recorded.
                    Dim oCouleur As claCouleur = _oPalette.GetCouleurApprochante(oColor)
                    ' The table maps each map entry name to the palette colour's ARGB value.
                    _tab_ConvCouleurs.Add(sMapEntry, oCouleur.ARGB)
                Next iEnt
            Catch ex As claException
                Throw
            Catch ex As Exception
                Throw New claException(ex, "f_ReadFile_Map_v1")
            End Try
        End Sub
#End Region

    End Class 'claConvDoc
End Namespace
