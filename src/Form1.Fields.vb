' Holds the form's shared state: two byte-array queues, each declared beside its own lock object,
' plus default settings, timeouts, buffer sizes and debug switches, with a constructor that builds
' the designer controls and a Dispose that releases them. Every field gets its value from its
' initializer when the form is constructed, in declaration order. Values computed from earlier
' fields therefore use those fields' initial numbers and do not track later changes.
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Queue(Of T) is not safe for concurrent use, so any code reaching rcvQ from more than one
    ''' thread must synchronize on rcvQLock, the object declared beside it; sndQ and sndQLock form
    ''' the same pair.
    ''' </summary>
    Public rcvQ As New Queue(Of Byte())
    Public rcvQLock As New Object
    Public sndQ As New Queue(Of Byte())
    Public sndQLock As New Object
    Public fcnt As Integer = 0
    Public rsize_count As Integer = 1
    Public mac_loc As Integer = 0
    Public OPENOCD_BCM_VER As Object = ""
    Public OPENOCD_OLIMEX_VER As Object = "_0.9.0"
    Public ssid As String = "eswifi_demo"
    Public pass As String = "LetMeInNow"
    Public security As Integer = 4
    Public dhcp As Integer = 1
    Public ipaddr As String = "169.254.119.54"
    Public spTimeout As Integer = 100
    Public rcvTimeout As Integer = 10000
    Public sndTimeout As Integer = 15000
    ''' <summary>
    ''' Computed once at construction: 10000 + 500 gives 10500, and it keeps that value even if
    ''' rcvTimeout is changed later.
    ''' </summary>
    Public cmdTimeout As Integer = rcvTimeout + 500
    Public infinite As Boolean = False
    Public comPort As String = ""
    Public debugEcho As Boolean = True
    Public debugWiFi As Boolean = False
    Public debugData As Boolean = False
    Public debugRcvData As Boolean = False
    Public debugBlock As Boolean = False
    Public debugBLK As Boolean = False
    Public debugComPort As Boolean = False
    Public performanceDisplay As Boolean = False
    Public startUp As Boolean = True
    Public appCancel As Boolean = False
    Public op As Boolean = False
    Public mode As String = ""
    Public upcore As String = ""
    Public cmdmode As Integer = 1
    Public delim As String = vbCrLf
    Public atcmdset As Integer = -1
    Public stopCnt As Integer = 0
    ''' <summary>
    ''' Class-level fields declared with Dim are Private, unlike the Public fields around them.
    ''' </summary>
    Dim tarray() As Char = {ChrW(&H15), ChrW(0)}
    Dim debugNAK As Boolean = False
    Dim txdelay As Integer = 0
    Dim cr_quit As Integer = 0
    Public hostif As String = "UART"
    Private myDeviceDetected As Boolean = False
    Dim transferInProgress As Boolean = False
    Dim MyDebugging As New Debugging
    Dim MyDeviceManagement As New DeviceManagement
    Dim MyHid As New Hid
    Public debugHID As Boolean = False
    Public devFound As Boolean = False
    Public ATCMDIN As Integer = 1
    Public ATCMDINSZ As Integer = 64
    Public ATDATAIN As Integer = 2
    Public ATDATAINSZ As Integer = 64
    Public ATCMDOUT As Integer = 7
    Public ATCMDOUTSZ As Integer = 64
    Public debugSPI As Boolean = False
    Public debugSPIdata As Boolean = False
    ''' <summary>
    ''' VB array declarations give the upper index, so spiTX has 1517 elements, spiRX 257 and
    ''' nlarray 257.
    ''' </summary>
    Public spiTX(1516) As Byte
    Public spiRX(256) As Byte
    Public reqLock As Boolean = False
    Public Lock As Boolean = False
    Public spiRdBytes As Integer = 20
    Public dedugWRSPI As Boolean = False
    Public nlarray(256) As Byte
    Public spiMaster As Int32 = 0
    Public spiReadChar As Byte = 10
    Public blksdrdy As Boolean = False
    Public ccnt As Integer = 0
    Public eom As String = vbCrLf & "> "
    Public jtagDebug As Boolean = False
    Public proto As Integer = 0
    Public locport As Integer = 5024
    Public remip As String = "192.168.1.3"
    Public dns As Integer = 0
    Public remport As Integer = 5025
    Public scmode As Integer = 1
    Public sfrepeat As Integer = 1
    Public sfchunkmin As Integer = 1000
    Public sfchunkmax As Integer = 1200
    Public csFlag As Boolean = False
    Public csAppCancel As Boolean = False
    Public debugTFTP As Boolean = False
    Public serverAddr As String = "192.168.1.4"
    Public serverPort As Integer = 69
    Public localPath As String = ""
    Public localFile As String = "eSWiFiPR.txt"
    Public remoteFile As String = "eSWiFiPR1.txt"
    Public tftphdr As Integer = 4
    Public rcvhdr As Integer = 4
    ''' <summary>
    ''' With tftphdr at 4 this is 1460 - 4 - 2 = 1454, and rcvbufsize adds 4 + 2 back to give 1460;
    ''' both are fixed at construction, so changing tftphdr later leaves them as they are.
    ''' </summary>
    Public octets As Integer = 1460 - tftphdr - 2
    Public rcvbufsize As Integer = octets + 4 + 2
    Public rcvend As Integer = 4
    Public maxRetries As Integer = 100
    Public webServerAddr As String = "192.168.1.4"
    Public webServerPort As Integer = 80
    Public webServerRoot As String = ""
    Public webServerDefaultPage As String = "about_us.html"
    Public DoStop As Boolean = False
    Public webRcvHdr As Integer = 0
    Public webRcvBufSize As Integer = 1460
    Public webRcvEnd As Integer = 0
    Public firstAccept As Boolean = True
    Public wsAppString As String = "[DEMO WS] "
    ''' <summary>
    ''' Taken from rcvTimeout's initial value, so it is 9999 and does not follow later changes to
    ''' rcvTimeout.
    ''' </summary>
    Public wbsRcvTimeout As Integer = rcvTimeout - 1
    Public wsMaxHTTP As Integer = 400
    Public wsBacklog As Integer = 6
    Public wsUseS1 As Boolean = False
    Public wsUseS3 As Boolean = True
    Public wsUseP7 As Boolean = True
    Public wsHideP7 As Boolean = True
    Public wsUseAltAM As Boolean = True
    Public wsUseAltAMPollInt As Integer = 100
    Public wsDbgMsg As Boolean = False
    Public wsHTTPeror As Boolean = False
    Public rtr As Boolean = False
    Public pingTarget As String = "0.0.0.0"
    Public pingRepeat As String = "0"
    Public pingDelay As String = "0"
    Public cloudDeviceXML As String = ""
    Public cloudXMLPath As String = ""
    Dim raw As Boolean = False
    Public rcvcnt As Integer = 0
    Public rcvbcnt As Integer = 0
    ''' <summary>
    ''' Holds indices 0 through 15, sixteen slots in all.
    ''' </summary>
    Public field(15) As String
    Dim bw As New System.ComponentModel.BackgroundWorker
    Dim bwDRDY As New System.ComponentModel.BackgroundWorker
    Dim spAppCancel As Boolean = False
    Dim spMode As Boolean = False
    Dim B1Mode As Object = 0
    Dim B1ss As Object = 0
    Dim B2Mode As Object = 0

    ''' <summary>
    ''' Field initializers run before the constructor body, so every default above is already in
    ''' place when InitializeComponent creates the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form disposal still runs if releasing components
        ' throws.
        Try
            ' Components are released only on an explicit Dispose call, where disposing is True,
            ' and not during finalization; the step is skipped when no components container was
            ' created.
            If disposing AndAlso Not components Is Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
