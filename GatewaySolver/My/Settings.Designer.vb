Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.1.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced),  _
     Global.System.Configuration.SettingsProviderAttribute(GetType(GatewaySettingsProvider))>  _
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
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property TestMode() As Boolean
            Get
                Return CType(Me("TestMode"),Boolean)
            End Get
            Set
                Me("TestMode") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("90")>  _
        Public Property MaxPollTimes() As Integer
            Get
                Return CType(Me("MaxPollTimes"),Integer)
            End Get
            Set
                Me("MaxPollTimes") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public Property PollIntervalSeconds() As Integer
            Get
                Return CType(Me("PollIntervalSeconds"),Integer)
            End Get
            Set
                Me("PollIntervalSeconds") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property GATEWAYSenderID() As String
            Get
                Return CType(Me("GATEWAYSenderID"),String)
            End Get
            Set
                Me("GATEWAYSenderID") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property GATEWAYAuthenticationValue() As String
            Get
                Return CType(Me("GATEWAYAuthenticationValue"),String)
            End Get
            Set
                Me("GATEWAYAuthenticationValue") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property HMRCTaxOfficeNumber() As String
            Get
                Return CType(Me("HMRCTaxOfficeNumber"),String)
            End Get
            Set
                Me("HMRCTaxOfficeNumber") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property HMRCTaxOfficeReference() As String
            Get
                Return CType(Me("HMRCTaxOfficeReference"),String)
            End Get
            Set
                Me("HMRCTaxOfficeReference") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CompanyName() As String
            Get
                Return CType(Me("CompanyName"),String)
            End Get
            Set
                Me("CompanyName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UTR() As String
            Get
                Return CType(Me("UTR"),String)
            End Get
            Set
                Me("UTR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property AORef() As String
            Get
                Return CType(Me("AORef"),String)
            End Get
            Set
                Me("AORef") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Let me choose (default)")>  _
        Public Property DefaultVerificationSetting() As String
            Get
                Return CType(Me("DefaultVerificationSetting"),String)
            End Get
            Set
                Me("DefaultVerificationSetting") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DebugMode() As Boolean
            Get
                Return CType(Me("DebugMode"),Boolean)
            End Get
            Set
                Me("DebugMode") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowAllVerificationFields() As Boolean
            Get
                Return CType(Me("ShowAllVerificationFields"),Boolean)
            End Get
            Set
                Me("ShowAllVerificationFields") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property StripQuotes() As Boolean
            Get
                Return CType(Me("StripQuotes"),Boolean)
            End Get
            Set
                Me("StripQuotes") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property StripFirstLine() As Boolean
            Get
                Return CType(Me("StripFirstLine"),Boolean)
            End Get
            Set
                Me("StripFirstLine") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AutoBusinessType() As Boolean
            Get
                Return CType(Me("AutoBusinessType"),Boolean)
            End Get
            Set
                Me("AutoBusinessType") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property isNewInstall() As Boolean
            Get
                Return CType(Me("isNewInstall"),Boolean)
            End Get
            Set
                Me("isNewInstall") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property EasyBuild_TradingNameHack() As Boolean
            Get
                Return CType(Me("EasyBuild_TradingNameHack"),Boolean)
            End Get
            Set
                Me("EasyBuild_TradingNameHack") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property EasyBuild_SwapNames() As Boolean
            Get
                Return CType(Me("EasyBuild_SwapNames"),Boolean)
            End Get
            Set
                Me("EasyBuild_SwapNames") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property useISACredentials() As Boolean
            Get
                Return CType(Me("useISACredentials"),Boolean)
            End Get
            Set
                Me("useISACredentials") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ProxyString() As String
            Get
                Return CType(Me("ProxyString"),String)
            End Get
            Set
                Me("ProxyString") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property VerificationLogFilePath() As String
            Get
                Return CType(Me("VerificationLogFilePath"),String)
            End Get
            Set
                Me("VerificationLogFilePath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property LogVerifications() As Boolean
            Get
                Return CType(Me("LogVerifications"),Boolean)
            End Get
            Set
                Me("LogVerifications") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DisableAutomaticUpdates() As Boolean
            Get
                Return CType(Me("DisableAutomaticUpdates"),Boolean)
            End Get
            Set
                Me("DisableAutomaticUpdates") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UnattendedOperation() As Boolean
            Get
                Return CType(Me("UnattendedOperation"),Boolean)
            End Get
            Set
                Me("UnattendedOperation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UseAgentCredentials() As Boolean
            Get
                Return CType(Me("UseAgentCredentials"),Boolean)
            End Get
            Set
                Me("UseAgentCredentials") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property BasicLogging() As Boolean
            Get
                Return CType(Me("BasicLogging"),Boolean)
            End Get
            Set
                Me("BasicLogging") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property TXTLogFilepath() As String
            Get
                Return CType(Me("TXTLogFilepath"),String)
            End Get
            Set
                Me("TXTLogFilepath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property XMLLogFilepath() As String
            Get
                Return CType(Me("XMLLogFilepath"),String)
            End Get
            Set
                Me("XMLLogFilepath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property VATReg() As String
            Get
                Return CType(Me("VATReg"),String)
            End Get
            Set
                Me("VATReg") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property GATEWAYSenderID_VAT() As String
            Get
                Return CType(Me("GATEWAYSenderID_VAT"),String)
            End Get
            Set
                Me("GATEWAYSenderID_VAT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property GATEWAYAuthenticationValue_VAT() As String
            Get
                Return CType(Me("GATEWAYAuthenticationValue_VAT"),String)
            End Get
            Set
                Me("GATEWAYAuthenticationValue_VAT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UseLegacyHardwareFingerprint() As Boolean
            Get
                Return CType(Me("UseLegacyHardwareFingerprint"),Boolean)
            End Get
            Set
                Me("UseLegacyHardwareFingerprint") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property HardwareFingerPrintVersion2() As String
            Get
                Return CType(Me("HardwareFingerPrintVersion2"),String)
            End Get
            Set
                Me("HardwareFingerPrintVersion2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UploadedByEmail() As String
            Get
                Return CType(Me("UploadedByEmail"),String)
            End Get
            Set
                Me("UploadedByEmail") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LicensedCompanyPasscodes() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("LicensedCompanyPasscodes"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("LicensedCompanyPasscodes") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MSSQLConnectionString() As String
            Get
                Return CType(Me("MSSQLConnectionString"),String)
            End Get
            Set
                Me("MSSQLConnectionString") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property HardwareFingerprint() As String
            Get
                Return CType(Me("HardwareFingerprint"),String)
            End Get
            Set
                Me("HardwareFingerprint") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AllowAncientCIS300() As Boolean
            Get
                Return CType(Me("AllowAncientCIS300"),Boolean)
            End Get
            Set
                Me("AllowAncientCIS300") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LastPartialProfileReview() As String
            Get
                Return CType(Me("LastPartialProfileReview"),String)
            End Get
            Set
                Me("LastPartialProfileReview") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AwaitingInitialLicenceIdentity() As Boolean
            Get
                Return CType(Me("AwaitingInitialLicenceIdentity"),Boolean)
            End Get
            Set
                Me("AwaitingInitialLicenceIdentity") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LastSettingsUpgrade() As String
            Get
                Return CType(Me("LastSettingsUpgrade"),String)
            End Get
            Set
                Me("LastSettingsUpgrade") = value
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
        Friend ReadOnly Property Settings() As Global.Gateway_Solver.My.MySettings
            Get
                Return Global.Gateway_Solver.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
