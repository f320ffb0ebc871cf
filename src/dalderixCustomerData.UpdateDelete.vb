' Saves and deletes customer records kept as lines of a UTF-8 text file, where each line starts
' with "^", the customer number and " ~", followed by fields that each end in "~". A save builds
' the line from the text boxes and writes a new copy of the data into temporary files. When the
' number is unchanged the record is replaced in place; when it changes, the old record is first
' written out to one temporary file and the new one is inserted from there into a second. On
' confirmation the temporary file is moved over the data file, and the record is then found by a
' byte search so the list can be redrawn from it. The handlers share OpenTextDir1 and
' OpenTextDir1b (source and target paths), the Sr23 reader, DgId1 (a byte offset) and Countd1 (a
' record index), and a customer's photo is stored as the number plus ".jpg".
Option Strict Off
Option Explicit On 
Imports TapiLib
Imports System.Text

Imports System.Drawing.Drawing2D


Imports OpenNETCF.Windows.Forms
Imports OpenNETCF.Configuration

Partial Public Class dalderixCustomerData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The delete-and-move of the data file happens only after every check and confirmation has
    ''' passed. Each earlier exit jumps to L0 and leaves that file as it was.
    ''' </summary>
    Private Sub MenuItem76_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem76.Click
        Dim MyByte(), SearchByte() As Byte
        Dim DataPos As Drawing.Point
        Dim TextWord, DateStr, MemoText, DataLine, NumText, KeyText, RecordText, OldKey As String
        Dim CountData As Integer
        Dim Dte1 As DateTime
        Dim SrTemp As System.IO.StreamReader
        Dim RetV, StartPos, StartPos1, Answer As Integer
        Dim StartVal As Object
        Dim MakeData1 As Double
        CountData = 0
        ' When NoReg is 1 and DataLong is 30 or more, this refuses every save, including an update
        ' to an existing record.
        If NoReg = 1 And DataLong >= 30 Then
            Filler = Translate("The trail version is limited to 30 records", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        End If
        ' Records are read back one line at a time, so a line break in these two fields would
        ' split the record. Here it becomes a null character, while TextBox7 and TextBox15 further
        ' down use "!!" instead.
        TextBox5.Text = TextBox5.Text.Replace(ControlChars.CrLf, ControlChars.NullChar)
        TextBox6.Text = TextBox6.Text.Replace(ControlChars.CrLf, ControlChars.NullChar)
        TextWord = Trim(TextBox1.Text)
        If TextWord.Length > 10 Then
            Filler = Translate("CustomerNo", Language)
            Filler = Filler & " " & Translate("Up to 10 characters", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        End If
        ' The trimmed number also becomes the photo file name "<number>.jpg" further down, so path
        ' and wildcard characters are rejected here.
        If TextWord.IndexOf(".") >= 0 Or TextWord.IndexOf("\") >= 0 Or TextWord.IndexOf("/") >= 0 Or TextWord.IndexOf("*") >= 0 Or TextWord.IndexOf("&") >= 0 Then
            Filler = Translate("CustomerNo", Language)
            Filler = Filler & " " & Translate("Don't including characters.", Language)
            MsgBox(Filler & "(. and \ and / and * and &)", , MessageTitle)
            Exit Sub
        End If

        TextWord = TextBox1.Text & TextBox2.Text & TextBox3.Text & TextBox4.Text
        TextWord = String.Concat(TextWord, TextBox7.Text, TextBox5.Text, TextBox6.Text, TextBox8.Text, TextBox9.Text, TextBox10.Text, TextBox11.Text, TextBox15.Text)
        ' "~" ends each stored field, so a typed "~" would shift every later field, and a typed "^"
        ' would count as a record start.
        If TextWord.IndexOf(ControlChars.Quote) >= 0 Or TextWord.IndexOf("*"c) >= 0 Or TextWord.IndexOf("~"c) >= 0 Or TextWord.IndexOf("|"c) >= 0 Or TextWord.IndexOf("^"c) >= 0 Then
            Filler = Translate("Don't including characters.", Language)
            MsgBox(Filler & "(" & ControlChars.Quote & " and " & "*" & " and " & "|" & " and " & "~" & " and " & "^" & ")", , MessageTitle)
            Exit Sub
        End If
        ' The KeyPress filters still let text such as "1-2" or "1..5" through, and pasting skips
        ' them entirely, so this check is what stops CDbl below from failing.
        If (TextBox12.Text <> "" And Not IsNumeric(TextBox12.Text)) Or (TextBox13.Text <> "" And Not IsNumeric(TextBox13.Text)) Then
            Filler = Translate("Only numeric character", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        End If
        Try
            ' Builds eight digits as year, month and day, padding a month of 3 to "03" and leaving
            ' a day of 12 as "12". If reading the picker throws, "00000000" is stored instead.
            Dte1 = Me.m_picker.Value
            DateStr = Dte1.Year
            If Dte1.Month > 9 Then
                DateStr = DateStr & Dte1.Month
            Else
                DateStr = DateStr & "0" & Dte1.Month
            End If
            If Dte1.Day > 9 Then
                DateStr = DateStr & Dte1.Day
            Else
                DateStr = DateStr & "0" & Dte1.Day
            End If
        Catch ex As Exception
            DateStr = "00000000"
        End Try

        ' Line breaks in the TextBox7 and TextBox15 text are stored as "!!" so the record stays on
        ' one line.
        TextWord = TextBox7.Text.Replace(ControlChars.CrLf, "!!")
        MemoText = TextBox15.Text.Replace(ControlChars.CrLf, "!!")
        DataLine = ""
        DataLine = DataLine & Trim(TextBox2.Text) & "~"
        DataLine = DataLine & Trim(TextBox3.Text) & "~"
        DataLine = DataLine & Trim(TextBox4.Text) & "~"
        DataLine = DataLine & Trim(TextBox5.Text) & "~"
        DataLine = DataLine & Trim(TextBox6.Text) & "~"
        DataLine = DataLine & TextWord & "~"
        DataLine = DataLine & Trim(TextBox8.Text) & "~"
        DataLine = DataLine & Trim(TextBox9.Text) & "~"
        DataLine = DataLine & Trim(TextBox10.Text) & "~"
        DataLine = DataLine & Trim(TextBox11.Text) & "~"
        ' An empty amount is stored as "0.00". Otherwise the value gets Dot decimal places, a
        ' leading zero, parentheses for negatives and digit grouping, so with Dot = 2, -1234.5 is
        ' written as "(1,234.50)".
        If TextBox12.Text = "" Then
            NumText = "0.00"
        Else
            MakeData1 = CDbl(TextBox12.Text)
            NumText = FormatNumber(MakeData1, Dot, TriState.True, TriState.True, TriState.True)
        End If
        DataLine = DataLine & NumText & "~"
        If TextBox13.Text = "" Then
            NumText = "0.00"
        Else
            MakeData1 = CDbl(TextBox13.Text)
            NumText = FormatNumber(MakeData1, Dot, TriState.True, TriState.True, TriState.True)
        End If
        DataLine = DataLine & NumText & "~"
        DataLine = DataLine & DateStr & "~"
        DataLine = DataLine & MemoText & "~"
        TextBox1.Text = Trim(TextBox1.Text)
        ' The key has the same form as FillerSeqNotext, so the comparison below tells whether the
        ' number was edited. Substring(1, Length - 3) later recovers the bare number: "^A12 ~"
        ' gives "A12".
        KeyText = "^" & TextBox1.Text & " ~"
        RecordText = KeyText & DataLine
        ShowWaitCursor()
        ' An unchanged number updates the record in place. Only a return of -2 from
        ' BuildAndLocateRecord lets the save go on, and any other value is reported as not found.
        If KeyText = FillerSeqNotext Then
            TextWord = ""
            RetV = BuildAndLocateRecord(TextWord)
            FindNextRecord(FoundRecordOffset)
            ' LView2 is 1 for a replacement. The changed-number branch and the delete handler set
            ' it to 2 before their call to WriteReplacingRecord.
            LView2 = 1
            If RetV <> -2 Then
                HideWaitCursor()
                Filler = Translate("Data not found.", Language)
                MsgBox(Filler, , MessageTitle)
                GoTo L0
            End If
            ' A No answer leaves the data file as it was, because the move of OpenTextDir1b over
            ' it happens only after both branches.
            WriteReplacingRecord(FoundRecordOffset)
            HideWaitCursor()
            Filler = Translate("Do you want to update?", Language)
            Answer = MsgBox(Filler, vbYesNo, MessageTitle)
            If Answer = vbNo Then GoTo L0
        Else
            ' The old key is kept so the photo can be renamed once the update is confirmed, and
            ' stays the customer being edited when the update is refused or declined.
            OldKey = FillerSeqNotext
            ' Removes any TempCustomerData1.txt left behind so the pass below starts from an empty
            ' target.
            If System.IO.File.Exists(OpenDataDirData & "\TempCustomerData1.txt") = True Then
                System.IO.File.Delete(OpenDataDirData & "\TempCustomerData1.txt")
            End If
            ' First pass: reads the data file and writes to TempCustomerData1.txt, with the same
            ' LView2 value of 2 that the delete handler uses.
            OpenTextDir1 = OpenDataDirData & "\DalderixCustomerData.txt"
            OpenTextDir1b = OpenDataDirData & "\TempCustomerData1.txt"
            RetV = LocateSelectedRecord(TextWord)
            FindNextRecord(FoundRecordOffset)
            LView2 = 2
            If RetV <> -2 Then
                ' On failure the redirected paths are put back to the data file and
                ' TempCustomerData.txt, so later handlers read the right files.
                ReadData(RecordText)
                HideWaitCursor()
                OpenTextDir1 = OpenDataDirData & "\DalderixCustomerData.txt"
                OpenTextDir1b = OpenDataDirData & "\TempCustomerData.txt"
                Filler = Translate("Data not found.", Language)
                MsgBox(Filler, , MessageTitle)
                GoTo L0
            End If
            WriteReplacingRecord(FoundRecordOffset)
            SrTemp = New System.IO.StreamReader(OpenTextDir1b, System.Text.Encoding.UTF8)
            StartPos1 = SrTemp.BaseStream.Length
            SrTemp.Close()
            ' A result of three bytes or fewer has nothing past the first three bytes that every
            ' read here skips, so the file is removed.
            If StartPos1 <= 3 Then
                System.IO.File.Delete(OpenTextDir1b)
            End If
            ' Second pass: reads the output of the first pass and writes to TempCustomerData.txt,
            ' which is the file the final move puts in place.
            OpenTextDir1 = OpenDataDirData & "\TempCustomerData1.txt"
            OpenTextDir1b = OpenDataDirData & "\TempCustomerData.txt"
            ReadData(RecordText)
            ' A result of -2 here means the new number already exists, which is reported as a
            ' repeat. Any other result is the position handed to WriteInsertingRecord.
            RetV = BuildAndLocateRecord(TextWord)
            FillerSeqNotext = OldKey
            If RetV = -2 Then
                HideWaitCursor()
                OpenTextDir1 = OpenDataDirData & "\DalderixCustomerData.txt"
                OpenTextDir1b = OpenDataDirData & "\TempCustomerData.txt"
                Filler = Translate("Data repeat", Language)
                Answer = MsgBox(Filler, , MessageTitle)
                GoTo L0
            End If
            WriteInsertingRecord(RetV)
            HideWaitCursor()
            Filler = Translate("Do you want to update?", Language)
            Answer = MsgBox(Filler, vbYesNo, MessageTitle)
            If Answer = vbNo Then
                OpenTextDir1 = OpenDataDirData & "\DalderixCustomerData.txt"
                OpenTextDir1b = OpenDataDirData & "\TempCustomerData.txt"
                GoTo L0
            End If
            ' The photo follows the record: "<old>.jpg" is renamed to "<new>.jpg" only after the
            ' user confirms.
            TextWord = OldKey.Substring(1, OldKey.Length - 3)
            TextWord = OpenDataDirCustPhoto & "\" & Trim(TextWord) & ".jpg"
            If System.IO.File.Exists(TextWord) = True Then
                DataLine = KeyText.Substring(1, KeyText.Length - 3)
                DataLine = OpenDataDirCustPhoto & "\" & Trim(DataLine) & ".jpg"
                ' An existing photo under the new number is removed first, because File.Move
                ' throws when the target file already exists.
                If System.IO.File.Exists(DataLine) = True Then
                    Try
                        System.IO.File.Delete(DataLine)
                    Catch ex As Exception
                    End Try
                End If
                System.IO.File.Move(TextWord, DataLine)
            End If
        End If
        ' Both branches meet here with TempCustomerData.txt holding the new data, which replaces
        ' the data file. The intermediate TempCustomerData1.txt is then removed.
        OpenTextDir1 = OpenDataDirData & "\DalderixCustomerData.txt"
        OpenTextDir1b = OpenDataDirData & "\TempCustomerData.txt"
        ShowWaitCursor()
        System.IO.File.Delete(OpenTextDir1)
        System.IO.File.Move(OpenTextDir1b, OpenTextDir1)
        If System.IO.File.Exists(OpenDataDirData & "\TempCustomerData1.txt") = True Then
            System.IO.File.Delete(OpenDataDirData & "\TempCustomerData1.txt")
        End If
        ComputeLength()
        DataPos.X = 0
        DataPos.Y = 0
        Panelp2.Location = DataPos
        Panelp2.Visible = True

        UpButtom = 0
        DirS0 = KeyText
        ' The key is searched as UTF-8 bytes, because the file is read as raw bytes in the same
        ' encoding.
        SearchByte = System.Text.Encoding.UTF8.GetBytes(KeyText)

        ' ReDim(100000) gives 100001 elements, but each pass reads only 100000 bytes from the
        ' offset StartVal.
        ReDim MyByte(100000)
        StartPos = 0
        StartPos1 = 0
        RetV = -1
        Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        StartPos1 = Sr23.BaseStream.Length
        Sr23.Close()
        LGrid1 = StartPos1
        StartVal = 3
        RetV = -1
        ' Blocks start 99950 bytes apart, so consecutive reads overlap by 50 bytes. A key of at
        ' most 10 characters plus "^" and " ~" takes at most 33 UTF-8 bytes, so it cannot be
        ' missed at a block boundary.
        Do
            Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Seek(StartVal, System.IO.SeekOrigin.Begin)
            Sr23.BaseStream.Read(MyByte, 0, 100000)
            Sr23.Close()
            RetV = FindSequence(MyByte, SearchByte)
            StartVal = StartVal + 99950
        Loop Until RetV >= 0 Or StartVal >= StartPos1
        CountData = 0
        If RetV >= 0 Then
            ' StartVal has already advanced past the block that matched. A match at buffer index
            ' 120 in the first block gives 3 + 99950 - 99950 + 120 = 123.
            StartPos = StartVal - 99950 + RetV
            ' Countd1 becomes the number of "^" bytes before the match, which is the zero-based
            ' index of the saved record.
            Countd1 = ComputeLength1a(StartPos)
            ' A record among the first five is shown from the top of the file. One among the last
            ' five (for example DataLong 20 and Countd1 17, since 15 < 17) is left to EndPos. Any
            ' other record starts the page at its own line.
            If Countd1 >= 5 Then
                If DataLong - 5 < Countd1 Then
                    DgId1 = StartPos
                    CountData = 1
                    Upbot = 1
                    EditFillerText = KeyText
                    EndPos()
                Else
                    Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    Sr23.BaseStream.Position = StartPos
                    FillerSeq = Sr23.ReadLine.ToString
                    DgId1 = StartPos
                End If
            Else
                Countd1 = 0
                DataSeqNo = 0
                Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Position = 3
                DgId1 = 3
                FillerSeq = Sr23.ReadLine.ToString
            End If
        End If
        ' Non-empty title, payment and term-day values are passed to WriteHistory, each with its
        ' own file.
        If Trim(TextBox4.Text) <> "" Then WriteHistory(OpenDataDirTemp & "\CustomertitleData.txt", Trim(TextBox4.Text))
        If Trim(TextBox10.Text) <> "" Then WriteHistory(OpenDataDirTemp & "\CustomerpaymentData.txt", Trim(TextBox10.Text))
        If Trim(TextBox11.Text) <> "" Then WriteHistory(OpenDataDirTemp & "\CustomertermdayData.txt", Trim(TextBox11.Text))
        ' CountData stays 0 unless EndPos ran, and in that case the record is drawn with
        ' DrawListPage.
        If CountData = 0 Then
            Upbot = 1
            EditFillerText = KeyText
            DrawListPage()
        End If
        Panel1.Visible = False
        Menu = MainMenu1
        Label22.Focus()
        Tab21 = 0
        ' If HideWaitCursor throws, it is called once more and the exception message is shown.
        Try
            HideWaitCursor()
        Catch ex As Exception
            HideWaitCursor()
            MsgBox(ex.Message, , MessageTitle)
        End Try
L0:
    End Sub
    ''' <summary>
    ''' Counts the "^" bytes between offset 3 and Pg1 in chunks of 100000 bytes. For Pg1 = 123 there
    ''' is one read of 120 bytes.
    ''' </summary>
    Function ComputeLength1a(ByVal Pg1 As Integer) As Object
        Dim SeekPos, ReadLen, Length0 As Integer
        Dim MyByte() As Byte
        ReDim MyByte(100000)
        Length0 = 0
        SeekPos = 3
        Do
            Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Seek(SeekPos, System.IO.SeekOrigin.Begin)
            ReadLen = 100000
            ' The last chunk is cut to end at Pg1. ReDim adds one zero element past the read
            ' bytes, and a zero byte never matches "^".
            If SeekPos + 100000 > Pg1 Then ReadLen = Pg1 - SeekPos : ReDim MyByte(ReadLen)
            Sr23.BaseStream.Read(MyByte, 0, ReadLen)
            Sr23.Close()
            ReadLen = FindLength1a(MyByte)
            Length0 = Length0 + ReadLen
            SeekPos = SeekPos + 100000
        Loop Until SeekPos >= Pg1
        ComputeLength1a = Length0
    End Function
    ''' <summary>
    ''' Scans every element of list, including any trailing elements that were never filled from the
    ''' file. A "^" byte can only be a record start, because saves reject "^" typed into any field.
    ''' </summary>
    Function FindLength1a(ByVal list() As Byte) As Integer
        Dim I As Integer
        Dim FindLen As Integer
        Dim MyByte(0) As Byte
        FindLen = 0
        MyByte = System.Text.Encoding.Default.GetBytes("^")
        For I = 0 To list.Length - 1
            If list(I) = MyByte(0) Then FindLen = FindLen + 1
        Next
        FindLength1a = FindLen
    End Function
    ''' <summary>
    ''' Deletes the current record after two confirmations and removes its photo. The list then
    ''' shows the record before the deleted one, or an empty page when no records are left.
    ''' </summary>
    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Dim DataPos As Drawing.Point, FileDel, DirPS0 As String
        Dim RetV, SeekPos, FileLen, GetPos, GetLength2, ReturnFlag As Integer
        Dim MyByte() As Byte
        If ButtomRecord = 0 Then
            Filler = Translate("Data not found.", Language)
            MsgBox(Filler, , MessageTitle)
        Else
            ' An empty FillerSeqNotext means no customer is selected, so there is no key to find.
            If FillerSeqNotext = "" Then
                Filler = Translate("Data not found.", Language)
                MsgBox(Filler, , MessageTitle)
                GoTo L0
            End If
            ShowWaitCursor()
            ReadData(EditFillerText)
            RetV = BuildAndLocateRecord(FileDel)
            FindNextRecord(FoundRecordOffset)
            ' Uses the same LView2 value of 2 as the removal pass of a number change. The output
            ' in OpenTextDir1b is what replaces the data file below.
            LView2 = 2
            If RetV <> -2 Then
                HideWaitCursor()
                Filler = Translate("Data not found.", Language)
                MsgBox(Filler, , MessageTitle)
                GoTo L0
            End If
            WriteReplacingRecord(FoundRecordOffset)
            HideWaitCursor()
            Filler = Translate("Do you want to delete?", Language)
            RetV = MsgBox(Filler, vbYesNo, MessageTitle)
            If RetV = vbNo Then GoTo L0
            Filler = Translate("Do you want to delete again?", Language)
            RetV = MsgBox(Filler, vbYesNo, MessageTitle)
            If RetV = vbNo Then GoTo L0
            ShowWaitCursor()
            ' Strips "^" and " ~" from the key to name the photo. A failed photo delete is
            ' ignored, and the record is removed anyway.
            FileDel = Me.FillerSeqNotext.Substring(1, FillerSeqNotext.Length - 3)
            FileDel = OpenDataDirCustPhoto & "\" & Trim(FileDel) & ".jpg"
            If System.IO.File.Exists(FileDel) = True Then
                Try
                    System.IO.File.Delete(FileDel)
                Catch ex As Exception
                End Try
            End If
            System.IO.File.Delete(OpenTextDir1)
            System.IO.File.Move(OpenTextDir1b, OpenTextDir1)
            Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            FileLen = Sr23.BaseStream.Length
            Sr23.Close()
            ' A file of three bytes or fewer has no records, so it is deleted and every position
            ' and count is reset. ButtomRecord = 0 then selects the empty display below.
            If FileLen > 3 Then
                ComputeLength()
            Else
                Me.FillerSeqNotext = ""
                System.IO.File.Delete(OpenTextDir1)
                Me.UpButtom = 0
                Countd1 = 0
                DataLong = 0
                DataSeqNo = 0
                DgId1 = 3
                ButtomRecord = 0
            End If
            DataPos.X = 0
            DataPos.Y = 0
            Panelp2.Location = DataPos
            Panelp2.Visible = True
            ' DgId1 still holds the deleted record's old offset, where the next record now starts.
            ' The code steps back one line from there.
            If ButtomRecord > 0 Then
                SeekPos = DgId1
                ' Reads up to 2048 bytes ending at DgId1, shortening the window near the start of
                ' the file.
                GetPos = SeekPos - 2048
                GetLength2 = 2048
                If GetPos < 0 Then
                    GetLength2 = 2048 + (GetPos)
                    GetPos = 0
                End If
                ReDim MyByte(GetLength2)
                Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(GetPos, System.IO.SeekOrigin.Begin)
                Sr23.BaseStream.Read(MyByte, 0, GetLength2)
                Sr23.Close()
                FileDel = System.Text.Encoding.UTF8.GetString(MyByte, 0, GetLength2)
                GetPos = FileDel.Length - 1
                ReturnFlag = 0
                ' Searches back for two CRLF pairs. The second one found marks the start of the
                ' line just before DgId1.
                Do
                    GetLength2 = FileDel.LastIndexOf(ControlChars.CrLf, GetPos)
                    If GetLength2 >= 0 Then
                        ReturnFlag = ReturnFlag + 1
                        GetPos = GetLength2 - 1
                    End If
                Loop Until ReturnFlag >= 2 Or GetLength2 < 0
                ' With fewer than two line breaks in the window, the list restarts from the first
                ' record at offset 3.
                If GetLength2 < 0 Then
                    SeekPos = 3
                    Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    Sr23.BaseStream.Position = 3
                    DgId1 = 3
                    Countd1 = 0
                Else
                    ' If the window ends in "...X\r\nABC\r\n" at DgId1 = 500, DirPS0 is "ABC\r\n"
                    ' (5 bytes), so DgId1 becomes 495 and Countd1 drops by one.
                    DirPS0 = FileDel.Substring(GetLength2 + 2)
                    GetLength2 = System.Text.Encoding.UTF8.GetBytes(DirPS0).Length
                    SeekPos = SeekPos - GetLength2 - 1
                    Sr23.Close()
                    Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    Sr23.BaseStream.Position = SeekPos + 1
                    DgId1 = SeekPos + 1
                    Countd1 = Countd1 - 1
                End If
                FillerSeq = Sr23.ReadLine.ToString
                DrawListPage()
            Else
                ' With no records left, the picture box is blanked and the caption shows "0/0".
                Bmp2 = Nothing
                Bmp2 = New Bitmap(480, 276)
                Me.PictureBox3.Image = MakeBitmap1(Color.White, 10, 30)
                Me.Text = "0/0"
            End If
            Panel1.Visible = False
            Menu = MainMenu1
            Label22.Focus()
            Tab21 = 0
            Try
                HideWaitCursor()
            Catch ex As Exception
                HideWaitCursor()
                MsgBox(ex.Message)
            End Try
        End If
L0:
    End Sub

    ''' <summary>
    ''' Removes the current customer's photo after one confirmation, then resets the edit menu's
    ''' captions.
    ''' </summary>
    Private Sub MenuItem23_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        Dim FileDel As String, RetV As Integer
        FileDel = FillerSeqNotext.Substring(1, FillerSeqNotext.Length - 3)
        FileDel = OpenDataDirCustPhoto & "\" & Trim(FileDel) & ".jpg"
        If System.IO.File.Exists(FileDel) = False Then
            Filler = Translate("Image file not found.", Language)
            MsgBox(Filler, , MessageTitle)
            GoTo L0
        End If
        Filler = Translate("Do you want to delete?", Language)
        RetV = MsgBox(Filler, vbYesNo, MessageTitle)
        If RetV = vbNo Then GoTo L0
        FileDel = FillerSeqNotext.Substring(1, FillerSeqNotext.Length - 3)
        FileDel = OpenDataDirCustPhoto & "\" & Trim(FileDel) & ".jpg"
        If System.IO.File.Exists(FileDel) = True Then
            Try
                System.IO.File.Delete(FileDel)
            Catch ex As Exception
            End Try
        End If
        ' Menu captions are translated again each time this menu is restored.
        Menu = MainMenu7
        MenuItem77.Text = Translate("Cancel", Language)
        MenuItem12.Text = Translate("Menu", Language)
        MenuItem76.Text = Translate("Update", Language)
        MenuItem13.Text = Translate("Import photograph", Language)
        MenuItem14.Text = Translate("Import image file", Language)
        MenuItem22.Text = Translate("View image", Language)
        MenuItem23.Text = Translate("Delete image", Language)
        Filler = FillerSeqNotext.Substring(1, FillerSeqNotext.Length - 3)
        Filler = OpenDataDirCustPhoto & "\" & Trim(Filler) & ".jpg"
        ' The view and delete image items are enabled only while the photo still exists, so they
        ' stay on if the delete above failed silently.
        If System.IO.File.Exists(Filler) = True Then
            MenuItem22.Enabled = True
            MenuItem23.Enabled = True
        Else
            MenuItem22.Enabled = False
            MenuItem23.Enabled = False
        End If
        Tab21 = 0
L0:
    End Sub
    ''' <summary>
    ''' Allows control keys, digits, "-" and "."; every other key is blocked. Char.IsNumber also
    ''' accepts non-ASCII numeric characters, so the save still checks the value with IsNumeric.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        If Char.IsControl(e.KeyChar) = False Then
            If Char.IsNumber(e.KeyChar) = False Then
                If Not (e.KeyChar.ToString = "-") Then
                    If Not (e.KeyChar.ToString = ".") Then
                        '数字以外の時はイベントをキャンセルする
                        e.Handled = True
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        If Char.IsControl(e.KeyChar) = False Then
            If Char.IsNumber(e.KeyChar) = False Then
                If Not (e.KeyChar.ToString = "-") Then
                    If Not (e.KeyChar.ToString = ".") Then
                        '数字以外の時はイベントをキャンセルする
                        e.Handled = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sizes the bitmap to PictureBox3 and fills it white. Its local Bmp2 is separate from the Bmp2
    ''' that the delete handler resets.
    ''' </summary>
    Function MakeBitmap1(ByVal color As Color, ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim Bmp2 As Bitmap
        Dim g1 As Graphics
        Bmp2 = New Bitmap(Me.PictureBox3.Width, Me.PictureBox3.Height) '作成するビットマップを作成
        g1 = Graphics.FromImage(Bmp2)
        g1.FillRectangle(New SolidBrush(Color.White), 0, 0, Me.PictureBox3.Width, Me.PictureBox3.Height) '色を付ける
        g1.Dispose()
        MakeBitmap1 = Bmp2
    End Function

End Class
