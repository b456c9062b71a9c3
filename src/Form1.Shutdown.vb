' On dispose, stops the Windows 7 hosted network, closes the interface named by hostif, then saves
' user settings and ends the process even if that teardown threw.
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO.Ports


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '==================================================================================================================
    '
    ' EVENT PROCESSING
    '
    '==================================================================================================================
#Region "EventProcessing"

    '----------------------------------Form Closing--------------------------------------

    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            ' The check matches on the OS name text, so other Windows versions skip netsh.
            If My.Computer.Info.OSFullName.Contains("Windows 7") Then
                Shell("netsh wlan stop hostednetwork", vbHide)
            End If

            If hostif = "UART" Then
                If SerialPort1.IsOpen Then
                    ' Unread input is dropped before the port closes.
                    SerialPort1.DiscardInBuffer()
                    SerialPort1.Close()
                End If
            End If

            If hostif = "HID" Then
                CloseCommunications()
            End If

            If hostif = "SPI" Then
                ' Raises appCancel, then waits 250 ms before settings are saved and End terminates
                ' the process.
                appCancel = True
                System.Threading.Thread.Sleep(250)
            End If
        Catch ex As Exception
            ' After the message box, execution still reaches the save and End below.
            MsgBox(ex.Message)
        End Try

        'Force user settings
        My.Settings.Save()
        End
    End Sub

#End Region

End Class
