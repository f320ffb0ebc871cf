' Builds a scrolling pick list of products or customers from '^'-delimited UTF-8 text files, and
' opens a calculator form from several entry fields. ReadProCust resets the list state that the
' form shares in fields such as AButtomRecord, ACountd1, AUpButtom, ADgId1 and OpenTextDir2. When
' given search text, it first copies the matching lines to a temporary file. It then opens Sr24 at
' the first record and calls DrawPickList, which reads the next rows from that same reader, marks
' the selected row and closes the reader. Scrolling and clicks reopen Sr24 at the top-record
' offset ADgId1 before calling DrawPickList again, so every caller must open that reader just
' before the draw. "Return" loads the highlighted record through AReadData, "Done" only leaves the
' list, and the add-item command appends a built record to OpenTextDir3.
Imports System.IO

Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SFname is a file name under OpenDataDirData, Stile is the untranslated title word and
    ''' SearchText is the raw search. Both branches clear the same list counters before anything is
    ''' read, so a list from an earlier call never leaks into this one.
    ''' </summary>
    Public Function ReadProCust(ByVal SFname As String, ByVal Stile As String, ByVal SearchText As String) As Object
        Dim B1 As Int32
        Dim Bb, c1, G1, h1, i1, J1, L1 As Int32
        Dim ToFileSearch As String
        Dim Filesize1 As Int32
        Dim D1567(0) As Byte


        ' DelimByte holds the single UTF-8 byte of '^', the marker the scan remembers as the start
        ' of the current record. In the search branch Ccc1 is replaced by the search bytes.
        Dim DelimByte(1) As Byte
        DelimByte = System.Text.Encoding.UTF8.GetBytes("^")
        Dim Ccc1(1) As Byte
        Ccc1 = System.Text.Encoding.UTF8.GetBytes("^")
        Dim FindText1(1) As Byte

        ' FillerS4 is the title prefix. DrawPickList appends "position/total" to it.
        FillerS4 = Translate(Stile, Language)

        ' An empty search lists the whole file. Otherwise matching records are first copied to
        ' DalderixProductDataTemp.txt and that file is listed.
        If SearchText = "" Then
            HideWaitCursor()

            ' -1 means no list. DrawPickList runs at the end only if AButtomRecord is 0 or more by
            ' then.
            AButtomRecord = -1

            ADataLong = 0
            AButtomRecord6 = 0
            ACountd1 = 0
            AUpButtom = 0
            ACountd1 = 0
            DataSeqNo = 0
            ' OpenTextDir2 is the path that every later scroll or click reopens, so it must name
            ' the file that is listed.
            OpenTextDir2 = OpenDataDirData & "\" & SFname

            If File.Exists(OpenTextDir2) = True Then
                Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Filesize1 = Sr24.BaseStream.Length
                Sr24.Close()
                ' Reading starts at byte 3, so a file of 3 bytes or less has no record to show,
                ' and it is deleted instead of being listed.
                If Filesize1 > 3 Then
                    ComputeLengthA()
                    Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                    ' Position 3 skips the three-byte UTF-8 preamble that a StreamWriter with
                    ' Encoding.UTF8 writes first, as it does for the temporary file below.
                    Sr24.BaseStream.Position = 3
                    ' Sr24 is left open on purpose. DrawPickList keeps reading the rows below
                    ' FillerSeq from this reader and closes it.
                    FillerSeq = Trim(Sr24.ReadLine.ToString)
                Else
                    File.Delete(OpenTextDir2)
                End If
            End If
            ADgId1 = 3
            Dim aPoint As Point
            aPoint.X = 0
            aPoint.Y = 0
            Panel1.Visible = False
            PanelP3.Location = aPoint
            PanelP3.Visible = True
            aPoint.X = 0
            aPoint.Y = 0
            PictureBox1.Location = aPoint
            Bmp1 = Nothing
            ' 480 x 276 matches WideNO and SubWideNO set in DrawPickList.
            Bmp1 = New Bitmap(480, 276)
            Me.Menu = MainMenu3

            MenuItem18.Text = Translate("Return", Language)
            MenuItem17.Text = Translate("Done", Language)
            ' Only the product list (Tab3 = 1) enables the add-item command and shows the two
            ' extra panels with blank 100 x 80 images.
            If Tab3 = 1 Then
                MenuItem14.Text = Translate("AddItem-Undone", Language)
                MenuItem14.Enabled = True
                PanelA4.Visible = True
                PanelA5.Visible = True
                Label90.Text = "1"
                PictureBox9.Image = MakeBitmap(Color.White, 100, 80)
                PictureBox10.Image = MakeBitmap(Color.White, 100, 80)
                PanelA4.BringToFront()
                PanelA5.BringToFront()
            Else
                MenuItem14.Text = Translate("AddItem-Undone", Language)
                MenuItem14.Enabled = False
                PanelA4.Visible = False
                PanelA5.Visible = False
            End If
            ' An empty branch when AButtomRecord is still -1: nothing is drawn, and the list panel
            ' stays up empty.
            If AButtomRecord < 0 Then
            Else
                DrawPickList()
            End If
            Label12.Focus()
        Else
            HideWaitCursor()

            AButtomRecord = -1

            ADataLong = 0
            AButtomRecord6 = 0
            ACountd1 = 0
            AUpButtom = 0
            ACountd1 = 0
            DataSeqNo = 0

            OpenTextDir2 = OpenDataDirData & "\" & SFname

            ' The search is lowercased once, so the "Not found" message shows the text in
            ' lowercase.
            DirS0 = SearchText.ToLower
            h1 = System.Text.Encoding.UTF8.GetBytes(DirS0).Length
            ReDim Ccc1(h1)
            Ccc1 = System.Text.Encoding.UTF8.GetBytes(DirS0)
            ' 100002 bytes: each chunk reads 100000 bytes, and the scans below index up to
            ' position 100000.
            ReDim D1567(100001)
            Filesize1 = 0
            ' A missing file holds nothing to find: the search says so, as it does for no match.
            If File.Exists(OpenTextDir2) = False Then
                Filler = Translate("Search text", Language)
                FillerNow = Translate("Not found", Language)
                MsgBox(Filler & DirS0 & " " & FillerNow, , MessageTitle)
                Exit Function
            End If
            ShowWaitCursor()
            Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
            Filesize1 = Sr24.BaseStream.Length
            Sr24.Close()

            ' FindText1 holds the uppercase bytes. Only the letter branch compares against them.
            ToFileSearch = DirS0.ToUpper
            i1 = System.Text.Encoding.UTF8.GetBytes(ToFileSearch).Length
            ReDim FindText1(i1)
            L1 = 0
            ' L1 = 1 when any character code is from 65 to 255, so case may matter. For example,
            ' "ab12" sets it at 'a' (97), while "123" leaves it 0 and takes the exact-match
            ' branch.
            For B1 = 0 To DirS0.Length - 1
                If AscW(DirS0.Substring(B1, 1)) > 64 And AscW(DirS0.Substring(B1, 1)) < 256 Then ' bigger than 64
                    L1 = 1
                    Exit For
                End If
            Next
            Bb = 0
            J1 = 0
            Dim Sw As IO.StreamWriter
            ' Append is False, so each search overwrites the previous result, even when nothing
            ' matches.
            Sw = New System.IO.StreamWriter(OpenDataDirData & "\DalderixProductDataTemp.txt", False, System.Text.Encoding.UTF8)
            ' CR LF as on the device: ComputeLengthA counts CR and AEndPos looks for vbCrLf.
            Sw.NewLine = vbCrLf
            If L1 = 1 Then
                ToFileSearch = DirS0.ToUpper
                FindText1 = System.Text.Encoding.UTF8.GetBytes(ToFileSearch)
                ' i1 is the file offset where the chunk starts, beginning after the preamble. The
                ' step h1 makes chunks overlap by Ccc1.Length - 1 bytes, so a match split across a
                ' boundary is seen whole in the next chunk. For "abc" (3 bytes), h1 = 99998: the
                ' first chunk covers bytes 3 to 100002 and the next starts at 100001.
                i1 = 3
                h1 = 100000 - Ccc1.Length + 1
                ' G1 is the file offset of the latest '^' seen, and 0 means none yet. That is
                ' unambiguous because offsets start at 3. G1 carries over from chunk to chunk, so
                ' a record that began in the previous chunk is still known.
                G1 = 0
                Do
                    Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                    Sr24.BaseStream.Seek(i1, SeekOrigin.Begin)
                    ' Cleared, a last and shorter chunk keeps no bytes of the chunk before.
                    Array.Clear(D1567, 0, 100000)
                    Sr24.BaseStream.Read(D1567, 0, 100000)
                    Sr24.Close()
                    c1 = 0
                    ' The first scan stops at the first byte equal to the search's first byte, but
                    ' only once a '^' has been seen. If there is none, B1 ends at 100001 and the
                    ' While loop below is skipped for this chunk.
                    For B1 = 0 To 100000
                        If D1567(B1) = DelimByte(0) Then
                            G1 = i1 + B1
                        End If
                        If G1 > 0 Then
                            If D1567(B1) = Ccc1(0) Or D1567(B1) = FindText1(0) Then
                                Exit For
                            End If
                        End If
                    Next
                    c1 = B1
                    Do While c1 <= 100000
                        Bb = 0
                        ' A byte matches if it equals either the lowercase or the uppercase byte
                        ' at that index, and Bb counts the leading matches. For example, "ab"
                        ' matches file bytes "aB" because 'a' equals Ccc1(0) and 'B' equals
                        ' FindText1(1).
                        For L1 = 0 To Ccc1.Length - 1
                            If Ccc1(L1) <> D1567(c1 + L1) And FindText1(L1) <> D1567(c1 + L1) Then
                                Exit For
                            Else
                                Bb += 1
                            End If
                        Next
                        '----------------------------------------------
                        If Bb = Ccc1.Length Then

                            ' Because G1 is a file offset, the fresh reader is positioned straight
                            ' at the '^'. ReadLine then copies from that byte to the end of its
                            ' line into the temporary file.
                            If G1 < Filesize1 Then
                                Dim br As StreamReader
                                br = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                                br.BaseStream.Position = G1
                                FillerSeq = br.ReadLine.ToString
                                br.Close()
                                Sw.WriteLine(FillerSeq)
                                J1 += 1
                            End If
                            ' Clearing G1 means the next hit counts only after a new '^', so a
                            ' second hit before the next '^' does not write the same line again.
                            G1 = 0
                            For B1 = c1 + 1 To 100000
                                If D1567(B1) = DelimByte(0) Then
                                    G1 = i1 + B1
                                End If
                                If G1 > 0 Then
                                    If D1567(B1) = Ccc1(0) Or D1567(B1) = FindText1(0) Then
                                        Exit For
                                    End If
                                End If
                            Next
                            c1 = B1
                        Else
                            ' On a miss, the scan moves on to the next candidate byte and keeps G1
                            ' current. Unlike the scans above, this one has no G1 > 0 test.
                            For B1 = c1 + 1 To 100000
                                If D1567(B1) = DelimByte(0) Then
                                    G1 = i1 + B1
                                End If
                                If D1567(B1) = Ccc1(0) Or D1567(B1) = FindText1(0) Then
                                    Exit For
                                End If
                            Next
                            c1 = B1
                        End If
                    Loop
                    ' The next chunk starts h1 bytes on, and the loop ends once the start offset
                    ' reaches the file size.
                    i1 = i1 + h1
                Loop Until i1 >= Filesize1
            Else
                ' This is the same chunked scan for searches without letters. It compares only the
                ' bytes of the lowercased text, since there is no case to fold.
                i1 = 3
                h1 = 100000 - Ccc1.Length + 1
                G1 = 0
                Do
                    Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                    Sr24.BaseStream.Seek(i1, SeekOrigin.Begin)
                    Array.Clear(D1567, 0, 100000)
                    Sr24.BaseStream.Read(D1567, 0, 100000)
                    Sr24.Close()
                    c1 = 0
                    For B1 = 0 To 100000
                        If D1567(B1) = DelimByte(0) Then
                            G1 = i1 + B1
                        End If
                        If G1 > 0 Then
                            If D1567(B1) = Ccc1(0) Then
                                Exit For
                            End If
                        End If
                    Next
                    c1 = B1
                    Do While c1 <= 100000
                        Bb = 0
                        For L1 = 0 To Ccc1.Length - 1
                            If Ccc1(L1) <> D1567(c1 + L1) Then
                                Exit For
                            Else
                                Bb += 1
                            End If
                        Next
                        '----------------------------------------------
                        If Bb = Ccc1.Length Then

                            If G1 < Filesize1 Then
                                Dim br As StreamReader
                                br = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                                br.BaseStream.Position = G1
                                FillerSeq = br.ReadLine.ToString
                                br.Close()
                                Sw.WriteLine(FillerSeq)

                                J1 += 1
                            End If
                            G1 = 0
                            For B1 = c1 + 1 To 100000
                                If D1567(B1) = DelimByte(0) Then
                                    G1 = i1 + B1
                                End If
                                If G1 > 0 Then
                                    If D1567(B1) = Ccc1(0) Then
                                        Exit For
                                    End If
                                End If
                            Next
                            c1 = B1
                        Else
                            For B1 = c1 + 1 To 100000
                                If D1567(B1) = DelimByte(0) Then
                                    G1 = i1 + B1
                                End If
                                If D1567(B1) = Ccc1(0) Then
                                    Exit For
                                End If
                            Next
                            c1 = B1
                        End If
                    Loop
                    i1 = i1 + h1
                Loop Until i1 >= Filesize1
            End If
            ' The writer is closed before the temporary file is measured and read below.
            Sw.Close()

            Erase D1567
            HideWaitCursor()
            ' When nothing matched, OpenTextDir2 still names the searched file, and no list is
            ' shown.
            If J1 = 0 Then
                Filler = Translate("Search text", Language)
                FillerNow = Translate("Not found", Language)
                MsgBox(Filler & DirS0 & " " & FillerNow, , MessageTitle)
            Else
                DirS0 = ""
                ' From here on the list runs on the temporary file: scrolling and clicks reopen it
                ' through OpenTextDir2. ALGrid1 takes its size in bytes.
                OpenTextDir2 = OpenDataDirData & "\DalderixProductDataTemp.txt"
                If File.Exists(OpenTextDir2) = True Then
                    Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                    Filesize1 = Sr24.BaseStream.Length
                    Sr24.Close()
                    ALGrid1 = Filesize1
                    ADgId1 = 3
                    AUpButtom = 0
                    ACountd1 = 0
                    DataSeqNo = 0
                    If Filesize1 > 3 Then
                        ComputeLengthA()

                        Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                        Sr24.BaseStream.Position = 3
                        FillerSeq = Trim(Sr24.ReadLine.ToString)
                    End If
                End If
                Dim aPoint As Point
                aPoint.X = 0
                aPoint.Y = 0
                Panel1.Visible = False
                PanelP3.Location = aPoint
                PanelP3.Visible = True
                aPoint.X = 0
                aPoint.Y = 0
                PictureBox1.Location = aPoint
                Bmp1 = Nothing
                Bmp1 = New Bitmap(480, 276)
                Me.Menu = MainMenu3

                MenuItem18.Text = Translate("Return", Language)
                MenuItem17.Text = Translate("Done", Language)
                If Tab3 = 1 Then
                    MenuItem14.Text = Translate("AddItem-Undone", Language)
                    MenuItem14.Enabled = True
                    PanelA4.Visible = True
                    PanelA5.Visible = True
                    Label90.Text = "1"
                    PictureBox9.Image = MakeBitmap(Color.White, 100, 80)
                    PictureBox10.Image = MakeBitmap(Color.White, 100, 80)
                    PanelA4.BringToFront()
                    PanelA5.BringToFront()
                Else
                    MenuItem14.Text = Translate("AddItem-Undone", Language)
                    MenuItem14.Enabled = False
                    PanelA4.Visible = False
                    PanelA5.Visible = False
                End If

                ' This is the same guard as the empty-search branch: the draw happens only if
                ' AButtomRecord is 0 or more.
                If AButtomRecord < 0 Then
                Else
                    DrawPickList()
                End If


            End If
        End If
    End Function

    ''' <summary>
    ''' Tab3 is set before the call because ReadProCust and DrawPickList both branch on it (1 =
    ''' product list).
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button3.Click
        Tab3 = 1
        ReadProCust("DalderixProductData.txt", "Product", Trim(TextBox7.Text))

    End Sub

    Private Sub TextBox7_GotFocus(ByVal sender As System.Object, ByVal e As EventArgs) Handles TextBox7.GotFocus
        VScrollBar5.Value = 4
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles TextBox7.KeyDown
        Tab3 = 1
        If e.KeyCode = Keys.Enter Then
            ReadProCust("DalderixProductData.txt", "Product", Trim(TextBox7.Text))
        End If

    End Sub

    ''' <summary>
    ''' The "0.00" placeholder is cleared when the field gets focus so that typing replaces it. Any
    ''' other text is kept.
    ''' </summary>
    Private Sub TextBox9_GotFocus(ByVal sender As System.Object, ByVal e As EventArgs) Handles TextBox9.GotFocus
        If TextBox9.Text = "0.00" Then
            TextBox9.Text = ""
        End If
    End Sub

    Private Sub TextBox11_GotFocus(ByVal sender As System.Object, ByVal e As EventArgs) Handles TextBox11.GotFocus
        If TextBox11.Text = "0.00" Then
            TextBox11.Text = ""
        End If
    End Sub

    Private Sub TextBox17_GotFocus(ByVal sender As System.Object, ByVal e As EventArgs) Handles TextBox17.GotFocus
        If TextBox17.Text = "0.00" Then
            TextBox17.Text = ""
        End If
    End Sub

    Private Sub TextBox6_GotFocus(ByVal sender As System.Object, ByVal e As EventArgs) Handles TextBox6.GotFocus
        If TextBox6.Text = "0.00" Then
            TextBox6.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' CalRun tells the calculator which field it serves: 1 for TextBox9/Button9, 2 for
    ''' TextBox11/Button4, 3 for TextBox17/Button5 and 4 for TextBox6/Button10. CalNo is reset to 0
    ''' each time.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles TextBox9.KeyDown
        If e.KeyCode = Keys.Enter Then
            CalRun = 1
            CalNo = 0
            ' Show opens the calculator modeless, so this handler returns at once.
            Dim SmartCalculate1 As New SmartCalculate
            SmartCalculate1.Show()
        End If

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button9.Click
        CalRun = 1
        CalNo = 0
        Dim SmartCalculate1 As New SmartCalculate
        SmartCalculate1.Show()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button4.Click
        CalRun = 2
        CalNo = 0
        Dim SmartCalculate1 As New SmartCalculate
        SmartCalculate1.Show()
    End Sub

    Private Sub TextBox11_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles TextBox11.KeyDown
        If e.KeyCode = Keys.Enter Then
            CalRun = 2
            CalNo = 0
            Dim SmartCalculate1 As New SmartCalculate
            SmartCalculate1.Show()
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button10.Click
        CalRun = 4
        CalNo = 0
        Dim SmartCalculate1 As New SmartCalculate
        SmartCalculate1.Show()
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Enter Then
            CalRun = 4
            CalNo = 0
            Dim SmartCalculate1 As New SmartCalculate
            SmartCalculate1.Show()
        End If
    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles TextBox17.KeyDown
        If e.KeyCode = Keys.Enter Then
            CalRun = 3
            CalNo = 0
            Dim SmartCalculate1 As New SmartCalculate
            SmartCalculate1.Show()
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button5.Click
        CalRun = 3
        CalNo = 0
        Dim SmartCalculate1 As New SmartCalculate
        SmartCalculate1.Show()
    End Sub

    ''' <summary>
    ''' Tab3 = 3 is set on every key, and only Enter starts the customer search.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles TextBox3.KeyDown
        Tab3 = 3
        If e.KeyCode = Keys.Enter Then
            ReadProCust("DalderixCustomerData.txt", "Customer", Trim(TextBox3.Text))

        End If
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button1.Click
        Tab3 = 3
        ReadProCust("DalderixCustomerData.txt", "Customer", Trim(TextBox3.Text))
    End Sub

    ''' <summary>
    ''' "Done" leaves the list without calling AReadData, unlike "Return". Tab5 = 7 picks MainMenu7
    ''' with title FillerMeText; otherwise it is MainMenu6 with FillerNew. Focus goes back to the
    ''' field that matches Tab3.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles MenuItem17.Click
        PanelP3.Visible = False
        Panel1.Visible = True
        Me.Text = FillerMeText
        If Tab5 = 7 Then
            Menu = MainMenu7
        Else
            Me.Text = FillerNew
            Menu = MainMenu6
        End If
        If Tab3 = 1 Then
            TextBox7.Focus()
        ElseIf Tab3 = 86 Then
            TextBox11.Focus()
            VScrollBar5.Value = 4
        Else
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' "Return" passes the highlighted record, AEditFillerText as set by DrawPickList, to AReadData
    ''' before closing the list panel.
    ''' </summary>
    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles MenuItem18.Click
        Dim aPoiint As Point
        AReadData(AEditFillerText)
        HideWaitCursor()
        PanelP3.Visible = False
        aPoiint.X = 0
        aPoiint.Y = 0
        Panel1.Location = aPoiint
        Panel1.Visible = True
        Me.Text = FillerMeText
        If Tab5 = 7 Then
            Menu = MainMenu7
        Else
            Menu = MainMenu6
            Me.Text = FillerNew
        End If

        If Tab3 = 1 Then
            TextBox7.Focus()
        ElseIf Tab3 = 86 Then
            TextBox11.Focus()
            VScrollBar5.Value = 4
        Else
            TextBox3.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The highlighted record text and its first field are saved and restored afterwards. Whatever
    ''' AReadData or BuildItemRecord do to them, the list keeps its current selection.
    ''' </summary>
    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles MenuItem14.Click
        Dim ReadFillerText As String = ""
        Dim HoldText As String
        Dim HoldFillerSeqNo As String
        HoldText = AEditFillerText
        HoldFillerSeqNo = AFillerSeqNoText
        AReadData(AEditFillerText)
        ReadFillerText = BuildItemRecord(ReadFillerText)

        Dim sw1 As IO.StreamWriter
        ' Append is True and NewLine is CR LF, so each call adds one record line to the end of
        ' OpenTextDir3. ComputeLengthB and BendPos then run on the grown file.
        sw1 = New System.IO.StreamWriter(OpenTextDir3, True, System.Text.Encoding.UTF8) 'Append text file
        sw1.NewLine = vbCrLf
        sw1.WriteLine(ReadFillerText)
        sw1.Close()

        ComputeLengthB()
        BendPos()
        AEditFillerText = HoldText
        AFillerSeqNoText = HoldFillerSeqNo
    End Sub

    Private Sub VScrollBar2_ValueChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles VScrollBar2.ValueChanged
        Dim tb1, tb2 As Int32
        ' Runs only for a user scroll. DrawPickList sets SuppressScroll to 1 while it moves the bar.
        If SuppressScroll = 0 Then
            ' Without FillerPos1, ComputeLengthBe works from the file and the '^' delimiter alone.
            ' With it, FillerPos1 is read as 7-digit counts.
            If FillerPos1 = "" Then
                ACountd1 = VScrollBar2.Value
                ADgId1 = ComputeLengthBe(OpenTextDir2, ACountd1, "^")
            Else
                ACountd1 = VScrollBar2.Value
                Dim tbS1 As Int32 = 0
                Dim El1 As Int32
                Dim tb3 As Int32 = 0
                Dim tb4 As Int32 = 0
                ' tbS1 counts the entries not above ACountd1, tb2 keeps the last of them, and tb3
                ' = tbS1 * 100000 + 3. For example, with "0000120" then "0000250" and ACountd1 =
                ' 130: tb2 = 120, tbS1 = 1 and tb3 = 100003. If every entry is 130 or less, no
                ' entry exceeds it and tb3 stays 0.
                For El1 = 0 To FillerPos1.Length - 1 Step 7
                    tb1 = CInt(FillerPos1.Substring(El1, 7))
                    If tb1 > ACountd1 Then
                        tb3 = tbS1 * 100000 + 3
                        Exit For
                    Else
                        tb2 = tb1
                        tbS1 += 1
                    End If
                Next
                ' When the first entry already exceeds ACountd1, tb3 = 3 and tb2 = 0, and ACountd1
                ' + 1 is passed instead. For example, 50 becomes 51.
                If tbS1 = 0 Then
                    ADgId1 = ComputeLengthBe1(OpenTextDir2, ACountd1 + 1, tb3, tb2)
                Else
                    ADgId1 = ComputeLengthBe1(OpenTextDir2, ACountd1, tb3, tb2)
                End If
            End If
            ' Offsets below 3 would land inside the preamble, so the reader never starts there.
            If ADgId1 < 3 Then
                ADgId1 = 3
            End If
            ' Sr24 is left open, and DrawPickList reads the remaining rows from it and closes it.
            ' AUpButtom is not reset, so the highlight keeps its row within the window.
            Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
            Sr24.BaseStream.Position = ADgId1
            FillerSeq = Sr24.ReadLine.ToString
            DrawPickList()
        End If
    End Sub
    ''' <summary>
    ''' Fills DisPlayNo(0) to DisPlayNo(4) with the record at FillerSeq and up to four following
    ''' lines from Sr24. Each row is prefixed "B~" if highlighted or "W~" otherwise. The rows are
    ''' then drawn into Bmp1 for PictureBox1.
    ''' </summary>
    Private Sub DrawPickList()
        Dim Y As Integer
        Dim G As System.Drawing.Graphics

        For Y = 0 To 5
            DisPlayNo(Y) = ""
        Next
        ' LineNOa1 depends on the list kind: 4 for customers (Tab3 = 3), 7 for Tab3 = 86 and 11
        ' otherwise.
        If Tab3 = 3 Then
            LineNOa1 = 4
        ElseIf Tab3 = 86 Then
            LineNOa1 = 7
        Else
            LineNOa1 = 11
        End If
        ' SuppressScroll = 1 while Maximum and Value are set, so VScrollBar2_ValueChanged ignores the
        ' change and does not reload the list from inside the draw.
        SuppressScroll = 1
        Y = 0
        LastCellNo = 1
        QuantityNO = 1

        WideNO = 480
        SubWideNO = 276

        ' AButtomRecord - 5 + 4 sets Maximum to AButtomRecord - 1.
        VScrollBar2.Maximum = AButtomRecord - 5 + 4
        VScrollBar2.Value = ACountd1
        VScrollBar2.BringToFront()
        SuppressScroll = 0

        Dim Test1 As String
        Dim HoldSeq As String = FillerSeq
        Test1 = HoldSeq
        Dim Holdtext As String
        ' Only the highlighted row sets AFillerSeqNoText (text up to and including the first '~'),
        ' AEditFillerText (the whole line) and the title.
        If AUpButtom = 0 Then
            DisPlayNo(Y) = "B~" & Test1 & "~"
            AFillerSeqNoText = Trim(HoldSeq.Substring(0, HoldSeq.IndexOf("~") + 1))
            AEditFillerText = HoldSeq
            ' The title shows the 1-based position over ADataLong. For example, ACountd1 = 10 and
            ' AUpButtom = 2 with ADataLong = 40 give the title word plus "13/40".
            Me.Text = FillerS4 & CStr(ACountd1 + 1) & "/" & CStr(ADataLong)
            FillerMeText1 = Me.Text
            Holdtext = Trim(HoldSeq.Substring(0, HoldSeq.IndexOf("~")))
            If Tab3 = 1 Then
                Label100.Text = AReadDataA1(AEditFillerText)
            End If

        Else
            DisPlayNo(Y) = "W~" & Test1 & "~"
        End If

        ' Rows stop at the end of the data: row Y is read only while ACountd1 + Y is below
        ' ADataLong, so a short list leaves the later entries empty.
        For Y = 1 To 4
            If ACountd1 + Y < ADataLong Then
                Test1 = ""
                DisPlayNo(Y) = ""
                HoldSeq = Sr24.ReadLine.ToString
                Holdtext = Trim(HoldSeq.Substring(0, HoldSeq.IndexOf("~")))
                Test1 = HoldSeq
                If Y = AUpButtom Then
                    DisPlayNo(Y) = "B~" & Test1 & "~"
                    AFillerSeqNoText = Trim(HoldSeq.Substring(0, HoldSeq.IndexOf("~") + 1))
                    AEditFillerText = HoldSeq
                    Me.Text = FillerS4 & CStr(ACountd1 + 1 + AUpButtom) & "/" & CStr(ADataLong)
                    FillerMeText1 = Me.Text
                    Holdtext = Trim(HoldSeq.Substring(0, HoldSeq.IndexOf("~")))
                    If Tab3 = 1 Then
                        Label100.Text = AReadDataA1(AEditFillerText)
                    End If
                Else
                    DisPlayNo(Y) = "W~" & Test1 & "~"

                End If
            End If
        Next
        ' The reader is closed here, which is why every caller opens Sr24 fresh just before
        ' calling.
        Sr24.Close()


        Y = 0
        ' DataDraw1 is constructed with 0, placed with setLocation(0) and draws onto Bmp1. The
        ' Graphics object is disposed after the image is assigned.
        DataDrawNo1(Y) = New DataDraw1(Y)

        DataDrawNo1(Y).setLocation(0)
        G = System.Drawing.Graphics.FromImage(Bmp1)
        DataDrawNo1(Y).draw(G)

        PictureBox1.Image = Bmp1
        G.Dispose()
    End Sub

    ''' <summary>
    ''' Returns field 4 (counting from 0) of a '~'-separated record, or "0.00" when that field is
    ''' empty or missing. For example, "7~A~B~C~12.50~x" gives "12.50", but "7~A~B~C~12.50" gives
    ''' "0.00", because a field is taken only when a '~' follows it.
    ''' </summary>
    Function AReadDataA1(ByVal Fs1 As String) As String
        Dim Dp1 As Integer

        Dim NameData4 As String = ""
        Dim d1, d2 As Int32
        d1 = 0
        d2 = 0
        Do
            Dp1 = Fs1.IndexOf("~", d1)

            If Dp1 >= 0 Then
                ' A '~' at position 0 stores nothing but still advances the field count d2.
                If Dp1 > 0 Then
                    Select Case d2
                        Case 4
                            NameData4 = Fs1.Substring(d1, Dp1 - d1)
                    End Select
                End If

                d2 = d2 + 1
                d1 = Dp1 + 1
            End If
        Loop Until Dp1 < 0
        If NameData4 = "" Then
            NameData4 = "0.00"
        End If
        AReadDataA1 = NameData4
        Exit Function
    End Function

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim vd1 As Int32
        ' The row comes from the height scaled by 1.06 over 51 and floored. For example, e.Y = 100
        ' gives 106 / 51 = 2.08, which is row 2.
        Dim XP8 As Int32 = Int(e.Y * 1.06 / 51)
        vd1 = Int(e.X * 1.06 / 224)

        If vd1 >= 0 Then
            If XP8 >= 6 Then
                XP8 = 5
            End If

            ' Only rows 0 to 4 that hold a record below AButtomRecord are taken. The reader is
            ' reopened at the top record ADgId1, so only the highlight moves.
            If XP8 < 5 And ACountd1 + XP8 < AButtomRecord Then
                AUpButtom = XP8

                Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Position = ADgId1
                FillerSeq = Sr24.ReadLine.ToString
                DrawPickList()
            End If
        End If

    End Sub


    Private Sub VScrollBar3_ValueChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles VScrollBar3.ValueChanged
        If SuppressScroll = 0 Then

            BCountd1 = VScrollBar3.Value

            ' Same pattern as VScrollBar2, but for the OpenTextDir3 list with '|' as the
            ' delimiter, Sr34 as the reader and DrawItemList for drawing.
            BDgId1 = ComputeLengthBe(OpenTextDir3, BCountd1, "|")
            ' As with VScrollBar2, an offset below 3 is raised to 3 so reading starts after the
            ' preamble.
            If BDgId1 < 3 Then
                BDgId1 = 3
            End If
            Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)

            Sr34.BaseStream.Position = BDgId1

            FillerSeq = Sr34.ReadLine.ToString
            DrawItemList()

        End If
    End Sub

End Class
