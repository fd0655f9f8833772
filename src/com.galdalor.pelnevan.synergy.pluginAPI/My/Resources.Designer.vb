Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("com.galdalor.pelnevan.synergy.pluginAPI.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property MSG_INVALID_LICENSE() As String
            Get
                Return ResourceManager.GetString("MSG_INVALID_LICENSE")
            End Get
        End Property

        Friend ReadOnly Property MSG_SINGLE_INSTANCE() As String
            Get
                Return ResourceManager.GetString("MSG_SINGLE_INSTANCE")
            End Get
        End Property

        Friend ReadOnly Property TITLE_INVALID_LICENSE() As String
            Get
                Return ResourceManager.GetString("TITLE_INVALID_LICENSE")
            End Get
        End Property

        Friend ReadOnly Property TITLE_SINGLE_INSTANCE() As String
            Get
                Return ResourceManager.GetString("TITLE_SINGLE_INSTANCE")
            End Get
        End Property
    End Module
End Namespace
