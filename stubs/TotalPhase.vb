' Stand-in for the adapter maker's .NET bindings of its USB-to-SPI adapters (AardvarkApi and
' CheetahApi in namespace TotalPhase; their assemblies are imported as aardvark_net, cheetah_net,
' Aardvark and Cheetah). No adapter can be attached here: only the members the program calls,
' with the argument types it passes, and each search finds no device.
Namespace Global.TotalPhase

    Public Module AardvarkApi

        ' Returned by every call that needs an open adapter.
        Private Const NoAdapter As Integer = -1

        ''' <summary>
        ''' Finds no Aardvark: returns 0 and leaves devices and unique_ids as they are.
        ''' </summary>
        Public Function aa_find_devices_ext(num_devices As Integer, devices As UShort(), num_ids As Integer, unique_ids As UInteger()) As Integer
            Return 0
        End Function

        Public Function aa_open(port_number As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_close(aardvark As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_configure(aardvark As Integer, config As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_target_power(aardvark As Integer, power_mask As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_spi_configure(aardvark As Integer, polarity As Integer, phase As Integer, bitorder As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_spi_bitrate(aardvark As Integer, bitrate_khz As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_spi_master_ss_polarity(aardvark As Integer, polarity As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_gpio_direction(aardvark As Integer, direction_mask As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_gpio_pullup(aardvark As Integer, pullup_mask As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_gpio_get(aardvark As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function aa_spi_write(aardvark As Integer, out_num_bytes As Integer, data_out As Byte(), in_num_bytes As Integer, data_in As Byte()) As Integer
            Return NoAdapter
        End Function

    End Module

    Public Module CheetahApi

        ' Returned by every call that needs an open adapter.
        Private Const NoAdapter As Integer = -1

        ''' <summary>
        ''' Finds no Cheetah: returns 0 and leaves devices and unique_ids as they are.
        ''' </summary>
        Public Function ch_find_devices_ext(num_devices As Integer, devices As UShort(), num_ids As Integer, unique_ids As UInteger()) As Integer
            Return 0
        End Function

        Public Function ch_open(port_number As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function ch_close(cheetah As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function ch_target_power(cheetah As Integer, power_mask As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function ch_spi_configure(cheetah As Integer, polarity As Integer, phase As Integer, bitorder As Integer, ss_polarity As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function ch_spi_bitrate(cheetah As Integer, bitrate_khz As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function ch_status_string(status As Integer) As String
            Return "No Cheetah adapter attached (status " & status & ")"
        End Function

        Public Function ch_spi_queue_clear(cheetah As Long) As Integer
            Return NoAdapter
        End Function

        Public Function ch_spi_queue_oe(cheetah As Long, oe As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function ch_spi_queue_ss(cheetah As Long, active As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function ch_spi_queue_delay_ns(cheetah As Long, nanoseconds As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function ch_spi_queue_delay_cycles(cheetah As Long, cycles As Integer) As Integer
            Return NoAdapter
        End Function

        Public Function ch_spi_queue_byte(cheetah As Long, count As Integer, data As Byte) As Integer
            Return NoAdapter
        End Function

        Public Function ch_spi_batch_length(cheetah As Long) As Integer
            Return NoAdapter
        End Function

        Public Function ch_spi_batch_shift(cheetah As Long, num_bytes As Long, data_in As Byte()) As Integer
            Return NoAdapter
        End Function

    End Module

End Namespace

' The vendor's assembly names, which the program imports; nothing is used from them.
Namespace Global.aardvark_net
End Namespace

Namespace Global.cheetah_net
End Namespace

Namespace Global.Aardvark
End Namespace

Namespace Global.Cheetah
End Namespace
