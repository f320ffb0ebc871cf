Imports System.Reflection

''' <summary>
''' Drives the search, history and calendar screens over seeded sales files. OpenSales, Visible,
''' Results and TapDay are the shared steps.
''' </summary>
Public Class SearchCalendarTests

    ''' <summary>Six paid invoices in February 2025, then March: the 3rd (one unpaid, one paid),
    ''' the 10th (unpaid), the 12th, 20th and 25th (paid). The list opens at the last one.</summary>
    Private Shared Sub Sales2025(ByVal dataDir As String)
        ' There are twelve invoices, so list positions run 1 to 12: the February six are 1–6, the
        ' two on 3 March are 7 and 8, and the 10th is 9.
        Dim records As New List(Of String)
        For Each day As String In New String() {"01", "03", "05", "07", "10", "12"}
            records.Add(FormDriver.SalesRecord("202502" & day & "090000", "C003", "Gamma Inc", 10, 10, FormDriver.Item("P003", 1, 10)))
        Next
        records.Add(FormDriver.SalesRecord("20250303093000", "C001", "Acme Ltd", 100, 40, FormDriver.Item("P001", 2, 50)))
        records.Add(FormDriver.SalesRecord("20250303150000", "C002", "Beta Co", 250.5, 250.5, FormDriver.Item("P002", 1, 250.5)))
        ' C001 appears again with its name in capitals and nothing paid, so the searches below
        ' cover case and unpaid days.
        records.Add(FormDriver.SalesRecord("20250310120000", "C001", "ACME Ltd", 75, 0, FormDriver.Item("P001", 1, 75)))
        records.Add(FormDriver.SalesRecord("20250312100000", "C004", "Delta Co", 20, 20, FormDriver.Item("P004", 1, 20)))
        records.Add(FormDriver.SalesRecord("20250320100000", "C004", "Delta Co", 30, 30, FormDriver.Item("P004", 1, 30)))
        records.Add(FormDriver.SalesRecord("20250325100000", "C005", "Zeta plc", 40, 40, FormDriver.Item("P005", 1, 40)))
        FormDriver.WriteSales(dataDir, "Sales2025.txt", records.ToArray())
    End Sub

    Private Shared Function OpenSales() As FormDriver
        Dim app As New FormDriver(prepare:=AddressOf Sales2025)
        app.Type("TextBox10", "Sales2025")
        app.Click("MenuItem15")
        Return app
    End Function

    Private Shared Function Visible(ByVal app As FormDriver, ByVal control As String) As Boolean
        Return CType(app.Member(control), Control).Visible
    End Function

    Private Shared Function Results(ByVal app As FormDriver) As String()
        ' Each result line starts with "^" and the 14-digit invoice timestamp, so its first 15
        ' characters identify the invoice.
        Return app.Lines("Data/DalderixProductDataTemp.txt").Select(Function(l) l.Substring(0, 15)).ToArray()
    End Function

    ''' <summary>A tap on the calendar: its handler runs on the mouse coming up.</summary>
    Private Shared Sub TapDay(ByVal app As FormDriver, ByVal cell As Integer)
        ' OnMouseUp is protected on Control, so it is reached by reflection. A cell maps to column
        ' cell Mod 7 and row cell \ 7 on a 34 by 24 pixel grid, plus 10 pixels to land inside the
        ' cell; for example, cell 22 gives (44, 82).
        Dim m As MethodInfo = GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(app.Member("PictureBox5"), New Object() {New MouseEventArgs(MouseButtons.Left, 1, (cell Mod 7) * 34 + 10, (cell \ 7) * 24 + 10, 0)})
        ' DoEvents lets messages queued by the handler run before the test reads the results.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SearchListsTheInvoicesHoldingTheTextAndDoneReturnsToTheWholeListAtThePickedOne()
        Using app As FormDriver = OpenSales()
            app.Click("MenuItem9")
            Assert.True(Visible(app, "Panel312") AndAlso Visible(app, "TextBox312") AndAlso Visible(app, "CheckBox4"))
            Assert.Same(app.Member("MainMenu312"), app.Form.Menu)

            app.Type("TextBox312", "acme")
            app.Click("MenuItem313")
            ' Lowercase "acme" matches both C001 invoices, whose names differ only in case, so the
            ' search ignores case.
            Assert.Equal(New String() {"^20250303093000", "^20250310120000"}, Results(app))
            Assert.Equal("Invoice1/2", app.Form.Text)
            ' The second line of the search-text file starts with the text as typed, between
            ' commas.
            Assert.StartsWith(",acme,", app.Lines("Temp/ProductSearchtext.txt")(1))

            ' The tap at y 60 picks the second result, the 10 March invoice. Done then reopens the
            ' full list at that invoice, ninth of twelve.
            app.Tap("PictureBox3", 10, 60)
            app.Click("MenuItem616")
            Assert.Equal("Invoice9/12", app.Form.Text)
            Assert.True(Visible(app, "Panelp2"))
            Assert.Same(app.Member("MainMenu1"), app.Form.Menu)

            app.Click("MenuItem9")
            app.Type("TextBox312", "ACME")
            ' With CheckBox4 checked, the pickers bound the search: 4–31 March excludes the 3
            ' March match.
            CType(app.Member("CheckBox4"), CheckBox).Checked = True
            app.Member("m_picker3").Value = New Date(2025, 3, 4)
            app.Member("m_picker4").Value = New Date(2025, 3, 31)
            app.Click("MenuItem313")
            Assert.Equal(New String() {"^20250310120000"}, Results(app))
            Assert.Empty(app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub TheHistoryListsEarlierTextsAndReturnPutsThePickedOneInTheBox()
        Using app As FormDriver = OpenSales()
            app.Click("MenuItem9")
            app.Type("TextBox312", "beta")
            app.Click("MenuItem313")
            app.Click("MenuItem616")
            app.Click("MenuItem9")
            app.Type("TextBox312", "")

            ' Enter on the empty box opens the history list, with the text just searched first.
            app.Press("TextBox312", Keys.Enter)
            Dim history As ListView = app.Member("ListView1")
            Assert.True(history.Visible)
            Assert.Equal(New String() {"beta", "Search", "text"}, history.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
            ' Neither MenuItem314 nor Button11 closes the list.
            app.Click("MenuItem314")
            CType(app.Member("Button11"), Button).PerformClick()
            Assert.True(history.Visible)

            ' The first item is focused and selected, then MenuItem315 copies it into the box,
            ' hides the list and restores the search menu.
            history.Items(0).Focused = True
            history.Items(0).Selected = True
            app.Click("MenuItem315")
            Assert.Equal("beta", app.Text("TextBox312"))
            Assert.False(history.Visible)
            Assert.Same(app.Member("MainMenu312"), app.Form.Menu)
        End Using
    End Sub

    <Fact>
    Public Sub SearchSaysWhatIsMissingAndDoneLeavesTheListAsItWas()
        Using app As FormDriver = OpenSales()
            app.Click("MenuItem9")
            app.Type("TextBox312", "")
            app.Click("MenuItem313")
            app.Type("TextBox312", "zzz")
            app.Click("MenuItem313")
            ' The messages come in order: the empty search first, then the missing text, which is
            ' joined to the message without a space.
            Assert.Equal(New String() {"Please input search text", "Search textzzz Not found"}, app.Messages.ToArray())
            Assert.True(Visible(app, "Panel312"))

            ' Done after failed searches returns to the list unchanged, still at the last invoice.
            app.Click("MenuItem312")
            Assert.True(Visible(app, "Panelp2"))
            Assert.Equal("Invoice12/12", app.Form.Text)
        End Using
    End Sub

    ''' <summary>Thirty invoices of Acme Ltd, 1 to 30 March 2025, each with the note as its remark.</summary>
    Private Shared Function LongNotes(ByVal note As String) As List(Of String)
        ' Each record's "~Remark~" field is replaced by the note, so the file size grows with the
        ' note's length.
        Return Enumerable.Range(1, 30).Select(Function(day) FormDriver.SalesRecord("202503" & day.ToString("00") & "090000", "C001", "Acme Ltd", 10, 10, FormDriver.Item("P001", 1, 10)).Replace("~Remark~", "~" & note & "~")).ToList()
    End Function

    <Fact>
    Public Sub SearchOverAFileOfTwoWindowsListsOnlyTheInvoiceHoldingTheText()
        Using app As New FormDriver(prepare:=Sub(dir)
                                                 ' The note is 26 characters repeated 120 times,
                                                 ' which is 3120 ASCII bytes per record.
                                                 Dim note As String = String.Concat(Enumerable.Repeat("Deliver to the back door. ", 120))
                                                 Dim records As List(Of String) = LongNotes(note)
                                                 ' Only the first record holds "quartz".
                                                 records(0) = records(0).Replace(note, note & "quartz")
                                                 ' A 6-byte text is scanned in 100000-byte windows 99995 bytes apart: the
                                                 ' last one starts at byte 99998 and is given 600 bytes.
                                                 Dim size As Integer = 3 + System.Text.Encoding.UTF8.GetByteCount(String.Join(vbCrLf, records) & vbCrLf)
                                                 ' size is the file length before padding. Adding
                                                 ' 100598 − size bytes of the note's own ASCII text
                                                 ' brings the file to exactly 99998 + 600 bytes.
                                                 ' Substring throws if that padding exceeds the
                                                 ' note's 3120 characters.
                                                 records(29) = records(29).Replace(note, note & note.Substring(0, 99998 + 600 - size))
                                                 FormDriver.WriteSales(dir, "Sales2025.txt", records.ToArray())
                                             End Sub)
            app.Type("TextBox10", "Sales2025")
            app.Click("MenuItem15")
            app.Click("MenuItem9")
            app.Type("TextBox312", "quartz")
            app.Click("MenuItem313")
            ' Only the first invoice is listed, even though the file spans more than one window.
            Assert.Equal(New String() {"^20250301090000"}, Results(app))

            app.Click("MenuItem616")
            app.Click("MenuItem9")
            ' The date-limited search over the same file gives the same single result.
            CType(app.Member("CheckBox4"), CheckBox).Checked = True
            app.Member("m_picker3").Value = New Date(2025, 3, 1)
            app.Member("m_picker4").Value = New Date(2025, 3, 31)
            app.Click("MenuItem313")
            Assert.Equal(New String() {"^20250301090000"}, Results(app))
        End Using
    End Sub

    <Fact>
    Public Sub CalendarShowsTheMonthOfTheSelectedInvoiceAndReturnOpensTheListAtTheTappedDay()
        Using app As FormDriver = OpenSales()
            ' The calendar opens on the month of the selected invoice, 25 March 2025.
            app.Click("MenuItem58")
            Assert.True(Visible(app, "Panel7"))
            Assert.Equal("Calendar", app.Form.Text)
            ' March 2025 starts on a Saturday: day N is cell 19 + N.
            Assert.Equal(New String() {"2025", "3M"}, New String() {DisPlayNo(2), DisPlayNo(4)})
            ' Cells 22, 23, 29, 31 and 44 are days 3, 4, 10, 12 and 25. "$" marks a day with
            ' invoices and "#" a day with an unpaid amount: the 3rd and the 10th each carry an
            ' unpaid C001 invoice, and the 4th has none.
            Assert.Equal(New String() {"3$#", "4", "10$#", "12$", "25$"}, New Integer() {22, 23, 29, 31, 44}.Select(Function(c) DisPlayNo(c)).ToArray())
            ' StartSeqNo is the selected cell, the 25th.
            Assert.Equal(44, StartSeqNo)
            ' Day figures come first, then month figures. March totals 100 + 250.5 + 75 + 20 + 30
            ' + 40 = 515.50, with 380.50 paid and 60 + 75 = 135.00 unpaid, over 6 invoices.
            Assert.Equal("40.00~40.00~0.00~1~0.00~515.50~380.50~135.00~6~0.00~", DisPlayNo(100))
            Assert.NotNull(CType(app.Member("PictureBox6"), PictureBox).Image)

            ' MenuItem62 and MenuItem61 step a month forward and back; MenuItem82 and MenuItem81
            ' step a year.
            app.Click("MenuItem62")
            Assert.Equal("4M", DisPlayNo(4))
            app.Click("MenuItem61")
            app.Click("MenuItem82")
            Assert.Equal(New String() {"2026", "3M"}, New String() {DisPlayNo(2), DisPlayNo(4)})
            app.Click("MenuItem81")
            Assert.Equal("2025", DisPlayNo(2))

            TapDay(app, 22)
            ' For 3 March: 100 + 250.5 = 350.50 total, 40 + 250.5 = 290.50 paid, 60.00 unpaid,
            ' over 2 invoices. The month part is unchanged.
            Assert.Equal("350.50~290.50~60.00~2~0.00~515.50~380.50~135.00~6~0.00~", DisPlayNo(100))
            ' MenuItem84 opens the list at the first invoice of the tapped day, the seventh.
            app.Click("MenuItem84")
            Assert.False(Visible(app, "Panel7"))
            Assert.Equal("Invoice7/12", app.Form.Text)

            app.Click("MenuItem58")
            ' MenuItem59 closes the calendar without moving the list.
            app.Click("MenuItem59")
            Assert.True(Visible(app, "Panelp2") AndAlso Not Visible(app, "Panel7"))
            Assert.Equal("Invoice7/12", app.Form.Text)
            Assert.Empty(app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub TheArrowKeysReachThe29thOfFebruaryInALeapYear()
        Dim days As String() = {"0201", "0203", "0205", "0207", "0209", "0228", "0229", "0301", "0304", "0308", "0312", "0320"}
        ' Of these twelve invoices, the 29 February one is seventh. The list opens at the last
        ' one, in March.
        Using app As New FormDriver(prepare:=Sub(dir) FormDriver.WriteSales(dir, "Sales2024.txt", days.Select(Function(d) FormDriver.SalesRecord("2024" & d & "090000", "C001", "Acme Ltd", 10, 10)).ToArray()))
            app.Type("TextBox10", "Sales2024")
            app.Click("MenuItem15")
            app.Click("MenuItem58")
            ' MenuItem61 steps back to February.
            app.Click("MenuItem61")
            ' February 2024 starts on a Thursday: day N is cell 17 + N.
            TapDay(app, 45)
            ' Right moves from cell 45 (the 28th) to cell 46 (the 29th).
            app.Press("Label16", Keys.Right)
            Assert.Equal(46, StartSeqNo)
            app.Press("Label16", Keys.Enter)
            Assert.Equal("Invoice7/12", app.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReturnOnADayWithoutInvoicesSaysDataNotFound()
        Using app As FormDriver = OpenSales()
            app.Click("MenuItem58")
            ' Cell 23 is 4 March, which has no invoices, so the calendar stays open.
            TapDay(app, 23)
            app.Click("MenuItem84")
            Assert.Equal(New String() {"Data not found."}, app.Messages.ToArray())
            Assert.True(Visible(app, "Panel7"))
        End Using
    End Sub

    <Fact>
    Public Sub DoneOnAReportOnLargeSearchResultsLeavesTheResultsFileClosed()
        ' Each note is 650 × 26 = 16900 bytes, so the thirty matching records push the results
        ' past 500000 bytes.
        Using app As New FormDriver(prepare:=Sub(dir) FormDriver.WriteSales(dir, "Sales2025.txt", LongNotes(String.Concat(Enumerable.Repeat("Deliver to the back door. ", 650))).ToArray()))
            app.Type("TextBox10", "Sales2025")
            app.Click("MenuItem15")
            app.Click("MenuItem9")
            app.Type("TextBox312", "acme")
            app.Click("MenuItem313")
            ' Over 500000 bytes of results: Done probes the middle, then scans 100000-byte windows.
            Dim results As String = Path.Combine(app.DataDir, "Data", "DalderixProductDataTemp.txt")
            Assert.True(New FileInfo(results).Length > 500000)
            ' Rows 0 and 9 are picked in turn, and each pass must open the matching invoice of the
            ' thirty.
            For Each row As Integer In {0, 9}
                app.Click("MenuItem626")
                app.Member("m_picker1").Value = New Date(2025, 3, 1)
                app.Member("m_picker2").Value = New Date(2025, 3, 31)
                app.Click("MenuItem64")
                CType(app.Member("VScrollBar4"), VScrollBar).Value = row
                app.Click("MenuItem24")
                Assert.Equal("Invoice" & (row + 1) & "/30", app.Form.Text)
                ' No reader is left on the file: it opens for writing alone.
                Using New FileStream(results, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ReportsOnTheSearchResultsListOnlyTheInvoicesFoundAndDoneGoesBackAStepAtATime()
        Using app As FormDriver = OpenSales()
            app.Click("MenuItem9")
            app.Type("TextBox312", "acme")
            app.Click("MenuItem313")
            app.Click("MenuItem626")
            Assert.True(Visible(app, "Panel8"))
            ' MenuItem714 is disabled on a report over search results.
            Assert.False(CType(app.Member("MenuItem714"), MenuItem).Enabled)
            app.Member("m_picker1").Value = New Date(2025, 1, 1)
            app.Member("m_picker2").Value = New Date(2025, 12, 31)
            ' Only the two found invoices are listed, even though the range covers the whole year.
            app.Click("MenuItem64")
            Assert.Equal({"20250303C001", "20250310C001"}, CType(app.Member("ArList"), ArrayList).Cast(Of String)().Select(Function(r) r.Substring(0, 12)).ToArray())

            ' From a report on results, the invoice view keeps the results menu and counts among
            ' the two results. Done then steps back to the full list at the same invoice, seventh
            ' of twelve.
            app.Click("MenuItem24")
            Assert.Same(app.Member("MainMenu614"), app.Form.Menu)
            Assert.Equal("Invoice1/2", app.Form.Text)
            app.Click("MenuItem616")
            Assert.Same(app.Member("MainMenu1"), app.Form.Menu)
            Assert.Equal("Invoice7/12", app.Form.Text)
        End Using
    End Sub

End Class
