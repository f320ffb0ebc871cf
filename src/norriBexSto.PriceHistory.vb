' Runs the price-history lookup and a few display handlers of the form. The two search routines
' scan the file at OpenTextDir1 in overlapping 100000-byte windows for records that start with
' '^'. For each record that matches, they re-read the whole line as text and write one line per
' product hit to a temporary result file. Then they reset the shared pick-list fields (ALGrid1,
' ADgId1, Sr24, FillerSeq and others) and switch the form to PanelP3. DrawCalendar paints a fresh
' Bmp3 and draws into an existing Bmp4, so Bmp4 must be created again after MenuItem59 clears it.
' The scroll-bar handlers move pictures and panels by fixed steps or by offsets from DisPlayNo,
' and TextBox6 is reformatted as a number when it loses focus.
Option Strict Off
Option Explicit On

Imports norriBex.DBAccess
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.Windows.Forms
Imports OpenNETCF.Desktop.IPC
Imports OpenNETCF.Desktop.Communication
Imports Microsoft.Win32
Imports PhoneCall.PhoneCall
Imports OpenNETCF.WindowsCE.Notification

Partial Public Class norriBexSto
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the summary strip into a new 240x74 Bmp3 through a single MTotDraw at index 0, then
    ''' draws DailyList cells into Bmp4 and shows both images. Bmp3 is replaced on every call, but
    ''' Bmp4 is reused, so any cell not redrawn keeps what an earlier call painted.
    ''' </summary>
    Private Sub DrawCalendar()
        Dim GraphicsNow, GraphicsB As Graphics
        Dim I As Integer

        ' WideNO and SubWideNO are shared fields. They hold 240 and 74 while the MTotDraw draws,
        ' and are overwritten below before any DailyList draws.
        Bmp3 = New Bitmap(240, 74)
        WideNO = 240
        SubWideNO = 74
        MTotDrawNo(0) = New MTotDraw(0)
        MTotDrawNo(0).setLocation(0)

        GraphicsNow = Graphics.FromImage(Bmp3)
        MTotDrawNo(0).draw(GraphicsNow)
        PictureBox6.Image = Bmp3

        ' Bmp4 must exist at this point. MenuItem59 sets it to Nothing, so it has to be recreated
        ' before DrawCalendar runs again.
        GraphicsB = Graphics.FromImage(Bmp4)

        ' Cells are indexed 0 to LastCellNo, so 55 covers the 56 cells counted by QuantityNO. Fix
        ' truncates, so WideNO becomes 34 and SubWideNO 24 for the daily cells.
        LastCellNo = 55
        QuantityNO = 56
        WideNO = Fix(34.285714285714285)
        SubWideNO = Fix(24.0)
        LineNO = 8

        ' When UpStartSeqNo is zero or more, only two cells, UpStartSeqNo and StartSeqNo, are
        ' rebuilt and drawn over the existing Bmp4. A negative value rebuilds and draws every cell
        ' from 0 to 55. LineNOa1 is set to 1 on the partial path and 0 on the full one.
        If UpStartSeqNo >= 0 Then
            LineNOa1 = 1
            DailyDrawNoB(UpStartSeqNo) = New DailyList(UpStartSeqNo)
            DailyDrawNoB(UpStartSeqNo).setLocation(UpStartSeqNo)
            DailyDrawNoB(UpStartSeqNo).draw(GraphicsB)

            DailyDrawNoB(StartSeqNo) = New DailyList(StartSeqNo)
            DailyDrawNoB(StartSeqNo).setLocation(StartSeqNo)
            DailyDrawNoB(StartSeqNo).draw(GraphicsB)
        Else
            LineNOa1 = 0
            For I = 0 To LastCellNo
                DailyDrawNoB(I) = New DailyList(I)
                DailyDrawNoB(I).setLocation(I)
                DailyDrawNoB(I).draw(GraphicsB)
            Next
        End If

        ' Only the Graphics objects are disposed. The bitmaps stay in use as the PictureBox
        ' images.
        PictureBox5.Image = Bmp4
        GraphicsNow.Dispose()
        GraphicsB.Dispose()
        GraphicsNow = Nothing
        GraphicsB = Nothing
    End Sub


    ''' <summary>
    ''' Leaves the calendar view: Bmp4 is dropped, Panel7 is hidden and Panelp2 shown, and MainMenu1
    ''' and the saved title FillerMeText are restored.
    ''' </summary>
    Private Sub MenuItem59_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem59.Click
        Bmp4 = Nothing
        Panel7.Visible = False
        Panelp2.Visible = True
        Menu = MainMenu1
        Me.Text = FillerMeText
        Label22.Focus()
    End Sub

    ''' <summary>
    ''' MenuItem86 and MenuItem89 both run the customer-and-product search, and MenuItem87 and
    ''' MenuItem90 both run the product-only search.
    ''' </summary>
    Private Sub MenuItem86_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem86.Click
        ReadCustomerPrices()
    End Sub
    Private Sub MenuItem87_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem87.Click
        ReadAllPrices()
    End Sub

    Private Sub MenuItem89_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem89.Click
        ReadCustomerPrices()
    End Sub
    Private Sub MenuItem90_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem90.Click
        ReadAllPrices()
    End Sub
    ''' <summary>
    ''' Finds each record in OpenTextDir1 whose customer key matches TextBox3 and writes every
    ''' occurrence of the TextBox7 product inside it as one line of the result file, then opens the
    ''' pick list on that file. The customer key is compared as bytes 15 to 24 after a record's '^'.
    ''' The product is compared as '|' plus the number padded to 16. No value is returned; the
    ''' result is the file and the shared fields set at the end.
    ''' </summary>
    Function ReadCustomerPrices()
        Dim FillerSW1 As System.IO.StreamWriter
        Dim CurrentLen As Integer
        Dim ProductNoLen, FileLength, SeqNo2, flagNo1, I As Integer
        Dim Locationa As System.Drawing.Point
        ' Positions inside one record are held in these Short variables, so a record is handled
        ' here only within Short's range of 32767 characters.
        Dim CurrentPos2, CurrentPos As Short
        Dim ContinueEnd, PoN, rr As Integer
        Dim PosionNo As Integer
        Dim ProductNo1(), ProductNo2() As Byte
        Dim ProductNoA, ProductNodir, ProductNoC, ProductNoB As String
        Dim CurrentPosb, SeqC As Integer
        Dim OneByte() As Byte

        ' Only OpenNo(0), the single UTF-8 byte of '^', is compared; GetBytes replaces the
        ' two-element array.
        Dim OpenNo() As Byte = New Byte(1) {}
        OpenNo = System.Text.Encoding.UTF8.GetBytes("^")
        flagNo1 = 0

        ' Each check shows a translated message and exits before the result file is opened, so the
        ' previous result file is left as it was.
        If System.IO.File.Exists(OpenTextDir1) = False Then
            FillerNow = Translate("Data not found", Language)
            MsgBox(FillerNow, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If
        If Trim(TextBox3.Text) = "" Then
            Filler = Translate("Please input ", Language)
            Filler = Filler & Translate("CustomerNo", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If
        If Trim(TextBox7.Text) = "" Then
            Filler = Translate("Please input ", Language)
            Filler = Filler & Translate("ProductNo", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If

        ' The customer number is padded with spaces to exactly 10 characters and lower-cased, e.g.
        ' "C42" becomes "c42" plus 7 spaces. Substring is given 10 minus the input length, so the
        ' input must be at most 10 characters.
        ProductNoA = "          "
        ProductNodir = Trim(TextBox3.Text)
        ProductNoA = ProductNodir & ProductNoA.Substring(0, 10 - ProductNodir.Length)
        DirS0 = ProductNoA.ToLower

        ProductNoA = "                "
        ProductNodir = Trim(TextBox7.Text)
        ' ProductNoC is the 17-character product key, e.g. "AB12" gives "|AB12" plus 12 spaces.
        ' The padding keeps a shorter number such as "AB1" from matching the start of "AB12".
        ProductNoC = "|" & ProductNodir & ProductNoA.Substring(0, 16 - ProductNodir.Length)

        ProductNoLen = System.Text.Encoding.UTF8.GetBytes(DirS0).Length
        ReDim ProductNo1(0 To ProductNoLen)
        ProductNo1 = System.Text.Encoding.UTF8.GetBytes(DirS0)
        ' OneByte holds one 100000-byte window plus two spare bytes (indices 0 to 100001). The
        ' SeqC > 100000 checks below keep every read inside it.
        ReDim OneByte(0 To 100000 + 1)

        FileLength = 0
        Sr34 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        FileLength = Sr34.BaseStream.Length
        Sr34.Close()

        ' A data file shorter than 100 bytes is treated as holding no data.
        If FileLength < 100 Then
            FillerNow = Translate("Data not found", Language)
            MsgBox(FillerNow, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If

        ShowWaitCursor()

        ' PoN becomes 1 when any key character has a code from 65 to 255, which includes every
        ' letter. In that case each key byte may match either its lower-case or its upper-case
        ' byte. A key of only digits and spaces, such as "12345" padded, keeps PoN at 0 and takes
        ' the exact byte compare in the second branch.
        ProductNoA = DirS0.ToUpper
        PosionNo = System.Text.Encoding.UTF8.GetBytes(ProductNoA).Length

        ReDim ProductNo2(0 To PosionNo)
        PoN = 0
        For I = 0 To DirS0.Length - 1
            If AscW(DirS0.Substring(I, 1)) > 64 And AscW(DirS0.Substring(I, 1)) < 256 Then
                PoN = 1
                Exit For
            End If
        Next

        CurrentLen = 0
        ' The result file is recreated empty on each search (append False) and is written as UTF-8
        ' with a three-byte preamble. That is why the reads further down start at byte 3.
        FillerSW1 = New StreamWriter(OpenDataDirData & "\DalderixProductDataTemp.txt", False, System.Text.Encoding.UTF8)
        FillerSW1.NewLine = vbCrLf

        If PoN = 1 Then
            ProductNoA = DirS0.ToUpper
            ProductNo2 = System.Text.Encoding.UTF8.GetBytes(ProductNoA)
            ' Scanning also starts at byte 3, the same offset skipped in the result file.
            PosionNo = 3
            ' Each pass reads 100000 bytes but advances only 99975, so neighbouring windows
            ' overlap by 25 bytes. That is the 15-byte gap after '^' plus the 10-byte customer
            ' key, so a key cut at a window edge is seen whole in the next window. A '^' is looked
            ' for only in the first 99975 bytes, so one in the overlap is taken once, by the next
            ' window.
            ProductNoLen = 99975
            SeqNo2 = 0
            Do
                Sr34 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr34.BaseStream.Seek(PosionNo, IO.SeekOrigin.Begin)
                Sr34.BaseStream.Read(OneByte, 0, 100000)
                Sr34.Close()
                SeqC = 0
                CurrentPosb = 0

                For I = 0 To ProductNoLen - 1
                    ' A '^' marks a record start. SeqNo2 keeps its absolute offset for the line
                    ' read below, and the customer key is expected 15 bytes after it.
                    If OneByte(I) = OpenNo(0) Then
                        SeqNo2 = PosionNo + I
                        SeqC = I
                        flagNo1 = 0
                        ' flagNo1 counts matching key bytes and equals ProductNo1.Length only when
                        ' all of them matched. Because of the And, a byte fails only when it
                        ' equals neither the lower-case nor the upper-case form.
                        For rr = 0 To ProductNo1.Length - 1
                            SeqC = I + rr + 15
                            ' Stops before indexing past 100000, so a key running off the buffer
                            ' counts as no match in this window. The overlap lets the next window
                            ' see it whole.
                            If SeqC > 100000 Then
                                Exit For
                            End If
                            If ProductNo1(rr) <> OneByte(SeqC) And ProductNo2(rr) <> OneByte(SeqC) Then
                                Exit For
                            End If
                            flagNo1 = flagNo1 + 1
                        Next

                        If flagNo1 = ProductNo1.Length Then
                            ' The whole record is read again as text from its '^' offset with
                            ' ReadLine. The product search therefore works on characters of the
                            ' full line and is not cut at a window edge.
                            If SeqNo2 < FileLength Then
                                Dim Sr As StreamReader = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                                Sr.BaseStream.Position = SeqNo2
                                FillerSeq = Sr.ReadLine().ToString
                                Sr.Close()
                                ' IndexOf must be above 0 because index 0 holds the '^'. The
                                ' product key is matched regardless of case.
                                If FillerSeq.IndexOf(ProductNoC, StringComparison.OrdinalIgnoreCase) > 0 Then
                                    CurrentPosb = 0
                                    Do
                                        CurrentPos = FillerSeq.IndexOf(ProductNoC, CurrentPosb, StringComparison.OrdinalIgnoreCase)
                                        If CurrentPos > 0 Then
                                            ' CurrentPos2 is the next '|' after the 17-character
                                            ' key, whose last character sits at CurrentPos + 16.
                                            ' The text up to that '|' is this product's group; if
                                            ' there is no later '|', the rest of the line is taken
                                            ' instead.
                                            CurrentPos2 = FillerSeq.IndexOf("|", CurrentPos + 16)
                                            If CurrentPos2 > 0 Then
                                                ' Each output line is '^', then record characters 1
                                                ' to 24 (for single-byte text these end with the
                                                ' customer key at 15 to 24), then the product group
                                                ' without its leading '|', then the text from index
                                                ' 109 up to the first '~'. The record's first '~'
                                                ' must therefore be at or after index 109; e.g. a
                                                ' '~' at 130 yields 21 characters.
                                                ProductNoB = FillerSeq.Substring(1, 24)
                                                ContinueEnd = FillerSeq.IndexOf("~")
                                                ProductNodir = FillerSeq.Substring(109, ContinueEnd - 109)
                                                ProductNoA = "^" & ProductNoB & FillerSeq.Substring(CurrentPos + 1, CurrentPos2 - CurrentPos - 1) & ProductNodir
                                                FillerSW1.WriteLine(ProductNoA)
                                                CurrentLen = CurrentLen + 1
                                            Else
                                                ProductNoB = FillerSeq.Substring(1, 24)
                                                ContinueEnd = FillerSeq.IndexOf("~")
                                                ProductNodir = FillerSeq.Substring(109, ContinueEnd - 109)
                                                ProductNoA = "^" & ProductNoB & FillerSeq.Substring(CurrentPos + 1, FillerSeq.Length - CurrentPos - 1) & ProductNodir
                                                FillerSW1.WriteLine(ProductNoA)
                                                CurrentLen = CurrentLen + 1
                                            End If
                                            ' The search resumes 16 characters further on, past
                                            ' this key, so each occurrence in the line produces
                                            ' one output line. The loop ends when IndexOf returns
                                            ' -1.
                                            CurrentPosb = CurrentPos + 16
                                        End If
                                    Loop Until CurrentPos < 0
                                End If
                            End If
                        End If
                    End If
                Next
                ' The next window starts 99975 bytes later, and scanning stops once that start
                ' reaches FileLength.
                PosionNo = PosionNo + ProductNoLen
            Loop Until PosionNo >= FileLength
        Else
            ' Same scan for a key with no character from 65 to 255: each key byte must equal the
            ' lower-cased byte exactly.
            PosionNo = 3
            ProductNoLen = 99975
            SeqNo2 = 0
            Do
                Sr34 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr34.BaseStream.Seek(PosionNo, IO.SeekOrigin.Begin)
                Sr34.BaseStream.Read(OneByte, 0, 100000)
                Sr34.Close()
                SeqC = 0
                CurrentPosb = 0

                For I = 0 To ProductNoLen - 1
                    CurrentPosb = OneByte(I)
                    CurrentPos = OpenNo(0)
                    If OneByte(I) = OpenNo(0) Then
                        SeqNo2 = PosionNo + I
                        SeqC = I
                        flagNo1 = 0
                        For rr = 0 To ProductNo1.Length - 1
                            SeqC = I + rr + 15
                            If SeqC > 100000 Then
                                Exit For
                            End If
                            If ProductNo1(rr) <> OneByte(SeqC) Then
                                Exit For
                            End If
                            flagNo1 = flagNo1 + 1
                        Next

                        If flagNo1 = ProductNo1.Length Then
                            If SeqNo2 < FileLength Then
                                Dim Sr As StreamReader = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                                Sr.BaseStream.Position = SeqNo2
                                FillerSeq = Sr.ReadLine().ToString
                                Sr.Close()
                                If FillerSeq.IndexOf(ProductNoC, StringComparison.OrdinalIgnoreCase) > 0 Then
                                    CurrentPosb = 0
                                    Do
                                        CurrentPos = FillerSeq.IndexOf(ProductNoC, CurrentPosb, StringComparison.OrdinalIgnoreCase)
                                        If CurrentPos > 0 Then
                                            CurrentPos2 = FillerSeq.IndexOf("|", CurrentPos + 16)
                                            If CurrentPos2 > 0 Then
                                                ProductNoB = FillerSeq.Substring(1, 24)
                                                ContinueEnd = FillerSeq.IndexOf("~")
                                                ProductNodir = FillerSeq.Substring(109, ContinueEnd - 109)
                                                ProductNoA = "^" & ProductNoB & FillerSeq.Substring(CurrentPos + 1, CurrentPos2 - CurrentPos - 1) & ProductNodir
                                                FillerSW1.WriteLine(ProductNoA)
                                                CurrentLen = CurrentLen + 1
                                            Else
                                                ProductNoB = FillerSeq.Substring(1, 24)
                                                ContinueEnd = FillerSeq.IndexOf("~")
                                                ProductNodir = FillerSeq.Substring(109, ContinueEnd - 109)
                                                ProductNoA = "^" & ProductNoB & FillerSeq.Substring(CurrentPos + 1, FillerSeq.Length - CurrentPos - 1) & ProductNodir
                                                FillerSW1.WriteLine(ProductNoA)
                                                CurrentLen = CurrentLen + 1
                                            End If
                                            CurrentPosb = CurrentPos + 16
                                        End If
                                    Loop Until CurrentPos < 0
                                End If
                            End If
                        End If
                    End If
                Next
                PosionNo = PosionNo + ProductNoLen
            Loop Until PosionNo >= FileLength
        End If

        ' The writer is closed before the result file is measured and reopened below, and the
        ' window buffer is released.
        FillerSW1.Close()
        OneByte = Nothing
        HideWaitCursor()

        ' With no hits, the empty result file stays on disk and the form's view is left unchanged.
        If CurrentLen = 0 Then
            FillerNow = Translate("Data not found", Language)
            MsgBox(FillerNow, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If

        DirS0 = ""
        OpenTextDir2 = OpenDataDirData & "\DalderixProductDataTemp.txt"
        If System.IO.File.Exists(OpenTextDir2) = False Then
        Else
            Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
            FileLength = Sr24.BaseStream.Length
            Sr24.Close()
            ' The pick-list state is reset for the new file: ALGrid1 gets its byte length, ADgId1
            ' starts at 3 past the preamble, and AUpButtom, ACountd1 and DataSeqNo return to 0.
            ALGrid1 = FileLength
            ADgId1 = 3
            AUpButtom = 0
            ACountd1 = 0
            DataSeqNo = 0

            ' A length of 3 or less means the file holds only the preamble. Otherwise
            ' ComputeLengthA runs, and Sr24 is left open after the first result line has been read
            ' into FillerSeq.
            If FileLength > 3 Then
                ComputeLengthA()
                Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Position = 3
                FillerSeq = Trim(Sr24.ReadLine().ToString)
            End If
        End If
        Tab3 = 86

        ' Switches to the result view: PanelP3 and PictureBox1 move to the origin, Bmp1 is a fresh
        ' 480x276 bitmap, MainMenu3 gets translated labels, and adding an item is disabled.
        Panel1.Visible = False
        Locationa.X = 0
        Locationa.Y = 0
        PanelP3.Location = Locationa
        PanelP3.Visible = True
        Locationa.X = 0
        Locationa.Y = 0
        PictureBox1.Location = Locationa
        Bmp1 = Nothing
        Bmp1 = New Bitmap(480, 276)
        Menu = MainMenu3
        MenuItem18.Text = Translate("Return", Language)
        MenuItem17.Text = Translate("Done", Language)
        MenuItem14.Text = Translate("AddItem-Undone", Language)
        MenuItem14.Enabled = False
        PanelA4.Visible = False
        PanelA5.Visible = False
        ' AButtomRecord chooses the display. Above 10, the open Sr24 is closed and AEndPos runs;
        ' from 0 to 10, DrawPickList runs; a negative value runs neither.
        If AButtomRecord >= 0 Then
            If AButtomRecord > 10 Then
                Sr24.Close()
                AEndPos()
            Else
                DrawPickList()
            End If
        End If
        Label12.Focus()
    End Function

    ''' <summary>
    ''' Works like ReadCustomerPrices but matches the product in TextBox7 in any record, with no customer
    ''' filter. Only TextBox7 is required.
    ''' </summary>
    Function ReadAllPrices()
        Dim FillerSW1 As System.IO.StreamWriter
        Dim CurrentLen As Integer
        Dim ProductNoLen, FileLength, SeqNo2, flagNo1, I As Integer
        Dim Locationa As System.Drawing.Point
        Dim CurrentPos2, CurrentPos As Short
        Dim ContinueEnd, PoN, rr As Integer
        Dim PosionNo As Integer
        Dim ProductNo1(), ProductNo2() As Byte
        Dim ProductNoA, ProductNodir, ProductNoC, ProductNoB As String
        Dim CurrentPosb, SeqC As Integer
        Dim OneByte() As Byte

        ' OpenNo7 holds the '|' byte. This search looks for product keys directly and ties each
        ' one to the most recent '^' seen.
        Dim OpenNo() As Byte = New Byte(1) {}
        OpenNo = System.Text.Encoding.UTF8.GetBytes("^")
        Dim OpenNo7() As Byte = New Byte(1) {}
        OpenNo7 = System.Text.Encoding.UTF8.GetBytes("|")
        flagNo1 = 0

        If System.IO.File.Exists(OpenTextDir1) = False Then
            FillerNow = Translate("Data not found", Language)
            MsgBox(FillerNow, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If
        If Trim(TextBox7.Text) = "" Then
            Filler = Translate("Please input ", Language)
            Filler = Filler & Translate("ProductNo", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If

        ProductNoA = "                "
        ProductNodir = Trim(TextBox7.Text)
        ' The same 17-character key is built here, '|' plus the product padded to 16. It is used
        ' both as the byte pattern (lower-cased) and as the search string (as typed, matched in
        ' any case).
        ProductNoA = "|" & ProductNodir & ProductNoA.Substring(0, 16 - ProductNodir.Length)
        ProductNoC = ProductNoA
        DirS0 = ProductNoA.ToLower

        ProductNoLen = System.Text.Encoding.UTF8.GetBytes(DirS0).Length
        ReDim ProductNo1(0 To ProductNoLen)
        ProductNo1 = System.Text.Encoding.UTF8.GetBytes(DirS0)
        ReDim OneByte(0 To 100000 + 1)

        FileLength = 0
        Sr34 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        FileLength = Sr34.BaseStream.Length
        Sr34.Close()

        If FileLength < 100 Then
            FillerNow = Translate("Data not found", Language)
            MsgBox(FillerNow, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If

        ShowWaitCursor()

        ProductNoA = DirS0.ToUpper
        PosionNo = System.Text.Encoding.UTF8.GetBytes(ProductNoA).Length

        ReDim ProductNo2(0 To PosionNo)
        PoN = 0
        For I = 0 To DirS0.Length - 1
            If AscW(DirS0.Substring(I, 1)) > 64 And AscW(DirS0.Substring(I, 1)) < 256 Then
                PoN = 1
                Exit For
            End If
        Next

        CurrentLen = 0
        FillerSW1 = New StreamWriter(OpenDataDirData & "\DalderixProductDataTemp.txt", False, System.Text.Encoding.UTF8)
        FillerSW1.NewLine = vbCrLf

        If PoN = 1 Then
            ProductNoA = DirS0.ToUpper
            ProductNo2 = System.Text.Encoding.UTF8.GetBytes(ProductNoA)
            PosionNo = 3
            ' Windows advance 99983 bytes, so neighbouring windows overlap by 17 bytes, the length
            ' of the '|' key. A key cut at one window's end is therefore seen whole at the next
            ' window's start.
            ProductNoLen = 99983
            SeqNo2 = 0
            Do
                Sr34 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr34.BaseStream.Seek(PosionNo, IO.SeekOrigin.Begin)
                Sr34.BaseStream.Read(OneByte, 0, 100000)
                Sr34.Close()
                SeqC = 0
                CurrentPosb = 0

                For I = 0 To 100000
                    ' SeqNo2 tracks the offset of the latest '^' and is not cleared between
                    ' windows, so a key whose record began in an earlier window is still tied to
                    ' that record. Offsets start at 3, so 0 means no record start has been seen
                    ' yet.
                    If OneByte(I) = OpenNo(0) Then
                        SeqNo2 = PosionNo + I
                    End If
                    If SeqNo2 > 0 Then
                        ' A '|' may start a key. The 17 key bytes are compared from this '|' with
                        ' no offset, and each byte may be in either case.
                        If OneByte(I) = OpenNo7(0) Then
                            SeqC = I
                            flagNo1 = 0
                            For rr = 0 To ProductNo1.Length - 1
                                SeqC = I + rr
                                If SeqC > 100000 Then
                                    Exit For
                                End If
                                If ProductNo1(rr) <> OneByte(SeqC) And ProductNo2(rr) <> OneByte(SeqC) Then
                                    Exit For
                                End If
                                flagNo1 = flagNo1 + 1
                            Next

                            If flagNo1 = ProductNo1.Length Then
                                ' As in the customer search, the full record is read again from
                                ' its '^' offset before the product occurrences are collected.
                                If SeqNo2 < FileLength Then
                                    Dim Sr As StreamReader = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                                    Sr.BaseStream.Position = SeqNo2
                                    FillerSeq = Sr.ReadLine().ToString
                                    Sr.Close()
                                    If FillerSeq.IndexOf(ProductNoC, StringComparison.OrdinalIgnoreCase) > 0 Then
                                        CurrentPosb = 0
                                        Do
                                            CurrentPos = FillerSeq.IndexOf(ProductNoC, CurrentPosb, StringComparison.OrdinalIgnoreCase)
                                            If CurrentPos > 0 Then
                                                CurrentPos2 = FillerSeq.IndexOf("|", CurrentPos + 16)
                                                If CurrentPos2 > 0 Then
                                                    ProductNoB = FillerSeq.Substring(1, 24)
                                                    ContinueEnd = FillerSeq.IndexOf("~")
                                                    ProductNodir = FillerSeq.Substring(109, ContinueEnd - 109)
                                                    ProductNoA = "^" & ProductNoB & FillerSeq.Substring(CurrentPos + 1, CurrentPos2 - CurrentPos - 1) & ProductNodir
                                                    FillerSW1.WriteLine(ProductNoA)
                                                    CurrentLen = CurrentLen + 1
                                                Else
                                                    ProductNoB = FillerSeq.Substring(1, 24)
                                                    ContinueEnd = FillerSeq.IndexOf("~")
                                                    ProductNodir = FillerSeq.Substring(109, ContinueEnd - 109)
                                                    ProductNoA = "^" & ProductNoB & FillerSeq.Substring(CurrentPos + 1, FillerSeq.Length - CurrentPos - 1) & ProductNodir
                                                    FillerSW1.WriteLine(ProductNoA)
                                                    CurrentLen = CurrentLen + 1
                                                End If
                                                CurrentPosb = CurrentPos + 16
                                            End If
                                        Loop Until CurrentPos < 0
                                    End If
                                End If
                                ' A full match has already searched the whole line for every
                                ' occurrence. Clearing SeqNo2 makes later '|' bytes be ignored
                                ' until the next '^', so the same record is not written twice.
                                SeqNo2 = 0
                            End If
                        End If
                    End If
                Next
                ' Advances by the 99983-byte step until the window start reaches FileLength.
                PosionNo = PosionNo + ProductNoLen
            Loop Until PosionNo >= FileLength
        Else
            PosionNo = 3
            ProductNoLen = 99983
            SeqNo2 = 0
            Do
                Sr34 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr34.BaseStream.Seek(PosionNo, IO.SeekOrigin.Begin)
                Sr34.BaseStream.Read(OneByte, 0, 100000)
                Sr34.Close()
                SeqC = 0
                CurrentPosb = 0

                For I = 0 To 100000
                    If OneByte(I) = OpenNo(0) Then
                        SeqNo2 = PosionNo + I
                    End If
                    If SeqNo2 > 0 Then
                        If OneByte(I) = OpenNo7(0) Then
                            SeqC = I
                            flagNo1 = 0
                            For rr = 0 To ProductNo1.Length - 1
                                SeqC = I + rr
                                If SeqC > 100000 Then
                                    Exit For
                                End If
                                If ProductNo1(rr) <> OneByte(SeqC) Then
                                    Exit For
                                End If
                                flagNo1 = flagNo1 + 1
                            Next

                            If flagNo1 = ProductNo1.Length Then
                                If SeqNo2 < FileLength Then
                                    Dim Sr As StreamReader = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                                    Sr.BaseStream.Position = SeqNo2
                                    FillerSeq = Sr.ReadLine().ToString
                                    Sr.Close()
                                    If FillerSeq.IndexOf(ProductNoC) > 0 Then
                                        CurrentPosb = 0
                                        Do
                                            CurrentPos = FillerSeq.IndexOf(ProductNoC, CurrentPosb)
                                            If CurrentPos > 0 Then
                                                CurrentPos2 = FillerSeq.IndexOf("|", CurrentPos + 16)
                                                If CurrentPos2 > 0 Then
                                                    ProductNoB = FillerSeq.Substring(1, 24)
                                                    ContinueEnd = FillerSeq.IndexOf("~")
                                                    ProductNodir = FillerSeq.Substring(109, ContinueEnd - 109)
                                                    ProductNoA = "^" & ProductNoB & FillerSeq.Substring(CurrentPos + 1, CurrentPos2 - CurrentPos - 1) & ProductNodir
                                                    FillerSW1.WriteLine(ProductNoA)
                                                    CurrentLen = CurrentLen + 1
                                                Else
                                                    ProductNoB = FillerSeq.Substring(1, 24)
                                                    ContinueEnd = FillerSeq.IndexOf("~")
                                                    ProductNodir = FillerSeq.Substring(109, ContinueEnd - 109)
                                                    ProductNoA = "^" & ProductNoB & FillerSeq.Substring(CurrentPos + 1, FillerSeq.Length - CurrentPos - 1) & ProductNodir
                                                    FillerSW1.WriteLine(ProductNoA)
                                                    CurrentLen = CurrentLen + 1
                                                End If
                                                CurrentPosb = CurrentPos + 16
                                            End If
                                        Loop Until CurrentPos < 0
                                    End If
                                End If
                                SeqNo2 = 0
                            End If
                        End If
                    End If
                Next
                PosionNo = PosionNo + ProductNoLen
            Loop Until PosionNo >= FileLength
        End If

        FillerSW1.Close()
        OneByte = Nothing
        HideWaitCursor()

        ' As in ReadCustomerPrices, no hits show the message and leave the view unchanged.
        If CurrentLen = 0 Then
            FillerNow = Translate("Data not found", Language)
            MsgBox(FillerNow, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If

        DirS0 = ""
        OpenTextDir2 = OpenDataDirData & "\DalderixProductDataTemp.txt"
        If System.IO.File.Exists(OpenTextDir2) = False Then
        Else
            Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
            FileLength = Sr24.BaseStream.Length
            Sr24.Close()
            ALGrid1 = FileLength
            ADgId1 = 3
            AUpButtom = 0
            ACountd1 = 0
            DataSeqNo = 0

            If FileLength > 3 Then
                ComputeLengthA()
                Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Position = 3
                FillerSeq = Trim(Sr24.ReadLine().ToString)
            End If
        End If
        Tab3 = 86

        Panel1.Visible = False
        Locationa.X = 0
        Locationa.Y = 0
        PanelP3.Location = Locationa
        PanelP3.Visible = True
        Locationa.X = 0
        Locationa.Y = 0
        PictureBox1.Location = Locationa
        Bmp1 = Nothing
        Bmp1 = New Bitmap(480, 276)
        Menu = MainMenu3
        MenuItem18.Text = Translate("Return", Language)
        MenuItem17.Text = Translate("Done", Language)
        MenuItem14.Text = Translate("AddItem-Undone", Language)
        MenuItem14.Enabled = False
        PanelA4.Visible = False
        PanelA5.Visible = False
        If AButtomRecord >= 0 Then
            If AButtomRecord > 10 Then
                Sr24.Close()
                AEndPos()
            Else
                DrawPickList()
            End If
        End If
        Label12.Focus()
    End Function

    ''' <summary>
    ''' Each scroll step moves Panel10 up 38 pixels, e.g. Value 3 puts it at Y -114. A computed Y of
    ''' exactly 152, reached only at Value -4, is shifted to 154.
    ''' </summary>
    Private Sub VScrollBar5_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar5.ValueChanged
        Dim Locationa As System.Drawing.Point
        Locationa.X = 0
        Locationa.Y = 0 - VScrollBar5.Value * 38
        If Locationa.Y = 152 Then
            Locationa.Y = 154
        End If
        Panel10.Location = Locationa
    End Sub

    ''' <summary>
    ''' PictureBox3 moves left 224 pixels per step, e.g. Value 2 puts it at X -448.
    ''' </summary>
    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        Dim Locationa As System.Drawing.Point
        Locationa.Y = 0
        Locationa.X = 0 - HScrollBar1.Value * 224
        PictureBox3.Location = Locationa
    End Sub

    ''' <summary>
    ''' PictureBox4 moves left 88 pixels per step, e.g. Value 3 puts it at X -264.
    ''' </summary>
    Private Sub HScrollBar2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar2.ValueChanged
        Dim Locationa As System.Drawing.Point
        Locationa.Y = 0
        Locationa.X = 0 - HScrollBar2.Value * 88
        PictureBox4.Location = Locationa
    End Sub

    ''' <summary>
    ''' HScrollBar3 has no fixed step: the offset for each value is read from DisPlayNo at Value +
    ''' 49, e.g. Value 2 reads DisPlayNo(51). Value 0 always puts PictureBox7 back at X 0.
    ''' </summary>
    Private Sub HScrollBar3_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar3.ValueChanged
        Dim Locationa As System.Drawing.Point
        Dim rSeqa As Short
        Locationa.Y = 0

        If HScrollBar3.Value = 0 Then
            Locationa.X = 0
            PictureBox7.Location = Locationa
            Exit Sub
        End If

        rSeqa = HScrollBar3.Value + 49
        ' An empty entry resets the scroll bar to 0. That assignment raises ValueChanged again,
        ' and the new call takes the Value 0 path.
        If DisPlayNo(rSeqa) = "" Then
            HScrollBar3.Value = 0
            Locationa.X = 0
            PictureBox7.Location = Locationa
            Exit Sub
        End If

        ' The entry holds a pixel offset as text, e.g. "300" gives X -300. It passes through the
        ' Short rSeqa, so it must be within Short's range.
        rSeqa = 0 - CInt(DisPlayNo(rSeqa))
        Locationa.X = rSeqa
        PictureBox7.Location = Locationa
    End Sub

    ''' <summary>
    ''' PictureBox1, which both searches reset to the origin, moves left 224 pixels per step.
    ''' </summary>
    Private Sub HScrollBar4_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar4.ValueChanged
        Dim Locationa As System.Drawing.Point

        Locationa.Y = 0
        Locationa.X = 0 - HScrollBar4.Value * 224
        PictureBox1.Location = Locationa
    End Sub

    ''' <summary>
    ''' Blank input is taken as 0. The text is then rewritten by FormatNumber with Dot digits after
    ''' the decimal point, a leading zero, negatives in parentheses and digit grouping; e.g. Dot 2
    ''' and "-1234.5" give "(1,234.50)" in an en-US culture.
    ''' </summary>
    Private Sub TextBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
        If TextBox6.Text = "" Then
            TextBox6.Text = "0"
        End If
        Try
            ' With Option Strict Off, the text converts to Double implicitly using the current
            ' culture. Text that does not convert shows the message and stays as typed.
            Dim aSeq As Double = TextBox6.Text
            TextBox6.Text = FormatNumber(aSeq, Dot, TriState.True, TriState.True, TriState.True)
        Catch er As Exception
            Filler = Translate("Only numeric character", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
        End Try

    End Sub

End Class
