' Stand-in for OpenNETCF, the device library that no package registry serves: only the one member
' the program calls, handed on to the desktop's System.Diagnostics.Process.
Namespace Global.OpenNETCF.Diagnostics
    Public Class Process
        Public Shared Function Start(ByVal fileName As String, ByVal arguments As String) As System.Diagnostics.Process
            Return System.Diagnostics.Process.Start(fileName, arguments)
        End Function
    End Class
End Namespace
