Imports System.Reflection
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's forms on a data folder of the test's own and works them as a user does:
''' menu clicks, fields, and the message boxes they show, answered from a timer.
''' </summary>
Public Class FormDriver
    Implements IDisposable

    ''' <summary>
    ''' A new folder under the system temp path for each driver, so tests never see each other's
    ''' files; Dispose removes it.
    ''' </summary>
    Public ReadOnly DataDir As String
    Public ReadOnly Form As Form
    ''' <summary>
    ''' Text of every message box the timer closed, in the order shown.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Each box takes the next answer and an empty queue gives OK; the queue is never cleared, so
    ''' an answer the expected box does not use goes to the next box.
    ''' </summary>
    Private ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread and keeps ticking inside a message box's modal
    ''' loop, which is how a box opened within Click gets answered.
    ''' </summary>
    Private WithEvents Watcher As New Timer With {.Interval = 50}

    Public Sub New(Optional ByVal args As String() = Nothing, Optional ByVal prepare As Action(Of String) = Nothing)
        DataDir = Path.Combine(Path.GetTempPath(), "norribex-" & Guid.NewGuid().ToString("N"))
        ' Stock and Data exist before the preparation runs, so it can write the sales and customer
        ' files into them.
        Directory.CreateDirectory(Path.Combine(DataDir, "Stock"))
        Directory.CreateDirectory(Path.Combine(DataDir, "Data"))
        If prepare IsNot Nothing Then prepare(DataDir)
        ' Started before the form so a box shown while the form loads is answered too.
        Watcher.Start()
        Form = StartForm(DataDir, If(args, New String() {}))
        Form.Show()
        ' Lets the load and first paint finish before the test reads controls.
        Application.DoEvents()
    End Sub

    ''' <summary>The answers, in order, for the next message boxes; OK when none is left.</summary>
    Public Sub Answer(ByVal ParamArray results As DialogResult())
        For Each r As DialogResult In results
            Answers.Enqueue(r)
        Next
    End Sub

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        For Each open As Form In Application.OpenForms
            ' Matched by type name, and only a visible box counts; one box is handled per tick.
            If open.GetType().Name = "MessageBoxForm" AndAlso open.Visible Then
                ' The box's text is in its private field msgbox_text, read by reflection.
                Messages.Add(CStr(open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(open)))
                ' Setting DialogResult on a modal form closes it and returns that value to the
                ' code that showed it.
                open.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                Exit For
            End If
        Next
    End Sub

    Public Function Member(ByVal name As String) As Object
        Dim t As Type = Form.GetType()
        Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        ' Properties are tried before fields, public or not; for a name that is neither, GetField
        ' returns Nothing and GetValue throws NullReferenceException.
        Dim p As PropertyInfo = t.GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(Form, Nothing)
        Return t.GetField(name, flags).GetValue(Form)
    End Function

    Public Sub SetMember(ByVal name As String, ByVal value As Object)
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Form.GetType().GetField(name, flags).SetValue(Form, value)
    End Sub

    Public Function Text(ByVal control As String) As String
        Return CType(Member(control), Control).Text
    End Function

    Public Sub Type(ByVal control As String, ByVal value As String)
        ' Setting Text raises TextChanged but no key events, so handlers bound to keys do not run.
        CType(Member(control), Control).Text = value
    End Sub

    Public Sub Click(ByVal menuItem As String)
        CType(Member(menuItem), MenuItem).PerformClick()
        ' Runs pending messages, such as repaints, before the test's next step.
        Application.DoEvents()
    End Sub

    Public Sub Press(ByVal control As String, ByVal key As Keys)
        ' The protected OnKeyDown is called by reflection, which raises the control's KeyDown
        ' handlers as a key press would.
        Dim m As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(Member(control), New Object() {New KeyEventArgs(key)})
        Application.DoEvents()
    End Sub

    Public Sub Tap(ByVal control As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal clicks As Integer = 1)
        Dim m As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Coordinates are relative to the control; a double tap in the tests is two separate Tap
        ' calls with clicks left at 1.
        m.Invoke(Member(control), New Object() {New MouseEventArgs(MouseButtons.Left, clicks, x, y, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>The lines of a file under the data folder, after its byte order mark.</summary>
    Public Function Lines(ByVal relativePath As String) As String()
        Return File.ReadAllLines(Path.Combine(DataDir, relativePath), Encoding.UTF8)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Watcher.Stop()
        ' The timer stops first so no tick touches a disposed form.
        Form.Dispose()
        Try
            ' An IOException, e.g. a file still in use, is ignored and leaves the folder in the
            ' temp path.
            Directory.Delete(DataDir, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The folder that tmail.exe kept the message with this subject in, once it is there.</summary>
    Public Shared Function Sent(ByVal subject As String) As String
        ' The setting Outbox of tmail.exe.config, a folder beside tmail.exe.
        Dim outbox As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Outbox")
        ' 200 tries at 100 ms give tmail.exe about twenty seconds.
        For i As Integer = 1 To 200
            If Directory.Exists(outbox) Then
                For Each message As String In Directory.GetDirectories(outbox)
                    Dim text As String = Path.Combine(message, "message.txt")
                    ' Matched on the Subject line of message.txt, so each test needs a subject no
                    ' other message contains.
                    If File.Exists(text) AndAlso File.ReadAllText(text).Contains("Subject: " & subject) Then Return message
                Next
            End If
            Threading.Thread.Sleep(100)
        Next
        Throw New Xunit.Sdk.XunitException("tmail.exe kept no message """ & subject & """ in " & outbox)
    End Function

    ''' <summary>A sales record in the file's layout, amounts in units.</summary>
    Public Shared Function SalesRecord(ByVal key As String, ByVal customer As String, ByVal name As String, ByVal total As Double, ByVal received As Double, ByVal ParamArray items As String()) As String
        Dim amounts As New StringBuilder()
        ' Seven 12-digit amounts in hundredths: total, two zeros, total again, received, a balance
        ' never below zero, and a zero; total 100 with 40 received gives 000000006000 as the
        ' sixth.
        For Each amount As Double In New Double() {total, 0, 0, total, received, Math.Max(0, total - received), 0}
            amounts.Append(CLng(amount * 100).ToString("000000000000"))
        Next
        ' "^", the 14-character key and the customer padded to 10 put the amounts at offset 25, as
        ' InvoiceEntryTests reads them, then come the name and four fixed fields.
        Return "^" & key & customer.PadRight(10) & amounts.ToString() & name & "~Truck~0~Remark~~" & String.Concat(items)
    End Function

    ''' <summary>An item segment of a sales record.</summary>
    Public Shared Function Item(ByVal code As String, ByVal quantity As Double, ByVal price As Double) As String
        Dim amounts As New StringBuilder()
        ' Five 12-digit amounts in hundredths: quantity, price, their product and two zeros;
        ' Item("P001", 2, 50) gives 200, 5000 and 10000.
        For Each amount As Double In New Double() {quantity, price, price * quantity, 0, 0}
            amounts.Append(CLng(amount * 100).ToString("000000000000"))
        Next
        ' Each item starts with "|" and a 16-character code, then name, unit and memo split by
        ' "~".
        Return "|" & code.PadRight(16) & amounts.ToString() & code & " name~pcs~memo~~"
    End Function

    Public Shared Sub WriteSales(ByVal dataDir As String, ByVal name As String, ByVal ParamArray records As String())
        ' CR LF between records and after the last one, UTF-8 with byte order mark.
        File.WriteAllText(Path.Combine(dataDir, "Stock", name), String.Join(vbCrLf, records) & vbCrLf, New UTF8Encoding(True))
    End Sub

End Class
