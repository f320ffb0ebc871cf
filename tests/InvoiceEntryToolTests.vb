Imports System.Reflection
Imports System.Text

''' <summary>
''' The entry screen's helpers: the pick lists, the calculator, the price history and the amount
''' boxes.
''' </summary>
Public Class InvoiceEntryToolTests

    ''' <summary>
    ''' Raises only the mouse-up handler of the named control, as a single left click at (x, y) in
    ''' that control's own coordinates; the keypad picture boxes are driven this way rather than
    ''' through app.Tap.
    ''' </summary>
    Private Shared Sub TapUp(ByVal app As FormDriver, ByVal control As String, ByVal x As Integer, ByVal y As Integer)
        InvoiceEntryTests.Raise(app, control, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>
    ''' PerformClick runs the click handler at once, and DoEvents then drains any messages it
    ''' queued, so the assertions that follow see the panels and menus already switched.
    ''' </summary>
    Private Shared Sub Push(ByVal app As FormDriver, ByVal button As String)
        CType(app.Member(button), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Sets focus and selection on the given row of ListView1, which the pick screens share, and
    ''' pumps messages so the selection handlers have run before a menu item is clicked.
    ''' </summary>
    Private Shared Sub Pick(ByVal app As FormDriver, ByVal row As Integer)
        Dim list As ListView = app.Member("ListView1")
        list.Items(row).Focused = True
        list.Items(row).Selected = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Walks a product pick: tapping a row loads its price into the keypad display, MenuItem14
    ''' records an item, and MenuItem18 takes the pick back into the entry boxes. In the title
    ''' "Product1/2", the first number is the current row and the second is the row count.
    ''' </summary>
    <Fact>
    Public Sub ProductPickListFillsTheItemAndAddsItWithTheKeypads()
        Using app As FormDriver = InvoiceEntryTests.Open()
            app.Click("MenuItem11")
            Push(app, "Button3")
            Assert.True(CType(app.Member("PanelP3"), Panel).Visible)
            Assert.Same(app.Member("MainMenu3"), app.Form.Menu)
            Assert.Equal("Product1/2", app.Form.Text)
            app.Tap("PictureBox1", 20, 60)
            Assert.Equal("8.00", app.Text("Label100"))
            TapUp(app, "PictureBox9", 10, 65)
            TapUp(app, "PictureBox9", 80, 5)
            app.Click("MenuItem14")
            ' Only the start of the single recorded item line is checked: the product code padded
            ' to a fixed width, followed by zero-padded number fields.
            Assert.StartsWith("|P002            000000000300000000000800000000002400000000000500", Assert.Single(InvoiceEntryTests.Items(app)))
            app.Click("MenuItem18")
            Assert.Equal({"P002", "Ink", "box", "3", "8.00", "5.00"}, {app.Text("TextBox7"), app.Text("TextBox8"), app.Text("TextBox13"), app.Text("TextBox9"), app.Text("TextBox11"), app.Text("TextBox17")})
            Assert.True(CType(app.Member("Panel1"), Panel).Visible)
            Assert.Same(app.Member("MainMenu6"), app.Form.Menu)

            ' A search with lower-case "p001" still finds exactly one product, so matching ignores
            ' case, and MenuItem17 then leaves the list without changing TextBox8.
            app.Type("TextBox7", "p001")
            app.Press("TextBox7", Keys.Enter)
            Assert.Equal("Product1/1", app.Form.Text)
            app.Click("MenuItem17")
            Assert.Equal("Ink", app.Text("TextBox8"))
        End Using
    End Sub

    ''' <summary>
    ''' Eleven ones make 11,111,111,111, which is above Int32.MaxValue (2,147,483,647), so both
    ''' displays are shown to keep digits past Integer range.
    ''' </summary>
    <Fact>
    Public Sub KeypadsTakeMoreThanTenDigits()
        Using app As FormDriver = InvoiceEntryTests.Open()
            app.Click("MenuItem11")
            Push(app, "Button3")
            For Each pad As String In {"PictureBox9", "PictureBox10"}
                TapUp(app, pad, 10, 65)
                For i As Integer = 1 To 11
                    TapUp(app, pad, 10, 5)
                Next
            Next
            Assert.Equal({"11111111111", "11111111111"}, {app.Text("Label90"), app.Text("Label100")})
        End Using
    End Sub

    <Fact>
    Public Sub ProductListScrollsThroughAFileOverAMegabyte()
        Using app As FormDriver = InvoiceEntryTests.Open()
            ' Each line is about 43 bytes, so 30000 lines come to well over a megabyte.
            Dim products As New StringBuilder()
            For i As Integer = 1 To 30000
                products.Append("^P" & i.ToString("00000") & " ~|~Product " & i & "~pcs~1.50~1.00~~~" & vbCrLf)
            Next
            File.WriteAllText(Path.Combine(app.DataDir, "Data", "DalderixProductData.txt"), products.ToString(), New UTF8Encoding(True))
            app.Click("MenuItem11")
            Push(app, "Button3")
            ' The scroll bar value is the zero-based row, so 20000 shows record 20001 of 30000,
            ' both in the title and in AEditFillerText.
            CType(app.Member("VScrollBar2"), VScrollBar).Value = 20000
            Assert.Equal("Product20001/30000", app.Form.Text)
            Assert.StartsWith("^P20001 ", app.Member("AEditFillerText"))
        End Using
    End Sub

    <Fact>
    Public Sub ProductSearchOverAFileOfTwoWindowsListsOnlyTheProductHoldingTheText()
        Using app As FormDriver = InvoiceEntryTests.Open()
            ' 2381 lines of 42 bytes: a 6-byte text is scanned in 100000-byte windows 99995 bytes
            ' apart, and the last one is given 7 bytes.
            Dim products As New StringBuilder()
            ' Each record is 42 bytes, because "Quartz 987654" and "Product 00002" are both 13
            ' characters, so the records total 2381 × 42 = 100002 bytes, and 100002 − 99995 = 7.
            For i As Integer = 1 To 2381
                products.Append("^P" & i.ToString("0000") & " ~|~" & If(i = 1, "Quartz 987654", "Product " & i.ToString("00000")) & "~pcs~1.50~1.00~~~" & vbCrLf)
            Next
            File.WriteAllText(Path.Combine(app.DataDir, "Data", "DalderixProductData.txt"), products.ToString(), New UTF8Encoding(True))
            app.Click("MenuItem11")
            ' Both texts occur only in the first record: one by a case-insensitive match on
            ' "Quartz" and one in its digits. MenuItem17 closes each result before the next
            ' search.
            For Each text As String In {"quartz", "987654"}
                app.Type("TextBox7", text)
                app.Press("TextBox7", Keys.Enter)
                Assert.Equal("Product1/1", app.Form.Text)
                app.Click("MenuItem17")
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ProductSearchWithoutAProductFileSaysNotFound()
        Using app As FormDriver = InvoiceEntryTests.Open()
            ' With the product file gone, the search gives one message, with the prefix and the
            ' search text joined without a space.
            File.Delete(Path.Combine(app.DataDir, "Data", "DalderixProductData.txt"))
            app.Click("MenuItem11")
            app.Type("TextBox7", "p001")
            app.Press("TextBox7", Keys.Enter)
            Assert.Equal({"Search textp001 Not found"}, app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CustomerPickListFillsNumberAndName()
        Using app As FormDriver = InvoiceEntryTests.Open()
            app.Click("MenuItem11")
            Push(app, "Button1")
            ' MenuItem17 leaves the customer list without filling TextBox4. Enter in the empty
            ' TextBox3 then opens the list again, and MenuItem18 takes its first row.
            app.Click("MenuItem17")
            Assert.Equal("", app.Text("TextBox4"))
            app.Press("TextBox3", Keys.Enter)
            app.Click("MenuItem18")
            Assert.Equal({"C001", "Acme Ltd"}, {app.Text("TextBox3"), app.Text("TextBox4")})
            Assert.Same(app.Member("MainMenu6"), app.Form.Menu)
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryRemarkAndMemoListsTakeThePickedHistory()
        Using app As FormDriver = InvoiceEntryTests.Open(FormDriver.SalesRecord(InvoiceEntryTests.Key(1, "090000"), "C001", "Acme", 1, 0, FormDriver.Item("P001", 1, 1)))
            ' The delivery list is comma-separated with empty fields at both ends. Row 1 is "Van",
            ' so the leading empty field forms no row.
            File.WriteAllText(Path.Combine(app.DataDir, "Temp", "SalesDeleveryData.txt"), ",Truck,Van," & vbCrLf, New UTF8Encoding(True))
            app.Click("MenuItem3")
            For Each pair As String() In {New String() {"Button2", "TextBox5", "Van"}, New String() {"Button8", "TextBox2", "Cash before delivery"}, New String() {"Button6", "TextBox14", "Quick Start Quide"}}
                Push(app, pair(0))
                Assert.True(CType(app.Member("Panel312"), Panel).Visible)
                Pick(app, 1)
                app.Click("MenuItem315")
                Assert.Equal(pair(2), app.Text(pair(1)))
                Assert.Same(app.Member("MainMenu7"), app.Form.Menu)
            Next
            ' Enter in TextBox5 opens the same list, and MenuItem314 leaves it without taking row
            ' 0, so "Van" stays and the main panel returns.
            app.Press("TextBox5", Keys.Enter)
            Pick(app, 0)
            app.Click("MenuItem314")
            Assert.Equal("Van", app.Text("TextBox5"))
            Assert.True(CType(app.Member("Panel1"), Panel).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CalculatorResultLandsInTheBoxThatOpenedIt()
        Using app As FormDriver = InvoiceEntryTests.Open()
            app.Click("MenuItem11")
            For Each pair As String() In {New String() {"Button9", "TextBox9"}, New String() {"Button4", "TextBox11"}, New String() {"Button5", "TextBox17"}, New String() {"Button10", "TextBox6"},
                                          New String() {"TextBox9", "TextBox9"}, New String() {"TextBox11", "TextBox11"}, New String() {"TextBox17", "TextBox17"}, New String() {"TextBox6", "TextBox6"}}
                ' Each box is cleared first, so 15.00 can only come from the calculator: 12 + 3 =
                ' 15, written with two decimals into the box whose button or Enter key opened it.
                app.Type(pair(1), "")
                If pair(0).StartsWith("Button") Then Push(app, pair(0)) Else app.Press(pair(0), Keys.Enter)
                ' Single also checks that exactly one calculator is open at a time.
                Dim calculator As Form = Application.OpenForms.OfType(Of SmartCalculate).Single()
                For Each key As String In {"1", "2", "+", "3", "OK"}
                    calculator.Controls.OfType(Of Button).Single(Function(b) b.Text = key).PerformClick()
                Next
                ' Closing the calculator gives the invoice form back its activation, which the
                ' window manager does; bare Xvfb has none, so the test does it.
                GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app.Form, New Object() {EventArgs.Empty})
                Assert.Equal("15.00", app.Text(pair(1)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PriceHistoryListsEarlierPricesAndReturnTakesOne()
        Using app As FormDriver = InvoiceEntryTests.Open(FormDriver.SalesRecord(InvoiceEntryTests.Key(1, "090000"), "C001", "Acme", 100, 0, FormDriver.Item("P001", 2, 50)),
                                                         FormDriver.SalesRecord(InvoiceEntryTests.Key(2, "090000"), "C002", "Beta", 60, 0, FormDriver.Item("P001", 1, 60)))
            app.Click("MenuItem11")
            ' Typed in another case than the file holds.
            app.Type("TextBox3", "c001")
            app.Type("TextBox7", "p001")
            app.Click("MenuItem89")
            ' ADataLong holds the count the history query found. Of the two sales, one is to C001
            ' and both carry P001, and MenuItem18 then takes the 50 from the C001 sale.
            Assert.Equal(1, app.Member("ADataLong"))
            app.Click("MenuItem18")
            Assert.Equal("50.00", app.Text("TextBox11"))
            app.Click("MenuItem90")
            Assert.Equal(2, app.Member("ADataLong"))

            app.Click("MenuItem16")
            app.Click("MenuItem3")
            app.Type("TextBox7", "P001")
            ' The second pass opens the history from another menu after MenuItem3, with the code
            ' typed in the file's case, and tapping the list at (20, 60) takes the 60.00 price
            ' from the Beta sale.
            app.Click("MenuItem87")
            app.Tap("PictureBox1", 20, 60)
            app.Click("MenuItem18")
            Assert.Equal("60.00", app.Text("TextBox11"))
            app.Click("MenuItem86")
            Assert.Equal(1, app.Member("ADataLong"))
        End Using
    End Sub

    <Fact>
    Public Sub AmountBoxesTakeNumbersOnlyAndFormatThem()
        Using app As FormDriver = InvoiceEntryTests.Open()
            app.Click("MenuItem11")
            For Each box As String In {"TextBox9", "TextBox11", "TextBox17", "TextBox6"}
                ' In every box, digits, minus and point pass through with Handled left False, and
                ' only the letters are swallowed.
                For Each c As Char In "1a-.x"
                    Dim press As New KeyPressEventArgs(c)
                    InvoiceEntryTests.Raise(app, box, "OnKeyPress", press)
                    Assert.Equal(c = "a"c Or c = "x"c, press.Handled)
                Next
                ' On losing focus a number is shown with a thousands separator and two decimals,
                ' so 1234.5 becomes 1,234.50, while text that does not read as a number, such as
                ' "1-2", stays as typed.
                app.Type(box, "1234.5")
                InvoiceEntryTests.Raise(app, box, "OnLostFocus", EventArgs.Empty)
                Assert.Equal("1,234.50", app.Text(box))
                app.Type(box, "1-2")
                InvoiceEntryTests.Raise(app, box, "OnLostFocus", EventArgs.Empty)
                Assert.Equal("1-2", app.Text(box))
            Next
            ' Each box rejects two letters, yet only four messages appear, one per box.
            Assert.Equal(Enumerable.Repeat("Only numeric character", 4), app.Messages)
        End Using
    End Sub

End Class
