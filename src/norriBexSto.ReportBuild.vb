' Builds a sales report for the date range set in m_picker1 and m_picker2, reading text files
' whose records begin with "^" and an eight-digit yyyyMMdd date, and treating their records as
' being in date order. For each file, either the .txt files in OpenDataDirStock or the single file
' in OpenTextDir1, a byte scan finds the first record on or after the start date. Lines are then
' read until one dated after the end date. Matching records add to running totals and to ArList as
' strings whose leading fields depend on Sht1, so sorting ArList sets the report order. The totals
' go to DisPlayNo(15) to DisPlayNo(18), then SetReportLayout and DrawReportPage draw the list.
Imports System.IO

Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sht1 picks the record layout: 0 to 4 list the text before the first "|", and 5 to 13 list
    ''' each "|"-separated segment with fields reordered. Returns 1 when a date picker cannot be
    ''' read and 0 in every other case.
    ''' </summary>
    Public Function BuildReport(ByVal Sht1 As Short) As Short

        Dim StartDate1 As Date
        Dim StartDate2 As Date
        Dim StartPosition As Point
        Dim StartPosition1 As String
        Dim LastDir1 As String
        Dim LastDir2 As String
        Dim SStartDate1 As String
        Dim SStartDate2 As String
        Dim Sw12 As IO.StreamWriter
        Dim a1 As Integer
        Dim a2 As Integer
        Dim a3 As Integer
        Dim a4 As Double
        Dim Count1 As Integer
        Dim Count2 As Integer
        Dim TotalAmount1 As Double
        Dim TotalAmount2 As Double
        Dim TotalAmount3 As Double
        Dim TotalAmount4 As Double


        Dim Filterlen As Integer
        Dim Filler2 As String
        Dim Filler1 As String
        Dim Filler3 As String
        Dim Filler4 As String
        Dim Filter As String

        Dim Reclen1 As Integer
        Dim Seekfrom As Integer
        ' SeekValue stays -1 unless the scan finds a record, and it is then turned into an
        ' absolute byte offset in the file.
        Dim SeekValue As Integer
        ' SeekEnd is reused: first as the file length, then as the index of "~", then as the index
        ' of the next "|".
        Dim SeekEnd As Integer
        Dim BufferAry() As Byte
        Dim FilterAry() As Byte
        Dim FilterAry1() As Byte
        Dim NSr1 As String
        Dim BarcodeT2 As String
        Dim ForestDirectory1 As IO.DirectoryInfo
        Dim ForestFiles As IO.FileInfo()
        Dim ForestFilek1 As IO.FileInfo
        Dim Mysta1 As String
        Dim Mysta2 As String


        '入力チェック
        Try
            ' Both date checks run before ShowWaitCursor, so returning 1 here leaves no wait
            ' cursor to hide.
            StartDate1 = m_picker1.Value '　日付

        Catch Exp As System.Exception
            Filler = Translate("Date error", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
            BuildReport = 1
            Exit Function
        End Try

        Try
            StartDate2 = m_picker2.Value '　日付

        Catch Exp As System.Exception
            Filler = Translate("Date error", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
            BuildReport = 1
            Exit Function
        End Try

        StartPosition.X = 0
        StartPosition.Y = 0
        PictureBox7.Location = StartPosition


        ' PictureBox7 is moved to the origin and given a fresh image from MakeBitmap4, sized to
        ' the box, before any data is read.
        PictureBox7.Image = MakeBitmap4(PictureBox7.Width, PictureBox7.Height)

        ' Overwrites the file (append is False) with the range as unpadded year/month/day pairs
        ' split by a comma, taken straight from the pickers.
        Sw12 = New StreamWriter(OpenDataDirTemp & "\Salesreportdate.txt", False, System.Text.Encoding.UTF8)
        SStartDate1 = CStr(m_picker1.Value.Year) & "/" & CStr(m_picker1.Value.Month) & "/" & CStr(m_picker1.Value.Day) & ","
        SStartDate1 = SStartDate1 & CStr(m_picker2.Value.Year) & "/" & CStr(m_picker2.Value.Month) & "/" & CStr(m_picker2.Value.Day)
        Sw12.WriteLine(SStartDate1)
        Sw12.Close()

        '　ArrayListオブジェクトの作成する
        ArList = New ArrayList
        ' Month and day are zero-padded so each key is exactly eight digits; month 3 becomes "03".
        ' Only then does string comparison with the record dates follow date order.
        If StartDate1.Month > 9 Then
            SStartDate1 = CStr(StartDate1.Year) & CStr(StartDate1.Month)
        Else
            SStartDate1 = CStr(StartDate1.Year) & "0" & CStr(StartDate1.Month)
        End If
        If StartDate1.Day > 9 Then
            SStartDate1 = SStartDate1 & CStr(StartDate1.Day)
        Else
            SStartDate1 = SStartDate1 & "0" & CStr(StartDate1.Day)
        End If
        If StartDate2.Month > 9 Then
            SStartDate2 = CStr(StartDate2.Year) & CStr(StartDate2.Month)
        Else
            SStartDate2 = CStr(StartDate2.Year) & "0" & CStr(StartDate2.Month)
        End If
        If StartDate2.Day > 9 Then
            SStartDate2 = SStartDate2 & CStr(StartDate2.Day)
        Else
            SStartDate2 = SStartDate2 & "0" & CStr(StartDate2.Day)
        End If

        ShowWaitCursor()

        ' FilterAry holds just the "^" byte, used as a cheap first test before the full key
        ' comparison.
        ReDim FilterAry(1)
        FilterAry = System.Text.Encoding.UTF8.GetBytes("^")

        ' ReDim 100000 gives 100001 elements, while each read fills indexes 0 to 99999.
        ReDim BufferAry(100000)

        ' The search key is "^" plus the start date, nine bytes in UTF-8, since every character is
        ' ASCII.
        StartPosition1 = "^" & SStartDate1
        Filterlen = System.Text.Encoding.UTF8.GetBytes(StartPosition1).Length
        ReDim FilterAry1(Filterlen)
        FilterAry1 = System.Text.Encoding.UTF8.GetBytes(StartPosition1)

        LastDir1 = ""
        LastDir2 = ""
        ' The loop below overwrites the shared OpenTextDir1 with each file path, so the caller's
        ' value is saved here and restored after the loop.
        LastDir1 = OpenTextDir1

        ' Each path is followed by a comma, so the splitting loop below finds exactly one comma
        ' per file.
        If MenuItem714.Checked Then
            ForestDirectory1 = New DirectoryInfo(OpenDataDirStock)
            ForestFiles = ForestDirectory1.GetFiles("*.txt")

            For Each ForestFilek1 In ForestFiles
                LastDir2 = LastDir2 & ForestFilek1.FullName & ","
            Next
        Else
            LastDir2 = OpenTextDir1 & ","

        End If
        Count2 = 0

        TotalAmount1 = 0
        TotalAmount2 = 0
        TotalAmount3 = 0
        TotalAmount4 = 0

        Do

            ' a1 is the comma ending the current path. When no comma is left, IndexOf returns -1
            ' and the outer loop ends.
            a1 = LastDir2.IndexOf(",", Count2)
            If a1 > 0 Then
                OpenTextDir1 = LastDir2.Substring(Count2, a1 - Count2)

                Sr34 = New IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)

                SeekEnd = Sr34.BaseStream.Length
                ' Scanning starts at byte 3, past the three bytes a UTF-8 byte order mark takes.
                Seekfrom = 3
                SeekValue = -1

                ' The step is the buffer size minus the key length plus one. For the nine-byte key
                ' that is 99992, so successive windows overlap by eight bytes and a key split
                ' across a window edge is still seen whole in the next window.
                Filterlen = 100000 - FilterAry1.Length + 1

                Do

                    ' Each pass seeks the base stream directly and reads raw bytes, bypassing the
                    ' reader's character decoding.
                    Sr34.BaseStream.Seek(Seekfrom, System.IO.SeekOrigin.Begin)
                    ' Cleared, a last and shorter window keeps no bytes of the window before.
                    Array.Clear(BufferAry, 0, 100000)
                    Sr34.BaseStream.Read(BufferAry, 0, 100000)

                    a2 = 0
                    For a3 = 0 To 100000
                        If BufferAry(a3) = FilterAry(0) Then
                            a2 = 0
                            ' The candidate is compared byte by byte, like a string comparison. A
                            ' smaller byte rejects it. A larger byte sets a2 to the full length,
                            ' so a record dated after the start date also counts as found, and an
                            ' equal byte just moves on.
                            For Count1 = 0 To FilterAry1.Length - 1
                                If BufferAry(a3 + Count1) < FilterAry1(Count1) Then
                                    Exit For
                                ElseIf BufferAry(a3 + Count1) > FilterAry1(Count1) Then
                                    a2 = FilterAry1.Length
                                    Exit For
                                End If
                                a2 = a2 + 1
                            Next
                            If a2 = FilterAry1.Length Then
                                SeekValue = a3
                                ' Exit Do leaves the window loop with Seekfrom unchanged, so
                                ' Seekfrom plus a3 below is the absolute offset of the matching
                                ' "^".
                                Exit Do
                            End If
                        End If
                    Next
                    ' The loop ends once the next window would start at or past the end of the
                    ' file. A file with no record on or after the start date leaves SeekValue at
                    ' -1.
                    Seekfrom = Seekfrom + Filterlen
                Loop Until Seekfrom >= SeekEnd

                Sr34.Close()


                ' Mysta1 is the ten-character field at 15 of EditFillerText. With TabA = 8 it is
                ' matched against the same field of each record.
                Mysta1 = EditFillerText.Substring(15, 10)


                ' A file with no record on or after the start date is skipped entirely.
                If SeekValue >= 0 Then

                    SeekValue = Seekfrom + SeekValue
                    Sr34 = New IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                    ' The position is set on the base stream before the first ReadLine, so reading
                    ' starts at the found "^".
                    Sr34.BaseStream.Position = SeekValue

                    Do While Sr34.Peek() <> -1

                        NSr1 = Sr34.ReadLine().ToString()
                        ' Characters 1 to 8, right after "^", are the record's yyyyMMdd date.
                        BarcodeT2 = NSr1.Substring(1, 8)

                        ' Fixed-width digit strings compare in date order, so <= keeps records up
                        ' to and including the end date.
                        If BarcodeT2 <= SStartDate2 Then
                            ' Fixed columns: 9 to 14 go to Filter, 15 to 24 to Mysta2, and the
                            ' trimmed text from 109 up to the first "~" to Filler2.
                            Filter = NSr1.Substring(9, 6)
                            SeekEnd = NSr1.IndexOf("~")

                            Mysta2 = NSr1.Substring(15, 10)
                            Filler2 = Trim(NSr1.Substring(109, SeekEnd - 109))

                            ' A record is counted when TabA is 23 or more, or when TabA is 8 and
                            ' its field at 15 equals Mysta1. Any other TabA counts nothing.
                            If TabA >= 23 Or (TabA = 8 And Mysta1 = Mysta2) Then
                                If Sht1 > 4 Then

                                    ' For Sht1 above 4, the text after the first "|" is a list of
                                    ' segments. Each segment adds to three totals and becomes its
                                    ' own list entry. A line with no "|" adds nothing.
                                    Reclen1 = NSr1.IndexOf("|")

                                    If Reclen1 > 0 Then
                                        Reclen1 = Reclen1 + 1
                                        Do
                                            SeekEnd = NSr1.IndexOf("|", Reclen1)
                                            If SeekEnd > 0 Then
                                                Filler3 = NSr1.Substring(Reclen1, SeekEnd - Reclen1)
                                                ' Each amount is twelve digits with two implied
                                                ' decimals, so "000000012345" adds 123.45.
                                                TotalAmount1 = TotalAmount1 + CDbl(Filler3.Substring(16, 12)) / 100
                                                TotalAmount2 = TotalAmount2 + CDbl(Filler3.Substring(40, 12)) / 100
                                                TotalAmount3 = TotalAmount3 + CDbl(Filler3.Substring(64, 12)) / 100

                                                ' Each case puts different fields first, and
                                                ' ArList.Sort later orders the report by them. From
                                                ' 6 on, the segment's first 16 characters are split
                                                ' off so another field can go in between. A Sht1
                                                ' above 13 adds totals but no entries.
                                                Select Case Sht1
                                                    Case 5
                                                        ArList.Add(BarcodeT2 & Mysta2 & Filler3 & "~" & Filter & "~" & Filler2 & "~")
                                                    Case 6
                                                        Filler1 = Filler3.Substring(0, 16)
                                                        Filler4 = Filler3.Substring(16)

                                                        ArList.Add(BarcodeT2 & Filler1 & Mysta2 & Filler4 & "~" & Filter & "~" & Filler2 & "~")

                                                    Case 7
                                                        ArList.Add(Mysta2 & BarcodeT2 & Filler3 & "~" & Filter & "~" & Filler2 & "~")
                                                    Case 8
                                                        Filler1 = Filler3.Substring(0, 16)
                                                        Filler4 = Filler3.Substring(16)

                                                        ArList.Add(Mysta2 & Filler1 & BarcodeT2 & Filler4 & "~" & Filter & "~" & Filler2 & "~")
                                                    Case 9
                                                        Filler1 = Filler3.Substring(0, 16)
                                                        Filler4 = Filler3.Substring(16)
                                                        ArList.Add(Filler1 & BarcodeT2 & Mysta2 & Filler4 & "~" & Filter & "~" & Filler2 & "~")

                                                    Case 10
                                                        Filler1 = Filler3.Substring(0, 16)
                                                        Filler4 = Filler3.Substring(16)
                                                        ArList.Add(Filler1 & Mysta2 & BarcodeT2 & Filler4 & "~" & Filter & "~" & Filler2 & "~")
                                                    Case 11
                                                        Filler1 = Filler3.Substring(0, 16)
                                                        Filler4 = Filler3.Substring(16)
                                                        ' Cases 11 to 13 keep only year and month (the first
                                                        ' six characters of the date) in the sort key. The
                                                        ' day is moved after the first "~", in front of
                                                        ' Filter.
                                                        ArList.Add(Filler1 & BarcodeT2.Substring(0, 6) & Mysta2 & Filler4 & "~" & BarcodeT2.Substring(6, 2) & Filter & "~" & Filler2 & "~")
                                                    Case 12
                                                        Filler1 = Filler3.Substring(0, 16)
                                                        Filler4 = Filler3.Substring(16)
                                                        ArList.Add(Filler1 & Mysta2 & BarcodeT2.Substring(0, 6) & Filler4 & "~" & BarcodeT2.Substring(6, 2) & Filter & "~" & Filler2 & "~")
                                                    Case 13
                                                        Filler1 = Filler3.Substring(0, 16)
                                                        Filler4 = Filler3.Substring(16)
                                                        ArList.Add(BarcodeT2.Substring(0, 6) & Filler1 & Mysta2 & Filler4 & "~" & BarcodeT2.Substring(6, 2) & Filter & "~" & Filler2 & "~")

                                                End Select

                                                ' Moves past the "|" just used. When no "|" is left,
                                                ' SeekEnd is -1, the loop ends, and Reclen1 points
                                                ' at the last segment.
                                                Reclen1 = SeekEnd + 1
                                            End If

                                        Loop Until SeekEnd < 0

                                        ' The segment after the final "|" has no closing "|", so
                                        ' it is handled here with the same sums and layouts as
                                        ' inside the loop.
                                        Filler3 = NSr1.Substring(Reclen1, NSr1.Length - Reclen1)
                                        TotalAmount1 = TotalAmount1 + CDbl(Filler3.Substring(16, 12)) / 100
                                        TotalAmount2 = TotalAmount2 + CDbl(Filler3.Substring(40, 12)) / 100
                                        TotalAmount3 = TotalAmount3 + CDbl(Filler3.Substring(64, 12)) / 100

                                        Select Case Sht1
                                            Case 5
                                                ArList.Add(BarcodeT2 & Mysta2 & Filler3 & "~" & Filter & "~" & Filler2 & "~")
                                            Case 6
                                                Filler1 = Filler3.Substring(0, 16)
                                                Filler4 = Filler3.Substring(16)

                                                ArList.Add(BarcodeT2 & Filler1 & Mysta2 & Filler4 & "~" & Filter & "~" & Filler2 & "~")

                                            Case 7
                                                ArList.Add(Mysta2 & BarcodeT2 & Filler3 & "~" & Filter & "~" & Filler2 & "~")
                                            Case 8
                                                Filler1 = Filler3.Substring(0, 16)
                                                Filler4 = Filler3.Substring(16)

                                                ArList.Add(Mysta2 & Filler1 & BarcodeT2 & Filler4 & "~" & Filter & "~" & Filler2 & "~")
                                            Case 9
                                                Filler1 = Filler3.Substring(0, 16)
                                                Filler4 = Filler3.Substring(16)

                                                ArList.Add(Filler1 & BarcodeT2 & Mysta2 & Filler4 & "~" & Filter & "~" & Filler2 & "~")
                                            Case 10
                                                Filler1 = Filler3.Substring(0, 16)
                                                Filler4 = Filler3.Substring(16)
                                                ArList.Add(Filler1 & Mysta2 & BarcodeT2 & Filler4 & "~" & Filter & "~" & Filler2 & "~")
                                            Case 11
                                                Filler1 = Filler3.Substring(0, 16)
                                                Filler4 = Filler3.Substring(16)
                                                ArList.Add(Filler1 & BarcodeT2.Substring(0, 6) & Mysta2 & Filler4 & "~" & BarcodeT2.Substring(6, 2) & Filter & "~" & Filler2 & "~")
                                            Case 12
                                                Filler1 = Filler3.Substring(0, 16)
                                                Filler4 = Filler3.Substring(16)
                                                ArList.Add(Filler1 & Mysta2 & BarcodeT2.Substring(0, 6) & Filler4 & "~" & BarcodeT2.Substring(6, 2) & Filter & "~" & Filler2 & "~")
                                            Case 13
                                                Filler1 = Filler3.Substring(0, 16)
                                                Filler4 = Filler3.Substring(16)
                                                ArList.Add(BarcodeT2.Substring(0, 6) & Filler1 & Mysta2 & Filler4 & "~" & BarcodeT2.Substring(6, 2) & Filter & "~" & Filler2 & "~")

                                        End Select


                                    End If

                                ElseIf Sht1 = 1 Then

                                    ' For Sht1 1 to 4, the entry is the text between "^" and the
                                    ' first "|", or the whole line after "^" when there is no "|".
                                    Reclen1 = NSr1.IndexOf("|")

                                    If Reclen1 > 0 Then
                                        Filler1 = NSr1.Substring(1, Reclen1 - 1)

                                        ArList.Add(BarcodeT2 & Mysta2 & Filler1)
                                    Else
                                        ArList.Add(BarcodeT2 & Mysta2 & NSr1.Substring(1))
                                    End If
                                    ' These layouts sum four twelve-digit amounts at fixed columns
                                    ' 61, 73, 85 and 97, each divided by 100.
                                    TotalAmount1 = TotalAmount1 + CDbl(NSr1.Substring(61, 12)) / 100
                                    TotalAmount2 = TotalAmount2 + CDbl(NSr1.Substring(73, 12)) / 100
                                    TotalAmount3 = TotalAmount3 + CDbl(NSr1.Substring(85, 12)) / 100
                                    TotalAmount4 = TotalAmount4 + CDbl(NSr1.Substring(97, 12)) / 100

                                ElseIf Sht1 = 2 Then
                                    Reclen1 = NSr1.IndexOf("|")

                                    If Reclen1 > 0 Then
                                        Filler1 = NSr1.Substring(1, Reclen1 - 1)
                                        ArList.Add(Mysta2 & Filler1)
                                    Else
                                        ArList.Add(Mysta2 & NSr1.Substring(1))
                                    End If
                                    TotalAmount1 = TotalAmount1 + CDbl(NSr1.Substring(61, 12)) / 100
                                    TotalAmount2 = TotalAmount2 + CDbl(NSr1.Substring(73, 12)) / 100
                                    TotalAmount3 = TotalAmount3 + CDbl(NSr1.Substring(85, 12)) / 100
                                    TotalAmount4 = TotalAmount4 + CDbl(NSr1.Substring(97, 12)) / 100

                                ElseIf Sht1 = 3 Then
                                    Reclen1 = NSr1.IndexOf("|")

                                    If Reclen1 > 0 Then
                                        Filler1 = NSr1.Substring(1, Reclen1 - 1)
                                        ArList.Add(Mysta2 & Filler1)
                                    Else
                                        ArList.Add(Mysta2 & NSr1.Substring(1))
                                    End If

                                    TotalAmount1 = TotalAmount1 + CDbl(NSr1.Substring(61, 12)) / 100
                                    TotalAmount2 = TotalAmount2 + CDbl(NSr1.Substring(73, 12)) / 100
                                    TotalAmount3 = TotalAmount3 + CDbl(NSr1.Substring(85, 12)) / 100
                                    TotalAmount4 = TotalAmount4 + CDbl(NSr1.Substring(97, 12)) / 100

                                ElseIf Sht1 = 4 Then
                                    Reclen1 = NSr1.IndexOf("|")

                                    If Reclen1 > 0 Then
                                        Filler1 = NSr1.Substring(1, Reclen1 - 1)
                                        ' Sht1 = 4 keeps only year and month of the date at the
                                        ' front, so the sort groups entries by month and then by
                                        ' Mysta2.
                                        ArList.Add(BarcodeT2.Substring(0, 6) & Mysta2 & Filler1)
                                    Else
                                        ArList.Add(BarcodeT2.Substring(0, 6) & Mysta2 & NSr1.Substring(1))
                                    End If

                                    TotalAmount1 = TotalAmount1 + CDbl(NSr1.Substring(61, 12)) / 100
                                    TotalAmount2 = TotalAmount2 + CDbl(NSr1.Substring(73, 12)) / 100
                                    TotalAmount3 = TotalAmount3 + CDbl(NSr1.Substring(85, 12)) / 100
                                    TotalAmount4 = TotalAmount4 + CDbl(NSr1.Substring(97, 12)) / 100

                                ElseIf Sht1 = 0 Then

                                    Reclen1 = NSr1.IndexOf("|")
                                    ' For Sht1 = 0 only records whose amount at 85 is positive are
                                    ' listed.
                                    a4 = CLng(NSr1.Substring(85, 12)) / 100


                                    ' Records whose amount is zero or negative add neither an
                                    ' entry nor any total.
                                    If a4 > 0 Then
                                        If Reclen1 > 0 Then
                                            Filler1 = NSr1.Substring(1, Reclen1 - 1)
                                            SStartDate1 = Filler1


                                            ArList.Add(Mysta2 & Filler1)
                                        Else
                                            SStartDate1 = Filler1

                                            ArList.Add(Mysta2 & NSr1.Substring(1))
                                        End If

                                        TotalAmount1 = TotalAmount1 + CDbl(NSr1.Substring(61, 12)) / 100
                                        TotalAmount2 = TotalAmount2 + CDbl(NSr1.Substring(73, 12)) / 100
                                        TotalAmount3 = TotalAmount3 + CDbl(NSr1.Substring(85, 12)) / 100
                                        TotalAmount4 = TotalAmount4 + CDbl(NSr1.Substring(97, 12)) / 100

                                    End If
                                End If
                            End If

                        ElseIf BarcodeT2 > SStartDate2 Then
                            ' Records are taken as being in date order, so the first one past the
                            ' end date stops reading this file.
                            Exit Do

                        End If

                    Loop

                    Sr34.Close()

                End If
                ' Moves past the comma to the next path.
                Count2 = a1 + 1
            End If
        Loop Until a1 < 0


        ' Restores the shared OpenTextDir1 saved before the loop.
        OpenTextDir1 = LastDir1

        ' FormatNumber rounds each total to DDot2 decimals before it is shown.
        TotalAmount1 = FormatNumber(TotalAmount1, DDot2, TriState.True, TriState.True, TriState.True)
        TotalAmount2 = FormatNumber(TotalAmount2, DDot2, TriState.True, TriState.True, TriState.True)
        TotalAmount3 = FormatNumber(TotalAmount3, DDot2, TriState.True, TriState.True, TriState.True)
        TotalAmount4 = FormatNumber(TotalAmount4, DDot2, TriState.True, TriState.True, TriState.True)

        ' Display strings use two decimals, digit grouping, and parentheses for negatives, so a
        ' total of -5 shows as (5.00).
        DisPlayNo(15) = FormatNumber(TotalAmount1, 2, TriState.True, TriState.True, TriState.True)
        DisPlayNo(16) = FormatNumber(TotalAmount2, 2, TriState.True, TriState.True, TriState.True)
        DisPlayNo(17) = FormatNumber(TotalAmount3, 2, TriState.True, TriState.True, TriState.True)
        DisPlayNo(18) = FormatNumber(TotalAmount4, 2, TriState.True, TriState.True, TriState.True)

        ' Sorting the built strings gives the report order, so the leading fields chosen per Sht1
        ' decide it.
        ArList.Sort()

        LineNO = 1


        If ArList.Count > 0 Then
            ' Tab8 records which layout is shown. The display slots 21 to 35 are emptied before
            ' SetReportLayout fills in the ones this layout uses.
            Tab8 = Sht1

            For ACountd1 = 21 To 35
                DisPlayNo(ACountd1) = ""
            Next

            Call SetReportLayout(Sht1)

            ' ACountd1 served as the loop counter above. It is reset to 0, together with
            ' AUpButtom, before DrawReportPage draws.
            ACountd1 = 0
            AUpButtom = 0

            ' Drawing starts from the first entry because ACountd1 and AUpButtom were just reset
            ' to 0.
            DrawReportPage()

        Else
            HideWaitCursor()
            Filler = Translate("Data not found", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
            ' The function returns here without assigning BuildReport, so it returns 0, the same
            ' as on success. An empty ArList tells the two cases apart.
            Exit Function
        End If

        Label18.Focus()

        ' The wait cursor is hidden on both the success path and the no-data path.
        HideWaitCursor()

        ' 0 is the success result. The no-data path also returns 0.
        BuildReport = 0

    End Function

End Class
