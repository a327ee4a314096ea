Option Explicit On
Imports System.ComponentModel
Imports System
Imports System.Collections
Imports System.Windows.Forms
Imports System.IO
Imports System.Globalization

''' <summary>
''' Zone de liste déroulante donnant accès aux langues installées sur le poste de travail d'un utilisateur.
''' </summary>
Public Class VSLanguageBox
    Inherits VSComboBox

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Alimente la combo avec les langues connues.
    ''' </summary>
    ''' <param name="p_SelectedKey">Langue sélectionnée par défaut</param>
    ''' <remarks>
    ''' L'analyse des langues se fait sur le répertoire de lancement de l'application.
    ''' </remarks>
    Public Sub Fill(Optional ByVal p_SelectedKey As String = "fr")
        Dim strBuff As String
        Dim strPathLanguage As String
        Dim strSubPath As String
        Dim arrLanguage As New ArrayList

        Me.Items.Clear()

        ' "(Aucun)" is always the first entry. Its name comes from the Case Else path, where
        ' CultureInfo rejects the name, so the label stays "(Aucun)".
        Me.AddKey(NomLangueEn("(Aucun)"), "(Aucun)")

        'Sous-répertoire de l'application dans chaque répertoire de langue
        strSubPath = Windows.Forms.Application.ProductName & "\"

        'Répertoire de lancement de l'application
        strPathLanguage = System.Windows.Forms.Application.StartupPath & "\"

        ' Dir with Directory also returns plain files, so GetAttr keeps only the directories.
        strBuff = Dir(strPathLanguage, FileAttribute.Directory)
        Do While strBuff <> ""
            If (GetAttr(strPathLanguage & strBuff) And FileAttribute.Directory) = FileAttribute.Directory Then
                ' The names are collected first because the second Dir call below would
                ' restart the enumeration that Dir() continues.
                arrLanguage.Add(strBuff)
            End If
            strBuff = Dir()
        Loop

        Dim myEnumerator As System.Collections.IEnumerator = arrLanguage.GetEnumerator()
        Do While myEnumerator.MoveNext()
            ' A folder counts as a language only if its ProductName subfolder holds at least
            ' one file, for example StartupPath\fr\ProductName\.
            If Dir(strPathLanguage & myEnumerator.Current & "\" & strSubPath, FileAttribute.Normal) <> "" Then
                Me.AddKey(NomLangueEn(CStr(myEnumerator.Current)), myEnumerator.Current)
            End If

        Loop

        Me.SelectedKey = "(Aucun)"
        ' A blank or whitespace p_SelectedKey keeps "(Aucun)" selected.
        If p_SelectedKey.Trim().Length > 0 Then
            Me.SelectedKey = p_SelectedKey
        End If

    End Sub

    ''' <summary>
    ''' Four codes have fixed French names. Any other code shows its CultureInfo display name,
    ''' and a code CultureInfo rejects is returned unchanged.
    ''' </summary>
    Private Function NomLangueEn(ByVal strCourt As String) As String
        Select Case strCourt
            Case "en-CA"
                Return "Anglais (canadien)"
            Case "en"
                Return "Anglais"
            Case "fr"
                Return "Français"
            Case "pt-BR"
                Return "Portugais (Brésil)"
            Case Else
                Try
                    'Test d'instanciation d'un objet CultureInfo = strCourt
                    'S'il réussit c'est que le nom de la culture existe sur la machine
                    Return New CultureInfo(strCourt).DisplayName
                Catch
                    Return strCourt
                End Try
        End Select
    End Function

End Class
