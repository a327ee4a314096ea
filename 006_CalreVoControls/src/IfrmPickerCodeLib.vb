''' <summary>
''' The code/label picker form a VsCodeLibellePicker opens from its right button (the program
''' supplies it through the Picker property).
''' </summary>
Public Interface IfrmPickerCodeLib
    ''' <summary>
    ''' These delegates are nested, so callers name them through the interface; Ajoute_Element
    ''' handlers get plain EventArgs, while Duplique_Element handlers get a CodeEventArg.
    ''' </summary>
    Delegate Sub Ajoute_ElementEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Delegate Sub Duplique_ElementEventHandler(ByVal sender As Object, ByVal e As CodeEventArg)

    Property FiltreGrille() As String
    Property ds_ListeCodes() As DataSet
    Property Nom_DataTable() As String
    Property Nom_Colonne_Code() As String
    Property Nom_Colonne_Libelle() As String
    Property Code_Initial() As String
    Property Options_Visible() As Boolean
    Property Titre() As String
    Property Location() As Point
    Property Height() As Integer
    Property Width() As Integer
    ''' <summary>
    ''' Callers can only read these two arrays, so more than one code and label can be reported
    ''' back.
    ''' </summary>
    ReadOnly Property Code_Choisi() As String()
    ReadOnly Property Libelle_Choisi() As String()

    ''' <summary>
    ''' The four trailing filter arguments default to an empty string, so a caller may pass only
    ''' code, label and state.
    ''' </summary>
    Function Ajoute_Option(ByVal p_intCode As Integer, ByVal p_strLabel As String, ByVal p_blnEtat As Boolean, Optional ByVal p_strFiltre As String = "",
                           Optional ByVal p_strRelationFiltreLier As String = "", Optional ByVal p_strColonneLier As String = "", Optional ByVal p_strFiltreLier As String = "") As Boolean
    Function Ajoute_Filtre_Code_Libelle(ByVal p_intCode As Integer, ByVal p_strLabel As String, ByVal p_strNomChampCodeFiltrage As String, ByVal p_strNomChampLibFiltrage As String,
                                        ByVal p_strLibelleChampCode As String, ByVal p_strLibelleChampLibelle As String, Optional ByVal p_strFiltreCodeDefaut As String = "",
                                        Optional ByVal p_strFiltreLibelleDefaut As String = "", Optional ByVal p_strFiltreOptionnel As String = "") As Boolean
    Sub Formulaire_Configurer()
    Sub Codes_Filtrer_Liste()
    ''' <summary>
    ''' Owner is typed Object here, so any value can be passed through this interface.
    ''' </summary>
    Function ShowDialog(ByVal Owner As Object) As DialogResult
End Interface
