Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"),  _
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
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("eswifi_demo")>  _
        Public Property SSID() As String
            Get
                Return CType(Me("SSID"),String)
            End Get
            Set
                Me("SSID") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LetMeInNow")>  _
        Public Property PASS() As String
            Get
                Return CType(Me("PASS"),String)
            End Get
            Set
                Me("PASS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property SECURITY() As String
            Get
                Return CType(Me("SECURITY"),String)
            End Get
            Set
                Me("SECURITY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.0.0.0")>  _
        Public Property TFTPSERVERADDR() As String
            Get
                Return CType(Me("TFTPSERVERADDR"),String)
            End Get
            Set
                Me("TFTPSERVERADDR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("69")>  _
        Public Property TFTPSERVERPORT() As String
            Get
                Return CType(Me("TFTPSERVERPORT"),String)
            End Get
            Set
                Me("TFTPSERVERPORT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property TFTPLFP() As String
            Get
                Return CType(Me("TFTPLFP"),String)
            End Get
            Set
                Me("TFTPLFP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ISM4319M3L44PB.pdf")>  _
        Public Property TFTPLFN() As String
            Get
                Return CType(Me("TFTPLFN"),String)
            End Get
            Set
                Me("TFTPLFN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ISM4319M3L44PB1.pdf")>  _
        Public Property TFTPRFN() As String
            Get
                Return CType(Me("TFTPRFN"),String)
            End Get
            Set
                Me("TFTPRFN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("80")>  _
        Public Property WEBPORT() As String
            Get
                Return CType(Me("WEBPORT"),String)
            End Get
            Set
                Me("WEBPORT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property WEBRP() As String
            Get
                Return CType(Me("WEBRP"),String)
            End Get
            Set
                Me("WEBRP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("about_us.html")>  _
        Public Property WEBDP() As String
            Get
                Return CType(Me("WEBDP"),String)
            End Get
            Set
                Me("WEBDP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("192.168.1.1")>  _
        Public Property WEBADDR() As String
            Get
                Return CType(Me("WEBADDR"),String)
            End Get
            Set
                Me("WEBADDR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property DHCP() As String
            Get
                Return CType(Me("DHCP"),String)
            End Get
            Set
                Me("DHCP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("169.254.119.54")>  _
        Public Property IPADDR() As String
            Get
                Return CType(Me("IPADDR"),String)
            End Get
            Set
                Me("IPADDR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property COMPORT() As String
            Get
                Return CType(Me("COMPORT"),String)
            End Get
            Set
                Me("COMPORT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property PROTO() As String
            Get
                Return CType(Me("PROTO"),String)
            End Get
            Set
                Me("PROTO") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5024")>  _
        Public Property LOCPORT() As String
            Get
                Return CType(Me("LOCPORT"),String)
            End Get
            Set
                Me("LOCPORT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.0.0.0")>  _
        Public Property REMIP() As String
            Get
                Return CType(Me("REMIP"),String)
            End Get
            Set
                Me("REMIP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5025")>  _
        Public Property REMPORT() As String
            Get
                Return CType(Me("REMPORT"),String)
            End Get
            Set
                Me("REMPORT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property SCMODE() As String
            Get
                Return CType(Me("SCMODE"),String)
            End Get
            Set
                Me("SCMODE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("192.168.1.0")>  _
        Public Property RPDESTADDR() As String
            Get
                Return CType(Me("RPDESTADDR"),String)
            End Get
            Set
                Me("RPDESTADDR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("00:00:00:00:00:00")>  _
        Public Property RPDESTMAC() As String
            Get
                Return CType(Me("RPDESTMAC"),String)
            End Get
            Set
                Me("RPDESTMAC") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("192.168.1.0")>  _
        Public Property RPSRCADDR() As String
            Get
                Return CType(Me("RPSRCADDR"),String)
            End Get
            Set
                Me("RPSRCADDR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("00:00:00:00:00:00")>  _
        Public Property RPSRCMAC() As String
            Get
                Return CType(Me("RPSRCMAC"),String)
            End Get
            Set
                Me("RPSRCMAC") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("41")>  _
        Public Property PACKETFILTER() As String
            Get
                Return CType(Me("PACKETFILTER"),String)
            End Get
            Set
                Me("PACKETFILTER") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property CSDELAY() As String
            Get
                Return CType(Me("CSDELAY"),String)
            End Get
            Set
                Me("CSDELAY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1024")>  _
        Public Property CSSIZE() As String
            Get
                Return CType(Me("CSSIZE"),String)
            End Get
            Set
                Me("CSSIZE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1000")>  _
        Public Property SPICLOCK() As String
            Get
                Return CType(Me("SPICLOCK"),String)
            End Get
            Set
                Me("SPICLOCK") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property RPMODE() As String
            Get
                Return CType(Me("RPMODE"),String)
            End Get
            Set
                Me("RPMODE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property CSPCNT() As String
            Get
                Return CType(Me("CSPCNT"),String)
            End Get
            Set
                Me("CSPCNT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("115200")>  _
        Public Property UARTBAUDRATE() As String
            Get
                Return CType(Me("UARTBAUDRATE"),String)
            End Get
            Set
                Me("UARTBAUDRATE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MFGCP1() As String
            Get
                Return CType(Me("MFGCP1"),String)
            End Get
            Set
                Me("MFGCP1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MFGCP2() As String
            Get
                Return CType(Me("MFGCP2"),String)
            End Get
            Set
                Me("MFGCP2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MFGCP3() As String
            Get
                Return CType(Me("MFGCP3"),String)
            End Get
            Set
                Me("MFGCP3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MFGCP4() As String
            Get
                Return CType(Me("MFGCP4"),String)
            End Get
            Set
                Me("MFGCP4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MFGJP1() As String
            Get
                Return CType(Me("MFGJP1"),String)
            End Get
            Set
                Me("MFGJP1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MFGJP2() As String
            Get
                Return CType(Me("MFGJP2"),String)
            End Get
            Set
                Me("MFGJP2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MFGJP3() As String
            Get
                Return CType(Me("MFGJP3"),String)
            End Get
            Set
                Me("MFGJP3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MFGJP4() As String
            Get
                Return CType(Me("MFGJP4"),String)
            End Get
            Set
                Me("MFGJP4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-60")>  _
        Public Property MFGRSSI() As String
            Get
                Return CType(Me("MFGRSSI"),String)
            End Get
            Set
                Me("MFGRSSI") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property MFGFR() As String
            Get
                Return CType(Me("MFGFR"),String)
            End Get
            Set
                Me("MFGFR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property MFGPING() As String
            Get
                Return CType(Me("MFGPING"),String)
            End Get
            Set
                Me("MFGPING") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property MFGSCRN() As String
            Get
                Return CType(Me("MFGSCRN"),String)
            End Get
            Set
                Me("MFGSCRN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property MFGVERIFY() As String
            Get
                Return CType(Me("MFGVERIFY"),String)
            End Get
            Set
                Me("MFGVERIFY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property MFGPOF() As String
            Get
                Return CType(Me("MFGPOF"),String)
            End Get
            Set
                Me("MFGPOF") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute(".")>  _
        Public Property MACFILE() As String
            Get
                Return CType(Me("MACFILE"),String)
            End Get
            Set
                Me("MACFILE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property DNS() As String
            Get
                Return CType(Me("DNS"),String)
            End Get
            Set
                Me("DNS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Publish Topic")>  _
        Public Property PBTOPIC() As String
            Get
                Return CType(Me("PBTOPIC"),String)
            End Get
            Set
                Me("PBTOPIC") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Subscribe Topic")>  _
        Public Property SBTOPIC() As String
            Get
                Return CType(Me("SBTOPIC"),String)
            End Get
            Set
                Me("SBTOPIC") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("MQTT Mode")>  _
        Public Property MQTTMODE() As String
            Get
                Return CType(Me("MQTTMODE"),String)
            End Get
            Set
                Me("MQTTMODE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("User Name")>  _
        Public Property MQTTUN() As String
            Get
                Return CType(Me("MQTTUN"),String)
            End Get
            Set
                Me("MQTTUN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Password")>  _
        Public Property MQTTPSWD() As String
            Get
                Return CType(Me("MQTTPSWD"),String)
            End Get
            Set
                Me("MQTTPSWD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property SOCKETP0() As Integer
            Get
                Return CType(Me("SOCKETP0"),Integer)
            End Get
            Set
                Me("SOCKETP0") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property WLPORT0() As String
            Get
                Return CType(Me("WLPORT0"),String)
            End Get
            Set
                Me("WLPORT0") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property WLPORT1() As String
            Get
                Return CType(Me("WLPORT1"),String)
            End Get
            Set
                Me("WLPORT1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property WLPORT2() As String
            Get
                Return CType(Me("WLPORT2"),String)
            End Get
            Set
                Me("WLPORT2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property WLPORT3() As String
            Get
                Return CType(Me("WLPORT3"),String)
            End Get
            Set
                Me("WLPORT3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property P9() As String
            Get
                Return CType(Me("P9"),String)
            End Get
            Set
                Me("P9") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.CalleTec.My.MySettings
            Get
                Return Global.CalleTec.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
