' Supports the form's calendar view and its record file. Two helpers outline a picture as four
' columns, one of them optionally in red. ProFillerWriteFile2 builds a record line into DirS0 from
' the text boxes and scans OpenTextDir2 for its key. ProFillerWriteFile1 writes a copy of that
' file to OpenTextDir1b with DirS0 inserted at a byte offset or at the end, so DirS0 must be built
' before it is written. The calendar menu handlers share Tdate1 as the shown date: each resets
' UpStartSeqNo, sets Tdate1, refills the month and redraws it, and Return hands a "^yyyyMMdd" key
' built from Tdate1 to ShowSalesFileAtKey.
Imports System.Text 'To enable GetBytes()

Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the image at path s1, outlines it as four equal vertical columns with a double black
    ''' border, then scales the outlined image into a new width-by-height bitmap that the caller
    ''' owns. The outlines are drawn on the in-memory copy, so the file on disk is not changed. A
    ''' missing file makes the FileStream constructor throw before any GDI object is created.
    ''' </summary>
    Public Function MakeBitmap5(ByVal width As Integer, ByVal height As Integer, ByVal s1 As String) As Bitmap
        'Open an existing image file.
        Dim kj1 As New System.IO.FileStream(s1, IO.FileMode.Open)
        Dim bmpOriginal As New Bitmap(kj1)

        Dim new_bm As New Bitmap(width, height)
        Dim new_gr As Graphics = Graphics.FromImage(new_bm)
        Dim original_gr As Graphics = Graphics.FromImage(bmpOriginal)


        Dim solidRed As Brush = New SolidBrush(Color.Red)
        Dim new_pen2 As Pen = New Pen(Color.Black)

        solidRed.Dispose()
        solidRed = New SolidBrush(Color.LightYellow)

        ' Column width is a quarter of the source width, and the Double quotient is converted to
        ' Short by rounding half to even. For a 240-pixel source, w2 = 60 and w1 = 59, so the
        ' outer rectangles start at x = 0, 60, 120 and 180, and each right edge lands on the pixel
        ' just before the next column.
        Dim w1 As Short = bmpOriginal.Width() / 4 - 1
        Dim w2 As Short = bmpOriginal.Width() / 4
        For i1 As Short = 0 To 3
            Dim i2 As Short = i1 * w2
            original_gr.DrawRectangle(new_pen2, i2, 0, w1, bmpOriginal.Height() - 1)
            ' The second rectangle sits one pixel inside the first on every side, giving a
            ' two-pixel border; height minus 3 puts its bottom edge one pixel above the outer
            ' bottom edge at height minus 1.
            original_gr.DrawRectangle(new_pen2, i2 + 1, 1, w1 - 2, bmpOriginal.Height() - 3)
        Next i1

        ' Draw the image.
        Dim r1 As New Rectangle(0, 0, width, height)
        Dim r2 As New Rectangle(0, 0, bmpOriginal.Width, bmpOriginal.Height)
        ' The source rectangle is the whole original and the destination is the whole new bitmap,
        ' so the image is stretched or shrunk to fit without keeping its aspect ratio.
        new_gr.DrawImage(bmpOriginal, r1, r2, GraphicsUnit.Pixel)
        new_gr.Dispose()
        original_gr.Dispose()
        new_pen2.Dispose()
        solidRed.Dispose()
        bmpOriginal.Dispose()
        ' A bitmap made from a stream reads from it while it lives, so the stream closes after it.
        kj1.Close()
        kj1 = Nothing

        ' The caller owns new_bm; the Graphics objects, pen, brushes and loaded bitmap made here
        ' are all disposed before returning.
        Return new_bm
    End Function
    ''' <summary>
    ''' Outlines the four columns of the caller's bitmap in place, with the same geometry as
    ''' MakeBitmap5. Column Dti is drawn in red and the rest in black, and the same bitmap object is
    ''' returned rather than a new one. A Dti outside 0 to 3 leaves every column black.
    ''' </summary>
    Public Function MakeBitmap7(ByVal m_bmpOriginal As Bitmap, ByVal Dti As Integer) As Bitmap
        Dim solidRed As Brush = New SolidBrush(Color.Red)
        Dim original_gr As Graphics = Graphics.FromImage(m_bmpOriginal)
        Dim new_pen1 As Pen = New Pen(Color.Red)
        Dim new_pen2 As Pen = New Pen(Color.Black)
        solidRed.Dispose()
        solidRed = New SolidBrush(Color.LightYellow)
        Dim w1 As Short = m_bmpOriginal.Width() / 4 - 1
        Dim w2 As Short = m_bmpOriginal.Width() / 4
        For i1 As Short = 0 To 3
            Dim i2 As Short = i1 * w2
            If i1 = Dti Then
                original_gr.DrawRectangle(new_pen1, i2, 0, w1, m_bmpOriginal.Height() - 1)
                original_gr.DrawRectangle(new_pen1, i2 + 1, 1, w1 - 2, m_bmpOriginal.Height() - 3)
            Else
                original_gr.DrawRectangle(new_pen2, i2, 0, w1, m_bmpOriginal.Height() - 1)
                original_gr.DrawRectangle(new_pen2, i2 + 1, 1, w1 - 2, m_bmpOriginal.Height() - 3)
            End If
        Next i1
        ' Only the Graphics, pens and brushes are disposed here; the bitmap stays in use by the
        ' caller.
        original_gr.Dispose()
        new_pen1.Dispose()
        new_pen2.Dispose()
        solidRed.Dispose()
        Return m_bmpOriginal
    End Function

    ''' <summary>
    ''' Writes OpenTextDir1b as a byte copy of OpenTextDir2 with DirS0 plus CRLF inserted. A pg3 of
    ''' zero or more is the byte offset to insert at, and a negative pg3 appends the line at the
    ''' end. Copying goes through 100000-byte chunks, each with a freshly opened reader and writer,
    ''' so at most one chunk is held in memory. OpenTextDir2 itself is only read.
    ''' </summary>
    Function ProFillerWriteFile1(ByVal pg3 As Integer) As String 'When no data row

        Dim BtSize As Integer
        Dim OpenTextDir11 As String
        Dim fsW2 As IO.FileStream
        Dim ListRowByte() As Byte
        Dim DataByte() As Byte
        Dim Pi2 As Integer 'Starting Address
        Dim Pi3 As Integer 'Reaing Length
        Dim Pi4 As Integer
        Dim Pi5 As Integer

        OpenTextDir11 = DirS0
        ' Earlier output is deleted first because the first write below opens the file with
        ' FileMode.CreateNew, which throws if the file already exists.
        If IO.File.Exists(OpenTextDir1b) = True Then
            IO.File.Delete(OpenTextDir1b)
        End If

        If pg3 >= 0 Then 'Insert Detail row
            OpenTextDir11 = OpenTextDir11 & vbCrLf
            ' BtSize is the UTF-8 byte count of the row, not its character count, so rows holding
            ' non-ASCII text are written in full.
            BtSize = System.Text.Encoding.UTF8.GetBytes(OpenTextDir11).Length
            ListRowByte = New Byte(BtSize) {} '0-size
            ListRowByte = System.Text.Encoding.UTF8.GetBytes(OpenTextDir11)


            ' Offsets are byte positions, since every read goes straight to BaseStream and the
            ' reader's UTF-8 decoding is never used. The first pg3 bytes are copied as one chunk,
            ' then further chunks until the next would pass pg3, then the remainder. For pg3 =
            ' 250000 the pieces are 0–100000, 100000–200000 and a final 50000 bytes from 200000.
            If pg3 > 100000 Then 'OpenTextDir2
                Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                ReDim DataByte(100000)
                Sr24.BaseStream.Read(DataByte, 0, 100000) 'Reading string
                Sr24.Close()
                fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.CreateNew, IO.FileAccess.Write)
                fsW2.Write(DataByte, 0, 100000)
                fsW2.Close()
                Pi5 = 100000
                Do
                    Pi5 = Pi5 + 100000

                    If Pi5 > pg3 Then 'final
                        Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                        Sr24.BaseStream.Seek(Pi5 - 100000, IO.SeekOrigin.Begin)
                        ' Pi3 is how far pg3 lies past this chunk's start (Pi5 - 100000). When pg3
                        ' is an exact multiple such as 200000, Pi3 comes out 0 and nothing more is
                        ' copied.
                        Pi3 = pg3 - Pi5 + 100000
                        ReDim DataByte(Pi3) 'Length
                        Sr24.BaseStream.Read(DataByte, 0, Pi3) 'Reading string
                        Sr24.Close()
                        fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
                        fsW2.Write(DataByte, 0, Pi3) 'Writing Byte
                        fsW2.Close()

                    Else
                        Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                        Sr24.BaseStream.Seek(Pi5 - 100000, IO.SeekOrigin.Begin)
                        ReDim DataByte(100000)
                        Sr24.BaseStream.Read(DataByte, 0, 100000) 'Reading string
                        Sr24.Close()
                        fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
                        fsW2.Write(DataByte, 0, 100000) 'Writing Byte
                        fsW2.Close()
                    End If
                Loop Until Pi5 > pg3
            Else
                Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                ReDim DataByte(pg3)
                Sr24.BaseStream.Read(DataByte, 0, pg3) 'Reading string
                Sr24.Close()
                fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.CreateNew, IO.FileAccess.Write)
                fsW2.Write(DataByte, 0, pg3)
                fsW2.Close()
            End If
            ' The new row goes right after the copied prefix, so in the output it starts at byte
            ' pg3.
            fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
            fsW2.Write(ListRowByte, 0, BtSize)       ' Write the data.
            fsW2.Close()

            Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
            ' Pi2 is the source length, and Pi3 = Pi2 - pg3 is the number of bytes after the
            ' insertion point still to copy.
            Pi2 = Sr24.BaseStream.Length
            Sr24.Close()
            Pi3 = (Pi2 - pg3)
            ' The tail is copied the same chunked way, starting at pg3, with Pi5 tracking the end
            ' of the next chunk. For Pi2 = 350000 and pg3 = 100000 the pieces are 100000–200000,
            ' 200000–300000 and a final 50000 bytes from 300000.
            If Pi3 > 100000 Then 'OpenTextDir2.
                Pi4 = pg3   'Seek All length
                Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Seek(Pi4, IO.SeekOrigin.Begin)
                ReDim DataByte(100000)
                Sr24.BaseStream.Read(DataByte, 0, 100000) 'Reading string
                Sr24.Close()
                fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
                fsW2.Write(DataByte, 0, 100000)
                fsW2.Close()
                Pi5 = pg3 + 100000
                Do
                    Pi5 = Pi5 + 100000

                    If Pi5 > Pi2 Then 'final
                        Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                        Sr24.BaseStream.Seek(Pi5 - 100000, IO.SeekOrigin.Begin)
                        Pi3 = Pi2 - Pi5 + 100000
                        ReDim DataByte(Pi3) 'Length
                        Sr24.BaseStream.Read(DataByte, 0, Pi3) 'Reading string
                        Sr24.Close()
                        fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
                        fsW2.Write(DataByte, 0, Pi3) 'Writing Byte
                        fsW2.Close()

                    Else
                        Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                        Sr24.BaseStream.Seek(Pi5 - 100000, IO.SeekOrigin.Begin)
                        ReDim DataByte(100000)
                        Sr24.BaseStream.Read(DataByte, 0, 100000) 'Reading string
                        Sr24.Close()
                        fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
                        fsW2.Write(DataByte, 0, 100000) 'Writing Byte
                        fsW2.Close()
                    End If
                Loop Until Pi5 > Pi2
            Else
                Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Seek(pg3, IO.SeekOrigin.Begin)
                ReDim DataByte(Pi3)
                Sr24.BaseStream.Read(DataByte, 0, Pi3) 'Reading string
                fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
                fsW2.Write(DataByte, 0, Pi3)
                fsW2.Close()
                Sr24.Close()
            End If

        Else 'Insert Row when the row doesn't exist.

            ' For appending, the offset becomes the current source length, or 0 when ADataLong is
            ' not positive or the source file is missing.
            If ADataLong > 0 And IO.File.Exists(OpenTextDir2) Then
                Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                pg3 = Sr24.BaseStream.Length
                Sr24.Close()
            Else
                pg3 = 0
            End If
            OpenTextDir11 = OpenTextDir11 & vbCrLf
            BtSize = System.Text.Encoding.UTF8.GetBytes(OpenTextDir11).Length
            ListRowByte = New Byte(BtSize) {} '0-size
            ListRowByte = System.Text.Encoding.UTF8.GetBytes(OpenTextDir11)


            ' This is the same chunked prefix copy as above, here covering the whole source file.
            If pg3 > 100000 Then 'OpenTextDir2
                Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                ReDim DataByte(100000)
                Sr24.BaseStream.Read(DataByte, 0, 100000) 'Reading string
                Sr24.Close()
                fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.CreateNew, IO.FileAccess.Write)
                fsW2.Write(DataByte, 0, 100000)
                fsW2.Close()
                Pi5 = 100000
                Do
                    Pi5 = Pi5 + 100000

                    If Pi5 > pg3 Then 'final
                        Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                        Sr24.BaseStream.Seek(Pi5 - 100000, IO.SeekOrigin.Begin)
                        Pi3 = pg3 - Pi5 + 100000
                        ReDim DataByte(Pi3) 'Length
                        Sr24.BaseStream.Read(DataByte, 0, Pi3) 'Reading string
                        Sr24.Close()
                        fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
                        fsW2.Write(DataByte, 0, Pi3) 'Writing Byte
                        fsW2.Close()

                    Else
                        Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                        Sr24.BaseStream.Seek(Pi5 - 100000, IO.SeekOrigin.Begin)
                        ReDim DataByte(100000)
                        Sr24.BaseStream.Read(DataByte, 0, 100000) 'Reading string
                        Sr24.Close()
                        fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
                        fsW2.Write(DataByte, 0, 100000) 'Writing Byte
                        fsW2.Close()
                    End If
                Loop Until Pi5 > pg3
            ElseIf pg3 > 0 Then
                Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                ReDim DataByte(pg3)
                Sr24.BaseStream.Read(DataByte, 0, pg3) 'Reading string
                Sr24.Close()
                fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.CreateNew, IO.FileAccess.Write)
                fsW2.Write(DataByte, 0, pg3)
                fsW2.Close()
            End If
            ' With no source bytes, a StreamWriter creates the file. With Encoding.UTF8 it writes
            ' the three-byte UTF-8 preamble before the line, and WriteLine supplies its own line
            ' ending instead of the CRLF in ListRowByte.
            If pg3 = 0 Then
                Dim sw1 As New IO.StreamWriter(OpenTextDir1b, False, System.Text.Encoding.UTF8)
                sw1.WriteLine(DirS0)
                sw1.Close()
            Else
                ' Otherwise the row is appended after the copied bytes, so it becomes the last
                ' line.
                fsW2 = New IO.FileStream(OpenTextDir1b, IO.FileMode.Append, IO.FileAccess.Write)
                fsW2.Write(ListRowByte, 0, BtSize)       ' Write the data.
                fsW2.Close()
            End If

        End If
    End Function


    ''' <summary>
    ''' Builds the current entry's record line into DirS0 and searches OpenTextDir2 for its key, the
    ''' "^" + TextBox7 + " ~" prefix. It returns -2 when FindSequence matches. Otherwise it returns
    ''' the file offset from a second scan with FindSequence1, or -1 when that fails too,
    ''' AButtomRecord is negative or the file is missing. FSno is overwritten before use, so its
    ''' incoming value has no effect.
    ''' </summary>
    Function ProFillerWriteFile2(ByVal FSno As String) As Integer
        Dim Fi As String
        Dim FpText As String
        Dim DotM1 As String
        Dim i2 As Integer
        Dim Pi As Integer, Pi2 As Object
        Dim DataByte() As Byte
        Dim Fv1 As Double
        Dim ListRowByte3() As Byte = New Byte(1) {}
        Dim Pi4 As Object

        ' Fields are joined with "~": the key, "|~", trimmed TextBox8 and TextBox13, two amounts,
        ' then empty fields. For TextBox7 = "12", TextBox8 = "A", TextBox13 = "B" and empty
        ' amounts, DirS0 becomes "^12 ~|~A~B~0.00~0.00~~~~".
        Fi = "|~"
        Fi = Fi & Trim(TextBox8.Text) & "~"
        Fi = Fi & Trim(TextBox13.Text) & "~"
        If TextBox11.Text = "" Then
            DotM1 = "0.00"
        Else
            ' A non-empty amount is converted implicitly to Double, so non-numeric text throws
            ' here. FormatNumber then applies Dot decimal places and the TriState.True (-1)
            ' options: leading zero, parentheses for negatives and digit grouping. Under a
            ' comma-grouping culture, 1234.5 with Dot = 2 gives "1,234.50", while an empty box
            ' always gives "0.00".
            Fv1 = TextBox11.Text
            DotM1 = FormatNumber(Fv1, Dot, -1, -1, -1)
        End If
        Fi = Fi & DotM1 & "~"  'TextBox11
        If TextBox17.Text = "" Then
            DotM1 = "0.00"
        Else
            Fv1 = TextBox17.Text
            DotM1 = FormatNumber(Fv1, Dot, -1, -1, -1)
        End If
        Fi = Fi & DotM1 & "~"  'TextBox17
        Fi = Fi & "~"  'TextBox19

        Fi = Fi & "~"  'Sno
        TextBox7.Text = Trim(TextBox7.Text)
        FSno = "^" & TextBox7.Text & " ~"

        DirS0 = FSno & Fi & FpText & "~"

        ' The key's UTF-8 bytes are what both scans look for, so matching is on the file's raw
        ' bytes.
        Pi2 = System.Text.Encoding.UTF8.GetBytes(FSno).Length
        ListRowByte3 = New Byte(Pi2) {}
        ListRowByte3 = System.Text.Encoding.UTF8.GetBytes(FSno)

        ReDim DataByte(100000)
        i2 = 0
        Pi = -1
        ShowWaitCursor()
        If AButtomRecord >= 0 And IO.File.Exists(OpenTextDir2) = True Then 'OpenTextDir2
            'Scanning SeqNo
            Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
            i2 = Sr24.BaseStream.Length
            Sr24.Close()
            ' Scanning starts at byte 3, just past the three-byte preamble that
            ' ProFillerWriteFile1's StreamWriter writes when it creates the file. Each pass reads
            ' up to 100000 bytes and the next starts 99950 bytes later, so windows overlap by 50
            ' bytes. A key of up to 50 bytes that straddles a boundary is therefore found whole in
            ' the later window.
            Pi4 = 3
            Pi = -1
            Do
                Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                Sr24.BaseStream.Seek(Pi4, IO.SeekOrigin.Begin)
                Sr24.BaseStream.Read(DataByte, 0, 100000) 'Reading string
                Sr24.Close()
                ' A FindSequence result of 0 or more is taken as an index into DataByte. The loop
                ' stops at the first window with a match, or once the window start reaches the
                ' file length.
                Pi = FindSequence(DataByte, ListRowByte3) 'ListRowByte3: FSno
                Pi4 = Pi4 + 99950

            Loop Until Pi >= 0 Or Pi4 >= i2
            ' Pi4 has already moved past the matching window, so subtracting 99950 recovers that
            ' window's start. A match at index 10 of the first window gives offset 3 + 10 = 13.
            If Pi >= 0 Then
                'SeqNo Row
                FoundRecordOffset = Pi4 - 99950 + Pi
                ' -2 means the sequence number is already in the file, and FoundRecordOffset holds its
                ' offset.
                ProFillerWriteFile2 = -2
                Exit Function
            Else
                ' When the key is absent, the file is scanned again the same way with
                ' FindSequence1, and its index is turned into a file offset the same way.
                Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                i2 = Sr24.BaseStream.Length
                Sr24.Close()
                Pi4 = 3
                Pi = -1
                Do
                    Sr24 = New System.IO.StreamReader(OpenTextDir2, System.Text.Encoding.UTF8)
                    Sr24.BaseStream.Seek(Pi4, IO.SeekOrigin.Begin)
                    Sr24.BaseStream.Read(DataByte, 0, 100000) 'Reading string
                    Pi = FindSequence1(DataByte, ListRowByte3) 'ListRowByte3: FSno
                    Sr24.Close()
                    Pi4 = Pi4 + 99950
                Loop Until Pi >= 0 Or Pi4 >= i2

                If Pi >= 0 Then
                    Pi = Pi4 - 99950 + Pi 'Address of Not Found
                End If
            End If
        End If
        ' A result of -1 means neither scan matched or the scan was skipped.
        ProFillerWriteFile2 = Pi
    End Function

    ''' <summary>
    ''' Opens the calendar unless ButtomRecord is 0. It copies DataLong, ButtomRecord, ButtomRecord6
    ''' and LGrid1 into Dc1, PAllcount, Pcount and LPos1, clears UpStartSeqNo, TempYearMonth and
    ''' MonthPoint, and gives Bmp4 a fresh 240 by 192 bitmap. It then shows Panel7 at the form
    ''' origin with MainMenu9 and translated captions.
    ''' </summary>
    Private Sub MenuItem58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem58.Click
        Dim pPoint2 As Point
        If ButtomRecord = 0 Then
            Exit Sub
        End If
        Dc1 = DataLong
        PAllcount = ButtomRecord
        Pcount = ButtomRecord6
        LPos1 = LGrid1
        UpStartSeqNo = -1
        TempYearMonth = ""
        MonthPoint = -1
        Bmp4 = Nothing
        Bmp4 = New Bitmap(240, 192)

        ' The month menu handlers below repeat this order: set Tdate1, pass its parts to
        ' FillCalendarMonth, then call DrawCalendar.
        Tdate1 = Ndate3
        FillCalendarMonth(Tdate1.Year, Tdate1.Month, Tdate1.Day)
        DrawCalendar()
        pPoint2.X = 0
        pPoint2.Y = 0
        Panel7.Location = pPoint2
        Panel7.Visible = True
        Panelp2.Visible = False
        Menu = MainMenu9
        MenuItem59.Text = Translate("Done", Language)
        MenuItem60.Text = Translate("Menu", Language)
        MenuItem61.Text = Translate("Last Month", Language)
        MenuItem62.Text = Translate("Next Month", Language)
        MenuItem81.Text = Translate("Last Year", Language)
        MenuItem82.Text = Translate("Next Year", Language)
        MenuItem84.Text = Translate("Return", Language)

        Me.Text = Translate("Calendar", Language)
        Label16.Focus()
    End Sub

    ''' <summary>
    ''' Moves to day 1 of the previous month, wrapping January to December of the year before. March
    ''' 2024 gives "2024/2/1" and January 2024 gives "2023/12/1"; CDate parses the text with the
    ''' current culture.
    ''' </summary>
    Private Sub MenuItem61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem61.Click
        Dim Fm1 As Short
        Dim Fm2 As Short
        If Tdate1.Month = 1 Then
            Fm1 = Tdate1.Year - 1
            Fm2 = 12
        Else
            Fm1 = Tdate1.Year
            Fm2 = Tdate1.Month - 1
        End If

        UpStartSeqNo = -1
        Tdate1 = CDate(Fm1 & "/" & Fm2 & "/" & "1")
        FillCalendarMonth(Tdate1.Year, Tdate1.Month, Tdate1.Day)
        DrawCalendar()
    End Sub

    ''' <summary>
    ''' Moves to day 1 of the next month, wrapping December to January of the following year, so
    ''' December 2024 gives "2025/1/1".
    ''' </summary>
    Private Sub MenuItem62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem62.Click
        Dim Fm1 As Short
        Dim Fm2 As Short
        If Tdate1.Month = 12 Then
            Fm1 = Tdate1.Year + 1
            Fm2 = 1
        Else
            Fm1 = Tdate1.Year
            Fm2 = Tdate1.Month + 1
        End If

        Tdate1 = CDate(Fm1 & "/" & Fm2 & "/" & "1")
        UpStartSeqNo = -1
        FillCalendarMonth(Tdate1.Year, Tdate1.Month, Tdate1.Day)
        DrawCalendar()

    End Sub

    ''' <summary>
    ''' Moves to the same month a year earlier, always on day 1, so no month-length check is needed
    ''' even when starting from February 29.
    ''' </summary>
    Private Sub MenuItem81_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem81.Click
        Dim Fm1 As Short
        Dim Fm2 As Short
        Fm1 = Tdate1.Year - 1
        Fm2 = Tdate1.Month
        Tdate1 = CDate(Fm1 & "/" & Fm2 & "/" & "1")
        UpStartSeqNo = -1
        FillCalendarMonth(Tdate1.Year, Tdate1.Month, Tdate1.Day)
        DrawCalendar()

    End Sub

    ''' <summary>
    ''' Moves to the same month a year later, also on day 1.
    ''' </summary>
    Private Sub MenuItem82_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem82.Click
        Dim Fm1 As Short
        Dim Fm2 As Short
        Fm1 = Tdate1.Year + 1
        Fm2 = Tdate1.Month
        UpStartSeqNo = -1
        Tdate1 = CDate(Fm1 & "/" & Fm2 & "/" & "1")

        FillCalendarMonth(Tdate1.Year, Tdate1.Month, Tdate1.Day)
        DrawCalendar()
    End Sub

    ''' <summary>
    ''' Returns from the calendar to the record list at Tdate1, but only if DisPlayNo's text for
    ''' StartSeqNo contains "$" or "#". Otherwise a translated "Data not found." message appears and
    ''' the calendar stays open.
    ''' </summary>
    Private Sub MenuItem84_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem84.Click
        Dim F1 As String
        Dim F2 As String
        Dim Fi As Short


        F1 = DisPlayNo(StartSeqNo)

        Fi = 0
        If F1.IndexOf("$") >= 0 Then
            Fi = Fi + 1
        End If
        If F1.IndexOf("#") >= 0 Then
            Fi = Fi + 1
        End If
        If Fi = 0 Then
            Filler = Translate("Data not found.", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
            Exit Sub
        End If

        ' Builds the date as zero-padded yyyyMMdd, so 7 March 2024 becomes "20240307" and
        ' FillerSeqNotext becomes "^20240307" before the panel is hidden.
        If Tdate1.Month > 9 Then
            F2 = Tdate1.Year & Tdate1.Month
        Else
            F2 = Tdate1.Year & "0" & Tdate1.Month
        End If

        If Tdate1.Day > 9 Then
            F2 = F2 & Tdate1.Day
        Else
            F2 = F2 & "0" & Tdate1.Day
        End If

        FillerSeqNotext = "^" & F2
        Panel7.Visible = False
        UpbotBoolen = 0
        ShowSalesFileAtKey()

    End Sub

    ''' <summary>
    ''' Makes calendar cell CI1 the current date. The cell text from DisPlayNo loses its "$" and "#"
    ''' marks, and a "!" or "^" mark moves the month one forward or back, with year wrap, and clears
    ''' UpStartSeqNo. The remaining text becomes the day, then Tdate1 is set and the month refilled;
    ''' DrawCalendar is not called here.
    ''' </summary>
    Function Tdate1Wr(ByVal CI1 As Integer)
        Dim FpText As String
        Dim Fd1 As Integer
        Dim Fd2, Fd3 As Integer
        FpText = DisPlayNo(CI1)
        Fd2 = Tdate1.Year
        Fd3 = Tdate1.Month
        If FpText.IndexOf("$") >= 0 Then
            FpText = FpText.Replace("$", "")
        End If
        If FpText.IndexOf("#") >= 0 Then
            FpText = FpText.Replace("#", "")
        End If

        ' Both mark checks read the unchanged Tdate1, so if a cell carried both marks, the "^"
        ' branch, which runs second, decides the month. With Tdate1 in December 2024, a "!3" cell
        ' gives 2025/1/3.
        If FpText.IndexOf("!") >= 0 Then
            FpText = FpText.Replace("!", "")
            If Tdate1.Month = 12 Then 'Next year
                Fd2 = Tdate1.Year + 1


                Fd3 = 1
            Else
                Fd2 = Tdate1.Year
                Fd3 = Tdate1.Month + 1
            End If
            UpStartSeqNo = -1
        End If
        If FpText.IndexOf("^") >= 0 Then 'Last Month
            FpText = FpText.Replace("^", "")
            If Tdate1.Month = 1 Then 'Last year
                Fd2 = Tdate1.Year - 1

                Fd3 = 12
            Else
                Fd2 = Tdate1.Year
                Fd3 = Tdate1.Month - 1
            End If
            UpStartSeqNo = -1
        End If

        ' Clamps the day so CDate does not fail: 31 becomes 30 in April, June, September and
        ' November, and a day past the end of February becomes its last day, 29 in a leap year.
        Select Case Fd3

            Case 4, 6, 9, 11 'If 30 days rtn
                If FpText = "31" Then
                    FpText = "30"
                End If
            Case 2 'If Feb 
                Try
                    Fd1 = CInt(FpText)
                    ' Fd2 is the target year after any wrap, so the February limit follows that
                    ' year. Day text that CInt cannot read is left as it is, because the exception
                    ' is swallowed.
                    If Fd1 > Date.DaysInMonth(Fd2, 2) Then
                        FpText = Date.DaysInMonth(Fd2, 2)
                    End If
                Catch ex As Exception
                End Try
        End Select

        ' Year, month and day are joined with slashes and parsed by CDate, then the month holding
        ' the new date is filled.
        Tdate1 = CDate(Fd2 & "/" & Fd3 & "/" & FpText)
        FillCalendarMonth(Tdate1.Year, Tdate1.Month, Tdate1.Day)

    End Function

End Class
