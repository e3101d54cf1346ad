Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The user's last choices, restored at start and saved on close.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("\\server\printer")>
        Public Property PrinterQueue() As String
            Get
                Return CType(Me("PrinterQueue"), String)
            End Get
            Set
                Me("PrinterQueue") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property VerifyPrint() As Boolean
            Get
                Return CType(Me("VerifyPrint"), Boolean)
            End Get
            Set
                Me("VerifyPrint") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property VerifyClipBoard() As Boolean
            Get
                Return CType(Me("VerifyClipBoard"), Boolean)
            End Get
            Set
                Me("VerifyClipBoard") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property VerifyCropMark() As Boolean
            Get
                Return CType(Me("VerifyCropMark"), Boolean)
            End Get
            Set
                Me("VerifyCropMark") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property InputFolder() As String
            Get
                Return CType(Me("InputFolder"), String)
            End Get
            Set
                Me("InputFolder") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property OutputFolder() As String
            Get
                Return CType(Me("OutputFolder"), String)
            End Get
            Set
                Me("OutputFolder") = Value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Img2ZPL.My.MySettings
            Get
                Return Global.Img2ZPL.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
