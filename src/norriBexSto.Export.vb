' Exports the loaded data to a file in fillerDir named by TextBox18, as tab-separated text, quoted
' comma-separated values or XML, after the user confirms. Before exporting it rewrites the
' settings file OpenTextdir1a with that name and a code for the format and filter check boxes, and
' the same check boxes then drive the export. When Tab2 is 115 the rows come from the text file
' OpenTextDir2, each a run of tilde-terminated fields that begin with a type letter. When Tab2 is
' 65 they come from the strings in ArList, whose first field is cut into columns by the
' descriptors in DisPlayNo. Each format writes one output line or XML element per row, leaving out
' columns whose type the filter boxes exclude, and a success or error message ends each run.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.IO.Ports
Imports OpenNETCF

Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole export from one menu click: a Yes/No prompt, then the settings file, then one
    ''' of six branches picked by Tab2 (115 or 65) and the format code in ws2 (0, 1 or 2). Any
    ''' exception inside the Try is reported as a translated save-error message after the wait
    ''' cursor is hidden.
    ''' </summary>
    Private Sub MenuItem108_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem108.Click
        Dim tring As String
        ' findcomma is where the next tilde search starts and field is the next slot to fill; pFil
        ' is the position of the tilde found, and the same variable also serves as the descriptor
        ' loop index in the ArList branches.
        Dim findcomma, field, pFil, pLen As Integer
        Dim j1, fld1 As String
        Dim strngTemp, Itm, Code, Dist As String
        ' Holds the format code 0, 1 or 2 chosen from the check boxes, and inside the branches is
        ' reused for the source length and as a loop counter.
        Dim ws2 As Integer
        Dim ItemName As String
        Dim TempDir, str5 As String
        Dim V25 As Integer
        Dim V, V1 As Object
        ' Set to 1 when the current value must be left out of the output, 0 to keep it.
        Dim PFil1 As Short
        Dim Dam7 As Double
        ' Holds one row's tilde-separated fields in indices 1 to 20; index 0 is never filled. A
        ' row with more than 20 terminated fields runs past the end of the array and raises an
        ' exception that ends in the Catch.
        Dim fldArray(20) As String

        Dim Acor1 As String


        ' The prompt names the target folder fillerDir so the user sees where the file will go
        ' before agreeing.
        Filler = Translate("Do you want to save file?", Language)
        Filler = Filler & "(" & Translate("Folder", Language)
        Filler = Filler & ":" & fillerDir & ")"

        V25 = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
        ' Declining here returns before anything is written, so the settings file is rewritten
        ' only after a Yes.
        If V25 = MsgBoxResult.No Then
            Exit Sub
        End If

        Try
            ' The settings file is deleted and recreated on each export, in the system default
            ' encoding rather than the UTF-8 used for the exported data. It gets three lines: the
            ' name from TextBox18, a two-character option code and a constant 1.
            If File.Exists(OpenTextdir1a) Then
                File.Delete(OpenTextdir1a)
            End If

            If Not (File.Exists(OpenTextdir1a)) Then
                Dim fileh1 As New StreamWriter(OpenTextdir1a, False, System.Text.Encoding.Default)
                fileh1.WriteLine(TextBox18.Text)
                j1 = ""
                ' The first code character is also the format code kept in ws2: CheckBox8 gives 2
                ' (XML) and wins over CheckBox7, which gives 1 (CSV); with neither checked it is 0
                ' (tab-separated text).
                If CheckBox8.Checked = True Then
                    j1 = "2"
                    ws2 = 2
                ElseIf CheckBox7.Checked = True Then
                    j1 = "1"
                    ws2 = 1
                Else
                    j1 = "0"
                    ws2 = 0
                End If
                ' The second character packs the two filter boxes as bits, CheckBox2 worth 1 and
                ' CheckBox3 worth 2. For example CheckBox7 with only CheckBox3 checked writes
                ' "12", and no boxes checked writes "00".
                If CheckBox2.Checked And CheckBox3.Checked Then
                    j1 = j1 & "3"
                ElseIf CheckBox2.Checked And Not (CheckBox3.Checked) Then
                    j1 = j1 & "1"
                ElseIf Not (CheckBox2.Checked) And CheckBox3.Checked Then
                    j1 = j1 & "2"
                Else
                    j1 = j1 & "0"
                End If
                fileh1.WriteLine(j1)
                fileh1.WriteLine(1)
                fileh1.Close()
            End If

            ' With Tab2 at 115 the rows come from the file OpenTextDir2; with Tab2 at 65 they come
            ' from ArList. Any other value writes no export file.
            If Tab2 = 115 Then
                Select Case ws2
                    Case 0
                        ' The output path is fillerDir, a backslash, TextBox18's text and the
                        ' extension for the format. An existing file is replaced only after a
                        ' second Yes, and a No leaves the method with no success message.
                        TempDir = fillerDir & "\" & TextBox18.Text & ".txt"
                        If File.Exists(TempDir) Then
                            strngTemp = Translate("Do you want to overwrite existing file?", Language)
                            V25 = MsgBox(strngTemp, MsgBoxStyle.YesNo, MessageTitle)
                            If V25 = MsgBoxResult.No Then
                                Exit Sub
                            End If
                            File.Delete(TempDir)
                        End If
                        ShowWaitCursor()

                        ' The writer is created before the source is checked, so the output file
                        ' exists even when no row is read.
                        Dim builder As New StreamWriter(TempDir, False, System.Text.Encoding.UTF8)
                        strngTemp = ""
                        ShowWaitCursor()
                        ' With no OpenTextDir2 file the empty output file is still written and the
                        ' success message still shown.
                        If File.Exists(OpenTextDir2) Then
                            Dim builder2 As New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                            ws2 = CInt(builder2.BaseStream.Length)
                            ' ws2 now holds the source length in bytes. Reading starts at byte 3,
                            ' the size of a UTF-8 byte-order mark, so a source of three bytes or
                            ' fewer yields an empty export.
                            If ws2 > 3 Then
                                builder2.BaseStream.Position = 3
                                ' Exactly ADataLong lines are read rather than reading to end of
                                ' file; if the file holds fewer, ReadLine returns Nothing and the
                                ' ToString call throws into the Catch.
                                For V = 0 To ADataLong - 1
                                    tring = Trim(builder2.ReadLine().ToString)
                                    ' Each trimmed line loses its first character before
                                    ' splitting, so field 1 starts at the second character.
                                    str5 = tring.Substring(1)
                                    findcomma = 0
                                    field = 1
                                    ' Each field is the text before a tilde, and text after the
                                    ' last tilde is dropped. For "a~~bc~x" the loop stores "a", ""
                                    ' and "bc" in fldArray(1) to (3), leaves field at 4 and
                                    ' ignores "x".
                                    Do
                                        pFil = str5.IndexOf("~", findcomma)
                                        If pFil >= 0 Then
                                            If pFil = findcomma Then
                                                fldArray(field) = ""
                                            Else
                                                fldArray(field) = str5.Substring(findcomma, pFil - findcomma)
                                            End If
                                            field = field + 1
                                            findcomma = pFil + 1
                                        End If
                                    Loop Until pFil < 0
                                    tring = ""
                                    ' A field's first character is its type letter, passed to
                                    ' FormatStrP along with the rest of the field. An empty field
                                    ' has no first character, so Substring(0, 1) throws and the
                                    ' export ends in the Catch.
                                    For ws2 = 1 To field - 1
                                        Itm = fldArray(ws2)
                                        Acor1 = Itm.Substring(0, 1)
                                        Itm = FormatStrP((Itm.Substring(1)), Itm.Substring(0, 1))
                                        PFil1 = 0
                                        ' Type letters E, L and O are left out when CheckBox2 is
                                        ' checked, and Y and Z when CheckBox3 is checked, matching
                                        ' the bits written to the settings file.
                                        If (Acor1 = "E" Or Acor1 = "L" Or Acor1 = "O") And CheckBox2.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If (Acor1 = "Y" Or Acor1 = "Z") And CheckBox3.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If PFil1 = 0 Then
                                            ' Every kept value is followed by a tab, so each
                                            ' written line ends in a tab, and a row with no kept
                                            ' fields becomes an empty line.
                                            tring = tring & Itm & vbTab
                                        End If
                                    Next ws2
                                    builder.WriteLine(tring)
                                Next V
                                builder2.Close()
                            End If
                        End If
                        ' The writer is closed before the success message, so the file is complete
                        ' on disk when the user reads it.
                        builder.Close()
                        HideWaitCursor()
                        strngTemp = Translate("Save successful", Language)
                        V25 = MsgBox(strngTemp, MsgBoxStyle.OkOnly, MessageTitle)
                    Case 1
                        ' Reading, splitting and filtering are the same as in the tab-separated
                        ' branch; only the extension and the quoting of each value differ.
                        TempDir = fillerDir & "\" & TextBox18.Text & ".csv"
                        If File.Exists(TempDir) Then
                            strngTemp = Translate("Do you want to overwrite existing file?", Language)
                            V25 = MsgBox(strngTemp, MsgBoxStyle.YesNo, MessageTitle)
                            If V25 = MsgBoxResult.No Then
                                Exit Sub
                            End If
                            File.Delete(TempDir)
                        End If

                        Dim builder As New StreamWriter(TempDir, False, System.Text.Encoding.UTF8)
                        strngTemp = ""
                        ShowWaitCursor()
                        If File.Exists(OpenTextDir2) Then
                            Dim builder2 As New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                            ws2 = CInt(builder2.BaseStream.Length)
                            If ws2 > 3 Then
                                builder2.BaseStream.Position = 3
                                For V = 0 To ADataLong - 1
                                    tring = Trim(builder2.ReadLine().ToString)
                                    str5 = tring.Substring(1)
                                    findcomma = 0
                                    field = 1
                                    Do
                                        pFil = str5.IndexOf("~", findcomma)
                                        If pFil >= 0 Then
                                            If pFil = findcomma Then
                                                fldArray(field) = ""
                                            Else
                                                fldArray(field) = str5.Substring(findcomma, pFil - findcomma)
                                            End If
                                            field = field + 1
                                            findcomma = pFil + 1
                                        End If
                                    Loop Until pFil < 0
                                    tring = ""
                                    For ws2 = 1 To field - 1
                                        Itm = fldArray(ws2)
                                        Acor1 = Itm.Substring(0, 1)
                                        Itm = FormatStrP((Itm.Substring(1)), Itm.Substring(0, 1))
                                        PFil1 = 0
                                        If (Acor1 = "E" Or Acor1 = "L" Or Acor1 = "O") And CheckBox2.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If (Acor1 = "Y" Or Acor1 = "Z") And CheckBox3.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If PFil1 = 0 Then
                                            ' Each kept value is wrapped in double quotes, a quote
                                            ' in it doubled, and followed by a comma, so every row
                                            ' ends in a comma.
                                            tring = tring & Chr(34) & Replace(Itm, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ","
                                        End If
                                    Next ws2
                                    builder.WriteLine(tring)
                                Next V
                                builder2.Close()
                            End If
                        End If
                        builder.Close()
                        HideWaitCursor()
                        strngTemp = Translate("Save successful", Language)
                        V25 = MsgBox(strngTemp, MsgBoxStyle.OkOnly, MessageTitle)

                    Case 2
                        ' The document is built in memory: a version 1.0 declaration with no
                        ' encoding or standalone attribute, and a root element named SalesData
                        ' that receives one child per source row.
                        Dim doc As New XmlDocument()
                        Dim dec As XmlDeclaration = doc.CreateXmlDeclaration("1.0", Nothing, Nothing)
                        doc.AppendChild(dec)
                        Dim element1 As XmlElement = doc.CreateElement("SalesData")
                        doc.AppendChild(element1)

                        TempDir = fillerDir & "\" & TextBox18.Text & ".xml"
                        If File.Exists(TempDir) Then
                            strngTemp = Translate("Do you want to overwrite existing file?", Language)
                            V25 = MsgBox(strngTemp, MsgBoxStyle.YesNo, MessageTitle)
                            If V25 = MsgBoxResult.No Then
                                Exit Sub
                            End If
                            File.Delete(TempDir)
                        End If
                        ShowWaitCursor()
                        ' As in the text branches, a missing or too-short source still produces a
                        ' saved document, here with an empty root.
                        If File.Exists(OpenTextDir2) Then
                            Dim builder2 As New StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                            ws2 = CInt(builder2.BaseStream.Length)
                            If ws2 > 3 Then
                                builder2.BaseStream.Position = 3
                                For V = 0 To ADataLong - 1
                                    tring = Trim(builder2.ReadLine().ToString)
                                    str5 = tring.Substring(1)
                                    findcomma = 0
                                    field = 1
                                    Do
                                        pFil = str5.IndexOf("~", findcomma)
                                        If pFil >= 0 Then
                                            If pFil = findcomma Then
                                                fldArray(field) = ""
                                            Else
                                                fldArray(field) = str5.Substring(findcomma, pFil - findcomma)
                                            End If
                                            field = field + 1
                                            findcomma = pFil + 1
                                        End If
                                    Loop Until pFil < 0
                                    ' Each row becomes a child element also named SalesData, with
                                    ' one attribute per kept field.
                                    Dim element As XmlNode = doc.CreateElement("SalesData")
                                    For ws2 = 1 To field - 1
                                        Itm = fldArray(ws2)
                                        Acor1 = Itm.Substring(0, 1)
                                        Itm = FormatStrP((Itm.Substring(1)), Itm.Substring(0, 1))
                                        ' Attribute names follow the field position, not the count
                                        ' of kept fields, so left-out fields leave gaps: for four
                                        ' fields with field 2 left out the attributes are F1, F3
                                        ' and F4.
                                        ItemName = "F" & CStr(ws2)
                                        PFil1 = 0
                                        If (Acor1 = "E" Or Acor1 = "L" Or Acor1 = "O") And CheckBox2.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If (Acor1 = "Y" Or Acor1 = "Z") And CheckBox3.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If PFil1 = 0 Then
                                            Dim attribute As XmlAttribute = doc.CreateAttribute(ItemName)
                                            attribute.Value = Itm
                                            element.Attributes.Append(attribute)
                                        End If
                                    Next ws2
                                    element1.AppendChild(element)
                                Next V
                                builder2.Close()
                            End If
                        End If

                        ' Nothing reaches the file until every row has been added, because the
                        ' document is written in a single Save.
                        doc.Save(TempDir)
                        HideWaitCursor()
                        strngTemp = Translate("Save successful", Language)
                        V25 = MsgBox(strngTemp, MsgBoxStyle.OkOnly, MessageTitle)
                End Select
            End If

            ' Here rows come from the in-memory list ArList, and the columns are defined by
            ' DisPlayNo entries 21 to 34 rather than by the row's own fields.
            If Tab2 = 65 Then
                Select Case ws2
                    Case 0
                        TempDir = fillerDir & "\" & TextBox18.Text & ".txt"
                        If File.Exists(TempDir) Then
                            strngTemp = Translate("Do you want to overwrite existing file?", Language)
                            V25 = MsgBox(strngTemp, MsgBoxStyle.YesNo, MessageTitle)
                            If V25 = MsgBoxResult.No Then
                                Exit Sub
                            End If
                            File.Delete(TempDir)
                        End If
                        ShowWaitCursor()

                        Dim builder As New StreamWriter(TempDir, False, System.Text.Encoding.UTF8)
                        strngTemp = ""
                        ShowWaitCursor()

                        ' An empty ArList still produces an empty output file and the success
                        ' message.
                        If ArList.Count > 0 Then
                            For V1 = 0 To ArList.Count - 1
                                tring = CType(ArList.Item(V1), String)
                                str5 = tring
                                findcomma = 0
                                field = 1
                                ' ReDim clears all 21 slots for each row, so fldArray(2), (3) and
                                ' (5), read by the S codes below, never carry values from an
                                ' earlier row.
                                ReDim fldArray(20)
                                Do
                                    pFil = str5.IndexOf("~", findcomma)
                                    If pFil >= 0 Then
                                        If pFil = findcomma Then
                                            fldArray(field) = ""
                                        Else
                                            fldArray(field) = str5.Substring(findcomma, pFil - findcomma)
                                        End If
                                        ' Dist ends as the last tilde-terminated field of the row,
                                        ' and that is what the S9 code exports.
                                        Dist = fldArray(field)
                                        field = field + 1
                                        findcomma = pFil + 1
                                    End If
                                Loop Until pFil < 0
                                ' The first field is treated as a fixed-width record that the
                                ' numeric column descriptors cut into pieces by offset and length.
                                Code = fldArray(1)
                                tring = ""
                                ' Pfil is the same variable as pFil, since Visual Basic names are
                                ' case-insensitive; it walks descriptor slots 21 to 34 in order,
                                ' and an empty slot adds no column.
                                For Pfil = 21 To 34
                                    If DisPlayNo(Pfil) <> "" Then
                                        fld1 = DisPlayNo(Pfil)
                                        ' A descriptor whose fourth character is not S reads as a
                                        ' three-digit start offset, a two-digit length and a type
                                        ' letter: "00208D" takes eight characters of Code from
                                        ' offset 2, trims them and treats them as type D.
                                        If Not (fld1.Substring(3, 1) = "S") Then
                                            field = CInt(fld1.Substring(0, 3))
                                            pLen = CInt(fld1.Substring(3, 2))
                                            Itm = Trim(Code.Substring(field, pLen))
                                            Acor1 = fld1.Substring(5, 1)
                                            Select Case Acor1

                                                ' D needs eight digits and F six; slashes are
                                                ' inserted, and CInt drops leading zeros from the
                                                ' two-digit parts, so "12340506" becomes "1234/5/6"
                                                ' and "123405" becomes "1234/5".
                                                Case "D"
                                                    Itm = Itm.Substring(0, 4) & "/" & CStr(CInt(Itm.Substring(4, 2))) & "/" & CStr(CInt(Itm.Substring(6, 2)))
                                                Case "F"
                                                    Itm = Itm.Substring(0, 4) & "/" & CStr(CInt(Itm.Substring(4, 2)))
                                                ' P, C, T and N keep the trimmed text unchanged.
                                                Case "P", "C", "T", "N"
                                                ' Any other letter is read as a number in hundredths
                                                ' and shown with two decimals, a leading zero, digit
                                                ' grouping in the current culture and parentheses
                                                ' for negatives: "123456" becomes 1,234.56 and "-50"
                                                ' becomes (0.50). Text that is not numeric makes
                                                ' CDbl throw into the Catch.
                                                Case Else
                                                    Dam7 = CDbl(Itm)
                                                    Itm = FormatNumber(Dam7 / 100, 2, TriState.True, TriState.True, TriState.True)
                                            End Select
                                        Else
                                            ' For S descriptors the fourth and fifth characters
                                            ' form the code: S1 takes Code from the three-digit
                                            ' offset to its end, S2, S3 and S5 take the second,
                                            ' third and fifth tilde fields, and S9 the last field,
                                            ' held in Dist.
                                            Acor1 = fld1.Substring(3, 2)
                                            Select Case Acor1

                                                Case "S1"
                                                    field = CInt(fld1.Substring(0, 3))
                                                    Itm = Trim(Code.Substring(field, Code.Length - field))
                                                Case "S5"
                                                    Itm = Trim(fldArray(5))
                                                Case "S2"
                                                    Itm = Trim(fldArray(2))
                                                Case "S3"
                                                    Itm = Trim(fldArray(3))
                                                Case "S9"

                                                    Itm = Dist
                                            End Select
                                        End If

                                        ' Acor1 now holds either a one-letter type or a
                                        ' two-character S code, so CheckBox2 drops E, L and O
                                        ' columns and CheckBox3 drops the S3 and S5 columns.
                                        PFil1 = 0
                                        If (Acor1 = "E" Or Acor1 = "L" Or Acor1 = "O") And CheckBox2.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If (Acor1 = "S3" Or Acor1 = "S5") And CheckBox3.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If PFil1 = 0 Then
                                            ' As in the other tab-separated branch, each kept
                                            ' column is followed by a tab, so lines end in a tab.
                                            tring = tring & Itm & vbTab
                                        End If
                                    End If
                                Next Pfil
                                builder.WriteLine(tring)
                            Next V1
                        End If
                        builder.Close()
                        HideWaitCursor()
                        strngTemp = Translate("Save successful", Language)
                        V25 = MsgBox(strngTemp, MsgBoxStyle.OkOnly, MessageTitle)

                    ' Rows and columns are built as in the tab-separated ArList branch; each kept
                    ' value is quoted and followed by a comma as in the CSV branch for
                    ' OpenTextDir2.
                    Case 1
                        TempDir = fillerDir & "\" & TextBox18.Text & ".csv"
                        If File.Exists(TempDir) Then
                            strngTemp = Translate("Do you want to overwrite existing file?", Language)
                            V25 = MsgBox(strngTemp, MsgBoxStyle.YesNo, MessageTitle)
                            If V25 = MsgBoxResult.No Then
                                Exit Sub
                            End If
                            File.Delete(TempDir)
                        End If

                        Dim builder As New StreamWriter(TempDir, False, System.Text.Encoding.UTF8)
                        strngTemp = ""
                        ShowWaitCursor()

                        If ArList.Count > 0 Then
                            For V1 = 0 To ArList.Count - 1
                                tring = CType(ArList.Item(V1), String)
                                str5 = tring
                                findcomma = 0
                                field = 1
                                ReDim fldArray(20)
                                Do
                                    pFil = str5.IndexOf("~", findcomma)
                                    If pFil >= 0 Then
                                        If pFil = findcomma Then
                                            fldArray(field) = ""
                                        Else
                                            fldArray(field) = str5.Substring(findcomma, pFil - findcomma)
                                        End If
                                        Dist = fldArray(field)
                                        field = field + 1
                                        findcomma = pFil + 1
                                    End If
                                Loop Until pFil < 0

                                Code = fldArray(1)

                                tring = ""
                                For Pfil = 21 To 34
                                    If DisPlayNo(Pfil) <> "" Then
                                        fld1 = DisPlayNo(Pfil)
                                        If Not (fld1.Substring(3, 1) = "S") Then
                                            field = CInt(fld1.Substring(0, 3))
                                            pLen = CInt(fld1.Substring(3, 2))
                                            Itm = Trim(Code.Substring(field, pLen))
                                            Acor1 = fld1.Substring(5, 1)
                                            Select Case Acor1

                                                Case "D"
                                                    Itm = Itm.Substring(0, 4) & "/" & CStr(CInt(Itm.Substring(4, 2))) & "/" & CStr(CInt(Itm.Substring(6, 2)))
                                                Case "F"
                                                    Itm = Itm.Substring(0, 4) & "/" & CStr(CInt(Itm.Substring(4, 2)))
                                                Case "P", "C", "T", "N"
                                                Case Else
                                                    Dam7 = CDbl(Itm)
                                                    Itm = FormatNumber(Dam7 / 100, 2, TriState.True, TriState.True, TriState.True)
                                            End Select
                                        Else
                                            Acor1 = fld1.Substring(3, 2)
                                            Select Case Acor1

                                                Case "S1"
                                                    field = CInt(fld1.Substring(0, 3))
                                                    Itm = Trim(Code.Substring(field, Code.Length - field))
                                                Case "S5"
                                                    Itm = Trim(fldArray(5))
                                                Case "S2"
                                                    Itm = Trim(fldArray(2))
                                                Case "S3"
                                                    Itm = Trim(fldArray(3))
                                                Case "S9"

                                                    Itm = Dist
                                            End Select
                                        End If

                                        PFil1 = 0
                                        If (Acor1 = "E" Or Acor1 = "L" Or Acor1 = "O") And CheckBox2.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If (Acor1 = "S3" Or Acor1 = "S5") And CheckBox3.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If PFil1 = 0 Then
                                            tring = tring & Chr(34) & Replace(Itm, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ","
                                        End If
                                    End If
                                Next Pfil
                                builder.WriteLine(tring)
                            Next V1
                        End If
                        builder.Close()
                        HideWaitCursor()
                        strngTemp = Translate("Save successful", Language)
                        V25 = MsgBox(strngTemp, MsgBoxStyle.OkOnly, MessageTitle)
                    ' Built like the XML branch for OpenTextDir2, but rows come from ArList and
                    ' columns from the DisPlayNo descriptors.
                    Case 2
                        Dim doc As New XmlDocument()
                        Dim dec As XmlDeclaration = doc.CreateXmlDeclaration("1.0", Nothing, Nothing)
                        doc.AppendChild(dec)
                        Dim element1 As XmlElement = doc.CreateElement("SalesData")
                        doc.AppendChild(element1)

                        TempDir = fillerDir & "\" & TextBox18.Text & ".xml"
                        If File.Exists(TempDir) Then
                            strngTemp = Translate("Do you want to overwrite existing file?", Language)
                            V25 = MsgBox(strngTemp, MsgBoxStyle.YesNo, MessageTitle)
                            If V25 = MsgBoxResult.No Then
                                Exit Sub
                            End If
                            File.Delete(TempDir)
                        End If
                        ShowWaitCursor()

                        If ArList.Count > 0 Then
                            For V1 = 0 To ArList.Count - 1
                                tring = CType(ArList.Item(V1), String)
                                str5 = tring
                                findcomma = 0
                                field = 1
                                ReDim fldArray(20)
                                Do
                                    pFil = str5.IndexOf("~", findcomma)
                                    If pFil >= 0 Then
                                        If pFil = findcomma Then
                                            fldArray(field) = ""
                                        Else
                                            fldArray(field) = str5.Substring(findcomma, pFil - findcomma)
                                        End If
                                        Dist = fldArray(field)
                                        field = field + 1
                                        findcomma = pFil + 1
                                    End If
                                Loop Until pFil < 0

                                ' One SalesData child is created per ArList row and is appended to
                                ' the root after all its columns are handled.
                                Dim element As XmlNode = doc.CreateElement("SalesData")
                                Code = fldArray(1)
                                ' ws2 counts every non-empty descriptor, including dropped
                                ' columns, so attribute names stay tied to descriptor order: with
                                ' three columns and the second dropped the attributes are F1 and
                                ' F3.
                                ws2 = 1
                                For Pfil = 21 To 34
                                    If DisPlayNo(Pfil) <> "" Then
                                        fld1 = DisPlayNo(Pfil)
                                        If Not (fld1.Substring(3, 1) = "S") Then
                                            field = CInt(fld1.Substring(0, 3))
                                            pLen = CInt(fld1.Substring(3, 2))
                                            Itm = Trim(Code.Substring(field, pLen))
                                            Acor1 = fld1.Substring(5, 1)
                                            Select Case Acor1

                                                Case "D"
                                                    Itm = Itm.Substring(0, 4) & "/" & CStr(CInt(Itm.Substring(4, 2))) & "/" & CStr(CInt(Itm.Substring(6, 2)))
                                                Case "F"
                                                    Itm = Itm.Substring(0, 4) & "/" & CStr(CInt(Itm.Substring(4, 2)))
                                                Case "P", "C", "T", "N"
                                                Case Else
                                                    Dam7 = CDbl(Itm)
                                                    Itm = FormatNumber(Dam7 / 100, 2, TriState.True, TriState.True, TriState.True)
                                            End Select
                                        Else
                                            Acor1 = fld1.Substring(3, 2)
                                            Select Case Acor1

                                                Case "S1"
                                                    field = CInt(fld1.Substring(0, 3))
                                                    Itm = Trim(Code.Substring(field, Code.Length - field))
                                                Case "S5"
                                                    Itm = Trim(fldArray(5))
                                                Case "S2"
                                                    Itm = Trim(fldArray(2))
                                                Case "S3"
                                                    Itm = Trim(fldArray(3))
                                                Case "S9"

                                                    Itm = Dist
                                            End Select
                                        End If

                                        ItemName = "F" & CStr(ws2)
                                        ws2 = ws2 + 1
                                        PFil1 = 0
                                        If (Acor1 = "E" Or Acor1 = "L" Or Acor1 = "O") And CheckBox2.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If (Acor1 = "S3" Or Acor1 = "S5") And CheckBox3.Checked = True Then
                                            PFil1 = 1
                                        End If
                                        If PFil1 = 0 Then
                                            Dim attribute As XmlAttribute = doc.CreateAttribute(ItemName)
                                            attribute.Value = Itm
                                            element.Attributes.Append(attribute)
                                        End If
                                    End If
                                Next Pfil
                                element1.AppendChild(element)
                            Next V1
                        End If
                        ' The document is written once, after every ArList row has been added to
                        ' the root.
                        doc.Save(TempDir)
                        HideWaitCursor()
                        strngTemp = Translate("Save successful", Language)
                        V25 = MsgBox(strngTemp, MsgBoxStyle.OkOnly, MessageTitle)
                End Select
            End If

            ' This is skipped when an overwrite prompt is declined, so LastExportFile then keeps its
            ' previous value.
            LastExportFile = TempDir

        Catch ex As Exception
            ' The wait cursor is hidden here too, since an exception can occur after
            ' ShowWaitCursor was called; the user then sees only the translated generic message,
            ' not the exception text.
            HideWaitCursor()
            Filler = Translate("Save Error", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
        End Try
    End Sub

End Class
