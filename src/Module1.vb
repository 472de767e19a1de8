' Declares Windows CE coredll calls and holds state shared with Form1: the Time1 and Time2 stamps
' and a performance-counter stopwatch. Start must run before StopT, because it sets m_frequency
' and m_start. ShutDown powers the device off.
Imports System.Runtime.InteropServices

Module Module1

    <DllImport("coredll.dll", EntryPoint:="QueryPerformanceCounter")> _
    Public Function QueryPerformanceCounter(ByRef perfCounter As Long) As Int32
    End Function

    <DllImport("coredll.dll", EntryPoint:="QueryPerformanceFrequency")> _
    Public Function QueryPerformanceFrequency(ByRef frequency As Long) As Int32
    End Function

    Public m_frequency As Long

    Public m_start As Long

    Declare Sub SystemIdleTimerReset Lib "Coredll" ()
    Declare Sub GwesPowerOffSystem Lib "Coredll" ()
    Public Time1 As New DateTime
    Public Time2 As New DateTime

    Public Sub Start()

        ' A zero return means the counter is unavailable and compares equal to False. Otherwise
        ' the counts per second are cut to counts per millisecond.
        If QueryPerformanceFrequency(m_frequency) = False Then
            ' high-performance counter not supported 
            Throw New ApplicationException

        Else
            ' get the number of cpu counts per millisecond

            m_frequency = m_frequency / 1000
        End If

        ' start the clock
        If QueryPerformanceCounter(m_start) = False Then
            ' high-performance counter not supported 
            Throw New ApplicationException
        End If

    End Sub

    Public Function StopT() As Long
        Dim result As Long

        Dim stop_ As Long = 0

        If QueryPerformanceCounter(stop_) = False Then

            Throw New ApplicationException
        End If

        ' Elapsed counts divided by counts per millisecond gives milliseconds, assigned to a Long.
        result = (stop_ - m_start) / m_frequency

        Return result

    End Function
    Sub ShutDown()
        GwesPowerOffSystem()
    End Sub

End Module
