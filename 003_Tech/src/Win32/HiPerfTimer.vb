Imports System
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Namespace Win32
''' <summary>
''' This is a stopwatch built on the Windows high-resolution performance counter. Duration is only
''' meaningful after Start and then Stop have been called.
''' </summary>
Public Class HiPerfTimer
        Private Declare Function QueryPerformanceCounter Lib "Kernel32.dll" _
            (ByRef lpPerformanceCount As Long) As Boolean
        Private Declare Function QueryPerformanceFrequency Lib "Kernel32.dll" _
            (ByRef lpFrequency As Long) As Boolean

        Private startTime, stopTime, freq As Long

        Public Sub New()
            startTime = 0
            stopTime = 0
            ' Retrieve the frequency of the high performance counter.
            ' If Not Value Throw New Win32Exception
            If Not QueryPerformanceFrequency(freq) Then
                ' The constructor fails with the last Win32 error when the hardware has no
                ' high-resolution counter.
                Throw New Win32Exception
            End If
        End Sub

        ''' <summary>
        ''' Thread.Sleep(0) gives up the rest of the current time slice before the start count is
        ''' read.
        ''' </summary>
        Public Sub Start()
            ' Lets do the waiting threads there work
            Thread.Sleep(0)
            ' Retrieve the starting counter value.
            QueryPerformanceCounter(startTime)
        End Sub

        Public Sub [Stop]()
            ' Retrieve the ending counter value.
            QueryPerformanceCounter(stopTime)
        End Sub

        Public ReadOnly Property Duration() As Double
            Get
                ' The result is in seconds: elapsed ticks divided by ticks per second. Example:
                ' 3,000,000 ticks at a frequency of 10,000,000 give 0.3. Before any Start or Stop,
                ' both counts are 0 and the result is 0.
                Return CDbl((stopTime - startTime)) / CDbl(freq)
            End Get
        End Property
    End Class

End Namespace
