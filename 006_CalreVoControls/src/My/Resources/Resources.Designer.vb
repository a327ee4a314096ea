Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        Friend ReadOnly Property fmt_ressources() As String
            Get
                Return ResourceManager.GetString("fmt_ressources", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property img_CalBtn() As String
            Get
                Return ResourceManager.GetString("img_CalBtn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property img_TimeBtn() As String
            Get
                Return ResourceManager.GetString("img_TimeBtn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fmt_Date() As String
            Get
                Return ResourceManager.GetString("fmt_Date", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fmt_Time() As String
            Get
                Return ResourceManager.GetString("fmt_Time", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fmt_DateTime() As String
            Get
                Return ResourceManager.GetString("fmt_DateTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fmt_DateIsoFormat() As String
            Get
                Return ResourceManager.GetString("fmt_DateIsoFormat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fmt_DateTimeRe() As String
            Get
                Return ResourceManager.GetString("fmt_DateTimeRe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FmtName() As String
            Get
                Return ResourceManager.GetString("FmtName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FmtTimeShort() As String
            Get
                Return ResourceManager.GetString("FmtTimeShort", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tm_HourSeparator() As String
            Get
                Return ResourceManager.GetString("tm_HourSeparator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tm_TimeSeparator() As String
            Get
                Return ResourceManager.GetString("tm_TimeSeparator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dmsg_MinMax() As String
            Get
                Return ResourceManager.GetString("dmsg_MinMax", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_MinMaxC() As String
            Get
                Return ResourceManager.GetString("msg_MinMaxC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_MinMaxC2() As String
            Get
                Return ResourceManager.GetString("msg_MinMaxC2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_MinMaxDate1() As String
            Get
                Return ResourceManager.GetString("msg_MinMaxDate1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_MinMaxDate2() As String
            Get
                Return ResourceManager.GetString("msg_MinMaxDate2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_WrongTime() As String
            Get
                Return ResourceManager.GetString("msg_WrongTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg_WrongDate() As String
            Get
                Return ResourceManager.GetString("msg_WrongDate", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
