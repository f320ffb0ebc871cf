''' <summary>
''' Checks the start-up file screen against sales files written before the form opens. TwoFiles is
''' passed as the FormDriver prepare callback and writes Sales2025.txt with one record and
''' Sales2026.txt with three. A name is typed in TextBox10 without its extension and opened with
''' MenuItem15, after which the list, the record count and the title are checked. MenuItem1 returns
''' from the invoice view to the file list, and MenuItem12 there closes the form.
''' </summary>
Public Class InvoiceFileTests

    Private Shared Sub TwoFiles(ByVal dataDir As String)
        FormDriver.WriteSales(dataDir, "Sales2025.txt", FormDriver.SalesRecord("20250105093000", "C001", "Acme Ltd", 100, 40, FormDriver.Item("P001", 2, 50)))
        FormDriver.WriteSales(dataDir, "Sales2026.txt",
            FormDriver.SalesRecord("20261201103000", "C001", "Acme Ltd", 100, 40, FormDriver.Item("P001", 2, 50)),
            FormDriver.SalesRecord("20261203090000", "C002", "Beta Co", 250.5, 250.5, FormDriver.Item("P002", 1, 250.5)),
            FormDriver.SalesRecord("20261210120000", "C001", "Acme Ltd", 75, 0, FormDriver.Item("P001", 1, 75)))
    End Sub

    <Fact>
    Public Sub FileScreenListsTheSalesFilesAndOpenDrawsTheChosenOne()
        Using app As New FormDriver(prepare:=AddressOf TwoFiles)
            Dim files As ListView = app.Member("ListView2")
            Assert.Equal(New String() {"Sales2025.txt", "Sales2026.txt"}, files.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
            Assert.Equal("Invoice", app.Form.Text)

            app.Type("TextBox10", "Sales2026")
            app.Click("MenuItem15")

            ' DataLong counts the records read from the chosen file: three for Sales2026.txt, and
            ' "Invoice1/3" shows the first of them.
            Assert.Equal(3, app.Member("DataLong"))
            Assert.True(CType(app.Member("Panelp2"), Panel).Visible)
            Assert.NotNull(CType(app.Member("PictureBox3"), PictureBox).Image)
            Assert.Equal("Invoice1/3", app.Form.Text)
            Assert.Empty(app.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyFileNameOpensNothing()
        Using app As New FormDriver(prepare:=AddressOf TwoFiles)
            ' With an empty name, MenuItem15 leaves the file panel showing and the invoice panel
            ' hidden.
            app.Type("TextBox10", "")
            app.Click("MenuItem15")
            Assert.True(CType(app.Member("Panel2"), Panel).Visible)
            Assert.False(CType(app.Member("Panelp2"), Panel).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheTrialListsThreeSalesFiles()
        Using app As New FormDriver(prepare:=Sub(dir)
                                                 ' Four files are written, but the list stops at
                                                 ' three, and the title carries "(Trail3file)" as
                                                 ' spelled.
                                                 For Each name As String In New String() {"A.txt", "B.txt", "C.txt", "D.txt"}
                                                     FormDriver.WriteSales(dir, name, FormDriver.SalesRecord("20261201103000", "C001", "Acme", 1, 0))
                                                 Next
                                             End Sub)
            Assert.Equal(3, CType(app.Member("ListView2"), ListView).Items.Count)
            Assert.Equal("Invoice(Trail3file)", app.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DoneOnTheListGoesBackToTheFilesAndDoneThereEndsTheProgram()
        Using app As New FormDriver(prepare:=AddressOf TwoFiles)
            app.Type("TextBox10", "Sales2026")
            app.Click("MenuItem15")
            app.Click("MenuItem1")
            Assert.True(CType(app.Member("Panel2"), Panel).Visible)
            Assert.False(CType(app.Member("Panelp2"), Panel).Visible)
            Assert.Same(app.Member("MainMenu2"), app.Form.Menu)
            ' Going back keeps both files listed, and a second file can be opened in the same run;
            ' its single record gives "Invoice1/1".
            Assert.Equal(2, CType(app.Member("ListView2"), ListView).Items.Count)

            app.Type("TextBox10", "Sales2025")
            app.Click("MenuItem15")
            Assert.Equal("Invoice1/1", app.Form.Text)
            app.Click("MenuItem1")
            app.Click("MenuItem12")
            Assert.True(app.Form.IsDisposed)
        End Using
    End Sub

End Class
