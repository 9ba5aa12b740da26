Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ELROREX.CyroVan.Notificator.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = Value
            End Set
        End Property

        Friend ReadOnly Property CyroVan_Trans() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CyroVan_Trans", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MsgBox() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MsgBox", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StartUpScreen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StartUpScreen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
