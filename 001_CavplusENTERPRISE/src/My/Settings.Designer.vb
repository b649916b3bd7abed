Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.10.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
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
        
        Public CavplusE_DEBUG As Boolean = False
        
        Public CavplusE_DB_VERSION As String
        
        Public CavplusE_SW_Version As String
        
        Public CavplusE_SW_Version_Major As Integer
        
        Public CavplusE_SW_Version_Minor As Integer
        
        Public CavplusE_SW_Version_Build As Integer
        
        Public CavplusE_SW_Version_Revision As Integer
        
        
        Public CavplusE_PrjDB_Path_Name As String
        
        Public CavplusE_PrjDB_Name As String
        
        Public CavplusE_PrjDB_Path As String
        
        Public CavplusE_PrjDB_Framework As String
        
        Public CavplusE_Solvanex_Version As Boolean
        
        Public CavplusE_Solvanex_Job_Path As String
        
        Public CavplusE_Solvanex_Users_Path As String
        
        Public User_NAME As String
        
        Public User_PASS As String
        
        Public User_EMAIL As String
        
        Public User_LOGIN_Date As String
        
        Public User_LOGIN_Framework As String
        
        Public User_SOLVANEX As Boolean
        
        Public User_ADMIN As Boolean
        
        Public User_VIEWER As Boolean
        
        Public USER_LIMITED_PROJECT As Boolean
        
        Public User_SOLVANEX_DEPARTMENT As String
        
        Public User_PROJECT_ACCESSIBLE As String
        
        Public User_MYDOCUMENT_FOLDER As String
        
        Public User_MYDOCUMENT_DBUSERS_FOLDER As String
        
        Public User_MYDOCUMENT_XMLGRID_FOLDER As String
        
        Public User_MYDOCUMENT_XMLREPORT_FOLDER As String
        
        
        
        Public ActiveArea_Cable As Boolean
        
        Public ActiveArea_Connection As Boolean
        
        Public ActiveArea_Route As Boolean
        
        Public ActiveArea_Installation As Boolean
        
        Public PRJ_CurrentFrameworkContract As String
        
        Public PRJ_CurrentFrameworkSystemPlant As String
        
        Public PRJ_CurrentFrameworkMacroArea As String
        
        Public PRJ_CurrentFrameworkArea As String
        
        Public PRJ_CurrentFrameworkPlantType As String
        
        Public PRJ_CurrentFrameworkDocumentType As String
        
        Public PRJ_CurrentFrameworkDescription As String
        
        Public PRJ_CurrentFrameworkLanguage As String
        
        Public PRJ_CurrentFrameworkVoltage As Integer
        
        Public PRJ_CurrentFrameworkTemperatureAmbient As Integer
        
        Public PRJ_CurrentFrameworkTemperatureGround As Integer
        
        
        Public PRJ_CurrentCableId As String
        
        Public PRJ_CurrentCableIdTimestamp As String
        
        Public PRJ_CurrentCable As String
        
        Public PRJ_CurrentCableNoiseLevel As String
        
        Public PRJ_CurrentCableLengthInitial As String
        
        Public PRJ_CurrentCableLengthFinal As String
        
        
        Public PRJ_CurrentCableCode As String
        
        Public PRJ_CurrentCableCodeSection As String
        
        Public PRJ_CurrentCableCodeType As String
        
        Public PRJ_CurrentCableCodeDiameter As String
        
        Public PRJ_CurrentCableCodeDescription1 As String
        
        Public PRJ_CurrentCableCodeDescription2 As String
        
        Public PRJ_CurrentCableCodeDescription3 As String
        
        Public PRJ_CurrentCableCodeGroupCable As String
        
        Public PRJ_CurrentCableCodeGroupFavourite As String
        
        Public PRJ_CurrentCableCodeWpCableType As String
        
        Public PRJ_CurrentCableCodeWpCableTypology As String
        
        Public PRJ_CurrentCableCodeWpSectionGroup As String
        
        Public PRJ_CurrentCableCodeWpCableWires As String
        
        Public PRJ_CurrentCableCodeWireCode As String
        
        Public PRJ_CurrentCableCodeWireCodeDescription As String
        
        Public PRJ_CurrentCableCodeWireNumber As String
        
        
        
        
        
        Public PRJ_CurrentCableFromBoard As String
        
        Public PRJ_CurrentCableFromTerminal As String
        
        Public PRJ_CurrentCableFromConnection As String
        
        Public PRJ_CurrentCableToBoard As String
        
        Public PRJ_CurrentCableToTerminal As String
        
        Public PRJ_CurrentCableToConnection As String
        
        
        
        
        Public PRJ_CurrentRoute As String
        
        Public PRJ_CurrentRouteCode As String
        
        Public PRJ_CurrentRouteNoiseLevel As String
        
        Public PRJ_CurrentRouteLength As String
        
        Public PRJ_CurrentRouteDimension As String
        
        Public PRJ_CurrentRouteType As String
        
        Public PRJ_CurrentRouteSequence As String
        
        Public PRJ_CurrentRouteCodeDescription1 As String
        
        Public PRJ_CurrentRouteCodeDescription2 As String
        
        Public PRJ_CurrentRouteCodeDescription3 As String
        
        Public PRJ_CurrentReel As String
        
        
        
        Public REV_Cable As String
        
        Public REV_Connection As String
        
        Public REV_Route As String
        
        Public REV_Installation As String
        
        Public REV_Reel As String
        
        
        Public CavplusE_Theme As String
        
        Public CavplusE_PrjDB_StrConn As String
        
        Public CavplusE_AnagDB_StrConn As String
        
        Public CavplusE_PrintDB_StrConn As String
        
        Public LorsaNor_StrConn As String
        
        Public CavplusE_LastQRY As String
        
        Public CavplusE_CryptoKEY As String = "YOUR_CRYPTO_KEY_HERE"
        
        'Addresses of the four licence servers pinged at login; shipped empty (Nothing: the ping fails).
        Public CavplusE_LicenseServer_1 As String
        
        Public CavplusE_LicenseServer_2 As String
        
        Public CavplusE_LicenseServer_3 As String
        
        Public CavplusE_LicenseServer_4 As String
        
        Friend BGA_SystemDevices As String() = New String() {"Win32_Processor", "Win32_Keyboard", "Win32_PointingDevice", "Win32_CDROMDrive", "Win32_DiskDrive", "Win32_FloppyDrive", "Win32_TapeDrive", "Win32_1394Controller", "Win32_BaseBoard", "Win32_MotherboardDevice", "Win32_BIOS", "Win32_Bus", "Win32_CacheMemory", "Win32_FloppyController", "Win32_IDEController", "Win32_InfraredDevice", "Win32_IRQResource", "Win32_MemoryArray", "Win32_MemoryDevice", "Win32_OnBoardDevice", "Win32_ParallelPort", "Win32_PCMCIAController", "Win32_PhysicalMemory", "Win32_PhysicalMemoryArray", "Win32_PNPEntity", "Win32_PortConnector", "Win32_PortResource", "Win32_SCSIController", "Win32_SerialPort", "Win32_SerialPortConfiguration", "Win32_SMBIOSMemory", "Win32_SoundDevice", "Win32_SystemEnclosure", "Win32_SystemMemoryResource", "Win32_SystemSlot", "Win32_USBController", "Win32_USBHub", "Win32_NetworkAdapter", "Win32_AssociatedBattery", "Win32_Battery", "Win32_CurrentProbe", "Win32_PortableBattery", "Win32_UninterruptiblePowerSupply", "Win32_VoltageProbe", "Win32_Printer", "Win32_POTSModem", "Win32_POTSModemToSerialPort", "Win32_DesktopMonitor", "Win32_DisplayConfiguration", "Win32_DisplayControllerConfiguration", "Win32_VideoConfiguration", "Win32_VideoController", "Win32_Fan", "Win32_HeatPipe", "Win32_Refrigeration", "Win32_TemperatureProbe"}
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RecentDocuments() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RecentDocuments"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("RecentDocuments") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Last_PrjDB_FilePathName() As String
            Get
                Return CType(Me("Last_PrjDB_FilePathName"),String)
            End Get
            Set
                Me("Last_PrjDB_FilePathName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Last_PrjDB_Framework() As String
            Get
                Return CType(Me("Last_PrjDB_Framework"),String)
            End Get
            Set
                Me("Last_PrjDB_Framework") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UI_ProjectConnection_VerifyDoubleTerminal() As Boolean
            Get
                Return CType(Me("UI_ProjectConnection_VerifyDoubleTerminal"),Boolean)
            End Get
            Set
                Me("UI_ProjectConnection_VerifyDoubleTerminal") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property UI_ProjectCable_CablePropertyDock() As String
            Get
                Return CType(Me("UI_ProjectCable_CablePropertyDock"),String)
            End Get
            Set
                Me("UI_ProjectCable_CablePropertyDock") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UI_ProjectCable_CablePropertyAutoHide() As Boolean
            Get
                Return CType(Me("UI_ProjectCable_CablePropertyAutoHide"),Boolean)
            End Get
            Set
                Me("UI_ProjectCable_CablePropertyAutoHide") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property UI_ProjectCable_CablePropertyWidth() As Integer
            Get
                Return CType(Me("UI_ProjectCable_CablePropertyWidth"),Integer)
            End Get
            Set
                Me("UI_ProjectCable_CablePropertyWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UI_ProjectCable_VerifyNoiseLevel() As Boolean
            Get
                Return CType(Me("UI_ProjectCable_VerifyNoiseLevel"),Boolean)
            End Get
            Set
                Me("UI_ProjectCable_VerifyNoiseLevel") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Dsn=SQLite3 Datasource")>  _
        Public ReadOnly Property ConnectionString() As String
            Get
                Return CType(Me("ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UI_ProjectInstallation_MoveToNextRoute() As Boolean
            Get
                Return CType(Me("UI_ProjectInstallation_MoveToNextRoute"),Boolean)
            End Get
            Set
                Me("UI_ProjectInstallation_MoveToNextRoute") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UI_ProjectCable_CableCodeAlignment() As Boolean
            Get
                Return CType(Me("UI_ProjectCable_CableCodeAlignment"),Boolean)
            End Get
            Set
                Me("UI_ProjectCable_CableCodeAlignment") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UI_ProjectCable_ViewIniFinLength() As Boolean
            Get
                Return CType(Me("UI_ProjectCable_ViewIniFinLength"),Boolean)
            End Get
            Set
                Me("UI_ProjectCable_ViewIniFinLength") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property UI_ProjectCable_OrderCable() As Integer
            Get
                Return CType(Me("UI_ProjectCable_OrderCable"),Integer)
            End Get
            Set
                Me("UI_ProjectCable_OrderCable") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SW_Version() As String
            Get
                Return CType(Me("SW_Version"),String)
            End Get
            Set
                Me("SW_Version") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UI_ProjectCable_ViewWPCableArea() As Boolean
            Get
                Return CType(Me("UI_ProjectCable_ViewWPCableArea"),Boolean)
            End Get
            Set
                Me("UI_ProjectCable_ViewWPCableArea") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UI_ProjectCable_ViewCableJET() As Boolean
            Get
                Return CType(Me("UI_ProjectCable_ViewCableJET"),Boolean)
            End Get
            Set
                Me("UI_ProjectCable_ViewCableJET") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UI_ProjectCable_ViewElectricalDiagramPage() As Boolean
            Get
                Return CType(Me("UI_ProjectCable_ViewElectricalDiagramPage"),Boolean)
            End Get
            Set
                Me("UI_ProjectCable_ViewElectricalDiagramPage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UI_ProjectCable_OrderCableString() As String
            Get
                Return CType(Me("UI_ProjectCable_OrderCableString"),String)
            End Get
            Set
                Me("UI_ProjectCable_OrderCableString") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UI_ProjectCable_TipsCableCode() As Boolean
            Get
                Return CType(Me("UI_ProjectCable_TipsCableCode"),Boolean)
            End Get
            Set
                Me("UI_ProjectCable_TipsCableCode") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UI_Theme() As String
            Get
                Return CType(Me("UI_Theme"),String)
            End Get
            Set
                Me("UI_Theme") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
