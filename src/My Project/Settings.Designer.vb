Option Strict On
Option Explicit On

Namespace My

    'The program's settings, all user scope, since the screens assign them.
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Auto")> _
        Public Property ComPort() As String
            Get
                Return CType(Me("ComPort"), String)
            End Get
            Set(ByVal value As String)
                Me("ComPort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DealerNumber() As String
            Get
                Return CType(Me("DealerNumber"), String)
            End Get
            Set(ByVal value As String)
                Me("DealerNumber") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DealerVersion() As Boolean
            Get
                Return CType(Me("DealerVersion"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DealerVersion") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property LastSerialNumber() As String
            Get
                Return CType(Me("LastSerialNumber"), String)
            End Get
            Set(ByVal value As String)
                Me("LastSerialNumber") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LastSoundFileName() As String
            Get
                Return CType(Me("LastSoundFileName"), String)
            End Get
            Set(ByVal value As String)
                Me("LastSoundFileName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Average1KBSendTimeInSec() As Double
            Get
                Return CType(Me("Average1KBSendTimeInSec"), Double)
            End Get
            Set(ByVal value As Double)
                Me("Average1KBSendTimeInSec") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataCustomerName() As String
            Get
                Return CType(Me("MfgDataCustomerName"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataCustomerName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataAddress1() As String
            Get
                Return CType(Me("MfgDataAddress1"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataAddress1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataAddress2() As String
            Get
                Return CType(Me("MfgDataAddress2"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataAddress2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataCity() As String
            Get
                Return CType(Me("MfgDataCity"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataCity") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataState() As String
            Get
                Return CType(Me("MfgDataState"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataZip() As String
            Get
                Return CType(Me("MfgDataZip"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataZip") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataEmail() As String
            Get
                Return CType(Me("MfgDataEmail"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataEmail") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataTelephone() As String
            Get
                Return CType(Me("MfgDataTelephone"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataTelephone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataCabNumber() As String
            Get
                Return CType(Me("MfgDataCabNumber"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataCabNumber") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataRoadName() As String
            Get
                Return CType(Me("MfgDataRoadName"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataRoadName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataEngineName() As String
            Get
                Return CType(Me("MfgDataEngineName"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataEngineName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataMELMEZAProductNumber() As String
            Get
                Return CType(Me("MfgDataMELMEZAProductNumber"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataMELMEZAProductNumber") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataPCBRevisionData() As String
            Get
                Return CType(Me("MfgDataPCBRevisionData"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataPCBRevisionData") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataSoundFilename() As String
            Get
                Return CType(Me("MfgDataSoundFilename"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataSoundFilename") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MfgDataDspCodeFilename() As String
            Get
                Return CType(Me("MfgDataDspCodeFilename"), String)
            End Get
            Set(ByVal value As String)
                Me("MfgDataDspCodeFilename") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.PelreVel._0_betaP.My.MySettings
            Get
                Return Global.PelreVel._0_betaP.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
