' Copies a string into newly allocated unmanaged memory as zero-terminated UTF-16 text and returns
' its pointer, or zero for Nothing.
Imports System.Runtime.InteropServices


Public Class Utilities

    Public Shared Function StringToHLocalUni(ByVal s As String) As IntPtr
        If s Is Nothing Then Return IntPtr.Zero
        Dim cchMem As Integer = s.Length
        ' For "abc", cb = 2 * (1 + 3) = 8 bytes, which includes the two-byte terminator.
        Dim cb As Integer = 2 * (1 + cchMem)
        Dim hlocal As IntPtr = Memory.LocalAlloc(0, cb)
        If hlocal = IntPtr.Zero Then
            Throw New OutOfMemoryException()
        End If
        Marshal.Copy(s.ToCharArray, 0, hlocal, s.Length)
        Marshal.WriteInt16(hlocal, 2 * cchMem, 0)
        Return hlocal
    End Function

End Class
