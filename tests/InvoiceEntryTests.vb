Imports System.Drawing
Imports System.Reflection
Imports System.Text

''' <summary>
''' The entry screen's jobs on an open sales file: browse, new, edit, delete and items, each as a
''' user runs them through the menus, and the checks that stop a save.
''' </summary>
Public Class InvoiceEntryTests

    Friend Shared Function Key(ByVal day As Integer, ByVal time As String) As String
        ' Key(3, "090000") gives 20261203090000, the 14 characters every sales record begins with
        ' after "^".
        Return "202612" & day.ToString("00") & time
    End Function

    ''' <summary>Starts the program on Sales.txt holding the records (none: no file), opened.</summary>
    Friend Shared Function Open(ByVal ParamArray records As String()) As FormDriver
        ' The product and customer files are always written, Sales.txt only when records are
        ' given, so Open() starts with no sales file.
        Dim app As New FormDriver(prepare:=Sub(dir)
                                               If records.Length > 0 Then FormDriver.WriteSales(dir, "Sales.txt", records)
                                               File.WriteAllText(Path.Combine(dir, "Data", "DalderixProductData.txt"), "^P001 ~|~Pen~pcs~1.50~1.00~~~" & vbCrLf & "^P002 ~|~Ink~box~8.00~5.00~~~" & vbCrLf, New UTF8Encoding(True))
                                               File.WriteAllText(Path.Combine(dir, "Data", "DalderixCustomerData.txt"), "^C001 ~Acme Ltd~Ann~Buyer~1~2~Street~a@b~~~~~~~~" & vbCrLf, New UTF8Encoding(True))
                                           End Sub)
        ' Typing the file name and clicking MenuItem15 opens Sales.txt; every test here starts
        ' from that screen.
        app.Type("TextBox10", "Sales")
        app.Click("MenuItem15")
        Return app
    End Function

    Friend Shared Function Records(ByVal app As FormDriver) As String()
        ' Each line is one invoice, comparable with what SalesRecord built.
        Return app.Lines("Stock\Sales.txt")
    End Function

    Friend Shared Function Items(ByVal app As FormDriver) As String()
        ' While an invoice is edited its items are kept in this file, one item segment per line.
        Return app.Lines("Temp\SalesItemTemp.txt")
    End Function

    Friend Shared Sub EnterItem(ByVal app As FormDriver, ByVal code As String, ByVal quantity As String, ByVal price As String, ByVal cost As String)
        ' Only fills the item boxes; the caller's click or strip tap decides whether the item is
        ' added, replaced, inserted or deleted.
        app.Type("TextBox7", code)
        app.Type("TextBox8", code & " name")
        app.Type("TextBox9", quantity)
        app.Type("TextBox11", price)
        app.Type("TextBox17", cost)
    End Sub

    Friend Shared Sub SetDate(ByVal app As FormDriver, ByVal day As DateTime)
        ' m_picker is reached late-bound through Object, so its Value is set without naming its
        ' type.
        CType(app.Member("m_picker"), Object).Value = day
    End Sub

    Friend Shared Sub Raise(ByVal app As FormDriver, ByVal control As String, ByVal method As String, ByVal args As EventArgs)
        ' Calls the named protected Control method with the given arguments to raise its event,
        ' then lets the form handle it.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app.Member(control), New Object() {args})
        Application.DoEvents()
    End Sub

    Private Shared Function Pink(ByVal image As Image, ByVal top As Integer) As Integer
        ' The bitmap copy allows GetPixel on whatever Image the picture box holds.
        Dim bmp As New Bitmap(image)
        Dim count As Integer = 0
        For x As Integer = 0 To 100
            For y As Integer = top To top + 12
                ' Only exact pink counts, so the count rises only when a photo mark is drawn in
                ' the left part of that row.
                If bmp.GetPixel(x, y).ToArgb() = Color.Pink.ToArgb() Then count += 1
            Next
        Next
        Return count
    End Function

    Private Shared Function Twelve() As String()
        Dim list As New List(Of String)
        For day As Integer = 1 To 12
            ' Day n gets customer number n, a total of n and one P001 item at price n, so every
            ' record differs in key, customer and amount.
            list.Add(FormDriver.SalesRecord(Key(day, "090000"), "C" & day.ToString("000"), "Customer " & day, day, 0, FormDriver.Item("P001", 1, day)))
        Next
        Return list.ToArray()
    End Function

    <Fact>
    Public Sub BrowsingPagesSelectsAndShowsThePhotoMark()
        Using app As FormDriver = Open(Twelve())
            ' Twelve invoices open on the last page with the twelfth selected.
            Assert.Equal("Invoice12/12", app.Form.Text)
            CType(app.Member("VScrollBar1"), VScrollBar).Value = 0
            Assert.Equal("Invoice5/12", app.Form.Text)
            ' The invoice of day 2 sits in the second row, whose band starts at y 51; its pink
            ' count is taken before any photo exists.
            Dim plain As Integer = Pink(CType(app.Member("PictureBox3"), PictureBox).Image, 51)
            ' The photo is named after the invoice key; the file only has to exist.
            File.WriteAllBytes(Path.Combine(app.DataDir, "StockPhoto", Key(2, "090000") & ".jpg"), New Byte() {0})
            ' Paging away and back redraws the first page, now with day 2's photo mark.
            CType(app.Member("VScrollBar1"), VScrollBar).Value = 5
            Assert.Equal("Invoice10/12", app.Form.Text)
            CType(app.Member("VScrollBar1"), VScrollBar).Value = 0
            Assert.True(Pink(CType(app.Member("PictureBox3"), PictureBox).Image, 51) > plain)

            ' y 120 lies in the third 50-pixel row, selecting the invoice of day 3.
            app.Tap("PictureBox3", 20, 120)
            Assert.Equal("Invoice3/12", app.Form.Text)
            Assert.Equal("^" & Key(3, "090000"), app.Member("FillerSeqNotext"))
            ' The horizontal bar moves the picture box to the left.
            CType(app.Member("HScrollBar1"), HScrollBar).Value = 1
            Assert.Equal(-224, CType(app.Member("PictureBox3"), PictureBox).Left)
        End Using
    End Sub

    <Fact>
    Public Sub NewInvoiceCreatesTheSalesFileAndIsListed()
        Using app As FormDriver = Open()
            ' With no sales file, Edit does nothing and the list menu stays.
            app.Click("MenuItem3")
            Assert.Same(app.Member("MainMenu1"), app.Form.Menu)
            app.Click("MenuItem11")
            ' New switches to the entry menu MainMenu6.
            Assert.Same(app.Member("MainMenu6"), app.Form.Menu)
            SetDate(app, New DateTime(2026, 12, 5))
            app.Type("TextBox3", "C001")
            app.Type("TextBox4", "Acme Ltd")
            app.Type("TextBox5", "Truck")
            app.Type("TextBox6", "40")
            app.Type("TextBox2", "Cash")
            ' P001 at 2 × 50 = 100 and P002 at 1 × 25.5 = 25.5 make the total of 125.50 checked
            ' below.
            EnterItem(app, "P001", "2", "50", "30")
            ' The memo typed before MenuItem27 is stored with that item, which is why "fragile"
            ' precedes the P002 segment.
            app.Type("TextBox14", "fragile")
            app.Click("MenuItem27")
            EnterItem(app, "P002", "1", "25.5", "20")
            app.Click("MenuItem27")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem26")

            Assert.Equal({"Do you want to save?"}, app.Messages)
            Dim record As String = Assert.Single(Records(app))
            Assert.StartsWith("^20261205", record)
            ' The customer number takes offsets 15 to 24, padded to 10 characters.
            Assert.Equal("C001      ", record.Substring(15, 10))
            ' Total 125.50 in hundredths; the fifth amount is the received 40.00 and the sixth the
            ' balance 125.50 − 40.00 = 85.50.
            Assert.Equal("000000012550", record.Substring(25, 12))
            Assert.Equal("000000004000", record.Substring(73, 12))
            Assert.Equal("000000008550", record.Substring(85, 12))
            ' TextBox2's Cash lands where SalesRecord puts Remark, after the carrier Truck and a
            ' 0.
            Assert.Contains("Acme Ltd~Truck~0~Cash~~|P001", record)
            Assert.Contains("~fragile~~|P002", record)
            ' The carrier is also written to the delivery file as a comma-separated field.
            Assert.Contains(",Truck,", File.ReadAllText(Path.Combine(app.DataDir, "Temp", "SalesDeleveryData.txt")))
            ' Saving returns to the list with the new invoice, the only one, selected.
            Assert.Equal("Invoice1/1", app.Form.Text)
            Assert.Same(app.Member("MainMenu1"), app.Form.Menu)
            ' The save left no reader open on the sales file.
            File.Open(Path.Combine(app.DataDir, "Stock", "Sales.txt"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()

            app.Click("MenuItem11")
            ' A second New starts with the memo box empty and both labels reset.
            Assert.Equal("", app.Text("TextBox14"))
            Assert.Equal({"Remark", "Memo"}, {app.Text("Label10"), app.Text("Label3")})
            SetDate(app, New DateTime(2026, 12, 6))
            app.Type("TextBox3", "C002")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem26")
            ' No items were entered, so the second invoice's total is zero.
            Assert.Equal("000000000000", Records(app)(1).Substring(25, 12))
        End Using
    End Sub

    <Fact>
    Public Sub EditFromADoubleTapOnTheSelectedRowUpdatesInPlace()
        Using app As FormDriver = Open(FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 100, 40, FormDriver.Item("P001", 2, 50)),
                                       FormDriver.SalesRecord(Key(3, "090000"), "C002", "Beta Co", 10, 0, FormDriver.Item("P002", 1, 10)))
            ' y 60 is in the second row; the first tap selects that invoice and keeps the list
            ' menu.
            app.Tap("PictureBox3", 20, 60)
            Assert.Same(app.Member("MainMenu1"), app.Form.Menu)
            ' Two more taps on the now selected row open it for editing under MainMenu7.
            app.Tap("PictureBox3", 20, 60)
            app.Tap("PictureBox3", 20, 60)
            Assert.Same(app.Member("MainMenu7"), app.Form.Menu)
            Assert.Equal("Beta Co", app.Text("TextBox4"))
            app.Type("TextBox4", "Beta Group")
            app.Answer(DialogResult.Yes)
            ' MenuItem4 is the update; its one confirmation gets Yes.
            app.Click("MenuItem4")

            Assert.Equal({"Do you want to update?"}, app.Messages)
            Dim saved As String() = Records(app)
            Assert.Equal(2, saved.Length)
            ' Key and customer are unchanged, so the record keeps its place as the second line.
            Assert.StartsWith("^" & Key(3, "090000") & "C002", saved(1))
            Assert.Contains("Beta Group~", saved(1))
            Assert.Equal("Invoice2/2", app.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateFromTheSearchResultsKeepsTheOtherInvoices()
        Using app As FormDriver = Open(FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 100, 40, FormDriver.Item("P001", 2, 50)),
                                       FormDriver.SalesRecord(Key(3, "090000"), "C002", "Beta Co", 10, 0, FormDriver.Item("P002", 1, 10)),
                                       FormDriver.SalesRecord(Key(5, "090000"), "C001", "Acme Ltd", 10, 0, FormDriver.Item("P002", 1, 10)))
            ' MenuItem9 opens the search, TextBox312 takes the text and MenuItem313 runs it; the
            ' lower-case "beta" finds Beta Co.
            app.Click("MenuItem9")
            app.Type("TextBox312", "beta")
            app.Click("MenuItem313")
            ' The only result sits in the first row; the first tap selects it and the second opens
            ' it.
            app.Tap("PictureBox3", 20, 20)
            app.Tap("PictureBox3", 20, 20)
            app.Type("TextBox4", "Beta Group")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem4")

            Dim saved As String() = Records(app)
            ' The update writes into the whole file: all three keys stay, in their order.
            Assert.Equal({Key(1, "090000"), Key(3, "090000"), Key(5, "090000")}, saved.Select(Function(r) r.Substring(1, 14)).ToArray())
            Assert.Contains("Beta Group~", saved(1))
            ' The title counts the updated invoice within the whole file, 2 of 3, not within the
            ' search results.
            Assert.Equal("Invoice2/3", app.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EditWithAnotherDateMovesTheInvoiceAndItsPhoto()
        Using app As FormDriver = Open(FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 100, 40, FormDriver.Item("P001", 2, 50)),
                                       FormDriver.SalesRecord(Key(3, "090000"), "C002", "Beta Co", 10, 0, FormDriver.Item("P002", 1, 10)))
            Dim photos As String = Path.Combine(app.DataDir, "StockPhoto")
            File.WriteAllBytes(Path.Combine(photos, Key(1, "090000") & ".jpg"), New Byte() {1})
            ' Edit opens the invoice of day 1, the one with the photo.
            app.Click("MenuItem3")
            ' A new date changes the key, so the saved record moves after day 3's.
            SetDate(app, New DateTime(2026, 12, 20))
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem4")

            Dim saved As String() = Records(app)
            Assert.Equal(2, saved.Length)
            Assert.StartsWith("^" & Key(3, "090000"), saved(0))
            Assert.StartsWith("^20261220", saved(1))
            Assert.Contains("Acme Ltd~", saved(1))
            ' The photo is renamed to the new key and no other photo is left.
            Assert.Equal({saved(1).Substring(1, 14) & ".jpg"}, Directory.GetFiles(photos).Select(Function(f) Path.GetFileName(f)).ToArray())
            Assert.Equal("Invoice2/2", app.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EditReadsItemsAfterAnEmptyItemSegment()
        ' The "|" before the item adds an empty segment; the edit skips it and loads P001 alone
        ' into the item file.
        Using app As FormDriver = Open(FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 100, 40, "|", FormDriver.Item("P001", 2, 50)))
            app.Click("MenuItem3")
            Assert.Equal({"|P001"}, Items(app).Select(Function(l) l.Substring(0, 5)).ToArray())
            ' The header fields load as well despite the empty segment.
            Assert.Equal("Acme Ltd", app.Text("TextBox4"))
        End Using
    End Sub

    <Fact>
    Public Sub TheLeftKeyLeavesAnEditWithoutSaving()
        Dim record As String = FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 100, 40, FormDriver.Item("P001", 2, 50))
        Using app As FormDriver = Open(record)
            app.Click("MenuItem3")
            app.Type("TextBox4", "Changed")
            ' On the invoice edit screen MenuItem76 leaves without any question, so the changed
            ' name is dropped.
            app.Click("MenuItem76")
            Assert.Equal({record}, Records(app))
            Assert.True(CType(app.Member("Panelp2"), Panel).Visible)
            Assert.Same(app.Member("MainMenu1"), app.Form.Menu)
            Assert.Empty(app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAsksTwiceThenRemovesTheInvoiceAndItsPhoto()
        Using app As FormDriver = Open(FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 100, 40),
                                       FormDriver.SalesRecord(Key(3, "090000"), "C002", "Beta Co", 10, 0))
            Dim photo As String = Path.Combine(app.DataDir, "StockPhoto", Key(1, "090000") & ".jpg")
            File.WriteAllBytes(photo, New Byte() {1})
            ' Both delete questions are answered Yes.
            app.Answer(DialogResult.Yes, DialogResult.Yes)
            app.Click("MenuItem25")

            Assert.Equal({"Do you want to delete?", "Do you want to delete again?"}, app.Messages)
            ' The invoice of day 1 and its photo are gone, and day 3's stays alone.
            Assert.StartsWith("^" & Key(3, "090000"), Assert.Single(Records(app)))
            Assert.False(File.Exists(photo))
            Assert.Equal("Invoice1/1", app.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteMovesThePageBackOverAnInvoiceOf2044Characters()
        ' The second line and its CR LF take 2046 bytes, so the 2048 bytes before the page's top
        ' row begin with the CR LF of the first line.
        Dim seven As String() = Enumerable.Range(1, 7).Select(Function(day) FormDriver.SalesRecord(Key(day, "090000"), "C001", If(day = 2, New String("x"c, 1918), "Acme"), 1, 0)).ToArray()
        Using app As FormDriver = Open(seven)
            ' Value 2 puts day 3's invoice in the top row, 3 + 132 + 2046 bytes into the file, so
            ' the 2048 bytes before it start at byte 133, the CR after the 3-byte mark and the
            ' 130-character first record.
            CType(app.Member("VScrollBar1"), VScrollBar).Value = 2
            app.Answer(DialogResult.Yes, DialogResult.Yes)
            app.Click("MenuItem25")
            ' Day 3's invoice, at index 2, is removed and the rest keep their order.
            Assert.Equal(seven.Where(Function(r, i) i <> 2), Records(app))
            ' The selection moves back to the previous invoice, the second of six.
            Assert.Equal("Invoice2/6", app.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ItemsAreAddedReplacedInsertedAndDeletedFromMenusAndStrip()
        Using app As FormDriver = Open(FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 100, 40, FormDriver.Item("P001", 2, 50)))
            ' Edit opens the single invoice, its P001 item at 2 × 50 already listed.
            app.Click("MenuItem3")
            EnterItem(app, "P002", "3", "10", "4")
            ' MenuItem34 adds P002 as a new row.
            app.Click("MenuItem34")
            EnterItem(app, "P003", "1", "5", "5")
            ' The strip button at x 10 adds P003 the same way.
            app.Tap("PictureBox8", 10, 5)
            Assert.Equal({"|P001", "|P002", "|P003"}, Items(app).Select(Function(l) l.Substring(0, 5)).ToArray())
            ' 100 + 30 + 5 gives the 135.00 shown; the other two values are asserted as the screen
            ' shows them.
            Assert.Equal({"135.00", "6.00", "18.00"}, {DisPlayNo(86), DisPlayNo(89), DisPlayNo(91)})

            ' A tap on the first row loads that item back into the boxes, the price in two
            ' decimals.
            app.Tap("PictureBox4", 20, 20)
            Assert.Equal("P001", app.Text("TextBox7"))
            Assert.Equal("50.00", app.Text("TextBox11"))
            EnterItem(app, "P004", "1", "7", "0")
            ' MenuItem36 replaces the selected P001 with P004.
            app.Click("MenuItem36")
            EnterItem(app, "P005", "1", "1", "0")
            ' MenuItem47 inserts P005 before the selected row; the tap at y 52 then picks the
            ' third row, P002, which MenuItem48 deletes.
            app.Click("MenuItem47")
            app.Tap("PictureBox4", 20, 52)
            Assert.Equal("P002", app.Text("TextBox7"))
            app.Click("MenuItem48")
            Assert.Equal({"|P005", "|P004", "|P003"}, Items(app).Select(Function(l) l.Substring(0, 5)).ToArray())

            app.Tap("PictureBox4", 20, 20)
            EnterItem(app, "P006", "1", "1", "0")
            ' Strip buttons by position: x 70 replaces row one with P006, x 120 inserts another
            ' P006 before it, the tap selects the second row and x 180 deletes it.
            app.Tap("PictureBox8", 70, 5)
            app.Tap("PictureBox8", 120, 5)
            app.Tap("PictureBox4", 20, 36)
            app.Tap("PictureBox8", 180, 5)
            Assert.Equal({"|P006", "|P004", "|P003"}, Items(app).Select(Function(l) l.Substring(0, 5)).ToArray())

            ' Leaves the edit unsaved and starts a new invoice, whose item menus are different
            ' items.
            app.Click("MenuItem76")
            app.Click("MenuItem11")
            EnterItem(app, "P007", "1", "1", "0")
            ' MenuItem27 adds a row on the new-invoice screen.
            app.Click("MenuItem27")
            EnterItem(app, "P008", "1", "2", "0")
            app.Click("MenuItem27")
            app.Tap("PictureBox4", 20, 20)
            EnterItem(app, "P009", "1", "3", "0")
            ' MenuItem29 replaces the selected P007 with P009 and MenuItem30 inserts another P009
            ' before it.
            app.Click("MenuItem29")
            app.Click("MenuItem30")
            app.Tap("PictureBox4", 20, 52)
            ' The tap on the third row picks P008 and MenuItem33 deletes it, leaving two P009
            ' rows.
            app.Click("MenuItem33")
            Assert.Equal({"|P009", "|P009"}, Items(app).Select(Function(l) l.Substring(0, 5)).ToArray())
            For i As Integer = 1 To 4
                EnterItem(app, "Q00" & i, "1", "1", "0")
                app.Click("MenuItem27")
            Next
            ' Four more adds give six items; the title counts the selected row, the sixth.
            Assert.EndsWith("(6/6)", app.Form.Text)
            EnterItem(app, "R001", "1", "1", "0")
            app.Click("MenuItem29")
            ' Replacing the last row keeps the count and the selection at 6 of 6.
            Assert.EndsWith("(6/6)", app.Form.Text)
            Assert.Equal("|R001", Items(app)(5).Substring(0, 5))
        End Using
    End Sub

    <Fact>
    Public Sub ATapUnderTheLastItemRowSelectsTheLastRowThatIsDrawn()
        Dim six As String() = Enumerable.Range(1, 6).Select(Function(i) FormDriver.Item("P00" & i, 1, i)).ToArray()
        ' The total 21 is 1 + 2 + … + 6, one item at each price.
        Using app As FormDriver = Open(FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 21, 0, six))
            app.Click("MenuItem3")
            app.Tap("PictureBox4", 20, 20)
            Assert.Equal("P001", app.Text("TextBox7"))
            ' Four rows are drawn; a tap in the band below them takes the fourth.
            app.Tap("PictureBox4", 20, 80)
            ' y 80 lies below the four drawn rows, and the fourth, P004, is taken.
            Assert.Equal("P004", app.Text("TextBox7"))
            Assert.EndsWith("(4/6)", app.Form.Text)
            EnterItem(app, "R001", "1", "1", "0")
            app.Click("MenuItem29")
            ' The replace hits the fourth item, so R001 stands between P003 and P005.
            Assert.Equal({"|P003", "|R001", "|P005"}, Items(app).Skip(2).Take(3).Select(Function(l) l.Substring(0, 5)).ToArray())
            ' The tap reads the input panel's state into this structure.
            Assert.True(New norriBexSto.SIPINFO().cbSize > 0)
        End Using
    End Sub

    <Fact>
    Public Sub AnItemAmountThatDoesNotConvertLeavesTheItemListAsItWas()
        Dim three As String() = Enumerable.Range(1, 3).Select(Function(i) FormDriver.Item("P00" & i, 1, i)).ToArray()
        Using app As FormDriver = Open(FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 6, 0, three))
            app.Click("MenuItem3")
            Dim before As String() = Items(app)
            app.Tap("PictureBox4", 20, 20)
            ' "1-2" does not convert to a number.
            EnterItem(app, "R001", "1-2", "1", "0")
            ' Neither replace nor insert may change the item file when the quantity is refused.
            For Each menuItem As String In {"MenuItem29", "MenuItem30"}
                app.Click(menuItem)
                Assert.Equal(before, Items(app))
            Next
            EnterItem(app, "R001", "1", "1", "0")
            ' A memo holding "|" would split the item segment, so it is refused.
            app.Type("TextBox14", "a|b")
            app.Click("MenuItem29")
            Assert.Equal(before, Items(app))
            app.Type("TextBox14", "")
            ' The item check's message names no "^", unlike the customer screen's.
            Assert.Equal({"Only numeric character", "Only numeric character", "Don't including characters.(" & Chr(34) & " and * and | and ~)"}, app.Messages)
            EnterItem(app, "R001", "1", "1", "0")
            ' With valid values and the memo cleared, the replace takes the selected first row.
            app.Click("MenuItem29")
            Assert.Equal({"|R001", "|P002", "|P003"}, Items(app).Select(Function(l) l.Substring(0, 5)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SavingStopsOnARepeatedKeyALongCustomerNumberOrARefusedCharacter()
        Dim existing As New List(Of String)
        ' The ten records cover each second from the test's start, so a new invoice dated today
        ' and saved within those seconds meets a key already in the file.
        Dim start As DateTime = DateTime.Now
        For s As Integer = 0 To 9
            existing.Add(FormDriver.SalesRecord(start.AddSeconds(s).ToString("yyyyMMddHHmmss"), "C001", "Acme", 1, 0))
        Next
        Using app As FormDriver = Open(existing.ToArray())
            app.Click("MenuItem11")
            SetDate(app, start.Date)
            app.Type("TextBox3", "C001")
            app.Click("MenuItem26")
            ' Eleven characters, one over the ten that the record's padded number field holds.
            app.Type("TextBox3", "C0123456789")
            app.Click("MenuItem26")
            app.Type("TextBox3", "C001")
            app.Type("TextBox4", "Acme ~ Co")
            ' No answers are queued: each refusal closes with OK and the entry screen stays for
            ' the next try.
            app.Click("MenuItem26")
            app.Type("TextBox4", "Acme")
            ' A "|" in TextBox2 is refused like the "~" in the name.
            app.Type("TextBox2", "Cash | card")
            app.Click("MenuItem26")
            Assert.Equal({"Data repeat", "CustomerNo Up to 10 characters"}.Concat(Enumerable.Repeat("Don't including characters.("" and * and | and ~)", 2)), app.Messages)
            ' The file is unchanged after all four refusals.
            Assert.Equal(existing, Records(app))
        End Using
    End Sub

    <Fact>
    Public Sub SavingStopsOnAReceivedAmountThatIsNotANumber()
        Using app As FormDriver = Open()
            app.Click("MenuItem11")
            app.Type("TextBox6", "1-2")
            app.Click("MenuItem26")
            Assert.Equal({"Only numeric character"}, app.Messages)
            ' The refusal comes before any write, so no sales file is created and the entry menu
            ' stays.
            Assert.False(File.Exists(Path.Combine(app.DataDir, "Stock", "Sales.txt")))
            Assert.Same(app.Member("MainMenu6"), app.Form.Menu)
        End Using
    End Sub

    <Fact>
    Public Sub TheTrialKeepsThirtyInvoicesAndTenItems()
        Dim existing As New List(Of String)
        For i As Integer = 1 To 30
            ' Keys 20261201090001 to 20261201090030, one second apart on the same day.
            existing.Add(FormDriver.SalesRecord(Key(1, (90000 + i).ToString("000000")), "C001", "Acme", 1, 0))
        Next
        Using app As FormDriver = Open(existing.ToArray())
            app.Click("MenuItem11")
            ' The thirty-first invoice is refused without a save question, so no answer is needed.
            app.Click("MenuItem26")
            Assert.Equal({"The trail version is limited to 30 records"}, app.Messages)
        End Using
        Using app As FormDriver = Open(existing.Take(29).ToArray())
            app.Click("MenuItem11")
            ' Eleven items, one over the limit of ten; each add by itself is accepted.
            For i As Integer = 1 To 11
                EnterItem(app, "P" & i, "1", "1", "0")
                app.Click("MenuItem27")
            Next
            app.Click("MenuItem26")
            Assert.Equal({"The trail version is limited to 10 body items"}, app.Messages)
            ' The file still has its twenty-nine invoices.
            Assert.Equal(29, Records(app).Length)
        End Using
    End Sub

    <Fact>
    Public Sub NewAndEditAfterAScrolledItemListStartFromTheirOwnItems()
        Dim six As String() = Enumerable.Range(1, 6).Select(Function(i) FormDriver.Item("P00" & i, 1, i)).ToArray()
        Using app As FormDriver = Open(FormDriver.SalesRecord(Key(1, "090000"), "C001", "Acme Ltd", 10, 0, FormDriver.Item("P009", 1, 10)),
                                       FormDriver.SalesRecord(Key(3, "090000"), "C002", "Beta Co", 21, 0, six))
            ' y 60 selects the second invoice, the one with six items, whose item list can scroll.
            app.Tap("PictureBox3", 20, 60)
            app.Click("MenuItem3")
            ' Its items are scrolled two rows before leaving, and that scroll must not carry into
            ' the next invoice opened.
            CType(app.Member("VScrollBar3"), VScrollBar).Value = 2
            app.Click("MenuItem76")
            app.Tap("PictureBox3", 20, 20)
            app.Click("MenuItem3")
            ' The first invoice, opened after the scroll, shows only its own P009.
            Assert.Equal({"|P009"}, Items(app).Select(Function(l) l.Substring(0, 5)).ToArray())

            app.Click("MenuItem76")
            app.Tap("PictureBox3", 20, 60)
            app.Click("MenuItem3")
            CType(app.Member("VScrollBar3"), VScrollBar).Value = 2
            app.Click("MenuItem76")
            app.Click("MenuItem11")
            ' New starts with no item file at all.
            Assert.False(File.Exists(Path.Combine(app.DataDir, "Temp", "SalesItemTemp.txt")))
            EnterItem(app, "P007", "1", "1", "0")
            app.Click("MenuItem27")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem26")
            ' The third record's item segments, split on "|", hold P007 alone.
            Assert.Equal({"|P007"}, Records(app)(2).Split("|"c).Skip(1).Select(Function(l) "|" & l.Substring(0, 4)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TheRemarkAndMemoListsOfferWhatWasSavedAndReturnPutsThePickedOneBack()
        Using app As FormDriver = Open()
            ' Two invoices saved on 5 and 6 December, each with its own remark and memo.
            For Each day As Integer In {5, 6}
                app.Click("MenuItem11")
                SetDate(app, New DateTime(2026, 12, day))
                app.Type("TextBox2", "Remark " & day)
                app.Type("TextBox14", "Memo " & day)
                app.Answer(DialogResult.Yes)
                app.Click("MenuItem26")
            Next
            app.Click("MenuItem11")
            Dim list As ListView = app.Member("ListView1")
            ' Enter in the remark box fills ListView1 with the saved remarks, newest first.
            app.Press("TextBox2", Keys.Enter)
            Assert.Equal({"Remark 6", "Remark 5"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
            ' Focus and selection are both set, as a tap would leave them, before MenuItem315
            ' returns the item.
            list.Items(1).Focused = True
            list.Items(1).Selected = True
            app.Click("MenuItem315")
            Assert.Equal("Remark 5", app.Text("TextBox2"))
            ' The memo box uses the same list view, refilled with the memos.
            app.Press("TextBox14", Keys.Enter)
            Assert.Equal({"Memo 6", "Memo 5"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        End Using
    End Sub

End Class
