Imports System.Runtime.InteropServices

''' <summary>
''' Memory from the process heap, as the device's LocalAlloc gives it.
''' </summary>
Public Class Memory

    Public Shared Function LocalAlloc(ByVal uFlags As Integer, ByVal uBytes As Integer) As IntPtr
        Return Marshal.AllocHGlobal(uBytes)
    End Function

End Class
