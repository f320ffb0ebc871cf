' Pages through a text file of records separated by "^" and draws a five-row window of them into a
' bitmap shown in PictureBox3, along with the small pickers and check-box groups around it. The
' scroll bar, taps on the picture, and the first-page and last-page menu items each work out a
' byte offset into the file (DgId1). They then open Sr23 there and read the first row into
' FillerSeq before calling DrawListPage. DrawListPage reads the next four rows from Sr23, marks
' the selected row, updates the title and date fields, and closes Sr23. Offsets are found by
' counting separator bytes in 100000-byte blocks, with DataLong borrowed as the running counter
' and restored afterwards.
Imports System.IO
Imports OpenNETCF.WindowsCE
Imports OpenNETCF.Threading
Imports NorriBex.MyDateTimePickerControl

Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reformats a stored field by code: "D" turns an eight-digit run into year/month/day, "F" into
    ''' year/month, the listed letters pass through unchanged, and any other code is treated as a
    ''' number.
    ''' </summary>
    Function FormatStrP(ByVal Sr2 As String, ByVal FStr As String) As String
        Select Case FStr
            Case "D"
                ' CInt drops leading zeros, so a month of "07" and a day of "03" come out as "7"
                ' and "3"; the string must be at least eight characters long or Substring throws.
                Sr2 = Sr2.Substring(0, 4) & "/" & CStr(CInt(Sr2.Substring(4, 2))) & "/" & CStr(CInt(Sr2.Substring(6, 2)))
            Case "F"
                Sr2 = Sr2.Substring(0, 4) & "/" & CStr(CInt(Sr2.Substring(4, 2)))
            Case "P"
            Case "C"
            Case "X"
            Case "T"
            Case "N"
            Case Else
                ' Any other code gives two decimals with digit grouping and a leading zero; text
                ' that is not numeric makes CDbl throw.
                Sr2 = FormatNumber(CDbl(Sr2), 2, True, True, True)
        End Select
        Return Sr2
    End Function

    ''' <summary>
    ''' Boxes 6, 7 and 8 form a group where at most one is checked. Clearing a partner raises its
    ''' handler too, but that handler does nothing because its box is then unchecked, so the
    ''' handlers do not loop.
    ''' </summary>
    Private Sub CheckBox6_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckStateChanged
        If CheckBox6.Checked Then
            CheckBox7.Checked = False
            CheckBox8.Checked = False
        End If
    End Sub

    Private Sub CheckBox7_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckStateChanged
        If CheckBox7.Checked Then
            CheckBox6.Checked = False
            CheckBox8.Checked = False
        End If
    End Sub

    Private Sub CheckBox8_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckStateChanged
        If CheckBox8.Checked Then
            CheckBox7.Checked = False
            CheckBox6.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Box 1 clears 2 and 3, but boxes 2 and 3 clear only box 1, so 2 and 3 may be checked
    ''' together.
    ''' </summary>
    Private Sub CheckBox1_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        If CheckBox1.Checked Then
            CheckBox2.Checked = False
            CheckBox3.Checked = False
        End If
    End Sub

    Private Sub CheckBox2_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckStateChanged
        If CheckBox2.Checked Then
            CheckBox1.Checked = False
        End If
    End Sub

    Private Sub CheckBox3_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckStateChanged
        If CheckBox3.Checked Then
            CheckBox1.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Resetting Tab9 to 0 lets a quick repeat tap in PictureBox3_MouseDown open EditMode again.
    ''' </summary>
    Private Sub MenuItem67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem67.Click
        Tab9 = 0
    End Sub
    ''' <summary>
    ''' Returns the absolute byte offset of the separator whose zero-based index is Posin, or -1 if
    ''' the file holds fewer. It reopens the file for every 100000-byte block and hands each block
    ''' to FindLengthBe.
    ''' </summary>
    Public Function ComputeLengthBe(ByVal Sfn As String, ByVal Posin As Integer, ByVal Ses As String)
        Dim FoundPos, TotalLines As Integer
        Dim BackLong As Integer
        Dim Sr As System.IO.StreamReader
        Dim BytesList1() As Byte
        Dim ArrayLen As Integer
        ArrayLen = 0
        ReDim BytesList1(100000)
        ' DataLong is the shared match counter for FindLengthBe, so its page-count value is kept
        ' here and put back after the search. Starting it at -1 makes the first separator found
        ' count as 0.
        BackLong = DataLong
        DataLong = -1
        Sr = New StreamReader(Sfn, System.Text.Encoding.UTF8)
        TotalLines = Sr.BaseStream.Length
        Sr.Close()
        ' The scan starts at byte 3, the same start offset the other readers in this file use for
        ' the first record.
        FoundPos = 3
        Do
            Sr = New StreamReader(Sfn, System.Text.Encoding.UTF8)
            Sr.BaseStream.Seek(FoundPos, SeekOrigin.Begin)
            ArrayLen = 100000
            ' The final block is shortened to the bytes that remain, so Read never asks for more
            ' than the file holds.
            If FoundPos + 100000 > TotalLines Then
                ArrayLen = TotalLines - FoundPos
                ReDim BytesList1(ArrayLen)
            End If
            Sr.BaseStream.Read(BytesList1, 0, ArrayLen)
            Sr.Close()
            ' DataLong is not reset between blocks, so the count carries across block boundaries.
            ' With Posin 2 and separators at bytes 10, 50 and 90, the counter goes 0, 1, 2, and
            ' the index 87 in the first block gives 3 + 87 = 90.
            ArrayLen = FindLengthBe(BytesList1, Posin, Ses)
            If ArrayLen < 0 Then FoundPos = FoundPos + 100000
        Loop Until FoundPos >= TotalLines Or ArrayLen >= 0
        DataLong = BackLong
        If ArrayLen >= 0 Then
            ComputeLengthBe = FoundPos + ArrayLen
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Compares each byte with the first byte of Ses1 in the system default encoding, so only
    ''' single-byte separators match as intended. Each hit advances DataLong and the method stops
    ''' when it reaches Posin1.
    ''' </summary>
    Public Function FindLengthBe(ByVal list() As Byte, ByVal Posin1 As Integer, ByVal Ses1 As String) As Integer
        Dim i As Integer
        Dim Dim1(0) As Byte
        Dim1 = System.Text.Encoding.Default.GetBytes(Ses1)
        For i = 0 To list.Length - 1
            If list(i) = Dim1(0) Then
                DataLong = DataLong + 1
                If Posin1 = DataLong Then
                    FindLengthBe = i
                    Exit For
                End If
            End If
        Next
        ' Without a match the loop leaves i equal to list.Length, which is how "not in this block"
        ' is reported as -1.
        If i >= list.Length Then Return -1
    End Function
    ''' <summary>
    ''' Works like ComputeLengthBe but resumes from a known point: the scan starts at byte ComePos
    ''' with the counter already at ComeBefore, which saves rescanning the file from the start.
    ''' </summary>
    Public Function ComputeLengthBe1(ByVal Sfn As String, ByVal Posin As Integer, ByVal ComePos As Integer, ByVal ComeBefore As Integer)
        Dim FoundPos, TotalLines As Integer
        Dim BackLong As Integer
        Dim Sr As System.IO.StreamReader
        Dim BytesList1() As Byte
        Dim ArrayLen As Integer
        ArrayLen = 0
        ReDim BytesList1(100000)
        BackLong = DataLong
        ' The caller chooses the starting count, so the meaning of Posin depends on it. With
        ' ComeBefore 0, the first "^" counts as 1 rather than 0.
        DataLong = ComeBefore
        Sr = New StreamReader(Sfn, System.Text.Encoding.UTF8)
        TotalLines = Sr.BaseStream.Length
        Sr.Close()
        FoundPos = ComePos
        Do
            Sr = New StreamReader(Sfn, System.Text.Encoding.UTF8)
            Sr.BaseStream.Seek(FoundPos, SeekOrigin.Begin)
            ArrayLen = 100000
            If FoundPos + 100000 > TotalLines Then
                ArrayLen = TotalLines - FoundPos
                ReDim BytesList1(ArrayLen)
            End If
            Sr.BaseStream.Read(BytesList1, 0, ArrayLen)
            Sr.Close()
            ArrayLen = FindLengthBe1(BytesList1, Posin)
            If ArrayLen < 0 Then FoundPos = FoundPos + 100000
        Loop Until FoundPos >= TotalLines Or ArrayLen >= 0
        DataLong = BackLong
        If ArrayLen >= 0 Then
            ComputeLengthBe1 = FoundPos + ArrayLen
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Same block search as FindLengthBe, with the separator fixed to "^".
    ''' </summary>
    Public Function FindLengthBe1(ByVal list() As Byte, ByVal Posin1 As Integer) As Integer
        Dim i As Integer
        Dim Dim1(0) As Byte
        Dim1 = System.Text.Encoding.Default.GetBytes("^")
        For i = 0 To list.Length - 1
            If list(i) = Dim1(0) Then
                DataLong = DataLong + 1
                If Posin1 = DataLong Then
                    FindLengthBe1 = i
                    Exit For
                End If
            End If
        Next
        If i >= list.Length Then Return -1
    End Function
    ''' <summary>
    ''' Builds the five visible rows into DisPlayNo(0..4) and renders them. Callers must have Sr23
    ''' open just past the first row, with that row in FillerSeq, and with DgId1, Countd1 and
    ''' DataLong already set.
    ''' </summary>
    Private Sub DrawListPage()
        Dim i, j As Integer
        Dim g As Graphics
        Dim LinearGtop As String
        Dim TrimSeq As String
        For i = 0 To 5
            DisPlayNo(i) = ""
        Next
        LineNOa1 = 5
        i = 0
        LastCellNo = 1
        QuantityNO = 1
        WideNO = 480
        SubWideNO = 276
        ' SuppressScroll stays 1 while Value is set, so VScrollBar1_ValueChanged returns at once instead
        ' of reopening Sr23 and redrawing from inside this redraw.
        SuppressScroll = 1
        ' The scroll bar's Maximum reduces to ButtomRecord - 1, and its Value is the index of the
        ' top row.
        VScrollBar1.Maximum = ButtomRecord - 5 + 4
        VScrollBar1.Value = Countd1
        VScrollBar1.BringToFront()
        SuppressScroll = 0
        Dim TopBotStair As String
        TopBotStair = FillerSeq
        LinearGtop = TopBotStair
        DisPlayNo(5) = Tab6
        ' When Upbot is 0, the selected row is the one at index UpButtom. Otherwise the selection
        ' follows the record whose trimmed first 15 characters equal EditFillerText, and UpButtom
        ' is moved to wherever that record now sits.
        If Upbot = 0 Then
            If UpButtom = 0 Then
                DisPlayNo(i) = "B~" & LinearGtop & "~"
                FillerSeqNotext = Trim(TopBotStair.Substring(0, 15))
                EditFillerText = FillerSeq
                ' The title shows the 1-based record number over the count. For example, Countd1
                ' 10 with UpButtom 2 further down gives 13.
                Me.Text = FillerS3 & CStr(Countd1 + 1) & "/" & DataLong
                FillerMeText = Me.Text
                Try
                    ' Characters 1 to 8 of the row are read as year, month and day. Any row that
                    ' does not parse falls back to today's date, so Tdate1 and Ndate3 are always
                    ' set for the selected row.
                    Tdate1 = CDate(TopBotStair.Substring(1, 4) & "/" & CInt(TopBotStair.Substring(5, 2)) & "/" & CInt(TopBotStair.Substring(7, 2)))
                Catch ex As Exception
                    Tdate1 = Now.Date
                End Try
                Ndate3 = Tdate1
            Else
                DisPlayNo(i) = "W~" & LinearGtop & "~"
            End If
        Else
            TrimSeq = Trim(TopBotStair.Substring(0, 15))
            If TrimSeq = EditFillerText Then
                DisPlayNo(i) = "B~" & LinearGtop & "~"
                FillerSeqNotext = Trim(TopBotStair.Substring(0, 15))
                EditFillerText = FillerSeq
                Me.Text = FillerS3 & CStr(Countd1 + 1) & "/" & DataLong
                FillerMeText = Me.Text
                Try
                    Tdate1 = CDate(TopBotStair.Substring(1, 4) & "/" & CInt(TopBotStair.Substring(5, 2)) & "/" & CInt(TopBotStair.Substring(7, 2)))
                Catch ex As Exception
                    Tdate1 = Now.Date
                End Try
                Ndate3 = Tdate1
                UpButtom = 0
            Else
                DisPlayNo(i) = "W~" & LinearGtop & "~"
            End If
        End If
        For j = 1 To 4
            ' A row is read only while it exists, so near the end of the file the remaining
            ' entries stay empty strings.
            If (Countd1 + j) < DataLong Then
                LinearGtop = ""
                DisPlayNo(j) = ""
                TopBotStair = Sr23.ReadLine().ToString
                LinearGtop = TopBotStair
                If Upbot = 0 Then
                    If j = UpButtom Then
                        DisPlayNo(j) = "B~" & LinearGtop & "~"
                        FillerSeqNotext = Trim(TopBotStair.Substring(0, 15))
                        EditFillerText = TopBotStair
                        Me.Text = FillerS3 & CStr(Countd1 + 1 + UpButtom) & "/" & DataLong
                        FillerMeText = Me.Text
                        Try
                            Tdate1 = CDate(TopBotStair.Substring(1, 4) & "/" & CInt(TopBotStair.Substring(5, 2)) & "/" & CInt(TopBotStair.Substring(7, 2)))
                        Catch ex As Exception
                            Tdate1 = Now.Date
                        End Try
                        Ndate3 = Tdate1
                    Else
                        DisPlayNo(j) = "W~" & LinearGtop & "~"
                    End If
                Else
                    ' On a match, EditFillerText is replaced by the whole row, not the
                    ' 15-character key it was compared with.
                    TrimSeq = Trim(TopBotStair.Substring(0, 15))
                    If TrimSeq = EditFillerText Then
                        UpButtom = j
                        DisPlayNo(j) = "B~" & LinearGtop & "~"
                        FillerSeqNotext = Trim(TopBotStair.Substring(0, 15))
                        EditFillerText = TopBotStair
                        Me.Text = FillerS3 & CStr(Countd1 + 1 + UpButtom) & "/" & DataLong
                        FillerMeText = Me.Text
                        Try
                            Tdate1 = CDate(TopBotStair.Substring(1, 4) & "/" & CInt(TopBotStair.Substring(5, 2)) & "/" & CInt(TopBotStair.Substring(7, 2)))
                        Catch ex As Exception
                            Tdate1 = Now.Date
                        End Try
                        Ndate3 = Tdate1
                    Else
                        DisPlayNo(j) = "W~" & LinearGtop & "~"
                    End If
                End If
            End If
        Next
        ' Sr23 is closed here, so every caller that wants another redraw must open it again at
        ' DgId1.
        Sr23.Close()
        ' Upbot is cleared so the key-matching selection applies to one redraw only.
        Upbot = 0
        Dim k As Int32
        j = 0
        k = 0
        ' A new DataDraw is drawn onto the shared Bmp2, which then becomes PictureBox3's image.
        ' The Graphics object is disposed straight after.
        DataDrawNo(k) = New DataDraw(k)
        DataDrawNo(k).setLocation(0)
        g = Graphics.FromImage(Bmp2)
        DataDrawNo(k).draw(g)
        PictureBox3.Image = Bmp2
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Moves the top row to the scroll bar value. Without FillerPos it counts separators from the
    ''' start of the file; with it, the search resumes from a checkpoint.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        If DataLong <= 0 Then
            Exit Sub
        End If
        If SuppressScroll <> 0 Then Exit Sub
        If FillerPos = "" Then
            Countd1 = VScrollBar1.Value
            DgId1 = ComputeLengthBe(OpenTextDir1, Countd1, "^")
        Else
            Countd1 = VScrollBar1.Value
            Dim i As Integer
            Dim k, BackPos, NowView, BackNowView As Integer
            k = 0
            BackPos = 0
            BackNowView = 0
            ' FillerPos holds 7-digit counts, one for each 100000-byte block. With entries 120 and
            ' 250 and Countd1 180, the first entry is passed over, so i becomes 1, BackNowView 120
            ' and BackPos 100003.
            For k = 0 To FillerPos.Length - 1 Step 7
                NowView = FillerPos.Substring(k, 7)
                If NowView > Countd1 Then
                    BackPos = i * 100000 + 3
                    Exit For
                Else
                    BackNowView = NowView
                    i = i + 1
                End If
            Next
            ' When no checkpoint has been passed, the counter starts at 0 rather than -1, so the
            ' target is raised by one to keep Countd1 zero-based.
            If i = 0 Then
                DgId1 = ComputeLengthBe1(OpenTextDir1, Countd1 + 1, BackPos, BackNowView)
            Else
                DgId1 = ComputeLengthBe1(OpenTextDir1, Countd1, BackPos, BackNowView)
            End If
        End If
        ' A failed search (-1) or any offset before byte 3 falls back to the first record.
        If DgId1 < 3 Then
            DgId1 = 3
        End If
        ' The position is set on a fresh reader before anything has been read from it, so ReadLine
        ' starts exactly at DgId1.
        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        Sr23.BaseStream.Position = DgId1
        FillerSeq = Sr23.ReadLine().ToString
        DrawListPage()
    End Sub
    ''' <summary>
    ''' Selects the tapped row and redraws the page. A repeat tap on the same record within two
    ''' seconds opens EditMode, unless Tab9 is not 0.
    ''' </summary>
    Private Sub PictureBox3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseDown
        Dim Morefuture, TimeCount As Integer
        Dim PointY, PointX As Integer
        ' Rows are about 48 pixels tall after the 1.06 scale. For example, Y = 120 gives Int(127.2
        ' / 51) = 2, the third row.
        PointY = Int(e.Y * 1.06 / 51)
        PointX = Int(e.X * 1.06 / 224)
        TimeCount = Now.Hour * 3600 + Now.Minute * 60 + Now.Second
        ' TimeCount is seconds since midnight. A tap counts as a repeat if it comes within 2
        ' seconds of the last tap and the key saved at that tap matches the key selected before
        ' this tap redraws.
        If TimeT3 + 2 >= TimeCount Then
            If FillerSeqSearch = FillerSeqNotext Then
                Morefuture = 1
            Else
                Morefuture = 0
            End If
        Else
            Morefuture = 0
        End If
        FillerSeqSearch = FillerSeqNotext
        TimeT3 = TimeCount
        If PointX >= 0 Then
            ' Taps below the fifth row select the fifth row. Rows beyond the last record are
            ' ignored when the file holds fewer than five.
            If PointY >= 5 Then PointY = 4
            If PointY < ButtomRecord Then
                UpButtom = PointY
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Position = DgId1
                FillerSeq = Sr23.ReadLine().ToString
                DrawListPage()
                If (Morefuture = 1) And (Tab9 = 0) Then
                    EditMode()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the last page with its bottom row selected. It scans backwards from LGrid1 in
    ''' 100000-byte blocks for the fifth "^" from the end, which is where the final five rows begin.
    ''' </summary>
    Public Function EndPos()
        Dim PopI, j As Integer
        Dim BytesList1() As Byte
        Dim Dim1(1) As Byte
        Dim TotalLines, ArrayLen, EndPosition, CountBack As Integer
        Dim1 = System.Text.Encoding.UTF8.GetBytes("^")
        UpButtom = 0
        ' With four records or fewer, everything fits on one page, which starts at byte 3.
        If ButtomRecord > 4 Then
            Countd1 = ButtomRecord - 5
            UpButtom = 4

            TotalLines = LGrid1
            ' If the file is under 100000 bytes, the first block is cut to start at 0 and cover
            ' only what exists.
            PopI = TotalLines - 100000
            ArrayLen = 100000
            If PopI < 0 Then
                ArrayLen = 100000 + PopI
                PopI = 0
            End If
            ReDim BytesList1(ArrayLen)
            EndPosition = -1
            CountBack = 0
            Do
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(PopI, SeekOrigin.Begin)
                Sr23.BaseStream.Read(BytesList1, 0, ArrayLen)
                Sr23.Close()
                For j = ArrayLen - 1 To 0 Step -1
                    If BytesList1(j) = Dim1(0) Then
                        CountBack = CountBack + 1
                        ' CountBack carries over between blocks, so the fifth separator is found
                        ' even when it lies in an earlier block.
                        If CountBack >= 5 Then
                            EndPosition = PopI + j
                            Exit For
                        End If
                    End If
                Next
                If EndPosition >= 0 Then Exit Do
                PopI = PopI - 100000
                ArrayLen = 100000
                ' For LGrid1 250000, the blocks start at 150000, then 50000, then a 50000-byte
                ' block from 0. The next step reaches -100000 and ends the loop.
                If PopI > -100000 AndAlso PopI < 0 Then
                    ArrayLen = 100000 + PopI
                    PopI = 0
                End If
            Loop Until PopI <= -100000
            ' With fewer than five separators found, the view goes back to the first record.
            If EndPosition < 0 Then
                TotalLines = 3
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Position = 3
                DgId1 = 3
                Countd1 = 0
            Else
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Position = EndPosition
                DgId1 = EndPosition
            End If
            FillerSeq = Sr23.ReadLine().ToString
        Else
            Countd1 = 0
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Position = 3
            DgId1 = 3
            FillerSeq = Sr23.ReadLine().ToString()
        End If
        DrawListPage()
    End Function
    ''' <summary>
    ''' Rebuilds the 480x276 drawing surface, which matches WideNO and SubWideNO, and brings the
    ''' list panel back into view.
    ''' </summary>
    Private Sub MenuItem76_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem76.Click
        Bmp2.Dispose()
        Bmp2 = Nothing
        Bmp2 = New Bitmap(480, 276)
        Count = 0
        Dim dR2 As Point
        dR2.X = 0
        dR2.Y = 0
        Panelp2.Location = dR2
        Panelp2.Visible = True
        ' Sr23 was already closed by the last DrawListPage, and this reopens it at the current page
        ' start. Otherwise everything resets to the first record.
        If Countd1 >= 1 Then
            Sr23.Close()
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Position = DgId1
            FillerSeq = Sr23.ReadLine().ToString
        Else
            UpButtom = 0
            UpButtom = 0
            Countd1 = 0
            DataSeqNo = 0
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Position = 3
            DgId1 = 3
            FillerSeq = Sr23.ReadLine().ToString
        End If
        DrawListPage()
        Panel1.Visible = False
        Me.Menu = MainMenu1
        Label22.Focus()
    End Sub
    ''' <summary>
    ''' Same as the handler above, but it jumps to the last page. With no records it only sets the
    ''' title.
    ''' </summary>
    Private Sub MenuItem16_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        Bmp2 = Nothing
        Bmp2 = New Bitmap(480, 276)

        UpButtom = 0
        Count = 0
        Dim dR2 As Point
        dR2.X = 0
        dR2.Y = 0
        Panelp2.Location = dR2
        Panelp2.Visible = True
        If ButtomRecord > 0 Then
            EndPos()
        Else
            Me.Text = FillerS7
        End If
        Panel1.Visible = False
        Me.Menu = MainMenu1
        Label22.Focus()
    End Sub

    ''' <summary>
    ''' Loads a list of choices from the first line of Strt1 and shows them in ListView1 on
    ''' Panel312. Strt2 is translated and used as the column header.
    ''' </summary>
    Public Function ReadHistory(ByVal Strt1 As String, ByVal Strt2 As String)
        Dim filrs2 As String
        Dim Sw As System.IO.StreamWriter
        Dim Sr As System.IO.StreamReader
        Dim rowLength() As String
        ' A missing file is created with one comma-separated line of default choices picked by
        ' Tab6. Any other Tab6 value writes an empty file.
        If Not System.IO.File.Exists(Strt1) Then
            Sw = New StreamWriter(Strt1, False, System.Text.Encoding.UTF8)
            Select Case Tab6
                Case 103
                    Sw.WriteLine(",Company,Office,")
                Case 107
                    Sw.WriteLine(",Cash on delivery,Cash before delivery,")
                Case 108
                    Sw.WriteLine(",Following step,Quick Start Quide,")
            End Select
            Sw.Close()
        End If
        Sr = New StreamReader(Strt1, System.Text.Encoding.Default)
        ' The first line must exist and have at least one character. Otherwise ReadLine's result
        ' or Substring throws.
        Filler = Sr.ReadLine().ToString()
        Sr.Close()
        ' The leading comma is dropped, so each choice ends at the next comma.
        Filler = Filler.Substring(1)
        ListView1.Columns.Clear()
        ListView1.Font = New Font("Arial", 10, FontStyle.Regular)
        ListView1.FullRowSelect = True

        filrs2 = Translate(Strt2, Language)
        ListView1.Columns.Add(New ColHeader(filrs2, 238, HorizontalAlignment.Left, True))

        filrs2 = ","
        ListView1.Items.Clear()
        Dim index As Integer = Filler.IndexOf(filrs2)
        If index >= 0 Then
            Dim i2 As Integer = 0
            ' Each non-empty run before a comma becomes one item. For example, "Company,Office,"
            ' gives two items; doubled commas are skipped, and any text after the last comma is
            ' ignored.
            Do
                index = Filler.IndexOf(filrs2, i2)
                If index >= 0 Then
                    If index > i2 Then
                        ReDim rowLength(0)
                        rowLength(0) = Filler.Substring(i2, index - i2)
                        ListView1.Items.Add(New ListViewItem(rowLength))
                    End If
                    i2 = index + 1
                End If
            Loop Until index < 0
        End If
        Dim dR2 As Point
        dR2.X = 0
        dR2.Y = 0
        Panel1.Visible = False
        Panel312.Location = dR2
        Panel312.Visible = True
        MenuItem314.Text = Translate("Done", Language)
        MenuItem315.Text = Translate("Return", Language)
        Filler = Translate(Strt2, Language)
        Menu = MainMenu313
        ' The header ends with the item count, for example the translated label followed by "2".
        ListView1.Columns(0).Text = Filler & CStr(ListView1.Items.Count)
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


    ''' <summary>
    ''' Enter in the text box and the matching button both open the same history list. Tab6 decides
    ''' the default file content and is also copied into DisPlayNo(5) by DrawListPage.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Enter Then
            Tab6 = 103
            ReadHistory(OpenDataDirTemp & "\SalesDeleveryData.txt", "Delevery")
        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Tab6 = 103
        ReadHistory(OpenDataDirTemp & "\SalesDeleveryData.txt", "Delevery")
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
            Tab6 = 107
            ReadHistory(OpenDataDirTemp & "\SalesremarkData.txt", "Remark")
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Tab6 = 107
        ReadHistory(OpenDataDirTemp & "\SalesremarkData.txt", "Remark")
    End Sub
    Private Sub TextBox14_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        If e.KeyCode = Keys.Enter Then
            Tab6 = 108
            ReadHistory(OpenDataDirTemp & "\SalespromarkData.txt", "ItemMark")
        End If
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Tab6 = 108
        ReadHistory(OpenDataDirTemp & "\SalespromarkData.txt", "ItemMark")
    End Sub

End Class
