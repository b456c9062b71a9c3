' Declares the form's menu items, menu text boxes, combo box and one button, plus the state fields
' that the form's serial, HID, SPI, socket and MQTT code reads and writes. Each control is a
' Friend WithEvents field, so handlers elsewhere in the class can bind to it through Handles
' clauses. The public fields are shared state that any code holding the form can change. No field
' here gets an initial value, so references start as Nothing, numbers as 0 and the Boolean as
' False until something assigns them. The Imports only let types from those namespaces be named
' without qualification.
Imports System.Threading.Thread
Imports System.IO
Imports System.IO.Ports
Imports System.IO.File
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Timers
Imports Microsoft.Win32
Imports Microsoft.Win32.SafeHandles
Imports System.Drawing.Printing
Imports System.Net.Sockets
Imports System.Net
Imports System.Management
Imports CalleTec.Hid

''' <summary>
''' Main form of the Comm Program
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means that assigning a different item to any of these fields moves every
    ''' Handles-bound handler from the old item to the new one, and assigning Nothing detaches them
    ''' all, so replacing an item at run time keeps its event wiring.
    ''' </summary>
    Friend WithEvents DisplaySettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetToFactoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SoftwareResetZRToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PowerManagementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PowerSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeaconIntervalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A combo box hosted inside the menu; its Text is always a string, even when a number is
    ''' typed, so numeric use needs a conversion first.
    ''' </summary>
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents WiFiRadioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MACAddressZ5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetZ4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Like every ToolStripTextBox field here, this accepts any typed text, so its Text can be
    ''' empty or non-numeric whenever it is read.
    ''' </summary>
    Friend WithEvents ToolStripTextBox7 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents GetZ5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductNameZNToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox3 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SetVIDPIDZ9ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WPSPinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetZ7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox5 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents GetZ8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoConnectCCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnCC1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffCC0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloudToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SNDRCVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SizeS1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox4 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TimeoutS2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox6 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ReceiveToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SizeR1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox8 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TimeoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox9 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ModeR3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NormalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupressTONoDMsgToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigureToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPIOGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPIOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RSSICRToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternalBootloaderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VIDPIDToolStripTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents JTAGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendRawDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceiveRawDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExternalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateSetMACAddressToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramMACAddressToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CertificatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Certificate0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Certificate1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KeysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Key0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Key1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContinousRecieveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManufacturingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JTAGResetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents R0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TXPacketSequencingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Stm32f2xToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Stm32f4xToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AWSCertsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StringsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SSLCertKey0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SSLCertKey1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Set0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Set1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Set2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OlimexARMUSBOCDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OLimexARNUSBTINYToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OlimexARMUSBTINYHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The only plain Button in this list; every other control field is a ToolStrip item.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Bcm4390xToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FinishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Set3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenOCDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CYW9WCD1EVAL1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BCM9WCD1EVAl1LToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoopmsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Last of the control fields; as a ToolStripTextBox its Text must be converted, for example
    ''' "250" to 250, before any numeric use.
    ''' </summary>
    Friend WithEvents LoopmsToolStripTextBox As System.Windows.Forms.ToolStripTextBox

    ''' <summary>
    ''' A file of 2,147,483,648 bytes (2 GiB) or more does not fit.
    ''' </summary>
    Public fwFileSize As Int32   ' receive size 
    ''' <summary>
    ''' With VB's default Option Compare Binary, comparing this String with = is case-sensitive, so
    ''' "abc" and "ABC" differ.
    ''' </summary>
    Public mtype As String  ' module type
    ''' <summary>
    ''' Network values are kept as text rather than IPAddress, so no format check happens when they
    ''' are assigned.
    ''' </summary>
    Public netmsk As String
    Public gateway As String ' ip info
    ''' <summary>
    ''' Stored as a String, while SerialPort.BaudRate is an Integer, so "115200" must become 115200
    ''' before it can be used there.
    ''' </summary>
    Public baudrate As String
    ''' <summary>
    ''' An Int32 flag, not a Boolean; it reads 0 until assigned.
    ''' </summary>
    Public cdFlag As Int32 ' carrier detect flag
    ''' <summary>
    ''' Starts as Nothing, so any read or write through it before assignment throws
    ''' NullReferenceException.
    ''' </summary>
    Public serialPortStream As IO.FileStream
    ''' <summary>
    ''' A SafeFileHandle releases its operating-system handle when disposed or finalized; IsInvalid
    ''' and IsClosed tell whether it can still be used.
    ''' </summary>
    Public uartHandle As SafeFileHandle
#Region "HID Communications"
    ' handle to device notifications 
    Private deviceNotificationHandle As IntPtr
    ' True when we have exclusive access to the device. That way, nothing else can 
    ' try to send data to it while we're sending a report.
    Private exclusiveAccess As Boolean
    ''' <summary>
    ''' Also starts as Nothing; code must check it before reading or writing through it.
    ''' </summary>
    Private fileStreamdevicedata As System.IO.FileStream
    Private hidHandle As SafeFileHandle
    'a tab delimited list of every type of HID usage.
    Private hidUsage As String
    '
    ' class-level variables for HID communication
    '
    ' a name we'll use to create the device on the file system
    Private myDevicePathName As String
    ''' <summary>
    ''' Shared, so one timer serves every Form1 instance. A System.Timers.Timer raises Elapsed on a
    ''' thread-pool thread unless SynchronizingObject is set, so handlers that touch controls have
    ''' to marshal back with Invoke or BeginInvoke.
    ''' </summary>
    Private Shared tmrReadTimeout As System.Timers.Timer
    ''' <summary>
    ''' Follows the same threading rule as tmrReadTimeout; AutoReset defaults to True, so once
    ''' started it keeps firing each Interval until stopped.
    ''' </summary>
    Private Shared tmrContinuousDataCollect As System.Timers.Timer
    'hid globals
#End Region
#Region "SPI Communications"
    ''' <summary>
    ''' One statement declares two Integers; both start at 0.
    ''' </summary>
    Public ch_spiPort, aa_spiPort As Integer
    Public spiTXlen As Int32
    ''' <summary>
    ''' Strings are immutable, so appending to this buffer builds a new string each time, and the
    ''' cost grows with its length.
    ''' </summary>
    Public spiRXbuf As String
    ''' <summary>
    ''' UInt16 holds 0 to 65535. With VB's default overflow checking, adding 1 to 65535 throws
    ''' OverflowException instead of wrapping to 0, and going below 0 throws as well.
    ''' </summary>
    Public inCNT As UInt16
    Public outCNT As UInt16
    ''' <summary>
    ''' Int32 values that read 0 until assigned.
    ''' </summary>
    Public sdrdy As Int32
    Public scrdy As Int32
    Public jtag As String
    ''' <summary>
    ''' A path kept as a plain String; nothing checks that it names an existing file when it is
    ''' assigned.
    ''' </summary>
    Public stLinkPath As String
#End Region
    ''' <summary>
    ''' Left unassigned it is 0, which the trailing comment maps to client mode; any other value
    ''' besides 1 matches neither listed mode.
    ''' </summary>
    Public socketP0 As Int32      ' 0=client, 1=listener
    ''' <summary>
    ''' Topic strings start as Nothing; Len(Nothing) returns 0, but calling .Length on Nothing
    ''' throws.
    ''' </summary>
    Public pbtopic As String
    Public sbtopic As String
    ''' <summary>
    ''' Like the topics, these MQTT strings are Nothing until assigned, so instance members called
    ''' on them before then throw.
    ''' </summary>
    Public mqttmode As String      ' mqtt mode
    Public mqttun As String     ' mqtt username
    Public mqttpswd As String ' mqtt password
    ''' <summary>
    ''' An Int32 count, so at most 2,147,483,647; negative values are representable and the type
    ''' does not reject them.
    ''' </summary>
    Public nob As Int32          ' number of bytes
#Region "webServer Globals"
    ''' <summary>
    ''' The port is stored as text, for example "5000", so it must be converted to an Integer before
    ''' it can go into an IPEndPoint.
    ''' </summary>
    Public remoteEPaddr As String  ' the address of the remote device when accept occurs
    Public remoteEPport As String  ' the port of the remote device when accept occurs
#End Region
    ''' <summary>
    ''' Kept apart from remoteEPaddr and remoteEPport, so the two pairs can hold different end
    ''' points once either is reassigned.
    ''' </summary>
    Public lastRemoteIP As String
    Public lastRemotePort As String
    ''' <summary>
    ''' A Boolean that reads False until assigned.
    ''' </summary>
    Public ps As Boolean

End Class
