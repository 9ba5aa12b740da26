Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ELROREX.Telemetry.Server4.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property AdministratorRightsNeeded() As String
            Get
                Return ResourceManager.GetString("AdministratorRightsNeeded", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeinstallationSuccessful() As String
            Get
                Return ResourceManager.GetString("DeinstallationSuccessful", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InstallationSuccessful() As String
            Get
                Return ResourceManager.GetString("InstallationSuccessful", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OMSI_PluginInstall() As String
            Get
                Return ResourceManager.GetString("OMSI_PluginInstall", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OMSI_SelectPath() As String
            Get
                Return ResourceManager.GetString("OMSI_SelectPath", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OMSI_Successful() As String
            Get
                Return ResourceManager.GetString("OMSI_Successful", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OMSI_WrongPath() As String
            Get
                Return ResourceManager.GetString("OMSI_WrongPath", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Server_Error_Reinstall() As String
            Get
                Return ResourceManager.GetString("Server_Error_Reinstall", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_Connected() As String
            Get
                Return ResourceManager.GetString("State_Connected", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_Connected_ATS() As String
            Get
                Return ResourceManager.GetString("State_Connected_ATS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_Connected_ATS_NoConnection() As String
            Get
                Return ResourceManager.GetString("State_Connected_ATS_NoConnection", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_Connected_FS() As String
            Get
                Return ResourceManager.GetString("State_Connected_FS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_Connected_FS_NoGame() As String
            Get
                Return ResourceManager.GetString("State_Connected_FS_NoGame", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_Connected_NoGame() As String
            Get
                Return ResourceManager.GetString("State_Connected_NoGame", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_Connected_OMSI() As String
            Get
                Return ResourceManager.GetString("State_Connected_OMSI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_Connected_OMSI_NoGame() As String
            Get
                Return ResourceManager.GetString("State_Connected_OMSI_NoGame", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_Error() As String
            Get
                Return ResourceManager.GetString("State_Error", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_NoGame() As String
            Get
                Return ResourceManager.GetString("State_NoGame", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property State_NotInstalled() As String
            Get
                Return ResourceManager.GetString("State_NotInstalled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Telemetry_neu() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Telemetry_neu", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
