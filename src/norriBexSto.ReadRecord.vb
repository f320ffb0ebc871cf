' Loads one record string into the form and its item file. ReadData splits the record at the first
' "|". The header before it fills the date picker, text boxes and check box. The item list after
' it is written as CR LF lines to the file at OpenTextDir3. ComputeLengthB then sums fixed columns
' of those lines into the shared totals and DisPlayNo. DrawItemList runs only once ComputeLengthB
' has set BButtomRecord. The tree handler turns the selected node into FillerDir, and the menu
' handler swaps Panel5 for Panel8 and picks a menu.
Option Strict Off
Option Explicit On

Imports TapiLib
Imports System.IO
Imports System.Text
Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Fs1 is cut down to its header here. With no "|", or a "|" at index 0, the whole string is
    ''' read as header. For example, "H~D~1~R|a|b" gives the header "H~D~1~R" and the lines "|a" and
    ''' "|b".
    ''' </summary>
    Function ReadData(ByVal Fs1 As String)

        Dim ItemCode As String
        Dim ItemDate4 As System.DateTime
        Dim ItemDate As String
        Dim ItemRef1 As String
        Dim ItemRef2 As String
        Dim X1 As Long
        Dim Sstring As String
        Dim Sstring0 As String
        Dim St As Integer
        Dim Res As Integer
        Dim Result As Integer
        Dim Result1 As Integer
        Dim Cnt As Integer

        ItemCode = ""
        ItemDate = ""
        ItemRef1 = ""
        ItemRef2 = ""
        Sstring = ""
        Sstring0 = ""

        St = 0
        Cnt = 0
        ' Everything after the first "|" is the item list. Each segment is rewritten as one line
        ' starting with "|"; an empty segment between two "|" gives no line.
        Result = Fs1.IndexOf("|")
        If Result > 0 Then
            Sstring = Fs1.Substring(Result + 1)
            Res = 0
            Do
                Result1 = Sstring.IndexOf("|", Res)
                If Result1 >= 0 Then
                    If Result1 > Res Then Sstring0 = Sstring0 & "|" & Sstring.Substring(Res, Result1 - Res) & vbCrLf
                    Res = Result1 + 1
                End If
            Loop Until Result1 < 0
            ' The last segment gets no vbCrLf because WriteLine adds one. If Fs1 ends in "|", this
            ' still adds a lone "|" line.
            Sstring0 = Sstring0 & "|" & Sstring.Substring(Res, Sstring.Length - Res)
            Fs1 = Fs1.Substring(0, Result)
        End If

        ' Header fields are split on "~". Only fields 0-3 are kept, and text after the last "~" is
        ' dropped.
        Do
            Result = Fs1.IndexOf("~", St)
            If Result >= 0 Then
                ' A "~" at index 0 leaves field 0 empty but still advances Cnt, so the later
                ' fields keep their positions.
                If Result > 0 Then
                    Select Case Cnt
                        Case 0
                            ItemCode = Fs1.Substring(St, Result - St)
                        Case 1
                            ItemDate = Fs1.Substring(St, Result - St)
                        Case 2
                            ItemRef1 = Fs1.Substring(St, Result - St)
                        Case 3
                            ItemRef2 = Fs1.Substring(St, Result - St)
                    End Select
                End If
                Cnt = Cnt + 1
                St = Result + 1
            End If
        Loop Until Result < 0
        ItemCode = Trim(ItemCode)
        Try
            ' Characters 1-4, 5-6 and 7-8 of the code are read as year, month and day, and the
            ' string is converted implicitly under Option Strict Off. Any failure, such as a short
            ' code, non-digits or an impossible day, falls back to today's date.
            ItemDate4 = (ItemCode.Substring(1, 4) & "/" & CStr(CInt(ItemCode.Substring(5, 2))) & "/" & CStr(CInt(ItemCode.Substring(7, 2))))
            m_picker.Value = ItemDate4
        Catch ex As Exception
            m_picker.Value = Now.Date
        End Try
        ' These are fixed columns of the trimmed code. No Try covers them, so a code shorter than
        ' 110 characters throws from here on.
        TextBox3.Text = Trim(ItemCode.Substring(15, 10))
        TextBox4.Text = Trim(ItemCode.Substring(109))
        TextBox5.Text = ItemDate
        If ItemRef1 = "1" Then
            CheckBox5.Checked = True
        Else
            CheckBox5.Checked = False
        End If
        TextBox2.Text = ItemRef2
        ' ItemDate is reused for characters 73-84, read as hundredths. For example, "000000012345"
        ' becomes 123.45 and shows as "123.45".
        ItemDate = ItemCode.Substring(73, 12)
        X1 = CLng(ItemDate)
        TextBox6.Text = FormatNumber(X1 / 100.0R, 2, TriState.True, TriState.True, TriState.True)
        BUpButtom = 0
        BCountd1 = 0
        ' -1 marks "no item lines". ComputeLengthB replaces it with the line count, and only then
        ' does DrawItemList run.
        BButtomRecord = -1
        SuppressScroll = 1
        VScrollBar3.Maximum = 0
        SuppressScroll = 0


        If Sstring0 <> "" Then
            ' Encoding.UTF8 writes a 3-byte preamble first. That is why the length is compared
            ' with 3 and the reader later starts at position 3.
            Dim Sw6 As New StreamWriter(OpenTextDir3, False, System.Text.Encoding.UTF8)
            ' Lines end in CR LF as on the device, also under Mono on Linux where WriteLine ends
            ' them in LF: BendPos and ItemUpdate look for vbCrLf.
            Sw6.NewLine = vbCrLf
            Sw6.WriteLine(Sstring0)
            Sw6.Close()

            Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
            St = CInt(Sr34.BaseStream.Length)
            Sr34.Close()
            If St > 3 Then
                ComputeLengthB()

                Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
                ' Positioning the base stream skips the preamble, so FillerSeq gets the first item
                ' line, trimmed.
                Sr34.BaseStream.Position = 3
                FillerSeq = Trim(Sr34.ReadLine.ToString)
            Else
                File.Delete(OpenTextDir3)
            End If
        ElseIf File.Exists(OpenTextDir3) Then
            File.Delete(OpenTextDir3)
        End If

        BDgId1 = 3
        If BButtomRecord >= 0 Then
            DrawItemList()
        End If
    End Function
    ''' <summary>
    ''' Reads every line of the item file and takes three 12-digit fields in hundredths: 17-28
    ''' quantity, 41-52 total, 65-76 earn. Offsets count from the leading "|" that ReadData puts on
    ''' each line. BLGrid1 gets the byte length, preamble included.
    ''' </summary>
    Function ComputeLengthB()
        Dim FlData As String
        Dim Dedu As Double
        Dim Flength As Integer
        Dim FlData2 As String

        BDataLong = 0

        Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
        Flength = CInt(Sr34.BaseStream.Length)
        Sr34.Close()
        BLGrid1 = Flength
        ItemTotal = 0
        ItemQuantity = 0
        ItemEarn = 0

        Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
        Do While Sr34.Peek <> -1
            FlData = Sr34.ReadLine.ToString

            FlData2 = FlData.Substring(41, 12)
            Dedu = CLng(FlData2) / 100.0R
            ItemTotal = ItemTotal + Dedu

            FlData2 = FlData.Substring(17, 12)
            Dedu = CLng(FlData2) / 100.0R
            ItemQuantity = ItemQuantity + Dedu

            FlData2 = FlData.Substring(65, 12)
            Dedu = CLng(FlData2) / 100.0R
            ItemEarn = ItemEarn + Dedu

            BDataLong = BDataLong + 1

        Loop

        Sr34.Close()
        ' Rounds to DDot2 places by formatting to text and parsing it back with CDbl.
        ItemTotal = CDbl(FormatNumber(ItemTotal, DDot2, TriState.True, TriState.True, TriState.True))
        ItemEarn = CDbl(FormatNumber(ItemEarn, DDot2, TriState.True, TriState.True, TriState.True))
        ItemTax = 0
        ' Tax is fixed at 0, so the grand total is the item total less ItemDiscount.
        ItemGrand = (ItemTotal) - ItemDiscount + ItemTax
        DisPlayNo(86) = FormatNumber(ItemTotal, 2, TriState.True, TriState.True, TriState.True)
        DisPlayNo(87) = FormatNumber(ItemTax, 2, TriState.True, TriState.True, TriState.True)
        DisPlayNo(88) = FormatNumber(ItemGrand, 2, TriState.True, TriState.True, TriState.True)
        DisPlayNo(89) = FormatNumber(ItemQuantity, 2, TriState.True, TriState.True, TriState.True)
        ' Slot 90 holds the average value per unit. For example, a total of 50.00 over a quantity
        ' of 4.00 shows "12.50".
        DisPlayNo(90) = FormatNumber(ItemTotal / ItemQuantity, 2, TriState.True, TriState.True, TriState.True)
        DisPlayNo(91) = FormatNumber(ItemEarn, 2, TriState.True, TriState.True, TriState.True)

        ' A line count of 0 or more replaces ReadData's -1, which lets DrawItemList run.
        ' BButtomRecord6 is one past the count.
        BButtomRecord = BDataLong
        BButtomRecord6 = BDataLong + 1


    End Function
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        FullDir = e.Node.FullPath
        ' Paths under "My Documents" are rooted at the user's documents folder, all others at
        ' FillerDir0.
        If FullDir.IndexOf("My Documents") >= 0 Then
            ' Replace swaps every occurrence, so "My Documents\Sales" becomes the documents folder
            ' path followed by "\Sales".
            FillerDir = FullDir.Replace("My Documents", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        Else
            FillerDir = FillerDir0 & "\" & FullDir
        End If
    End Sub

    ''' <summary>
    ''' Both branches hide Panel5 and show Panel8. Tab2 = 65 picks MainMenu10 and focuses the date
    ''' picker m_picker1. Any other value picks MainMenu11 and focuses Label30.
    ''' </summary>
    Private Sub MenuItem107_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem107.Click
        If Tab2 = 65 Then
            Panel5.Visible = False
            Panel8.Visible = True
            Me.Menu = MainMenu10
            m_picker1.Focus()
        Else
            Panel5.Visible = False
            Panel8.Visible = True
            Me.Menu = MainMenu11
            Label30.Focus()
        End If

    End Sub
End Class
