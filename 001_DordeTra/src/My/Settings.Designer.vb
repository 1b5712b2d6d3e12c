Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The program's settings: user scope, so that each user's values are kept in user.config.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>The local database, a file beside the program.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("DordeTra.sdf")> _
        Public Property sVeritabani() As String
            Get
                Return CType(Me("sVeritabani"), String)
            End Get
            Set(ByVal value As String)
                Me("sVeritabani") = value
            End Set
        End Property

        ''' <summary>The central SQL Server.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,14330;Initial Catalog=DordeTra;User ID=dordetra;Password=dordetra")> _
        Public Property sConnection() As String
            Get
                Return CType(Me("sConnection"), String)
            End Get
            Set(ByVal value As String)
                Me("sConnection") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Satıcı")> _
        Public Property sKullanici() As String
            Get
                Return CType(Me("sKullanici"), String)
            End Get
            Set(ByVal value As String)
                Me("sKullanici") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property nKullaniciNo() As Long
            Get
                Return CType(Me("nKullaniciNo"), Long)
            End Get
            Set(ByVal value As Long)
                Me("nKullaniciNo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("D001")> _
        Public Property sDepo() As String
            Get
                Return CType(Me("sDepo"), String)
            End Get
            Set(ByVal value As String)
                Me("sDepo") = value
            End Set
        End Property

        ''' <summary>The sales price types, 1 to 3.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property sFiyat1() As String
            Get
                Return CType(Me("sFiyat1"), String)
            End Get
            Set(ByVal value As String)
                Me("sFiyat1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("2")> _
        Public Property sFiyat2() As String
            Get
                Return CType(Me("sFiyat2"), String)
            End Get
            Set(ByVal value As String)
                Me("sFiyat2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("3")> _
        Public Property sFiyat3() As String
            Get
                Return CType(Me("sFiyat3"), String)
            End Get
            Set(ByVal value As String)
                Me("sFiyat3") = value
            End Set
        End Property

        ''' <summary>The purchase price type.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("A")> _
        Public Property sFiyatA() As String
            Get
                Return CType(Me("sFiyatA"), String)
            End Get
            Set(ByVal value As String)
                Me("sFiyatA") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("M")> _
        Public Property sFiyatM() As String
            Get
                Return CType(Me("sFiyatM"), String)
            End Get
            Set(ByVal value As String)
                Me("sFiyatM") = value
            End Set
        End Property

        ''' <summary>True where the stock's prices are kept without VAT.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property bFiyatKdvHaric() As Boolean
            Get
                Return CType(Me("bFiyatKdvHaric"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("bFiyatKdvHaric") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("TR")> _
        Public Property sDil() As String
            Get
                Return CType(Me("sDil"), String)
            End Get
            Set(ByVal value As String)
                Me("sDil") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.DordeTra.My.MySettings
            Get
                Return Global.DordeTra.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
