' Runs the customer-data export screen. It fills the edit boxes from one tilde-separated record,
' writes the whole record file out as tab-separated text, quoted comma-separated values or XML,
' and hands the last exported file to tmail.exe for mailing. Records are read from OpenTextDir1
' after its first three bytes. The scroll bar finds the record to show by counting '^' bytes
' through ComputeLengthBe or ComputeLengthBe1, which borrow the shared DataLong field as their
' counter and restore it before returning. The export saves its chosen name and format to
' OpenTextDir1a first, and sets LastExportFile, which the mail menu item needs.
Partial Public Class dalderixCustomerData
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Splits one record on '~' and fills the edit boxes and the date picker. The Select below maps
    ''' field numbers counted from 0: fields 0 to 8 go into Fds1..Fds9, 9 to 12 into Fds11..Fds14,
    ''' 13 is the date and 14 the second multi-line note, so the variable numbers don't follow field
    ''' order. Text after the last '~' is never read, and fields past 14 are dropped.
    ''' </summary>
    Function ReadData(ByVal Fs1 As String)
        Dim Fnd1 As Integer
        Dim Fds1 As String = ""
        Dim Fds2 As String
        Dim Fds3, Fds4, Fds5, Fds6, Fds7, Fds8, Fds9, Fds10 As String
        Dim Fds11, Fds12, Fds13, Fds14, Fds15 As String
        Dim DataStart1, DataStart2 As Integer
        Fds2 = ""
        Fds3 = ""
        Fds4 = ""
        Fds5 = ""
        Fds6 = ""
        Fds7 = ""
        Fds8 = ""
        Fds9 = ""
        Fds10 = ""

        Fds11 = ""
        Fds12 = ""
        Fds13 = ""
        Fds14 = ""
        Fds15 = ""

        ' DataStart1 is where the current field starts and DataStart2 is its field number.
        DataStart1 = 0 : DataStart2 = 0
        Do
            Fnd1 = Fs1.IndexOf("~", DataStart1)
            If Fnd1 >= 0 Then
                ' Together with the test above, this catches only a '~' at index 0: that field
                ' stays empty, but the field number still advances below.
                If Fnd1 <= 0 Then GoTo NotDoRead34
            Else
                ' With no '~' left, the jump to the label sets DataStart1 to 0, but the Loop While
                ' test on Fnd1 = -1 then ends the loop.
                GoTo NotDoRead34
            End If
            Select Case DataStart2
                Case 0 : Fds1 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 1 : Fds2 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 2 : Fds3 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 3 : Fds4 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 4 : Fds5 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 5 : Fds6 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 6 : Fds7 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 7 : Fds8 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 8 : Fds9 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)

                Case 9 : Fds11 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 10 : Fds12 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 11 : Fds13 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 12 : Fds14 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)

                Case 13 : Fds10 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
                Case 14 : Fds15 = Fs1.Substring(DataStart1, Fnd1 - DataStart1)
            End Select
NotDoRead34:
            DataStart2 = DataStart2 + 1
            DataStart1 = Fnd1 + 1
        Loop While Fnd1 >= 0

        ' The first field's leading character is dropped before trimming, as the export also does
        ' for field 1; an empty first field raises an exception here.
        TextBox1.Text = Trim(Fds1.Substring(1))
        TextBox2.Text = Fds2
        TextBox3.Text = Fds3
        TextBox4.Text = Fds4
        TextBox5.Text = Fds5
        TextBox6.Text = Fds6
        ' '!!' is the stored line break for multi-line fields, so fields 6 and 14 have it turned
        ' back into real newlines for display.
        Fds7 = Fds7.Replace("!!", vbNewLine)
        TextBox7.Text = Fds7
        TextBox8.Text = Fds8
        TextBox9.Text = Fds9

        TextBox10.Text = Fds11
        TextBox11.Text = Fds12
        TextBox12.Text = Fds13
        TextBox13.Text = Fds14

        ' The date field holds eight digits, year then month then day; all zeros means no date and
        ' shows today.
        If Fds10 = "00000000" Then
            Me.m_picker.Value = Now.Date
        Else
            Try
                ' CInt on each part drops leading zeros and rejects non-digits. The joined
                ' year/month/day text is then converted to Date under the current culture, and a
                ' failure in either step reaches the Catch, which shows today.
                Fds1 = CInt(Fds10.Substring(0, 4)) & "/" & CInt(Fds10.Substring(4, 2)) & "/" & CInt(Fds10.Substring(6, 2))
                Dim d1 As Date = Fds1
                Me.m_picker.Value = d1
            Catch ex As Exception
                Me.m_picker.Value = Now.Date
            End Try
        End If
        Fds15 = Fds15.Replace("!!", vbNewLine)
        TextBox15.Text = Fds15

    End Function
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        FullDir = e.Node.FullPath
        ' A path containing "My Documents" anywhere is the documents folder FillerDir2 and what
        ' follows that node, and every other path is rooted under FillerDir0.
        If FullDir.IndexOf("My Documents") >= 0 Then
            ' 'My Documents' is twelve characters, so Substring(12) keeps only what follows it:
            ' 'My Documents\Exports' gives '\Exports', which already starts with the separator
            ' FillerDir2 needs.
            FillerDir = FillerDir2 & FullDir.Substring(12)
        Else
            FillerDir = FillerDir0 & "\" & FullDir
        End If
    End Sub

    Private Sub MenuItem107_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem107.Click
        ' Tab3 = 8 returns to MainMenu1. Any other value shows the export menu, and SuppressScroll = 0
        ' lets the scroll bar load records again.
        If Tab3 = 8 Then
            Panel5.Visible = False
            Panelp2.Visible = True
            Menu = MainMenu1
            Label22.Focus()
        Else
            Panel5.Visible = False
            Panelp2.Visible = True
            SuppressScroll = 0
            MenuItem316.Text = Translate("Done", Language)
            MenuItem326.Text = Translate("Export", Language)
            Menu = MainMenu314
            Label22.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Exports every record to FillerDir under the name in TextBox18. The check boxes choose the
    ''' format: tab-separated text (.txt), quoted comma-separated values (.csv) or XML (.xml). Name
    ''' and format are saved to OpenTextDir1a before the overwrite question, so they are kept even
    ''' if the user then declines. Any exception ends in one Save Error message; on success the path
    ''' goes to LastExportFile for MenuItem53.
    ''' </summary>
    Private Sub MenuItem108_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem108.Click
        Dim Y As Integer
        Dim Y1 As Integer
        Dim Fnd1 As Integer
        Dim Fds55 As String
        Dim Fds3, Fds2, Fds4 As String
        Dim Fds5(30) As String
        Dim result As Integer
        Dim Icount3 As Integer
        Filler = Translate("Do you want to save file?", Language)
        Filler = Filler & "(" & Translate("Folder", Language)
        Filler = Filler & ":" & FillerDir & ")"

        result = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
        Dim DataStart1 As Integer
        If result = MsgBoxResult.No Then Exit Sub
        Try
            ' This local Filler hides the form-level field inside the Try, so the prompts below
            ' leave the shared Filler unchanged; the Catch lies outside that scope and uses the
            ' form field again.
            Dim Filler As String
            Dim Sw1 As IO.StreamWriter
            ' The settings file is deleted first so the test below passes and a fresh three-line
            ' file is written: the name, then the format code, then 1.
            If IO.File.Exists(OpenTextDir1a) Then
                IO.File.Delete(OpenTextDir1a)
            End If
            If Not IO.File.Exists(OpenTextDir1a) Then
                Sw1 = New IO.StreamWriter(OpenTextDir1a, False, System.Text.Encoding.Default)
                Sw1.WriteLine(TextBox18.Text)
                Fds4 = ""

                ' CheckBox8 is tested before CheckBox7. The code is 2 for XML, 1 for CSV, and 0
                ' for plain text when neither is checked; Icount3 picks the branch below.
                If CheckBox8.Checked = True Then
                    Fds4 = "2" : Icount3 = 2
                Else
                    If CheckBox7.Checked = True Then
                        Fds4 = "1" : Icount3 = 1
                    Else
                        Fds4 = "0" : Icount3 = 0
                    End If
                End If
                Sw1.WriteLine(Fds4)
                Sw1.WriteLine(1)
                Sw1.Close()

            End If
            ' Fds5 holds one line's fields at indexes 1 to 30. It is not cleared between lines,
            ' but only indexes below Icount2 are written out, so leftovers from a longer earlier
            ' line never appear. A line with more than 30 fields indexes past the array and ends
            ' in the Save Error message.
            For Y = 0 To 30
                Fds5(Y) = ""
            Next
            Select Case Icount3
                Case 0
                    ' Answering No to the overwrite question returns from the Sub, so
                    ' LastExportFile keeps its earlier value.
                    Fds55 = FillerDir & "\" & TextBox18.Text & ".txt"
                    If IO.File.Exists(Fds55) Then
                        Filler = Translate("Do you want to overwrite existing file?", Language)
                        result = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
                        If result = MsgBoxResult.No Then Exit Sub
                        IO.File.Delete(Fds55)
                    End If

                    ShowWaitCursor()
                    Dim SW12 As IO.StreamWriter
                    ' The output is opened before the record file is checked, so a missing record
                    ' file, or one of three bytes or fewer, still leaves an empty output and a
                    ' success message.
                    SW12 = New IO.StreamWriter(Fds55, False, System.Text.Encoding.UTF8)
                    Filler = ""
                    ShowWaitCursor()
                    If IO.File.Exists(OpenTextDir1) Then
                        Dim SR2 As IO.StreamReader
                        SR2 = New IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        ' Records start after the first three bytes (the size of a UTF-8 byte
                        ' order mark), the same offset ComputeLengthBe starts from.
                        Y = SR2.BaseStream.Length
                        If Y > 3 Then
                            SR2.BaseStream.Position = 3
                            ' DataLong gives the number of lines to read. If the file has fewer,
                            ' ReadLine returns Nothing, ToString throws, and the export stops with
                            ' Save Error.
                            For Y1 = 0 To DataLong - 1
                                Fds2 = Trim((SR2.ReadLine().ToString))
                                Fds3 = Fds2
                                DataStart1 = 0
                                Dim Icount2 As Integer = 1
                                ' Splits on '~' into Fds5 from index 1. Adjacent tildes give an
                                ' empty field, and anything after the last '~' is not kept, just
                                ' as in ReadData.
                                Do
                                    Fnd1 = Fds3.IndexOf("~", DataStart1)
                                    If Fnd1 >= 0 Then
                                        If Fnd1 = DataStart1 Then
                                            Fds5(Icount2) = ""
                                        Else
                                            Fds5(Icount2) = Fds3.Substring(DataStart1, Fnd1 - DataStart1)
                                        End If
                                        Icount2 = Icount2 + 1
                                        DataStart1 = Fnd1 + 1
                                    End If
                                Loop While Fnd1 >= 0
                                Fds2 = ""
                                For Y = 1 To Icount2 - 1
                                    If Y = 1 Then
                                        Fds4 = Fds5(Y)
                                        ' Field 1 loses its first character, the same character
                                        ' ReadData strips.
                                        Fds4 = Fds4.Substring(1)
                                    ElseIf Y = 14 Then
                                        Fds4 = Fds5(Y)
                                        If Fds4 = "00000000" Then
                                            Fds4 = ""
                                        ElseIf Fds4.Length = 8 Then
                                            Fds4 = Fds4.Substring(0, 4) & "/" & CInt(Fds4.Substring(4, 2)) & "/" & CInt(Fds4.Substring(6, 2))
                                        Else
                                            Fds4 = ""
                                        End If
                                    Else
                                        Fds4 = Fds5(Y)
                                    End If
                                    ' Every field, including the last, is followed by a tab.
                                    Fds2 = Fds2 & Fds4 & vbTab
                                Next
                                SW12.WriteLine(Fds2)
                            Next
                            SR2.Close()
                        End If
                    End If
                    SW12.Close()
                    HideWaitCursor()
                    Filler = Translate("Save successful", Language)
                    MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)

                Case 1

                    Fds55 = FillerDir & "\" & TextBox18.Text & ".csv"
                    If IO.File.Exists(Fds55) Then
                        Filler = Translate("Do you want to overwrite existing file?", Language)
                        result = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
                        If result = MsgBoxResult.No Then Exit Sub
                        IO.File.Delete(Fds55)
                    End If

                    Dim SW13 As IO.StreamWriter
                    SW13 = New IO.StreamWriter(Fds55, False, System.Text.Encoding.UTF8)
                    Filler = ""
                    ShowWaitCursor()
                    If IO.File.Exists(OpenTextDir1) Then
                        Dim SR2 As IO.StreamReader
                        SR2 = New IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        Y = SR2.BaseStream.Length
                        If Y > 3 Then
                            SR2.BaseStream.Position = 3
                            ' Uses the same per-line splitting and field rules as the text branch;
                            ' only the output line format differs.
                            For Y1 = 0 To DataLong - 1
                                Fds2 = Trim((SR2.ReadLine().ToString))
                                Fds3 = Fds2
                                DataStart1 = 0
                                Dim Icount2 As Integer = 1
                                Do
                                    Fnd1 = Fds3.IndexOf("~", DataStart1)
                                    If Fnd1 >= 0 Then
                                        If Fnd1 = DataStart1 Then
                                            Fds5(Icount2) = ""
                                        Else
                                            Fds5(Icount2) = Fds3.Substring(DataStart1, Fnd1 - DataStart1)
                                        End If
                                        Icount2 = Icount2 + 1
                                        DataStart1 = Fnd1 + 1
                                    End If
                                Loop While Fnd1 >= 0
                                Fds2 = ""
                                For Y = 1 To Icount2 - 1
                                    If Y = 1 Then
                                        Fds4 = Fds5(Y)
                                        Fds4 = Fds4.Substring(1)
                                    ElseIf Y = 14 Then
                                        Fds4 = Fds5(Y)
                                        If Fds4 = "00000000" Then
                                            Fds4 = ""
                                        ElseIf Fds4.Length = 8 Then
                                            Fds4 = Fds4.Substring(0, 4) & "/" & CInt(Fds4.Substring(4, 2)) & "/" & CInt(Fds4.Substring(6, 2))
                                        Else
                                            Fds4 = ""
                                        End If
                                    Else
                                        Fds4 = Fds5(Y)
                                    End If
                                    ' Each value is wrapped in double quotes and followed by a
                                    ' comma, so a line of n fields ends with a comma.
                                    Fds2 = Fds2 & """" & Fds4 & """" & ","
                                Next
                                SW13.WriteLine(Fds2)
                            Next
                            SR2.Close()
                        End If
                    End If
                    SW13.Close()
                    HideWaitCursor()
                    Filler = Translate("Save successful", Language)
                    MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
                Case 2
                    ' The XML is built entirely in memory, with a version-only declaration and a
                    ' CustomerData root. Nothing is written to disk until Save after the loop.
                    Dim XmlDoc As Xml.XmlDocument = New Xml.XmlDocument
                    Dim DumNode As Xml.XmlDeclaration = XmlDoc.CreateXmlDeclaration("1.0", Nothing, Nothing)
                    XmlDoc.AppendChild(DumNode)
                    Dim myElement As Xml.XmlElement = XmlDoc.CreateElement("CustomerData")
                    XmlDoc.AppendChild(myElement)


                    Fds55 = FillerDir & "\" & TextBox18.Text & ".xml"
                    If IO.File.Exists(Fds55) Then
                        Filler = Translate("Do you want to overwrite existing file?", Language)
                        result = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
                        If result = MsgBoxResult.No Then Exit Sub
                        IO.File.Delete(Fds55)
                    End If

                    ShowWaitCursor()
                    If IO.File.Exists(OpenTextDir1) Then
                        Dim SR2 As IO.StreamReader
                        SR2 = New IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                        Y = SR2.BaseStream.Length
                        If Y > 3 Then
                            SR2.BaseStream.Position = 3
                            For Y1 = 0 To DataLong - 1
                                Fds2 = Trim((SR2.ReadLine().ToString))
                                Fds3 = Fds2
                                DataStart1 = 0
                                Dim Icount2 As Integer = 1
                                Do
                                    Fnd1 = Fds3.IndexOf("~", DataStart1)
                                    If Fnd1 >= 0 Then
                                        If Fnd1 = DataStart1 Then
                                            Fds5(Icount2) = ""
                                        Else
                                            Fds5(Icount2) = Fds3.Substring(DataStart1, Fnd1 - DataStart1)
                                        End If
                                        Icount2 = Icount2 + 1
                                        DataStart1 = Fnd1 + 1
                                    End If
                                Loop While Fnd1 >= 0
                                ' Each record becomes a CustomerData child of the root, with
                                ' attributes F1, F2 and so on named by field position, holding the
                                ' same values the text and CSV exports write.
                                Dim Cl As Xml.XmlNode = XmlDoc.CreateElement("CustomerData")
                                For Y = 1 To Icount2 - 1
                                    Fds3 = "F" & CStr(Y)
                                    If Y = 1 Then
                                        Fds4 = Fds5(Y)
                                        Fds4 = Fds4.Substring(1)
                                    ElseIf Y = 14 Then
                                        Fds4 = Fds5(Y)
                                        If Fds4 = "00000000" Then
                                            Fds4 = ""
                                        ElseIf Fds4.Length = 8 Then
                                            Fds4 = Fds4.Substring(0, 4) & "/" & CInt(Fds4.Substring(4, 2)) & "/" & CInt(Fds4.Substring(6, 2))
                                        Else
                                            Fds4 = ""
                                        End If
                                    Else
                                        Fds4 = Fds5(Y)
                                    End If
                                    Dim DumAttr As Xml.XmlAttribute = XmlDoc.CreateAttribute(Fds3)
                                    DumAttr.Value = Fds4
                                    Cl.Attributes.Append(DumAttr)
                                Next
                                myElement.AppendChild(Cl)
                            Next
                            SR2.Close()
                        End If
                    End If
                    XmlDoc.Save(Fds55)
                    HideWaitCursor()
                    Filler = Translate("Save successful", Language)
                    MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
            End Select


            ' Reached only when no prompt returned early and no exception occurred; MenuItem53
            ' mails this path.
            LastExportFile = Fds55
        Catch Ex As Exception
            HideWaitCursor()
            Filler = Translate("Save Error", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
        End Try

    End Sub
    ''' <summary>
    ''' Mails file Os1 by starting tmail.exe with command-line options. Os2 is a settings file whose
    ''' first three lines are the recipient, subject and body; it is created with placeholder lines
    ''' when missing, and any lines past the third are read and ignored. Double quotes are removed
    ''' from the three values because each is wrapped in quotes on the command line, where an inner
    ''' quote would end the argument early.
    ''' </summary>
    Function MailOutfile(ByVal Os1 As String, ByVal Os2 As String)
        If IO.File.Exists(Os1) = False Then
            Filler = Translate("File not found.", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Function
        End If
        Dim SR3 As IO.StreamReader, SW3 As IO.StreamWriter
        Dim Os54, Os55, Os56 As String
        ' YD45 counts the lines read so far and decides which value the current line fills.
        Dim YD45
        If IO.File.Exists(Os2) = False Then
            SW3 = New IO.StreamWriter(Os2, False, System.Text.Encoding.UTF8)
            SW3.WriteLine("12345@mail.com")
            SW3.WriteLine("Invoice File")
            SW3.WriteLine("Attachmen file")
            SW3.Close()
        End If
        YD45 = 0
        Os54 = "" : Os55 = "" : Os56 = ""
        SR3 = New IO.StreamReader(Os2, System.Text.Encoding.UTF8)
        Do While SR3.Peek <> -1
            Select Case YD45
                Case 0 : Os54 = SR3.ReadLine().ToString
                Case 1 : Os55 = SR3.ReadLine().ToString
                Case 2 : Os56 = SR3.ReadLine().ToString
                Case Else : SR3.ReadLine()
            End Select
            YD45 = YD45 + 1
        Loop
        SR3.Close()
        Os54 = Os54.Replace("""", "")
        Os55 = Os55.Replace("""", "")
        Os56 = Os56.Replace("""", "")
        Dim Fds55 As String
        Fds55 = "-service " & Chr(34) & "EMAIL" & Chr(34) & " -to " & Chr(34) & Os54 & Chr(34) & " -subject " & Chr(34) & Os55 & Chr(34) & " -body " & Chr(34) & Os56 & Chr(34) & " -attach " & Chr(34) & Os1 & Chr(34)
        ' OpenNETCF's Process.Start launches tmail.exe with the built arguments, and the function
        ' returns without waiting for it.
        OpenNETCF.Diagnostics.Process.Start("tmail.exe", Fds55)
    End Function

    Private Sub MenuItem53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem53.Click
        ' Nothing is mailed until an export has finished and set LastExportFile.
        If LastExportFile = "" Then Exit Sub
        MailOutfile(LastExportFile, OpenDataDirData & "\" & "MailAddressCust.txt")
    End Sub

    ''' <summary>
    ''' The three check boxes act as one choice: checking one clears the other two, whose own
    ''' handlers then do nothing because they are unchecked. Unchecking leaves all three clear,
    ''' which the export reads as plain text.
    ''' </summary>
    Private Sub CheckBox6_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckStateChanged
        If CheckBox6.Checked Then
            CheckBox7.Checked = False
            CheckBox8.Checked = False
        End If
    End Sub
    Private Sub CheckBox7_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckStateChanged
        If CheckBox7.Checked Then
            CheckBox6.Checked = False
            CheckBox8.Checked = False
        End If
    End Sub

    Private Sub CheckBox8_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckStateChanged
        If CheckBox8.Checked Then
            CheckBox7.Checked = False
            CheckBox6.Checked = False
        End If
    End Sub

    Private Sub MenuItem67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem67.Click
        Tab9 = 0
    End Sub

    ''' <summary>
    ''' Shows the record at scroll position Countd1: it finds that record's byte offset in
    ''' OpenTextDir1, reads the line there into FillerSeq and redraws with DrawListPage. While
    ''' SuppressScroll is not 0, the value changes without loading anything.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        Dim DD1, DD2, DD3, DD4, DD5 As Integer
        If DataLong <= 0 Then Exit Sub
        If SuppressScroll = 0 Then
            ' An empty FillerPos means there is no index, so ComputeLengthBe counts '^' bytes from
            ' byte 3 of the file.
            If FillerPos = "" Then
                Countd1 = VScrollBar1.Value
                DgId1 = ComputeLengthBe(OpenTextDir1, Countd1)
            Else

                Countd1 = VScrollBar1.Value
                DD1 = 0
                DD2 = 0
                DD3 = 0
                ' FillerPos is read as a run of 7-digit numbers. DD1 counts the entries not above
                ' Countd1, DD3 keeps the last such entry, and at the first larger entry DD2
                ' becomes DD1 * 100000 + 3, the byte where the scan starts. For example, entries
                ' 150 and 310 with Countd1 = 200 give DD1 = 1, DD3 = 150 and DD2 = 100003. If no
                ' entry is larger, DD2 stays 0.
                For DD4 = 0 To FillerPos.Length - 1 Step 7
                    DD5 = CInt(FillerPos.Substring(DD4, 7))
                    If DD5 > Countd1 Then
                        DD2 = DD1 * 100000 + 3
                        Exit For
                    End If
                    DD3 = DD5
                    DD1 += 1
                Next
                ' With no entry at or below Countd1, DD2 = 3 and DD3 = 0, so the scan starts like
                ' ComputeLengthBe's but with the counter at 0 instead of -1. Passing Countd1 + 1
                ' makes it land on the same marker.
                If DD1 = 0 Then
                    DgId1 = ComputeLengthBe1(OpenTextDir1, Countd1 + 1, DD2, DD3)
                Else
                    DgId1 = ComputeLengthBe1(OpenTextDir1, Countd1, DD2, DD3)
                End If
            End If

            ' A result of -1 (not found), or any offset before the records, is moved to byte 3, so
            ' the first record is shown.
            If DgId1 < 3 Then DgId1 = 3
            ' The position is set before the first read, so the new reader starts its line at the
            ' found byte.
            Sr23 = New IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            Sr23.BaseStream.Position = DgId1
            FillerSeq = Sr23.ReadLine().ToString
            DrawListPage()
        End If
    End Sub

    ''' <summary>
    ''' Finds the byte offset of record Posin by scanning from byte ComePos, with the marker count
    ''' preset to ComeBefore, so the scan need not begin at the start of the file.
    ''' </summary>
    Function ComputeLengthBe1(ByVal Sfn As String, ByVal Posin As Integer, ByVal ComePos As Integer, ByVal ComeBefore As Integer)
        ' Sfn file name with full path
        ' Posin input Inv No
        ' return -1 (invoice not found) or file pointer
        Dim LengTotal As Integer
        Dim LengthMax1, LengthReadIn1 As Integer
        Dim DataList1() As Byte = New Byte() {}
        Dim Sr1 As IO.StreamReader
        Dim Num1 As Integer = 0
        ReDim DataList1(100000)
        ' FindLengthBe counts markers in the shared DataLong field, so its value is saved here and
        ' restored before returning.
        LengTotal = DataLong
        DataLong = ComeBefore
        Sr1 = New IO.StreamReader(Sfn, System.Text.Encoding.UTF8)
        LengthMax1 = Sr1.BaseStream.Length()
        Sr1.Close()
        Num1 = ComePos
        ' Reads the file in 100000-byte blocks, reopening and seeking for each one. The counter
        ' carries across blocks, so a record gets the same number whichever block it falls in. The
        ' loop stops at the first match or at the end of the file.
        Do
            Sr1 = New IO.StreamReader(Sfn, System.Text.Encoding.UTF8)
            Sr1.BaseStream.Seek(Num1, IO.SeekOrigin.Begin)
            LengthReadIn1 = 100000
            ' The last block is shorter. ReDim (n) gives n + 1 bytes, and the extra byte stays
            ' zero, so it never matches '^'.
            If Num1 + 100000 > LengthMax1 Then
                LengthReadIn1 = LengthMax1 - Num1
                ReDim DataList1(LengthReadIn1)
            End If
            Sr1.BaseStream.Read(DataList1, 0, LengthReadIn1)
            Sr1.Close()
            LengthReadIn1 = FindLengthBe(DataList1, Posin)

            If LengthReadIn1 < 0 Then Num1 = Num1 + 100000
        Loop While Num1 < LengthMax1 And LengthReadIn1 < 0
        DataLong = LengTotal
        If LengthReadIn1 >= 0 Then
            ' The block index becomes a file offset: a match at index 40 in the block read from
            ' byte 100003 returns 100043.
            LengthReadIn1 = Num1 + LengthReadIn1
            Return LengthReadIn1
        Else
            Return -1
        End If

    End Function
    ''' <summary>
    ''' Runs the same scan as FindLengthBe: each '^' byte raises the shared DataLong by one, and the
    ''' index of the byte that brings it to Posin1 is returned, or -1 when the block runs out,
    ''' leaving DataLong at the count so far.
    ''' </summary>
    Function FindLengthBe1(ByVal list() As Byte, ByVal Posin1 As Integer) As Integer
        ' Find posin1 before start of data that postion is Posin1
        'Posin1 start 1
        'return array of list 
        Dim Num As Integer = 0
        Dim List1(0) As Byte
        List1 = System.Text.Encoding.Default.GetBytes("^")
        For Num = 0 To list.Length - 1
            If list(Num) <> List1(0) Then Continue For
            DataLong = DataLong + 1
            If Posin1 <> DataLong Then Continue For
            Return Num
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Finds the byte offset of record Posin by scanning the whole file from byte 3. The counter
    ''' starts at -1, so the first '^' counts as record 0, and Posin = 0 gives the first marker's
    ''' offset.
    ''' </summary>
    Function ComputeLengthBe(ByVal Sfn As String, ByVal Posin As Integer)
        ' Sfn file name with full path
        ' Posin input Inv No
        ' return -1 (invoice not found) or file pointer
        Dim LengTotal As Integer
        Dim LengthMax1, LengthReadIn1 As Integer
        Dim DataList1() As Byte = New Byte() {}
        Dim Sr1 As IO.StreamReader
        Dim Num1 As Integer = 0
        ReDim DataList1(100000)
        LengTotal = DataLong
        DataLong = -1
        Sr1 = New IO.StreamReader(Sfn, System.Text.Encoding.UTF8)
        LengthMax1 = Sr1.BaseStream.Length()
        Sr1.Close()
        Num1 = 3
        Do
            Sr1 = New IO.StreamReader(Sfn, System.Text.Encoding.UTF8)
            Sr1.BaseStream.Seek(Num1, IO.SeekOrigin.Begin)
            LengthReadIn1 = 100000
            If Num1 + 100000 > LengthMax1 Then
                LengthReadIn1 = LengthMax1 - Num1
                ReDim DataList1(LengthReadIn1)
            End If
            Sr1.BaseStream.Read(DataList1, 0, LengthReadIn1)
            Sr1.Close()
            LengthReadIn1 = FindLengthBe(DataList1, Posin)

            If LengthReadIn1 < 0 Then Num1 = Num1 + 100000
        Loop While Num1 < LengthMax1 And LengthReadIn1 < 0
        DataLong = LengTotal
        If LengthReadIn1 >= 0 Then
            LengthReadIn1 = Num1 + LengthReadIn1
            Return LengthReadIn1
        Else
            Return -1
        End If

    End Function
    ''' <summary>
    ''' Scans one block for '^' bytes, raising the shared DataLong by one for each and returning the
    ''' index of the one that makes it equal Posin1. When the block ends without a match it returns
    ''' -1 and leaves DataLong at the running count, so the next block's scan carries on from it.
    ''' The marker byte is the first byte of '^' in the system default encoding.
    ''' </summary>
    Function FindLengthBe(ByVal list() As Byte, ByVal Posin1 As Integer) As Integer
        ' Find posin1 before start of data that postion is Posin1
        'Posin1 start 1
        'return array of list 
        Dim Num As Integer = 0
        Dim List1(0) As Byte
        List1 = System.Text.Encoding.Default.GetBytes("^")
        For Num = 0 To list.Length - 1
            If list(Num) <> List1(0) Then Continue For
            DataLong = DataLong + 1
            If Posin1 <> DataLong Then Continue For
            Return Num
        Next
        Return -1
    End Function
#End Region

End Class
