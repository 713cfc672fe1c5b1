''' <summary>
''' Wraps the Windows QueryPerformanceCounter and QueryPerformanceFrequency calls. The constructor
''' reads the frequency once into mTicksPerSec. GetTimer returns the counter's lowpart, and
''' GetSeconds divides that value by TicksPerSec; both reuse the LargeInt buffer.
''' </summary>
Public Class PerformanceTimer

    Structure LARGE_INTEGER
        Dim lowpart As Long
        Dim highpart As Long
    End Structure

    ''' <summary>
    ''' GetSeconds divides by this value with "/", which gives a Double, so zero yields Infinity or
    ''' NaN rather than an exception.
    ''' </summary>
    Private mTicksPerSec As Long

    <System.Runtime.InteropServices.DllImport("kernel32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function QueryPerformanceFrequency(ByRef lpFrequency As LARGE_INTEGER) As Long
    End Function

    <System.Runtime.InteropServices.DllImport("Kernel32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function QueryPerformanceCounter(ByRef lpPerformanceCount As LARGE_INTEGER) As Long
    End Function

    Public Property TicksPerSec() As Long
        Get
            TicksPerSec = mTicksPerSec
        End Get
        Set(ByVal Value As Long)
            mTicksPerSec = Value
        End Set
    End Property

    ''' <summary>
    ''' Each counter read overwrites this buffer, and only lowpart is read back.
    ''' </summary>
    Private LargeInt As LARGE_INTEGER

    ''' <summary>
    ''' Returns the current value of
    ''' the performance-counter
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTimer() As Long
        QueryPerformanceCounter(LargeInt)
        GetTimer = LargeInt.lowpart
    End Function

    ''' <summary>
    ''' Returns the current value of
    ''' the performance-counter in seconds
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSeconds() As Double
        QueryPerformanceCounter(LargeInt)
        ' For example, a lowpart of 5,000,000 with TicksPerSec of 1,000,000 gives 5.0 seconds.
        GetSeconds = LargeInt.lowpart / TicksPerSec
    End Function

    Public Sub New()
        Dim perf As LARGE_INTEGER

        QueryPerformanceFrequency(perf)
        mTicksPerSec = perf.lowpart
    End Sub

End Class
