' Holds the private helpers used when converting a DPL v6 planning file. A numeric zone id becomes
' a data-zone key, and colours, hatch patterns, dates and booleans read from the file are
' converted to the forms the application uses. A record reader leaves the open file positioned on
' its [ZonesLibres] header. The helpers share the class's open file number and record counter, the
' colour table and palette, the temp file name and the planning's technical-element data. Only
' f_ReadFile_Listes_v6 depends on file position: the next line must be the [Listes] record.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer
Partial Public Class claConvDoc
    Inherits claAppRoot

    ''' <summary>
    ''' Maps a DPL v6 zone id to a key built by claZoneDonnee.BuildUniqueKey from the four values
    ''' given in each case; for example, id 8 passes ("COD", "ENTITE", 2, 0) and id 42 passes
    ''' ("PARAM", "TACHE", 1, 3). Ids 20 and 21 return fixed literal strings instead of a built key.
    ''' </summary>
    Private Function f_get_ZoneDonnee_From_DPLv6(ByVal p_id As Integer) As String
        Dim oZone_out As String = ""
        Select Case p_id
            Case 1 'LIB TACHE
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "TACHE", 0, 0)
            Case 0 ' ID TACHE
                oZone_out = claZoneDonnee.BuildUniqueKey("ID", "TACHE", 0, 0)
            Case 97 'ID_ERP TACHE
                oZone_out = claZoneDonnee.BuildUniqueKey("ID_ERP", "TACHE", 0, 0)
                'ZONES ENTITEs
            Case 5 'COD ENTITE1
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 1, 0)
            Case 6 'LIB ENTITE1
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ENTITE", 1, 0)
            Case 7 'PARAM ENTITE1
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "ENTITE", 1, 1)
            Case 8 'COD ENTITE2
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 2, 0)
            Case 9 'LIB ENTITE2
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ENTITE", 2, 0)
            Case 10 'PARAM ENTITE2
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "ENTITE", 2, 1)
            Case 11 'COD ENTITE3
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 3, 0)
            Case 12 'LIB ENTITE3
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ENTITE", 3, 0)
            Case 13 'PARAM ENTITE3
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "ENTITE", 3, 1)
            Case 14 'COD ENTITE4
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 4, 0)
            Case 15 'LIB ENTITE4
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ENTITE", 4, 0)
            Case 16 'PARAM ENTITE4
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "ENTITE", 4, 1)
            Case 17 'COD ENTITE5
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 5, 0)
            Case 18 'LIB ENTITE5
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ENTITE", 5, 0)
            Case 19 'PARAM ENTITE5
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "ENTITE", 5, 1)
                'ZONE LIBRES TACHES
            Case 40
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "TACHE", 1, 1)
            Case 41
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "TACHE", 1, 2)
            Case 42
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "TACHE", 1, 3)
            Case 43
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "TACHE", 1, 4)
            Case 44
                oZone_out = claZoneDonnee.BuildUniqueKey("PARAM", "TACHE", 1, 5)
            Case 20
                oZone_out = "COD_GROUPE_RESSOURCE"
            Case 21
                oZone_out = "LIB_GROUPE_RESSOURCE"
                'ZONES GROUPE RESSOURCES
            Case 24 'COD GROUPE RESSOURCES 2
                ' Resource-group ids interleave with the resource ids below, in blocks of four
                ' from 22: resource n's code and label come first, then group n+1's. So 26 and 27
                ' are resource 2, while 28 and 29 are group 3.
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 2, 0)
            Case 25 'LIB GROUPE RESSOURCES 2
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "GROUPE_RESSOURCE", 2, 0)
            Case 28 'COD GROUPE RESSOURCES 3
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 3, 0)
            Case 29 'LIB GROUPE RESSOURCES 3
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "GROUPE_RESSOURCE", 3, 0)
            Case 32 'COD GROUPE RESSOURCES 4
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 4, 0)
            Case 33 'LIB GROUPE RESSOURCES 4
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "GROUPE_RESSOURCE", 4, 0)
            Case 36 'COD GROUPE RESSOURCES 5
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 5, 0)
            Case 37 'LIB GROUPE RESSOURCES 5
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "GROUPE_RESSOURCE", 5, 0)
                'ZONES RESSOURCES
            Case 22 'COD RESSOURCE1
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 1, 0)
            Case 23 'LIB RESSOURCE1
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "RESSOURCE", 1, 0)
            Case 26 'COD RESSOURCE2
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 2, 0)
            Case 27 'LIB RESSOURCE2
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "RESSOURCE", 2, 0)
            Case 30 'COD RESSOURCE3
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 3, 0)
            Case 31 'LIB RESSOURCE3
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "RESSOURCE", 3, 0)
            Case 34 'COD RESSOURCE4
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 4, 0)
            Case 35 'LIB RESSOURCE4
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "RESSOURCE", 4, 0)
            Case 38 'COD RESSOURCE5
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 5, 0)
            Case 39 'LIB RESSOURCE5
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "RESSOURCE", 5, 0)
                'ZONES ELEMENTS TECHNIQUES
            Case 62 'COD ELT TECH 1
                ' Technical elements use consecutive pairs from 62: the even id gives the code and
                ' the next odd id the label, so 66 and 67 are element 3.
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 1, 0)
            Case 63 'LIB ELT TECH 1
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ELEMENT_TECHNIQUE", 1, 0)
            Case 64 'COD ELT TECH 2
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 2, 0)
            Case 65 'LIB ELT TECH 2
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ELEMENT_TECHNIQUE", 2, 0)
            Case 66 'COD ELT TECH 3
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 3, 0)
            Case 67 'LIB ELT TECH 3
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ELEMENT_TECHNIQUE", 3, 0)
            Case 68 'COD ELT TECH 4
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 4, 0)
            Case 69 'LIB ELT TECH 4
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ELEMENT_TECHNIQUE", 4, 0)
            Case 70 'COD ELT TECH 5
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "ELEMENT_TECHNIQUE", 5, 0)
            Case 71 'LIB ELT TECH 5
                oZone_out = claZoneDonnee.BuildUniqueKey("LIB", "ELEMENT_TECHNIQUE", 5, 0)
            Case Else
                ' Any id not listed, such as 2 or 50, gets the same key as id 22.
                oZone_out = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 1, 0)
        End Select
        Return oZone_out
    End Function

#Region "Import Planning DPL V6"

    ' permet de lire les enregistrements [Listes] avec [ZonesLibres]
    Private Sub f_ReadFile_Listes_v6()
        Dim oLoc As String
        Dim strLine As String
        Dim lngPos As Long
        'enregistrement [Listes]
        _FileEnreg = _FileEnreg + 1
        ' The line must be exactly "[Listes]"; any other text, including surrounding spaces, stops
        ' the import with a localized claException that quotes both the line read and the expected
        ' header.
        strLine = LineInput(_FileNumber)
        If strLine <> "[Listes]" Then
            oLoc = _oLocal.GetText(My.Resources.ID_RES, "_#1104", "Type enregistrement '%1' au lieu de '%2'", {strLine, "[Listes]"})
            Throw New CalreVo.Kernel.claException(oLoc, "f_ReadFile_Listes_v6")
        End If


        'enregistrements [ZonesLibres]
        Do
            ' The position is taken before each read, so when the loop ends lngPos points at the
            ' start of the [ZonesLibres] line itself.
            lngPos = Seek(_FileNumber)
            _FileEnreg = _FileEnreg + 1
            strLine = LineInput(_FileNumber)
        Loop Until strLine = "[ZonesLibres]"

        ' Rewinding there means the next read on _FileNumber returns the [ZonesLibres] header
        ' again.
        Seek(_FileNumber, lngPos)

    End Sub


    ''' <summary>
    ''' Returns the mapped value when the raw text is a key of _tab_ConvCouleurs. Otherwise Val
    ''' parses the OLE number and the palette's nearest colour supplies the ARGB. OLE colours keep
    ''' red in the low byte, so "255" is red before the palette lookup, and text Val cannot parse
    ''' gives 0, which is black. Palette results are not stored back in the table.
    ''' </summary>
    Private Function f_Convertir_Couleur(ByVal p_OLEcolor As String) As Integer
        Dim oCouleur As System.Drawing.Color

        If _tab_ConvCouleurs.ContainsKey(p_OLEcolor) Then
            Return _tab_ConvCouleurs(p_OLEcolor)
        End If

        oCouleur = System.Drawing.ColorTranslator.FromOle(Val(p_OLEcolor))

        Return _oPalette.GetCouleurApprochante(oCouleur).ARGB

    End Function

    ''' <summary>
    ''' Only pattern numbers 2 to 7 map to a HatchStyle, returned as Short; every other number,
    ''' including 0 and 1, returns -1, which is not a HatchStyle member.
    ''' </summary>
    Private Function f_Convertir_Motif(ByVal p_NumMotif As Integer) As Short
        'Conversion pour le motif
        Select Case p_NumMotif
            Case 2 : Return Drawing2D.HatchStyle.Shingle
            Case 3 : Return Drawing2D.HatchStyle.Sphere
            Case 4 : Return Drawing2D.HatchStyle.LargeCheckerBoard
            Case 5 : Return Drawing2D.HatchStyle.SolidDiamond
            Case 6 : Return Drawing2D.HatchStyle.Wave
            Case 7 : Return Drawing2D.HatchStyle.SmallGrid
            Case Else : Return -1
        End Select
    End Function

    ''' <summary>
    ''' Reads fixed positions: day from characters 0-1, month 3-4 and year 6-9, plus hour 11-12 and
    ''' minute 14-15 when the trimmed length is 16, with seconds 0. Separators are not checked.
    ''' Other lengths return False and leave p_dteRetour at the default Date. Non-numeric or
    ''' out-of-range parts throw instead of returning False.
    ''' </summary>
    Private Function f_Convertir_Date(ByVal p_strDate As String, ByRef p_dteRetour As Date) As Boolean
        p_dteRetour = #12:00:00 AM#
        If p_strDate.Trim.Length = 10 Then
            'Dates au format JJ/MM/AAAA
            p_dteRetour = New Date(p_strDate.Substring(6, 4), p_strDate.Substring(3, 2), p_strDate.Substring(0, 2))
        ElseIf p_strDate.Trim.Length = 16 Then
            p_dteRetour = New Date(p_strDate.Substring(6, 4), p_strDate.Substring(3, 2), p_strDate.Substring(0, 2), p_strDate.Substring(11, 2), p_strDate.Substring(14, 2), 0)
        Else
            Return False
        End If
        Return True
    End Function

    ' Permet de lire facilement les booleens Maison depuis un fichier
    Private Sub f_Input_Boolean(ByVal FileNumber As Integer, ByRef p_Booleen As Boolean)

        Dim p_strBool As String = ""

        ' Input reads the next comma-delimited field; only the exact text #TRUE# gives True, so
        ' #FALSE#, an empty field or any other spelling gives False.
        Input(FileNumber, p_strBool)
        p_Booleen = (p_strBool = "#TRUE#")

    End Sub

    Private Sub f_New_FileTemp()
        Dim strDir As String = IO.Path.GetTempPath
        ' The timestamp goes down to hundredths of a second, so two calls within the same
        ' hundredth build the same path. Any file already there is deleted, leaving the name free
        ' for the caller.
        _FileTemp = strDir & _FileName & ".dpl." & VB.Format(VB.Now, "yyyyMMddHHmmssff") & ".tmp"
        If Dir(_FileTemp) <> "" Then
            Kill(_FileTemp)
        End If
    End Sub

    ''' <summary>
    ''' Truncates in place and reports whether anything was cut: "ABCDEF" with 4 becomes "ABCD" and
    ''' returns True, while a string of 4 characters or fewer is unchanged and returns False.
    ''' </summary>
    Private Function f_couperChaine(ByRef p_chaine As String, ByVal p_taille As Integer) As Boolean
        If p_chaine.Length > p_taille Then
            p_chaine = p_chaine.Substring(0, p_taille)
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub f_genererAffectation()

    End Sub

    ''' <summary>
    ''' Looks up ELEMENT_TECHNIQUE by its number-and-code key, so True requires one row matching
    ''' both values.
    ''' </summary>
    Private Function f_Test_Element_Technique_Existe(ByVal p_NumElement As Integer, ByVal p_CodeElement As String) As Boolean
        If _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE(p_NumElement, p_CodeElement) Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

End Class
End Namespace
