'------------------------------------------------------------------------------
' My.Settings, in the form the settings designer generates from Settings.settings: the user
' settings (saved per user at exit) and the application setting maindomain (read from
' DraraLia.exe.config). Keep it in step with Settings.settings and app.config.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.10.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property rememberme() As Boolean
            Get
                Return CType(Me("rememberme"), Boolean)
            End Get
            Set
                Me("rememberme") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property emanr() As String
            Get
                Return CType(Me("emanr"), String)
            End Get
            Set
                Me("emanr") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ssap() As String
            Get
                Return CType(Me("ssap"), String)
            End Get
            Set
                Me("ssap") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property alerttype() As Integer
            Get
                Return CType(Me("alerttype"), Integer)
            End Get
            Set
                Me("alerttype") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property onlineatstartup() As Boolean
            Get
                Return CType(Me("onlineatstartup"), Boolean)
            End Get
            Set
                Me("onlineatstartup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property newcall() As Boolean
            Get
                Return CType(Me("newcall"), Boolean)
            End Get
            Set
                Me("newcall") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property newvisitor() As Boolean
            Get
                Return CType(Me("newvisitor"), Boolean)
            End Get
            Set
                Me("newvisitor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property offlineonwindowslock() As Boolean
            Get
                Return CType(Me("offlineonwindowslock"), Boolean)
            End Get
            Set
                Me("offlineonwindowslock") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property newticket() As Boolean
            Get
                Return CType(Me("newticket"), Boolean)
            End Get
            Set
                Me("newticket") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property waitingforresponsealert() As Boolean
            Get
                Return CType(Me("waitingforresponsealert"), Boolean)
            End Get
            Set
                Me("waitingforresponsealert") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("30")>
        Public Property offlinewhenidle() As Integer
            Get
                Return CType(Me("offlinewhenidle"), Integer)
            End Get
            Set
                Me("offlinewhenidle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property speaker() As Integer
            Get
                Return CType(Me("speaker"), Integer)
            End Get
            Set
                Me("speaker") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property opendownloadfolder() As Boolean
            Get
                Return CType(Me("opendownloadfolder"), Boolean)
            End Get
            Set
                Me("opendownloadfolder") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://www.draralia.net")>
        Public ReadOnly Property maindomain() As String
            Get
                Return CType(Me("maindomain"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.DraraLia.My.MySettings
            Get
                Return Global.DraraLia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
