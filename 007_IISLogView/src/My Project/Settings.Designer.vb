Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' Search terms, log type, last folder and the DNS cache, kept between runs. Saved when the
    ''' application framework shuts down.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Private Shared addedHandler As Boolean
        Private Shared ReadOnly addedHandlerLockObject As New Object

        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then My.Settings.Save()
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>" & vbCrLf & "<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />")>
        Public Property SearchTerms() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("SearchTerms"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("SearchTerms") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property IIS() As Boolean
            Get
                Return CType(Me("IIS"), Boolean)
            End Get
            Set
                Me("IIS") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SourceFolder() As String
            Get
                Return CType(Me("SourceFolder"), String)
            End Get
            Set
                Me("SourceFolder") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DNSCache() As String
            Get
                Return CType(Me("DNSCache"), String)
            End Get
            Set
                Me("DNSCache") = Value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.IISLogView.My.MySettings
            Get
                Return Global.IISLogView.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
