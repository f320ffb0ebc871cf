' Builds and drives a month calendar kept in the shared DisPlayNo array as 56 cells indexed row *
' 7 + column. Cells 0 to 13 hold the year, month and weekday headings, and cells 14 to 55 hold day
' numbers with marker suffixes. FillCalendarMonth fills those cells from the sales text file at
' OpenTextDir1, marks days that have records, and stores day and month totals in DisPlayNo(100).
' It rebuilds the grid only when the year and month differ from TempYearMonth. The arrow-key and
' mouse handlers move the selection held in CalendarRow, CalendarColumn and StartSeqNo, then call
' DrawCalendar. Enter passes the selected day to ShowSalesFileAtKey.
Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the selected cell with the arrow keys by recomputing the cell index as CalendarRow * 7
    ''' + CalendarColumn, and opens the selected day's records on Enter.
    ''' </summary>
    Private Sub Label16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Label16.KeyDown
        Dim AfterSubSeqNo As Integer

        If e.KeyCode = Keys.Left Then
            CalendarColumn = CalendarColumn - 1
            AfterSubSeqNo = CalendarRow * 7 + CalendarColumn
            StartSeqNo = AfterSubSeqNo
            ' An index of 13 or less lands in the heading rows, so the index is pushed back by one
            ' cell. From cell 14, Left gives 13, which becomes 14 again and gets "^" appended.
            If AfterSubSeqNo > 13 Then
                Tdate1Wr(AfterSubSeqNo)
            Else
                AfterSubSeqNo = AfterSubSeqNo + 1
                StartSeqNo = AfterSubSeqNo
                ' "^" is the same suffix FillCalendarMonth puts on the leading days of the
                ' previous month, and picturebox5_MouseUp reads it as a step back one month.
                DisPlayNo(AfterSubSeqNo) = DisPlayNo(AfterSubSeqNo) & "^"
                Tdate1Wr(AfterSubSeqNo)
            End If

            DrawCalendar()
        End If

        If e.KeyCode = Keys.Right Then
            CalendarColumn = CalendarColumn + 1
            AfterSubSeqNo = CalendarRow * 7 + CalendarColumn
            StartSeqNo = AfterSubSeqNo
            ' 56 is the first index past the last grid cell (row 7, column 6 = 55). Stepping past
            ' it pulls the index back one cell and appends "!", the suffix used for next-month
            ' days.
            If AfterSubSeqNo < 56 Then
                Tdate1Wr(AfterSubSeqNo)
            Else
                AfterSubSeqNo = AfterSubSeqNo - 1
                StartSeqNo = AfterSubSeqNo
                DisPlayNo(AfterSubSeqNo) = DisPlayNo(AfterSubSeqNo) & "!"
                Tdate1Wr(AfterSubSeqNo)
            End If

            DrawCalendar()
        End If

        If e.KeyCode = Keys.Up Then
            CalendarRow = CalendarRow - 1
            AfterSubSeqNo = CalendarRow * 7 + CalendarColumn
            StartSeqNo = AfterSubSeqNo
            ' Moving up from row 2 gives an index in rows 0 or 1. Adding 7 returns it to the same
            ' column of row 2 before "^" is appended.
            If AfterSubSeqNo > 13 Then
                Tdate1Wr(AfterSubSeqNo)
            Else
                AfterSubSeqNo = AfterSubSeqNo + 7
                StartSeqNo = AfterSubSeqNo
                DisPlayNo(AfterSubSeqNo) = DisPlayNo(AfterSubSeqNo) & "^"
                Tdate1Wr(AfterSubSeqNo)
            End If
            DrawCalendar()
        End If

        If e.KeyCode = Keys.Down Then
            CalendarRow = CalendarRow + 1
            AfterSubSeqNo = CalendarRow * 7 + CalendarColumn
            StartSeqNo = AfterSubSeqNo

            ' Moving down from row 7 gives 56 or more. Subtracting 7 returns it to the same column
            ' of row 7 before "!" is appended.
            If AfterSubSeqNo < 56 Then
                Tdate1Wr(AfterSubSeqNo)
            Else
                AfterSubSeqNo = AfterSubSeqNo - 7
                StartSeqNo = AfterSubSeqNo
                DisPlayNo(AfterSubSeqNo) = DisPlayNo(AfterSubSeqNo) & "!"
                Tdate1Wr(AfterSubSeqNo)
            End If
            DrawCalendar()
        End If

        ' Only a cell carrying "$" (the day has records) or "#" (a record with a positive value in
        ' the field at 85) opens the record view.
        If e.KeyCode = Keys.Enter Then
            Dim Bunrui, DayLocation As String
            Dim DataCount As Integer
            Bunrui = DisPlayNo(StartSeqNo)
            DataCount = 0
            If Bunrui.IndexOf("$") >= 0 Then
                DataCount = DataCount + 1
            End If
            If Bunrui.IndexOf("#") >= 0 Then
                DataCount = DataCount + 1
            End If

            If DataCount = 0 Then
                Filler = Translate("Data not found.", Language)
                MsgBox(Filler, , MessageTitle)
            Else
                ' Month and day are zero-padded to two digits each, so month 3 and day 5 append
                ' "0305" to the year. This matches the "^" plus yyyyMMdd key that the data file's
                ' lines start with.
                If Tdate1.Month > 9 Then
                    DayLocation = Tdate1.Year & Tdate1.Month
                Else
                    DayLocation = Tdate1.Year & "0" & Tdate1.Month
                End If

                If Tdate1.Day > 9 Then
                    DayLocation = DayLocation & Tdate1.Day
                Else
                    DayLocation = DayLocation & "0" & Tdate1.Day
                End If
                FillerSeqNotext = "^" & DayLocation
                Panel7.Visible = False
                UpbotBoolen = 0
                ShowSalesFileAtKey()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills DisPlayNo for the month of Cyear/Cmonth and computes totals for day Cday. A month
    ''' change rescans the file and rebuilds every cell. A repeat call for the same month only
    ''' re-sums the chosen day, starting from the offset cached in MonthPoint.
    ''' </summary>
    Private Sub FillCalendarMonth(ByVal Cyear As Integer, ByVal Cmonth As Integer, ByVal Cday As Integer)
        Dim Num1, DayNum, MonthDay, ThisMonthDay1, ThisWeek1 As Long
        Dim ThisYear4, ThisYear100, ThisYear400 As Long
        Dim Num2, Num3 As Integer
        Dim MonthYear As String
        Dim DecisionChar, SaveDataBuf As String
        Dim ReadBuf, BufByte, ReadBuf3 As Byte()
        Dim j, MonthPoint1, TokenPoint3, TokenPoint4, reset_file_path_Start, len_readBuf As Integer
        Dim ReadSales, ReadSales1, ReadSaleOrder As String
        Dim ReadSales2, ReadSales3, ReadSales4, ReadSales5, ReadSales6 As Double
        Dim reset_file_path_Size, Num6 As Integer
        Dim ReadSales7, ReadSales8, ReadSales9, ReadSales10, ReadSales11 As Double
        Dim ThisMonthNo, ThisDayNo As Short

        ' Gregorian leap rule: divisible by 4 and not by 100, or divisible by 400. A year
        ' divisible by 100 but not by 400 fails both tests and keeps 28 days.
        ThisYear4 = Cyear Mod 4
        ThisYear100 = Cyear Mod 100
        ThisYear400 = Cyear Mod 400
        If ThisYear4 = 0 And ThisYear100 <> 0 Or ThisYear4 = 0 And ThisYear100 = 0 And ThisYear400 = 0 Then
            ThisMonthNo = 29
        Else
            ThisMonthNo = 28
        End If
        ThisMonthDay1 = 0
        ' For a month outside 1 to 12, ThisMonthDay1 stays 0, so the day loop below places no
        ' days.
        Select Case Cmonth
            Case 2
                ThisMonthDay1 = ThisMonthNo
            Case 1, 3, 5, 7, 8, 10, 12
                ThisMonthDay1 = 31
            Case 4, 6, 9, 11
                ThisMonthDay1 = 30
        End Select

        Dim Datestring As String = Cyear & "/" & Cmonth & "/1"
        Dim dates As Date = CDate(Datestring)

        ' Weekday with Sunday as the first day returns 1 to 7. Subtracting one gives the 0-based
        ' column of the 1st, matching the Sun to Sat headings in cells 7 to 13.
        ThisWeek1 = Weekday(dates, vbSunday)
        ThisWeek1 = ThisWeek1 - 1

        ' yyyyMM key with a zero-padded month. It is compared against TempYearMonth and against
        ' characters 1 to 6 of each file line.
        If Cmonth > 9 Then
            MonthYear = Cyear & Cmonth
        Else
            MonthYear = Cyear & "0" & Cmonth
        End If

        Call ShowWaitCursor()

        ' TempYearMonth caches the month that is currently built, so moving within one month skips
        ' the full file scan.
        If MonthYear <> TempYearMonth Then
            TempYearMonth = MonthYear
            Num1 = 0

' Clears cells 0 through 56 and writes the headings: year in 2, month in 4, weekday names in 7 to
' 13.
innter141:
            DisPlayNo(Num1) = ""

            Select Case Num1
                Case 1
                    DisPlayNo(Num1) = ""
                Case 2
                    DisPlayNo(Num1) = Cyear
                Case 3
                    DisPlayNo(Num1) = "Year"
                Case 4
                    DisPlayNo(Num1) = Cmonth & "M"
                Case 5
                    DisPlayNo(Num1) = ""
                Case 7
                    DisPlayNo(Num1) = "Sun"
                Case 8
                    DisPlayNo(Num1) = "Mon"
                Case 9
                    DisPlayNo(Num1) = "Tue"
                Case 10
                    DisPlayNo(Num1) = "Wed"
                Case 11
                    DisPlayNo(Num1) = "Thu"
                Case 12
                    DisPlayNo(Num1) = "Fri"
                Case 13
                    DisPlayNo(Num1) = "Sat"
            End Select

            Num1 = Num1 + 1
            If Num1 <= 56 Then GoTo innter141
            ' Day d goes to cell 13 + d + ThisWeek1. If the 1st is a Wednesday (ThisWeek1 = 3),
            ' day 1 lands in cell 17 (row 2, column 3) and day 31 in cell 47. MonthDay ends on the
            ' last day's cell.
            For DayNum = 1 To ThisMonthDay1
                MonthDay = 13 + DayNum + ThisWeek1
                DisPlayNo(MonthDay) = DayNum
            Next DayNum

            If Cmonth > 9 Then
                MonthYear = Cyear & Cmonth
            Else
                MonthYear = Cyear & "0" & Cmonth
            End If

            ReDim ReadBuf(1)
            ReadBuf = System.Text.Encoding.UTF8.GetBytes("^")
            ReDim BufByte(100000)
            ' Search pattern "^" plus yyyyMM. ReadBuf holds only "^", a cheap first-byte test
            ' before the full comparison.
            DecisionChar = "^" & MonthYear
            len_readBuf = System.Text.Encoding.UTF8.GetBytes(DecisionChar).Length
            ReDim ReadBuf3(len_readBuf)
            ReadBuf3 = System.Text.Encoding.UTF8.GetBytes(DecisionChar)

            Sr34 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
            reset_file_path_Size = Sr34.BaseStream.Length
            ' Scanning starts at byte 3, past the three bytes a UTF-8 byte order mark takes.
            reset_file_path_Start = 3
            TokenPoint4 = -1
            ' Each chunk advances by 100000 minus the pattern length plus one. Consecutive chunks
            ' then overlap by pattern-length minus one bytes, so a match that straddles a chunk
            ' boundary is found whole in the next chunk.
            len_readBuf = 100000 - ReadBuf3.Length + 1

vbot2:
            Sr34.BaseStream.Seek(reset_file_path_Start, System.IO.SeekOrigin.Begin)
            Sr34.BaseStream.Read(BufByte, 0, 100000)
            TokenPoint3 = 0
            j = 0

vbot3:
            ' A match needs every pattern byte to agree. The first mismatch jumps to vbot4 to try
            ' the next start position.
            If BufByte(j) = ReadBuf(0) Then
                TokenPoint3 = 0
                For DayNum = 0 To ReadBuf3.Length - 1
                    If BufByte(j + DayNum) = ReadBuf3(DayNum) Then
                        TokenPoint3 = TokenPoint3 + 1
                    Else
                        GoTo vbot4
                    End If
                Next
                If TokenPoint3 = ReadBuf3.Length Then
                    TokenPoint4 = j
                    GoTo vbot5
                End If
            End If
vbot4:
            j = j + 1
            If j <= 100000 Then GoTo vbot3

            ' No match in this chunk, so the next overlapping chunk is read until the file length
            ' is passed. TokenPoint4 stays -1 if the month never appears.
            reset_file_path_Start = reset_file_path_Start + len_readBuf
            If reset_file_path_Start < reset_file_path_Size Then GoTo vbot2
vbot5:
            Sr34.Close()

            If TokenPoint4 >= 0 Then
                ' Converts the in-chunk index into an absolute byte offset of the month's first
                ' line.
                TokenPoint4 = reset_file_path_Start + TokenPoint4
                Sr34 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                ' The position is set before any read, so the reader starts decoding exactly at
                ' the matched line.
                Sr34.BaseStream.Position = TokenPoint4
                Do While Sr34.Peek <> -1
                    ReadSales = Sr34.ReadLine.ToString()
                    ' Line layout relied on here: character 0 is "^", characters 1 to 6 are
                    ' yyyyMM, and 7 to 8 are the day.
                    ReadSales1 = ReadSales.Substring(1, 6)
                    If ReadSales1 = MonthYear Then
                        Num1 = CInt(ReadSales.Substring(7, 2))
                        ThisDayNo = 13 + Num1 + ThisWeek1
                        SaveDataBuf = DisPlayNo(ThisDayNo)
                        ' SaveDataBuf holds the cell text from before this line, so each day gets
                        ' at most one "$" and at most one "#", however many records it has.
                        If SaveDataBuf.IndexOf("$") < 0 Then
                            DisPlayNo(ThisDayNo) = DisPlayNo(ThisDayNo) & "$"
                        End If
                        If SaveDataBuf.IndexOf("#") < 0 Then
                            SaveDataBuf = ReadSales.Substring(85, 12)
                            If CLng(SaveDataBuf) > 0 Then
                                DisPlayNo(ThisDayNo) = DisPlayNo(ThisDayNo) & "#"
                            End If
                        End If
                    End If
                    ' The loop stops at the first later month, so lines must be sorted ascending
                    ' by their yyyyMM key.
                    If ReadSales1 > MonthYear Then
                        Exit Do
                    End If
                Loop
                Sr34.Close()
            End If

            If Cmonth > 9 Then
                MonthYear = Cyear & Cmonth
            Else
                MonthYear = Cyear & "0" & Cmonth
            End If

            Num6 = 0
            ReadSales2 = 0
            ReadSales3 = 0
            ReadSales4 = 0
            ReadSales5 = 0
            ReadSales10 = 0
            ReadSales7 = 0
            ReadSales8 = 0
            ReadSales9 = 0
            ReadSales11 = 0
            ReadSales6 = 0
            ' Second pass over the same lines. Fields at 61, 73, 85 and 97 are summed for Cday
            ' alone and for the whole month, along with a count of lines for each.
            If TokenPoint4 >= 0 Then
                Sr34 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr34.BaseStream.Position = TokenPoint4
                Do While Sr34.Peek <> -1
                    ReadSales = Sr34.ReadLine.ToString()
                    ReadSales1 = ReadSales.Substring(1, 6)
                    If ReadSales1 = MonthYear Then
                        Num6 = ReadSales.Substring(7, 2)
                        If Num6 = Cday Then
                            ' Each field is 12 digits in hundredths, so "000000012345" adds
                            ' 123.45.
                            ReadSales2 = ReadSales2 + CDbl(ReadSales.Substring(61, 12)) / 100
                            ReadSales3 = ReadSales3 + CDbl(ReadSales.Substring(73, 12)) / 100
                            ReadSales4 = ReadSales4 + CDbl(ReadSales.Substring(85, 12)) / 100
                            ReadSales11 = ReadSales11 + CDbl(ReadSales.Substring(97, 12)) / 100
                            ReadSales10 = ReadSales10 + 1
                        End If
                        ReadSales5 = ReadSales5 + CDbl(ReadSales.Substring(61, 12)) / 100
                        ReadSales7 = ReadSales7 + CDbl(ReadSales.Substring(73, 12)) / 100
                        ReadSales8 = ReadSales8 + CDbl(ReadSales.Substring(85, 12)) / 100
                        ReadSales6 = ReadSales6 + CDbl(ReadSales.Substring(97, 12)) / 100
                        ReadSales9 = ReadSales9 + 1
                    End If
                    If ReadSales1 > MonthYear Then
                        Exit Do
                    End If
                Loop
                Sr34.Close()
            End If

            ' Cached absolute offset of the month's first line, or -1, reused by the same-month
            ' branch below.
            MonthPoint = TokenPoint4

            ' Rounds each total to DDot2 decimal places by formatting it and converting the result
            ' back to Double.
            ReadSales2 = FormatNumber(ReadSales2, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales3 = FormatNumber(ReadSales3, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales4 = FormatNumber(ReadSales4, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales5 = FormatNumber(ReadSales5, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales6 = FormatNumber(ReadSales6, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales7 = FormatNumber(ReadSales7, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales8 = FormatNumber(ReadSales8, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales11 = FormatNumber(ReadSales11, DDot2, TriState.True, TriState.True, TriState.True)

            ' DisPlayNo(100) holds ten "~"-terminated fields. The first five are for the day:
            ' three sums, line count, and the fourth sum. The last five are the same figures for
            ' the month.
            ReadSaleOrder = FormatNumber(ReadSales2, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales3, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales4, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales10, 0, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales11, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales5, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales7, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales8, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales9, 0, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales6, 2, TriState.True, TriState.True, TriState.True) & "~"
            DisPlayNo(100) = ReadSaleOrder
            ' Cells after the last day up to 55 get next-month numbers 1, 2, … with "!". A last
            ' day in cell 47 fills cells 48 to 55 with 1! to 8!.
            If MonthDay < 55 Then
                Num2 = 55 - MonthDay
                MonthDay = MonthDay + 1
                For Num3 = 1 To Num2
                    DisPlayNo(MonthDay) = Num3
                    DisPlayNo(MonthDay) = DisPlayNo(MonthDay) & "!"
                    MonthDay = MonthDay + 1
                Next
            End If

            ' The day before the 1st is the previous month's last day. The ThisWeek1 leading cells
            ' from 14 count up to it with "^". A 30-day previous month and ThisWeek1 = 3 give 28^,
            ' 29^, 30^ in cells 14 to 16.
            dates = DateAdd(DateInterval.Day, -1, dates)
            Num1 = dates.Day
            Num2 = Num1 - ThisWeek1 + 1
            For DayNum = 0 To ThisWeek1 - 1
                Num1 = 14 + DayNum
                DisPlayNo(Num1) = Num2
                DisPlayNo(Num1) = DisPlayNo(Num1) & "^"
                Num2 = Num2 + 1
            Next

            ' Selects the requested day's cell using the same placement formula as the day loop.
            StartSeqNo = 13 + Cday + ThisWeek1
        Else
            ' Same month as last time: the key becomes yyyyMMdd, and only lines for that exact day
            ' are summed.
            If Cmonth > 9 Then
                MonthYear = Cyear & Cmonth
            Else
                MonthYear = Cyear & "0" & Cmonth
            End If
            If Cday > 9 Then
                MonthYear = MonthYear & Cday
            Else
                MonthYear = MonthYear & "0" & Cday
            End If

            ReadSales2 = 0
            ReadSales3 = 0
            ReadSales4 = 0
            ReadSales5 = 0
            ReadSales9 = 0
            ReadSales10 = 0
            ReadSales7 = 0
            ReadSales8 = 0
            ReadSales11 = 0
            ReadSales6 = 0

            MonthPoint1 = MonthPoint
            If MonthPoint1 >= 0 Then
                ' reset_file_path_Start is never assigned on this branch and stays 0, so reading
                ' starts at MonthPoint itself.
                TokenPoint4 = reset_file_path_Start + MonthPoint1
                Sr34 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
                Sr34.BaseStream.Position = TokenPoint4
                Do While Sr34.Peek <> -1
                    ReadSales = Sr34.ReadLine.ToString()
                    ReadSales1 = ReadSales.Substring(1, 8)
                    If ReadSales1 = MonthYear Then
                        ReadSales2 = ReadSales2 + CDbl(ReadSales.Substring(61, 12)) / 100
                        ReadSales3 = ReadSales3 + CDbl(ReadSales.Substring(73, 12)) / 100
                        ReadSales4 = ReadSales4 + CDbl(ReadSales.Substring(85, 12)) / 100
                        ReadSales11 = ReadSales11 + CDbl(ReadSales.Substring(97, 12)) / 100
                        ReadSales10 = ReadSales10 + 1
                    End If
                    ' Within the month, earlier days compare lower and are skipped. The first
                    ' later day ends the loop.
                    If ReadSales1 > MonthYear Then
                        Exit Do
                    End If
                Loop
                Sr34.Close()
            End If

            ' Keeps the text after the fifth "~", which is the month's five cached fields, so
            ' month totals are reused without re-reading them.
            MonthYear = DisPlayNo(100)
            TokenPoint4 = MonthYear.IndexOf("~")
            TokenPoint4 = MonthYear.IndexOf("~", TokenPoint4 + 1)
            TokenPoint4 = MonthYear.IndexOf("~", TokenPoint4 + 1)
            TokenPoint4 = MonthYear.IndexOf("~", TokenPoint4 + 1)
            TokenPoint4 = MonthYear.IndexOf("~", TokenPoint4 + 1)
            MonthYear = MonthYear.Substring(TokenPoint4 + 1)

            ReadSales2 = FormatNumber(ReadSales2, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales3 = FormatNumber(ReadSales3, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales4 = FormatNumber(ReadSales4, DDot2, TriState.True, TriState.True, TriState.True)
            ReadSales11 = FormatNumber(ReadSales11, DDot2, TriState.True, TriState.True, TriState.True)

            ReadSaleOrder = FormatNumber(ReadSales2, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales3, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales4, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales10, 0, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & FormatNumber(ReadSales11, 2, TriState.True, TriState.True, TriState.True) & "~"
            ReadSaleOrder = ReadSaleOrder & MonthYear

            DisPlayNo(100) = ReadSaleOrder
            StartSeqNo = 13 + Cday + ThisWeek1

        End If
        Call HideWaitCursor()
    End Sub
    ''' <summary>
    ''' Maps a click to a grid cell and reloads the calendar for the date in that cell. Clicks on
    ''' the heading rows are ignored.
    ''' </summary>
    Private Sub picturebox5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseUp
        Dim ColPoint, RowPoint As Integer
        Dim ReadSales2, ReadSales3, ReadSales4 As Integer
        Dim ReadSales7 As String

        ' Cell width WideNO + 1 and height SubWideNO + 1 are scaled by 1.06. Results are clamped
        ' to column 6 and row 7 so clicks past the edge hit the last cell.
        ColPoint = Int(e.X * 1.06 / (WideNO + 1))
        RowPoint = Int(e.Y * 1.06 / (SubWideNO + 1))
        If ColPoint >= 7 Then ColPoint = 6
        If RowPoint >= 8 Then RowPoint = 7
        ReadSales2 = RowPoint * 7 + ColPoint

        If ReadSales2 > 13 Then
            StartSeqNo = ReadSales2
            CalendarColumn = ColPoint
            CalendarRow = RowPoint
            ReadSales7 = DisPlayNo(ReadSales2)
            ReadSales3 = Tdate1.Year
            ReadSales4 = Tdate1.Month
            ' The data markers are stripped so only the day number and the month suffix remain.
            If ReadSales7.IndexOf("$") >= 0 Then ReadSales7 = ReadSales7.Replace("$", "")
            If ReadSales7.IndexOf("#") >= 0 Then ReadSales7 = ReadSales7.Replace("#", "")
            ' "!" marks a next-month day, with December wrapping to January of the following year.
            ' UpStartSeqNo is reset to -1.
            If ReadSales7.IndexOf("!") >= 0 Then
                ReadSales7 = ReadSales7.Replace("!", "")
                If Tdate1.Month = 12 Then
                    ReadSales3 = Tdate1.Year + 1
                    ReadSales4 = 1
                Else
                    ReadSales3 = Tdate1.Year
                    ReadSales4 = Tdate1.Month + 1
                End If
                UpStartSeqNo = -1
            End If
            ' "^" marks a previous-month day, with January wrapping to December of the prior year.
            If ReadSales7.IndexOf("^") >= 0 Then
                ReadSales7 = ReadSales7.Replace("^", "")
                If Tdate1.Month = 1 Then
                    ReadSales3 = Tdate1.Year - 1
                    ReadSales4 = 12
                Else
                    ReadSales3 = Tdate1.Year
                    ReadSales4 = Tdate1.Month - 1
                End If
                UpStartSeqNo = -1
            End If
            ' Builds Tdate1 from a year/month/day string and rebuilds the calendar for it. A click
            ' in another month changes the month key, so that month is fully rebuilt.
            Tdate1 = ReadSales3 & "/" & ReadSales4 & "/" & ReadSales7
            Call FillCalendarMonth(Tdate1.Year, Tdate1.Month, Tdate1.Day)
            DrawCalendar()
        End If

    End Sub
End Class
