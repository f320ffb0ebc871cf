' Searches a product data file for typed text, a date range or both, writes each matching record
' line to a temporary result file, then hands the form over to a paged list of those lines. The
' text search never parses lines. It reads the file in overlapping 100,000-byte windows and
' remembers the file position of the latest "^" byte, which the code treats as the start of a
' record. On a byte match it rereads the whole line from that position with a second reader.
' Before searching, the query is written to a history file whose second line is a comma-delimited
' list of earlier queries. The list handlers share LView1: both SelectedIndexChanged handlers
' store the focused row there, and the Enter handler reads it to copy that row's first column into
' whichever field Tab6 selects.
Option Strict Off
Option Explicit On 
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole search in order: date bounds, input check and history update. It then runs
    ''' one of five scans, chosen by the date check box, by whether text was typed and by whether
    ''' the text needs case-insensitive matching. Last comes the switch to the result list.
    ''' </summary>
    Private Sub MenuItem313_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem313.Click
        Dim LFinD5 As Integer, LineStart As Integer
        Dim SeachTextFiler As String
        Dim SearchTextY As String
        Dim D5byte(1) As Byte
        ' D5byte(0) is the single UTF-8 byte of "^"; every scan compares file bytes against it to
        ' find where a record begins.
        D5byte = Encoding.UTF8.GetBytes("^")
        Dim Dirs5bytea() As Byte
        Dim PStateSeq As Integer
        Dim PStateSeq2 As Integer
        Dim Sr5 As StreamReader
        Dim Sr As StreamReader
        Dim MyBufferLong As Integer
        Dim FiledataTemp5c As Integer
        Dim SearchfileLength As Integer
        Dim SearchTextWord As String
        Dim SearchOn1 As Integer
        Dim Sw5 As StreamWriter, Sw6 As StreamWriter
        Dim i8mb, Filemb1 As Integer, Seti As Integer
        Dim SearchB() As Byte, B0Byte() As Byte
        Dim StartDate, EndDate As String
        Try
            ' With the date check box on, both pickers become fixed-width yyyyMMdd strings, so
            ' plain string comparison orders them as dates. For example, 5 March 2023 becomes
            ' "2023" & "0" & "3", then & "0" & "5", giving "20230305".
            If CheckBox4.Checked = True Then
                Dim MyCurrentDate As Date
                MyCurrentDate = m_picker3.Value.Date
                If MyCurrentDate.Month > 9 Then
                    StartDate = (MyCurrentDate.Year) & (MyCurrentDate.Month)
                Else
                    StartDate = (MyCurrentDate.Year) & "0" & (MyCurrentDate.Month)
                End If
                If MyCurrentDate.Day > 9 Then
                    StartDate = StartDate & (MyCurrentDate.Day)
                Else
                    StartDate = StartDate & "0" & (MyCurrentDate.Day)
                End If

                MyCurrentDate = m_picker4.Value.Date
                If MyCurrentDate.Month > 9 Then
                    EndDate = (MyCurrentDate.Year) & (MyCurrentDate.Month)
                Else
                    EndDate = (MyCurrentDate.Year) & "0" & (MyCurrentDate.Month)
                End If
                If MyCurrentDate.Day > 9 Then
                    EndDate = EndDate & (MyCurrentDate.Day)
                Else
                    EndDate = EndDate & "0" & (MyCurrentDate.Day)
                End If
            End If
        Catch ex As Exception
            ' Any failure while reading the pickers stops the search before any file is read or
            ' written.
            Filler = Translate("Date error", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        End Try
        ' Text is required only when no date range is used; with the check box on, an empty box
        ' means a date-only search.
        If TextBox312.Text = "" And CheckBox4.Checked = False Then
            Filler = Translate("Please input search text", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        Else


            ' The history file holds the last query on its first line and the comma-delimited list
            ' of earlier queries on its second; only the second line is carried over from the old
            ' file.
            OpenTextDir1a = OpenDataDirTemp & "\ProductSearchtext.txt"
            Sr5 = New StreamReader(OpenTextDir1a, System.Text.Encoding.Default)
            Filler = Sr5.ReadLine().ToString
            Filler = Sr5.ReadLine().ToString
            ' An empty history line is replaced with a starting list, so the list keeps the
            ' leading and trailing commas the lookups below rely on.
            If Filler = "" Then
                Filler = ",Search,text,"
            End If
            Sr5.Close()
            If TextBox312.Text <> "" Then
                ' Wrapping the text in commas makes the lookup match a whole entry rather than
                ' part of a longer one.
                SearchTextY = "," & TextBox312.Text & ","
                ' A repeated query is cut from its old place and put at the front, so the newest
                ' query comes first and appears once. Replacing it with a single "," keeps the
                ' commas around its neighbours.
                If Filler.IndexOf(SearchTextY) >= 0 Then
                    Filler = Filler.Replace(SearchTextY, ",")
                    Filler = "," & TextBox312.Text & Filler
                Else
                    Filler = "," & TextBox312.Text & Filler
                    ' Past 10,000 characters the oldest entry is dropped. The comma search starts
                    ' one before the trailing comma, so ",a,b,c," finds index 4 and becomes
                    ' ",a,b,". Only one entry goes per search.
                    If Filler.Length > 10000 Then
                        Seti = Filler.LastIndexOf(",", Filler.Length - 2)
                        Filler = Filler.Substring(0, Seti + 1)
                    End If
                End If
            End If

            OpenTextDir1a = OpenDataDirTemp & "\ProductSearchtext.txt"
            ' The file is rewritten whole. Its first line is the query, a "~", both picker dates
            ' as year/month/day without zero padding, then "~1" or "~0" for the date check box,
            ' e.g. "abc~2023/3/5,2023/3/31~1".
            Sw6 = New StreamWriter(OpenTextDir1a, False, System.Text.Encoding.UTF8)
            If CheckBox4.Checked = True Then
                SearchTextWord = Year(m_picker3.Value) & "/" & Month(m_picker3.Value()) & "/" & m_picker3.Value.Day() & "," & Year(m_picker4.Value) & "/" & Month(m_picker4.Value()) & "/" & m_picker4.Value.Day() & "~1"
            Else
                SearchTextWord = Year(m_picker3.Value) & "/" & Month(m_picker3.Value()) & "/" & m_picker3.Value.Day() & "," & Year(m_picker4.Value) & "/" & Month(m_picker4.Value()) & "/" & m_picker4.Value.Day() & "~0"
            End If
            Sw6.WriteLine(TextBox312.Text & "~" & SearchTextWord)
            Sw6.WriteLine(Filler)
            Sw6.Close()

            ' OpenTextDir1c names the file every scan below reads; OpenTextDir1 is repointed at
            ' the result file once the search is done.
            OpenTextDir1 = OpenTextDir1c
            If TextBox312.Text <> "" Then
                ' Matching starts from the lowered text; DirS0 is also shown in the not-found
                ' message.
                DirS0 = TextBox312.Text.ToLower
                If DirS0 = "" Then
                    Filler = Translate("please input search text", Language)
                    MsgBox(Filler, , MessageTitle)
                    Exit Sub
                End If
                ' SearchB holds the lowered text's UTF-8 bytes; its length sets how far
                ' consecutive windows overlap.
                SearchfileLength = (Encoding.UTF8.GetBytes(DirS0)).Length
                ReDim SearchB(SearchfileLength)
                SearchB = Encoding.UTF8.GetBytes(DirS0)
                ' A window fills indexes 0 to 99999. Indexes 100000 and 100001 are never read into
                ' or cleared, so they stay zero, and a scan that reaches index 100000 passes it
                ' without a hit and leaves the window.
                ReDim B0Byte(100001)
                MyBufferLong = 0
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                ' The source length, read through a reader opened just for this, bounds the window
                ' loop and is checked before a record is reread.
                MyBufferLong = Sr23.BaseStream.Length
                Sr23.Close()
                SearchTextWord = DirS0.ToUpper
                i8mb = (Encoding.UTF8.GetBytes(SearchTextWord)).Length
                ReDim Dirs5bytea(i8mb)

                Filemb1 = 0
                ' Filemb1 becomes 1 when any character has a code from 65 to 255, the range
                ' holding the Latin letters; only then do the scans also compare against the
                ' upper-cased bytes. Text made only of digits, symbols below 65 or characters
                ' above 255 is matched by its lowered bytes alone.
                For Seti = 0 To DirS0.Length() - 1
                    If AscW(DirS0.Substring(Seti, 1)) > 64 And AscW(DirS0.Substring(Seti, 1)) < 256 Then
                        Filemb1 = 1
                        Exit For
                    End If
                Next
            End If
            ShowWaitCursor()
            ' SearchOn1 counts the lines written to the result file; zero leads to the not-found
            ' message.
            SearchOn1 = 0
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sw5 = New StreamWriter(OpenDataDirData & "\DalderixProductDataTemp.txt", False, System.Text.Encoding.UTF8)
            ' Its lines end in CRLF as the sales file's do: ComputeLength counts the CRs.
            Sw5.NewLine = vbCrLf
            ' Each path below opens a reader of its own.
            Sr23.Close()
            ' Without the date check box every hit is written. With it, each hit must also pass
            ' the date test, and with no text every line of the file is tested by date alone.
            If CheckBox4.Checked = False Then
                If Filemb1 = 1 Then
                    Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    SearchTextWord = DirS0.ToUpper
                    Dirs5bytea = Encoding.UTF8.GetBytes(SearchTextWord)
                    ' Windows start at byte 3, past a three-byte UTF-8 byte-order mark at the head
                    ' of the source file. Each position the scans record is an absolute file
                    ' offset: i8mb plus the index in the window.
                    i8mb = 3
                    ' Each step is 100,000 minus the text length plus one, so neighbouring windows
                    ' share length-minus-one bytes; for a 5-byte text the step is 99,996 and 4
                    ' bytes overlap. A match cut off at a window's end is found whole at the start
                    ' of the next. A match that fits in one window never starts in the overlap, so
                    ' none is found twice.
                    SearchfileLength = 100000 - SearchB.Length + 1
                    ' LineStart 0 means no record start has been passed since the last hit. It
                    ' carries across windows because it holds an absolute offset.
                    LineStart = 0
                    Do
                        Sr23.BaseStream.Seek(i8mb, SeekOrigin.Begin)
                        ' Cleared, a last and shorter window keeps no bytes of the window before.
                        Array.Clear(B0Byte, 0, 100000)
                        Sr23.BaseStream.Read(B0Byte, 0, 100000)
                        LFinD5 = 0
                        ' The first scan of a window looks for a candidate: it tracks each "^" and
                        ' stops at the first byte equal to the text's first byte, in either case,
                        ' that follows a record start. With no candidate it ends with Seti at
                        ' 100001, and the While below does not run.
                        For Seti = 0 To 100000
                            If B0Byte(Seti) = D5byte(0) Then
                                LineStart = i8mb + Seti
                            End If
                            If LineStart > 0 Then
                                If B0Byte(Seti) = SearchB(0) Or B0Byte(Seti) = Dirs5bytea(0) Then
                                    Exit For
                                End If
                            End If
                        Next
                        LFinD5 = Seti
                        Do While LFinD5 <= 100000
                            PStateSeq = 0
                            ' Each byte of the text is compared in place and passes if it equals
                            ' either the lowered or the upper-cased byte at the same index, so
                            ' case is ignored letter by letter. Searching "ab" (hex 61 62) against
                            ' "aB" passes on 61, then on 42 from the upper bytes.
                            For PStateSeq2 = 0 To SearchB.Length - 1
                                If SearchB(PStateSeq2) <> B0Byte(LFinD5 + PStateSeq2) And Dirs5bytea(PStateSeq2) <> B0Byte(LFinD5 + PStateSeq2) Then
                                    Exit For
                                End If
                                PStateSeq = PStateSeq + 1
                            Next
                            ' Every byte passed, so the text occurs at window index LFinD5.
                            If PStateSeq = SearchB.Length Then
                                If LineStart < MyBufferLong Then
                                    ' The matched record is reread with a separate reader
                                    ' positioned at the remembered "^". This way the whole line
                                    ' goes to the result file, including bytes before the hit and
                                    ' bytes beyond the window.
                                    Sr = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                                    Sr.BaseStream.Position = LineStart
                                    FillerSeq = Sr.ReadLine().ToString
                                    Sr.Close()
                                    Sw5.WriteLine(FillerSeq)
                                    SearchOn1 = SearchOn1 + 1
                                End If
                                FiledataTemp5c = LFinD5 + 1
                                ' Clearing LineStart makes the next scan skip further hits until a
                                ' new "^" is passed, so a record holding the text several times is
                                ' written once.
                                LineStart = 0
                                For Seti = FiledataTemp5c To 100000
                                    If B0Byte(Seti) = D5byte(0) Then
                                        LineStart = i8mb + Seti
                                    End If
                                    If LineStart > 0 Then
                                        If B0Byte(Seti) = SearchB(0) Or B0Byte(Seti) = Dirs5bytea(0) Then
                                            Exit For
                                        End If
                                    End If
                                Next
                                LFinD5 = Seti
                            Else
                                ' On a mismatch the scan moves to the next byte equal to the first
                                ' search byte without needing a new "^", since the current record
                                ' has not been written yet. It still updates LineStart if a "^" is
                                ' passed.
                                FiledataTemp5c = LFinD5 + 1
                                For Seti = FiledataTemp5c To 100000
                                    If B0Byte(Seti) = D5byte(0) Then
                                        LineStart = i8mb + Seti
                                    End If
                                    If B0Byte(Seti) = SearchB(0) Or B0Byte(Seti) = Dirs5bytea(0) Then
                                        Exit For
                                    End If
                                Next
                                LFinD5 = Seti
                            End If
                        Loop
                        ' Next window; the loop ends once the window start reaches the end of the
                        ' source.
                        i8mb = i8mb + SearchfileLength
                    Loop While (i8mb < MyBufferLong)
                    Sr23.Close()
                Else
                    ' This is the exact-byte form of the scan above, used when Filemb1 is 0. It
                    ' differs only in comparing against SearchB alone.
                    Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    i8mb = 3
                    SearchfileLength = 100000 - SearchB.Length + 1
                    LineStart = 0
                    Do
                        Sr23.BaseStream.Seek(i8mb, SeekOrigin.Begin)
                        Array.Clear(B0Byte, 0, 100000)
                        Sr23.BaseStream.Read(B0Byte, 0, 100000)
                        LFinD5 = 0
                        For Seti = 0 To 100000
                            If B0Byte(Seti) = D5byte(0) Then
                                LineStart = i8mb + Seti
                            End If
                            If LineStart > 0 Then
                                If B0Byte(Seti) = SearchB(0) Then
                                    Exit For
                                End If
                            End If
                        Next
                        LFinD5 = Seti
                        Do While LFinD5 <= 100000
                            PStateSeq = 0
                            For PStateSeq2 = 0 To SearchB.Length - 1
                                If SearchB(PStateSeq2) <> B0Byte(LFinD5 + PStateSeq2) Then
                                    Exit For
                                End If
                                PStateSeq = PStateSeq + 1
                            Next
                            If PStateSeq = SearchB.Length Then
                                If LineStart < MyBufferLong Then
                                    Sr = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                                    Sr.BaseStream.Position = LineStart
                                    FillerSeq = Sr.ReadLine().ToString
                                    Sr.Close()
                                    Sw5.WriteLine(FillerSeq)
                                    SearchOn1 = SearchOn1 + 1
                                End If
                                FiledataTemp5c = LFinD5 + 1
                                LineStart = 0
                                For Seti = FiledataTemp5c To 100000
                                    If B0Byte(Seti) = D5byte(0) Then
                                        LineStart = i8mb + Seti
                                    End If
                                    If LineStart > 0 Then
                                        If B0Byte(Seti) = SearchB(0) Then
                                            Exit For
                                        End If
                                    End If
                                Next
                                LFinD5 = Seti
                            Else
                                FiledataTemp5c = LFinD5 + 1
                                For Seti = FiledataTemp5c To 100000
                                    If B0Byte(Seti) = D5byte(0) Then
                                        LineStart = i8mb + Seti
                                    End If
                                    If B0Byte(Seti) = SearchB(0) Then
                                        Exit For
                                    End If
                                Next
                                LFinD5 = Seti
                            End If
                        Loop
                        i8mb = i8mb + SearchfileLength
                    Loop While (i8mb < MyBufferLong)
                    Sr23.Close()
                End If
            Else
                ' These are the same two scans as without the date range, but each hit must also
                ' pass the date test before it is written.
                If TextBox312.Text <> "" Then
                    If Filemb1 = 1 Then

                        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        SearchTextWord = DirS0.ToUpper
                        Dirs5bytea = Encoding.UTF8.GetBytes(SearchTextWord)
                        i8mb = 3
                        SearchfileLength = 100000 - SearchB.Length + 1
                        LineStart = 0
                        Do
                            Sr23.BaseStream.Seek(i8mb, SeekOrigin.Begin)
                            Array.Clear(B0Byte, 0, 100000)
                            Sr23.BaseStream.Read(B0Byte, 0, 100000)
                            LFinD5 = 0
                            For Seti = 0 To 100000
                                If B0Byte(Seti) = D5byte(0) Then
                                    LineStart = i8mb + Seti
                                End If
                                If LineStart > 0 Then
                                    If B0Byte(Seti) = SearchB(0) Or B0Byte(Seti) = Dirs5bytea(0) Then
                                        Exit For
                                    End If
                                End If
                            Next
                            LFinD5 = Seti
                            Do While LFinD5 <= 100000
                                PStateSeq = 0
                                For PStateSeq2 = 0 To SearchB.Length - 1
                                    If SearchB(PStateSeq2) <> B0Byte(LFinD5 + PStateSeq2) And Dirs5bytea(PStateSeq2) <> B0Byte(LFinD5 + PStateSeq2) Then
                                        Exit For
                                    End If
                                    PStateSeq = PStateSeq + 1
                                Next
                                If PStateSeq = SearchB.Length Then
                                    If LineStart < MyBufferLong Then
                                        Sr = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                                        Sr.BaseStream.Position = LineStart
                                        FillerSeq = Sr.ReadLine().ToString
                                        Sr.Close()
                                        Try
                                            ' Characters 1 to 8, just after the leading "^", are
                                            ' taken as the record's yyyyMMdd date and compared as
                                            ' strings with the inclusive bounds; "20230315" lies
                                            ' between "20230301" and "20230331". A line too short
                                            ' for Substring throws and is not written, yet the hit
                                            ' still ends that record's search.
                                            SeachTextFiler = FillerSeq.Substring(1, 8)
                                            If SeachTextFiler >= StartDate And SeachTextFiler <= EndDate Then
                                                Sw5.WriteLine(FillerSeq)
                                                SearchOn1 = SearchOn1 + 1
                                            End If
                                        Catch dex As Exception
                                        End Try

                                    End If
                                    FiledataTemp5c = LFinD5 + 1
                                    LineStart = 0
                                    For Seti = FiledataTemp5c To 100000
                                        If B0Byte(Seti) = D5byte(0) Then
                                            LineStart = i8mb + Seti
                                        End If
                                        If LineStart > 0 Then
                                            If B0Byte(Seti) = SearchB(0) Or B0Byte(Seti) = Dirs5bytea(0) Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    LFinD5 = Seti
                                Else
                                    FiledataTemp5c = LFinD5 + 1
                                    For Seti = FiledataTemp5c To 100000
                                        If B0Byte(Seti) = D5byte(0) Then
                                            LineStart = i8mb + Seti
                                        End If
                                        If B0Byte(Seti) = SearchB(0) Or B0Byte(Seti) = Dirs5bytea(0) Then
                                            Exit For
                                        End If
                                    Next
                                    LFinD5 = Seti
                                End If
                            Loop
                            i8mb = i8mb + SearchfileLength
                        Loop While (i8mb < MyBufferLong)
                        Sr23.Close()
                    Else
                        ' This is the exact-byte form with the date test, used when Filemb1 is 0.
                        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        i8mb = 3
                        SearchfileLength = 100000 - SearchB.Length + 1
                        LineStart = 0
                        Do
                            Sr23.BaseStream.Seek(i8mb, SeekOrigin.Begin)
                            Array.Clear(B0Byte, 0, 100000)
                            Sr23.BaseStream.Read(B0Byte, 0, 100000)
                            LFinD5 = 0
                            For Seti = 0 To 100000
                                If B0Byte(Seti) = D5byte(0) Then
                                    LineStart = i8mb + Seti
                                End If
                                If LineStart > 0 Then
                                    If B0Byte(Seti) = SearchB(0) Then
                                        Exit For
                                    End If
                                End If
                            Next
                            LFinD5 = Seti
                            Do While LFinD5 <= 100000
                                PStateSeq = 0
                                For PStateSeq2 = 0 To SearchB.Length - 1
                                    If SearchB(PStateSeq2) <> B0Byte(LFinD5 + PStateSeq2) Then
                                        Exit For
                                    End If
                                    PStateSeq = PStateSeq + 1
                                Next
                                If PStateSeq = SearchB.Length Then
                                    If LineStart < MyBufferLong Then
                                        Sr = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                                        Sr.BaseStream.Position = LineStart
                                        FillerSeq = Sr.ReadLine().ToString
                                        Sr.Close()
                                        Try
                                            SeachTextFiler = FillerSeq.Substring(1, 8)
                                            If SeachTextFiler >= StartDate And SeachTextFiler <= EndDate Then
                                                Sw5.WriteLine(FillerSeq)
                                                SearchOn1 = SearchOn1 + 1
                                            End If
                                        Catch dex As Exception
                                        End Try

                                    End If
                                    FiledataTemp5c = LFinD5 + 1
                                    LineStart = 0
                                    For Seti = FiledataTemp5c To 100000
                                        If B0Byte(Seti) = D5byte(0) Then
                                            LineStart = i8mb + Seti
                                        End If
                                        If LineStart > 0 Then
                                            If B0Byte(Seti) = SearchB(0) Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    LFinD5 = Seti
                                Else
                                    FiledataTemp5c = LFinD5 + 1
                                    For Seti = FiledataTemp5c To 100000
                                        If B0Byte(Seti) = D5byte(0) Then
                                            LineStart = i8mb + Seti
                                        End If
                                        If B0Byte(Seti) = SearchB(0) Then
                                            Exit For
                                        End If
                                    Next
                                    LFinD5 = Seti
                                End If
                            Loop
                            i8mb = i8mb + SearchfileLength
                        Loop While (i8mb < MyBufferLong)
                        Sr23.Close()
                    End If
                Else
                    ' Date-only search: there is no byte scan, and every line of the source is
                    ' read in order and tested by date. The UTF-8 reader drops a leading
                    ' byte-order mark itself, so the first line also starts at its "^".
                    Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    While Sr23.Peek <> -1
                        FillerSeq = Sr23.ReadLine().ToString
                        Try
                            SeachTextFiler = FillerSeq.Substring(1, 8)
                            If SeachTextFiler >= StartDate And SeachTextFiler <= EndDate Then
                                Sw5.WriteLine(FillerSeq)
                                SearchOn1 = SearchOn1 + 1
                            End If
                        Catch dex As Exception
                            ' Exit Try only leaves the handler; the line is skipped and reading
                            ' continues with the next one.
                            Exit Try
                        End Try
                    End While

                    Sr23.Close()
                End If
            End If
            ' Closing the writer flushes the result file before it is measured and read below;
            ' dropping the buffer releases its 100,002 bytes.
            Sw5.Close()
            B0Byte = Nothing
            HideWaitCursor()
            ' In a date-only search DirS0 keeps whatever it held before, since it is set only when
            ' text was typed.
            If SearchOn1 = 0 Then
                Filler = Translate("Search text", Language)
                FillerNow = Translate("Not found", Language)
                MsgBox(Filler & DirS0 & " " & FillerNow, , MessageTitle)
            Else
                ' Clearing DirS0 and repointing OpenTextDir1 make the result file the source the
                ' list pages are drawn from.
                DirS0 = ""
                OpenTextDir1 = OpenDataDirData & "\DalderixProductDataTemp.txt"
                If File.Exists(OpenTextDir1) Then
                    Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    MyBufferLong = Sr23.BaseStream.Length
                    Sr23.Close()
                    ' LGrid1 takes the result file length and the paging counters are reset, so
                    ' the list starts at its first record. DgId1 is set to 3, the offset the
                    ' reader below starts at.
                    LGrid1 = MyBufferLong
                    DgId1 = 3
                    UpButtom = 0
                    Countd1 = 0
                    DataSeqNo = 0
                    ' A UTF-8 StreamWriter writes a three-byte byte-order mark, so a length over 3
                    ' means at least one line was written. ComputeLength runs first, then the
                    ' first line is read past the mark into FillerSeq.
                    If MyBufferLong > 3 Then
                        ComputeLength()
                        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        Sr23.BaseStream.Position = 3
                        FillerSeq = Trim(Sr23.ReadLine().ToString())
                    End If
                End If
                ' DrawListPage runs only when ButtomRecord is not negative.
                If ButtomRecord >= 0 Then
                    DrawListPage()
                End If
                ' The search controls are hidden, and Panelp2 with MainMenu614 takes over.
                ' SuppressScroll is cleared, TabA is set to 313 and the three menu labels are
                ' translated.
                Panel312.Visible = False
                Panelp2.Visible = True
                Label312.Visible = False
                Button11.Visible = False
                Label314.Visible = False
                m_picker3.Visible = False
                m_picker4.Visible = False
                CheckBox4.Visible = False
                SuppressScroll = 0
                Menu = MainMenu614
                TabA = 313
                MenuItem616.Text = Translate("Done", Language)
                MenuItem626.Text = Translate("Reports", Language)
                MenuItem625.Text = Translate("Menu", Language)
                Label22.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the focused row's index whenever a row is selected; ListView1_KeyDown reads it when
    ''' Enter is pressed.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedIndices.Count > 0 Then
            LView1 = ListView1.FocusedItem.Index
        End If
    End Sub
    ''' <summary>
    ''' Shows the selected stock file's name, its last write date as year/month/day without padding,
    ''' and its size.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        Dim Filer1 As String
        Dim Flen1, Flen2, Remainder1 As Integer
        Dim File1 As StreamReader
        If ListView2.SelectedIndices.Count > 0 Then
            ' ListView2 writes the same LView1 as ListView1, so LView1 holds the last selection
            ' made in either list.
            LView1 = ListView2.FocusedItem.Index
            TextBox10.Text = ListView2.Items.Item(LView1).SubItems(0).Text
            ' The file is looked up in OpenDataDirStock by the name in the row's first column.
            Filer1 = OpenDataDirStock & "\" & ListView2.Items.Item(LView1).SubItems(0).Text
            Filler = File.GetLastWriteTime(Filer1).Date.Year.ToString & "/" & File.GetLastWriteTime(Filer1).Date.Month.ToString & "/" & File.GetLastWriteTime(Filer1).Date.Day.ToString
            File1 = New StreamReader(Filer1, System.Text.Encoding.Default)
            Flen2 = File1.BaseStream.Length
            File1.Close()
            ' The size splits into whole kilobytes and leftover bytes: 2,600 bytes gives "2KB
            ' 552Bytes", while 900 bytes shows as "900Bytes".
            Remainder1 = Flen2 Mod 1024
            Flen1 = Fix(Flen2 / 1024)
            If Flen1 > 0 Then
                Filler = Filler & "   " & Flen1 & "KB  " & Remainder1 & "Bytes"
            Else
                Filler = Filler & "   " & Flen2 & "Bytes"
            End If
            Label13.Text = Filler
        End If
    End Sub
    ''' <summary>
    ''' Enter copies the first column of row LView1 into the field chosen by Tab6 and returns to
    ''' that field's screen; other keys and other Tab6 values do nothing.
    ''' </summary>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Select Case Tab6
                ' Case 309 returns to the search screen with the row's text in the search box,
                ' ready for MenuItem313_Click.
                Case 309
                    ListView1.Visible = False

                    TextBox312.Visible = True
                    Label312.Visible = True
                    Button11.Visible = True
                    Label314.Visible = True
                    m_picker3.Visible = True
                    m_picker4.Visible = True
                    CheckBox4.Visible = True
                    Menu = MainMenu312
                    TextBox312.Text = ListView1.Items.Item(LView1).SubItems(0).Text
                    TextBox312.Focus()
                ' Cases 103, 107 and 108 differ only in the target box: each hides the list and
                ' Panel312, shows Panel1 and restores the menu for Tab5.
                Case 103
                    TextBox5.Text = ListView1.Items.Item(LView1).SubItems(0).Text
                    ListView1.Visible = False
                    Panel312.Visible = False
                    ' A Tab5 of 6 also sets the form caption to FillerNew; any Tab5 other than 6
                    ' or 7 leaves the current menu in place.
                    If Tab5 = 6 Then
                        Text = FillerNew
                        Menu = MainMenu6
                    ElseIf Tab5 = 7 Then
                        Menu = MainMenu7
                    End If
                    Panel1.Visible = True
                    TextBox5.Focus()
                Case 107
                    TextBox2.Text = ListView1.Items.Item(LView1).SubItems(0).Text
                    ListView1.Visible = False
                    Panel312.Visible = False
                    If Tab5 = 6 Then
                        Text = FillerNew
                        Menu = MainMenu6
                    ElseIf Tab5 = 7 Then
                        Menu = MainMenu7
                    End If
                    Panel1.Visible = True
                    TextBox2.Focus()
                Case 108
                    TextBox14.Text = ListView1.Items.Item(LView1).SubItems(0).Text
                    ListView1.Visible = False
                    Panel312.Visible = False
                    If Tab5 = 6 Then
                        Text = FillerNew
                        Menu = MainMenu6
                    ElseIf Tab5 = 7 Then
                        Menu = MainMenu7
                    End If
                    Panel1.Visible = True
                    TextBox14.Focus()
            End Select
        End If
    End Sub

End Class
