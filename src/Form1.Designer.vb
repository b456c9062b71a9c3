Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearScreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.InstallDriversToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CYW9WCD1EVAL1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BCM9WCD1EVAl1LToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpdateFrimwareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlashAddrToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.ConfigureToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EVBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.STLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OlimexARMUSBOCDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OLimexARNUSBTINYToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OlimexARMUSBTINYHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerifyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateSetMACAddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InternalBootloaderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AWSCertsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SSLCertKey0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SSLCertKey1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StringsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ManufacturingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialPortToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigureToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeBaudRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BaudRateToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.CloseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SPIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModeToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox21 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripComboBox3 = New System.Windows.Forms.ToolStripComboBox()
        Me.FindDeviceToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeClockRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox4 = New System.Windows.Forms.ToolStripComboBox()
        Me.HIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.PIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox()
        Me.FindDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TXPacketSequencingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FactoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveZ1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearZ2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplaySettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MACAddressZ5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetZ4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox7 = New System.Windows.Forms.ToolStripTextBox()
        Me.GetZ5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductNameZNToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox3 = New System.Windows.Forms.ToolStripTextBox()
        Me.SetVIDPIDZ9ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VIDPIDToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.WPSPinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetZ7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox5 = New System.Windows.Forms.ToolStripTextBox()
        Me.GetZ8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetToFactoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResetFactoryDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PowerManagementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PowerSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OffToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeaconIntervalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.WiFiRadioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OffToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SoftwareResetZRToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramMACAddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JTAGResetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Stm32f2xToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Stm32f4xToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bcm4390xToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GPIOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProtocolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TCPToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisconnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Set0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Set1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Set2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Set3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CertificatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Certificate0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Certificate1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Key0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Key1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SNDRCVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SizeS1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox4 = New System.Windows.Forms.ToolStripTextBox()
        Me.TimeoutS2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox6 = New System.Windows.Forms.ToolStripTextBox()
        Me.ReceiveToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SizeR1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox8 = New System.Windows.Forms.ToolStripTextBox()
        Me.TimeoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox9 = New System.Windows.Forms.ToolStripTextBox()
        Me.ModeR3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupressTONoDMsgToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.R0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendRawDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendMultipleRawFramesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NumberOfPacketsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox14 = New System.Windows.Forms.ToolStripTextBox()
        Me.SizeOfDataPayloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox13 = New System.Windows.Forms.ToolStripTextBox()
        Me.DelayBetweenPacketsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox15 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.DestinationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IPAddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox16 = New System.Windows.Forms.ToolStripTextBox()
        Me.MACAddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox19 = New System.Windows.Forms.ToolStripTextBox()
        Me.SourceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IPAddressToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox18 = New System.Windows.Forms.ToolStripTextBox()
        Me.MACAddressToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox17 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.SendPacketsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiveRawDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.StartToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccessPointToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ApplicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommInterfaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GPIOGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProtocolToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScanToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SystemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NetworkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccessPointToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccessPointNoWebPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccessPointExitDirectAEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GetLastAPDHCPAddressAAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuitAPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AutoConnectCCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnCC1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OffCC0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigureToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.JoinToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RSSICRToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CountryCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox20 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MulticastMACToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox11 = New System.Windows.Forms.ToolStripTextBox()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox12 = New System.Windows.Forms.ToolStripTextBox()
        Me.FilterModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox10 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepeatToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.DelayToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.ExecuteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigureToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExecuteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LocalEchoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WiFiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ESWiFiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OffToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TempToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JTAGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenOCDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CurrentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Windows7SoftAPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeStampToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoopmsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoopmsToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.ApplicationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloudToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigureToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoteDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmartMeterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StreamingMediaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TFTPClientToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigureToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisconnectToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.StartTFTPServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebServerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigureToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContinuousSendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox23 = New System.Windows.Forms.ToolStripTextBox()
        Me.PacketDelayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox24 = New System.Windows.Forms.ToolStripTextBox()
        Me.PacketsGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox22 = New System.Windows.Forms.ToolStripTextBox()
        Me.WaitTimemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox25 = New System.Windows.Forms.ToolStripTextBox()
        Me.DriveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InternalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExternalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContinousRecieveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManufacturingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendFIleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BinaryFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowDrop = True
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.SetupToolStripMenuItem, Me.ModeToolStripMenuItem, Me.GPIOToolStripMenuItem, Me.ProtocolToolStripMenuItem, Me.SNDRCVToolStripMenuItem, Me.StatusToolStripMenuItem, Me.NetworkToolStripMenuItem, Me.HelpToolStripMenuItem1, Me.ApplicationsToolStripMenuItem, Me.SendFIleToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(16, 4, 0, 4)
        Me.MenuStrip1.Size = New System.Drawing.Size(1642, 53)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearScreenToolStripMenuItem, Me.CopyToClipboardToolStripMenuItem, Me.ToolStripSeparator4, Me.InstallDriversToolStripMenuItem, Me.ToolStripSeparator2, Me.UpdateFrimwareToolStripMenuItem, Me.ToolStripSeparator1, Me.ManufacturingToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(107, 45)
        Me.ToolStripMenuItem1.Text = "Menu"
        '
        'ClearScreenToolStripMenuItem
        '
        Me.ClearScreenToolStripMenuItem.Name = "ClearScreenToolStripMenuItem"
        Me.ClearScreenToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.ClearScreenToolStripMenuItem.Text = "Clear Screen"
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy to Clipboard"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(337, 6)
        '
        'InstallDriversToolStripMenuItem
        '
        Me.InstallDriversToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CYW9WCD1EVAL1ToolStripMenuItem, Me.BCM9WCD1EVAl1LToolStripMenuItem})
        Me.InstallDriversToolStripMenuItem.Name = "InstallDriversToolStripMenuItem"
        Me.InstallDriversToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.InstallDriversToolStripMenuItem.Text = "Install Drivers"
        '
        'CYW9WCD1EVAL1ToolStripMenuItem
        '
        Me.CYW9WCD1EVAL1ToolStripMenuItem.Name = "CYW9WCD1EVAL1ToolStripMenuItem"
        Me.CYW9WCD1EVAL1ToolStripMenuItem.Size = New System.Drawing.Size(443, 46)
        Me.CYW9WCD1EVAL1ToolStripMenuItem.Text = "CYW9WCD1EVAL1"
        '
        'BCM9WCD1EVAl1LToolStripMenuItem
        '
        Me.BCM9WCD1EVAl1LToolStripMenuItem.Name = "BCM9WCD1EVAl1LToolStripMenuItem"
        Me.BCM9WCD1EVAl1LToolStripMenuItem.Size = New System.Drawing.Size(443, 46)
        Me.BCM9WCD1EVAl1LToolStripMenuItem.Text = "BCM9WCD1EVAl1(Legacy)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(337, 6)
        '
        'UpdateFrimwareToolStripMenuItem
        '
        Me.UpdateFrimwareToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddressToolStripMenuItem, Me.ConfigureToolStripMenuItem1, Me.VerifyToolStripMenuItem, Me.UpdateToolStripMenuItem, Me.UpdateSetMACAddressToolStripMenuItem, Me.InternalBootloaderToolStripMenuItem, Me.CustomizeToolStripMenuItem})
        Me.UpdateFrimwareToolStripMenuItem.Name = "UpdateFrimwareToolStripMenuItem"
        Me.UpdateFrimwareToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.UpdateFrimwareToolStripMenuItem.Text = "Firmware"
        '
        'AddressToolStripMenuItem
        '
        Me.AddressToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FlashAddrToolStripTextBox})
        Me.AddressToolStripMenuItem.Name = "AddressToolStripMenuItem"
        Me.AddressToolStripMenuItem.Size = New System.Drawing.Size(415, 46)
        Me.AddressToolStripMenuItem.Text = "Address"
        '
        'FlashAddrToolStripTextBox
        '
        Me.FlashAddrToolStripTextBox.Name = "FlashAddrToolStripTextBox"
        Me.FlashAddrToolStripTextBox.Size = New System.Drawing.Size(152, 47)
        Me.FlashAddrToolStripTextBox.Text = "0x08000000"
        '
        'ConfigureToolStripMenuItem1
        '
        Me.ConfigureToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EVBToolStripMenuItem, Me.JLinkToolStripMenuItem, Me.STLinkToolStripMenuItem, Me.OlimexARMUSBOCDToolStripMenuItem, Me.OLimexARNUSBTINYToolStripMenuItem, Me.OlimexARMUSBTINYHToolStripMenuItem})
        Me.ConfigureToolStripMenuItem1.Name = "ConfigureToolStripMenuItem1"
        Me.ConfigureToolStripMenuItem1.Size = New System.Drawing.Size(415, 46)
        Me.ConfigureToolStripMenuItem1.Text = "Configure"
        '
        'EVBToolStripMenuItem
        '
        Me.EVBToolStripMenuItem.Name = "EVBToolStripMenuItem"
        Me.EVBToolStripMenuItem.Size = New System.Drawing.Size(439, 46)
        Me.EVBToolStripMenuItem.Text = "EVB"
        '
        'JLinkToolStripMenuItem
        '
        Me.JLinkToolStripMenuItem.Name = "JLinkToolStripMenuItem"
        Me.JLinkToolStripMenuItem.Size = New System.Drawing.Size(439, 46)
        Me.JLinkToolStripMenuItem.Text = "J-Link"
        '
        'STLinkToolStripMenuItem
        '
        Me.STLinkToolStripMenuItem.Name = "STLinkToolStripMenuItem"
        Me.STLinkToolStripMenuItem.Size = New System.Drawing.Size(439, 46)
        Me.STLinkToolStripMenuItem.Text = "ST-Link"
        '
        'OlimexARMUSBOCDToolStripMenuItem
        '
        Me.OlimexARMUSBOCDToolStripMenuItem.Name = "OlimexARMUSBOCDToolStripMenuItem"
        Me.OlimexARMUSBOCDToolStripMenuItem.Size = New System.Drawing.Size(439, 46)
        Me.OlimexARMUSBOCDToolStripMenuItem.Text = "Olimex ARM-USB-OCD"
        '
        'OLimexARNUSBTINYToolStripMenuItem
        '
        Me.OLimexARNUSBTINYToolStripMenuItem.Name = "OLimexARNUSBTINYToolStripMenuItem"
        Me.OLimexARNUSBTINYToolStripMenuItem.Size = New System.Drawing.Size(439, 46)
        Me.OLimexARNUSBTINYToolStripMenuItem.Text = "Olimex ARM-USB-TINY"
        '
        'OlimexARMUSBTINYHToolStripMenuItem
        '
        Me.OlimexARMUSBTINYHToolStripMenuItem.Name = "OlimexARMUSBTINYHToolStripMenuItem"
        Me.OlimexARMUSBTINYHToolStripMenuItem.Size = New System.Drawing.Size(439, 46)
        Me.OlimexARMUSBTINYHToolStripMenuItem.Text = "Olimex_ARM-USB-TINY-H"
        '
        'VerifyToolStripMenuItem
        '
        Me.VerifyToolStripMenuItem.Name = "VerifyToolStripMenuItem"
        Me.VerifyToolStripMenuItem.Size = New System.Drawing.Size(415, 46)
        Me.VerifyToolStripMenuItem.Text = "Verify"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(415, 46)
        Me.UpdateToolStripMenuItem.Text = "Update"
        '
        'UpdateSetMACAddressToolStripMenuItem
        '
        Me.UpdateSetMACAddressToolStripMenuItem.Name = "UpdateSetMACAddressToolStripMenuItem"
        Me.UpdateSetMACAddressToolStripMenuItem.Size = New System.Drawing.Size(415, 46)
        Me.UpdateSetMACAddressToolStripMenuItem.Text = "Set MAC Address"
        '
        'InternalBootloaderToolStripMenuItem
        '
        Me.InternalBootloaderToolStripMenuItem.Name = "InternalBootloaderToolStripMenuItem"
        Me.InternalBootloaderToolStripMenuItem.Size = New System.Drawing.Size(415, 46)
        Me.InternalBootloaderToolStripMenuItem.Text = "Internal Bootloader (ZU)"
        '
        'CustomizeToolStripMenuItem
        '
        Me.CustomizeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AWSCertsToolStripMenuItem1, Me.LogoToolStripMenuItem, Me.SSLCertKey0ToolStripMenuItem, Me.SSLCertKey1ToolStripMenuItem, Me.StringsToolStripMenuItem, Me.RunToolStripMenuItem})
        Me.CustomizeToolStripMenuItem.Name = "CustomizeToolStripMenuItem"
        Me.CustomizeToolStripMenuItem.Size = New System.Drawing.Size(415, 46)
        Me.CustomizeToolStripMenuItem.Text = "Customize"
        '
        'AWSCertsToolStripMenuItem1
        '
        Me.AWSCertsToolStripMenuItem1.CheckOnClick = True
        Me.AWSCertsToolStripMenuItem1.Name = "AWSCertsToolStripMenuItem1"
        Me.AWSCertsToolStripMenuItem1.Size = New System.Drawing.Size(289, 46)
        Me.AWSCertsToolStripMenuItem1.Text = "AWS Certs"
        '
        'LogoToolStripMenuItem
        '
        Me.LogoToolStripMenuItem.CheckOnClick = True
        Me.LogoToolStripMenuItem.Name = "LogoToolStripMenuItem"
        Me.LogoToolStripMenuItem.Size = New System.Drawing.Size(289, 46)
        Me.LogoToolStripMenuItem.Text = "Logo/Favicon"
        '
        'SSLCertKey0ToolStripMenuItem
        '
        Me.SSLCertKey0ToolStripMenuItem.CheckOnClick = True
        Me.SSLCertKey0ToolStripMenuItem.Name = "SSLCertKey0ToolStripMenuItem"
        Me.SSLCertKey0ToolStripMenuItem.Size = New System.Drawing.Size(289, 46)
        Me.SSLCertKey0ToolStripMenuItem.Text = "SSL Cert/Key 0"
        '
        'SSLCertKey1ToolStripMenuItem
        '
        Me.SSLCertKey1ToolStripMenuItem.CheckOnClick = True
        Me.SSLCertKey1ToolStripMenuItem.Name = "SSLCertKey1ToolStripMenuItem"
        Me.SSLCertKey1ToolStripMenuItem.Size = New System.Drawing.Size(289, 46)
        Me.SSLCertKey1ToolStripMenuItem.Text = "SSL Cert/Key 1"
        '
        'StringsToolStripMenuItem
        '
        Me.StringsToolStripMenuItem.CheckOnClick = True
        Me.StringsToolStripMenuItem.Enabled = False
        Me.StringsToolStripMenuItem.Name = "StringsToolStripMenuItem"
        Me.StringsToolStripMenuItem.Size = New System.Drawing.Size(289, 46)
        Me.StringsToolStripMenuItem.Text = "Strings"
        Me.StringsToolStripMenuItem.Visible = False
        '
        'RunToolStripMenuItem
        '
        Me.RunToolStripMenuItem.Name = "RunToolStripMenuItem"
        Me.RunToolStripMenuItem.Size = New System.Drawing.Size(289, 46)
        Me.RunToolStripMenuItem.Text = "Run"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(337, 6)
        '
        'ManufacturingToolStripMenuItem
        '
        Me.ManufacturingToolStripMenuItem.Enabled = False
        Me.ManufacturingToolStripMenuItem.Name = "ManufacturingToolStripMenuItem"
        Me.ManufacturingToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.ManufacturingToolStripMenuItem.Text = "Manufacturing"
        Me.ManufacturingToolStripMenuItem.Visible = False
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SerialPortToolStripMenuItem1, Me.SPIToolStripMenuItem, Me.HIDToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.PowerManagementToolStripMenuItem, Me.SoftwareResetZRToolStripMenuItem, Me.ProgramMACAddressToolStripMenuItem, Me.JTAGResetToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(107, 45)
        Me.SetupToolStripMenuItem.Text = "Setup"
        '
        'SerialPortToolStripMenuItem1
        '
        Me.SerialPortToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureToolStripMenuItem3, Me.ChangeBaudRateToolStripMenuItem, Me.CloseToolStripMenuItem1})
        Me.SerialPortToolStripMenuItem1.Name = "SerialPortToolStripMenuItem1"
        Me.SerialPortToolStripMenuItem1.Size = New System.Drawing.Size(393, 46)
        Me.SerialPortToolStripMenuItem1.Text = "Serial Port"
        '
        'ConfigureToolStripMenuItem3
        '
        Me.ConfigureToolStripMenuItem3.Name = "ConfigureToolStripMenuItem3"
        Me.ConfigureToolStripMenuItem3.Size = New System.Drawing.Size(403, 46)
        Me.ConfigureToolStripMenuItem3.Text = "Configure/Open"
        '
        'ChangeBaudRateToolStripMenuItem
        '
        Me.ChangeBaudRateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BaudRateToolStripComboBox})
        Me.ChangeBaudRateToolStripMenuItem.Name = "ChangeBaudRateToolStripMenuItem"
        Me.ChangeBaudRateToolStripMenuItem.Size = New System.Drawing.Size(403, 46)
        Me.ChangeBaudRateToolStripMenuItem.Text = "Change Baud Rate (U2)"
        '
        'BaudRateToolStripComboBox
        '
        Me.BaudRateToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BaudRateToolStripComboBox.Items.AddRange(New Object() {"4800", "9600", "19200", "38400", "57600", "115200", "230400", "460800", "921600", "1382400", "1843200", "2304000", "2764800"})
        Me.BaudRateToolStripComboBox.Name = "BaudRateToolStripComboBox"
        Me.BaudRateToolStripComboBox.Size = New System.Drawing.Size(152, 49)
        '
        'CloseToolStripMenuItem1
        '
        Me.CloseToolStripMenuItem1.Name = "CloseToolStripMenuItem1"
        Me.CloseToolStripMenuItem1.Size = New System.Drawing.Size(403, 46)
        Me.CloseToolStripMenuItem1.Text = "Close Port"
        '
        'SPIToolStripMenuItem
        '
        Me.SPIToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModeToolStripMenuItem2, Me.ToolStripComboBox3, Me.FindDeviceToolStripMenuItem1, Me.ChangeClockRateToolStripMenuItem})
        Me.SPIToolStripMenuItem.Name = "SPIToolStripMenuItem"
        Me.SPIToolStripMenuItem.Size = New System.Drawing.Size(393, 46)
        Me.SPIToolStripMenuItem.Text = "SPI"
        '
        'ModeToolStripMenuItem2
        '
        Me.ModeToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox21})
        Me.ModeToolStripMenuItem2.Name = "ModeToolStripMenuItem2"
        Me.ModeToolStripMenuItem2.Size = New System.Drawing.Size(346, 46)
        Me.ModeToolStripMenuItem2.Text = "Mode"
        '
        'ToolStripTextBox21
        '
        Me.ToolStripTextBox21.Name = "ToolStripTextBox21"
        Me.ToolStripTextBox21.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox21.Text = "0"
        '
        'ToolStripComboBox3
        '
        Me.ToolStripComboBox3.Items.AddRange(New Object() {"20000", "19000", "18000", "17000", "16000", "15000", "14000", "13000", "12000", "11000", "10000", "9500", "9000", "8500", "8000", "7500", "7000", "6500", "6000", "5500", "5000", "4500", "4000", "3500", "3000", "2500", "2000", "1000", "500", "250", "125"})
        Me.ToolStripComboBox3.Name = "ToolStripComboBox3"
        Me.ToolStripComboBox3.Size = New System.Drawing.Size(121, 49)
        Me.ToolStripComboBox3.ToolTipText = "Bit Rate"
        '
        'FindDeviceToolStripMenuItem1
        '
        Me.FindDeviceToolStripMenuItem1.Name = "FindDeviceToolStripMenuItem1"
        Me.FindDeviceToolStripMenuItem1.Size = New System.Drawing.Size(346, 46)
        Me.FindDeviceToolStripMenuItem1.Text = "Find Device"
        '
        'ChangeClockRateToolStripMenuItem
        '
        Me.ChangeClockRateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox4})
        Me.ChangeClockRateToolStripMenuItem.Name = "ChangeClockRateToolStripMenuItem"
        Me.ChangeClockRateToolStripMenuItem.Size = New System.Drawing.Size(346, 46)
        Me.ChangeClockRateToolStripMenuItem.Text = "Change Clock Rate"
        '
        'ToolStripComboBox4
        '
        Me.ToolStripComboBox4.Items.AddRange(New Object() {"20000", "19000", "18000", "17000", "16000", "15000", "14000", "13000", "12000", "11000", "10000", "9500", "9000", "8500", "8000", "7500", "7000", "6500", "6000", "5500", "5000", "4500", "4000", "3500", "3000", "2500", "2000", "1000", "500", "250", "125"})
        Me.ToolStripComboBox4.Name = "ToolStripComboBox4"
        Me.ToolStripComboBox4.Size = New System.Drawing.Size(121, 49)
        '
        'HIDToolStripMenuItem
        '
        Me.HIDToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VIDToolStripMenuItem, Me.PIDToolStripMenuItem, Me.FindDeviceToolStripMenuItem, Me.TXPacketSequencingToolStripMenuItem})
        Me.HIDToolStripMenuItem.Name = "HIDToolStripMenuItem"
        Me.HIDToolStripMenuItem.Size = New System.Drawing.Size(393, 46)
        Me.HIDToolStripMenuItem.Text = "HID"
        '
        'VIDToolStripMenuItem
        '
        Me.VIDToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox1})
        Me.VIDToolStripMenuItem.Name = "VIDToolStripMenuItem"
        Me.VIDToolStripMenuItem.Size = New System.Drawing.Size(388, 46)
        Me.VIDToolStripMenuItem.Text = "VID"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox1.Text = "0483"
        '
        'PIDToolStripMenuItem
        '
        Me.PIDToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox2})
        Me.PIDToolStripMenuItem.Name = "PIDToolStripMenuItem"
        Me.PIDToolStripMenuItem.Size = New System.Drawing.Size(388, 46)
        Me.PIDToolStripMenuItem.Text = "PID"
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        Me.ToolStripTextBox2.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox2.Text = "5750"
        '
        'FindDeviceToolStripMenuItem
        '
        Me.FindDeviceToolStripMenuItem.Name = "FindDeviceToolStripMenuItem"
        Me.FindDeviceToolStripMenuItem.Size = New System.Drawing.Size(388, 46)
        Me.FindDeviceToolStripMenuItem.Text = "Find Device"
        '
        'TXPacketSequencingToolStripMenuItem
        '
        Me.TXPacketSequencingToolStripMenuItem.CheckOnClick = True
        Me.TXPacketSequencingToolStripMenuItem.Name = "TXPacketSequencingToolStripMenuItem"
        Me.TXPacketSequencingToolStripMenuItem.Size = New System.Drawing.Size(388, 46)
        Me.TXPacketSequencingToolStripMenuItem.Text = "TX Packet Sequencing"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectToolStripMenuItem, Me.SaveZ1ToolStripMenuItem, Me.ClearZ2ToolStripMenuItem, Me.DisplaySettingsToolStripMenuItem, Me.MACAddressZ5ToolStripMenuItem, Me.ProductNameZNToolStripMenuItem, Me.SetVIDPIDZ9ToolStripMenuItem, Me.WPSPinToolStripMenuItem, Me.ResetToFactoryToolStripMenuItem, Me.ToolStripSeparator12, Me.ResetFactoryDefaultsToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(393, 46)
        Me.SettingsToolStripMenuItem.Text = "Flash Configuration"
        '
        'SelectToolStripMenuItem
        '
        Me.SelectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FactoryToolStripMenuItem, Me.UserToolStripMenuItem})
        Me.SelectToolStripMenuItem.Name = "SelectToolStripMenuItem"
        Me.SelectToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.SelectToolStripMenuItem.Text = "Select Flash Region (Z3)"
        '
        'FactoryToolStripMenuItem
        '
        Me.FactoryToolStripMenuItem.Name = "FactoryToolStripMenuItem"
        Me.FactoryToolStripMenuItem.Size = New System.Drawing.Size(288, 46)
        Me.FactoryToolStripMenuItem.Text = "Factory (Z3=0)"
        '
        'UserToolStripMenuItem
        '
        Me.UserToolStripMenuItem.Name = "UserToolStripMenuItem"
        Me.UserToolStripMenuItem.Size = New System.Drawing.Size(288, 46)
        Me.UserToolStripMenuItem.Text = "User (Z3=1)"
        '
        'SaveZ1ToolStripMenuItem
        '
        Me.SaveZ1ToolStripMenuItem.Name = "SaveZ1ToolStripMenuItem"
        Me.SaveZ1ToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.SaveZ1ToolStripMenuItem.Text = "Save Settings (Z1)"
        '
        'ClearZ2ToolStripMenuItem
        '
        Me.ClearZ2ToolStripMenuItem.Name = "ClearZ2ToolStripMenuItem"
        Me.ClearZ2ToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.ClearZ2ToolStripMenuItem.Text = "Clear Settings (Z2)"
        '
        'DisplaySettingsToolStripMenuItem
        '
        Me.DisplaySettingsToolStripMenuItem.Name = "DisplaySettingsToolStripMenuItem"
        Me.DisplaySettingsToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.DisplaySettingsToolStripMenuItem.Text = "Display Settings (ZD)"
        '
        'MACAddressZ5ToolStripMenuItem
        '
        Me.MACAddressZ5ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetZ4ToolStripMenuItem, Me.GetZ5ToolStripMenuItem})
        Me.MACAddressZ5ToolStripMenuItem.Name = "MACAddressZ5ToolStripMenuItem"
        Me.MACAddressZ5ToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.MACAddressZ5ToolStripMenuItem.Text = "MAC Address (Z4/Z5)"
        '
        'SetZ4ToolStripMenuItem
        '
        Me.SetZ4ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox7})
        Me.SetZ4ToolStripMenuItem.Name = "SetZ4ToolStripMenuItem"
        Me.SetZ4ToolStripMenuItem.Size = New System.Drawing.Size(202, 46)
        Me.SetZ4ToolStripMenuItem.Text = "Set (Z4)"
        '
        'ToolStripTextBox7
        '
        Me.ToolStripTextBox7.Name = "ToolStripTextBox7"
        Me.ToolStripTextBox7.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox7.Text = "00:00:00:00:00:00"
        '
        'GetZ5ToolStripMenuItem
        '
        Me.GetZ5ToolStripMenuItem.Name = "GetZ5ToolStripMenuItem"
        Me.GetZ5ToolStripMenuItem.Size = New System.Drawing.Size(202, 46)
        Me.GetZ5ToolStripMenuItem.Text = "Get (Z5)"
        '
        'ProductNameZNToolStripMenuItem
        '
        Me.ProductNameZNToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox3})
        Me.ProductNameZNToolStripMenuItem.Name = "ProductNameZNToolStripMenuItem"
        Me.ProductNameZNToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.ProductNameZNToolStripMenuItem.Text = "Product Name (ZN)"
        '
        'ToolStripTextBox3
        '
        Me.ToolStripTextBox3.Name = "ToolStripTextBox3"
        Me.ToolStripTextBox3.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox3.Text = "Pellemex Systems eS-WiFi"
        '
        'SetVIDPIDZ9ToolStripMenuItem
        '
        Me.SetVIDPIDZ9ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VIDPIDToolStripTextBox})
        Me.SetVIDPIDZ9ToolStripMenuItem.Name = "SetVIDPIDZ9ToolStripMenuItem"
        Me.SetVIDPIDZ9ToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.SetVIDPIDZ9ToolStripMenuItem.Text = "Set VID/PID (Z9)"
        '
        'VIDPIDToolStripTextBox
        '
        Me.VIDPIDToolStripTextBox.Name = "VIDPIDToolStripTextBox"
        Me.VIDPIDToolStripTextBox.Size = New System.Drawing.Size(152, 47)
        Me.VIDPIDToolStripTextBox.Text = "0483,5750"
        '
        'WPSPinToolStripMenuItem
        '
        Me.WPSPinToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetZ7ToolStripMenuItem, Me.GetZ8ToolStripMenuItem})
        Me.WPSPinToolStripMenuItem.Name = "WPSPinToolStripMenuItem"
        Me.WPSPinToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.WPSPinToolStripMenuItem.Text = "WPS Pin (Z7/Z8)"
        '
        'SetZ7ToolStripMenuItem
        '
        Me.SetZ7ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox5})
        Me.SetZ7ToolStripMenuItem.Name = "SetZ7ToolStripMenuItem"
        Me.SetZ7ToolStripMenuItem.Size = New System.Drawing.Size(202, 46)
        Me.SetZ7ToolStripMenuItem.Text = "Set (Z7)"
        '
        'ToolStripTextBox5
        '
        Me.ToolStripTextBox5.Name = "ToolStripTextBox5"
        Me.ToolStripTextBox5.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox5.Text = "12345678"
        Me.ToolStripTextBox5.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GetZ8ToolStripMenuItem
        '
        Me.GetZ8ToolStripMenuItem.Name = "GetZ8ToolStripMenuItem"
        Me.GetZ8ToolStripMenuItem.Size = New System.Drawing.Size(202, 46)
        Me.GetZ8ToolStripMenuItem.Text = "Get (Z8)"
        '
        'ResetToFactoryToolStripMenuItem
        '
        Me.ResetToFactoryToolStripMenuItem.Name = "ResetToFactoryToolStripMenuItem"
        Me.ResetToFactoryToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.ResetToFactoryToolStripMenuItem.Text = "Reset to Factory (Z0)"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(407, 6)
        '
        'ResetFactoryDefaultsToolStripMenuItem
        '
        Me.ResetFactoryDefaultsToolStripMenuItem.Name = "ResetFactoryDefaultsToolStripMenuItem"
        Me.ResetFactoryDefaultsToolStripMenuItem.Size = New System.Drawing.Size(410, 46)
        Me.ResetFactoryDefaultsToolStripMenuItem.Text = "Reset Factory Defaults"
        '
        'PowerManagementToolStripMenuItem
        '
        Me.PowerManagementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PowerSaveToolStripMenuItem, Me.WiFiRadioToolStripMenuItem, Me.ResetToolStripMenuItem1})
        Me.PowerManagementToolStripMenuItem.Name = "PowerManagementToolStripMenuItem"
        Me.PowerManagementToolStripMenuItem.Size = New System.Drawing.Size(393, 46)
        Me.PowerManagementToolStripMenuItem.Text = "Power Management"
        '
        'PowerSaveToolStripMenuItem
        '
        Me.PowerSaveToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnToolStripMenuItem3, Me.OffToolStripMenuItem3, Me.BeaconIntervalToolStripMenuItem})
        Me.PowerSaveToolStripMenuItem.Name = "PowerSaveToolStripMenuItem"
        Me.PowerSaveToolStripMenuItem.Size = New System.Drawing.Size(265, 46)
        Me.PowerSaveToolStripMenuItem.Text = "Power Save"
        '
        'OnToolStripMenuItem3
        '
        Me.OnToolStripMenuItem3.Name = "OnToolStripMenuItem3"
        Me.OnToolStripMenuItem3.Size = New System.Drawing.Size(416, 46)
        Me.OnToolStripMenuItem3.Text = "On (ZP=1,1)"
        '
        'OffToolStripMenuItem3
        '
        Me.OffToolStripMenuItem3.Name = "OffToolStripMenuItem3"
        Me.OffToolStripMenuItem3.Size = New System.Drawing.Size(416, 46)
        Me.OffToolStripMenuItem3.Text = "Off (ZP=1,0)"
        '
        'BeaconIntervalToolStripMenuItem
        '
        Me.BeaconIntervalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox1})
        Me.BeaconIntervalToolStripMenuItem.Name = "BeaconIntervalToolStripMenuItem"
        Me.BeaconIntervalToolStripMenuItem.Size = New System.Drawing.Size(416, 46)
        Me.BeaconIntervalToolStripMenuItem.Text = "Beacon Interval (ZP=2,x)"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59", "60"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 49)
        '
        'WiFiRadioToolStripMenuItem
        '
        Me.WiFiRadioToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnToolStripMenuItem2, Me.OffToolStripMenuItem2, Me.ResetToolStripMenuItem})
        Me.WiFiRadioToolStripMenuItem.Name = "WiFiRadioToolStripMenuItem"
        Me.WiFiRadioToolStripMenuItem.Size = New System.Drawing.Size(265, 46)
        Me.WiFiRadioToolStripMenuItem.Text = "WiFi Radio"
        '
        'OnToolStripMenuItem2
        '
        Me.OnToolStripMenuItem2.Name = "OnToolStripMenuItem2"
        Me.OnToolStripMenuItem2.Size = New System.Drawing.Size(265, 46)
        Me.OnToolStripMenuItem2.Text = "On (ZP=3,1)"
        '
        'OffToolStripMenuItem2
        '
        Me.OffToolStripMenuItem2.Name = "OffToolStripMenuItem2"
        Me.OffToolStripMenuItem2.Size = New System.Drawing.Size(265, 46)
        Me.OffToolStripMenuItem2.Text = "Off (ZP=3,0)"
        '
        'ResetToolStripMenuItem
        '
        Me.ResetToolStripMenuItem.Name = "ResetToolStripMenuItem"
        Me.ResetToolStripMenuItem.Size = New System.Drawing.Size(265, 46)
        Me.ResetToolStripMenuItem.Text = "Reset (ZP=4)"
        '
        'ResetToolStripMenuItem1
        '
        Me.ResetToolStripMenuItem1.Name = "ResetToolStripMenuItem1"
        Me.ResetToolStripMenuItem1.Size = New System.Drawing.Size(265, 46)
        Me.ResetToolStripMenuItem1.Text = "Reset (ZP=0)"
        '
        'SoftwareResetZRToolStripMenuItem
        '
        Me.SoftwareResetZRToolStripMenuItem.Name = "SoftwareResetZRToolStripMenuItem"
        Me.SoftwareResetZRToolStripMenuItem.Size = New System.Drawing.Size(393, 46)
        Me.SoftwareResetZRToolStripMenuItem.Text = "Software Reset (ZR)"
        '
        'ProgramMACAddressToolStripMenuItem
        '
        Me.ProgramMACAddressToolStripMenuItem.Name = "ProgramMACAddressToolStripMenuItem"
        Me.ProgramMACAddressToolStripMenuItem.Size = New System.Drawing.Size(393, 46)
        Me.ProgramMACAddressToolStripMenuItem.Text = "Program MAC address"
        '
        'JTAGResetToolStripMenuItem
        '
        Me.JTAGResetToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Stm32f2xToolStripMenuItem, Me.Stm32f4xToolStripMenuItem, Me.Bcm4390xToolStripMenuItem})
        Me.JTAGResetToolStripMenuItem.Name = "JTAGResetToolStripMenuItem"
        Me.JTAGResetToolStripMenuItem.Size = New System.Drawing.Size(393, 46)
        Me.JTAGResetToolStripMenuItem.Text = "JTAG Reset"
        '
        'Stm32f2xToolStripMenuItem
        '
        Me.Stm32f2xToolStripMenuItem.Name = "Stm32f2xToolStripMenuItem"
        Me.Stm32f2xToolStripMenuItem.Size = New System.Drawing.Size(232, 46)
        Me.Stm32f2xToolStripMenuItem.Text = "stm32f2x"
        '
        'Stm32f4xToolStripMenuItem
        '
        Me.Stm32f4xToolStripMenuItem.Name = "Stm32f4xToolStripMenuItem"
        Me.Stm32f4xToolStripMenuItem.Size = New System.Drawing.Size(232, 46)
        Me.Stm32f4xToolStripMenuItem.Text = "stm32f4x"
        '
        'Bcm4390xToolStripMenuItem
        '
        Me.Bcm4390xToolStripMenuItem.Name = "Bcm4390xToolStripMenuItem"
        Me.Bcm4390xToolStripMenuItem.Size = New System.Drawing.Size(232, 46)
        Me.Bcm4390xToolStripMenuItem.Text = "bcm4390x"
        '
        'ModeToolStripMenuItem
        '
        Me.ModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnterToolStripMenuItem, Me.ExitToolStripMenuItem1})
        Me.ModeToolStripMenuItem.Name = "ModeToolStripMenuItem"
        Me.ModeToolStripMenuItem.Size = New System.Drawing.Size(184, 45)
        Me.ModeToolStripMenuItem.Text = "CMD Mode"
        '
        'EnterToolStripMenuItem
        '
        Me.EnterToolStripMenuItem.Name = "EnterToolStripMenuItem"
        Me.EnterToolStripMenuItem.Size = New System.Drawing.Size(238, 46)
        Me.EnterToolStripMenuItem.Text = "Enter ($$$)"
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(238, 46)
        Me.ExitToolStripMenuItem1.Text = "Exit (---)"
        '
        'GPIOToolStripMenuItem
        '
        Me.GPIOToolStripMenuItem.Name = "GPIOToolStripMenuItem"
        Me.GPIOToolStripMenuItem.Size = New System.Drawing.Size(99, 45)
        Me.GPIOToolStripMenuItem.Text = "GPIO"
        '
        'ProtocolToolStripMenuItem
        '
        Me.ProtocolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TCPToolStripMenuItem1, Me.ConnectToolStripMenuItem1, Me.FinishToolStripMenuItem, Me.DisconnectToolStripMenuItem, Me.ToolStripMenuItem2, Me.CertificatesToolStripMenuItem, Me.KeysToolStripMenuItem})
        Me.ProtocolToolStripMenuItem.Name = "ProtocolToolStripMenuItem"
        Me.ProtocolToolStripMenuItem.Size = New System.Drawing.Size(142, 45)
        Me.ProtocolToolStripMenuItem.Text = "Protocol"
        '
        'TCPToolStripMenuItem1
        '
        Me.TCPToolStripMenuItem1.Name = "TCPToolStripMenuItem1"
        Me.TCPToolStripMenuItem1.Size = New System.Drawing.Size(277, 46)
        Me.TCPToolStripMenuItem1.Text = "Configure"
        '
        'ConnectToolStripMenuItem1
        '
        Me.ConnectToolStripMenuItem1.Name = "ConnectToolStripMenuItem1"
        Me.ConnectToolStripMenuItem1.Size = New System.Drawing.Size(277, 46)
        Me.ConnectToolStripMenuItem1.Text = "Connect"
        '
        'FinishToolStripMenuItem
        '
        Me.FinishToolStripMenuItem.Name = "FinishToolStripMenuItem"
        Me.FinishToolStripMenuItem.Size = New System.Drawing.Size(277, 46)
        Me.FinishToolStripMenuItem.Text = "Next-Request"
        '
        'DisconnectToolStripMenuItem
        '
        Me.DisconnectToolStripMenuItem.Name = "DisconnectToolStripMenuItem"
        Me.DisconnectToolStripMenuItem.Size = New System.Drawing.Size(277, 46)
        Me.DisconnectToolStripMenuItem.Text = "Disconnect"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Set0ToolStripMenuItem, Me.Set1ToolStripMenuItem, Me.Set2ToolStripMenuItem, Me.Set3ToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(277, 46)
        Me.ToolStripMenuItem2.Text = "Cert Set"
        '
        'Set0ToolStripMenuItem
        '
        Me.Set0ToolStripMenuItem.Name = "Set0ToolStripMenuItem"
        Me.Set0ToolStripMenuItem.Size = New System.Drawing.Size(162, 46)
        Me.Set0ToolStripMenuItem.Text = "Set 0"
        '
        'Set1ToolStripMenuItem
        '
        Me.Set1ToolStripMenuItem.Name = "Set1ToolStripMenuItem"
        Me.Set1ToolStripMenuItem.Size = New System.Drawing.Size(162, 46)
        Me.Set1ToolStripMenuItem.Text = "Set 1"
        '
        'Set2ToolStripMenuItem
        '
        Me.Set2ToolStripMenuItem.Name = "Set2ToolStripMenuItem"
        Me.Set2ToolStripMenuItem.Size = New System.Drawing.Size(162, 46)
        Me.Set2ToolStripMenuItem.Text = "Set 2"
        '
        'Set3ToolStripMenuItem
        '
        Me.Set3ToolStripMenuItem.Name = "Set3ToolStripMenuItem"
        Me.Set3ToolStripMenuItem.Size = New System.Drawing.Size(162, 46)
        Me.Set3ToolStripMenuItem.Text = "Set 3"
        '
        'CertificatesToolStripMenuItem
        '
        Me.CertificatesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Certificate0ToolStripMenuItem, Me.Certificate1ToolStripMenuItem})
        Me.CertificatesToolStripMenuItem.Enabled = False
        Me.CertificatesToolStripMenuItem.Name = "CertificatesToolStripMenuItem"
        Me.CertificatesToolStripMenuItem.Size = New System.Drawing.Size(277, 46)
        Me.CertificatesToolStripMenuItem.Text = "Certificates"
        '
        'Certificate0ToolStripMenuItem
        '
        Me.Certificate0ToolStripMenuItem.Name = "Certificate0ToolStripMenuItem"
        Me.Certificate0ToolStripMenuItem.Size = New System.Drawing.Size(332, 46)
        Me.Certificate0ToolStripMenuItem.Text = "Write Certificate 0"
        '
        'Certificate1ToolStripMenuItem
        '
        Me.Certificate1ToolStripMenuItem.Name = "Certificate1ToolStripMenuItem"
        Me.Certificate1ToolStripMenuItem.Size = New System.Drawing.Size(332, 46)
        Me.Certificate1ToolStripMenuItem.Text = "Write Certificate 1"
        '
        'KeysToolStripMenuItem
        '
        Me.KeysToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Key0ToolStripMenuItem, Me.Key1ToolStripMenuItem})
        Me.KeysToolStripMenuItem.Enabled = False
        Me.KeysToolStripMenuItem.Name = "KeysToolStripMenuItem"
        Me.KeysToolStripMenuItem.Size = New System.Drawing.Size(277, 46)
        Me.KeysToolStripMenuItem.Text = "Keys"
        '
        'Key0ToolStripMenuItem
        '
        Me.Key0ToolStripMenuItem.Name = "Key0ToolStripMenuItem"
        Me.Key0ToolStripMenuItem.Size = New System.Drawing.Size(247, 46)
        Me.Key0ToolStripMenuItem.Text = "Write Key 0"
        '
        'Key1ToolStripMenuItem
        '
        Me.Key1ToolStripMenuItem.Name = "Key1ToolStripMenuItem"
        Me.Key1ToolStripMenuItem.Size = New System.Drawing.Size(247, 46)
        Me.Key1ToolStripMenuItem.Text = "Write Key 1"
        '
        'SNDRCVToolStripMenuItem
        '
        Me.SNDRCVToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SendToolStripMenuItem1, Me.ReceiveToolStripMenuItem1, Me.SendRawDataToolStripMenuItem, Me.SendMultipleRawFramesToolStripMenuItem, Me.ReceiveRawDataToolStripMenuItem})
        Me.SNDRCVToolStripMenuItem.Name = "SNDRCVToolStripMenuItem"
        Me.SNDRCVToolStripMenuItem.Size = New System.Drawing.Size(209, 45)
        Me.SNDRCVToolStripMenuItem.Text = "Send/Receive"
        '
        'SendToolStripMenuItem1
        '
        Me.SendToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SizeS1ToolStripMenuItem, Me.TimeoutS2ToolStripMenuItem})
        Me.SendToolStripMenuItem1.Name = "SendToolStripMenuItem1"
        Me.SendToolStripMenuItem1.Size = New System.Drawing.Size(446, 46)
        Me.SendToolStripMenuItem1.Text = "Send (S0)"
        '
        'SizeS1ToolStripMenuItem
        '
        Me.SizeS1ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox4})
        Me.SizeS1ToolStripMenuItem.Name = "SizeS1ToolStripMenuItem"
        Me.SizeS1ToolStripMenuItem.Size = New System.Drawing.Size(264, 46)
        Me.SizeS1ToolStripMenuItem.Text = "Size (S1)"
        '
        'ToolStripTextBox4
        '
        Me.ToolStripTextBox4.Name = "ToolStripTextBox4"
        Me.ToolStripTextBox4.Size = New System.Drawing.Size(100, 47)
        '
        'TimeoutS2ToolStripMenuItem
        '
        Me.TimeoutS2ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox6})
        Me.TimeoutS2ToolStripMenuItem.Name = "TimeoutS2ToolStripMenuItem"
        Me.TimeoutS2ToolStripMenuItem.Size = New System.Drawing.Size(264, 46)
        Me.TimeoutS2ToolStripMenuItem.Text = "Timeout (S2)"
        '
        'ToolStripTextBox6
        '
        Me.ToolStripTextBox6.Name = "ToolStripTextBox6"
        Me.ToolStripTextBox6.Size = New System.Drawing.Size(100, 47)
        '
        'ReceiveToolStripMenuItem1
        '
        Me.ReceiveToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SizeR1ToolStripMenuItem, Me.TimeoutToolStripMenuItem, Me.ModeR3ToolStripMenuItem, Me.R0ToolStripMenuItem})
        Me.ReceiveToolStripMenuItem1.Name = "ReceiveToolStripMenuItem1"
        Me.ReceiveToolStripMenuItem1.Size = New System.Drawing.Size(446, 46)
        Me.ReceiveToolStripMenuItem1.Text = "Receive (R0)"
        '
        'SizeR1ToolStripMenuItem
        '
        Me.SizeR1ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox8})
        Me.SizeR1ToolStripMenuItem.Name = "SizeR1ToolStripMenuItem"
        Me.SizeR1ToolStripMenuItem.Size = New System.Drawing.Size(266, 46)
        Me.SizeR1ToolStripMenuItem.Text = "Size (R1)"
        '
        'ToolStripTextBox8
        '
        Me.ToolStripTextBox8.Name = "ToolStripTextBox8"
        Me.ToolStripTextBox8.Size = New System.Drawing.Size(100, 47)
        '
        'TimeoutToolStripMenuItem
        '
        Me.TimeoutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox9})
        Me.TimeoutToolStripMenuItem.Name = "TimeoutToolStripMenuItem"
        Me.TimeoutToolStripMenuItem.Size = New System.Drawing.Size(266, 46)
        Me.TimeoutToolStripMenuItem.Text = "Timeout (R2)"
        '
        'ToolStripTextBox9
        '
        Me.ToolStripTextBox9.Name = "ToolStripTextBox9"
        Me.ToolStripTextBox9.Size = New System.Drawing.Size(100, 47)
        '
        'ModeR3ToolStripMenuItem
        '
        Me.ModeR3ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NormalToolStripMenuItem, Me.SupressTONoDMsgToolStripMenuItem})
        Me.ModeR3ToolStripMenuItem.Name = "ModeR3ToolStripMenuItem"
        Me.ModeR3ToolStripMenuItem.Size = New System.Drawing.Size(266, 46)
        Me.ModeR3ToolStripMenuItem.Text = "Mode (R3)"
        '
        'NormalToolStripMenuItem
        '
        Me.NormalToolStripMenuItem.Name = "NormalToolStripMenuItem"
        Me.NormalToolStripMenuItem.Size = New System.Drawing.Size(480, 46)
        Me.NormalToolStripMenuItem.Text = "Normal (R3=0)"
        '
        'SupressTONoDMsgToolStripMenuItem
        '
        Me.SupressTONoDMsgToolStripMenuItem.Name = "SupressTONoDMsgToolStripMenuItem"
        Me.SupressTONoDMsgToolStripMenuItem.Size = New System.Drawing.Size(480, 46)
        Me.SupressTONoDMsgToolStripMenuItem.Text = "Supress TO/NoD msg (R3=1)"
        '
        'R0ToolStripMenuItem
        '
        Me.R0ToolStripMenuItem.Name = "R0ToolStripMenuItem"
        Me.R0ToolStripMenuItem.Size = New System.Drawing.Size(266, 46)
        Me.R0ToolStripMenuItem.Text = "R0"
        '
        'SendRawDataToolStripMenuItem
        '
        Me.SendRawDataToolStripMenuItem.Enabled = False
        Me.SendRawDataToolStripMenuItem.Name = "SendRawDataToolStripMenuItem"
        Me.SendRawDataToolStripMenuItem.Size = New System.Drawing.Size(446, 46)
        Me.SendRawDataToolStripMenuItem.Text = "Send Raw Frame"
        Me.SendRawDataToolStripMenuItem.Visible = False
        '
        'SendMultipleRawFramesToolStripMenuItem
        '
        Me.SendMultipleRawFramesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NumberOfPacketsToolStripMenuItem, Me.SizeOfDataPayloadToolStripMenuItem, Me.DelayBetweenPacketsToolStripMenuItem, Me.ToolStripSeparator11, Me.DestinationToolStripMenuItem, Me.SourceToolStripMenuItem, Me.ToolStripSeparator8, Me.SendPacketsToolStripMenuItem})
        Me.SendMultipleRawFramesToolStripMenuItem.Enabled = False
        Me.SendMultipleRawFramesToolStripMenuItem.Name = "SendMultipleRawFramesToolStripMenuItem"
        Me.SendMultipleRawFramesToolStripMenuItem.Size = New System.Drawing.Size(446, 46)
        Me.SendMultipleRawFramesToolStripMenuItem.Text = "Send Multiple Raw Frames"
        Me.SendMultipleRawFramesToolStripMenuItem.Visible = False
        '
        'NumberOfPacketsToolStripMenuItem
        '
        Me.NumberOfPacketsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox14})
        Me.NumberOfPacketsToolStripMenuItem.Name = "NumberOfPacketsToolStripMenuItem"
        Me.NumberOfPacketsToolStripMenuItem.Size = New System.Drawing.Size(463, 46)
        Me.NumberOfPacketsToolStripMenuItem.Text = "Number of Frames"
        '
        'ToolStripTextBox14
        '
        Me.ToolStripTextBox14.Name = "ToolStripTextBox14"
        Me.ToolStripTextBox14.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox14.Text = "10"
        '
        'SizeOfDataPayloadToolStripMenuItem
        '
        Me.SizeOfDataPayloadToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox13})
        Me.SizeOfDataPayloadToolStripMenuItem.Name = "SizeOfDataPayloadToolStripMenuItem"
        Me.SizeOfDataPayloadToolStripMenuItem.Size = New System.Drawing.Size(463, 46)
        Me.SizeOfDataPayloadToolStripMenuItem.Text = "Size of Data Payload (bytes)"
        '
        'ToolStripTextBox13
        '
        Me.ToolStripTextBox13.Name = "ToolStripTextBox13"
        Me.ToolStripTextBox13.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox13.Text = "32"
        '
        'DelayBetweenPacketsToolStripMenuItem
        '
        Me.DelayBetweenPacketsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox15})
        Me.DelayBetweenPacketsToolStripMenuItem.Name = "DelayBetweenPacketsToolStripMenuItem"
        Me.DelayBetweenPacketsToolStripMenuItem.Size = New System.Drawing.Size(463, 46)
        Me.DelayBetweenPacketsToolStripMenuItem.Text = "Delay between frames (ms)"
        '
        'ToolStripTextBox15
        '
        Me.ToolStripTextBox15.Name = "ToolStripTextBox15"
        Me.ToolStripTextBox15.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox15.Text = "0"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(460, 6)
        '
        'DestinationToolStripMenuItem
        '
        Me.DestinationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IPAddressToolStripMenuItem, Me.MACAddressToolStripMenuItem})
        Me.DestinationToolStripMenuItem.Name = "DestinationToolStripMenuItem"
        Me.DestinationToolStripMenuItem.Size = New System.Drawing.Size(463, 46)
        Me.DestinationToolStripMenuItem.Text = "Destination"
        '
        'IPAddressToolStripMenuItem
        '
        Me.IPAddressToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox16})
        Me.IPAddressToolStripMenuItem.Name = "IPAddressToolStripMenuItem"
        Me.IPAddressToolStripMenuItem.Size = New System.Drawing.Size(275, 46)
        Me.IPAddressToolStripMenuItem.Text = "IP Address"
        '
        'ToolStripTextBox16
        '
        Me.ToolStripTextBox16.Name = "ToolStripTextBox16"
        Me.ToolStripTextBox16.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox16.Text = "192.168.1.4"
        '
        'MACAddressToolStripMenuItem
        '
        Me.MACAddressToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox19})
        Me.MACAddressToolStripMenuItem.Name = "MACAddressToolStripMenuItem"
        Me.MACAddressToolStripMenuItem.Size = New System.Drawing.Size(275, 46)
        Me.MACAddressToolStripMenuItem.Text = "MAC Address"
        '
        'ToolStripTextBox19
        '
        Me.ToolStripTextBox19.Name = "ToolStripTextBox19"
        Me.ToolStripTextBox19.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox19.Text = "AC:72:89:55:CE:36"
        '
        'SourceToolStripMenuItem
        '
        Me.SourceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IPAddressToolStripMenuItem1, Me.MACAddressToolStripMenuItem1})
        Me.SourceToolStripMenuItem.Name = "SourceToolStripMenuItem"
        Me.SourceToolStripMenuItem.Size = New System.Drawing.Size(463, 46)
        Me.SourceToolStripMenuItem.Text = "Source"
        '
        'IPAddressToolStripMenuItem1
        '
        Me.IPAddressToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox18})
        Me.IPAddressToolStripMenuItem1.Name = "IPAddressToolStripMenuItem1"
        Me.IPAddressToolStripMenuItem1.Size = New System.Drawing.Size(275, 46)
        Me.IPAddressToolStripMenuItem1.Text = "IP Address"
        '
        'ToolStripTextBox18
        '
        Me.ToolStripTextBox18.Name = "ToolStripTextBox18"
        Me.ToolStripTextBox18.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox18.Text = "192.168.1.5"
        '
        'MACAddressToolStripMenuItem1
        '
        Me.MACAddressToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox17})
        Me.MACAddressToolStripMenuItem1.Name = "MACAddressToolStripMenuItem1"
        Me.MACAddressToolStripMenuItem1.Size = New System.Drawing.Size(275, 46)
        Me.MACAddressToolStripMenuItem1.Text = "MAC Address"
        '
        'ToolStripTextBox17
        '
        Me.ToolStripTextBox17.Name = "ToolStripTextBox17"
        Me.ToolStripTextBox17.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox17.Text = "00:22:F4:0B:BF:F6"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(460, 6)
        '
        'SendPacketsToolStripMenuItem
        '
        Me.SendPacketsToolStripMenuItem.Name = "SendPacketsToolStripMenuItem"
        Me.SendPacketsToolStripMenuItem.Size = New System.Drawing.Size(463, 46)
        Me.SendPacketsToolStripMenuItem.Text = "Send Frames"
        '
        'ReceiveRawDataToolStripMenuItem
        '
        Me.ReceiveRawDataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModeToolStripMenuItem1, Me.ToolStripSeparator10, Me.StartToolStripMenuItem2, Me.StopToolStripMenuItem2})
        Me.ReceiveRawDataToolStripMenuItem.Enabled = False
        Me.ReceiveRawDataToolStripMenuItem.Name = "ReceiveRawDataToolStripMenuItem"
        Me.ReceiveRawDataToolStripMenuItem.Size = New System.Drawing.Size(446, 46)
        Me.ReceiveRawDataToolStripMenuItem.Text = "Receive Raw Data"
        Me.ReceiveRawDataToolStripMenuItem.Visible = False
        '
        'ModeToolStripMenuItem1
        '
        Me.ModeToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox2})
        Me.ModeToolStripMenuItem1.Name = "ModeToolStripMenuItem1"
        Me.ModeToolStripMenuItem1.Size = New System.Drawing.Size(359, 46)
        Me.ModeToolStripMenuItem1.Text = "Mode"
        '
        'ToolStripComboBox2
        '
        Me.ToolStripComboBox2.Items.AddRange(New Object() {"1 - All", "2 - Non-ARP", "3 - Copy All", "4 - Copy Non-ARP"})
        Me.ToolStripComboBox2.Name = "ToolStripComboBox2"
        Me.ToolStripComboBox2.Size = New System.Drawing.Size(121, 49)
        Me.ToolStripComboBox2.Sorted = True
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(356, 6)
        '
        'StartToolStripMenuItem2
        '
        Me.StartToolStripMenuItem2.Name = "StartToolStripMenuItem2"
        Me.StartToolStripMenuItem2.Size = New System.Drawing.Size(359, 46)
        Me.StartToolStripMenuItem2.Text = "Start (PR=<Mode>)"
        '
        'StopToolStripMenuItem2
        '
        Me.StopToolStripMenuItem2.Name = "StopToolStripMenuItem2"
        Me.StopToolStripMenuItem2.Size = New System.Drawing.Size(359, 46)
        Me.StopToolStripMenuItem2.Text = "Stop (PR=0)"
        '
        'StatusToolStripMenuItem
        '
        Me.StatusToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AccessPointToolStripMenuItem1, Me.ApplicationToolStripMenuItem, Me.CommInterfaceToolStripMenuItem, Me.PortToolStripMenuItem, Me.GPIOGToolStripMenuItem, Me.HelpToolStripMenuItem, Me.ConnectionToolStripMenuItem, Me.PingToolStripMenuItem1, Me.ProtocolToolStripMenuItem1, Me.ReceiveToolStripMenuItem, Me.ScanToolStripMenuItem1, Me.SendToolStripMenuItem, Me.SystemToolStripMenuItem})
        Me.StatusToolStripMenuItem.Name = "StatusToolStripMenuItem"
        Me.StatusToolStripMenuItem.Size = New System.Drawing.Size(110, 45)
        Me.StatusToolStripMenuItem.Text = "Status"
        '
        'AccessPointToolStripMenuItem1
        '
        Me.AccessPointToolStripMenuItem1.Name = "AccessPointToolStripMenuItem1"
        Me.AccessPointToolStripMenuItem1.Size = New System.Drawing.Size(364, 46)
        Me.AccessPointToolStripMenuItem1.Text = "Access Point (A?)"
        '
        'ApplicationToolStripMenuItem
        '
        Me.ApplicationToolStripMenuItem.Name = "ApplicationToolStripMenuItem"
        Me.ApplicationToolStripMenuItem.Size = New System.Drawing.Size(364, 46)
        Me.ApplicationToolStripMenuItem.Text = "Application (I?)"
        '
        'CommInterfaceToolStripMenuItem
        '
        Me.CommInterfaceToolStripMenuItem.Name = "CommInterfaceToolStripMenuItem"
        Me.CommInterfaceToolStripMenuItem.Size = New System.Drawing.Size(364, 46)
        Me.CommInterfaceToolStripMenuItem.Text = "Comm Interface (B?)"
        '
        'PortToolStripMenuItem
        '
        Me.PortToolStripMenuItem.Name = "PortToolStripMenuItem"
        Me.PortToolStripMenuItem.Size = New System.Drawing.Size(364, 46)
        Me.PortToolStripMenuItem.Text = "Comm Port (U?)"
        '
        'GPIOGToolStripMenuItem
        '
        Me.GPIOGToolStripMenuItem.Name = "GPIOGToolStripMenuItem"
        Me.GPIOGToolStripMenuItem.Size = New System.Drawing.Size(364, 46)
        Me.GPIOGToolStripMenuItem.Text = "GPIO (G?)"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(364, 46)
        Me.HelpToolStripMenuItem.Text = "Help (?)"
        '
        'ConnectionToolStripMenuItem
        '
        Me.ConnectionToolStripMenuItem.Name = "ConnectionToolStripMenuItem"
        Me.ConnectionToolStripMenuItem.Size = New System.Drawing.Size(364, 46)
        Me.ConnectionToolStripMenuItem.Text = "Network (C?)"
        '
        'PingToolStripMenuItem1
        '
        Me.PingToolStripMenuItem1.Name = "PingToolStripMenuItem1"
        Me.PingToolStripMenuItem1.Size = New System.Drawing.Size(364, 46)
        Me.PingToolStripMenuItem1.Text = "Ping (T?)"
        '
        'ProtocolToolStripMenuItem1
        '
        Me.ProtocolToolStripMenuItem1.Name = "ProtocolToolStripMenuItem1"
        Me.ProtocolToolStripMenuItem1.Size = New System.Drawing.Size(364, 46)
        Me.ProtocolToolStripMenuItem1.Text = "Protocol (P?)"
        '
        'ReceiveToolStripMenuItem
        '
        Me.ReceiveToolStripMenuItem.Name = "ReceiveToolStripMenuItem"
        Me.ReceiveToolStripMenuItem.Size = New System.Drawing.Size(364, 46)
        Me.ReceiveToolStripMenuItem.Text = "Receive (R?)"
        '
        'ScanToolStripMenuItem1
        '
        Me.ScanToolStripMenuItem1.Name = "ScanToolStripMenuItem1"
        Me.ScanToolStripMenuItem1.Size = New System.Drawing.Size(364, 46)
        Me.ScanToolStripMenuItem1.Text = "Scan (F?)"
        '
        'SendToolStripMenuItem
        '
        Me.SendToolStripMenuItem.Name = "SendToolStripMenuItem"
        Me.SendToolStripMenuItem.Size = New System.Drawing.Size(364, 46)
        Me.SendToolStripMenuItem.Text = "Send (S?)"
        '
        'SystemToolStripMenuItem
        '
        Me.SystemToolStripMenuItem.Name = "SystemToolStripMenuItem"
        Me.SystemToolStripMenuItem.Size = New System.Drawing.Size(364, 46)
        Me.SystemToolStripMenuItem.Text = "System (Z?)"
        '
        'NetworkToolStripMenuItem
        '
        Me.NetworkToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetupToolStripMenuItem1, Me.AccessPointToolStripMenuItem, Me.AccessPointNoWebPageToolStripMenuItem, Me.AccessPointExitDirectAEToolStripMenuItem, Me.GetLastAPDHCPAddressAAToolStripMenuItem, Me.QuitAPToolStripMenuItem, Me.ToolStripSeparator5, Me.AutoConnectCCToolStripMenuItem, Me.ConfigureToolStripMenuItem7, Me.JoinToolStripMenuItem1, Me.LeaveToolStripMenuItem, Me.RSSICRToolStripMenuItem, Me.CountryCodeToolStripMenuItem, Me.ToolStripSeparator6, Me.MulticastMACToolStripMenuItem, Me.FilterModeToolStripMenuItem, Me.ToolStripSeparator9, Me.ScanToolStripMenuItem, Me.PingToolStripMenuItem})
        Me.NetworkToolStripMenuItem.Name = "NetworkToolStripMenuItem"
        Me.NetworkToolStripMenuItem.Size = New System.Drawing.Size(143, 45)
        Me.NetworkToolStripMenuItem.Text = "Network"
        '
        'SetupToolStripMenuItem1
        '
        Me.SetupToolStripMenuItem1.Name = "SetupToolStripMenuItem1"
        Me.SetupToolStripMenuItem1.Size = New System.Drawing.Size(512, 46)
        Me.SetupToolStripMenuItem1.Text = "Access Point Setup"
        '
        'AccessPointToolStripMenuItem
        '
        Me.AccessPointToolStripMenuItem.Name = "AccessPointToolStripMenuItem"
        Me.AccessPointToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.AccessPointToolStripMenuItem.Text = "Access Point (A0)"
        '
        'AccessPointNoWebPageToolStripMenuItem
        '
        Me.AccessPointNoWebPageToolStripMenuItem.Name = "AccessPointNoWebPageToolStripMenuItem"
        Me.AccessPointNoWebPageToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.AccessPointNoWebPageToolStripMenuItem.Text = "Access Point - Direct (AD)"
        '
        'AccessPointExitDirectAEToolStripMenuItem
        '
        Me.AccessPointExitDirectAEToolStripMenuItem.Name = "AccessPointExitDirectAEToolStripMenuItem"
        Me.AccessPointExitDirectAEToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.AccessPointExitDirectAEToolStripMenuItem.Text = "Access Point - Exit Direct (AE)"
        '
        'GetLastAPDHCPAddressAAToolStripMenuItem
        '
        Me.GetLastAPDHCPAddressAAToolStripMenuItem.Name = "GetLastAPDHCPAddressAAToolStripMenuItem"
        Me.GetLastAPDHCPAddressAAToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.GetLastAPDHCPAddressAAToolStripMenuItem.Text = "Get Last AP DHCP Address (AA)"
        '
        'QuitAPToolStripMenuItem
        '
        Me.QuitAPToolStripMenuItem.Name = "QuitAPToolStripMenuItem"
        Me.QuitAPToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.QuitAPToolStripMenuItem.Text = "Quit AP (ctrl-q)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(509, 6)
        '
        'AutoConnectCCToolStripMenuItem
        '
        Me.AutoConnectCCToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnCC1ToolStripMenuItem, Me.OffCC0ToolStripMenuItem})
        Me.AutoConnectCCToolStripMenuItem.Name = "AutoConnectCCToolStripMenuItem"
        Me.AutoConnectCCToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.AutoConnectCCToolStripMenuItem.Text = "Auto Connect (CC)"
        '
        'OnCC1ToolStripMenuItem
        '
        Me.OnCC1ToolStripMenuItem.Name = "OnCC1ToolStripMenuItem"
        Me.OnCC1ToolStripMenuItem.Size = New System.Drawing.Size(293, 46)
        Me.OnCC1ToolStripMenuItem.Text = "Enable (CC=1)"
        Me.OnCC1ToolStripMenuItem.ToolTipText = "Must be save to Flash before power off."
        '
        'OffCC0ToolStripMenuItem
        '
        Me.OffCC0ToolStripMenuItem.Name = "OffCC0ToolStripMenuItem"
        Me.OffCC0ToolStripMenuItem.Size = New System.Drawing.Size(293, 46)
        Me.OffCC0ToolStripMenuItem.Text = "Disable (CC=0)"
        '
        'ConfigureToolStripMenuItem7
        '
        Me.ConfigureToolStripMenuItem7.Name = "ConfigureToolStripMenuItem7"
        Me.ConfigureToolStripMenuItem7.Size = New System.Drawing.Size(512, 46)
        Me.ConfigureToolStripMenuItem7.Text = "Configure"
        '
        'JoinToolStripMenuItem1
        '
        Me.JoinToolStripMenuItem1.Name = "JoinToolStripMenuItem1"
        Me.JoinToolStripMenuItem1.Size = New System.Drawing.Size(512, 46)
        Me.JoinToolStripMenuItem1.Text = "Join (C0)"
        '
        'LeaveToolStripMenuItem
        '
        Me.LeaveToolStripMenuItem.Name = "LeaveToolStripMenuItem"
        Me.LeaveToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.LeaveToolStripMenuItem.Text = "Leave (CD)"
        '
        'RSSICRToolStripMenuItem
        '
        Me.RSSICRToolStripMenuItem.Name = "RSSICRToolStripMenuItem"
        Me.RSSICRToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.RSSICRToolStripMenuItem.Text = "RSSI (CR)"
        Me.RSSICRToolStripMenuItem.ToolTipText = "Will return 0 unless attached to an AP"
        '
        'CountryCodeToolStripMenuItem
        '
        Me.CountryCodeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox20})
        Me.CountryCodeToolStripMenuItem.Name = "CountryCodeToolStripMenuItem"
        Me.CountryCodeToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.CountryCodeToolStripMenuItem.Text = "Country Code"
        '
        'ToolStripTextBox20
        '
        Me.ToolStripTextBox20.Name = "ToolStripTextBox20"
        Me.ToolStripTextBox20.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox20.Text = "US"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(509, 6)
        '
        'MulticastMACToolStripMenuItem
        '
        Me.MulticastMACToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.MulticastMACToolStripMenuItem.Name = "MulticastMACToolStripMenuItem"
        Me.MulticastMACToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.MulticastMACToolStripMenuItem.Text = "Multicast MAC"
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox11})
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(298, 46)
        Me.AddToolStripMenuItem.Text = "Add (CM=1,)"
        '
        'ToolStripTextBox11
        '
        Me.ToolStripTextBox11.Name = "ToolStripTextBox11"
        Me.ToolStripTextBox11.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox11.Text = "00:00:00:00:00:00"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox12})
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(298, 46)
        Me.DeleteToolStripMenuItem.Text = "Delete (CM=0,)"
        '
        'ToolStripTextBox12
        '
        Me.ToolStripTextBox12.Name = "ToolStripTextBox12"
        Me.ToolStripTextBox12.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox12.Text = "00:00:00:00:00:00"
        '
        'FilterModeToolStripMenuItem
        '
        Me.FilterModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox10})
        Me.FilterModeToolStripMenuItem.Name = "FilterModeToolStripMenuItem"
        Me.FilterModeToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.FilterModeToolStripMenuItem.Text = "Packet Filter (CF)"
        '
        'ToolStripTextBox10
        '
        Me.ToolStripTextBox10.Name = "ToolStripTextBox10"
        Me.ToolStripTextBox10.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox10.Text = "00"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(509, 6)
        '
        'ScanToolStripMenuItem
        '
        Me.ScanToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RepeatToolStripComboBox, Me.DelayToolStripComboBox, Me.ExecuteToolStripMenuItem1})
        Me.ScanToolStripMenuItem.Name = "ScanToolStripMenuItem"
        Me.ScanToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.ScanToolStripMenuItem.Text = "Scan (F0)"
        '
        'RepeatToolStripComboBox
        '
        Me.RepeatToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RepeatToolStripComboBox.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.RepeatToolStripComboBox.Name = "RepeatToolStripComboBox"
        Me.RepeatToolStripComboBox.Size = New System.Drawing.Size(152, 49)
        Me.RepeatToolStripComboBox.ToolTipText = "Repeat Count"
        '
        'DelayToolStripComboBox
        '
        Me.DelayToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DelayToolStripComboBox.Items.AddRange(New Object() {"0", "250", "500", "750", "1000", "1500", "2000", "2500", "3000", "3500", "4000", "4500", "5000"})
        Me.DelayToolStripComboBox.Name = "DelayToolStripComboBox"
        Me.DelayToolStripComboBox.Size = New System.Drawing.Size(152, 49)
        Me.DelayToolStripComboBox.ToolTipText = "Scan Delay"
        '
        'ExecuteToolStripMenuItem1
        '
        Me.ExecuteToolStripMenuItem1.Name = "ExecuteToolStripMenuItem1"
        Me.ExecuteToolStripMenuItem1.Size = New System.Drawing.Size(255, 46)
        Me.ExecuteToolStripMenuItem1.Text = "Execute (F0)"
        Me.ExecuteToolStripMenuItem1.ToolTipText = "F0 Command"
        '
        'PingToolStripMenuItem
        '
        Me.PingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureToolStripMenuItem2, Me.ExecuteToolStripMenuItem})
        Me.PingToolStripMenuItem.Name = "PingToolStripMenuItem"
        Me.PingToolStripMenuItem.Size = New System.Drawing.Size(512, 46)
        Me.PingToolStripMenuItem.Text = "Ping (T0)"
        '
        'ConfigureToolStripMenuItem2
        '
        Me.ConfigureToolStripMenuItem2.Name = "ConfigureToolStripMenuItem2"
        Me.ConfigureToolStripMenuItem2.Size = New System.Drawing.Size(256, 46)
        Me.ConfigureToolStripMenuItem2.Text = "Configure"
        '
        'ExecuteToolStripMenuItem
        '
        Me.ExecuteToolStripMenuItem.Name = "ExecuteToolStripMenuItem"
        Me.ExecuteToolStripMenuItem.Size = New System.Drawing.Size(256, 46)
        Me.ExecuteToolStripMenuItem.Text = "Execute (T0)"
        Me.ExecuteToolStripMenuItem.ToolTipText = "T0 Command"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem1, Me.SaveSettingsToolStripMenuItem, Me.DebugToolStripMenuItem, Me.Windows7SoftAPToolStripMenuItem, Me.TimeStampToolStripMenuItem, Me.LoopmsToolStripMenuItem})
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(92, 45)
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'AboutToolStripMenuItem1
        '
        Me.AboutToolStripMenuItem1.Name = "AboutToolStripMenuItem1"
        Me.AboutToolStripMenuItem1.Size = New System.Drawing.Size(349, 46)
        Me.AboutToolStripMenuItem1.Text = "About"
        '
        'SaveSettingsToolStripMenuItem
        '
        Me.SaveSettingsToolStripMenuItem.Name = "SaveSettingsToolStripMenuItem"
        Me.SaveSettingsToolStripMenuItem.Size = New System.Drawing.Size(349, 46)
        Me.SaveSettingsToolStripMenuItem.Text = "Save Settings"
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LocalEchoToolStripMenuItem, Me.WiFiToolStripMenuItem, Me.DisplayToolStripMenuItem, Me.TempToolStripMenuItem, Me.OpenFolderToolStripMenuItem, Me.JTAGToolStripMenuItem, Me.ToolStripSeparator7, Me.CancelToolStripMenuItem, Me.OpenOCDToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(349, 46)
        Me.DebugToolStripMenuItem.Text = "Debug"
        '
        'LocalEchoToolStripMenuItem
        '
        Me.LocalEchoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnToolStripMenuItem, Me.OffToolStripMenuItem})
        Me.LocalEchoToolStripMenuItem.Name = "LocalEchoToolStripMenuItem"
        Me.LocalEchoToolStripMenuItem.Size = New System.Drawing.Size(342, 46)
        Me.LocalEchoToolStripMenuItem.Text = "Local Echo"
        '
        'OnToolStripMenuItem
        '
        Me.OnToolStripMenuItem.Name = "OnToolStripMenuItem"
        Me.OnToolStripMenuItem.Size = New System.Drawing.Size(137, 46)
        Me.OnToolStripMenuItem.Text = "On"
        '
        'OffToolStripMenuItem
        '
        Me.OffToolStripMenuItem.Name = "OffToolStripMenuItem"
        Me.OffToolStripMenuItem.Size = New System.Drawing.Size(137, 46)
        Me.OffToolStripMenuItem.Text = "Off"
        '
        'WiFiToolStripMenuItem
        '
        Me.WiFiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ESWiFiToolStripMenuItem, Me.WindowsToolStripMenuItem})
        Me.WiFiToolStripMenuItem.Enabled = False
        Me.WiFiToolStripMenuItem.Name = "WiFiToolStripMenuItem"
        Me.WiFiToolStripMenuItem.Size = New System.Drawing.Size(342, 46)
        Me.WiFiToolStripMenuItem.Text = "WiFi"
        Me.WiFiToolStripMenuItem.Visible = False
        '
        'ESWiFiToolStripMenuItem
        '
        Me.ESWiFiToolStripMenuItem.Name = "ESWiFiToolStripMenuItem"
        Me.ESWiFiToolStripMenuItem.Size = New System.Drawing.Size(219, 46)
        Me.ESWiFiToolStripMenuItem.Text = "eS-WiFi"
        '
        'WindowsToolStripMenuItem
        '
        Me.WindowsToolStripMenuItem.Name = "WindowsToolStripMenuItem"
        Me.WindowsToolStripMenuItem.Size = New System.Drawing.Size(219, 46)
        Me.WindowsToolStripMenuItem.Text = "Windows"
        '
        'DisplayToolStripMenuItem
        '
        Me.DisplayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnToolStripMenuItem1, Me.OffToolStripMenuItem1})
        Me.DisplayToolStripMenuItem.Name = "DisplayToolStripMenuItem"
        Me.DisplayToolStripMenuItem.Size = New System.Drawing.Size(342, 46)
        Me.DisplayToolStripMenuItem.Text = "Performance"
        '
        'OnToolStripMenuItem1
        '
        Me.OnToolStripMenuItem1.Name = "OnToolStripMenuItem1"
        Me.OnToolStripMenuItem1.Size = New System.Drawing.Size(137, 46)
        Me.OnToolStripMenuItem1.Text = "On"
        '
        'OffToolStripMenuItem1
        '
        Me.OffToolStripMenuItem1.Name = "OffToolStripMenuItem1"
        Me.OffToolStripMenuItem1.Size = New System.Drawing.Size(137, 46)
        Me.OffToolStripMenuItem1.Text = "Off"
        '
        'TempToolStripMenuItem
        '
        Me.TempToolStripMenuItem.Enabled = False
        Me.TempToolStripMenuItem.Name = "TempToolStripMenuItem"
        Me.TempToolStripMenuItem.Size = New System.Drawing.Size(342, 46)
        Me.TempToolStripMenuItem.Text = "Testing"
        Me.TempToolStripMenuItem.Visible = False
        '
        'OpenFolderToolStripMenuItem
        '
        Me.OpenFolderToolStripMenuItem.Name = "OpenFolderToolStripMenuItem"
        Me.OpenFolderToolStripMenuItem.Size = New System.Drawing.Size(342, 46)
        Me.OpenFolderToolStripMenuItem.Text = "Open App Folder"
        '
        'JTAGToolStripMenuItem
        '
        Me.JTAGToolStripMenuItem.Name = "JTAGToolStripMenuItem"
        Me.JTAGToolStripMenuItem.Size = New System.Drawing.Size(342, 46)
        Me.JTAGToolStripMenuItem.Text = "JTAG"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(339, 6)
        '
        'CancelToolStripMenuItem
        '
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        Me.CancelToolStripMenuItem.Size = New System.Drawing.Size(342, 46)
        Me.CancelToolStripMenuItem.Text = "Cancel Application"
        '
        'OpenOCDToolStripMenuItem
        '
        Me.OpenOCDToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CurrentToolStripMenuItem, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5})
        Me.OpenOCDToolStripMenuItem.Name = "OpenOCDToolStripMenuItem"
        Me.OpenOCDToolStripMenuItem.Size = New System.Drawing.Size(342, 46)
        Me.OpenOCDToolStripMenuItem.Text = "OpenOCD"
        '
        'CurrentToolStripMenuItem
        '
        Me.CurrentToolStripMenuItem.Name = "CurrentToolStripMenuItem"
        Me.CurrentToolStripMenuItem.Size = New System.Drawing.Size(195, 46)
        Me.CurrentToolStripMenuItem.Text = "Current"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(195, 46)
        Me.ToolStripMenuItem4.Text = "0.9.0"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(195, 46)
        Me.ToolStripMenuItem5.Text = "0.8.0"
        '
        'Windows7SoftAPToolStripMenuItem
        '
        Me.Windows7SoftAPToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem, Me.StopToolStripMenuItem, Me.ShowToolStripMenuItem})
        Me.Windows7SoftAPToolStripMenuItem.Name = "Windows7SoftAPToolStripMenuItem"
        Me.Windows7SoftAPToolStripMenuItem.Size = New System.Drawing.Size(349, 46)
        Me.Windows7SoftAPToolStripMenuItem.Text = "Win 7/8/10 Soft AP"
        '
        'StartToolStripMenuItem
        '
        Me.StartToolStripMenuItem.Name = "StartToolStripMenuItem"
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(169, 46)
        Me.StartToolStripMenuItem.Text = "Start"
        '
        'StopToolStripMenuItem
        '
        Me.StopToolStripMenuItem.Name = "StopToolStripMenuItem"
        Me.StopToolStripMenuItem.Size = New System.Drawing.Size(169, 46)
        Me.StopToolStripMenuItem.Text = "Stop"
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(169, 46)
        Me.ShowToolStripMenuItem.Text = "Show"
        '
        'TimeStampToolStripMenuItem
        '
        Me.TimeStampToolStripMenuItem.Name = "TimeStampToolStripMenuItem"
        Me.TimeStampToolStripMenuItem.Size = New System.Drawing.Size(349, 46)
        Me.TimeStampToolStripMenuItem.Text = "Time Stamp"
        '
        'LoopmsToolStripMenuItem
        '
        Me.LoopmsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoopmsToolStripTextBox})
        Me.LoopmsToolStripMenuItem.Name = "LoopmsToolStripMenuItem"
        Me.LoopmsToolStripMenuItem.Size = New System.Drawing.Size(349, 46)
        Me.LoopmsToolStripMenuItem.Text = "Loop(ms)"
        '
        'LoopmsToolStripTextBox
        '
        Me.LoopmsToolStripTextBox.Name = "LoopmsToolStripTextBox"
        Me.LoopmsToolStripTextBox.Size = New System.Drawing.Size(152, 47)
        Me.LoopmsToolStripTextBox.Text = "100"
        '
        'ApplicationsToolStripMenuItem
        '
        Me.ApplicationsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloudToolStripMenuItem, Me.RemoteDeviceToolStripMenuItem, Me.SmartMeterToolStripMenuItem, Me.StreamingMediaToolStripMenuItem, Me.TFTPClientToolStripMenuItem, Me.WebServerToolStripMenuItem1, Me.ContinuousSendToolStripMenuItem, Me.DriveToolStripMenuItem, Me.ContinousRecieveToolStripMenuItem, Me.ManufacturingToolStripMenuItem1})
        Me.ApplicationsToolStripMenuItem.Name = "ApplicationsToolStripMenuItem"
        Me.ApplicationsToolStripMenuItem.Size = New System.Drawing.Size(193, 45)
        Me.ApplicationsToolStripMenuItem.Text = "Applications"
        Me.ApplicationsToolStripMenuItem.Visible = False
        '
        'CloudToolStripMenuItem
        '
        Me.CloudToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureToolStripMenuItem6, Me.RegisterToolStripMenuItem})
        Me.CloudToolStripMenuItem.Name = "CloudToolStripMenuItem"
        Me.CloudToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.CloudToolStripMenuItem.Text = "Cloud"
        '
        'ConfigureToolStripMenuItem6
        '
        Me.ConfigureToolStripMenuItem6.Name = "ConfigureToolStripMenuItem6"
        Me.ConfigureToolStripMenuItem6.Size = New System.Drawing.Size(227, 46)
        Me.ConfigureToolStripMenuItem6.Text = "Configure"
        '
        'RegisterToolStripMenuItem
        '
        Me.RegisterToolStripMenuItem.Name = "RegisterToolStripMenuItem"
        Me.RegisterToolStripMenuItem.Size = New System.Drawing.Size(227, 46)
        Me.RegisterToolStripMenuItem.Text = "Start"
        '
        'RemoteDeviceToolStripMenuItem
        '
        Me.RemoteDeviceToolStripMenuItem.Enabled = False
        Me.RemoteDeviceToolStripMenuItem.Name = "RemoteDeviceToolStripMenuItem"
        Me.RemoteDeviceToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.RemoteDeviceToolStripMenuItem.Text = "Remote Device"
        Me.RemoteDeviceToolStripMenuItem.Visible = False
        '
        'SmartMeterToolStripMenuItem
        '
        Me.SmartMeterToolStripMenuItem.Enabled = False
        Me.SmartMeterToolStripMenuItem.Name = "SmartMeterToolStripMenuItem"
        Me.SmartMeterToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.SmartMeterToolStripMenuItem.Text = "Smart Meter"
        Me.SmartMeterToolStripMenuItem.Visible = False
        '
        'StreamingMediaToolStripMenuItem
        '
        Me.StreamingMediaToolStripMenuItem.Enabled = False
        Me.StreamingMediaToolStripMenuItem.Name = "StreamingMediaToolStripMenuItem"
        Me.StreamingMediaToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.StreamingMediaToolStripMenuItem.Text = "Streaming Media"
        Me.StreamingMediaToolStripMenuItem.Visible = False
        '
        'TFTPClientToolStripMenuItem
        '
        Me.TFTPClientToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureToolStripMenuItem4, Me.ConnectToolStripMenuItem2, Me.GetToolStripMenuItem, Me.PutToolStripMenuItem, Me.DisconnectToolStripMenuItem1, Me.ToolStripSeparator3, Me.StartTFTPServerToolStripMenuItem})
        Me.TFTPClientToolStripMenuItem.Name = "TFTPClientToolStripMenuItem"
        Me.TFTPClientToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.TFTPClientToolStripMenuItem.Text = "TFTP Client"
        '
        'ConfigureToolStripMenuItem4
        '
        Me.ConfigureToolStripMenuItem4.Name = "ConfigureToolStripMenuItem4"
        Me.ConfigureToolStripMenuItem4.Size = New System.Drawing.Size(318, 46)
        Me.ConfigureToolStripMenuItem4.Text = "Configure"
        '
        'ConnectToolStripMenuItem2
        '
        Me.ConnectToolStripMenuItem2.Name = "ConnectToolStripMenuItem2"
        Me.ConnectToolStripMenuItem2.Size = New System.Drawing.Size(318, 46)
        Me.ConnectToolStripMenuItem2.Text = "Connect"
        '
        'GetToolStripMenuItem
        '
        Me.GetToolStripMenuItem.Name = "GetToolStripMenuItem"
        Me.GetToolStripMenuItem.Size = New System.Drawing.Size(318, 46)
        Me.GetToolStripMenuItem.Text = "Get File"
        '
        'PutToolStripMenuItem
        '
        Me.PutToolStripMenuItem.Name = "PutToolStripMenuItem"
        Me.PutToolStripMenuItem.Size = New System.Drawing.Size(318, 46)
        Me.PutToolStripMenuItem.Text = "Put File"
        '
        'DisconnectToolStripMenuItem1
        '
        Me.DisconnectToolStripMenuItem1.Name = "DisconnectToolStripMenuItem1"
        Me.DisconnectToolStripMenuItem1.Size = New System.Drawing.Size(318, 46)
        Me.DisconnectToolStripMenuItem1.Text = "Disconnect"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(315, 6)
        '
        'StartTFTPServerToolStripMenuItem
        '
        Me.StartTFTPServerToolStripMenuItem.Name = "StartTFTPServerToolStripMenuItem"
        Me.StartTFTPServerToolStripMenuItem.Size = New System.Drawing.Size(318, 46)
        Me.StartTFTPServerToolStripMenuItem.Text = "Start TFTP Server"
        '
        'WebServerToolStripMenuItem1
        '
        Me.WebServerToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureToolStripMenuItem5, Me.StartToolStripMenuItem1, Me.StopToolStripMenuItem1})
        Me.WebServerToolStripMenuItem1.Name = "WebServerToolStripMenuItem1"
        Me.WebServerToolStripMenuItem1.Size = New System.Drawing.Size(340, 46)
        Me.WebServerToolStripMenuItem1.Text = "Web Server"
        '
        'ConfigureToolStripMenuItem5
        '
        Me.ConfigureToolStripMenuItem5.Name = "ConfigureToolStripMenuItem5"
        Me.ConfigureToolStripMenuItem5.Size = New System.Drawing.Size(227, 46)
        Me.ConfigureToolStripMenuItem5.Text = "Configure"
        '
        'StartToolStripMenuItem1
        '
        Me.StartToolStripMenuItem1.Name = "StartToolStripMenuItem1"
        Me.StartToolStripMenuItem1.Size = New System.Drawing.Size(227, 46)
        Me.StartToolStripMenuItem1.Text = "Start"
        '
        'StopToolStripMenuItem1
        '
        Me.StopToolStripMenuItem1.Name = "StopToolStripMenuItem1"
        Me.StopToolStripMenuItem1.Size = New System.Drawing.Size(227, 46)
        Me.StopToolStripMenuItem1.Text = "Stop"
        '
        'ContinuousSendToolStripMenuItem
        '
        Me.ContinuousSendToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem3, Me.StopToolStripMenuItem3, Me.DataSizeToolStripMenuItem, Me.PacketDelayToolStripMenuItem, Me.PacketsGroupToolStripMenuItem, Me.WaitTimemsToolStripMenuItem})
        Me.ContinuousSendToolStripMenuItem.Name = "ContinuousSendToolStripMenuItem"
        Me.ContinuousSendToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.ContinuousSendToolStripMenuItem.Text = "Continuous Send"
        '
        'StartToolStripMenuItem3
        '
        Me.StartToolStripMenuItem3.Name = "StartToolStripMenuItem3"
        Me.StartToolStripMenuItem3.Size = New System.Drawing.Size(284, 46)
        Me.StartToolStripMenuItem3.Text = "Start"
        '
        'StopToolStripMenuItem3
        '
        Me.StopToolStripMenuItem3.Name = "StopToolStripMenuItem3"
        Me.StopToolStripMenuItem3.Size = New System.Drawing.Size(284, 46)
        Me.StopToolStripMenuItem3.Text = "Stop"
        '
        'DataSizeToolStripMenuItem
        '
        Me.DataSizeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox23})
        Me.DataSizeToolStripMenuItem.Name = "DataSizeToolStripMenuItem"
        Me.DataSizeToolStripMenuItem.Size = New System.Drawing.Size(284, 46)
        Me.DataSizeToolStripMenuItem.Text = "Data Size"
        '
        'ToolStripTextBox23
        '
        Me.ToolStripTextBox23.Name = "ToolStripTextBox23"
        Me.ToolStripTextBox23.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox23.Text = "1452"
        '
        'PacketDelayToolStripMenuItem
        '
        Me.PacketDelayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox24})
        Me.PacketDelayToolStripMenuItem.Name = "PacketDelayToolStripMenuItem"
        Me.PacketDelayToolStripMenuItem.Size = New System.Drawing.Size(284, 46)
        Me.PacketDelayToolStripMenuItem.Text = "Packet Delay"
        '
        'ToolStripTextBox24
        '
        Me.ToolStripTextBox24.Name = "ToolStripTextBox24"
        Me.ToolStripTextBox24.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox24.Text = "0"
        '
        'PacketsGroupToolStripMenuItem
        '
        Me.PacketsGroupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox22})
        Me.PacketsGroupToolStripMenuItem.Name = "PacketsGroupToolStripMenuItem"
        Me.PacketsGroupToolStripMenuItem.Size = New System.Drawing.Size(284, 46)
        Me.PacketsGroupToolStripMenuItem.Text = "Packets Count"
        '
        'ToolStripTextBox22
        '
        Me.ToolStripTextBox22.Name = "ToolStripTextBox22"
        Me.ToolStripTextBox22.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox22.Text = "100"
        '
        'WaitTimemsToolStripMenuItem
        '
        Me.WaitTimemsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox25})
        Me.WaitTimemsToolStripMenuItem.Name = "WaitTimemsToolStripMenuItem"
        Me.WaitTimemsToolStripMenuItem.Size = New System.Drawing.Size(284, 46)
        Me.WaitTimemsToolStripMenuItem.Text = "Wait Time (us)"
        '
        'ToolStripTextBox25
        '
        Me.ToolStripTextBox25.Name = "ToolStripTextBox25"
        Me.ToolStripTextBox25.Size = New System.Drawing.Size(100, 47)
        Me.ToolStripTextBox25.Text = "500"
        '
        'DriveToolStripMenuItem
        '
        Me.DriveToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InternalToolStripMenuItem, Me.ExternalToolStripMenuItem, Me.StartToolStripMenuItem4, Me.StopToolStripMenuItem4})
        Me.DriveToolStripMenuItem.Name = "DriveToolStripMenuItem"
        Me.DriveToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.DriveToolStripMenuItem.Text = "SmartPhone"
        '
        'InternalToolStripMenuItem
        '
        Me.InternalToolStripMenuItem.Name = "InternalToolStripMenuItem"
        Me.InternalToolStripMenuItem.Size = New System.Drawing.Size(314, 46)
        Me.InternalToolStripMenuItem.Text = "Internal (default)"
        '
        'ExternalToolStripMenuItem
        '
        Me.ExternalToolStripMenuItem.Name = "ExternalToolStripMenuItem"
        Me.ExternalToolStripMenuItem.Size = New System.Drawing.Size(314, 46)
        Me.ExternalToolStripMenuItem.Text = "External"
        '
        'StartToolStripMenuItem4
        '
        Me.StartToolStripMenuItem4.Name = "StartToolStripMenuItem4"
        Me.StartToolStripMenuItem4.Size = New System.Drawing.Size(314, 46)
        Me.StartToolStripMenuItem4.Text = "Start"
        '
        'StopToolStripMenuItem4
        '
        Me.StopToolStripMenuItem4.Name = "StopToolStripMenuItem4"
        Me.StopToolStripMenuItem4.Size = New System.Drawing.Size(314, 46)
        Me.StopToolStripMenuItem4.Text = "Stop"
        '
        'ContinousRecieveToolStripMenuItem
        '
        Me.ContinousRecieveToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem5, Me.StopToolStripMenuItem5})
        Me.ContinousRecieveToolStripMenuItem.Name = "ContinousRecieveToolStripMenuItem"
        Me.ContinousRecieveToolStripMenuItem.Size = New System.Drawing.Size(340, 46)
        Me.ContinousRecieveToolStripMenuItem.Text = "Continous Recieve"
        '
        'StartToolStripMenuItem5
        '
        Me.StartToolStripMenuItem5.Name = "StartToolStripMenuItem5"
        Me.StartToolStripMenuItem5.Size = New System.Drawing.Size(157, 46)
        Me.StartToolStripMenuItem5.Text = "Start"
        '
        'StopToolStripMenuItem5
        '
        Me.StopToolStripMenuItem5.Name = "StopToolStripMenuItem5"
        Me.StopToolStripMenuItem5.Size = New System.Drawing.Size(157, 46)
        Me.StopToolStripMenuItem5.Text = "Stop"
        '
        'ManufacturingToolStripMenuItem1
        '
        Me.ManufacturingToolStripMenuItem1.Name = "ManufacturingToolStripMenuItem1"
        Me.ManufacturingToolStripMenuItem1.Size = New System.Drawing.Size(340, 46)
        Me.ManufacturingToolStripMenuItem1.Text = "Manufacturing"
        '
        'SendFIleToolStripMenuItem
        '
        Me.SendFIleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureToolStripMenuItem, Me.TextFileToolStripMenuItem, Me.BinaryFileToolStripMenuItem})
        Me.SendFIleToolStripMenuItem.Enabled = False
        Me.SendFIleToolStripMenuItem.Name = "SendFIleToolStripMenuItem"
        Me.SendFIleToolStripMenuItem.Size = New System.Drawing.Size(150, 45)
        Me.SendFIleToolStripMenuItem.Text = "Send File"
        Me.SendFIleToolStripMenuItem.Visible = False
        '
        'ConfigureToolStripMenuItem
        '
        Me.ConfigureToolStripMenuItem.Name = "ConfigureToolStripMenuItem"
        Me.ConfigureToolStripMenuItem.Size = New System.Drawing.Size(230, 46)
        Me.ConfigureToolStripMenuItem.Text = "Configure"
        '
        'TextFileToolStripMenuItem
        '
        Me.TextFileToolStripMenuItem.Name = "TextFileToolStripMenuItem"
        Me.TextFileToolStripMenuItem.Size = New System.Drawing.Size(230, 46)
        Me.TextFileToolStripMenuItem.Text = "Text File"
        '
        'BinaryFileToolStripMenuItem
        '
        Me.BinaryFileToolStripMenuItem.Enabled = False
        Me.BinaryFileToolStripMenuItem.Name = "BinaryFileToolStripMenuItem"
        Me.BinaryFileToolStripMenuItem.Size = New System.Drawing.Size(230, 46)
        Me.BinaryFileToolStripMenuItem.Text = "Binary File"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox1.Location = New System.Drawing.Point(36, 84)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(8)
        Me.TextBox1.MaxLength = 2097152
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(1580, 760)
        Me.TextBox1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1448, 986)
        Me.Button1.Margin = New System.Windows.Forms.Padding(8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(172, 68)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "SEND"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(36, 900)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(8)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox3.Size = New System.Drawing.Size(1392, 236)
        Me.TextBox3.TabIndex = 4
        Me.TextBox3.Tag = ""
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(1448, 1070)
        Me.Button2.Margin = New System.Windows.Forms.Padding(8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(172, 68)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "R0"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(240.0!, 240.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1642, 1172)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(8)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "eS-WiFi Demo"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
