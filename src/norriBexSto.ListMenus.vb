Imports System.IO

Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks for the key in OpenTextDir1 with DirS0 set to the record. Returns -2 when the key is
    ''' there (FoundRecordOffset = its offset), else the offset of the first record that sorts after the key,
    ''' or -1 when none does.
    ''' </summary>
    Public Function LocateRecord(ByVal FSno As String, ByVal record As String) As Integer
        Dim Result As Integer = -1
        DirS0 = record
        ShowWaitCursor()
        If ButtomRecord >= 0 And File.Exists(OpenTextDir1) Then
            Dim Data2 As Byte() = RecordBytes(OpenTextDir1)
            Dim fillerSeq1 As Byte() = System.Text.Encoding.UTF8.GetBytes(FSno)
            Result = FindSequence(Data2, fillerSeq1)
            If Result >= 0 Then
                FoundRecordOffset = 3 + Result
                Return -2
            End If
            Result = FindSequence1(Data2, fillerSeq1)
            If Result >= 0 Then Result += 3
        End If
        Return Result
    End Function

    ''' <summary>
    ''' The search of LocateRecord for the key of the selected record, with that record as
    ''' DirS0; FSno is not used.
    ''' </summary>
    Public Function LocateSelectedRecord(ByVal FSno As String) As Integer
        Return LocateRecord(FillerSeqNotext, EditFillerText)
    End Function

    ''' <summary>
    ''' Sets NextRecordOffset to the byte offset of the next "^" after pg3, the start of the following
    ''' record, or to the file length when no record follows.
    ''' </summary>
    Public Function FindNextRecord(ByVal pg3 As Integer) As String
        Dim Data1 As Byte() = File.ReadAllBytes(OpenTextDir1)
        NextRecordOffset = Array.IndexOf(Data1, CByte(AscW("^")), pg3 + 1)
        If NextRecordOffset < 0 Then NextRecordOffset = Data1.Length
    End Function

    ''' <summary>
    ''' Writes OpenTextDir1b as bytes 0 to pg3 of OpenTextDir1, then DirS0 and CRLF when LView2 is
    ''' 1, then the bytes from NextRecordOffset on. A negative pg3 writes nothing.
    ''' </summary>
    Public Function WriteReplacingRecord(ByVal pg3 As Integer) As String
        If File.Exists(OpenTextDir1b) Then File.Delete(OpenTextDir1b)
        If pg3 >= 0 Then
            Dim dirstr As String = Nothing
            If LView2 = 1 Then dirstr = DirS0
            SpliceFile(OpenTextDir1, OpenTextDir1b, pg3, dirstr, NextRecordOffset)
        End If
    End Function

    ''' <summary>
    ''' Writes OpenTextDir1b as OpenTextDir1 with DirS0 and CRLF inserted at byte pg3, or appended
    ''' when pg3 is negative.
    ''' </summary>
    Public Function WriteInsertingRecord(ByVal pg3 As Integer) As String
        SpliceFile(OpenTextDir1, OpenTextDir1b, pg3, DirS0, pg3)
    End Function

    ''' <summary>
    ''' Checks the item in the entry fields before its line is written: 0 when it can be written,
    ''' else 1 after saying why.
    ''' </summary>
    Function CheckItemEntry(ByVal Wp As Short) As Short
        Dim ProductNo As String = Trim(TextBox7.Text)
        If ProductNo = "" Then
            Filler = Translate("Please input ", Language) & Translate("ProductNo", Language)
        ElseIf ProductNo.Length > 16 Then
            Filler = Translate("ProductNo", Language) & " " & Translate("Up to 16 characters", Language)
        ElseIf (TextBox9.Text <> "" And Not IsNumeric(TextBox9.Text)) Or (TextBox11.Text <> "" And Not IsNumeric(TextBox11.Text)) Or (TextBox17.Text <> "" And Not IsNumeric(TextBox17.Text)) Then
            ' BuildItemRecord converts these three boxes, which the LostFocus check only warns about.
            Filler = Translate("Only numeric character", Language)
        ElseIf (ProductNo & TextBox8.Text & TextBox13.Text & TextBox14.Text).IndexOfAny((Chr(34) & Chr(42) & Chr(124) & Chr(126)).ToCharArray()) >= 0 Then
            ' As on Save: "|" starts an item and "~" ends each of its text fields.
            Filler = Translate("Don't including characters.", Language) & "(" & Chr(34) & " and " & Chr(42) & " and " & Chr(124) & " and " & Chr(126) & ")"
        Else
            Return 0
        End If
        MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
        Return 1
    End Function

    ''' <summary>
    ''' The report's Menu > Export: the export screen for the report's rows (Tab2 65).
    ''' </summary>
    Private Sub MenuItem65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem65.Click
        Tab2 = 65
        ExportScr()
    End Sub

    ''' <summary>
    ''' Scrolls the report: the row at the bar's value comes to the top of the page.
    ''' DrawReportPage sets SuppressScroll to 1 while it moves the bar; an empty report has no rows to show.
    ''' </summary>
    Private Sub VScrollBar4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar4.ValueChanged
        If SuppressScroll = 0 And VScrollBar4.Value < ArList.Count Then
            ACountd1 = VScrollBar4.Value
            DrawReportPage()
        End If
    End Sub

    ''' <summary>
    ''' A tap on a report row picks it. DataDraw1 draws the rows 18 pixels high under a heading
    ''' band of the same height, ten to a page.
    ''' </summary>
    Private Sub PictureBox7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox7.MouseDown
        Dim row As Integer = e.Y \ 18 - 1
        If row >= 0 And row < 10 And ACountd1 + row < ArList.Count Then
            AUpButtom = row
            DrawReportPage()
        End If
    End Sub

    ''' <summary>
    ''' Menu > Edit opens the selected record as a double tap on its row does, so only when the
    ''' list holds a record.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        If ButtomRecord > 0 Then EditMode()
    End Sub

    ''' <summary>
    ''' Opens the selected record on the entry screen for editing, under MainMenu7.
    ''' </summary>
    Function EditMode()
        ReadData(EditFillerText)
        Panel1.Location = New Point(0, 0)
        Panel1.Visible = True
        Panelp2.Visible = False
        Tab5 = 7
        Me.Text = FillerMeText
        Menu = MainMenu7
        MenuItem76.Text = Translate("Done", Language)
        MenuItem77.Text = Translate("Menu", Language)
        MenuItem4.Text = Translate("Update", Language)
        MenuItem34.Text = Translate("Add Item", Language)
        MenuItem36.Text = Translate("Update Item", Language)
        MenuItem47.Text = Translate("Insert Item", Language)
        MenuItem48.Text = Translate("Delete Item", Language)
        MenuItem85.Text = Translate("Image", Language)
        MenuItem10.Text = Translate("Import photograph", Language)
        MenuItem41.Text = Translate("View image", Language)
        MenuItem39.Text = Translate("Import image file", Language)
        MenuItem42.Text = Translate("Delete image", Language)
        MenuItem86.Text = Translate("Price history(customer)", Language)
        MenuItem87.Text = Translate("Price history(All)", Language)
    End Function

    ''' <summary>
    ''' Opens the search screen: Panel312 with the search text, its history button and the period,
    ''' under MainMenu312. The list's counts are kept for Done (ShowSalesFileAtKey), and a missing search
    ''' history starts with the code's own default list.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Dc1 = DataLong
        PAllcount = ButtomRecord
        Pcount = ButtomRecord6
        LPos1 = LGrid1
        Tab6 = 309
        If File.Exists(OpenDataDirTemp & "\ProductSearchtext.txt") = False Then
            Dim Sw As New StreamWriter(OpenDataDirTemp & "\ProductSearchtext.txt", False, System.Text.Encoding.UTF8)
            Sw.WriteLine("")
            Sw.WriteLine(",Search,text,")
            Sw.Close()
        End If
        ListView1.Visible = False
        TextBox312.Visible = True
        Label312.Visible = True
        Button11.Visible = True
        Label314.Visible = True
        m_picker3.Visible = True
        m_picker4.Visible = True
        CheckBox4.Visible = True
        Panel312.Location = New Point(0, 0)
        Panel312.Visible = True
        Panelp2.Visible = False
        Menu = MainMenu312
        MenuItem312.Text = Translate("Done", Language)
        MenuItem313.Text = Translate("Search", Language)
        TextBox312.Focus()
    End Sub

    ''' <summary>
    ''' Done on the search screen: back to the list as it was left.
    ''' </summary>
    Private Sub MenuItem312_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem312.Click
        Panel312.Visible = False
        Panelp2.Visible = True
        Menu = MainMenu1
        Label22.Focus()
    End Sub

    ''' <summary>
    ''' Reports on the search results: TabA 626 turns "All sales data file" off in Reportfun, and
    ''' TabA 313 makes the report's Done go back to the results. Dc1, PAllcount, Pcount and LPos1
    ''' keep the whole list's counts from MenuItem9 for the search's Done.
    ''' </summary>
    Private Sub MenuItem626_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem626.Click
        TabA = 626
        UpStartSeqNo = -1
        Reportfun()
        TabA = 313
    End Sub

    ''' <summary>
    ''' Done on the invoice list: back to the file screen with the sales files listed again.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Panelp2.Visible = False
        smartpcountin_Load(sender, e)
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Me.Close()
    End Sub

End Class
