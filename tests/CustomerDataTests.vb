Imports System.Text

Public Class CustomerDataTests

    ''' <summary>
    ''' Passed as the program's arguments, this makes the driver start the customer screen; the
    ''' pick-list test starts without it and opens a sales file instead.
    ''' </summary>
    Private Shared ReadOnly Customer As String() = {"customer"}
    ''' <summary>
    ''' Relative to the driver's data folder; FormDriver.Lines and SavedKeys read it back with its
    ''' byte order mark stripped.
    ''' </summary>
    Private Const CustomerFile As String = "Data/DalderixCustomerData.txt"

    ''' <summary>A customer record in the file's layout.</summary>
    Private Shared Function Record(ByVal no As String, ByVal name As String) As String
        ' Fields are split by "~" and each record opens with "^", the number and one space, so
        ' SavedKeys cuts "^C001 ~" out of Record("C001", "Acme"); later fields hold two amounts as
        ' "1,000.00" and "500.00" and a date as 19800102.
        Return "^" & no & " ~" & name & "~Ann Lee~Buyer~555-0100~555-0101~1 Main St~ann@acme.example~~Cash~30~1,000.00~500.00~19800102~Good~"
    End Function

    ''' <summary>A preparation that writes the customer file with these numbers, in order.</summary>
    Private Shared Function Customers(ByVal ParamArray numbers As String()) As Action(Of String)
        ' Joins the records with CR LF, ends the file with one more CR LF, and writes a UTF-8 byte
        ' order mark, the same shape WriteSales gives sales files.
        Return Sub(dataDir) File.WriteAllText(Path.Combine(dataDir, CustomerFile), String.Join(vbCrLf, numbers.Select(Function(n) Record(n, "Name " & n))) & vbCrLf, New UTF8Encoding(True))
    End Function

    Private Shared Function Numbers(ByVal count As Integer) As String()
        ' Numbers(3) gives C001, C002 and C003; the three-digit padding keeps text order and
        ' numeric order the same.
        Return Enumerable.Range(1, count).Select(Function(i) "C" & i.ToString("000")).ToArray()
    End Function

    ''' <summary>
    ''' A photo is a file named after the customer number under CustPhoto; the tests only check that
    ''' it exists or what text it holds, so any content serves.
    ''' </summary>
    Private Shared Function Photo(ByVal app As FormDriver, ByVal no As String) As String
        Return Path.Combine(app.DataDir, "CustPhoto", no & ".jpg")
    End Function

    ''' <summary>Menu > New, the fields, then Done, which saves after its confirmation.</summary>
    Private Shared Sub AddCustomer(ByVal app As FormDriver, ByVal no As String, ByVal name As String, Optional ByVal capital As String = "")
        ' The Yes is queued before Done because the confirmation opens inside that click and is
        ' answered by the driver's timer; a refusal box shown instead of the question takes that
        ' Yes too, so no answer is left over.
        app.Click("MenuItem11")
        app.Type("TextBox1", no)
        app.Type("TextBox2", name)
        app.Type("TextBox12", capital)
        app.Answer(DialogResult.Yes)
        app.Click("MenuItem68")
    End Sub

    Private Shared Function SavedKeys(ByVal app As FormDriver) As String()
        ' Each saved line is cut after its first "~", e.g. "^C001 ~", so the assertions compare
        ' order and numbers without the other fields.
        Return app.Lines(CustomerFile).Select(Function(l) l.Substring(0, l.IndexOf("~") + 1)).ToArray()
    End Function

    <Fact>
    Public Sub TheListShowsTheLastCardsAndTheScrollBarMovesThroughThem()
        Using app As New FormDriver(Customer, Customers(Numbers(12)))
            ' With twelve customers the list panel shows on start, its cards already drawn into
            ' PictureBox3, and the title counts the last record, 12 of 12, as selected.
            Assert.True(CType(app.Member("Panelp2"), Panel).Visible)
            Assert.NotNull(CType(app.Member("PictureBox3"), PictureBox).Image)
            Assert.Equal("Customer12/12", app.Form.Text)
            Assert.Equal("^C012 ~", app.Member("FillerSeqNotext"))

            ' Setting Value raises the scroll handler as a drag would; the page then holds C001 to
            ' C005 and, as the assertions expect, its bottom card, the fifth, becomes the
            ' selection, with its whole line in EditFillerText.
            CType(app.Member("VScrollBar1"), VScrollBar).Value = 0
            Assert.Equal("Customer5/12", app.Form.Text)
            Assert.Equal(Record("C005", "Name C005"), app.Member("EditFillerText"))
            Assert.Empty(app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ATapSelectsTheTappedCardAndTwoMoreOnItOpenIt()
        Using app As New FormDriver(Customer, Customers(Numbers(10)))
            ' Cards are 50 pixels high, so at Value 5 the top card is C006 and y 175 falls in the
            ' fourth band, 150 to 199, which is C009.
            CType(app.Member("VScrollBar1"), VScrollBar).Value = 5
            app.Tap("PictureBox3", 20, 175)
            Assert.Equal("Customer9/10", app.Form.Text)
            Assert.Equal("^C009 ~", app.Member("FillerSeqNotext"))
            ' The first tap only selects; two further taps on the same card open it, shown by the
            ' edit menu MainMenu7 and the number in TextBox1.
            app.Tap("PictureBox3", 20, 175)
            app.Tap("PictureBox3", 20, 175)
            Assert.Same(app.Member("MainMenu7"), app.Form.Menu)
            Assert.Equal("C009", app.Text("TextBox1"))
        End Using
    End Sub

    <Fact>
    Public Sub ACardAfterALongerRecordShowsOnlyItsOwnFields()
        ' Only the middle record is short, set between two that fill every field.
        Using app As New FormDriver(Customer, Sub(dataDir) File.WriteAllText(Path.Combine(dataDir, CustomerFile), String.Join(vbCrLf, Record("C001", "Acme"), "^C002 ~Beta Co~", Record("C003", "Gamma")) & vbCrLf, New UTF8Encoding(True)))
            ' The second card (y 50 to 99) holds only a number and a name, both left of x = 120.
            Dim cards As Drawing.Bitmap = CType(app.Member("PictureBox3"), PictureBox).Image
            ' The sample at x 478 lies in the same card band, right of any drawn field, and gives
            ' the card's background colour.
            Dim background As Drawing.Color = cards.GetPixel(478, 75)
            Dim drawn As Integer = 0
            For x As Integer = 120 To 470
                ' Rows 52 to 98 keep two pixels off each edge of the band 50 to 99, so the card
                ' borders are not counted.
                For y As Integer = 52 To 98
                    If cards.GetPixel(x, y) <> background Then drawn += 1
                Next
            Next
            Assert.Equal(0, drawn)
        End Using
    End Sub

    <Fact>
    Public Sub NewCustomersAreSavedInKeyOrderWithTheirAmounts()
        ' No preparation, so the customer file does not exist until the first save writes it.
        Using app As New FormDriver(Customer)
            AddCustomer(app, "C002", "Beta Co")
            ' C002 was saved first, so the order checked below comes from sorting on save, not
            ' from entry order.
            AddCustomer(app, "C001", "Acme Ltd", "250000.01")

            Assert.Equal(New String() {"^C001 ~", "^C002 ~"}, SavedKeys(app))
            ' The typed 250000.01 is saved as 250,000.01 after nine empty fields, and the next
            ' amount, left blank, as 0.00.
            Assert.StartsWith("^C001 ~Acme Ltd~~~~~~~~~~250,000.01~0.00~", app.Lines(CustomerFile)(0))
            ' After the save the list shows again with C001 selected, which sorts first, hence 1
            ' of 2.
            Assert.Equal("Customer1/2", app.Form.Text)
            Assert.True(CType(app.Member("Panelp2"), Panel).Visible)
            Assert.Equal(New String() {"Do you want to save?", "Do you want to save?"}, app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SaveOnTheNewScreenSavesTheNewCustomer()
        Using app As New FormDriver(Customer)
            ' This path saves through MenuItem16 on the new screen rather than through Done, and
            ' types no capital.
            app.Click("MenuItem11")
            app.Type("TextBox1", "C001")
            app.Type("TextBox2", "Acme Ltd")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem16")
            Assert.Equal(New String() {"Do you want to save?"}, app.Messages)
            Assert.StartsWith("^C001 ~Acme Ltd~", app.Lines(CustomerFile)(0))
            ' After this save the form is back on the list's menu.
            Assert.Same(app.Member("MainMenu1"), app.Form.Menu)
        End Using
    End Sub

    <Fact>
    Public Sub LineBreaksInTheAddressAndRemarkAreSavedAsTwoExclamationMarksOnNewAndUpdate()
        Using app As New FormDriver(Customer)
            app.Click("MenuItem11")
            app.Type("TextBox1", "C001")
            ' Enter in a multi-line box gives a bare LF under Mono.
            app.Type("TextBox7", "1 Main St" & vbLf & "Springfield")
            ' TextBox15 holds the last field of the record, hence the EndsWith check below.
            app.Type("TextBox15", "Call first" & vbLf & "after noon")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem68")
            Dim saved As String() = app.Lines(CustomerFile)
            Assert.Equal(1, saved.Length)
            ' Each bare LF is saved as "!!", which keeps the record on one line of the file.
            Assert.Contains("~1 Main St!!Springfield~", saved(0))
            Assert.EndsWith("~Call first!!after noon~", saved(0))

            ' Opening the edit turns each "!!" back into a line break, so the box shows two lines.
            app.Click("MenuItem3")
            Assert.Equal(New String() {"Call first", "after noon"}, CType(app.Member("TextBox15"), TextBox).Lines)
            ' Retyping the same text and updating must write the same lines again, proving the
            ' update converts line breaks as the new save does.
            app.Type("TextBox15", "Call first" & vbLf & "after noon")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem76")
            Assert.Equal(saved, app.Lines(CustomerFile))
        End Using
    End Sub

    <Fact>
    Public Sub ANewCustomerIsRefusedForARepeatedNumberOrRefusedCharacters()
        Using app As New FormDriver(Customer, Customers("C001"))
            ' Each refusal shows one box and takes one queued Yes, so no save question appears and
            ' none of these four is written.
            AddCustomer(app, "C001", "Again")
            ' Eleven characters, one over the limit of ten.
            AddCustomer(app, "C0000000011", "Long")
            AddCustomer(app, "C.1", "Dot")
            AddCustomer(app, "C003", "Tilde~Co")

            ' The messages come in the order of the four tries; the last one, for a field other
            ' than the number, also names the record marks.
            Assert.Equal(New String() {"Data repeat", "CustomerNo Up to 10 characters", "CustomerNo Don't including characters.(. and \ and / and * and &)", "Don't including characters.("" and * and | and ~ and ^)"}, app.Messages)
            Assert.Equal(New String() {"^C001 ~"}, SavedKeys(app))
        End Using
    End Sub

    <Fact>
    Public Sub ASeparatorOrRecordMarkInAnyFieldIsRefusedOnNewAndUpdate()
        Using app As New FormDriver(Customer, Customers("C001"))
            ' The byte comparison at the end proves neither a refused new save nor a refused
            ' update rewrote the file.
            Dim before As Byte() = File.ReadAllBytes(Path.Combine(app.DataDir, CustomerFile))
            ' Each pair names a box and a value holding "~", "|" or "^"; TextBox1 carries a "^"
            ' inside the number itself.
            For Each field As String() In {New String() {"TextBox10", "Cash~30"}, New String() {"TextBox11", "30|60"}, New String() {"TextBox15", "Call^first"}, New String() {"TextBox1", "C^2"}}
                app.Click("MenuItem11")
                app.Type("TextBox1", "C002")
                app.Type(field(0), field(1))
                ' No answers are queued, so each refusal box closes with OK; the same value is
                ' then tried on the edit screen before MenuItem77 leaves it.
                app.Click("MenuItem68")
                app.Click("MenuItem3")
                app.Type(field(0), field(1))
                app.Click("MenuItem76")
                app.Click("MenuItem77")
            Next
            ' Four values, each refused once on New and once on Update, give eight identical
            ' messages.
            Assert.Equal(Enumerable.Repeat("Don't including characters.("" and * and | and ~ and ^)", 8), app.Messages)
            Assert.Equal(before, File.ReadAllBytes(Path.Combine(app.DataDir, CustomerFile)))
        End Using
    End Sub

    <Fact>
    Public Sub AnAmountThatIsNoNumberIsRefusedOnNewAndUpdate()
        Using app As New FormDriver(Customer, Customers("C001"))
            Dim before As Byte() = File.ReadAllBytes(Path.Combine(app.DataDir, CustomerFile))
            ' "1.2.3" as capital is refused; its box takes the Yes that AddCustomer queued.
            AddCustomer(app, "C002", "Beta Co", "1.2.3")
            app.Click("MenuItem3")
            ' A lone minus sign in TextBox13 on the edit screen is refused the same way.
            app.Type("TextBox13", "-")
            app.Click("MenuItem76")
            Assert.Equal(New String() {"Only numeric character", "Only numeric character"}, app.Messages)
            Assert.Equal(before, File.ReadAllBytes(Path.Combine(app.DataDir, CustomerFile)))
        End Using
    End Sub

    <Fact>
    Public Sub TheTrialStopsAtThirtyCustomers()
        Using app As New FormDriver(Customer, Customers(Numbers(30)))
            ' Thirty records already fill the trial limit, so the thirty-first is refused before
            ' any save question.
            AddCustomer(app, "C031", "One more")
            Assert.Equal(New String() {"The trail version is limited to 30 records"}, app.Messages)
            Assert.Equal(30, SavedKeys(app).Length)
        End Using
    End Sub

    <Fact>
    Public Sub EditAndUpdateSaveTheCustomerAndANewNumberTakesItsPhoto()
        Using app As New FormDriver(Customer, Customers("C001", "C002"))
            ' With a photo present, MenuItem23 on the edit screen is enabled;
            ' DeleteImageRemovesTheCustomersPhoto shows it disabled once the photo is gone.
            File.WriteAllText(Photo(app, "C001"), "jpg")
            app.Click("MenuItem3")
            Assert.Equal("C001", app.Text("TextBox1"))
            Assert.Equal("Ann Lee", app.Text("TextBox3"))
            Assert.True(CType(app.Member("MenuItem23"), MenuItem).Enabled)

            ' Changing only the name keeps the other fields, e.g. the contact Ann Lee, in place.
            app.Type("TextBox2", "Acme Ltd")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem76")
            Assert.StartsWith("^C001 ~Acme Ltd~Ann Lee~", app.Lines(CustomerFile)(0))

            ' The edit opens C001 again; giving it the number C009 moves the record after C002 and
            ' renames C001.jpg to C009.jpg.
            app.Click("MenuItem3")
            app.Type("TextBox1", "C009")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem76")
            Assert.Equal(New String() {"^C002 ~", "^C009 ~"}, SavedKeys(app))
            Assert.StartsWith("^C009 ~Acme Ltd~Ann Lee~", app.Lines(CustomerFile)(1))
            Assert.False(File.Exists(Photo(app, "C001")))
            Assert.True(File.Exists(Photo(app, "C009")))
            ' C009 now sorts last, so the selection is 2 of 2.
            Assert.Equal("Customer2/2", app.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ARefusedOrDeclinedUpdateKeepsTheOpenedCustomerBeingEdited()
        Using app As New FormDriver(Customer, Customers("A010", "C200"))
            ' Different contents let the assertions tell which photo ended up under which number.
            File.WriteAllText(Photo(app, "A010"), "a")
            File.WriteAllText(Photo(app, "C200"), "c")
            ' y 75 lies in the second card band, 50 to 99, so C200 is selected before the edit.
            app.Tap("PictureBox3", 20, 75)
            app.Click("MenuItem3")
            app.Type("TextBox1", "A010")
            ' No answer queued: the "Data repeat" refusal closes with OK and the edit stays open
            ' on C200.
            app.Click("MenuItem76")
            app.Type("TextBox1", "F100")
            ' No declines the first update question and leaves the edit open; Yes accepts the
            ' second.
            app.Answer(DialogResult.No, DialogResult.Yes)
            app.Click("MenuItem76")
            app.Click("MenuItem76")

            Assert.Equal(New String() {"Data repeat", "Do you want to update?", "Do you want to update?"}, app.Messages)
            Assert.Equal(New String() {"^A010 ~", "^F100 ~"}, SavedKeys(app))
            ' A010, whose number was typed but refused, is untouched, and its photo still holds
            ' "a".
            Assert.Equal(Record("A010", "Name A010"), app.Lines(CustomerFile)(0))
            Assert.StartsWith("^F100 ~Name C200~", app.Lines(CustomerFile)(1))
            Assert.Equal("a", File.ReadAllText(Photo(app, "A010")))
            ' The photo follows the record: C200's "c" is now F100.jpg.
            Assert.Equal("c", File.ReadAllText(Photo(app, "F100")))
            Assert.False(File.Exists(Photo(app, "C200")))
        End Using
    End Sub

    <Fact>
    Public Sub CancelLeavesTheFileAsItWasAndGoesBackToTheList()
        Using app As New FormDriver(Customer, Customers("C001"))
            Dim before As Byte() = File.ReadAllBytes(Path.Combine(app.DataDir, CustomerFile))
            app.Click("MenuItem3")
            ' Cancel with MenuItem77 drops the typed name without any question.
            app.Type("TextBox2", "Changed")
            app.Click("MenuItem77")
            Assert.Equal(before, File.ReadAllBytes(Path.Combine(app.DataDir, CustomerFile)))
            Assert.True(CType(app.Member("Panelp2"), Panel).Visible)
            Assert.Same(app.Member("MainMenu1"), app.Form.Menu)
            Assert.Empty(app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheCustomerAndItsPhotoAfterBothConfirmations()
        Using app As New FormDriver(Customer, Customers("C001", "C002"))
            File.WriteAllText(Photo(app, "C001"), "jpg")
            ' Two Yes answers because delete asks twice; a No to either would be taken in turn
            ' instead.
            app.Answer(DialogResult.Yes, DialogResult.Yes)
            app.Click("MenuItem25")
            Assert.Equal(New String() {"Do you want to delete?", "Do you want to delete again?"}, app.Messages)
            Assert.Equal(New String() {"^C002 ~"}, SavedKeys(app))
            Assert.False(File.Exists(Photo(app, "C001")))
            Assert.Equal("Customer1/1", app.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteGoesBackARecordWhenItsLineBreakOpensTheWindowBeforeThePage()
        ' Eleven customers open on the last five, C007 to C011; C006 and its line break fill the
        ' 2046 bytes before C007, so the 2048 bytes read back start with the line break of C005.
        Dim lines As String() = Numbers(11).Select(Function(n) Record(n, "Name " & n)).ToArray()
        ' The name is sized so the whole line is exactly 2044 characters: Record("C006", "") gives
        ' the fixed part and the x's make up the rest, which with CR LF is 2046 bytes.
        lines(5) = Record("C006", New String("x"c, 2044 - Record("C006", "").Length))
        Using app As New FormDriver(Customer, Sub(dir) File.WriteAllText(Path.Combine(dir, CustomerFile), String.Join(vbCrLf, lines) & vbCrLf, New UTF8Encoding(True)))
            Assert.Equal("^C011 ~", app.Member("FillerSeqNotext"))
            app.Answer(DialogResult.Yes, DialogResult.Yes)
            ' Deleting the selected C011 must step back a record even though the bytes read before
            ' the page begin with a line break rather than a record mark.
            app.Click("MenuItem25")
            Assert.Equal(Numbers(10).Select(Function(n) "^" & n & " ~"), SavedKeys(app))
            Assert.Equal("Customer10/10", app.Form.Text)
            ' The selection moves to the new last record, C010.
            Assert.Equal("^C010 ~", app.Member("FillerSeqNotext"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteImageRemovesTheCustomersPhoto()
        Using app As New FormDriver(Customer, Customers("C001"))
            File.WriteAllText(Photo(app, "C001"), "jpg")
            ' The photo is deleted from the edit screen after one confirmation; the customer line
            ' stays.
            app.Click("MenuItem3")
            app.Answer(DialogResult.Yes)
            app.Click("MenuItem23")
            Assert.False(File.Exists(Photo(app, "C001")))
            Assert.False(CType(app.Member("MenuItem23"), MenuItem).Enabled)
            Assert.Equal(1, SavedKeys(app).Length)
        End Using
    End Sub

    <Fact>
    Public Sub DoneOnTheListClosesTheProgram()
        Using app As New FormDriver(Customer, Customers("C001"))
            ' Done on the list menu closes the form itself.
            app.Click("MenuItem1")
            Assert.True(app.Form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheCustomersInThePickedFolderAndMailsThatFile()
        Using app As New FormDriver(Customer, Customers("C001", "C002"))
            ' MenuItem8 opens the export panel Panel5; a folder named Temp under the tree's first
            ' root is then picked as the target.
            app.Click("MenuItem8")
            Assert.True(CType(app.Member("Panel5"), Panel).Visible)
            Dim tree As TreeView = app.Member("TreeView1")
            tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Temp")
            app.Type("TextBox18", "cust")
            ' The boxes are never cleared, so each later click exports with the earlier formats
            ' still ticked; every click asks once and gets Yes.
            For Each format As String In New String() {"CheckBox6", "CheckBox7", "CheckBox8"}
                CType(app.Member(format), CheckBox).Checked = True
                app.Answer(DialogResult.Yes)
                app.Click("MenuItem108")
            Next
            Dim txt As String() = app.Lines("Temp/cust.txt")
            Assert.Equal(2, txt.Length)
            ' The text export separates fields with tabs and keeps the space after the number.
            Assert.StartsWith("C001 " & vbTab & "Name C001" & vbTab & "Ann Lee", txt(0))
            ' The stored date 19800102 comes out as 1980/1/2, without leading zeros.
            Assert.Contains(vbTab & "1980/1/2" & vbTab, txt(0))
            ' The second CSV row is the second customer, each field quoted.
            Assert.StartsWith("""C002 "",""Name C002"",", app.Lines("Temp/cust.csv")(1))
            Dim xml As New Xml.XmlDocument()
            xml.Load(Path.Combine(app.DataDir, "Temp", "cust.xml"))
            ' The second element under the XML root is C002, its name in attribute F2.
            Assert.Equal("Name C002", xml.DocumentElement.ChildNodes(1).Attributes("F2").Value)

            ' A fresh subject picks out this test's message among any others in the shared outbox.
            Dim subject As String = "Customers " & Guid.NewGuid().ToString("N")
            ' The mail settings file holds, in order, the address, subject, body and an empty
            ' line.
            File.WriteAllLines(Path.Combine(app.DataDir, "Data", "MailAddressCust.txt"), {"office@shop.example", subject, "The customers", ""})
            app.Click("MenuItem53")
            ' Sent polls because tmail.exe runs as a separate process.
            Dim message As String = FormDriver.Sent(subject)
            ' The attachment kept is byte for byte the XML export.
            Assert.Equal(File.ReadAllBytes(Path.Combine(app.DataDir, "Temp", "cust.xml")), File.ReadAllBytes(Path.Combine(message, "cust.xml")))
            ' The outbox lies beside the test program, outside the data folder that Dispose
            ' removes, so the message folder is deleted here.
            Directory.Delete(message, True)
            ' MenuItem107 closes the export panel and returns to the list and its menu.
            app.Click("MenuItem107")
            Assert.True(CType(app.Member("Panelp2"), Panel).Visible)
            Assert.Same(app.Member("MainMenu1"), app.Form.Menu)
        End Using
    End Sub

    <Fact>
    Public Sub TheInvoicePickListListsTheSavedCustomersAndReturnTakesOne()
        Dim saved As Byte()
        Using app As New FormDriver(Customer)
            AddCustomer(app, "C002", "Beta Co")
            AddCustomer(app, "C001", "Acme Ltd")
            ' The customer file is made by the program itself, then copied into a second start
            ' that opens the sales side.
            saved = File.ReadAllBytes(Path.Combine(app.DataDir, CustomerFile))
        End Using
        Using app As New FormDriver(prepare:=Sub(dir)
                                                 File.WriteAllBytes(Path.Combine(dir, CustomerFile), saved)
                                                 ' One sales record lets MenuItem15 open Sales.txt,
                                                 ' as InvoiceEntryTests.Open does.
                                                 FormDriver.WriteSales(dir, "Sales.txt", FormDriver.SalesRecord("20261201103000", "C001", "Acme Ltd", 100, 40))
                                             End Sub)
            app.Type("TextBox10", "Sales")
            app.Click("MenuItem15")
            app.Click("MenuItem11")
            ' Enter in the customer number box of a new invoice opens the pick list PanelP3 on its
            ' first record, C001, of two.
            app.Press("TextBox3", Keys.Enter)
            Assert.True(CType(app.Member("PanelP3"), Panel).Visible)
            Assert.Equal("Customer1/2", app.Form.Text)
            ' MenuItem18 returns the picked customer's number and name to the invoice boxes.
            app.Click("MenuItem18")
            Assert.Equal("C001", app.Text("TextBox3"))
            Assert.Equal("Acme Ltd", app.Text("TextBox4"))
        End Using
    End Sub

End Class
