''' <summary>
''' The calculator that the amount fields open. OK puts the result into CalNo and closes, so that
''' the invoice form writes it into the field that CalRun names; closing without OK leaves CalNo 0.
''' </summary>
Public Class SmartCalculate
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As New System.Windows.Forms.TextBox()
    Private Accumulator As Double
    Private PendingOperator As String = ""
    ''' <summary>
    ''' True until a digit is typed after an operator, clear or start. The next digit then replaces
    ''' the shown number instead of being appended, and Calculate does not apply a pending operator
    ''' to a number nobody typed.
    ''' </summary>
    Private NewEntry As Boolean = True

    Public Sub New()
        MyBase.New()
        Me.Text = Translate("Calculator", Language)
        Me.ClientSize = New Size(200, 230)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        TextBox1.ReadOnly = True
        TextBox1.TextAlign = HorizontalAlignment.Right
        TextBox1.SetBounds(5, 5, 190, 20)
        TextBox1.Text = "0"
        Me.Controls.Add(TextBox1)
        Dim keys() As String = {"7", "8", "9", "/", "4", "5", "6", "*", "1", "2", "3", "-", "0", ".", "=", "+", "C", "OK"}
        For i As Integer = 0 To keys.Length - 1
            Dim key As New System.Windows.Forms.Button()
            key.Text = keys(i)
            ' The keys fill a grid of four columns, taking the column from i Mod 4 and the row
            ' from i \ 4. "OK" is key 17, so it sits at column 1, row 4 (x 53, y 190), and its
            ' width of 93 spans two cells.
            key.SetBounds(5 + (i Mod 4) * 48, 30 + (i \ 4) * 40, 45, 36)
            If keys(i) = "OK" Then key.Width = 93
            AddHandler key.Click, AddressOf Key_Click
            Me.Controls.Add(key)
        Next
    End Sub

    Private Sub Key_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim key As String = CType(sender, System.Windows.Forms.Button).Text
        Select Case key
            Case "C"
                Accumulator = 0
                PendingOperator = ""
                TextBox1.Text = "0"
                NewEntry = True
            Case "+", "-", "*", "/", "="
                Calculate()
                If key = "=" Then PendingOperator = "" Else PendingOperator = key
                NewEntry = True
            Case "OK"
                Calculate()
                ' Calculate runs first so a pending operation is finished, so "2 + 3 OK" puts 5
                ' into CalNo.
                CalNo = Accumulator
                Me.Close()
            Case Else
                If NewEntry Then TextBox1.Text = ""
                NewEntry = False
                ' A "." is appended only while the number has none, so typing 1 . . 5 shows "1.5".
                If key <> "." Or TextBox1.Text.IndexOf(".") < 0 Then TextBox1.Text = TextBox1.Text & key
        End Select
    End Sub

    ''' <summary>
    ''' Applies the pending operator to the result so far and the number shown.
    ''' </summary>
    Private Sub Calculate()
        Dim entry As Double = Val(TextBox1.Text)
        ' Example: 5 + + 3 = gives 8, not 13, because the second "+" finds NewEntry true and skips
        ' the operation.
        If Not NewEntry Or PendingOperator = "" Then
            Select Case PendingOperator
                Case "+" : Accumulator = Accumulator + entry
                Case "-" : Accumulator = Accumulator - entry
                Case "*" : Accumulator = Accumulator * entry
                ' Dividing by zero leaves the result unchanged.
                Case "/" : If entry <> 0 Then Accumulator = Accumulator / entry
                Case Else : Accumulator = entry
            End Select
        End If
        TextBox1.Text = CStr(Accumulator)
    End Sub

End Class
