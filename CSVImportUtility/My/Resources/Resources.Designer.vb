Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CSVImportUtility.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property str() As String
            Get
                Return ResourceManager.GetString("str", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str001() As String
            Get
                Return ResourceManager.GetString("str001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str002() As String
            Get
                Return ResourceManager.GetString("str002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str003() As String
            Get
                Return ResourceManager.GetString("str003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str004() As String
            Get
                Return ResourceManager.GetString("str004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str005() As String
            Get
                Return ResourceManager.GetString("str005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str006() As String
            Get
                Return ResourceManager.GetString("str006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str007() As String
            Get
                Return ResourceManager.GetString("str007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str008() As String
            Get
                Return ResourceManager.GetString("str008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str009() As String
            Get
                Return ResourceManager.GetString("str009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str010() As String
            Get
                Return ResourceManager.GetString("str010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str011() As String
            Get
                Return ResourceManager.GetString("str011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str012() As String
            Get
                Return ResourceManager.GetString("str012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str013() As String
            Get
                Return ResourceManager.GetString("str013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str014() As String
            Get
                Return ResourceManager.GetString("str014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str015() As String
            Get
                Return ResourceManager.GetString("str015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str016() As String
            Get
                Return ResourceManager.GetString("str016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str017() As String
            Get
                Return ResourceManager.GetString("str017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str018() As String
            Get
                Return ResourceManager.GetString("str018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str019() As String
            Get
                Return ResourceManager.GetString("str019", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str020() As String
            Get
                Return ResourceManager.GetString("str020", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str021() As String
            Get
                Return ResourceManager.GetString("str021", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str022() As String
            Get
                Return ResourceManager.GetString("str022", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str023() As String
            Get
                Return ResourceManager.GetString("str023", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str024() As String
            Get
                Return ResourceManager.GetString("str024", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str025() As String
            Get
                Return ResourceManager.GetString("str025", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str026() As String
            Get
                Return ResourceManager.GetString("str026", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str027() As String
            Get
                Return ResourceManager.GetString("str027", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Str028() As String
            Get
                Return ResourceManager.GetString("Str028", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str029() As String
            Get
                Return ResourceManager.GetString("str029", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str030() As String
            Get
                Return ResourceManager.GetString("str030", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str031() As String
            Get
                Return ResourceManager.GetString("str031", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str032() As String
            Get
                Return ResourceManager.GetString("str032", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str033() As String
            Get
                Return ResourceManager.GetString("str033", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str034() As String
            Get
                Return ResourceManager.GetString("str034", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str035() As String
            Get
                Return ResourceManager.GetString("str035", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str036() As String
            Get
                Return ResourceManager.GetString("str036", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str037() As String
            Get
                Return ResourceManager.GetString("str037", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str038() As String
            Get
                Return ResourceManager.GetString("str038", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str039() As String
            Get
                Return ResourceManager.GetString("str039", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str040() As String
            Get
                Return ResourceManager.GetString("str040", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
