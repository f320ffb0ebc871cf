' Stand-in for OpenNETCF, the device library that no package registry serves: only the one member
' the program calls, handed on to the desktop's System.Diagnostics.Process.
Namespace Global.OpenNETCF.Diagnostics
    Public Class Process
        Public Shared Function Start(ByVal fileName As String, ByVal arguments As String) As System.Diagnostics.Process
            ' A bare name such as tmail.exe is found beside the program, where the build puts it.
            Dim besideProgram As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName)
            If System.IO.File.Exists(besideProgram) Then fileName = besideProgram
            Return System.Diagnostics.Process.Start(fileName, arguments)
        End Function
    End Class
End Namespace
