Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The options the program keeps between runs. Each is a user-scoped String that starts as "".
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
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property VideoFolder() As String
            Get
                Return CType(Me("VideoFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("VideoFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ConversionFolder() As String
            Get
                Return CType(Me("ConversionFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("ConversionFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property AlbumsFolder() As String
            Get
                Return CType(Me("AlbumsFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("AlbumsFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DefaultFormat() As String
            Get
                Return CType(Me("DefaultFormat"), String)
            End Get
            Set(ByVal value As String)
                Me("DefaultFormat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property AutoConversion() As String
            Get
                Return CType(Me("AutoConversion"), String)
            End Get
            Set(ByVal value As String)
                Me("AutoConversion") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property GrabVideoName() As String
            Get
                Return CType(Me("GrabVideoName"), String)
            End Get
            Set(ByVal value As String)
                Me("GrabVideoName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Color() As String
            Get
                Return CType(Me("Color"), String)
            End Get
            Set(ByVal value As String)
                Me("Color") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property iTunesFolder() As String
            Get
                Return CType(Me("iTunesFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("iTunesFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property iTunesUpdate() As String
            Get
                Return CType(Me("iTunesUpdate"), String)
            End Get
            Set(ByVal value As String)
                Me("iTunesUpdate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SearchingFolders() As String
            Get
                Return CType(Me("SearchingFolders"), String)
            End Get
            Set(ByVal value As String)
                Me("SearchingFolders") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.VDC.My.MySettings
            Get
                Return Global.VDC.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
