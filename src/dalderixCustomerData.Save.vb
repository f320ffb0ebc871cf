' Saves the customer entered on the form into a UTF-8 text file in which each record is one line.
' A line starts with a key made of "^", the customer number and " ~", followed by fields separated
' by "~". The save handler checks the inputs, then calls BuildAndLocateRecord to put the key into
' FillerSeqNotext and the full line into DirS0, and to scan the file for that key. It passes the
' result to WriteInsertingRecord. Every scan reads the file in overlapping 100000-byte windows
' through the shared Sr23 reader. WriteReplacingRecord builds OpenTextDir1b from the head of
' OpenTextDir1, the pending line and the tail that starts at NextRecordOffset, which
' FindNextRecord sets. If the user confirms, the handler swaps OpenTextDir1b in for OpenTextDir1
' and finds the saved key again to reposition the list.
Imports System.IO
Imports System.Text
Imports NorriBex.MyDateTimePickerControl


Partial Public Class dalderixCustomerData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Repeats the search of BuildAndLocateRecord for the key already in FillerSeqNotext, ignoring the
    ''' passed FSno, and puts EditFillerText into DirS0 as the pending record.
    ''' </summary>
    Public Function LocateSelectedRecord(ByVal FSno As String) As Integer 'Update data
        FSno = FillerSeqNotext
        DirS0 = EditFillerText
        Dim fillerSeq1 As Byte()
        fillerSeq1 = System.Text.Encoding.UTF8.GetBytes(FSno)
        Dim Data2 As Byte()
        Dim Result As Integer
        Data2 = New Byte(100000) {}
        Dim FileLength As Integer
        Dim jitabmin As Object
        FileLength = 0
        Result = -1
        ShowWaitCursor()
        ' If the file is missing or ButtomRecord is below zero, no scan runs and -1 comes back.
        If ButtomRecord >= 0 And File.Exists(OpenTextDir1) Then
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            FileLength = CType(Sr23.BaseStream.Length, Integer)
            Sr23.Close()
            ' Scanning starts at byte 3, so the first three bytes of the file are never searched.
            jitabmin = 3
            Result = -1
            Do
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(jitabmin, SeekOrigin.Begin)
                Sr23.BaseStream.Read(Data2, 0, 100000)
                Sr23.Close()
                Result = FindSequence(Data2, fillerSeq1)
                ' Each window is 100000 bytes but the start moves on only 99950, so neighbouring
                ' windows overlap by 50 bytes. A key shorter than that is still found whole when
                ' it crosses a window edge.
                jitabmin += 99950
            Loop Until Result >= 0 Or jitabmin >= FileLength
            If Result >= 0 Then
                ' jitabmin has already moved past the window that matched, so subtracting 99950
                ' gives back that window's start. For example, a hit at index 120 in the second
                ' window gives 199903 - 99950 + 120 = 100073.
                FoundRecordOffset = jitabmin - 99950 + Result
                Return -2
            Else
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                FileLength = CType(Sr23.BaseStream.Length, Integer)
                Sr23.Close()
                jitabmin = 3
                Result = -1
                Do
                    Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    Sr23.BaseStream.Seek(jitabmin, SeekOrigin.Begin)
                    Sr23.BaseStream.Read(Data2, 0, 100000)
                    Sr23.Close()
                    ' A second full pass with FindSequence1 runs only when FindSequence finds
                    ' nothing. Its hit is returned as a plain file offset, so the result is -2, an
                    ' offset, or -1.
                    Result = FindSequence1(Data2, fillerSeq1)
                    jitabmin += 99950
                Loop Until Result >= 0 Or jitabmin >= FileLength
                If Result >= 0 Then
                    Result = jitabmin - 99950 + Result
                End If
            End If
        End If
        LocateSelectedRecord = Result
    End Function

    ''' <summary>
    ''' Builds the record line from the form's current values, keeps the key in FillerSeqNotext and
    ''' the line in DirS0, then scans OpenTextDir1 the same way LocateSelectedRecord does. It
    ''' returns -2 with FoundRecordOffset set on a FindSequence hit, a FindSequence1 offset, or -1.
    ''' It turns the wait cursor on and leaves it on for the caller to hide.
    ''' </summary>
    Public Function BuildAndLocateRecord(ByVal FSno As String) As Integer 'Update data
        Dim CalculatorStr As Double
        Dim YMDData As String
        Try
            Dim dtDate As System.DateTime
            dtDate = m_picker.Value
            ' The date is built as eight digits, year then month then day. Months and days below
            ' 10 get a leading zero, so month 3 becomes 03 while day 15 stays 15.
            YMDData = dtDate.Year
            If dtDate.Month > 9 Then
                YMDData = YMDData & dtDate.Month
            Else
                YMDData = YMDData & "0" & dtDate.Month
            End If
            If dtDate.Day > 9 Then
                YMDData = YMDData & dtDate.Day
            Else
                YMDData = YMDData & "0" & dtDate.Day
            End If
        Catch ex As Exception
            ' If reading the picker throws, the date field becomes eight zeros, so the line keeps
            ' its field count.
            YMDData = "00000000"
        End Try
        Dim MenoData As String
        Dim MenoData2 As String
        ' Line breaks inside the notes become "!!" so the record stays on one line. vbCrLf is
        ' replaced before vbLf so that a CRLF pair turns into a single "!!" and leaves no stray
        ' CR.
        MenoData = TextBox7.Text.Replace(vbCrLf, "!!").Replace(vbLf, "!!")
        MenoData2 = TextBox15.Text.Replace(vbCrLf, "!!").Replace(vbLf, "!!")
        Dim writeData As String
        Dim s1 As String
        writeData = ""
        writeData = writeData & Trim(TextBox2.Text) & "~"
        writeData = writeData & Trim(TextBox3.Text) & "~" 'customer name
        writeData = writeData & Trim(TextBox4.Text) & "~" 'person in charge or title
        writeData = writeData & Trim(TextBox5.Text) & "~" 'phone number
        writeData = writeData & Trim(TextBox6.Text) & "~" 'fax number
        writeData = writeData & MenoData & "~" 'note
        writeData = writeData & Trim(TextBox8.Text) & "~" 'email address
        writeData = writeData & Trim(TextBox9.Text) & "~" 'postal code
        writeData = writeData & Trim(TextBox10.Text) & "~" 'payment
        writeData = writeData & Trim(TextBox11.Text) & "~" 'term day
        ' An empty credit limit is written as 0.00. Otherwise the value is formatted with Dot
        ' decimals, a leading zero, parentheses for negatives and grouped digits.
        If TextBox12.Text = "" Then ' credit limit
            s1 = "0.00"
        Else
            ' CDbl throws on text that is not numeric, so the save handler's IsNumeric check must
            ' run before this method.
            CalculatorStr = CDbl(TextBox12.Text)
            s1 = FormatNumber(CalculatorStr, Dot, Microsoft.VisualBasic.TriState.True, Microsoft.VisualBasic.TriState.True, Microsoft.VisualBasic.TriState.True)
        End If

        writeData = writeData & s1 & "~"
        ' The discount rate follows the same empty and formatting rules as the credit limit.
        If TextBox13.Text = "" Then ' discount rate
            s1 = "0.00"
        Else
            CalculatorStr = CDbl(TextBox13.Text)
            s1 = FormatNumber(CalculatorStr, Dot, Microsoft.VisualBasic.TriState.True, Microsoft.VisualBasic.TriState.True, Microsoft.VisualBasic.TriState.True)
        End If
        writeData = writeData & s1 & "~"
        writeData = writeData & YMDData & "~"
        writeData = writeData + MenoData2 + "~"
        TextBox1.Text = Trim(TextBox1.Text)
        ' For customer number A12 the key is "^A12 ~". The trailing " ~" stops the key "^A1 ~"
        ' from matching inside "^A12 ~".
        FSno = "^" & TextBox1.Text & " ~" 'Sequence set
        FillerSeqNotext = FSno
        ' DirS0 holds the complete line without a line ending; WriteReplacingRecord appends the
        ' CRLF.
        DirS0 = FSno + writeData ' Data set
        Dim fillerSeq1 As Byte()
        fillerSeq1 = System.Text.Encoding.UTF8.GetBytes(FSno)
        Dim Data2 As Byte()
        Dim Result As Integer
        Data2 = New Byte(100000) {}
        Dim FileLength As Integer
        Dim jitabmin As Object
        FileLength = 0
        Result = -1
        ShowWaitCursor()
        If ButtomRecord >= 0 And File.Exists(OpenTextDir1) Then
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            FileLength = CType(Sr23.BaseStream.Length, Integer)
            Sr23.Close()
            jitabmin = 3
            Result = -1
            Do
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(jitabmin, SeekOrigin.Begin)
                Sr23.BaseStream.Read(Data2, 0, 100000)
                Sr23.Close()
                Result = FindSequence(Data2, fillerSeq1)
                jitabmin += 99950
            Loop Until Result >= 0 Or jitabmin >= FileLength
            ' A FindSequence hit means the customer number already exists. Its offset goes to
            ' FoundRecordOffset, and -2 is returned to signal the duplicate.
            If Result >= 0 Then
                FoundRecordOffset = jitabmin - 99950 + Result
                Return -2
            Else
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                FileLength = CType(Sr23.BaseStream.Length, Integer)
                Sr23.Close()
                jitabmin = 3
                Result = -1
                Do
                    Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    Sr23.BaseStream.Seek(jitabmin, SeekOrigin.Begin)
                    Sr23.BaseStream.Read(Data2, 0, 100000)
                    Sr23.Close()
                    Result = FindSequence1(Data2, fillerSeq1)
                    jitabmin += 99950
                Loop Until Result >= 0 Or jitabmin >= FileLength
                ' Only the FindSequence1 pass produces a non-negative return value; the save
                ' handler receives that offset.
                If Result >= 0 Then
                    Result = jitabmin - 99950 + Result
                End If
            End If
        End If
        BuildAndLocateRecord = Result
    End Function


    ''' <summary>
    ''' Sets NextRecordOffset to the byte offset of the next "^" after pg3, which is the start of the
    ''' following record. It looks at most 100000 bytes ahead.
    ''' </summary>
    Public Function FindNextRecord(ByVal pg3 As Integer) As String
        Dim Data2 As Byte()
        Dim Data3 As Integer
        Dim Data4 As Integer
        Dim Data5 As Integer
        Dim Data6 As Integer
        Dim iPos2 As Integer

        ' Data3 is the file length, which caps the read so it does not run past the end of the
        ' file.
        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        Data3 = Sr23.BaseStream.Length
        Sr23.Close()
        Data2 = New Byte(1) {}
        Data2 = System.Text.Encoding.UTF8.GetBytes("^")
        ' Starting one byte after pg3 stops the "^" at pg3 itself from being matched.
        pg3 += 1
        iPos2 = pg3
        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        Sr23.BaseStream.Seek(iPos2, SeekOrigin.Begin)
        Data6 = Data3 - iPos2
        If Data6 > 100000 Then
            Data6 = 100000
        End If
        Dim Data1 As Byte()
        ' Data1 has Data6 + 1 slots, one more than is read, and the loop below scans that last
        ' slot too.
        Data1 = New Byte(Data6) {}
        Sr23.BaseStream.Read(Data1, 0, Data6)
        Sr23.Close()
        Data4 = 0
        For Data5 = 0 To Data1.Length - 1
            If Data1(Data5) = Data2(0) Then
                Data4 = 1
                ' The hit index is added to the window start. For example, pg3 500 with a "^" at
                ' index 40 gives 501 + 40 = 541.
                iPos2 += Data5
                Exit For
            End If
        Next
        ' When no "^" is found, the loop leaves Data5 at Data1.Length, so NextRecordOffset lands past the
        ' end of the window. If that is also past the file end, WriteReplacingRecord copies no tail.
        If Data4 = 0 Then
            iPos2 += 1
            iPos2 += Data5
        End If
        NextRecordOffset = iPos2
    End Function

    ''' <summary>
    ''' Writes OpenTextDir1b in three parts: bytes 0 to pg3 of OpenTextDir1, then the DirS0 record
    ''' plus CRLF when LView2 is 1, then the bytes from NextRecordOffset to the end. Whatever lay between pg3
    ''' and NextRecordOffset is left out. A negative pg3 writes nothing.
    ''' </summary>
    Public Function WriteReplacingRecord(ByVal pg3 As Integer) As String
        Dim dirstr As String
        Dim Data1 As Byte()
        Dim Data3 As Integer
        Dim Data4 As Integer
        Dim Data5 As Integer
        Dim Data7 As Integer
        Dim setw1 As System.IO.FileStream
        dirstr = DirS0
        ' FileMode.CreateNew below fails when the file already exists, so any earlier copy is
        ' deleted first.
        If File.Exists(OpenTextDir1b) = True Then
            File.Delete(OpenTextDir1b)
        End If
        If pg3 >= 0 Then
            dirstr = dirstr + vbCr + vbLf ' New write data
            ' The length is counted in UTF-8 bytes rather than characters, because multi-byte
            ' characters make the two numbers differ.
            Data7 = System.Text.Encoding.UTF8.GetBytes(dirstr).Length
            Dim subtxt As Byte()
            subtxt = New Byte(Data7) {}
            subtxt = System.Text.Encoding.UTF8.GetBytes(dirstr)
            ' A head longer than 100000 bytes is copied in blocks. After the first block, Data3
            ' marks the end of the next block, and the block that passes pg3 is cut short to end
            ' at pg3.
            If pg3 > 100000 Then
                Data5 = 0
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(0, SeekOrigin.Begin)
                Data1 = New Byte(100000) {}
                Sr23.BaseStream.Read(Data1, 0, 100000)
                Sr23.Close()
                ' The first block creates the output file; every later write opens it in Append
                ' mode.
                setw1 = New FileStream(OpenTextDir1b, FileMode.CreateNew, FileAccess.Write)
                setw1.Write(Data1, 0, 100000)
                setw1.Close()
                Data3 = 100000
                Do
                    Data3 += 100000
                    If Data3 > pg3 Then
                        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        Sr23.BaseStream.Seek(Data3 - 100000, SeekOrigin.Begin)
                        ' Example: pg3 250000 copies bytes 0 to 100000, then 100000 to 200000,
                        ' then Data4 = 250000 - 300000 + 100000 = 50000 bytes from 200000, so
                        ' exactly pg3 bytes are written.
                        Data4 = pg3 - Data3 + 100000

                        Data1 = New Byte(Data4) {}
                        Sr23.BaseStream.Read(Data1, 0, Data4)
                        setw1 = New FileStream(OpenTextDir1b, FileMode.Append, FileAccess.Write)
                        setw1.Write(Data1, 0, Data4)
                        setw1.Close()
                        Sr23.Close()
                    Else
                        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        Sr23.BaseStream.Seek(Data3 - 100000, SeekOrigin.Begin)
                        Data1 = New Byte(100000) {}
                        Sr23.BaseStream.Read(Data1, 0, 100000)
                        setw1 = New FileStream(OpenTextDir1b, FileMode.Append, FileAccess.Write)
                        setw1.Write(Data1, 0, 100000)
                        setw1.Close()
                        Sr23.Close()
                    End If
                Loop Until Data3 > pg3
            Else
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(0, SeekOrigin.Begin)
                ' When pg3 is 100000 or less, the head is copied in one read; a pg3 of 0 creates
                ' an empty file.
                Data1 = New Byte(pg3) {}
                Sr23.BaseStream.Read(Data1, 0, pg3)
                Sr23.Close()
                setw1 = New FileStream(OpenTextDir1b, FileMode.CreateNew, FileAccess.Write)
                setw1.Write(Data1, 0, pg3)
                setw1.Close()
            End If
            ' With any other LView2 value the output holds only the head and tail, so the range
            ' from pg3 to NextRecordOffset is dropped with nothing written in its place.
            If LView2 = 1 Then ' New write data
                setw1 = New FileStream(OpenTextDir1b, FileMode.Append, FileAccess.Write)
                setw1.Write(subtxt, 0, Data7)
                setw1.Close()
            End If


            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Data4 = Sr23.BaseStream.Length
            Sr23.Close()
            ' The tail start is whatever NextRecordOffset the last FindNextRecord call left
            ' behind.
            pg3 = NextRecordOffset ' Next-data position 
            Data5 = Data4 - pg3
            ' The tail from NextRecordOffset to the file length is copied in the same blocks. A zero or
            ' negative remainder copies nothing.
            If Data5 > 100000 Then
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(pg3, SeekOrigin.Begin)
                Data1 = New Byte(100000) {}
                Sr23.BaseStream.Read(Data1, 0, 100000)
                Sr23.Close()
                setw1 = New FileStream(OpenTextDir1b, FileMode.Append, FileAccess.Write)
                setw1.Write(Data1, 0, 100000)
                setw1.Close()
                ' The tail uses the same block scheme as the head. For example, length 350000 with
                ' offset 100000 copies 100000 to 200000, then 200000 to 300000, then 350000 -
                ' 400000 + 100000 = 50000 bytes from 300000.
                Data3 = pg3 + 100000
                Do
                    Data3 += 100000
                    If Data3 > Data4 Then
                        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        Sr23.BaseStream.Seek(Data3 - 100000, SeekOrigin.Begin)
                        Data5 = Data4 - Data3 + 100000
                        Data1 = New Byte(Data5) {}
                        Sr23.BaseStream.Read(Data1, 0, Data5)
                        setw1 = New FileStream(OpenTextDir1b, FileMode.Append, FileAccess.Write)
                        setw1.Write(Data1, 0, Data5)
                        setw1.Close()
                        Sr23.Close()
                    Else
                        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        Sr23.BaseStream.Seek(Data3 - 100000, SeekOrigin.Begin)
                        Data1 = New Byte(100000) {}
                        Sr23.BaseStream.Read(Data1, 0, 100000)
                        setw1 = New FileStream(OpenTextDir1b, FileMode.Append, FileAccess.Write)
                        setw1.Write(Data1, 0, 100000)
                        setw1.Close()
                        Sr23.Close()
                    End If
                Loop Until Data3 > Data4
            ElseIf Data5 > 0 Then
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(pg3, SeekOrigin.Begin)
                Data1 = New Byte(Data5) {}
                Sr23.BaseStream.Read(Data1, 0, Data5)
                Sr23.Close()
                setw1 = New FileStream(OpenTextDir1b, FileMode.Append, FileAccess.Write)
                setw1.Write(Data1, 0, Data5)
                setw1.Close()
            End If
        End If
    End Function

    Private Sub MenuItem68_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem68.Click, MenuItem16.Click
        ' The 30-record limit applies only when NoReg is 1.
        If NoReg = 1 And DataLong >= 30 Then
            Filler = Translate("The trail version is limited to 30 records", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        End If
        Dim F2 As Integer
        Dim F3 As Integer
        Dim F5 As Integer
        Dim CheckText As String
        F2 = Trim(TextBox1.Text).Length
        ' The length is counted after trimming, so leading and trailing spaces do not count toward
        ' the 10 characters.
        If F2 > 10 Then
            Filler = Translate("CustomerNo", Language)
            Filler &= " " & Translate("Up to 10 characters", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        ElseIf Trim(TextBox1.Text).IndexOf(".") >= 0 Or Trim(TextBox1.Text).IndexOf("\") >= 0 Or Trim(TextBox1.Text).IndexOf("/") >= 0 Or Trim(TextBox1.Text).IndexOf("*") >= 0 Or Trim(TextBox1.Text).IndexOf("&") >= 0 Then
            Filler = Translate("CustomerNo", Language)
            Filler &= " " & Translate("Don't including characters.", Language)
            MsgBox(Filler & "(. and \ and / and * and &)", , MessageTitle)
            Exit Sub
        End If
        ' "~" separates fields and "^" starts a record key, so a field containing either would
        ' break the byte scans. TextBox12 and TextBox13 are left out of this text because the
        ' numeric check below already limits them.
        CheckText = TextBox1.Text + TextBox2.Text + TextBox3.Text + TextBox4.Text
        CheckText = CheckText + TextBox7.Text + TextBox5.Text + TextBox6.Text + TextBox8.Text + TextBox9.Text + TextBox10.Text + TextBox11.Text + TextBox15.Text
        If CheckText.IndexOf(""""c) >= 0 Or CheckText.IndexOf("*"c) >= 0 Or CheckText.IndexOf("~"c) >= 0 Or CheckText.IndexOf("|"c) >= 0 Or CheckText.IndexOf("^"c) >= 0 Then
            Filler = Translate("Don't including characters.", Language)
            MsgBox(Filler & "(" & """" & " and " & "*" & " and " & "|" & " and " & "~" & " and " & "^" & ")", , MessageTitle)
            Exit Sub
        End If
        ' This check is what lets BuildAndLocateRecord call CDbl on these two boxes without
        ' throwing.
        If (TextBox12.Text <> "" And Not IsNumeric(TextBox12.Text)) Or (TextBox13.Text <> "" And Not IsNumeric(TextBox13.Text)) Then
            Filler = Translate("Only numeric character", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        End If
        Dim SearchSeq As String
        SearchSeq = ""
        ' The value passed here is unused, because BuildAndLocateRecord builds the key from TextBox1
        ' itself.
        F2 = BuildAndLocateRecord(SearchSeq)
        ' BuildAndLocateRecord left the wait cursor on, so this early exit hides it as well.
        If F2 = -2 Then
            HideWaitCursor()
            Filler = Translate("Data repeat", Language)
            F3 = MsgBox(Filler, , MessageTitle)
            Exit Sub
        End If
        ' At this point F2 is -1 or the FindSequence1 offset, and DirS0 holds the new record line.
        WriteInsertingRecord(F2)

        HideWaitCursor()
        Filler = Translate("Do you want to save?", Language)
        F3 = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
        ' On No the rewritten copy stays in OpenTextDir1b unused.
        If F3 = MsgBoxResult.No Then
            Exit Sub
        End If
        ShowWaitCursor()
        ' The new copy replaces the original: the original is deleted and OpenTextDir1b is moved
        ' into its place.
        File.Delete(OpenTextDir1)
        File.Move(OpenTextDir1b, OpenTextDir1)
        ComputeLength()
        Dim pt As Point
        pt.X = 0
        pt.Y = 0
        Panelp2.Location = pt
        Panelp2.Visible = True
        UpButtom = 0
        DirS0 = FillerSeqNotext
        Dim fillerSeq1 As Byte()
        fillerSeq1 = System.Text.Encoding.UTF8.GetBytes(FillerSeqNotext)
        Dim Data2 As Byte()
        Dim DataEndPos As Integer
        Dim Result As Integer
        Data2 = New Byte(100000) {}
        Dim FileLength As Integer
        Dim jitabmin As Object
        DataEndPos = 0
        FileLength = 0
        Result = -1
        ' The saved key is searched again in the new file to find where the list should be
        ' positioned; LGrid1 takes the new file length.
        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        FileLength = CType(Sr23.BaseStream.Length, Integer)
        Sr23.Close()
        LGrid1 = FileLength
        jitabmin = 3
        Result = -1
        Do
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Seek(jitabmin, SeekOrigin.Begin)
            Sr23.BaseStream.Read(Data2, 0, 100000)
            Sr23.Close()
            Result = FindSequence(Data2, fillerSeq1)
            jitabmin += 99950
        Loop Until Result >= 0 Or jitabmin >= FileLength
        F5 = 0
        If Result >= 0 Then
            DataEndPos = jitabmin - 99950 + Result
            Countd1 = ComputeLength1a(DataEndPos)
            ' Countd1 from ComputeLength1a picks the view. Below 5, the list restarts at byte 3
            ' with its counters reset. Above DataLong - 5, EndPos runs and F5 records that it did.
            ' Otherwise the line at the record's offset is read into FillerSeq. If the key is not
            ' found, none of these branches runs.
            If Countd1 >= 5 Then
                If DataLong - 5 < Countd1 Then
                    DgId1 = DataEndPos
                    F5 = 1
                    Upbot = 1
                    EditFillerText = FillerSeqNotext
                    EndPos()
                Else
                    Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    Sr23.BaseStream.Position = DataEndPos
                    ' Sr23 is positioned through its BaseStream before any read, so ReadLine
                    ' starts exactly at the record offset.
                    FillerSeq = Sr23.ReadLine().ToString()
                    DgId1 = DataEndPos
                End If
            Else
                Countd1 = 0
                DataSeqNo = 0
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Position = 3
                DgId1 = 3
                FillerSeq = Sr23.ReadLine().ToString()
            End If
        End If
        ' Only non-empty title, payment and term-day values are passed to WriteHistory.
        If Trim(TextBox4.Text) <> "" Then
            WriteHistory(OpenDataDirTemp & "\CustomertitleData.txt", Trim(TextBox4.Text))
        End If
        If Trim(TextBox10.Text) <> "" Then
            WriteHistory(OpenDataDirTemp & "\CustomerpaymentData.txt", Trim(TextBox10.Text))
        End If
        If Trim(TextBox11.Text) <> "" Then
            WriteHistory(OpenDataDirTemp & "\CustomertermdayData.txt", Trim(TextBox11.Text))
        End If
        ' DrawListPage runs only when EndPos did not.
        If F5 = 0 Then
            Upbot = 1
            EditFillerText = FillerSeqNotext
            DrawListPage() ' draw page 3
        End If
        Panel1.Visible = False
        Me.Menu = MainMenu1
        Label22.Focus()
        Tab21 = 0
        Try
            HideWaitCursor()
        Catch myException As Exception
            ' The Catch hides the cursor again, so a throw from the first call does not leave it
            ' busy.
            HideWaitCursor()
            MsgBox(myException.Message)
            Exit Sub
        End Try
    End Sub


End Class
