''' <summary>
''' Exercises the report, export and mail screens by seeding sales files through the Sales callback,
''' then driving the form with FormDriver: typing a file name, clicking menu items by name, and
''' reading or setting private members found by name. Report opens Sales2026 and a report screen and
''' sets the date range. Rows reads back the report's row list, so most tests assert on those rows,
''' on DisPlayNo totals, on the form title and on app.Messages. Mail tests give each message a fresh
''' subject, wait for FormDriver.Sent to return the message folder, compare the attached bytes, then
''' delete the folder.
''' </summary>
Public Class ReportTests

    ' Sales2026: Acme (C001) on the 1st and 10th, Beta (C002) on the 3rd; Sales2025: one Beta invoice.
    Private Shared Sub Sales(ByVal dataDir As String)
        ' The single 2025 invoice falls outside every December 2026 range and appears only once
        ' the range is widened back into 2025.
        FormDriver.WriteSales(dataDir, "Sales2025.txt", FormDriver.SalesRecord("20251205093000", "C002", "Beta Co", 30, 0, FormDriver.Item("P003", 3, 10)))
        ' The totals checked below come from these figures: the three December invoices sum to 120
        ' + 250.5 + 75 = 445.50, and C001's unpaid part is (120 − 40) + (75 − 74.6) = 80.40.
        FormDriver.WriteSales(dataDir, "Sales2026.txt",
            FormDriver.SalesRecord("20261201103000", "C001", "Acme Ltd", 120, 40, FormDriver.Item("P001", 2, 50), FormDriver.Item("P002", 1, 20)),
            FormDriver.SalesRecord("20261203090000", "C002", "Beta Co", 250.5, 250.5, FormDriver.Item("P002", 1, 250.5)),
            FormDriver.SalesRecord("20261210120000", "C001", "Acme Ltd", 75, 74.6, FormDriver.Item("P001", 1, 75)))
    End Sub

    ''' <summary>Opens Sales2026 (its first invoice, Acme's, picked) and the report screen.</summary>
    Private Shared Function Report(ByVal menu As String, ByVal first As Date, ByVal last As Date) As FormDriver
        ' FormDriver calls Sales with its data directory, so the sales files exist before the form
        ' reads them.
        Dim app As New FormDriver(prepare:=AddressOf Sales)
        app.Type("TextBox10", "Sales2026")
        app.Click("MenuItem15")
        app.Click(menu)
        ' The pickers are set after the report screen is open, and the list menus clicked later
        ' read the range from them.
        CType(app.Member("m_picker1"), DateTimePicker).Value = first
        CType(app.Member("m_picker2"), DateTimePicker).Value = last
        Return app
    End Function

    Private Shared Function Rows(ByVal app As FormDriver) As String()
        ' Each row is a fixed-layout string, and the tests compare leading substrings to check
        ' which invoices are listed and in what order.
        Return CType(app.Member("ArList"), ArrayList).Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub InvoiceTotalReportsListAndTotalTheInvoicesBetweenTheDatesAndDoneReturnsToThePickedOne()
        Using app = Report("MenuItem23", New Date(2026, 12, 1), New Date(2026, 12, 31))
            Assert.True(CType(app.Member("Panel8"), Panel).Visible)
            Assert.Equal("Reports", app.Form.Text)

            app.Click("MenuItem95")
            ' In this layout the customer code is padded to ten characters before the yyyyMMdd
            ' date, so the first 18 characters give customer and day.
            Assert.Equal({"C001      20261201", "C001      20261210"}, Rows(app).Select(Function(r) r.Substring(0, 18)))
            Assert.Equal("80.40", DisPlayNo(17))
            ' Each of these menus lists the same three December invoices with the same 445.50
            ' total, whatever order or layout it uses.
            For Each menu As String In {"MenuItem64", "MenuItem66", "MenuItem96", "MenuItem99"}
                app.Click(menu)
                Assert.Equal(3, Rows(app).Length)
                Assert.Equal("445.50", DisPlayNo(15))
            Next
            app.Click("MenuItem714")
            ' With MenuItem714 clicked and the start moved back to 2025, the 5 December 2025
            ' invoice is listed first and the total grows to 445.50 + 30 = 475.50.
            CType(app.Member("m_picker1"), DateTimePicker).Value = New Date(2025, 1, 1)
            app.Click("MenuItem64")
            Assert.Equal({"20251205C002", "20261201C001", "20261203C002", "20261210C001"}, Rows(app).Select(Function(r) r.Substring(0, 12)))
            Assert.Equal("475.50", DisPlayNo(15))

            ' Scrolled down a row, then the second row of the page tapped: the third invoice.
            CType(app.Member("VScrollBar4"), VScrollBar).Value = 1
            app.Tap("PictureBox7", 20, 2 * 18 + 5)
            Assert.Equal("Reports3/4", app.Form.Text)
            ' MenuItem24 opens the picked row as an invoice. Its key is "^" plus the 14-digit
            ' timestamp, and it is the second of Sales2026's three invoices.
            app.Click("MenuItem24")
            Assert.True(CType(app.Member("Panelp2"), Panel).Visible)
            Assert.Equal("^20261203090000", app.Member("FillerSeqNotext"))
            Assert.Equal("Invoice2/3", app.Form.Text)
            Assert.Empty(app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ItemLineReportsListTheItemLinesOfTheFocusedCustomer()
        ' MenuItem8 restricts item-line reports to the focused customer, C001, whose invoice was
        ' picked when Sales2026 opened.
        Using app = Report("MenuItem8", New Date(2026, 12, 1), New Date(2026, 12, 31))
            Assert.Equal("Reports(Focus of customer)", app.Form.Text)
            For Each menu As String In {"MenuItem70", "MenuItem72", "MenuItem73", "MenuItem75", "MenuItem78", "MenuItem79", "MenuItem97", "MenuItem98", "MenuItem100"}
                app.Click(menu)
                Assert.Equal(3, Rows(app).Length)
                Assert.All(Rows(app), Sub(r) Assert.EndsWith("~Acme Ltd~", r))
                ' C001 has three item lines: quantities 2 + 1 + 1 = 4, and amounts 2 × 50 + 20 +
                ' 75 = 195.00.
                Assert.Equal({"4.00", "195.00"}, {DisPlayNo(15), DisPlayNo(16)})
            Next
            ' After the last menu, rows are ordered by month and then product code, so both P001
            ' lines come before P002.
            Assert.Equal({"202612P001", "202612P001", "202612P002"}, Rows(app).Select(Function(r) r.Substring(0, 10)))
            Assert.Empty(app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub AReportWithNothingBetweenTheDatesSaysDataNotFound()
        Using app = Report("MenuItem23", New Date(2027, 1, 1), New Date(2027, 1, 31))
            app.Click("MenuItem64")
            ' January 2027 has no invoices, so the row list stays empty and exactly one message is
            ' shown.
            Assert.Empty(Rows(app))
            Assert.Equal({"Data not found"}, app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheReportRowsAsTextCsvOrXmlAndDoneReturnsToTheReport()
        Using app = Report("MenuItem23", New Date(2026, 12, 1), New Date(2026, 12, 31))
            app.Click("MenuItem70")
            app.Click("MenuItem65")
            Assert.True(CType(app.Member("Panel5"), Panel).Visible)
            Dim tree As TreeView = app.Member("TreeView1")
            Assert.Equal("My Documents", tree.Nodes(1).Text)
            ' Temp is found under the first root node, so the exports below are written to
            ' DataDir/Temp.
            tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Temp")
            app.Type("TextBox18", "December")
            ' saveAs ticks exactly one of the three format boxes, sets CheckBox2, queues a Yes for
            ' the save confirmation and then saves, so each call should add one "Save successful"
            ' message.
            Dim saveAs = Sub(format As String, cutProfit As Boolean)
                             For Each box As String In {"CheckBox6", "CheckBox7", "CheckBox8"}
                                 CType(app.Member(box), CheckBox).Checked = (box = format)
                             Next
                             CType(app.Member("CheckBox2"), CheckBox).Checked = cutProfit
                             app.Answer(DialogResult.Yes)
                             app.Click("MenuItem108")
                         End Sub

            ' Compare the text line with the CSV line: with CheckBox2 checked, the two "0.00"
            ' columns after the amount are left out. Both lines end with a separator.
            saveAs("CheckBox6", True)
            Assert.Equal("2026/12/1" & vbTab & "C001" & vbTab & "P001" & vbTab & "2.00" & vbTab & "50.00" & vbTab & "100.00" & vbTab & "P001 name" & vbTab & "pcs" & vbTab & "Acme Ltd" & vbTab,
                         app.Lines("Temp/December.txt")(0))
            saveAs("CheckBox7", False)
            Assert.Equal("""2026/12/1"",""C001"",""P001"",""2.00"",""50.00"",""100.00"",""0.00"",""0.00"",""P001 name"",""pcs"",""Acme Ltd"",",
                         app.Lines("Temp/December.csv")(0))
            saveAs("CheckBox8", True)
            Dim xml As New Xml.XmlDocument()
            xml.Load(Path.Combine(app.DataDir, "Temp", "December.xml"))
            ' There are four child elements, one per December item line: two from the 1 December
            ' invoice and one each from the 3rd and the 10th.
            Assert.Equal(4, xml.DocumentElement.ChildNodes.Count)
            Assert.Equal("Acme Ltd", xml.DocumentElement.FirstChild.Attributes("F12").Value)
            ' CheckBox2 was checked for the XML save, so no F7 attribute is written.
            Assert.Null(xml.DocumentElement.FirstChild.Attributes("F7"))
            Assert.Equal(3, app.Messages.Where(Function(m) m = "Save successful").Count())

            ' MenuItem107 closes the export panel and brings back the report panel together with
            ' its own menu.
            app.Click("MenuItem107")
            Assert.False(CType(app.Member("Panel5"), Panel).Visible)
            Assert.True(CType(app.Member("Panel8"), Panel).Visible)
            Assert.Same(app.Member("MainMenu10"), app.Form.Menu)
        End Using
    End Sub

    <Fact>
    Public Sub MailingASalesFileHandsItToTheMailProgramAndAMissingOneIsNotFound()
        Using app As New FormDriver(prepare:=AddressOf Sales)
            ' A fresh subject lets FormDriver.Sent find this message and not one left by another
            ' run.
            Dim subject As String = "Sales " & Guid.NewGuid().ToString("N")
            ' The mail settings file gives the address, subject and body on its first three lines.
            File.WriteAllLines(Path.Combine(app.DataDir, "Data", "MailAddressSales1.txt"), {"sales@shop.example", subject, "The sales file", ""})
            app.Type("TextBox10", "Sales2026")
            app.Click("MenuItem50")
            Dim message As String = FormDriver.Sent(subject)
            Assert.Equal({"To: sales@shop.example", "Subject: " & subject, "Body: The sales file"}, File.ReadAllLines(Path.Combine(message, "message.txt")).Take(3))
            ' The attachment must match Stock/Sales2026.txt byte for byte.
            Assert.Equal(File.ReadAllBytes(Path.Combine(app.DataDir, "Stock", "Sales2026.txt")), File.ReadAllBytes(Path.Combine(message, "Sales2026.txt")))
            ' The message folder is removed so that later runs see only their own mail.
            Directory.Delete(message, True)

            ' A name with no matching file yields only "File not found.", which also shows that
            ' the first send raised no message.
            app.Type("TextBox10", "Sales2030")
            app.Click("MenuItem50")
            Assert.Equal({"File not found."}, app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub MailingTheExportHandsTheFileJustWritten()
        Using app = Report("MenuItem23", New Date(2026, 12, 1), New Date(2026, 12, 31))
            Dim subject As String = "Report " & Guid.NewGuid().ToString("N")
            File.WriteAllLines(Path.Combine(app.DataDir, "Data", "MailAddressSales2.txt"), {"office@shop.example", subject, "The report", "Lines past the third are skipped"})
            app.Click("MenuItem64")
            app.Click("MenuItem65")
            app.Type("TextBox18", "Invoices")
            app.Answer(DialogResult.Yes)
            ' No tree node is picked, so the export is written at the data directory root.
            ' MenuItem53 then mails that file.
            app.Click("MenuItem108")
            app.Click("MenuItem53")
            Dim message As String = FormDriver.Sent(subject)
            Assert.Equal("To: office@shop.example", File.ReadAllLines(Path.Combine(message, "message.txt"))(0))
            Assert.Equal(File.ReadAllBytes(Path.Combine(app.DataDir, "Invoices.txt")), File.ReadAllBytes(Path.Combine(message, "Invoices.txt")))
            Directory.Delete(message, True)
        End Using
    End Sub

End Class
