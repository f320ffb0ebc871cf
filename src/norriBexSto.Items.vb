' Keeps the stock-item file at OpenTextDir3 on screen as a four-row window drawn into PictureBox4,
' and lets the form's boxes add a record, replace the selected one, insert before it or delete it.
' BCountd1 holds the record index of the window's first row, BUpButtom the selected row within it
' (0 to 3) and BDgId1 the byte offset of that first row, so BCountd1 + BUpButtom is the selected
' record. Every caller of DrawItemList first opens Sr34 at BDgId1 and reads the first row into
' FillerSeq; DrawItemList then reads up to three more lines from Sr34 and closes it. Offset 3 is
' treated as the top of the file, just past the UTF-8 mark the StreamWriter writes, and the
' backward scans find record boundaries by searching for vbCrLf. AEndPos and AReadData do the same
' positioning and field splitting for the list at OpenTextDir2 and for other tabs.
Imports System.Text
Imports System.IO

Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form


    ' 2level Item Cursole

    Private Sub DrawItemList()
        'text draw
        Dim CNum As Integer
        Dim ps As String 'process all
        Dim tex As String 'process all
        Dim texperiod As String
        Dim g As System.Drawing.Graphics
        Dim KEKAL As Double
        Dim reReplace0 As String
        Dim reReplace As Integer
        Dim reCount As Integer
        Dim l2 As String
        CNum = 0

        ' Rebuilds the list image from scratch. Each of the four rows gets a DisPlayNo entry of
        ' "B~" (selected) or "W~", then a four-digit row number and the raw record. The selected
        ' record is also split back into the edit boxes.
        Bmp3 = Nothing
        Bmp3 = New System.Drawing.Bitmap(1112, 104)
        'DisplayNo - part
        For CNum = 0 To 5
            ' Entries 4 and 5 stay empty; only 0 to 3 are filled below.
            DisPlayNo(CNum) = ""
        Next
        LineNOa1 = 11 'change if
        CNum = 0
        LastCellNo = 1 '0 over order 1  one overOrder underOrder 2  either over or under 3
        QuantityNO = 1  'draw actual data or blank data
        WideNO = 1112  'width of  draw data x axis
        SubWideNO = 104 'width of  draw data y axis
        SuppressScroll = 1

        ' Maximum works out to BButtomRecord - 1 and Value is the first row's index, e.g. 10
        ' records with the window at record 6 give 9 and 6.
        VScrollBar3.Maximum = BButtomRecord - 4 + 3
        VScrollBar3.Value = BCountd1
        SuppressScroll = 0
        VScrollBar3.BringToFront()
        ps = FillerSeq
        tex = ps
        Dim al1 As Integer

        If BUpButtom = 0 Then
            'position 1 item
            l2 = BCountd1 + 1
            ' Left-pads the 1-based row number to four digits: BCountd1 = 6 gives "7", then "000"
            ' & "7" = "0007"; a five-digit number would give Substring a negative length.
            l2 = "000000".Substring(0, 4 - l2.Length) & l2

            DisPlayNo(CNum) = "B~" & l2 & tex & "~"

            'change tex
            AFillerSeqNoText = Trim(ps.Substring(1, 16))

            AEditFillerText = ps
            ' Replaces any "(n/total)" suffix in the title or adds one, e.g. record 7 of 10 gives
            ' "(7/10)".
            If Me.Text.IndexOf("(") > 0 Then
                Me.Text = Me.Text.Substring(0, Me.Text.IndexOf("(")) & "(" & BCountd1 + 1 & "/" & BDataLong & ")"
            Else
                Me.Text = Me.Text & "(" & BCountd1 + 1 & "/" & BDataLong & ")"
            End If

            ' Splitting starts at index 1 so the "|" is skipped. Field 0 runs up to the first "~"
            ' (name, amounts and TextBox8 text), field 1 is TextBox13 and field 2 is TextBox14;
            ' the empty fields from the closing "~~" are counted but not kept.
            If AEditFillerText.Length > 10 Then
                al1 = 1

                reCount = 0
                Do
                    reReplace = AEditFillerText.IndexOf("~", al1)
                    If reReplace >= 0 Then
                        If reReplace > 0 Then
                            Select Case reCount
                                Case 0
                                    reReplace0 = AEditFillerText.Substring(al1, reReplace - al1)
                                Case 1
                                    ps = AEditFillerText.Substring(al1, reReplace - al1)
                                Case 2
                                    texperiod = AEditFillerText.Substring(al1, reReplace - al1)
                            End Select
                        End If
                        reCount = reCount + 1
                        al1 = reReplace + 1
                    End If
                Loop While reReplace >= 0

                ' Offsets match BuildItemRecord: name 0-15, then 12-wide amounts at 16, 28, 40, 52 and
                ' 64, then free text from 76. Field 0 must be at least 76 characters long.
                TextBox7.Text = Trim(reReplace0.Substring(0, 16))
                TextBox8.Text = Trim(reReplace0.Substring(76))
                TextBox13.Text = Trim(ps)
                TextBox14.Text = Trim(texperiod)
                'change KEKAL
                KEKAL = CLng(reReplace0.Substring(16, 12))
                TextBox9.Text = FormatNumber(KEKAL / 100, 2, True, True, True)
                'change KEKAL
                KEKAL = CLng(reReplace0.Substring(28, 12))
                TextBox11.Text = FormatNumber(KEKAL / 100, 2, True, True, True)
                'change KEKAL
                KEKAL = CLng(reReplace0.Substring(52, 12))
                TextBox17.Text = FormatNumber(KEKAL / 100, 2, True, True, True)
            End If


        Else
            l2 = BCountd1 + 1
            l2 = "000000".Substring(0, 4 - l2.Length) & l2
            'position 1 item
            DisPlayNo(CNum) = "W~" & l2 & tex & "~"
        End If
        'position 2 item

        For CNum = 1 To 3
            ' Rows 1 to 3 are read only while records remain, e.g. with BDataLong = 2 and BCountd1
            ' = 0 only row 1 is read and rows 2 and 3 stay empty.
            If BCountd1 + CNum < BDataLong Then


                tex = ""
                DisPlayNo(CNum) = ""
                ' Each ReadLine continues from the previous one on Sr34, so this relies on the
                ' caller having read the first row from the same reader.
                ps = Sr34.ReadLine.ToString()
                l2 = BCountd1 + CNum + 1
                l2 = "000000".Substring(0, 4 - l2.Length) & l2

                tex = ps

                ' Same unpacking as for row 0, but the title counts BCountd1 + 1 + BUpButtom, the
                ' selected record's 1-based number.
                If CNum = BUpButtom Then


                    'position 1 item
                    DisPlayNo(CNum) = "B~" & l2 & tex & "~"

                    'change tex

                    AFillerSeqNoText = Trim(ps.Substring(1, 16))


                    AEditFillerText = ps
                    If Me.Text.IndexOf("(") > 0 Then
                        Me.Text = Me.Text.Substring(0, Me.Text.IndexOf("(")) & "(" & BCountd1 + 1 + BUpButtom & "/" & BDataLong & ")"
                    Else
                        Me.Text = Me.Text & "(" & BCountd1 + 1 + BUpButtom & "/" & BDataLong & ")"
                    End If

                    If AEditFillerText.Length > 10 Then

                        al1 = 1

                        reCount = 0
                        Do
                            reReplace = AEditFillerText.IndexOf("~", al1)
                            If reReplace >= 0 Then
                                If reReplace > 0 Then
                                    Select Case reCount
                                        Case 0
                                            reReplace0 = AEditFillerText.Substring(al1, reReplace - al1)
                                        Case 1
                                            ps = AEditFillerText.Substring(al1, reReplace - al1)
                                        Case 2
                                            texperiod = AEditFillerText.Substring(al1, reReplace - al1)
                                    End Select
                                End If
                                reCount = reCount + 1
                                al1 = reReplace + 1
                            End If
                        Loop While reReplace >= 0

                        TextBox7.Text = Trim(reReplace0.Substring(0, 16))
                        TextBox8.Text = Trim(reReplace0.Substring(76))
                        TextBox13.Text = Trim(ps)
                        TextBox14.Text = Trim(texperiod)
                        'change KEKAL
                        KEKAL = CLng(reReplace0.Substring(16, 12))
                        TextBox9.Text = FormatNumber(KEKAL / 100, 2, True, True, True)
                        'change KEKAL
                        KEKAL = CLng(reReplace0.Substring(28, 12))
                        TextBox11.Text = FormatNumber(KEKAL / 100, 2, True, True, True)
                        'change KEKAL
                        KEKAL = CLng(reReplace0.Substring(52, 12))
                        TextBox17.Text = FormatNumber(KEKAL / 100, 2, True, True, True)
                    End If

                Else
                    'position 1 item
                    DisPlayNo(CNum) = "W~" & l2 & tex & "~"
                End If
            End If
        Next
        ' Closes the reader the caller opened; each later redraw opens a new one.
        Sr34.Close()

        CNum = 0
        ' The drawing goes into Bmp3 through a Graphics that is released once the bitmap is handed
        ' to PictureBox4.
        DataDrawNo2(CNum) = New DataDraw2(CNum)

        DataDrawNo2(CNum).setLocation(0)

        g = System.Drawing.Graphics.FromImage(Bmp3)

        DataDrawNo2(CNum).draw(g)


        PictureBox4.Image = Bmp3

        g.Dispose()


    End Sub 'DrawItemList

    ''' <summary>
    ''' Returns 1 when the SIPF_ON bit is set in the input-panel flags and 0 otherwise; the tap
    ''' handler uses this to refuse a selection while the panel is shown.
    ''' </summary>
    Function ShowSipFlags(ByVal flags As Integer) As Short
        If ((flags And SIPF_ON) = SIPF_ON) Then
            ShowSipFlags = 1
        Else
            ShowSipFlags = 0
        End If
    End Function

    Private Sub PictureBox4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseDown
        Dim pressY, pressX As Integer
        Dim ad1 As Integer 'ad1 Input Keyboard up  star at 1000 over 2000
        ' Rows are 16 pixels tall and columns 224 wide after the tap is scaled by 1.06, e.g. e.Y =
        ' 70 gives Int(74.2 / 16) = 4. Taps in row 0 are ignored.
        pressY = Int((e.Y * 1.06) / 16)
        pressX = Int((e.X * 1.06) / 224)
        If pressY = 0 Then GoTo Ok
        If BDataLong = 0 Then GoTo Ok
        ad1 = 0
        ' Any failure while querying the input panel counts as the panel being closed, so the tap
        ' still goes through.
        Try
            If SipStatus() = 0 Then
                ad1 = 0
            End If
            Dim inf As New SIPINFO
            If SipGetInfo(inf) <> 0 Then
                ad1 = ShowSipFlags(inf.fdwFlags)

            Else
                ad1 = 0
            End If

        Catch ex As Exception
            ad1 = 0
        End Try

        ' While the input panel is up, the tap only shows a translated message and leaves the
        ' selection alone.
        If ad1 = 1 Then


            Filler = Translate("Select item after closing input panel", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        End If

        If pressX < 0 Then GoTo Ok
        If pressY = 0 Then
            pressY = 1
        End If
        ' Taps below row 4 are clamped to the last window row.
        If pressY >= 5 Then
            pressY = 4
        End If
        ' Turns the tap row 1..4 into a window row 0..3, the four rows DrawItemList draws. Only the
        ' selection changes; BCountd1 stays the same.
        pressY = pressY - 1
        VScrollBar5.Value = 4
        ' A tap past the last record is ignored, e.g. with BButtomRecord = 2 and the window at 0,
        ' window row 3 does nothing.
        If BCountd1 + pressY < BButtomRecord Then
            BUpButtom = pressY

            ' Reopens the item file at the window's first row and reads that row, as DrawItemList
            ' expects.
            Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
            Sr34.BaseStream.Position = BDgId1
            FillerSeq = Sr34.ReadLine.ToString()

            DrawItemList()
        End If

Ok:
    End Sub

    ''' <summary>
    ''' Splits a "~"-separated line into fields 0 to 5 and 7, dropping field 6. It then fills boxes
    ''' according to the active tab: Tab3 = 1 fills the item boxes, Tab3 = 86 only the price box,
    ''' and any other value TextBox3 and TextBox4. Unlike DrawItemList it splits from index 0, so a
    ''' line starting with "~" loses its first field while the count still advances.
    ''' </summary>
    Public Function AReadData(ByVal Fs1 As String) As Object

        Dim KEKAL As Double
        Dim reReplace, reInt, reCount As Integer
        Dim reReplace0, reReplace1, reReplace2 As String
        Dim reReplace3, reReplace4, reReplace5 As String
        Dim reReplace7 As String
        reReplace0 = "" : reReplace1 = "" : reReplace2 = "" : reReplace3 = "" : reReplace4 = ""
        reReplace5 = "" : reReplace7 = ""
        reInt = 0

        reCount = 0
        Do
            reReplace = Fs1.IndexOf("~", reCount)
            If reReplace >= 0 Then
                If reReplace > 0 Then

                    Select Case reInt
                        Case 0
                            reReplace0 = Fs1.Substring(reCount, reReplace - reCount)
                        Case 1
                            reReplace1 = Fs1.Substring(reCount, reReplace - reCount)
                        Case 2
                            reReplace2 = Fs1.Substring(reCount, reReplace - reCount)
                        Case 3
                            reReplace3 = Fs1.Substring(reCount, reReplace - reCount)
                        Case 4
                            reReplace4 = Fs1.Substring(reCount, reReplace - reCount)
                        Case 5
                            reReplace5 = Fs1.Substring(reCount, reReplace - reCount)
                        Case 7
                            reReplace7 = Fs1.Substring(reCount, reReplace - reCount)
                    End Select

                End If
                reInt = reInt + 1
                reCount = reReplace + 1
            End If
        Loop While reReplace >= 0




        If Tab3 = 1 Then

            ' Substring(1) drops the first character of field 0, its record marker.
            TextBox7.Text = Trim(reReplace0.Substring(1))
            TextBox8.Text = reReplace2
            TextBox13.Text = reReplace3
            ' TextBox9 and TextBox11 are taken from Label90 and Label100, not from the line; only
            ' TextBox17 uses a field, with "0.00" when that field is empty.
            TextBox9.Text = Label90.Text
            If reReplace5 = "" Then reReplace5 = "0.00"
            TextBox17.Text = reReplace5
            If reReplace4 = "" Then reReplace4 = "0.00"
            TextBox11.Text = Label100.Text

        ElseIf Tab3 = 86 Then

            ' A price-history line is "^", 24 characters of date and customer number, then the item
            ' segment without its "|": the product at 25, the quantity at 41 and the price at 53.
            KEKAL = CDbl(reReplace0.Substring(53, 12))
            ' Price digits are hundredths, so 1250 shows as 12.50.
            reReplace7 = FormatNumber(KEKAL / 100, 2, True, True, True)

            TextBox11.Text = reReplace7
        Else
            TextBox3.Text = Trim(reReplace0.Substring(1))
            TextBox4.Text = reReplace1
        End If


    End Function

    ''' <summary>
    ''' Does the same end-of-file positioning as BendPos, but for the list in OpenTextDir2 with a
    ''' five-row window. The first row goes to AButtomRecord - 5, the selection to row 4, and
    ''' DrawPickList redraws. Six CRLFs are counted back: the file's trailing one plus one per row.
    ''' </summary>
    Public Function AEndPos() As Object
        Dim Countid As Integer
        Dim spt, ps As String
        Dim reCount, reInt, FSeq As Integer
        AUpButtom = 0
        If AButtomRecord > 4 Then

            ACountd1 = AButtomRecord - 5
            AUpButtom = 4
            Countid = ALGrid1
            ' The scan reads at most 40960 bytes ending at ALGrid1; near the start the read
            ' shrinks, e.g. ALGrid1 = 1000 reads bytes 0 to 999.
            reInt = Countid - 40960

            FSeq = 40960
            If reInt < 0 Then
                FSeq = 40960 + reInt
                reInt = 0
            End If
            Dim buf2(FSeq) As Byte
            Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
            Sr24.BaseStream.Seek(reInt, SeekOrigin.Begin)
            Sr24.BaseStream.Read(buf2, 0, FSeq)


            Sr24.Close()
            spt = System.Text.Encoding.UTF8.GetString(buf2, 0, FSeq)

            reInt = spt.Length - 1
            reCount = 0
            Do
                FSeq = spt.LastIndexOf(vbCrLf, reInt)
                If FSeq > 0 Then
                    reCount = reCount + 1
                    reInt = FSeq - 1
                End If
            Loop Until reCount >= 6 Or FSeq < 0


            ' If the read bytes hold fewer line breaks than needed, the window goes to the top,
            ' offset 3, just past the UTF-8 mark.
            If FSeq < 0 Then

                Countid = 3
                ACountd1 = 0
                Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Position = 3
                ADgId1 = 3
            Else
                ' The text after the found break is the last rows with their CRLFs; subtracting
                ' its byte count from ALGrid1 gives the first row's offset.
                ps = spt.Substring(FSeq + 2)
                FSeq = System.Text.Encoding.UTF8.GetBytes(ps).Length
                Countid = Countid - FSeq - 1
                Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Position = Countid + 1

                ADgId1 = Countid + 1
            End If

            FillerSeq = Sr24.ReadLine.ToString()

        Else
            ACountd1 = 0
            Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
            Sr24.BaseStream.Position = 3
            ADgId1 = 3
            FillerSeq = Sr24.ReadLine.ToString()
        End If


        DrawPickList()

    End Function
    ''' <summary>
    ''' Moves the item window to the end of the file with the last record selected, then redraws;
    ''' the append handlers call it so the new record is shown selected.
    ''' </summary>
    Public Function BendPos() As Object
        Dim Countid As Integer
        Dim spt, ps As String
        Dim reCount, reInt, FSeq As Integer
        BUpButtom = 0
        ' With four or more records the window starts at BButtomRecord - 4 and row 3 is selected;
        ' with fewer records the window stays at 0 and record BButtomRecord - 1 is selected.
        If BButtomRecord > 3 Then
            BCountd1 = BButtomRecord - 4
            BUpButtom = 3
            Countid = BLGrid1
            ' Reads up to 40960 bytes ending at BLGrid1, the offset the scan treats as the file's
            ' end; near the start the read begins at 0 and is shortened to BLGrid1 bytes.
            reInt = Countid - 40960

            FSeq = 40960
            If reInt < 0 Then
                FSeq = 40960 + reInt
                reInt = 0
            End If
            Dim buf2(FSeq) As Byte
            Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
            Sr34.BaseStream.Seek(reInt, SeekOrigin.Begin)
            Sr34.BaseStream.Read(buf2, 0, FSeq)


            Sr34.Close()
            spt = System.Text.Encoding.UTF8.GetString(buf2, 0, FSeq)

            reInt = spt.Length - 1
            reCount = 0
            ' Walking back from the end, the first CRLF found ends the last record and four more
            ' reach the break before the fourth-last record, so five are counted.
            Do
                FSeq = spt.LastIndexOf(vbCrLf, reInt)
                If FSeq > 0 Then
                    reCount = reCount + 1
                    reInt = FSeq - 1
                End If
            Loop Until reCount >= 5 Or FSeq < 0


            ' If the read bytes hold fewer than five breaks, as with exactly four records or when
            ' the last records exceed 40960 bytes, the window falls back to offset 3 with BCountd1
            ' = 0 while BUpButtom stays 3.
            If FSeq < 0 Then

                Countid = 3
                BCountd1 = 0
                Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
                Sr34.BaseStream.Position = 3
                BDgId1 = 3
            Else
                ' Example: BLGrid1 = 1000 and the last four records with their CRLFs take 400
                ' bytes, so Countid becomes 599 and the reader starts at byte 600.
                ps = spt.Substring(FSeq + 2)
                FSeq = System.Text.Encoding.UTF8.GetBytes(ps).Length
                Countid = Countid - FSeq - 1
                Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
                Sr34.BaseStream.Position = Countid + 1
                BDgId1 = Countid + 1
            End If

            FillerSeq = Sr34.ReadLine.ToString()


        Else
            ' With fewer than four records BUpButtom becomes the last record's row, e.g. 3 records
            ' select row 2.
            BUpButtom = BButtomRecord - 1
            BCountd1 = 0
            Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
            Sr34.BaseStream.Position = 3
            BDgId1 = 3
            FillerSeq = Sr34.ReadLine.ToString()

        End If

        ' Sr34 is left open just past the first row, as DrawItemList needs.
        DrawItemList()

    End Function





    ''' <summary>
    ''' Builds one stock record: "|", the name padded to 16, five 12-wide amounts, TextBox8, then
    ''' "~" TextBox13 "~" TextBox14 "~~". DrawItemList reads the record back by these offsets, so the
    ''' field order must not change.
    ''' </summary>
    Function BuildItemRecord(ByVal St1 As String) As String
        Dim ps As String

        Dim KEKAL, KEKAL1, KEKAL3, KEKAL4 As Double 'KEKAL, KEKAL1 Profit percent  KEKAL3 Qty  KEKAL4 Qty each
        Dim KEKAL0, KEKAL8 As Double ' KEKAL Profit value   KEKAL8  Qty value
        ' Empty boxes count as 0; any other text goes through CDbl, which throws on text that is
        ' not a number before any file is touched.
        If TextBox9.Text = "" Then
            KEKAL = 0

        Else
            KEKAL = CDbl(TextBox9.Text)

        End If

        If TextBox11.Text = "" Then

            KEKAL1 = 0

        Else
            KEKAL1 = CDbl(TextBox11.Text)

        End If
        If TextBox17.Text = "" Then
            KEKAL4 = 0
        Else
            KEKAL4 = CDbl(TextBox17.Text)
        End If
        ' Worked example: TextBox9 = 3, TextBox11 = 12.50 and TextBox17 = 10 give KEKAL3 = 2.50,
        ' KEKAL0 = 3 × 2.50 = 7.50 and KEKAL8 = 3 × 12.50 = 37.50.
        KEKAL3 = KEKAL1 - KEKAL4
        KEKAL0 = KEKAL3 * KEKAL
        KEKAL8 = KEKAL * KEKAL1 'Qty Value

        ' Both derived amounts are rounded to DDot1 decimals through FormatNumber before being
        ' written with two.
        KEKAL0 = CDbl(FormatNumber(KEKAL0, DDot1, True, True, True))
        KEKAL8 = CDbl(FormatNumber(KEKAL8, DDot1, True, True, True))
        Dim Spt, Ampa1 As String


        Spt = ""
        ' Amounts are written with no grouping and no leading zero, e.g. 0.5 becomes ".50". They
        ' go in the order TextBox9, TextBox11, KEKAL8, TextBox17, KEKAL0, which puts them at
        ' offsets 16, 28, 40, 52 and 64 after the name.
        Ampa1 = FormatNumber(KEKAL, 2, False, False, False)
        Ampa1 = SpA12(Ampa1)
        Spt = Spt & Ampa1

        Ampa1 = FormatNumber(KEKAL1, 2, False, False, False)
        Ampa1 = SpA12(Ampa1)
        Spt = Spt & Ampa1
        Ampa1 = FormatNumber(KEKAL8, 2, False, False, False)
        Ampa1 = SpA12(Ampa1)
        Spt = Spt & Ampa1
        Ampa1 = FormatNumber(KEKAL4, 2, False, False, False)
        Ampa1 = SpA12(Ampa1)
        Spt = Spt & Ampa1
        Ampa1 = FormatNumber(KEKAL0, 2, False, False, False)
        Ampa1 = SpA12(Ampa1)
        Spt = Spt & Ampa1


        ps = Trim(TextBox7.Text)
        Ampa1 = "                "
        ' The trimmed name must be at most 16 characters, since a longer one gives Substring a
        ' negative length.
        ps = ps & Ampa1.Substring(0, 16 - ps.Length) & Spt

        ps = ps + Trim(TextBox8.Text) & "~" & Trim(TextBox13.Text)

        ps = "|" + ps & "~" & Trim(TextBox14.Text) & "~~"

        Return ps
    End Function
    ''' <summary>
    ''' Any non-zero result from CheckItemEntry stops the save. Otherwise the new record is appended
    ''' to the item file, the counts are recomputed and the window jumps to the end, showing the new
    ''' record selected.
    ''' </summary>
    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        Dim Rstr As String = ""
        Dim WriteP As Short
        WriteP = CheckItemEntry(0)
        If WriteP <> 0 Then Exit Sub
        ' matikan file
        Rstr = BuildItemRecord(Rstr)

        ' Opening with append set to True adds the line after the last record; the vbCrLf ending
        ' is what the backward scans in BendPos and ItemUpdate split on.
        Dim Sw As New StreamWriter(OpenTextDir3, True, System.Text.Encoding.UTF8)
        Sw.NewLine = vbCrLf
        Sw.WriteLine(Rstr)

        Sw.Close()

        ComputeLengthB()
        BendPos()
        'wajib disini  statik load display



        TextBox7.Text = ""
    End Sub


    ''' <summary>
    ''' Same append as MenuItem27_Click, but with the writer's default line ending.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Rstr As String = ""
        Dim WriteP As Short
        WriteP = CheckItemEntry(0)
        If WriteP <> 0 Then Exit Sub
        ' matikan file
        Rstr = BuildItemRecord(Rstr)

        Dim Sw As New StreamWriter(OpenTextDir3, True, System.Text.Encoding.UTF8)
        Sw.WriteLine(Rstr)
        'fungsi difinition

        Sw.Close()

        ComputeLengthB()
        BendPos()
        'wajib disini  statik load display


        TextBox7.Text = ""


    End Sub
    ''' <summary>
    ''' Same append as MenuItem27_Click, but TextBox7 keeps its text afterward.
    ''' </summary>
    Private Sub MenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem34.Click
        Dim Rstr As String = ""
        Dim WriteP As Short
        WriteP = CheckItemEntry(0)
        If WriteP <> 0 Then Exit Sub
        ' matikan file
        Rstr = BuildItemRecord(Rstr)

        Dim Sw As New StreamWriter(OpenTextDir3, True, System.Text.Encoding.UTF8)
        Sw.NewLine = vbCrLf
        Sw.WriteLine(Rstr)
        'fungsi difinition

        Sw.Close()

        ComputeLengthB()
        BendPos()
        'wajib disini  statik load display

    End Sub

    ''' <summary>
    ''' Rewrites the item file around the selected record, number BCountd1 + BUpButtom. Dit 1
    ''' replaces it with the form's record, Dit 2 writes the form's record before it, and Dit 3
    ''' drops it. The file is moved to SalesItemTemp1.txt, copied back line by line with that one
    ''' change, and the temporary copy is deleted; the window is then repositioned and redrawn.
    ''' </summary>
    Public Function ItemUpdate(ByVal Dit As Short) As Object 'erase/modify item record    sed3
        Dim Rstr, Rstr1, ps As String
        Dim Sw As StreamWriter
        Dim Port1, pd0, pd1, reInt, FSeq As Integer
        Dim textfill As String
        'logic
        'delete or modify current file        
        Dim reReplace0 As Integer
        reReplace0 = 0

        textfill = OpenDataDirTemp & "\SalesItemTemp1.txt"
        ' A temporary copy left from an earlier run is removed first, since File.Move fails when
        ' the target already exists.
        If File.Exists(textfill) = True Then
            System.IO.File.Delete(textfill)
        End If


        ' STOCK ITEM

        ' The form record is built before the file is moved, so a box that does not convert stops
        ' here with the file untouched.
        If Dit <= 2 Then Rstr = BuildItemRecord(Rstr)
        File.Move(OpenTextDir3, textfill)
        Sw = New StreamWriter(OpenTextDir3, False, System.Text.Encoding.UTF8)
        Sw.NewLine = vbCrLf
        'Player

        Sr34 = New StreamReader(textfill, System.Text.Encoding.UTF8)

        pd1 = 0
        pd0 = BCountd1 + BUpButtom
        Do While Sr34.Peek <> -1
            If pd0 = pd1 Then
                ps = Sr34.ReadLine.ToString()
                If Dit <= 2 Then
                    Sw.WriteLine(Rstr)

                End If
                If Dit = 2 Then
                    Sw.WriteLine(ps)
                End If
            Else
                Sw.WriteLine(Sr34.ReadLine.ToString())
            End If
            pd1 = pd1 + 1
        Loop
        Sr34.Close()


        Sw.Close()
        If System.IO.File.Exists(textfill) = True Then
            System.IO.File.Delete(textfill)
        End If

        'new objek add to list display 
        'no player data conversion
        ComputeLengthB()
        ' An empty file gets a blank image and no scroll range instead of a redraw.
        If BDataLong = 0 Then


            Bmp3 = Nothing
            Bmp3 = New System.Drawing.Bitmap(1112, 104)

            VScrollBar3.Maximum = 0
            PictureBox4.Image = MakeBitmap4(1112, 104)
        Else


            ' Looks back up to 2048 bytes before the window's first row for the previous record,
            ' so that a delete can move the window up by one.
            Port1 = BDgId1
            reInt = Port1 - 2048
            FSeq = 2048
            If reInt < 0 Then
                FSeq = 2048 + reInt
                reInt = 0
            End If

            Dim buf2(FSeq) As Byte
            Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)

            Sr34.BaseStream.Seek(reInt, SeekOrigin.Begin)
            Sr34.BaseStream.Read(buf2, 0, FSeq)


            Sr34.Close()
            Rstr = System.Text.Encoding.UTF8.GetString(buf2, 0, FSeq)

            reInt = Rstr.Length - 1
            reReplace0 = 0
            ' Two breaks are needed: the first ends the previous record and the second precedes
            ' it.
            Do
                FSeq = Rstr.LastIndexOf(vbCrLf, reInt)
                If FSeq > 0 Then
                    reReplace0 = reReplace0 + 1
                    reInt = FSeq - 1
                End If
            Loop Until reReplace0 >= 2 Or FSeq < 0


            ' Without a second break, as when the window is already at the top or the previous
            ' record is longer than the scan, the window goes back to the top.
            If FSeq < 0 Then

                Port1 = 3
                Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
                Sr34.BaseStream.Position = 3
                BDgId1 = 3
                BCountd1 = 0
            Else
                If Dit = 3 Then
                    ' After a delete the window moves up by the previous record's bytes and
                    ' BCountd1 drops by one, e.g. BDgId1 = 300 and a 122-byte record with its CRLF
                    ' give 178. With BUpButtom unchanged, the selection lands on the record before
                    ' the deleted one.
                    Rstr1 = Rstr.Substring(FSeq + 2)
                    FSeq = System.Text.Encoding.UTF8.GetBytes(Rstr1).Length
                    Port1 = Port1 - FSeq - 1
                    Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
                    Sr34.BaseStream.Position = Port1 + 1
                    BDgId1 = Port1 + 1
                    BCountd1 = BCountd1 - 1

                Else
                    ' Replace and insert keep the window where it was.
                    Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
                    Sr34.BaseStream.Position = BDgId1
                End If


            End If


            ' When the selected row is no longer below BDataLong, the selection moves up one row,
            ' e.g. row 2 selected with BDataLong now 2 leaves row 1 selected.
            If BUpButtom >= BDataLong Then
                If BUpButtom > 0 Then
                    BUpButtom = BUpButtom - 1

                End If
            End If
            FillerSeq = Sr34.ReadLine.ToString()
            DrawItemList()
        End If

    End Function

    ''' <summary>
    ''' Menu commands 29 and 36 replace the selected record and 30 and 47 insert before it, each
    ''' only after CheckItemEntry passes; 33 and 48 delete without that check.
    ''' </summary>
    Private Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
        Dim WriteP As Short
        WriteP = CheckItemEntry(0)
        If WriteP <> 0 Then Exit Sub

        Call ItemUpdate(1)
    End Sub
    Private Sub MenuItem36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem36.Click
        Dim WriteP As Short
        WriteP = CheckItemEntry(0)
        If WriteP <> 0 Then Exit Sub

        Call ItemUpdate(1)
    End Sub

    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        Dim WriteP As Short
        WriteP = CheckItemEntry(0)
        If WriteP <> 0 Then Exit Sub

        Call ItemUpdate(2)

    End Sub
    Private Sub MenuItem47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem47.Click
        Dim WriteP As Short
        WriteP = CheckItemEntry(0)
        If WriteP <> 0 Then Exit Sub

        Call ItemUpdate(2)
    End Sub

    Private Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        ItemUpdate(3)

    End Sub

    Private Sub MenuItem48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem48.Click
        ItemUpdate(3)

    End Sub


    Private Sub PictureBox8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseDown
        Dim pressX As Integer

        ' Buttons are 59 pixels wide after the tap is scaled by 1.06, e.g. e.X = 130 gives
        ' Int(137.8 / 59) = 2, the insert button; values past 3 do nothing.
        pressX = Int((e.X * 1.06) / (59))

        PictureBox8.Image = MakeBitmap7(PictureBox8.Image, pressX)
        ' DoEvents lets the form repaint with MakeBitmap7's image, and the 100 ms pause keeps it
        ' visible before the action starts.
        Application.DoEvents()
        System.Threading.Thread.Sleep(100)

        Select Case pressX
            ' Button 0 appends the form's record, as MenuItem27_Click does.
            Case 0
                Dim Rstr As String = ""
                Dim WriteP As Short
                WriteP = CheckItemEntry(0)
                If WriteP <> 0 Then Exit Sub
                ' matikan file
                Rstr = BuildItemRecord(Rstr)

                Dim Sw As New StreamWriter(OpenTextDir3, True, System.Text.Encoding.UTF8)
                Sw.NewLine = vbCrLf
                Sw.WriteLine(Rstr)
                'fungsi difinition

                Sw.Close()

                ComputeLengthB()
                BendPos()
                'wajib disini  statik load display


                TextBox7.Text = ""

            ' Buttons 1 to 3 call ItemUpdate to replace the selected record, insert before it or
            ' delete it; only delete skips CheckItemEntry.
            Case 1
                Dim WriteP As Short
                WriteP = CheckItemEntry(0)
                If WriteP <> 0 Then Exit Sub

                Call ItemUpdate(1) 'erase/modify item record    sed2
            Case 2
                Dim WriteP As Short
                WriteP = CheckItemEntry(0)
                If WriteP <> 0 Then Exit Sub

                Call ItemUpdate(2)  'erase/modify item record    sed2
            Case 3
                ItemUpdate(3)  'erase/modify item record    sed2

        End Select

    End Sub

End Class
