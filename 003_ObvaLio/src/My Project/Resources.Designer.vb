Option Strict On
Option Explicit On

' In the namespace of the C# side's My/Resources.cs (ObvaLio.My.Resources), which is the one the
' files of Namespace ObvaLio see as My.Resources.
Namespace ObvaLio.My.Resources

    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCultureValue As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManagerInstance() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ObvaLio.App.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property ResourceCulture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCultureValue
            End Get
            Set
                resourceCultureValue = value
            End Set
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à 3.
        '''</summary>
        Friend ReadOnly Property ID_RES() As String
            Get
                Return ResourceManagerInstance.GetString("ID_RES", resourceCultureValue)
            End Get
        End Property

        '''<summary>
        '''  Recherche une chaîne localisée semblable à 3.
        '''</summary>
        Friend ReadOnly Property pce() As String
            Get
                Return ResourceManagerInstance.GetString("pce", resourceCultureValue)
            End Get
        End Property
    End Module
End Namespace
