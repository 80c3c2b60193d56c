Option Strict On
Option Explicit On



'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module UiText

    Private resourceMan As Global.System.Resources.ResourceManager

    Private resourceCulture As Global.System.Globalization.CultureInfo

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Cyvivex.Resources", GetType(UiText).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    Friend ReadOnly Property ERR_ProgCorreo() As String
        Get
            Return ResourceManager.GetString("ERR_ProgCorreo", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property ERR_progNavegador() As String
        Get
            Return ResourceManager.GetString("ERR_progNavegador", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property InformeMasterTxt() As String
        Get
            Return ResourceManager.GetString("InformeMasterTxt", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property MensajeDesignar() As String
        Get
            Return ResourceManager.GetString("MensajeDesignar", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property MSG_exception() As String
        Get
            Return ResourceManager.GetString("MSG_exception", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property MSG_progDescrp() As String
        Get
            Return ResourceManager.GetString("MSG_progDescrp", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property TIP_btNinguno() As String
        Get
            Return ResourceManager.GetString("TIP_btNinguno", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property TIP_btTodos() As String
        Get
            Return ResourceManager.GetString("TIP_btTodos", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property TIP_informe() As String
        Get
            Return ResourceManager.GetString("TIP_informe", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property CYVIVEX_DIR() As String
        Get
            Return ResourceManager.GetString("CYVIVEX_DIR", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property CYVIVEX_INTERNET() As String
        Get
            Return ResourceManager.GetString("CYVIVEX_INTERNET", resourceCulture)
        End Get
    End Property
End Module
