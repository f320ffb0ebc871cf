' Lets the user pick, open, create and mail sales files kept as text in the stock data directory,
' and also holds byte-buffer helpers for counting and searching records. On load, the form lists
' the directory's *.txt files in ListView2 and preselects a remembered name in TextBox10. Opening
' (Enter on the list or the Open menu) runs OpenInv: it builds the file path and, for a file with
' data, counts records through ComputeLength and FindLength, which add to the shared DataLong
' field and set ButtomRecord. OpenInv then switches to the list panel and calls EndPos or
' DrawListPage depending on that count. Activated copies a pending CalNo value into the text box
' selected by CalRun.
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports NorriBex.MyDateTimePickerControl
Imports NorriBex.MonthCalendarControl

Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' CalRun picks the target box (1 TextBox9, 2 TextBox11, 3 TextBox17, 4 TextBox6). While CalNo
    ''' is 0 nothing is written and CalRun is kept. After a copy both are reset, so a later
    ''' activation does not write again. Example: CalRun 2 and CalNo 1234.5 put "1,234.50" (two
    ''' decimals, grouped digits) into TextBox11, and -5 would show as "(5.00)".
    ''' </summary>
    Private Sub norriBexSto_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If CalRun = 1 And CalNo <> 0 Then
            TextBox9.Text = FormatNumber(CalNo, 2, TriState.True, TriState.True, TriState.True)
            CalRun = 0
            CalNo = 0
        End If
        If CalRun = 2 And CalNo <> 0 Then
            TextBox11.Text = FormatNumber(CalNo, 2, TriState.True, TriState.True, TriState.True)
            CalRun = 0
            CalNo = 0
        End If
        If CalRun = 3 And CalNo <> 0 Then
            TextBox17.Text = FormatNumber(CalNo, 2, TriState.True, TriState.True, TriState.True)
            CalRun = 0
            CalNo = 0
        End If
        If CalRun = 4 And CalNo <> 0 Then
            TextBox6.Text = FormatNumber(CalNo, 2, TriState.True, TriState.True, TriState.True)
            CalRun = 0
            CalNo = 0
        End If
    End Sub
    ''' <summary>
    ''' Clears the per-session tab counters and sequence strings, lists the stock files, preselects
    ''' a file name and shows the file-choice panel. Any exception, such as a missing stock
    ''' directory, is handled by the Catch below.
    ''' </summary>
    Private Sub smartpcountin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowWaitCursor()
        Dim al As ArrayList = New ArrayList()
        Tab8 = 0
        Tab9 = 0
        Tab21 = 0
        FillerSeq = ""
        FillerSeqNotext = ""
        FillerSeqNoJpg = ""
        EditFillerText = ""
        LastExportFile = ""
        ' This temporary item file is deleted again when a new entry is started from MenuItem11.
        OpenTextDir3 = OpenDataDirTemp + "\" + "SalesItemTemp.txt"
        Ndate3 = System.DateTime.Now.Date
        Try
            Dim LastPosX, ii As Integer
            Dim d As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(OpenDataDirStock)
            Dim Files As System.IO.FileInfo() = d.GetFiles("*.txt")
            Me.ListView2.Font = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Regular)
            Me.ListView2.Items.Clear()
            Me.ListView2.Columns.Clear()
            Me.ListView2.FullRowSelect = True
            Dim file As FileInfo
            ' These two searches find the second-to-last backslash so the header shows only the
            ' last two folders. Example: for "\Storage\Sales\Stock" the first search gives 14 and
            ' the second gives 8, which yields "..\Sales\Stock". For "\Storage\Stock" the second
            ' search gives 0, which is not above 0, so the full path is used.
            LastPosX = OpenDataDirStock.LastIndexOf("\")
            LastPosX = OpenDataDirStock.LastIndexOf("\", LastPosX - 1)
            If LastPosX > 0 Then
                Filler = ".." + OpenDataDirStock.Substring(LastPosX)
            Else
                Filler = OpenDataDirStock
            End If
            Me.ListView2.Columns.Add(New norriBexSto.ColHeader(Filler, 360, HorizontalAlignment.Left, True))
            For Each file In Files
                al.Add(file.Name)
            Next
            al.Sort()
            Dim BBLine As String = ""
            For ii = 0 To al.Count - 1
                Dim arr() As String = New String() {al(ii)}
                Dim itm As ListViewItem
                itm = New ListViewItem(arr)
                Me.ListView2.Items.Add(itm)
                ' When NoReg is 1 the loop stops after adding the third name, so only three files
                ' are listed and a trial note is appended to the window title through BBLine. With
                ' any other NoReg value every file is listed.
                If ii = 2 Then
                    If NoReg = 1 And ii = 2 Then
                        BBLine = "(" + Translate("Trail", Language)
                        BBLine = BBLine + "3" + Translate("file", Language) + ")"
                        Exit For
                    End If
                End If
            Next
            If al.Count > 0 Then
                ' The file name to preselect is kept in NorriBexscreen.txt. It is seeded with the
                ' first sorted name only when that file is missing, so a saved choice survives
                ' later runs.
                If System.IO.File.Exists(OpenDataDirTemp + "\" + "NorriBexscreen.txt") = False Then
                    Dim sw As New System.IO.StreamWriter(OpenDataDirTemp + "\" + "NorriBexscreen.txt", False, System.Text.Encoding.Default)
                    sw.WriteLine(al(0))
                    sw.Close()
                End If
                ' The same list holds the names, so it is cleared only after al(0) has been used
                ' for seeding.
                al.Clear()
                ' Only the first line is read. An empty NorriBexscreen.txt gives Nothing from
                ' ReadLine, which ends in the Catch below.
                Dim recString2 As StreamReader = New StreamReader(OpenDataDirTemp + "\" + "NorriBexscreen.txt", System.Text.Encoding.Default)
                Filler = recString2.ReadLine().ToString
                recString2.Close()
                TextBox10.Text = Filler
            Else
                TextBox10.Text = ""
            End If
            ' Switches to the file-choice menu before its captions are translated.
            Me.Menu = Me.MainMenu2
            MenuItem12.Text = Translate("Done", Language)
            MenuItem13.Text = Translate("Menu", Language)
            MenuItem15.Text = Translate("Open", Language)
            MenuItem50.Text = Translate("Email this file", Language)
            Label11.Text = Translate("File", Language)
            Label14.Text = ""
            Label21.Text = Translate("Create or open Sales file", Language)
            FillerS3 = Translate("Invoice", Language)
            FillerS7 = FillerS3 + BBLine
            Me.Text = FillerS7
            ' Panel2 (the file chooser) is placed at the top-left corner and Panel6 160 pixels
            ' below it.
            Dim st As Point
            st.X = 0
            st.Y = 0
            Me.Panel2.Location = st
            Me.Panel2.Visible = True
            st.X = 0
            st.Y = 160
            Me.Panel6.Location = st
            HideWaitCursor()
            Me.TextBox10.Focus()
        Catch ex As Exception
            HideWaitCursor()
            Filler = Translate("Create data before run this program", Language)
            MsgBox(Filler & ex.ToString, MsgBoxStyle.OKOnly, MessageTitle)
        End Try
    End Sub
    ''' <summary>
    ''' The Activated, Load and New handlers share state with this method through form-level fields.
    ''' Here ButtomRecord, the record count, is set only by ComputeLength. Sr23 is the open reader,
    ''' and FillerSeq holds the file's first line.
    ''' </summary>
    Function OpenInv()
        HideWaitCursor()
        ' -1 marks "no records counted". It becomes 0 or more only when ComputeLength has run on
        ' an existing file, which decides whether EndPos or DrawListPage runs below.
        ButtomRecord = -1
        DataLong = 0
        ButtomRecord6 = 0
        Countd1 = 0
        UpButtom = 0
        FillerSeqNotext = ""
        DataSeqNo = 0
        ' A name without a dot gets ".txt" appended. Example: "Jan" becomes
        ' OpenDataDirStock\Jan.txt, while "Jan.dat" is used as typed. The dot test runs on the
        ' untrimmed text, but the path uses the trimmed name.
        If TextBox10.Text.IndexOf(".") < 0 Then
            OpenTextDir1 = OpenDataDirStock + "\" + Trim(TextBox10.Text) + ".txt"
        Else
            OpenTextDir1 = OpenDataDirStock + "\" + Trim(TextBox10.Text)
        End If
        OpenTextDir1c = OpenTextDir1
        ' An empty name leaves the counters reset but the screen unchanged, because it exits
        ' before the panels are switched.
        If TextBox10.Text = "" Then Exit Function
        Dot4 = 0
        OpenTextDir1b = OpenDataDirData + "\" + "TempProductData.txt"
        ' Dot4 is 1 only when the named file already exists.
        If System.IO.File.Exists(OpenTextDir1) = True Then
            Dot4 = 1
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Dim fLane As Integer = Sr23.BaseStream.Length
            Sr23.Close()
            ' Every read starts after the first three bytes, the size of a UTF-8 byte order mark.
            ' A file of three bytes or less therefore holds no records, and it is deleted so the
            ' file is started fresh.
            If fLane > 3 Then
                ComputeLength()
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                ' The position is set before the first ReadLine, while the reader has buffered
                ' nothing yet, so the read starts just past the three skipped bytes.
                Sr23.BaseStream.Position = 3L
                FillerSeq = Trim(Sr23.ReadLine().ToString)
            Else
                System.IO.File.Delete(OpenTextDir1)
            End If
        End If
        DgId1 = 3
        Dim pLoc As Point
        pLoc.X = 0
        pLoc.Y = 0
        Panel2.Visible = False
        Panel1.Location = pLoc
        Panelp2.Location = pLoc
        Panelp2.Visible = True
        pLoc.X = 0
        pLoc.Y = 0
        PictureBox3.Location = pLoc
        Bmp2 = Nothing
        ' A fresh 480 by 276 bitmap replaces the previous drawing surface.
        Bmp2 = New System.Drawing.Bitmap(480, 276)
        Me.PictureBox3.Image = Nothing

        MenuItem11.Text = Translate("New", Language)
        MenuItem2.Text = Translate("Menu", Language)
        MenuItem3.Text = Translate("Edit", Language)
        MenuItem1.Text = Translate("Done", Language)
        MenuItem25.Text = Translate("Delete", Language)
        MenuItem6.Text = Translate("New(protect)", Language)
        MenuItem9.Text = Translate("Search", Language)

        Filler = Translate("Reports", Language)
        MenuItem23.Text = Filler
        Filler = Filler & "(" & Translate("Focus of customer", Language) & ")"
        MenuItem8.Text = Filler

        MenuItem58.Text = Translate("Calendar", Language)
        MenuItem117.Text = Translate("SMS to", Language)
        MenuItem37.Text = Translate("Image", Language)
        MenuItem55.Text = Translate("View image", Language)
        MenuItem56.Text = Translate("Import photograph", Language)
        MenuItem57.Text = Translate("Delete image", Language)
        MenuItem49.Text = Translate("MMS to", Language)

        Label9.Text = Translate("Date", Language)
        Label1.Text = Translate("Customer", Language)
        Label7.Text = Translate("Received", Language)
        Label3.Text = Translate("Memo", Language)
        Label2.Text = Translate("Delevery", Language)
        Label5.Text = Translate("Product", Language)
        Label4.Text = Translate("Quantity", Language)
        Label10.Text = Translate("Remark", Language)
        Label8.Text = Translate("SalePrice", Language)
        CheckBox5.Text = Translate("Received Up", Language)
        Label28.Text = Translate("CostPrice", Language)
        ' DisPlayNo entries 95 and 96 are given the translated captions for cost and profit.
        DisPlayNo(95) = Translate("Cost", Language)
        DisPlayNo(96) = Translate("Profit", Language)
        PictureBox8.Image = MakeBitmap5(PictureBox8.Width, PictureBox8.Height, OpenDataDirData & "\" & "ItemMenuClick.bmp")

        m_picker.Value = System.DateTime.Now.Date

        FillerS3 = Translate("Invoice", Language)
        Me.Text = FillerS3
        FillerMeText = Me.Text

        Me.Menu = Me.MainMenu1
        ' A new or just-deleted file leaves ButtomRecord at -1, so nothing is drawn. More than 10
        ' records go to EndPos, and 0 to 10 records go to DrawListPage.
        If ButtomRecord >= 0 Then
            If ButtomRecord > 10 Then
                Sr23.Close()
                EndPos()
            Else
                DrawListPage()
            End If
        End If
        Me.Label22.Focus()
    End Function
    Private Sub ListView2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView2.KeyDown
        If e.KeyCode = Keys.Enter Then
            OpenInv()
        End If
    End Sub
    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        LineNOB1 = 0
        OpenInv()
    End Sub
    ''' <summary>
    ''' Os1 is the file to attach and Os2 is a settings file whose first three lines hold the
    ''' recipient, subject and body. A missing settings file is first created with placeholder
    ''' lines. Lines after the third are read and ignored.
    ''' </summary>
    Function MailOutfile(ByVal Os1 As String, ByVal Os2 As String)
        If System.IO.File.Exists(Os1) = False Then
            Filler = Translate("File not found.", Language)
            MsgBox(Filler, MsgBoxStyle.OKOnly, MessageTitle)
            Exit Function
        End If
        If System.IO.File.Exists(Os2) = False Then
            Dim objFile1 As New System.IO.StreamWriter(Os2, False, System.Text.Encoding.UTF8)
            objFile1.WriteLine("user@mail.example")
            objFile1.WriteLine("Sales File")
            objFile1.WriteLine("Attachmen file")
            objFile1.Close()
        End If
        Dim zz As Object = 0
        Dim Line2Add1 As String = ""
        Dim Line2Add2 As String = ""
        Dim Line2Add3 As String = ""
        Dim recString2 As StreamReader = New StreamReader(Os2, System.Text.Encoding.UTF8)
        While recString2.Peek() <> -1
            Select Case zz
                Case 0
                    Line2Add1 = recString2.ReadLine().ToString
                Case 1
                    Line2Add2 = recString2.ReadLine().ToString
                Case 2
                    Line2Add3 = recString2.ReadLine().ToString
                Case Else
                    recString2.ReadLine()
            End Select
            zz = zz + 1
        End While
        recString2.Close()
        ' Double quotes are removed because each value is wrapped in quotes in the argument
        ' string. A quote inside a value would end its argument early.
        Line2Add1 = Replace(Line2Add1, Chr(34), "")
        Line2Add2 = Replace(Line2Add2, Chr(34), "")
        Line2Add3 = Replace(Line2Add3, Chr(34), "")
        Dim MailArgs As String
        MailArgs = "-service " & Chr(34) & "EMAIL" & Chr(34)
        MailArgs = MailArgs & " -to " & Chr(34) & Line2Add1 & Chr(34)
        MailArgs = MailArgs & " -subject " & Chr(34) & Line2Add2 & Chr(34)
        MailArgs = MailArgs & " -body " & Chr(34) & Line2Add3 & Chr(34)
        MailArgs = MailArgs & " -attach " & Chr(34) & Os1 & Chr(34)
        OpenNETCF.Diagnostics.Process.Start("tmail.exe", MailArgs)
    End Function
    Private Sub MenuItem50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem50.Click
        Dim OsC1, Os2 As String
        If TextBox10.Text = "" Then Exit Sub
        ' The path is built with the same dot rule as OpenInv, so the file mailed is the one
        ' OpenInv would open.
        If TextBox10.Text.IndexOf(".") < 0 Then
            OsC1 = OpenDataDirStock + "\" + Trim(TextBox10.Text) + ".txt"
        Else
            OsC1 = OpenDataDirStock + "\" + Trim(TextBox10.Text)
        End If
        Os2 = OpenDataDirData + "\" + "MailAddressSales1.txt"
        MailOutfile(OsC1, Os2)
    End Sub
    Private Sub MenuItem53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem53.Click
        Dim Os2 As String
        ' LastExportFile is cleared on form load, so this does nothing until another step sets it.
        If LastExportFile = "" Then Exit Sub
        ' Exports use their own settings file, so their recipient, subject and body are stored
        ' separately from MailAddressSales1.txt.
        Os2 = OpenDataDirData + "\" + "MailAddressSales2.txt"
        MailOutfile(LastExportFile, Os2)
    End Sub
    ''' <summary>
    ''' Counts the records of OpenTextDir1 by reading it in 100,000-byte chunks from offset 3 and
    ''' adding each chunk's CR bytes to DataLong through FindLength. ButtomRecord becomes the count,
    ''' ButtomRecord6 the count plus 1, and LGrid1 the file size. Example: a 250,003-byte file is
    ''' read at offsets 3, 100003 and 200003, the last read taking 50,000 bytes. The loop ends when
    ''' the offset reaches 300003.
    ''' </summary>
    Function ComputeLength()
        Dim Filler As String
        Dim TempCopy(100000) As Byte
        Filler = "000000000"
        DataLong = 0
        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        Dim fLane As Integer = Sr23.BaseStream.Length
        Sr23.Close()
        LGrid1 = fLane
        Dim xs2 As Integer = 3
        ' Only files over 1,000,000 bytes also build FillerPos. It gets one 7-digit running count
        ' per chunk, so 2500 CRs after the first chunk append "0002500". A count of eight or more
        ' digits would give Substring a negative length and throw.
        If fLane > 1000000 Then
            FillerPos = ""
            Do
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(xs2, SeekOrigin.Begin)
                Dim rLane As Integer = 100000
                ' The last chunk is shorter, so the buffer is resized. ReDim (n) gives n+1
                ' elements, and the extra zero byte is never a CR, so it adds nothing to the
                ' count.
                If xs2 + rLane > fLane Then
                    rLane = fLane - xs2
                    ReDim TempCopy(rLane)
                End If
                Sr23.BaseStream.Read(TempCopy, 0, rLane)
                Sr23.Close()
                rLane = FindLength(TempCopy)
                FillerPos = FillerPos & Filler.Substring(0, 7 - DataLong.ToString.Length) & DataLong.ToString
                xs2 = xs2 + 100000
            Loop Until xs2 >= fLane
            ButtomRecord = DataLong
            ButtomRecord6 = DataLong + 1
        Else
            FillerPos = ""
            Do
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Seek(xs2, SeekOrigin.Begin)
                Dim rLane As Integer = 100000
                If xs2 + rLane > fLane Then
                    rLane = fLane - xs2
                    ReDim TempCopy(rLane)
                End If
                Sr23.BaseStream.Read(TempCopy, 0, rLane)
                Sr23.Close()
                rLane = FindLength(TempCopy)
                xs2 = xs2 + 100000
            Loop Until xs2 >= fLane
            ButtomRecord = DataLong
            ButtomRecord6 = DataLong + 1
        End If
    End Function
    ''' <summary>
    ''' Scans the whole buffer and adds 1 to the shared DataLong for each byte equal to 13 (CR). It
    ''' returns the running total, not the count for this buffer. A last line with no trailing CR is
    ''' not counted.
    ''' </summary>
    Function FindLength(ByVal list() As Byte) As Integer
        Dim value(0) As Byte
        value = System.Text.Encoding.Default.GetBytes(Chr(13))
        For jj = 0 To list.Length - 1
            If list(jj) = value(0) Then
                DataLong = DataLong + 1
            End If
        Next
        FindLength = DataLong
    End Function
    ''' <summary>
    ''' Works like ComputeLength but on OpenTextDir2. It uses its own reader Sr24 and its own fields
    ''' (ADataLong, FillerPos1, AButtomRecord, AButtomRecord6, ALGrid1), so the two counts never
    ''' mix.
    ''' </summary>
    Function ComputeLengthA()
        'return length and position
        Dim Filler As String
        Filler = "000000000"
        Dim TempCopy(100000) As Byte
        ADataLong = 0
        Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
        Dim fLane As Integer = Sr24.BaseStream.Length
        Sr24.Close()
        ALGrid1 = fLane
        Dim xs2 As Integer = 3
        If fLane > 1000000 Then
            FillerPos1 = ""
            Do
                Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Seek(xs2, SeekOrigin.Begin)
                Dim rLane As Integer = 100000
                If xs2 + rLane > fLane Then
                    rLane = fLane - xs2
                    ReDim TempCopy(rLane)
                End If
                Sr24.BaseStream.Read(TempCopy, 0, rLane)
                Sr24.Close()
                rLane = FindLengthA(TempCopy)
                FillerPos1 = FillerPos1 & Filler.Substring(0, 7 - ADataLong.ToString.Length) & ADataLong.ToString
                xs2 = xs2 + 100000
            Loop Until xs2 >= fLane
            AButtomRecord = ADataLong
            AButtomRecord6 = ADataLong + 1
        Else
            FillerPos1 = ""
            Do
                Sr24 = New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Seek(xs2, SeekOrigin.Begin)
                Dim rLane As Integer = 100000
                If xs2 + rLane > fLane Then
                    rLane = fLane - xs2
                    ReDim TempCopy(rLane)
                End If
                Sr24.BaseStream.Read(TempCopy, 0, rLane)
                Sr24.Close()
                rLane = FindLengthA(TempCopy)
                xs2 = xs2 + 100000
            Loop Until xs2 >= fLane
            AButtomRecord = ADataLong
            AButtomRecord6 = ADataLong + 1
        End If
    End Function
    ''' <summary>
    ''' Works like FindLength but adds to ADataLong.
    ''' </summary>
    Function FindLengthA(ByVal list() As Byte) As Integer
        Dim value(0) As Byte
        value = System.Text.Encoding.Default.GetBytes(Chr(13))
        For jj = 0 To list.Length - 1
            If list(jj) = value(0) Then
                ADataLong = ADataLong + 1
            End If
        Next
        FindLengthA = ADataLong
    End Function
    ''' <summary>
    ''' Returns the first index in list where the bytes of value occur, or -1. value must have at
    ''' least one byte, because value(0) is read. When DirS0 contains a character with code 65 to
    ''' 255, each position may match either value or the UTF-8 bytes of DirS0 in upper case. For
    ''' example, with DirS0 "ab", the buffer "xAb" matches at 1. Otherwise only exact bytes match.
    ''' </summary>
    Function FindSequence(ByVal list() As Byte, ByVal value As Byte()) As Integer
        Dim start_ix As Int32
        Dim ix1 As Int32
        Dim ix2 As Int32
        Dim length As Integer = value.Length
        Dim value1(length) As Byte
        Dim UpLo As Integer = 0
        For nh = 0 To DirS0.Length - 1
            If AscW(DirS0.Substring(nh, 1)) > 64 And AscW(DirS0.Substring(nh, 1)) < 256 Then
                UpLo = 1
                Exit For
            End If
        Next
        If UpLo = 1 Then
            value1 = System.Text.Encoding.UTF8.GetBytes(DirS0.ToUpper())
            ' start_ix starts at 0. If no first byte matches, position 0 fails the compare and the
            ' next scan finds nothing, so -1 is returned.
            For ix1 = 0 To list.Length - 1
                If list(ix1) = value(0) Or list(ix1) = value1(0) Then
                    start_ix = ix1
                    Exit For
                End If
            Next
            While start_ix <> -1
                ' A candidate too close to the end to hold all of value ends the search, because
                ' later candidates would be shorter still.
                If (list.Length - start_ix) < value.Length Then
                    Exit While
                End If
                Dim match_count As Int32 = 0
                For ix2 = 0 To value.Length - 1
                    If value(ix2) <> list(start_ix + ix2) And value1(ix2) <> list(start_ix + ix2) Then
                        Exit For
                    End If
                    match_count = match_count + 1
                Next
                If match_count = value.Length Then
                    FindSequence = start_ix
                    Exit Function
                End If
                Dim new_start_ix As Int32 = start_ix + 1
                start_ix = -1
                For ix1 = new_start_ix To list.Length - 1
                    If list(ix1) = value(0) Or list(ix1) = value1(0) Then
                        start_ix = ix1
                        Exit For
                    End If
                Next
            End While
            FindSequence = -1
        Else
            For ix1 = 0 To list.Length - 1
                If list(ix1) = value(0) Then
                    start_ix = ix1
                    Exit For
                End If
            Next
            While start_ix <> -1
                If (list.Length - start_ix) < value.Length Then
                    Exit While
                End If
                Dim match_count As Int32 = 0
                For ix2 = 0 To value.Length - 1
                    If value(ix2) <> list(start_ix + ix2) Then
                        Exit For
                    End If
                    match_count = match_count + 1
                Next
                If match_count = value.Length Then
                    FindSequence = start_ix
                    Exit Function
                End If
                Dim new_start_ix As Int32 = start_ix + 1
                start_ix = -1
                For ix1 = new_start_ix To list.Length - 1
                    If list(ix1) = value(0) Then
                        start_ix = ix1
                        Exit For
                    End If
                Next
            End While
            FindSequence = -1
        End If
    End Function
    ''' <summary>
    ''' Returns the first position whose first byte equals value(0) and whose following bytes differ
    ''' from value with the list byte larger at the first difference, or -1. Example: value "abc" in
    ''' "abd" gives 0 because c &lt; d, while "abb" is passed over. At least value.Length bytes must
    ''' remain from the candidate.
    ''' </summary>
    Function FindSequence1(ByVal list() As Byte, ByVal value As Byte()) As Integer
        Dim start_ix As Int32 = -1
        Dim ix1 As Int32
        Dim ix2 As Int32
        For ix1 = 0 To list.Length - 1
            If list(ix1) = value(0) Then
                start_ix = ix1
                Exit For
            End If
        Next
        While start_ix <> -1
            If (list.Length - start_ix) < value.Length Then
                Exit While
            End If
            Dim match_count As Int32 = 0
            For ix2 = 0 To value.Length - 1
                If value(ix2) <> list(start_ix + ix2) Then
                    Exit For
                End If
                match_count = match_count + 1
            Next
            ' ix2 still holds the index where the compare loop stopped, meaning the first
            ' differing byte. A full match has none and is passed over.
            If match_count < value.Length AndAlso value(ix2) < list(start_ix + ix2) Then
                FindSequence1 = start_ix
                Exit Function
            End If
            Dim new_start_ix As Int32 = start_ix + 1
            start_ix = -1
            For ix1 = new_start_ix To list.Length - 1
                If list(ix1) = value(0) Then
                    start_ix = ix1
                    Exit For
                End If
            Next
        End While
        FindSequence1 = -1
    End Function
    ''' <summary>
    ''' Returns a new white-filled bitmap of the given size. The caller owns it, and only the brush
    ''' and graphics are disposed here.
    ''' </summary>
    Function MakeBitmap4(ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim bm As New Bitmap(width, height)
        Dim gr As Graphics = Graphics.FromImage(bm)
        Dim br As New SolidBrush(Color.White)
        gr.FillRectangle(br, 0, 0, width, height)
        br.Dispose()
        gr.Dispose()

        Return bm
    End Function
    ''' <summary>
    ''' Opens the empty entry panel for a new record. It clears the input boxes, sets the date to
    ''' today and resets the B-prefixed list counters, with BButtomRecord at -1 meaning no items.
    ''' </summary>
    Private Sub MenuItem1_Click_11(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Dim pLoc As Point
        pLoc.X = 0
        pLoc.Y = 0
        Panel1.Location = pLoc
        Panel1.Visible = True
        Panelp2.Visible = False
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox11.Text = ""
        TextBox13.Text = ""
        TextBox17.Text = ""
        TextBox14.Text = ""
        ' The date is rebuilt from today's year, month and day, so the picker holds today at
        ' midnight.
        m_picker.Value = CDate(System.DateTime.Now.Year & "/" & System.DateTime.Now.Month & "/" & System.DateTime.Now.Day)
        Tab5 = 6

        MenuItem16.Text = Translate("Done", Language)
        MenuItem68.Text = Translate("Menu", Language)
        MenuItem26.Text = Translate("Save", Language)
        MenuItem27.Text = Translate("Add Item", Language)
        MenuItem29.Text = Translate("Replace Item", Language)
        MenuItem30.Text = Translate("Insert Item", Language)
        MenuItem33.Text = Translate("Delete Item", Language)
        MenuItem89.Text = Translate("Price history(customer)", Language)
        MenuItem90.Text = Translate("Price history(All)", Language)

        FillerNew = Translate("New", Language)
        Me.Text = FillerNew

        BUpButtom = 0
        BCountd1 = 0
        BButtomRecord = -1
        BLGrid1 = 0
        BDgId1 = 0
        BDataLong = 0
        ' SuppressScroll is 1 only while the scroll bar maximum is set to 0, and back to 0 after.
        SuppressScroll = 1
        Me.VScrollBar3.Maximum = 0
        SuppressScroll = 0
        PictureBox4.Image = MakeBitmap4(PictureBox4.Width, PictureBox4.Height)
        ' The temporary item file from load is removed so the new entry starts with no items.
        If System.IO.File.Exists(OpenTextDir3) = True Then
            System.IO.File.Delete(OpenTextDir3)
        End If
        ' The entry menu is shown before focus moves to the date picker.
        Menu = Me.MainMenu6
        Me.m_picker.Focus()
    End Sub
End Class
