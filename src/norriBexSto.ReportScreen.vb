' Drives the export-settings screen, the report date-range screen, a keyed jump into the main data
' file, and the paged report view of one form. ExportScr and Reportfun each restore saved choices
' from a small text file in OpenDataDirTemp, creating a default file first if none exists, then
' show their panel and relabel controls through Translate. MenuItem23 and MenuItem8 record the
' list state in shared fields before calling Reportfun. ShowListAtKey finds the UTF-8 bytes of
' FillerSeqNotext in OpenTextDir1 and hands the result to EndPos or DrawListPage. DrawReportPage
' draws rows of ArList from ACountd1 and rebuilds FillerSeqNotext from the highlighted row, which
' MenuItem24 can then pass to ShowListAtKey.
Imports System.IO
Imports System.Text
Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form


    Function ExportScr()
        OpenTextDir1a = OpenDataDirTemp + "\SalesOuttext.txt"
        ' The defaults are written only when the file is missing, so saved choices are not
        ' overwritten.
        If File.Exists(OpenTextDir1a) = False Then
            Dim Sw5 As New StreamWriter(OpenTextDir1a, False, System.Text.Encoding.UTF8)
            Sw5.WriteLine("Exportfilename")
            Sw5.WriteLine("03")
            Sw5.WriteLine("1")
            Sw5.Close()
        End If
        OpenTextDir1a = OpenDataDirTemp + "\SalesOuttext.txt"
        Dim I As Integer
        Dim FileLine As String
        Dim Sr31 As New StreamReader(OpenTextDir1a, System.Text.Encoding.Default)
        I = 0
        Do While Not Sr31.Peek() = -1
            FileLine = Sr31.ReadLine().ToString
            Select Case I
                Case 2
                Case 0
                    TextBox18.Text = FileLine
                Case 1
                    If FileLine.Length > 0 Then
                        Select Case FileLine.Substring(0, 1)
                            Case "0"
                                CheckBox6.Checked = True
                                CheckBox7.Checked = False
                                CheckBox8.Checked = False
                            Case "1"
                                CheckBox7.Checked = True
                                CheckBox6.Checked = False
                                CheckBox8.Checked = False
                            Case "2"
                                CheckBox8.Checked = True
                                CheckBox7.Checked = False
                                CheckBox6.Checked = False
                        End Select
                    End If
                    ' These are the defaults before the second digit is read. A one-character line
                    ' such as "1", or an unknown digit, gives CheckBox2 and CheckBox3 checked and
                    ' CheckBox1 cleared.
                    CheckBox2.Checked = True
                    CheckBox3.Checked = True
                    CheckBox1.Checked = False
                    If FileLine.Length > 1 Then
                        Select Case FileLine.Substring(1, 1)
                            Case "0"
                                CheckBox1.Checked = True
                                CheckBox2.Checked = False
                                CheckBox3.Checked = False
                            Case "1"
                                CheckBox2.Checked = True
                                CheckBox3.Checked = False
                                CheckBox1.Checked = False
                            Case "2"
                                CheckBox3.Checked = True
                                CheckBox2.Checked = False
                                CheckBox1.Checked = False
                            Case "3"
                                CheckBox2.Checked = True
                                CheckBox3.Checked = True
                                CheckBox1.Checked = False
                        End Select
                    End If
            End Select
            I = I + 1
        Loop
        Sr31.Close()
        ' Drops the last character of OpenDataDir, which is assumed to be a trailing separator, so
        ' that the last path segment can be taken as the folder name; "/" is written as "\".
        FillerDir0 = OpenDataDir.Substring(0, OpenDataDir.Length - 1).Replace("/", "\")
        ' FillerDirName is the text after the last backslash. For example, OpenDataDir
        ' "C:\Data\Sales\" gives FillerDir0 "C:\Data\Sales" and FillerDirName "Sales".
        FillerDirName = FillerDir0.Substring(FillerDir0.LastIndexOf("\") + 1)
        FillerDir = FillerDir0
        TreeView1.Font = New Font("Arial", 10, FontStyle.Regular)

        Dim Dir As New DirectoryInfo(FillerDir)
        Dim listDirectory As DirectoryInfo() = Dir.GetDirectories("*")
        TreeView1.Nodes.Clear()
        DirS0 = FillerDirName
        ' Node 0 is the data folder and node 1 is My Documents. The two loops below add only the
        ' names of the direct subfolders, not their full paths.
        TreeView1.Nodes.Add(New System.Windows.Forms.TreeNode(FillerDirName))
        TreeView1.Nodes.Add("My Documents")
        Dim DirectorySt As DirectoryInfo
        For Each DirectorySt In listDirectory
            TreeView1.Nodes.Item(0).Nodes.Add(DirectorySt.Name)
        Next
        FillerDir2 = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim Dir2 As New DirectoryInfo(FillerDir2)
        Dim listDirectory2 As DirectoryInfo() = Dir2.GetDirectories("*")
        Dim DirectorySt2 As DirectoryInfo
        For Each DirectorySt2 In listDirectory2
            TreeView1.Nodes.Item(1).Nodes.Add(DirectorySt2.Name)
        Next
        FillerDir2 = ""
        ' FillerDir0 is cut back to the parent folder, for example "C:\Data\Sales" to "C:\Data".
        ' The path must contain a backslash here, or Substring gets a length of -1 and throws.
        FillerDir0 = FillerDir0.Substring(0, FillerDir0.LastIndexOf("\"))

        ' Panel5 is moved to the top-left corner and shown over the other panels, and MnuBar8
        ' becomes the form menu.
        Dim P1 As Point
        P1.X = 0
        P1.Y = 0
        Panel5.Location = P1
        Panel5.Visible = True
        Panelp2.Visible = False
        Panel1.Visible = False
        TextBox18.Focus()
        MenuItem107.Text = Translate("Done", Language)
        MenuItem52.Text = Translate("Menu", Language)
        MenuItem108.Text = Translate("Save", Language)
        MenuItem53.Text = Translate("Email writing file", Language)
        Label26.Text = Translate("Folder", Language)
        Label25.Text = Translate("Filename", Language)
        CheckBox6.Text = Translate("*.txt (Tab)", Language)
        CheckBox7.Text = Translate("*.csv", Language)
        CheckBox8.Text = Translate("XML", Language)
        CheckBox1.Text = Translate("All fields", Language)
        CheckBox2.Text = Translate("Cut Profit", Language)
        CheckBox3.Text = Translate("Cut Memo(Remark)", Language)
        Menu = MnuBar8

    End Function

    ''' <summary>
    ''' If FillerSeqNotext is empty, the only action is a "Data not found." message. Otherwise
    ''' Panel8 is shown, the date pickers are restored, and the report menu is relabelled.
    ''' </summary>
    Function Reportfun()
        Dim P1 As Point
        If FillerSeqNotext = "" Then
            Filler = Translate("Data not found.", Language)
            MsgBox(Filler, MsgBoxStyle.OKOnly, MessageTitle)
        Else
            P1.X = 0
            P1.Y = 0
            Panel8.Visible = True
            Panel8.Location = P1
            Panelp2.Visible = False
            Dim Date1 As String
            Dim Date2 As String
            Dim Date5 As String
            Dim Date6 As String
            Dim Sr23 As StreamReader
            ' The default range runs from the first of the current month to today, written without
            ' zero padding as "Y/M/1,Y/M/D".
            If File.Exists(OpenDataDirTemp + "\Salesreportdate.txt") = False Then
                Dim Sw5 As New StreamWriter(OpenDataDirTemp + "\Salesreportdate.txt", False, System.Text.Encoding.UTF8)
                Date1 = Now.Year & "/" & Now.Month & "/1"
                Date2 = "," & Now.Year & "/" & Now.Month & "/" & Now.Day
                Date1 = Date1 + Date2
                Sw5.WriteLine(Date1)
                Sw5.Close()
            End If
            Sr23 = New StreamReader(OpenDataDirTemp + "\Salesreportdate.txt", System.Text.Encoding.Default)
            Filler = Sr23.ReadLine().ToString
            Sr23.Close()
            ' Each half of the line is converted to a date when it is assigned to the picker. If
            ' either conversion fails, the Catch sets both pickers to today. If the line has no
            ' comma after its first character, the pickers keep their earlier values.
            Try
                If Filler.IndexOf(",") > 0 Then
                    m_picker1.Value = Filler.Substring(0, Filler.IndexOf(","))
                    m_picker2.Value = Filler.Substring(Filler.IndexOf(",") + 1)
                End If
            Catch ex As Exception
                m_picker1.Value = Now.Date
                m_picker2.Value = Now.Date
            End Try
            ' ArList starts empty. MenuItem24 sets it back to Nothing when this screen closes.
            ArList = New System.Collections.ArrayList
            P1.X = 0
            P1.Y = 0
            PictureBox7.Location = P1
            PictureBox7.Image = MakeBitmap4(PictureBox7.Width, PictureBox7.Height)
            Label27.Visible = True
            m_picker1.Visible = True
            m_picker2.Visible = True
            Menu = MainMenu10
            Label27.Text = Translate("To", Language)
            MenuItem24.Text = Translate("Done", Language)
            MenuItem63.Text = Translate("Menu", Language)
            Date1 = Translate("Date", Language)
            Date2 = Translate("Customer", Language)
            Date5 = Translate("Product", Language)
            Date6 = Translate("Monthly", Language)
            ' The captions join translated words with hyphens. For example, "Date" and "Customer"
            ' give "Date-Customer" for MenuItem64 and "Customer-Date" for MenuItem66. Date1 to
            ' Date6 are reused here as word holders.
            MenuItem64.Text = Date1 & "-" & Date2
            MenuItem66.Text = Date2 & "-" & Date1
            MenuItem70.Text = Date1 & "-" & Date2 & "-" & Date5
            MenuItem72.Text = Date1 & "-" & Date5 & "-" & Date2
            MenuItem73.Text = Date2 & "-" & Date1 & "-" & Date5
            MenuItem75.Text = Date2 & "-" & Date5 & "-" & Date1
            MenuItem78.Text = Date5 & "-" & Date1 & "-" & Date2
            MenuItem79.Text = Date5 & "-" & Date2 & "-" & Date1
            MenuItem96.Text = Date2 & "-" & Date6
            MenuItem99.Text = Date6 & "-" & Date2
            MenuItem97.Text = Date5 & "-" & Date6 & "-" & Date2
            MenuItem98.Text = Date5 & "-" & Date2 & "-" & Date6
            MenuItem100.Text = Date6 & "-" & Date5 & "-" & Date2
            MenuItem92.Text = Translate("Invoice total(Detail)", Language)
            MenuItem93.Text = Translate("Invoice body(Detail)", Language)
            MenuItem95.Text = Translate("Unreceived", Language)
            MenuItem65.Text = Translate("Export", Language)
            Fillers8 = Translate("Sub Total", Language)
            MenuItem101.Text = Fillers8
            MenuItem102.Text = Translate("By Date", Language)
            MenuItem103.Text = Translate("By Customer", Language)
            MenuItem104.Text = Translate("By Product", Language)
            MenuItem714.Text = Translate("All sales data file", Language)
            MenuItem714.Checked = False

            ' MenuItem714 is disabled only when TabA is 626.
            If TabA = 626 Then
                MenuItem714.Enabled = False
            Else
                MenuItem714.Enabled = True
            End If
            ' The three sub-total items always start disabled when this screen opens.
            MenuItem102.Enabled = False
            MenuItem103.Enabled = False
            MenuItem104.Enabled = False
            FillerS4 = Translate("Reports", Language)
            Filler = "(" & Translate("Focus of customer", Language) & ")"
            ' The "(Focus of customer)" suffix is added only when MenuItem8 opened the screen,
            ' because only that handler sets TabA to 8.
            If TabA = 8 Then
                Me.Text = FillerS4 & Filler
            Else
                Me.Text = FillerS4
            End If
            m_picker1.Focus()
        End If
        Return Nothing

    End Function

''' <summary>
''' This handler and MenuItem8_Click differ only in the TabA value (23 or 8) that Reportfun reads
''' for the title. Both copy DataLong, ButtomRecord, ButtomRecord6 and LGrid1 into Dc1, PAllcount,
''' Pcount and LPos1, and set UpStartSeqNo to -1, before the report screen opens.
''' </summary>
Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
    TabA = 23
    Dc1 = DataLong
    PAllcount = ButtomRecord
    Pcount = ButtomRecord6
    LPos1 = LGrid1
    UpStartSeqNo = -1
    Reportfun()

End Sub

Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
    TabA = 8
    Dc1 = DataLong
    PAllcount = ButtomRecord
    Pcount = ButtomRecord6
    LPos1 = LGrid1
    UpStartSeqNo = -1
    Reportfun()

End Sub


    ''' <summary>
    ''' LGrid1 serves as the byte length of OpenTextDir1 (Count4) and bounds the scan. The key is
    ''' FillerSeqNotext, and Count7 is the byte offset where the chunked search starts.
    ''' </summary>
    Function ShowListAtKey()
        Dim Count4 As Integer
        Dim Count5 As Integer
        Dim COMSEARCH As Integer
        Dim Count6 As Integer
        Dim Count7 As Integer
        Dim Count8 As Integer
        Dim bytes1 As Integer
        Dim Tab5 As String
        Dim Socuno1 As String = FillerSeqNotext
        ShowWaitCursor()
        UpButtom = 0
        DirS0 = Socuno1
        bytes1 = System.Text.Encoding.UTF8.GetBytes(Socuno1).Length
        Dim byteData(bytes1) As Byte
        Dim byteData2() As Byte
        ' This assignment replaces the array declared just above with the exact UTF-8 bytes of the
        ' key.
        byteData = System.Text.Encoding.UTF8.GetBytes(Socuno1)
        ' The buffer holds 100001 bytes, and each read fills up to 100000 of them.
        ReDim byteData2(100000)
        Count5 = 0
        Count4 = 0
        Count6 = -1
        Tab6 = 309
        Count4 = LGrid1
        ' For files over 500000 bytes, one record near the middle is sampled to decide whether the
        ' search can start at the midpoint instead of offset 3.
        If Count4 > 500000 Then
            Dim byteData3(1) As Byte
            byteData3 = System.Text.Encoding.UTF8.GetBytes("^")
            ' The division gives a Double that is rounded when stored in the Integer. For example,
            ' 600001 / 2 = 300000.5 is stored as 300000.
            Count7 = Count4 / 2
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Seek(Count7, SeekOrigin.Begin)
            Sr23.BaseStream.Read(byteData2, 0, 100000)
            COMSEARCH = 0
            ' The loop stops at the first "^" byte in the first 10000 bytes after the midpoint. If
            ' there is none, COMSEARCH stays at 10000 and the line read below starts there.
            Do
                If byteData2(COMSEARCH) = byteData3(0) Then
                    Exit Do
                End If
                COMSEARCH = COMSEARCH + 1
                If COMSEARCH = 10000 Then
                    Exit Do
                End If
            Loop
            Sr23.Close()
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Position = Count7 + COMSEARCH
            FillerSeq = Sr23.ReadLine().ToString
            Sr23.Close()
            ' The sampled line must be at least as long as the key. If its lowercased prefix sorts
            ' after the lowercased key, the key lies in the first half, so the scan restarts at
            ' offset 3.
            Tab5 = FillerSeq.Substring(0, Socuno1.Length)
            If Tab5.ToLower > Socuno1.ToLower Then
                Count7 = 3
            End If
        Else
            Count7 = 3
        End If
        Count6 = -1
        ' Each pass reads 100000 bytes at Count7 and then advances 99950, so neighbouring chunks
        ' overlap by 50 bytes. For example, the chunk at 3 covers bytes 3 to 100002 and the next
        ' starts at 99953, so a key of up to 51 bytes that crosses a chunk edge is still found.
        Do
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Seek(Count7, SeekOrigin.Begin)
            ' Cleared, a last and shorter chunk keeps no bytes of the chunk before.
            Array.Clear(byteData2, 0, 100000)
            Sr23.BaseStream.Read(byteData2, 0, 100000)
            ' A negative result from FindSequence is treated as "not in this chunk". Otherwise the
            ' result is an index into byteData2.
            Count6 = FindSequence(byteData2, byteData)
            ' A chunk without the key is done with; the one holding it is closed below.
            If Count6 < 0 Then Sr23.Close()
            Count7 = Count7 + 99950
        Loop Until Count6 >= 0 Or Count7 >= Count4
        Count8 = 0
        If Count6 >= 0 Then
            Sr23.BaseStream.Close()
            Sr23.Close()
            ' Count7 was already advanced past the matching chunk, so 99950 is taken back off. For
            ' example, a match at index 120 in the chunk at 99953 leaves Count7 at 199903 and
            ' gives Count5 = 99953 + 120 = 100073.
            Count5 = Count7 - 99950 + Count6

            ' ComputeLength1a turns the byte offset into Countd1, which is then compared against 5
            ' and DataLong - 5 as a record number.
            Countd1 = ComputeLength1a(Count5)
            ' A match within the last five records of DataLong goes through EndPos and sets
            ' Count8, which skips DrawListPage below. A match before record 5 is reset to the first
            ' record at offset 3.
            If Countd1 >= 5 Then
                If (DataLong - 5) < Countd1 Then
                    DgId1 = Count5
                    Count8 = 1
                    If UpbotBoolen = 1 Then
                        Upbot = 1
                    End If
                    UpbotBoolen = 0
                    EditFillerText = FillerSeqNotext
                    EndPos()
                    Upbot = 0
                Else
                    ' A match in the middle of the file reads its line into FillerSeq and stores
                    ' its byte offset in DgId1 for DrawListPage.
                    Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    Sr23.BaseStream.Position = Count5
                    FillerSeq = Sr23.ReadLine().ToString
                    DgId1 = Count5
                End If
            Else
                Countd1 = 0
                DataSeqNo = 0
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Position = 3
                DgId1 = 3
                FillerSeq = Sr23.ReadLine().ToString
            End If
        End If
        Tab6 = 309
        ' UpbotBoolen works as a one-shot flag. If it was set, Upbot is 1 only for this
        ' DrawListPage call, and both are cleared afterwards, as in the EndPos branch above.
        If Count8 = 0 Then
            If UpbotBoolen = 1 Then
                Upbot = 1
            End If
            UpbotBoolen = 0
            EditFillerText = FillerSeqNotext
            DrawListPage()
            Upbot = 0
        End If
        HideWaitCursor()
        Return Nothing

    End Function

''' <summary>
''' With TabA 313, Done hides the date-picker controls, jumps to FillerSeqNotext through
''' ShowListAtKey and restores MainMenu614. Otherwise it closes the report panel, drops ArList and
''' calls ShowSalesFileAtKey, with UpbotBoolen set for that call.
''' </summary>
Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
    If TabA = 313 Then
        Panelp2.Visible = True
        Label312.Visible = False
        Button11.Visible = False
        Label314.Visible = False
        m_picker3.Visible = False
        m_picker4.Visible = False
        CheckBox4.Visible = False
        ShowListAtKey()
        SuppressScroll = 0
        Menu = MainMenu614
    Else
        Panel8.Visible = False
        Panelp2.Visible = True
        ArList = Nothing
        UpbotBoolen = 1
        ShowSalesFileAtKey()
    End If
End Sub

    ''' <summary>
    ''' Draws the ten rows of ArList from ACountd1 onto a new 1700 x 234 bitmap. AUpButtom (0 to 9)
    ''' marks the highlighted row. Rows are stored in DisPlayNo with the prefix "B~" if highlighted
    ''' and "W~" if not. The title shows the highlighted row's 1-based position and the total count.
    ''' </summary>
    Private Sub DrawReportPage()
        Dim W1 As Integer
        Dim I As Integer
        W1 = 0
        ' The previous image is disposed before Bmp1 is replaced, because each call makes a new
        ' bitmap.
        If PictureBox7.Image IsNot Nothing Then PictureBox7.Image.Dispose()
        Bmp1 = Nothing
        Bmp1 = New Bitmap(1700, 234)
        W1 = 0
        ' DisPlayNo is cleared first, so rows past the end of ArList stay blank.
        For I = 0 To 10
            DisPlayNo(I) = ""
        Next
        LineNOa1 = 6
        W1 = 0
        LastCellNo = 1
        QuantityNO = 1
        WideNO = Bmp1.Width
        SubWideNO = Bmp1.Height
        SuppressScroll = 1
        ' Count - 10 + 9 is Count - 1, so every row index can be scrolled to. SuppressScroll is 1 only
        ' while the scroll bar is being set.
        Me.VScrollBar4.Maximum = ArList.Count - 10 + 9
        ' ACountd1 must lie between 0 and ArList.Count - 1, or setting Value throws.
        Me.VScrollBar4.Value = Me.ACountd1
        VScrollBar4.BringToFront()
        SuppressScroll = 0
        Dim Tab5 As String
        Dim Tab6 As String
        Dim Taba1 As String
        Dim COMSEARCH As Integer
        Dim COMSEARCH0 As Integer
        If AUpButtom = 0 Then
            DisPlayNo(W1) = "B~" & ArList.Item(Me.ACountd1)
            Tab6 = ArList.Item(Me.ACountd1)
            Me.Text = FillerS4 & Me.ACountd1 + 1 & "/" & ArList.Count
            ' Tab8 decides where the search key sits in the row text. Cases 0 to 4 take a fixed
            ' 14-character slice. Cases 5 to 13 join a fixed 8- or 6-character slice with the
            ' field between the last two "~". For example, "x~A~B~" yields "A", because the search
            ' starts before the final character.
            Select Case Tab8
                Case 0, 2
                    ' Each key starts with "^", the same byte that ShowListAtKey looks for when it
                    ' samples the middle of the file.
                    FillerSeqNotext = "^" & Tab6.Substring(10, 14)
                Case 3
                    FillerSeqNotext = "^" & Tab6.Substring(10, 14)
                Case 1
                    FillerSeqNotext = "^" & Tab6.Substring(18, 14)
                Case 4
                    FillerSeqNotext = "^" & Tab6.Substring(16, 14)
                Case 5, 6
                    COMSEARCH = Tab6.LastIndexOf("~", Tab6.Length - 2)
                    COMSEARCH0 = Tab6.LastIndexOf("~", COMSEARCH - 1)
                    Taba1 = Tab6.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                    FillerSeqNotext = "^" & Tab6.Substring(0, 8) & Taba1
                Case 7
                    COMSEARCH = Tab6.LastIndexOf("~", Tab6.Length - 2)
                    COMSEARCH0 = Tab6.LastIndexOf("~", COMSEARCH - 1)
                    Taba1 = Tab6.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                    FillerSeqNotext = "^" & Tab6.Substring(10, 8) & Taba1
                Case 8, 10
                    COMSEARCH = Tab6.LastIndexOf("~", Tab6.Length - 2)
                    COMSEARCH0 = Tab6.LastIndexOf("~", COMSEARCH - 1)
                    Taba1 = Tab6.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                    FillerSeqNotext = "^" & Tab6.Substring(26, 8) & Taba1
                Case 9
                    COMSEARCH = Tab6.LastIndexOf("~", Tab6.Length - 2)
                    COMSEARCH0 = Tab6.LastIndexOf("~", COMSEARCH - 1)
                    Taba1 = Tab6.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                    FillerSeqNotext = "^" & Tab6.Substring(16, 8) & Taba1
                Case 11
                    COMSEARCH = Tab6.LastIndexOf("~", Tab6.Length - 2)
                    COMSEARCH0 = Tab6.LastIndexOf("~", COMSEARCH - 1)
                    Taba1 = Tab6.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                    FillerSeqNotext = "^" & Tab6.Substring(16, 6) & Taba1
                Case 12
                    COMSEARCH = Tab6.LastIndexOf("~", Tab6.Length - 2)
                    COMSEARCH0 = Tab6.LastIndexOf("~", COMSEARCH - 1)
                    Taba1 = Tab6.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                    FillerSeqNotext = "^" & Tab6.Substring(26, 6) & Taba1
                Case 13
                    COMSEARCH = Tab6.LastIndexOf("~", Tab6.Length - 2)
                    COMSEARCH0 = Tab6.LastIndexOf("~", COMSEARCH - 1)
                    Taba1 = Tab6.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                    FillerSeqNotext = "^" & Tab6.Substring(0, 6) & Taba1
            End Select
        Else
            ' If another row is highlighted, the top row is drawn plain and FillerSeqNotext is
            ' taken from the loop below.
            DisPlayNo(W1) = "W~" & ArList.Item(Me.ACountd1)
        End If
        For W1 = 1 To 9
            ' Rows past the end of ArList are skipped and keep the blank text set earlier.
            If Me.ACountd1 + W1 < ArList.Count Then
                Tab5 = ""
                Tab6 = ""
                DisPlayNo(W1) = ""
                Tab5 = ArList.Item(Me.ACountd1 + W1)
                If W1 = AUpButtom Then
                    DisPlayNo(W1) = "B~" & Tab5
                    ' For example, ACountd1 20 with W1 3 shows "24/" followed by the count.
                    Me.Text = FillerS4 & Me.ACountd1 + W1 + 1 & "/" & ArList.Count
                    Select Case Tab8
                        Case 0, 2
                            FillerSeqNotext = "^" & Tab5.Substring(10, 14)
                        Case 3
                            FillerSeqNotext = "^" & Tab5.Substring(10, 14)
                        Case 1
                            FillerSeqNotext = "^" & Tab5.Substring(18, 14)
                        Case 4
                            FillerSeqNotext = "^" & Tab5.Substring(16, 14)
                        Case 5, 6
                            COMSEARCH = Tab5.LastIndexOf("~", Tab5.Length - 2)
                            COMSEARCH0 = Tab5.LastIndexOf("~", COMSEARCH - 1)
                            Taba1 = Tab5.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                            FillerSeqNotext = "^" & Tab5.Substring(0, 8) & Taba1
                        Case 7
                            COMSEARCH = Tab5.LastIndexOf("~", Tab5.Length - 2)
                            COMSEARCH0 = Tab5.LastIndexOf("~", COMSEARCH - 1)
                            Taba1 = Tab5.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                            FillerSeqNotext = "^" & Tab5.Substring(10, 8) & Taba1
                        Case 8, 10
                            COMSEARCH = Tab5.LastIndexOf("~", Tab5.Length - 2)
                            COMSEARCH0 = Tab5.LastIndexOf("~", COMSEARCH - 1)
                            Taba1 = Tab5.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                            FillerSeqNotext = "^" & Tab5.Substring(26, 8) & Taba1
                        Case 9
                            COMSEARCH = Tab5.LastIndexOf("~", Tab5.Length - 2)
                            COMSEARCH0 = Tab5.LastIndexOf("~", COMSEARCH - 1)
                            Taba1 = Tab5.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                            FillerSeqNotext = "^" & Tab5.Substring(16, 8) & Taba1
                        Case 11
                            COMSEARCH = Tab5.LastIndexOf("~", Tab5.Length - 2)
                            COMSEARCH0 = Tab5.LastIndexOf("~", COMSEARCH - 1)
                            Taba1 = Tab5.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                            FillerSeqNotext = "^" & Tab5.Substring(16, 6) & Taba1
                        Case 12
                            COMSEARCH = Tab5.LastIndexOf("~", Tab5.Length - 2)
                            COMSEARCH0 = Tab5.LastIndexOf("~", COMSEARCH - 1)
                            Taba1 = Tab5.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                            FillerSeqNotext = "^" & Tab5.Substring(26, 6) & Taba1
                        Case 13
                            COMSEARCH = Tab5.LastIndexOf("~", Tab5.Length - 2)
                            COMSEARCH0 = Tab5.LastIndexOf("~", COMSEARCH - 1)
                            Taba1 = Tab5.Substring(COMSEARCH0 + 1, COMSEARCH - COMSEARCH0 - 1)
                            FillerSeqNotext = "^" & Tab5.Substring(0, 6) & Taba1
                    End Select
                Else
                    DisPlayNo(W1) = "W~" & Tab5
                End If
            End If
        Next
        Dim i33 As Integer
        Dim grx As Graphics
        i33 = 0
        W1 = 0
        ' A DataDraw1 built with index 0 and located at 0 draws the whole page onto Bmp1. i33 is
        ' also 0, so the same object is used.
        DataDrawNo1(W1) = New DataDraw1(W1)
        DataDrawNo1(W1).setLocation(0)
        grx = Graphics.FromImage(Bmp1)
        DataDrawNo1(i33).draw(grx)
        ' Only the Graphics is disposed here. Bmp1 stays alive as the PictureBox image until the
        ' next call disposes it.
        PictureBox7.Image = Bmp1
        grx.Dispose()
    End Sub
Private Sub MenuItem64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem64.Click
    ' The BuildReport argument selects the report kind: 1 for Date-Customer, 2 for Customer-Date,
    ' 0 for Unreceived and 3 for Customer-Monthly.
    BuildReport(1)
End Sub

Private Sub MenuItem66_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem66.Click
    BuildReport(2)
End Sub

Private Sub MenuItem95_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem95.Click
    BuildReport(0)
End Sub

Private Sub MenuItem96_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem96.Click
    BuildReport(3)
End Sub

End Class
