' Stand-in for tmail.exe, the device's mail program, which is not rebuilt here. It sends nothing:
' each message it is handed (-service "EMAIL" -to -subject -body -attach) is kept in a folder of its
' own under the outbox that the setting Outbox in tmail.exe.config names, as message.txt (to,
' subject, body and the attachment's path) and a copy of the attached file.
Imports System.Configuration
Imports System.IO

Module Tmail

    Function Main(ByVal args As String()) As Integer
        Dim fields As New Dictionary(Of String, String)
        For i As Integer = 0 To args.Length - 2 Step 2
            fields(args(i).TrimStart("-"c).ToLowerInvariant()) = args(i + 1)
        Next
        Dim outbox As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("Outbox"))
        Dim message As String = Path.Combine(outbox, Now.ToString("yyyyMMddHHmmssfff") & "-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(message)
        Dim attach As String = Field(fields, "attach")
        File.WriteAllLines(Path.Combine(message, "message.txt"), New String() {
            "To: " & Field(fields, "to"), "Subject: " & Field(fields, "subject"), "Body: " & Field(fields, "body"), "Attachment: " & attach})
        If attach <> "" Then File.Copy(attach, Path.Combine(message, attach.Substring(attach.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)))
        Return 0
    End Function

    Private Function Field(ByVal fields As Dictionary(Of String, String), ByVal name As String) As String
        If fields.ContainsKey(name) Then Return fields(name)
        Return ""
    End Function

End Module
