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
                    resourceMan = New Global.System.Resources.ResourceManager("com.galdalor.pelnevan.synergy.framework.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property MSG_CANT_LOAD_MY_PORTFOLIO_INVALID() As String
            Get
                Return ResourceManager.GetString("MSG_CANT_LOAD_MY_PORTFOLIO_INVALID")
            End Get
        End Property

        Friend ReadOnly Property MSG_CANT_LOAD_MY_PORTFOLIO_MISSING() As String
            Get
                Return ResourceManager.GetString("MSG_CANT_LOAD_MY_PORTFOLIO_MISSING")
            End Get
        End Property

        Friend ReadOnly Property MSG_CANT_PUBLISH_AGAIN() As String
            Get
                Return ResourceManager.GetString("MSG_CANT_PUBLISH_AGAIN")
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGED_SOLUTION_STATE() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGED_SOLUTION_STATE")
            End Get
        End Property

        Friend ReadOnly Property MSG_CONFIRM_IMPORT() As String
            Get
                Return ResourceManager.GetString("MSG_CONFIRM_IMPORT")
            End Get
        End Property

        Friend ReadOnly Property MSG_CONFIRM_PUBLISH() As String
            Get
                Return ResourceManager.GetString("MSG_CONFIRM_PUBLISH")
            End Get
        End Property

        Friend ReadOnly Property MSG_FILE_ASSOCIATIONS_CHANGED() As String
            Get
                Return ResourceManager.GetString("MSG_FILE_ASSOCIATIONS_CHANGED")
            End Get
        End Property

        Friend ReadOnly Property MSG_IMPORT_DATA_CONFLICT() As String
            Get
                Return ResourceManager.GetString("MSG_IMPORT_DATA_CONFLICT")
            End Get
        End Property

        Friend ReadOnly Property MSG_IMPORT_INVALID_FILE() As String
            Get
                Return ResourceManager.GetString("MSG_IMPORT_INVALID_FILE")
            End Get
        End Property

        Friend ReadOnly Property MSG_IMPORT_SOLUTION_CONFLICT() As String
            Get
                Return ResourceManager.GetString("MSG_IMPORT_SOLUTION_CONFLICT")
            End Get
        End Property

        Friend ReadOnly Property MSG_MULTIPLE_PLUGIN_RESULTS() As String
            Get
                Return ResourceManager.GetString("MSG_MULTIPLE_PLUGIN_RESULTS")
            End Get
        End Property

        Friend ReadOnly Property MSG_PUBLISH_FAILED() As String
            Get
                Return ResourceManager.GetString("MSG_PUBLISH_FAILED")
            End Get
        End Property

        Friend ReadOnly Property MSG_PUBLISH_FAILED_NET() As String
            Get
                Return ResourceManager.GetString("MSG_PUBLISH_FAILED_NET")
            End Get
        End Property

        Friend ReadOnly Property MSG_PUBLISH_SAVE_PORTFOLIO() As String
            Get
                Return ResourceManager.GetString("MSG_PUBLISH_SAVE_PORTFOLIO")
            End Get
        End Property

        Friend ReadOnly Property MSG_PUBLISH_SUCCEEDED() As String
            Get
                Return ResourceManager.GetString("MSG_PUBLISH_SUCCEEDED")
            End Get
        End Property

        Friend ReadOnly Property MSG_PUBLISH_WARNING() As String
            Get
                Return ResourceManager.GetString("MSG_PUBLISH_WARNING")
            End Get
        End Property

        Friend ReadOnly Property TITLE_CANT_LOAD_MY_PORTFOLIO() As String
            Get
                Return ResourceManager.GetString("TITLE_CANT_LOAD_MY_PORTFOLIO")
            End Get
        End Property

        Friend ReadOnly Property TITLE_CANT_PUBLISH_AGAIN() As String
            Get
                Return ResourceManager.GetString("TITLE_CANT_PUBLISH_AGAIN")
            End Get
        End Property

        Friend ReadOnly Property TITLE_CHANGED_SOLUTION_STATE() As String
            Get
                Return ResourceManager.GetString("TITLE_CHANGED_SOLUTION_STATE")
            End Get
        End Property

        Friend ReadOnly Property TITLE_CONFIRM_IMPORT() As String
            Get
                Return ResourceManager.GetString("TITLE_CONFIRM_IMPORT")
            End Get
        End Property

        Friend ReadOnly Property TITLE_CONFIRM_PUBLISH() As String
            Get
                Return ResourceManager.GetString("TITLE_CONFIRM_PUBLISH")
            End Get
        End Property

        Friend ReadOnly Property TITLE_FILE_ASSOCIATIONS_CHANGED() As String
            Get
                Return ResourceManager.GetString("TITLE_FILE_ASSOCIATIONS_CHANGED")
            End Get
        End Property

        Friend ReadOnly Property TITLE_IMPORT_DATA_CONFLICT() As String
            Get
                Return ResourceManager.GetString("TITLE_IMPORT_DATA_CONFLICT")
            End Get
        End Property

        Friend ReadOnly Property TITLE_IMPORT_INVALID_FILE() As String
            Get
                Return ResourceManager.GetString("TITLE_IMPORT_INVALID_FILE")
            End Get
        End Property

        Friend ReadOnly Property TITLE_IMPORT_SOLUTION_CONFLICT() As String
            Get
                Return ResourceManager.GetString("TITLE_IMPORT_SOLUTION_CONFLICT")
            End Get
        End Property

        Friend ReadOnly Property TITLE_MULTIPLE_PLUGIN_RESULTS() As String
            Get
                Return ResourceManager.GetString("TITLE_MULTIPLE_PLUGIN_RESULTS")
            End Get
        End Property

        Friend ReadOnly Property TITLE_PUBLISH_FAILED() As String
            Get
                Return ResourceManager.GetString("TITLE_PUBLISH_FAILED")
            End Get
        End Property

        Friend ReadOnly Property TITLE_PUBLISH_SAVE_PORTFOLIO() As String
            Get
                Return ResourceManager.GetString("TITLE_PUBLISH_SAVE_PORTFOLIO")
            End Get
        End Property

        Friend ReadOnly Property TITLE_PUBLISH_SUCCEEDED() As String
            Get
                Return ResourceManager.GetString("TITLE_PUBLISH_SUCCEEDED")
            End Get
        End Property

        Friend ReadOnly Property TITLE_PUBLISH_WARNING() As String
            Get
                Return ResourceManager.GetString("TITLE_PUBLISH_WARNING")
            End Get
        End Property

        Friend ReadOnly Property IMG_CHECK() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IMG_CHECK"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMG_CLEAR_CHECK() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IMG_CLEAR_CHECK"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMG_IMPORT_SOLUTION() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IMG_IMPORT_SOLUTION"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMG_PRINT() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IMG_PRINT"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMG_PUBLISH() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IMG_PUBLISH"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMG_SAVE() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IMG_SAVE"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
