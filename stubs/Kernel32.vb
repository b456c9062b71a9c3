' Stand-in for the two kernel32 functions the program calls (GetTickCount and
' GetNativeSystemInfo): kernel32 is a Windows DLL and can't be loaded under Mono.
' Form1 and Form10 call these in its place.
Imports System.Runtime.InteropServices

Public Module Kernel32

    ''' <summary>
    ''' The tick count is milliseconds since the system started, returned here as Int32. After
    ''' 2,147,483,648 ms, about 24.8 days of uptime, it turns negative, and after about 49.7 days it
    ''' wraps back to zero. Subtracting a start reading from a later one across the sign change
    ''' overflows Int32, which VB reports as an OverflowException while integer overflow checks are
    ''' on.
    ''' </summary>
    Public Function GetTickCount() As Int32
        Return Environment.TickCount
    End Function

    ''' <summary>
    ''' Fills the structure in place with the machine's own processor architecture
    ''' (PROCESSOR_ARCHITECTURE_INTEL 0, ARM 5, AMD64 9, ARM64 12), even when this process runs as 32 bits.
    ''' </summary>
    Public Sub GetNativeSystemInfo(ByRef lpSystemInfo As Form1.SYSTEM_INFO)
        Select Case RuntimeInformation.OSArchitecture
            Case Architecture.X64 : lpSystemInfo.wProcessorArchitecture = 9
            Case Architecture.Arm : lpSystemInfo.wProcessorArchitecture = 5
            Case Architecture.Arm64 : lpSystemInfo.wProcessorArchitecture = 12
            Case Else : lpSystemInfo.wProcessorArchitecture = 0
        End Select
        lpSystemInfo.dwNumberOfProcessors = Environment.ProcessorCount
    End Sub

End Module
