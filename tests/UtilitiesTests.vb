Imports System.Runtime.InteropServices

Public Class UtilitiesTests

    <Fact>
    Public Sub StringToHLocalUniWritesTheStringAndItsTerminator()
        Dim p As IntPtr = Utilities.StringToHLocalUni("abc")
        Assert.Equal("abc", Marshal.PtrToStringUni(p, 3))
        ' Three UTF-16 characters take 6 bytes, so the terminator is the 16-bit value at offset 6.
        Assert.Equal(0, Marshal.ReadInt16(p, 6))
        Marshal.FreeHGlobal(p)
    End Sub

End Class
