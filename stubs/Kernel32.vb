''' <summary>
''' Stand-in for the Windows DLL Kernel32's high-resolution counter (QueryPerformanceCounter,
''' QueryPerformanceFrequency), which frmMetilMain.LoadRelocation calls to time a load. It reads
''' System.Diagnostics.Stopwatch, which counts the same kind of ticks on every platform.
''' </summary>
Public Module Kernel32
    ''' <summary>
    ''' Fills X with the current tick count and returns nonzero, as the Windows call does on success.
    ''' </summary>
    Public Function QueryPerformanceCounter(ByRef X As Long) As Short
        X = Stopwatch.GetTimestamp()
        Return 1
    End Function

    ''' <summary>
    ''' Fills X with the ticks per second of the counter above.
    ''' </summary>
    Public Function QueryPerformanceFrequency(ByRef X As Long) As Short
        X = Stopwatch.Frequency
        Return 1
    End Function
End Module
