' Drives a serial-port manufacturing test screen for up to four modules, keeping station and step
' choices in integer flags that are mirrored by green or gray button colors. Load resets the
' indicators and flags, then fires button clicks so each toggle lands in its start state. It also
' restores port and option choices from My.Settings. macMode and pwrMode, set by the caller
' beforehand, decide whether the MAC programming toggle and the power-supply port list appear. The
' file pickers use pCore and sType to choose a default filter, and Disposed saves settings and,
' with pwrMode 1, makes a final powerControl call.
Imports System.IO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents OvalShape4 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape3 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape2 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape1 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents OvalShape8 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape7 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape6 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape5 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents OvalShape12 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape11 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape10 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape9 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents OvalShape16 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape15 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape14 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents OvalShape13 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox12 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox14 As System.Windows.Forms.ComboBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker4 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Declared without WithEvents, so these labels cannot have Handles clauses attached in this
    ''' class.
    ''' </summary>
    Friend Label3, Label4, Label6, Label7, Label9 As System.Windows.Forms.Label
    Friend ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Public WithEvents PrtDocument As New System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Of these option flags, mac, test and flash read 0 as on (button green) and 1 as off
    ''' (button gray), while fmfg reads 1 as on. macMode and pwrMode are read in Load, so they
    ''' must be set before the form is shown.
    ''' </summary>
    Public macMode As Integer
    Public fmfg As Integer
    Public mac As Integer
    Public test As Integer
    Public flash As Integer
    ''' <summary>
    ''' Holds one flag per test station, using the same 0 = selected rule. Four stations, indexes
    ''' 0 to 3.
    ''' </summary>
    Public unit(3) As Integer
    ''' <summary>
    ''' Core name compared in Button1 and Button2 to choose which bin filter the file dialog opens
    ''' on; any value not matched falls through to the All Files filter.
    ''' </summary>
    Public pCore As String
    ''' <summary>
    ''' Only consulted when pCore is "bcm4390x": "43903" picks the R48 filter, anything else the W?M
    ''' filter.
    ''' </summary>
    Public sType As String
    ''' <summary>
    ''' Full path of the MAC file picked by Ctrl plus right-click on Button7; it stays unset until
    ''' such a pick succeeds.
    ''' </summary>
    Public mac_cvs As String
    ''' <summary>
    ''' When 1, Load shows the power port list, and Disposed sends one last powerControl call before
    ''' saving settings.
    ''' </summary>
    Public pwrMode As Integer

    ''' <summary>
    ''' Runs when the form is torn down, so the settings written here include every option changed
    ''' during the session.
    ''' </summary>
    Private Sub Form10_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If (pwrMode = 1) Then
            powerControl("03.30", "0.700", 0, 1)
        End If
        ' A failed save is reported through printError rather than thrown, so closing the form
        ' still completes.
        Try
            My.Settings.Save()
        Catch ex As Exception
            printError("[FORM10  ] " & ex.Message & ControlChars.CrLf)
        End Try
    End Sub

    Private Sub Form10_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Loop counter for the station flags.
        Dim intRead As Integer

        Me.Text = "eS-WiFi Manufacturing Test - Serial Port Only - v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
        ' Sets the default module shown in the confirmation prompt of Button1 and Button2.
        Me.ComboBox9.SelectedItem = "ISM43362-M3G-L44"
        OvalShape1.FillColor = Color.Yellow
        OvalShape2.FillColor = Color.Yellow
        OvalShape3.FillColor = Color.Yellow
        OvalShape4.FillColor = Color.Yellow
        OvalShape5.FillColor = Color.Yellow
        OvalShape6.FillColor = Color.Yellow
        OvalShape7.FillColor = Color.Yellow
        OvalShape8.FillColor = Color.Yellow
        OvalShape9.FillColor = Color.Yellow
        OvalShape10.FillColor = Color.Yellow
        OvalShape11.FillColor = Color.Yellow
        OvalShape12.FillColor = Color.Yellow
        OvalShape13.FillColor = Color.Yellow
        OvalShape14.FillColor = Color.Yellow
        OvalShape15.FillColor = Color.Yellow
        OvalShape16.FillColor = Color.Yellow

        ' Marks all four stations as not selected (1), matching the gray buttons set just after.
        For intRead = 0 To 3 Step 1
            unit(intRead) = 1
        Next
        Button3.BackColor = Color.LightGray
        Button4.BackColor = Color.LightGray
        Button5.BackColor = Color.LightGray
        Button6.BackColor = Color.LightGray

        ' Each flag below is put in its "off" state with a gray button, so the PerformClick calls
        ' further down toggle the chosen ones into the "on" state. For example, mac starts at 1,
        ' and Button7.PerformClick flips it to 0 and turns the button green.
        fmfg = 0
        Button15.BackColor = Color.LightGray
        mac = 1
        Button7.BackColor = Color.LightGray
        test = 1
        Button8.BackColor = Color.LightGray
        flash = 1
        Button12.BackColor = Color.LightGray
        Button9.BackColor = Color.Green
        ' These clicks run their own handlers before the saved settings are applied below.
        Button10.PerformClick()
        Button11.PerformClick()
        Button16.PerformClick()
        CheckBox2.Visible = False
        CheckBox2.Checked = False
        CheckBox7.Visible = False
        ' CheckBox5 is set here, then overwritten by the saved MFGVERIFY value, and finally
        ' recomputed by the Button8 click at the end of Load.
        CheckBox5.Checked = False

        ' Restores the four serial port choices saved from the last session.
        Me.ComboBox14.SelectedItem = My.Settings.WLPORT0
        Me.ComboBox13.SelectedItem = My.Settings.WLPORT1
        Me.ComboBox12.SelectedItem = My.Settings.WLPORT2
        Me.ComboBox11.SelectedItem = My.Settings.WLPORT3

        Me.ComboBox1.SelectedItem = My.Settings.MFGCP1
        Me.ComboBox2.SelectedItem = My.Settings.MFGCP2
        Me.ComboBox3.SelectedItem = My.Settings.MFGCP3
        Me.ComboBox4.SelectedItem = My.Settings.MFGCP4
        Me.ComboBox5.SelectedItem = My.Settings.MFGJP1
        Me.ComboBox6.SelectedItem = My.Settings.MFGJP2
        Me.ComboBox7.SelectedItem = My.Settings.MFGJP3
        Me.ComboBox8.SelectedItem = My.Settings.MFGJP4
        Me.CheckBox1.Checked = My.Settings.MFGSCRN
        Me.NumericUpDown1.Value = My.Settings.MFGRSSI
        Me.CheckBox3.Checked = My.Settings.MFGFR
        Me.CheckBox4.Checked = My.Settings.MFGPING
        Me.CheckBox5.Checked = My.Settings.MFGVERIFY
        Me.CheckBox6.Checked = My.Settings.MFGPOF

        ' Prefills the MAC field with the last MAC that Form1 reports as used.
        Me.TextBox3.Text = Form1.getLastUsedMAC
        ' With macMode 0, fmfg becomes 1 and its toggle button is hidden. Otherwise fmfg starts at
        ' 0, and clicking the visible Button15 runs its handler to set the starting state.
        If macMode = 0 Then
            Me.fmfg = 1
            Me.Button15.Visible = False
            Me.Button7.Text = "MAC"
        Else
            Me.fmfg = 0
            Me.Button15.Visible = True
            Me.Button7.Text = "PROG MAC"
            Me.Button15.PerformClick()
        End If
        ' Toggles mac from 1 to 0, so MAC is selected by default.
        Me.Button7.PerformClick()
        Me.Button12.PerformClick()
        ' Toggles test from 1 to 0, and Button8's handler then recomputes CheckBox5. Because test
        ' is now 0, the condition (flash = 0 And test = 1) is false, so CheckBox5 ends unchecked
        ' whatever MFGVERIFY held.
        Me.Button8.PerformClick()

        ' The power port list is filled only in power mode.
        If (pwrMode = 1) Then
            Me.Label10.Visible = True
            Me.ComboBox10.Visible = True
            Form1.getSerialPortNames(Me.ComboBox10, "CP210x")
            ' Inserting "None" at index 0 keeps it first, ahead of the CP210x ports listed by
            ' Form1.
            Me.ComboBox10.Items.Insert(0, "None")
        Else
            Me.Label10.Visible = False
            Me.ComboBox10.Visible = False
        End If
        Me.PictureBox1.Visible = False
        Me.PictureBox3.Visible = False
        Me.PictureBox4.Visible = False
        Me.PictureBox5.Visible = False
        Me.PictureBox2.Visible = False
        Me.PictureBox6.Visible = False
        Me.PictureBox7.Visible = False
        Me.PictureBox8.Visible = False

    End Sub

    ''' <summary>
    ''' Each station button flips its unit entry between 0 (selected, green) and 1 (not selected,
    ''' gray). For example, after Load unit(0) is 1, and one click makes it 0 with a green button.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        If unit(0) = 0 Then
            Me.Button3.BackColor = System.Drawing.Color.LightGray
            unit(0) = 1
        Else
            Me.Button3.BackColor = System.Drawing.Color.Green
            unit(0) = 0
        End If
    End Sub

    ''' <summary>
    ''' Same toggle for station index 1.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        If unit(1) = 0 Then
            Me.Button4.BackColor = System.Drawing.Color.LightGray
            unit(1) = 1
        Else
            Me.Button4.BackColor = System.Drawing.Color.Green
            unit(1) = 0
        End If
    End Sub

    ''' <summary>
    ''' Same toggle for station index 2.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        If unit(2) = 0 Then
            Me.Button5.BackColor = System.Drawing.Color.LightGray
            unit(2) = 1
        Else
            Me.Button5.BackColor = System.Drawing.Color.Green
            unit(2) = 0
        End If
    End Sub

    ''' <summary>
    ''' Same toggle for station index 3.
    ''' </summary>
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        If unit(3) = 0 Then
            Me.Button6.BackColor = System.Drawing.Color.LightGray
            unit(3) = 1
        Else
            Me.Button6.BackColor = System.Drawing.Color.Green
            unit(3) = 0
        End If
    End Sub
    ''' <summary>
    ''' Picks the image file for TextBox1 after the user confirms the module selected in ComboBox9.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim strFile As String
        Dim answer As DialogResult
        answer = MsgBox("Are you sure " & Me.ComboBox9.SelectedItem & "?", MsgBoxStyle.OkCancel, "Module to Test")
        ' Cancelling the confirmation leaves TextBox1 unchanged.
        If answer = DialogResult.Cancel Then Exit Sub
        strFile = ""
        'Display the open file dialog for selecting flash file and setting textbox1.text
        strFile = "M3G Bin files|*-M3G-*.bin;*_M3G_*.bin|" _
                    & "M4G Bin files|*-M4G-*.bin;*_M4G_*.bin|" _
                    & "R48 Bin files|*-R48-*.bin;*_R48_*.bin|" _
                    & "W*M Bin files|*-W*M-*.bin;*_WBM_*.bin"
        Using dialog As New OpenFileDialog
            ' Five filter pairs result, and FilterIndex counts from 1, so 1 to 4 are the bin
            ' patterns and 5 is All Files.
            dialog.Filter = strFile & "|All Files(*.*)|*.*"

            ' For example, pCore "stm32f4x" opens on M4G (2), and "bcm4390x" with sType "43903"
            ' opens on R48 (3). "stm32f41x" and other bcm4390x types share index 4, and an
            ' unmatched or empty pCore gets 5.
            Select Case pCore
                Case "stm32f2x"
                    dialog.FilterIndex = 1
                Case "stm32f4x"
                    dialog.FilterIndex = 2
                Case "bcm4390x"
                    If sType = "43903" Then
                        dialog.FilterIndex = 3
                    Else
                        dialog.FilterIndex = 4
                    End If
                Case "stm32f41x"
                    dialog.FilterIndex = 4
                Case Else
                    dialog.FilterIndex = 5
            End Select
            answer = dialog.ShowDialog()
            ' A cancelled dialog keeps the previous path in TextBox1.
            If answer = DialogResult.OK Then Me.TextBox1.Text = dialog.FileName
        End Using
    End Sub
    ''' <summary>
    ''' Same flow as Button1, but the chosen path goes to TextBox2.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim strFile As String
        Dim answer As DialogResult
        answer = MsgBox("Are you sure " & Me.ComboBox9.SelectedItem & "?", MsgBoxStyle.OkCancel, "Module to Test")
        If answer = DialogResult.Cancel Then Exit Sub
        strFile = ""
        'Display the open file dialog for selecting flash file and setting textbox2.text
        strFile = "M3G Bin files|*-M3G-*.bin;*_M3G_*.bin|" _
                    & "M4G Bin files|*-M4G-*.bin;*_M4G_*.bin|" _
                    & "R48 Bin files|*-R48-*.bin;*_R48_*.bin|" _
                    & "WxM Bin files|*-W?M-*.bin;*_WBM_*.bin"
        ' The Using block disposes the dialog once the path has been read.
        Using dialog As New OpenFileDialog
            dialog.Filter = strFile & "|All Files(*.*)|*.*"
            ' Default filter chosen by the same pCore and sType rules as in Button1.
            Select Case pCore
                Case "stm32f2x"
                    dialog.FilterIndex = 1
                Case "stm32f4x"
                    dialog.FilterIndex = 2
                Case "bcm4390x"
                    If sType = "43903" Then
                        dialog.FilterIndex = 3
                    Else
                        dialog.FilterIndex = 4
                    End If
                Case "stm32f41x"
                    dialog.FilterIndex = 4
                Case Else
                    dialog.FilterIndex = 5
            End Select
            answer = dialog.ShowDialog()
            If answer = DialogResult.OK Then Me.TextBox2.Text = dialog.FileName
        End Using
    End Sub
    ''' <summary>
    ''' Toggles the MAC step: mac 0 means selected (green), and 1 means not selected (gray).
    ''' </summary>
    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        If Me.mac = 0 Then
            Me.Button7.BackColor = System.Drawing.Color.LightGray
            Me.mac = 1
        Else
            Me.Button7.BackColor = System.Drawing.Color.Green
            Me.mac = 0
        End If
    End Sub

    ''' <summary>
    ''' Right-click shortcuts for the MAC file. A right click does not raise Click on a Button, so
    ''' the mac flag is left as it is.
    ''' </summary>
    Private Sub Button7_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseUp
        Dim shouldsave As Integer
        Dim strPath As String
        Dim strFile As String
        ' Ctrl plus right-click browses for a MAC file. The starting folder is the saved MACFILE
        ' folder, or the application folder when the setting holds ".".
        If e.Button = Windows.Forms.MouseButtons.Right And (Control.ModifierKeys And Keys.Control) <> 0 Then
            strPath = ""
            strFile = ""
            strFile = "MAC files|mac*.cvs"
            Using dialog As New OpenFileDialog
                dialog.Title = "Browse for MAC files"
                If My.Settings.MACFILE = "." Then
                    strPath = Application.StartupPath
                Else
                    strPath = My.Settings.MACFILE
                End If
                dialog.InitialDirectory = strPath
                dialog.Filter = strFile & "|All Files(*.*)|*.*"
                shouldsave = dialog.ShowDialog()
                If shouldsave = DialogResult.OK Then
                    Me.mac_cvs = dialog.FileName
                    ' Only the folder is saved to MACFILE, so the next browse starts there. The
                    ' file path itself is kept in mac_cvs.
                    Dim fi As FileInfo = My.Computer.FileSystem.GetFileInfo(Me.mac_cvs)
                    My.Settings.MACFILE = fi.DirectoryName
                End If
            End Using
        End If
        ' Alt plus right-click offers to reset MACFILE to ".", which sends the next browse back to
        ' the application folder. If Ctrl and Alt are both held, the browse runs first, then the
        ' reset prompt.
        If e.Button = Windows.Forms.MouseButtons.Right And (Control.ModifierKeys And Keys.Alt) <> 0 Then
            If (MsgBox("Do you wish to reset the path to the MAC files?", MsgBoxStyle.OkCancel)) = MsgBoxResult.Ok Then
                My.Settings.MACFILE = "."
            End If
        End If
    End Sub
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        'This toggles the green/gray button and sets the test property
        If Me.test = 0 Then
            Me.Button8.BackColor = System.Drawing.Color.LightGray
            Me.test = 1
        Else
            Me.Button8.BackColor = System.Drawing.Color.Green
            Me.test = 0
        End If
        'set checkbox 5 from the flash and test properties
        If ((Me.flash = 0) And (Me.test = 1)) Then
            Me.CheckBox5.Checked = True
        Else
            Me.CheckBox5.Checked = False
        End If
    End Sub
End Class
