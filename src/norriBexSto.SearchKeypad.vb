' Keeps a search-history list, an offset search into a text data file and a drawn numeric keypad
' for the form. The history list is read from the second line of a temp text file, split on commas
' into ListView1 rows, and shown in place of the search inputs; two menu items then restore the
' screen picked by Tab6 and Tab5, one of them first copying the row at LView1 into the matching
' text box. The file search turns FillerSeqNotext into UTF-8 bytes, scans overlapping 100000-byte
' windows for them, and hands the resulting byte offset to EndPos or DrawListPage through shared
' fields such as DgId1, Countd1 and Upbot. The keypad is painted once as a bitmap, and the MouseUp
' handlers map a click back onto the same 3-by-4 grid to append digits to a label.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Data
Imports System.Text

Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    Function ShowSearchHistory()
        ' Only the second line of the history file is used; the first is read and thrown away.
        OpenTextDir1a = OpenDataDirTemp & "\ProductSearchtext.txt"
        Dim Sr0 As New System.IO.StreamReader(OpenTextDir1a, System.Text.Encoding.Default)
        Filler = Sr0.ReadLine.ToString
        Filler = Sr0.ReadLine.ToString
        ' An empty second line falls back to a fixed list, which the loop below turns into the two
        ' rows "Search" and "text".
        If Filler = "" Then
            Filler = ",Search,text,"
        End If
        Sr0.Close()
        ListView1.Columns.Clear()
        Dim myFont11 As New Font("Arial", 10, FontStyle.Regular)
        ListView1.Font = myFont11
        ListView1.FullRowSelect = True
        Dim StringDel As String
        StringDel = Translate("HistoryText", Language)
        ListView1.Columns.Add(New ColHeader(StringDel, 238, HorizontalAlignment.Left, True))
        StringDel = ","
        ListView1.Items.Clear()
        Dim CntField As Integer
        Dim InStr0 As Integer
        ' Splits on commas but adds a field only when it is non-empty, because a field needs
        ' CntField > InStr0, and text after the last comma is never added. Example
        ' ",Search,text,": comma at 0 gives nothing, comma at 7 gives "Search", comma at 12 gives
        ' "text", then IndexOf from 13 returns -1 and the loop ends.
        CntField = Filler.IndexOf(StringDel)
        If CntField >= 0 Then
            InStr0 = 0
            Do While CntField >= 0
                CntField = Filler.IndexOf(StringDel, InStr0)
                If CntField >= 0 Then
                    If CntField > InStr0 Then
                        Dim myArray(0) As String
                        myArray(0) = Filler.Substring(InStr0, CntField - InStr0)
                        ListView1.Items.Add(New ListViewItem(myArray))
                    End If
                    InStr0 = CntField + 1
                End If
            Loop
        End If
        MenuItem314.Text = Translate("Done", Language)
        MenuItem315.Text = Translate("Return", Language)
        Filler = Translate("HistoryText", Language)
        Me.Menu = Me.MainMenu313
        ' The header shows the translated title with the row count appended, so two rows give the
        ' title followed by "2".
        ListView1.Columns(0).Text = Filler & ListView1.Items.Count
        ' Hides the search inputs so the list stands alone; MenuItem314 and MenuItem315 make them
        ' visible again.
        Label312.Visible = False
        Button11.Visible = False
        Label314.Visible = False
        m_picker3.Visible = False
        m_picker4.Visible = False
        CheckBox4.Visible = False
        ListView1.Visible = True
        TextBox312.Visible = False
        ListView1.Focus()
    End Function
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Call ShowSearchHistory()
    End Sub
    Private Sub TextBox312_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox312.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ShowSearchHistory()
        End If

    End Sub
    ''' <summary>
    ''' Leaves the list without copying anything back. Tab6 picks the screen to return to: 309
    ''' restores the search inputs, while 103, 107 and 108 each show Panel1 and differ only in which
    ''' text box gets focus. Tab5 of 6 or 7 picks the menu, any other Tab5 keeps the current one,
    ''' and an unlisted Tab6 does nothing.
    ''' </summary>
    Private Sub MenuItem314_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem314.Click
        Select Case Tab6
            Case 309 'Search
                ListView1.Visible = False
                TextBox312.Visible = True
                Label312.Visible = True
                Button11.Visible = True
                Label314.Visible = True
                m_picker3.Visible = True
                m_picker4.Visible = True
                CheckBox4.Visible = True
                Me.Menu = Me.MainMenu312
                TextBox312.Focus()
            Case 103
                ListView1.Visible = False
                Panel312.Visible = False
                Select Case Tab5
                    Case 6
                        Me.Menu = MainMenu6
                        Me.Text = FillerNew
                    Case 7
                        Me.Menu = MainMenu7
                End Select
                Panel1.Visible = True
                TextBox5.Focus()
            Case 107
                ListView1.Visible = False
                Panel312.Visible = False
                Select Case Tab5
                    Case 6
                        Me.Menu = MainMenu6
                        Me.Text = FillerNew
                    Case 7
                        Me.Menu = MainMenu7
                End Select
                Panel1.Visible = True
                TextBox2.Focus()
            Case 108
                ListView1.Visible = False
                Panel312.Visible = False
                Select Case Tab5
                    Case 6
                        Me.Menu = MainMenu6
                        Me.Text = FillerNew
                    Case 7
                        Me.Menu = MainMenu7
                End Select
                Panel1.Visible = True
                TextBox14.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' LView1 must index an existing row; otherwise the click is ignored and the list stays on
    ''' screen.
    ''' </summary>
    Private Sub MenuItem315_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem315.Click
        If LView1 < 0 Then Exit Sub
        If LView1 >= ListView1.Items.Count Then Exit Sub
        Select Case Tab6
            Case 309 'Search
                ' The chosen row goes into the box for the calling screen: 309 into TextBox312,
                ' 103 into TextBox5, 107 into TextBox2, 108 into TextBox14, with the same restore
                ' steps as MenuItem314.
                TextBox312.Text = ListView1.Items(LView1).SubItems(0).Text
                ListView1.Visible = False
                TextBox312.Visible = True
                Panelp2.Visible = False
                Label312.Visible = True
                Button11.Visible = True
                Label314.Visible = True
                m_picker3.Visible = True
                m_picker4.Visible = True
                CheckBox4.Visible = True
                Me.Menu = Me.MainMenu312
                TextBox312.Focus()
            Case 103
                TextBox5.Text = ListView1.Items(LView1).SubItems(0).Text
                ListView1.Visible = False
                Panel312.Visible = False
                Select Case Tab5
                    Case 6
                        Me.Menu = MainMenu6
                        Me.Text = FillerNew
                    Case 7
                        Me.Menu = MainMenu7
                End Select
                Panel1.Visible = True
                TextBox5.Focus()
            Case 107
                TextBox2.Text = ListView1.Items(LView1).SubItems(0).Text
                ListView1.Visible = False
                Panel312.Visible = False
                Select Case Tab5
                    Case 6
                        Me.Menu = MainMenu6
                        Me.Text = FillerNew
                    Case 7
                        Me.Menu = MainMenu7
                End Select
                Panel1.Visible = True
                TextBox2.Focus()
            Case 108
                TextBox14.Text = ListView1.Items(LView1).SubItems(0).Text
                ListView1.Visible = False
                Panel312.Visible = False
                Select Case Tab5
                    Case 6
                        Me.Menu = MainMenu6
                        Me.Text = FillerNew
                    Case 7
                        Me.Menu = MainMenu7
                End Select
                Panel1.Visible = True
                TextBox14.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Searches the sales file for FillerSeqNotext and redraws the invoice list at the match, or
    ''' at the start if not found.
    ''' </summary>
    Function ShowSalesFileAtKey()
        Dim EditFillerNo As String
        EditFillerNo = FillerSeqNotext
        ShowWaitCursor()
        OpenTextDir1 = OpenTextDir1c
        Panelp2.Visible = True
        UpButtom = 0
        DirS0 = EditFillerNo
        Dim vEditFillerNo As Integer
        ' The key is matched as raw UTF-8 bytes by FindSequence, so the search works on byte
        ' offsets rather than characters, and every later position is a byte offset.
        vEditFillerNo = System.Text.Encoding.UTF8.GetBytes(EditFillerNo).Length
        Dim EditFillerNo1(vEditFillerNo) As Byte
        EditFillerNo1 = System.Text.Encoding.UTF8.GetBytes(EditFillerNo)

        Dim BytesRead(100000) As Byte
        Dim InsertRec1 As Integer
        Dim Ptr6 As Integer
        Dim Ptr8 As Integer
        Dim Ptr9 As Integer
        Dim Seq1 As String
        Ptr9 = -1

        ' LGrid1 (from LPos1) becomes Ptr6, the offset at which the window scan stops.
        DataLong = Dc1
        ButtomRecord = PAllcount
        ButtomRecord6 = Pcount
        LGrid1 = LPos1
        Tab6 = 309

        Ptr6 = LGrid1
        ' Past 500000 bytes, the scan may start halfway. The first "^" within 10000 bytes of Ptr6
        ' / 2 marks a line start, and that line's prefix, as long as the key, is compared with the
        ' key ignoring case; if it sorts after the key, the scan restarts at offset 3, otherwise
        ' it starts at the midpoint.
        If Ptr6 > 500000 Then
            Dim EditFillerNo9(1) As Byte
            EditFillerNo9 = System.Text.Encoding.UTF8.GetBytes("^")
            ' Under Option Strict Off the Double result is rounded to an Integer; for example,
            ' 600001 / 2 = 300000.5 becomes 300000.
            Ptr8 = Ptr6 / 2
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Seek(Ptr8, SeekOrigin.Begin)
            Sr23.BaseStream.Read(BytesRead, 0, 100000)
            Dim Ix As Integer
            Ix = 0
            ' When no "^" is found, Ix stops at 10000 and the line is read from Ptr8 + 10000.
            Do While Ix < 10000
                If BytesRead(Ix) = EditFillerNo9(0) Then
                    Exit Do
                Else
                    Ix = Ix + 1
                End If
            Loop
            Sr23.Close()
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Position = Ptr8 + Ix
            FillerSeq = Sr23.ReadLine.ToString
            Sr23.Close()
            Seq1 = FillerSeq.Substring(0, EditFillerNo.Length)
            If Seq1.ToLower > EditFillerNo.ToLower Then
                Ptr8 = 3
            End If
        Else
            Ptr8 = 3
        End If
        Ptr9 = -1
        ' Windows advance by 99950 but read 100000 bytes, so the 50-byte overlap means any
        ' occurrence of a key up to 51 bytes long lies whole inside at least one window. The scan
        ' ends on a match or once Ptr8 reaches Ptr6.
        Do
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Seek(Ptr8, SeekOrigin.Begin)
            ' Cleared, a last and shorter window keeps no bytes of the window before.
            Array.Clear(BytesRead, 0, 100000)
            Sr23.BaseStream.Read(BytesRead, 0, 100000)
            Ptr9 = FindSequence(BytesRead, EditFillerNo1)
            ' A window without the key is done with; the one holding it is closed below.
            If Ptr9 < 0 Then Sr23.Close()
            Ptr8 = Ptr8 + 99950
        Loop Until Ptr9 >= 0 Or Ptr8 >= Ptr6
        Dim Msg1Call As Integer
        Msg1Call = 0
        If Ptr9 >= 0 Then
            Sr23.BaseStream.Close()
            Sr23.Close()
            ' Ptr8 was advanced after the matching read, so 99950 is taken back. Example: a match
            ' at Ptr9 = 120 in the window at 3 leaves Ptr8 = 99953, giving 99953 - 99950 + 120 =
            ' 123.
            InsertRec1 = Ptr8 - 99950 + Ptr9
            ' ComputeLength1a turns the byte offset into Countd1, which is then compared with
            ' DataLong (Dc1) to choose how the page is drawn.
            Countd1 = ComputeLength1a(InsertRec1)
            ' A match at or beyond 5, but within 5 of DataLong, is drawn by EndPos instead of
            ' DrawListPage. Msg1Call stops the second draw below.
            If Countd1 >= 5 Then
                If DataLong - 5 < Countd1 Then
                    DgId1 = InsertRec1
                    Msg1Call = 1
                    If UpbotBoolen = 1 Then
                        Upbot = 1
                    End If
                    UpbotBoolen = 0
                    EditFillerText = FillerSeqNotext
                    Call EndPos()
                    Upbot = 0
                Else
                    ' In the middle range the reader is placed at the match, and DgId1 carries the
                    ' same offset to DrawListPage.
                    Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    Sr23.BaseStream.Position = InsertRec1
                    FillerSeq = Sr23.ReadLine.ToString
                    DgId1 = InsertRec1
                End If
            Else
                ' A Countd1 below 5 is treated as the start of the file: counters are zeroed, and
                ' the first line is read from offset 3.
                Countd1 = 0
                DataSeqNo = 0
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Position = 3
                DgId1 = 3

                FillerSeq = Sr23.ReadLine.ToString

            End If
        Else
            ' With no match the view also starts at offset 3, and FillerSeqNotext is replaced by
            ' the first 15 characters of the first line, so the later draw uses that prefix as its
            ' key.
            Countd1 = 0
            DataSeqNo = 0
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)

            Sr23.BaseStream.Position = 3
            DgId1 = 3

            FillerSeq = Sr23.ReadLine.ToString
            FillerSeqNotext = FillerSeq.Substring(0, 15)

        End If
        ' The temp product file is removed on every path, found or not.
        If File.Exists(OpenDataDirData & "\DalderixProductDataTemp.txt") Then
            File.Delete(OpenDataDirData & "\DalderixProductDataTemp.txt")
        End If
        Tab6 = 309
        ' UpbotBoolen is a one-shot request, set by MenuItem616 before the call: it becomes Upbot
        ' = 1 only for the duration of the draw, then both are cleared.
        If Msg1Call = 0 Then
            If UpbotBoolen = 1 Then
                Upbot = 1
            End If
            UpbotBoolen = 0
            EditFillerText = FillerSeqNotext
            Call DrawListPage()
            Upbot = 0
        End If
        SuppressScroll = 0
        Panelp2.Visible = True
        Tab9 = 0
        Me.Menu = Me.MainMenu1
        Label22.Focus()
        Tab21 = 0
        Try
            HideWaitCursor()
        Catch ex As Exception
            HideWaitCursor()
            MsgBox(ex.Message, , MessageTitle)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Raises UpbotBoolen so the draw in ShowSalesFileAtKey runs with Upbot set.
    ''' </summary>
    Private Sub MenuItem616_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem616.Click
        UpbotBoolen = 1
        Call ShowSalesFileAtKey()
    End Sub

    ''' <summary>
    ''' The bitmap size comes from PictureBox9 and the fill is LawnGreen; grid lines sit at fixed
    ''' pixel positions, while key labels are centred from the box size.
    ''' </summary>
    Function MakeBitmap(ByVal color As Color, ByVal width As Integer, ByVal height As Integer) As Bitmap

        ' Create a new bitmap and get its Graphics object.
        Dim bm As New Bitmap(PictureBox9.Width, PictureBox9.Height)
        Dim gr As Graphics = Graphics.FromImage(bm)
        Dim myFont11 As New Font("Arial", 12, FontStyle.Regular)
        Dim myBrush11 As New SolidBrush(Color.Black)
        Dim myPen20 As New Pen(Color.Black)
        gr.FillRectangle(New SolidBrush(Color.White), 0, 0, PictureBox9.Width, PictureBox9.Height)
        gr.FillRectangle(New SolidBrush(color.LawnGreen), 0, 0, PictureBox9.Width, PictureBox9.Height)

        ' The three horizontal and two vertical lines split a 100 by 72 area into 3 columns of 33
        ' and 4 rows of 18.
        gr.DrawLine(myPen20, 0, 18, 100, 18)
        gr.DrawLine(myPen20, 0, 36, 100, 36)
        gr.DrawLine(myPen20, 0, 54, 100, 54)
        gr.DrawLine(myPen20, 33, 0, 33, 72)
        gr.DrawLine(myPen20, 66, 0, 66, 72)
        gr.DrawRectangle(myPen20, 0, 0, PictureBox9.Width - 1, PictureBox9.Height - 1)

        ' Draw the key labels.
        Dim X0 As Short
        Dim X1 As Short
        Dim Y1 As Short
        ' Keys are numbered 1 to 12 row by row: X1 is the column from 1 to 3, Y1 is the row from 0
        ' to 3. Example: key 5 gives X1 = 2 and Y1 = 1, the middle cell of the second row.
        For X0 = 1 To 12
            X1 = X0 Mod 3
            If X1 = 0 Then
                X1 = 3
            End If
            If X0 < 4 Then
                Y1 = 0
            Else
                If X0 < 7 Then
                    Y1 = 1
                Else
                    If X0 < 10 Then
                        Y1 = 2
                    Else
                        Y1 = 3
                    End If
                End If
            End If
            Dim strK As String
            strK = CStr(X0)
            ' Key 10 has no text and is drawn as a red bar with two fans of lines meeting at (5,
            ' 62), forming a left-pointing arrow; key 11 is "0" and key 12 is ".".
            If X0 = 10 Then strK = ""
            If X0 = 11 Then strK = "0"
            If X0 = 12 Then strK = "."
            Dim sizeF0 As SizeF
            sizeF0 = gr.MeasureString(strK, myFont11)
            If strK <> "" Then
                ' Each label is centred in its cell: half the spare cell width plus the offset of
                ' earlier columns, and likewise for height.
                gr.DrawString( _
                        strK, _
                        myFont11, _
                        myBrush11, _
                        (PictureBox9.Width / 3 - sizeF0.Width) / 2 + (X1 - 1) * (PictureBox9.Width / 3), _
                        (PictureBox9.Height / 4 - sizeF0.Height) / 2 + Y1 * (PictureBox9.Height / 4))

            Else
                gr.FillRectangle(New SolidBrush(Color.Red), 5, 60, 25, 5)
                Dim myPen20b As New Pen(Color.Red)
                gr.DrawLine(myPen20b, 5, 62, 15, 55)
                gr.DrawLine(myPen20b, 5, 62, 15, 56)
                gr.DrawLine(myPen20b, 5, 62, 15, 57)
                gr.DrawLine(myPen20b, 5, 62, 15, 58)
                gr.DrawLine(myPen20b, 5, 62, 15, 59)

                gr.DrawLine(myPen20b, 5, 62, 15, 65)
                gr.DrawLine(myPen20b, 5, 62, 15, 66)
                gr.DrawLine(myPen20b, 5, 62, 15, 67)
                gr.DrawLine(myPen20b, 5, 62, 15, 68)
                gr.DrawLine(myPen20b, 5, 62, 15, 69)
                myPen20b.Dispose()

            End If
        Next X0
        gr.Dispose()
        myFont11.Dispose()
        myBrush11.Dispose()
        myPen20.Dispose()
        ' Return the bitmap.
        Return bm

    End Function


    Private Sub PICTUREBOX9_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox9.MouseUp
        Dim X0 As Integer
        Dim X1 As Integer
        Dim KeyPad As String
        ' The 1.06 factor stretches the click before it is divided into cells, so borders move
        ' left and up: on a 100-wide box, column 1 starts at x = 31.4 rather than 33.3. Clicks
        ' past the last cell are clamped to column 2 and row 3.
        X0 = Int(e.X * 1.06 / (PictureBox9.Width / 3))
        X1 = Int(e.Y * 1.06 / (PictureBox9.Height / 4))
        If X0 >= 3 Then
            X0 = 2
        End If
        If X1 >= 4 Then
            X1 = 3
        End If
        ' Rebuilds the same key number MakeBitmap draws. Example: on a 100 by 72 box, a click at
        ' (60, 50) gives column 1 and row 2, so 2 * 3 + 1 + 1 = 8.
        X0 = X1 * 3 + X0 + 1
        KeyPad = CStr(X0)
        If X0 = 10 Then KeyPad = ""
        If X0 = 11 Then KeyPad = "0"
        If X0 = 12 Then KeyPad = "."

        ' Key 10, the arrow cell, resets the value to "0" instead of appending.
        If KeyPad <> "" Then
            Label90.Text = Label90.Text & KeyPad

        Else
            Label90.Text = "0"
        End If
        Dim KeyPad1 As String
        Dim KeyPad2 As String
        KeyPad1 = "" : KeyPad2 = ""
        ' An empty label is treated as "0" so that CDec below has a number to convert.
        If Label90.Text = "" Then
            Label90.Text = "0"
        End If
        ' CDec drops leading zeros from the whole part only, so "05" becomes "5" and "0" then "."
        ' stays "0.". Digits after the point are kept as typed.
        If Label90.Text.IndexOf(".") >= 0 Then
            KeyPad1 = Label90.Text.Substring(0, Label90.Text.IndexOf("."))
            KeyPad2 = Label90.Text.Substring(Label90.Text.IndexOf(".") + 1)
            KeyPad1 = CDec(KeyPad1)
            Label90.Text = KeyPad1 & "." & KeyPad2
        Else
            Label90.Text = CDec(Label90.Text)
        End If


    End Sub

    ''' <summary>
    ''' Same cell mapping and zero handling as the PictureBox9 handler, applied to PictureBox10 and
    ''' Label100.
    ''' </summary>
    Private Sub PICTUREBOX10_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox10.MouseUp
        Dim X0 As Integer
        Dim X1 As Integer
        Dim KeyPad As String
        X0 = Int(e.X * 1.06 / (PictureBox10.Width / 3))
        X1 = Int(e.Y * 1.06 / (PictureBox10.Height / 4))
        If X0 >= 3 Then
            X0 = 2
        End If
        If X1 >= 4 Then
            X1 = 3
        End If
        X0 = X1 * 3 + X0 + 1
        KeyPad = CStr(X0)
        If X0 = 10 Then KeyPad = ""
        If X0 = 11 Then KeyPad = "0"
        If X0 = 12 Then KeyPad = "."

        If KeyPad <> "" Then
            Label100.Text = Label100.Text & KeyPad

        Else
            Label100.Text = "0"
        End If
        Dim KeyPad1 As String
        Dim KeyPad2 As String
        KeyPad1 = "" : KeyPad2 = ""
        If Label100.Text = "" Then
            Label100.Text = "0"
        End If
        ' Only the part before the first point goes through CDec, so "007.50" becomes "7.50" and a
        ' trailing point is kept while typing.
        If Label100.Text.IndexOf(".") >= 0 Then
            KeyPad1 = Label100.Text.Substring(0, Label100.Text.IndexOf("."))
            KeyPad2 = Label100.Text.Substring(Label100.Text.IndexOf(".") + 1)
            KeyPad1 = CDec(KeyPad1)
            Label100.Text = KeyPad1 & "." & KeyPad2
        Else
            Label100.Text = CDec(Label100.Text)
        End If
    End Sub

End Class
