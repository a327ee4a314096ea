Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Interfaces

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCultureValue As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManagerInstance() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Interfaces.Interfaces", GetType(Interfaces).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property ResourceCulture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCultureValue
            End Get
            Set
                resourceCultureValue = value
            End Set
        End Property

        Friend Shared ReadOnly Property LocalizedText1() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText1", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText2() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText2", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText3() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText3", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText4() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText4", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText5() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText5", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText6() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText6", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText7() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText7", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText8() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText8", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText9() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText9", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText10() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText10", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText11() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText11", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText12() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText12", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText13() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText13", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText14() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText14", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText15() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText15", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText16() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText16", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText17() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText17", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText18() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText18", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText19() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText19", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText20() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText20", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText21() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText21", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText22() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText22", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText23() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText23", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText24() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText24", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText25() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText25", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText26() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText26", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText27() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText27", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText28() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText28", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText29() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText29", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText30() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText30", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText31() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText31", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText32() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText32", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText33() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText33", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText34() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText34", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText35() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText35", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText36() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText36", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText37() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText37", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText38() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText38", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText39() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText39", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText40() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText40", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText41() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText41", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText42() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText42", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText43() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText43", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText44() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText44", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText45() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText45", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText46() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText46", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText47() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText47", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText48() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText48", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText49() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText49", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText50() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText50", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText51() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText51", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText52() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText52", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText53() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText53", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText54() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText54", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText55() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText55", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText56() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText56", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText57() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText57", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText58() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText58", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText59() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText59", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText60() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText60", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText61() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText61", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText62() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText62", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText63() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText63", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText64() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText64", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText65() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText65", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText66() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText66", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText67() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText67", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText68() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText68", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText69() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText69", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText70() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText70", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText71() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText71", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText72() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText72", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText73() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText73", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText74() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText74", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText75() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText75", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText76() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText76", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText77() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText77", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText78() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText78", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText79() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText79", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText80() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText80", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText81() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText81", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText82() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText82", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText83() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText83", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText84() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText84", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText85() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText85", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText86() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText86", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText87() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText87", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText88() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText88", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText89() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText89", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText90() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText90", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText91() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText91", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText92() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText92", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText93() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText93", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText94() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText94", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText95() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText95", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText96() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText96", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText97() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText97", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText98() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText98", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText99() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText99", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText100() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText100", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText101() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText101", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText102() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText102", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText103() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText103", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText104() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText104", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText105() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText105", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText106() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText106", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText107() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText107", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText108() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText108", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText109() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText109", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText110() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText110", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText111() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText111", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText112() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText112", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText113() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText113", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText114() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText114", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText115() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText115", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText116() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText116", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText117() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText117", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText118() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText118", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText119() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText119", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText120() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText120", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText121() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText121", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText122() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText122", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText123() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText123", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText124() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText124", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText125() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText125", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText126() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText126", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText127() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText127", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText128() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText128", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText129() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText129", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText130() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText130", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText131() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText131", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText132() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText132", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText133() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText133", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText134() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText134", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText135() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText135", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText136() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText136", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText137() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText137", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText138() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText138", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText139() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText139", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText140() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText140", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText141() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText141", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText142() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText142", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText143() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText143", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText144() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText144", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText145() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText145", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText146() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText146", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText147() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText147", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText148() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText148", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText149() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText149", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText150() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText150", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText151() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText151", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText152() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText152", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText153() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText153", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText154() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText154", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText155() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText155", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText156() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText156", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText157() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText157", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText158() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText158", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText159() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText159", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText160() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText160", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText161() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText161", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText162() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText162", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText163() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText163", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText164() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText164", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText165() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText165", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText166() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText166", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText167() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText167", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText168() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText168", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText169() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText169", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText170() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText170", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText171() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText171", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText172() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText172", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText173() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText173", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText174() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText174", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText175() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText175", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText176() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText176", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText177() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText177", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText178() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText178", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText179() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText179", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText180() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText180", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText181() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText181", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText182() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText182", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText183() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText183", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText184() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText184", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText185() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText185", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText186() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText186", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText187() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText187", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText188() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText188", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText189() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText189", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText190() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText190", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText191() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText191", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText192() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText192", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText193() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText193", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText194() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText194", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText195() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText195", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText196() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText196", resourceCultureValue)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalizedText197() As String
            Get
                Return ResourceManagerInstance.GetString("LocalizedText197", resourceCultureValue)
            End Get
        End Property
    End Class
End Namespace
