Imports System.IO

Partial Public Class dalderixCustomerData
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        DataDrawNo = New DataDraw(6) {}
        InitializeComponent()

        m_picker = New MyDateTimePickerControl.MyDateTimePicker()
        m_picker.Location = labelPlaceHolder.Location
        m_picker.Size = labelPlaceHolder.Size
        labelPlaceHolder.Parent.Controls.Add(m_picker)
        labelPlaceHolder.Parent.Controls.Remove(labelPlaceHolder)
        m_picker.Format = MyDateTimePickerControl.MyDateTimePickerFormat.Long
    End Sub

    ''' <summary>
    ''' Opens the customer file as OpenInv opens a sales file: counts its records and draws the
    ''' list at its end (more than 10 records) or from the top.
    ''' </summary>
    Private Sub dalderixCustomerData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' -1 marks "no records counted" until ComputeLength runs on an existing file.
        ButtomRecord = -1
        DataLong = 0
        ButtomRecord6 = 0
        Countd1 = 0
        UpButtom = 0
        FillerSeqNotext = ""
        EditFillerText = ""
        LastExportFile = ""
        DataSeqNo = 0
        OpenTextDir1 = OpenDataDirData & "\DalderixCustomerData.txt"
        OpenTextDir1b = OpenDataDirData & "\TempCustomerData.txt"
        If File.Exists(OpenTextDir1) = True Then
            ' A file of 3 bytes or less holds no record after the byte order mark.
            If New FileInfo(OpenTextDir1).Length > 3 Then
                ComputeLength()
                Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr23.BaseStream.Position = 3
                FillerSeq = Trim(Sr23.ReadLine().ToString)
            Else
                File.Delete(OpenTextDir1)
            End If
        End If
        DgId1 = 3
        Panelp2.Location = New Point(0, 0)
        Panelp2.Visible = True
        Bmp2 = New Bitmap(480, 276)

        MenuItem1.Text = Translate("Done", Language)
        MenuItem2.Text = Translate("Menu", Language)
        MenuItem11.Text = Translate("New", Language)
        MenuItem6.Text = Translate("New(protect)", Language)
        MenuItem3.Text = Translate("Edit", Language)
        MenuItem15.Text = Translate("Image", Language)
        MenuItem26.Text = Translate("View image", Language)
        MenuItem27.Text = Translate("Import photograph", Language)
        MenuItem29.Text = Translate("Delete image", Language)
        MenuItem30.Text = Translate("MMS to", Language)
        MenuItem9.Text = Translate("Search", Language)
        MenuItem25.Text = Translate("Delete", Language)
        MenuItem8.Text = Translate("Export", Language)
        Label9.Text = Translate("CustomerNo", Language)
        Label1.Text = Translate("CustomerName", Language)
        Label2.Text = Translate("Contact", Language)
        Label7.Text = Translate("Job title", Language)
        Label5.Text = Translate("Tel", Language)
        Label3.Text = Translate("Mobile", Language)
        Label4.Text = Translate("Address", Language)
        Label8.Text = Translate("EMail", Language)
        Label6.Text = Translate("IPphone", Language)
        Label14.Text = Translate("Payment", Language)
        Label13.Text = Translate("Term day", Language)
        Label17.Text = Translate("Capital", Language)
        Label15.Text = Translate("Credit line", Language)
        Label19.Text = Translate("Birthday", Language)
        Label18.Text = Translate("Remark", Language)

        m_picker.Value = System.DateTime.Now.Date
        FillerS3 = Translate("Customer", Language)
        Me.Text = FillerS3
        FillerMeText = Me.Text
        Me.Menu = Me.MainMenu1
        If ButtomRecord >= 0 Then
            If ButtomRecord > 10 Then
                Sr23.Close()
                EndPos()
            Else
                DrawListPage()
            End If
        End If
        Me.Label22.Focus()
    End Sub

    ''' <summary>
    ''' Menu > New: the entry panel with its fields cleared, today in the picker, and MainMenu6,
    ''' whose Save (MenuItem16) and Done (MenuItem68) save the new customer.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Panel1.Location = New Point(0, 0)
        Panel1.Visible = True
        Panelp2.Visible = False
        For Each Box As TextBox In New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, TextBox11, TextBox12, TextBox13, TextBox15}
            Box.Text = ""
        Next
        m_picker.Value = System.DateTime.Now.Date
        MenuItem16.Text = Translate("Save", Language)
        MenuItem68.Text = Translate("Done", Language)
        FillerNew = Translate("New", Language)
        Me.Text = FillerNew
        Menu = MainMenu6
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Menu > Edit: the selected customer on the entry panel under MainMenu7, whose Update
    ''' (MenuItem76) saves it.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        If FillerSeqNotext = "" Then
            Filler = Translate("Data not found.", Language)
            MsgBox(Filler, , MessageTitle)
            Exit Sub
        End If
        ReadData(EditFillerText)
        Panel1.Location = New Point(0, 0)
        Panel1.Visible = True
        Panelp2.Visible = False
        Menu = MainMenu7
        MenuItem77.Text = Translate("Cancel", Language)
        MenuItem12.Text = Translate("Menu", Language)
        MenuItem76.Text = Translate("Update", Language)
        MenuItem13.Text = Translate("Import photograph", Language)
        MenuItem14.Text = Translate("Import image file", Language)
        MenuItem22.Text = Translate("View image", Language)
        MenuItem23.Text = Translate("Delete image", Language)
        ' View and Delete image are on only when the customer has a photo.
        Filler = OpenDataDirCustPhoto & "\" & Trim(FillerSeqNotext.Substring(1, FillerSeqNotext.Length - 3)) & ".jpg"
        MenuItem22.Enabled = File.Exists(Filler)
        MenuItem23.Enabled = File.Exists(Filler)
        Tab21 = 0
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Cancel on the edit screen: back to the list, redrawn at its page, without saving, as the
    ''' invoice form's Done on its edit screen does.
    ''' </summary>
    Private Sub MenuItem77_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem77.Click
        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        Sr23.BaseStream.Position = DgId1
        FillerSeq = Sr23.ReadLine().ToString
        DrawListPage()
        Panelp2.Visible = True
        Panel1.Visible = False
        Menu = MainMenu1
        Label22.Focus()
    End Sub

    ''' <summary>
    ''' Done on the customer list ends the program.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Menu > Export: the export panel; Tab3 = 8 brings Done (MenuItem107) back to the list.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        Tab3 = 8
        ExportScr()
    End Sub

    ''' <summary>
    ''' Lays out the export panel as the invoice form's ExportScr does: the file name and format
    ''' from CustomerOuttext.txt (written with defaults when missing), and a folder tree of the
    ''' data folder and the documents folder, the data folder picked.
    ''' </summary>
    Function ExportScr()
        OpenTextDir1a = OpenDataDirTemp & "\CustomerOuttext.txt"
        If File.Exists(OpenTextDir1a) = False Then
            Dim Sw5 As New StreamWriter(OpenTextDir1a, False, System.Text.Encoding.UTF8)
            Sw5.WriteLine("Exportfilename")
            Sw5.WriteLine("0")
            Sw5.WriteLine("1")
            Sw5.Close()
        End If
        Dim Sr31 As New StreamReader(OpenTextDir1a, System.Text.Encoding.Default)
        TextBox18.Text = Sr31.ReadLine()
        Dim FileLine As String = Sr31.ReadLine() & " "
        Sr31.Close()
        ' Each box unchecks the other two when it is checked.
        Select Case FileLine.Substring(0, 1)
            Case "1"
                CheckBox7.Checked = True
            Case "2"
                CheckBox8.Checked = True
            Case Else
                CheckBox6.Checked = True
        End Select
        ' The data folder's name is its last segment; FillerDir0 becomes its parent once the tree
        ' is built, which TreeView1_AfterSelect puts in front of a picked node's path.
        FillerDir0 = OpenDataDir.Substring(0, OpenDataDir.Length - 1)
        FillerDirName = FillerDir0.Substring(FillerDir0.LastIndexOfAny("\/".ToCharArray()) + 1)
        FillerDir = FillerDir0
        TreeView1.Font = New Font("Arial", 10, FontStyle.Regular)
        TreeView1.Nodes.Clear()
        TreeView1.Nodes.Add(FillerDirName)
        TreeView1.Nodes.Add("My Documents")
        For Each DirectorySt As DirectoryInfo In New DirectoryInfo(FillerDir0).GetDirectories("*")
            TreeView1.Nodes.Item(0).Nodes.Add(DirectorySt.Name)
        Next
        ' The device's "\My Documents" is the user's documents folder here.
        FillerDir2 = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        For Each DirectorySt As DirectoryInfo In New DirectoryInfo(FillerDir2).GetDirectories("*")
            TreeView1.Nodes.Item(1).Nodes.Add(DirectorySt.Name)
        Next
        FillerDir0 = FillerDir0.Substring(0, FillerDir0.LastIndexOfAny("\/".ToCharArray()))

        Panel5.Location = New Point(0, 0)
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
        Menu = MnuBar8
    End Function

    ''' <summary>
    ''' Expects FillerSeq to hold the top row's line and Sr23 to sit just after it. Reads up to four
    ''' more lines, closes Sr23 and draws the customer cards into Bmp2. The selected row is row
    ''' UpButtom, or, when Upbot is set, the row whose key (its text up to the first "~") is
    ''' EditFillerText; it gives FillerSeqNotext (the key), EditFillerText (the record) and the title.
    ''' </summary>
    Private Sub DrawListPage()
        Dim i, j As Integer
        Dim g As Graphics
        Dim TopBotStair, TrimSeq As String
        For i = 0 To 5
            DisPlayNo(i) = ""
        Next
        LineNOa1 = 4
        LastCellNo = 1
        QuantityNO = 1
        WideNO = 480
        SubWideNO = 276
        ' SuppressScroll stays 1 while Value is set, so VScrollBar1_ValueChanged does not redraw from here.
        SuppressScroll = 1
        VScrollBar1.Maximum = ButtomRecord - 5 + 4
        VScrollBar1.Value = Countd1
        VScrollBar1.BringToFront()
        SuppressScroll = 0
        DisPlayNo(5) = Tab6
        TopBotStair = FillerSeq
        For j = 0 To 4
            ' Rows past the last record stay empty, and no line is read for them.
            If j > 0 Then
                If Countd1 + j >= DataLong Then Exit For
                TopBotStair = Sr23.ReadLine().ToString
            End If
            TrimSeq = Trim(TopBotStair.Substring(0, TopBotStair.IndexOf("~") + 1))
            If (Upbot = 0 And j = UpButtom) Or (Upbot <> 0 And TrimSeq = EditFillerText) Then
                UpButtom = j
                DisPlayNo(j) = "B~" & TopBotStair & "~"
                FillerSeqNotext = TrimSeq
                EditFillerText = TopBotStair
                Me.Text = FillerS3 & CStr(Countd1 + 1 + j) & "/" & DataLong
                FillerMeText = Me.Text
            Else
                DisPlayNo(j) = "W~" & TopBotStair & "~"
            End If
        Next
        Sr23.Close()
        ' The key-matching highlight applies to one redraw only.
        Upbot = 0
        DataDrawNo(0) = New DataDraw(0)
        DataDrawNo(0).setLocation(0)
        g = Graphics.FromImage(Bmp2)
        DataDrawNo(0).draw(g)
        PictureBox3.Image = Bmp2
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Selects the tapped card (cards are 50 pixels tall) and redraws the page from DgId1, as the
    ''' invoice form's PictureBox3_MouseDown does. Edit opens, as Menu > Edit does, when Tab9 is 0,
    ''' this tap comes within 2 seconds of the previous one, and that one left the key unchanged.
    ''' </summary>
    Private Sub PictureBox3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseDown
        Dim Morefuture, TimeCount, PointY As Integer
        PointY = Int(e.Y / 50)
        TimeCount = Now.Hour * 3600 + Now.Minute * 60 + Now.Second
        Morefuture = 0
        If TimeT3 + 2 >= TimeCount And FillerSeqSearch = FillerSeqNotext Then Morefuture = 1
        FillerSeqSearch = FillerSeqNotext
        TimeT3 = TimeCount
        If PointY < 5 And PointY < ButtomRecord Then
            UpButtom = PointY
            Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Position = DgId1
            FillerSeq = Sr23.ReadLine().ToString
            DrawListPage()
            If (Morefuture = 1) And (Tab9 = 0) Then MenuItem3_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Shows the last five records with the bottom one selected: the page starts at the fifth "^"
    ''' from the end of the first LGrid1 bytes, or at the first record when there are fewer.
    ''' </summary>
    Public Function EndPos()
        Dim Data1 As Byte() = File.ReadAllBytes(OpenTextDir1)
        Dim CountBack As Integer = 0
        UpButtom = 0
        Countd1 = 0
        DgId1 = 3
        If ButtomRecord > 4 Then
            Countd1 = ButtomRecord - 5
            UpButtom = 4
            For j As Integer = Math.Min(LGrid1, Data1.Length) - 1 To 0 Step -1
                If Data1(j) = AscW("^") Then CountBack = CountBack + 1
                If CountBack >= 5 Then
                    DgId1 = j
                    Exit For
                End If
            Next
            If CountBack < 5 Then Countd1 = 0
        End If
        Sr23 = New StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
        Sr23.BaseStream.Position = DgId1
        FillerSeq = Sr23.ReadLine().ToString
        DrawListPage()
    End Function

    ''' <summary>
    ''' Counts the records of OpenTextDir1 as CR bytes after its byte order mark into DataLong,
    ''' ButtomRecord (the count) and ButtomRecord6 (count + 1); LGrid1 gets the file length. Above
    ''' 1,000,000 bytes, FillerPos gets the running count after each 100000-byte chunk as 7 digits.
    ''' </summary>
    Function ComputeLength()
        Dim Data1 As Byte() = RecordBytes(OpenTextDir1)
        LGrid1 = Data1.Length + 3
        DataLong = 0
        FillerPos = ""
        For xs2 As Integer = 0 To Data1.Length - 1 Step 100000
            Dim Chunk(Math.Min(100000, Data1.Length - xs2) - 1) As Byte
            Array.Copy(Data1, xs2, Chunk, 0, Chunk.Length)
            FindLength(Chunk)
            If LGrid1 > 1000000 Then FillerPos = FillerPos & DataLong.ToString("0000000")
        Next
        ButtomRecord = DataLong
        ButtomRecord6 = DataLong + 1
    End Function

    ''' <summary>
    ''' Adds the CR bytes of list to DataLong and returns it.
    ''' </summary>
    Function FindLength(ByVal list() As Byte) As Integer
        For jj As Integer = 0 To list.Length - 1
            If list(jj) = 13 Then DataLong = DataLong + 1
        Next
        FindLength = DataLong
    End Function

    ''' <summary>
    ''' Returns the first index where the byte pattern occurs in list, or -1. If DirS0 holds any
    ''' character coded 65 to 255, each byte may also match the same position in the UTF-8 bytes of
    ''' DirS0 upper-cased, as in the invoice form's FindSequence.
    ''' </summary>
    Function FindSequence(ByVal list() As Byte, ByVal value As Byte()) As Integer
        Dim value1 As Byte() = value
        For Each c As Char In DirS0
            If AscW(c) > 64 And AscW(c) < 256 Then
                value1 = System.Text.Encoding.UTF8.GetBytes(DirS0.ToUpper())
                Exit For
            End If
        Next
        For start_ix As Integer = 0 To list.Length - value.Length
            Dim ix2 As Integer = 0
            Do While ix2 < value.Length AndAlso (list(start_ix + ix2) = value(ix2) Or list(start_ix + ix2) = value1(ix2))
                ix2 += 1
            Loop
            If ix2 = value.Length Then Return start_ix
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the first position starting with value(0) where, at the first differing byte, the
    ''' list byte is greater than the pattern byte, or -1: where a key sorts in before a record.
    ''' </summary>
    Function FindSequence1(ByVal list() As Byte, ByVal value As Byte()) As Integer
        For start_ix As Integer = 0 To list.Length - value.Length
            If list(start_ix) <> value(0) Then Continue For
            Dim ix2 As Integer = 0
            Do While ix2 < value.Length - 1 AndAlso list(start_ix + ix2) = value(ix2)
                ix2 += 1
            Loop
            If value(ix2) < list(start_ix + ix2) Then Return start_ix
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Writes OpenTextDir1b as OpenTextDir1 with DirS0 and CRLF inserted at byte pg3, or appended
    ''' when pg3 is negative.
    ''' </summary>
    Public Function WriteInsertingRecord(ByVal pg3 As Integer) As String
        SpliceFile(OpenTextDir1, OpenTextDir1b, pg3, DirS0, pg3)
    End Function

End Class
