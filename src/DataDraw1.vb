' Renders one page of list records onto the bitmap Bmp1 when the object is constructed, then
' paints that bitmap at a position chosen by setLocation. Each record is a "~"-separated string in
' the shared DisPlayNo array, starting at the index passed to the constructor. LineNOa1 picks the
' layout: 8 and 6 draw a ten-row table with a header band and totals, while 7, 4 and every other
' value draw five 50-pixel cards. In both table modes the first record's column widths are also
' written back to DisPlayNo slots 50 onward and to LineNOC1. WideNO, SubWideNO, LineNO, LineNOa1
' and the DisPlayNo title, descriptor and total slots must be filled before construction, because
' draw only repaints what the constructor left in Bmp1.
Imports System.Drawing
Imports System.IO
Public Class DataDraw1

    ''' <summary>
    ''' Every string is drawn with this font, but the constructor disposes this Impact 14 instance
    ''' and replaces it with Arial 10 before drawing anything, then disposes that one as well when
    ''' it finishes.
    ''' </summary>
    Dim f As Font = New Font("Impact", 14, FontStyle.Regular)

    ''' <summary>
    ''' Top-left corner where draw places the bitmap; only setLocation changes it, so it stays at
    ''' (0,0) until that is called.
    ''' </summary>
    Private origin As Point = New Point
    ''' <summary>
    ''' Slot number last passed to setLocation.
    ''' </summary>
    Public Position As Integer = 0
    ''' <summary>
    ''' Draws the page that starts at record DisPlayNo(thisnumber) into Bmp1 in one pass. Row
    ''' positions are a * d, where a is the row height in pixels and d the row counter.
    ''' </summary>
    Sub New(ByVal thisnumber As Integer)
        Dim gra1 As Graphics
        Dim Font1 As Font
        Dim Bru1 As SolidBrush
        Dim Bru2 As SolidBrush
        Dim Pen1 As Pen
        Dim a1 As Integer
        Dim b, j As Integer
        Dim x1, a2 As Integer
        Dim p1, p2, p3, p4 As Integer
        Dim c, d As Short
        Dim a As Short
        Dim e As Short
        Dim I1 As Double
        Dim w2 As Integer
        Dim WW3, WW4, PP, ZZ, xx3, xx4 As String
        Dim v1 As Short
        ' Fields of the current record after the split on "~"; there are 21 slots, and the split
        ' fills at most 20 of them.
        Dim xx2(20) As String
        ' xx5 gets each column's right edge for the border and title pass; xx7 gets the right
        ' edges of numeric columns that carry a total.
        Dim xx5(20), xx7(20) As Short
        gra1 = Graphics.FromImage(Bmp1)
        Font1 = New Font("Arial", 10, FontStyle.Regular)
        f.Dispose()
        f = New Font("Arial", 10, FontStyle.Regular)
        Bru1 = New SolidBrush(Color.Blue)
        Pen1 = New Pen(Color.Black)
        ' Base background over WideNO by SubWideNO; modes 8, 6 and 7 repaint it in their own
        ' colour, while mode 4 and the default mode keep this light blue.
        gra1.FillRectangle(New SolidBrush(Color.LightBlue), 0, 0, WideNO, SubWideNO)
        d = 0
        ' Clears all 21 field slots before any record is read.
        While d <= 20
            xx2(d) = ""
            d += 1
        End While
        ' d starts at 0; the table modes move it to 1 to leave row 0 for the header, and mode 7
        ' and the default mode rely on this 0 for their first card.
        d = 0
        ' Table mode: ten rows, 18 pixels high, below a header row, with columns laid out by each
        ' record's own type codes, followed by column titles and a band of totals.
        If LineNOa1 = 8 Then
            gra1.FillRectangle(New SolidBrush(Color.LightGray), 0, 0, WideNO, SubWideNO)
            ' Clears the column edges, the total positions and the width table in
            ' DisPlayNo(50..65) left by an earlier page.
            b = 0
            While b <= 15
                xx5(b) = 0
                xx7(b) = 0
                DisPlayNo(b + 50) = ""
                b += 1
            End While
            d = 1
            a = 18
            a1 = 0
            e = 0
            ' Ten records per page; an empty DisPlayNo entry still gets its grid line but no
            ' content.
            For c = thisnumber To thisnumber + 9
                gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))
                Bru2 = New SolidBrush(Color.Black)
                If DisPlayNo(c) <> "" Then
                    ZZ = DisPlayNo(c)
                    Dim xx10 As Integer
                    b = 0
                    xx10 = 0
                    j = 0
                    ' Only pieces that are followed by a "~" are stored, so any text after the
                    ' last "~" is dropped. For example, "B~P12~x" gives xx2(0) = "B", xx2(1) =
                    ' "P12" and j = 2. The loop also stops after 20 fields.
                    Do
                        p2 = ZZ.IndexOf("~", b)
                        If p2 >= 0 Then
                            If p2 = b Then
                                xx2(j) = ""
                            Else
                                xx2(j) = ZZ.Substring(b, p2 - b)
                            End If
                            j = j + 1
                            b = p2 + 1
                        End If
                    Loop Until (p2 < 0) Or (j > 19)
                    ' Slots this record does not fill are cleared of the record before.
                    For xx10 = j To 20
                        xx2(xx10) = ""
                    Next
                    ' A first field of "B" marks the row for a highlight that fills the row just
                    ' below its grid line.
                    If xx2(0) = "B" Then
                        Bru2 = New SolidBrush(Color.LightYellow)
                        gra1.FillRectangle(Bru2, 0, (a * d) + 1, WideNO, a - 1)
                    End If
                    Bru1 = New SolidBrush(Color.DarkBlue)
                    x1 = 0
                    w2 = 0
                    v1 = 0
                    ' Columns come from fields 1 to LineNO. Each field is a one-letter type code
                    ' followed by its value, and field 1 carries one extra leading character that
                    ' is stripped before the code is read.
                    For p2 = 1 To LineNO
                        WW3 = xx2(p2)
                        If p2 = 1 Then WW3 = WW3.Substring(1)
                        PP = WW3.Substring(0, 1)
                        xx3 = WW3.Substring(1)
                        Bru1 = New SolidBrush(Color.DarkBlue)

                        ' Each type code has a fixed column width, which is added to x1 (the left
                        ' edge of the next column) and to w2 (the running width used for the
                        ' first-row width table): D 75, F 60, P 110, C 95, X 40, T and N 200, and
                        ' any other code 110.
                        Select Case PP
                            Case "D"
                                Bru1 = New SolidBrush(Color.DarkBlue)
                                ' The D value is yyyymmdd, shown as yyyy/m/d; CInt drops leading
                                ' zeros, so a month of "07" prints as 7. F does the same with
                                ' yyyymm.
                                xx3 = xx3.Substring(0, 4) & "/" & CInt(xx3.Substring(4, 2)) & "/" & CInt(xx3.Substring(6, 2))
                                gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                x1 += 75
                                w2 += 75
                            Case "F"
                                Bru1 = New SolidBrush(Color.DarkBlue)
                                xx3 = xx3.Substring(0, 4) & "/" & CInt(xx3.Substring(4, 2))
                                gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                x1 += 60
                                w2 += 60
                            Case "P"
                                Bru1 = New SolidBrush(Color.DarkGreen)
                                gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                x1 += 110
                                w2 += 110
                            Case "C"
                                Bru1 = New SolidBrush(Color.DarkBlue)
                                gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                x1 += 95
                                w2 += 95
                            Case "X"
                                Bru1 = New SolidBrush(Color.DarkBlue)
                                gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                x1 += 40
                                w2 += 40
                            Case "T"
                                Bru1 = New SolidBrush(Color.DarkGreen)
                                gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                x1 += 200
                                w2 += 200
                            Case "N"
                                Bru1 = New SolidBrush(Color.DarkBlue)
                                gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                x1 += 200
                                w2 += 200
                            ' Any other code is a number: the text is converted to Double and
                            ' shown with two decimals, digit grouping and parentheses for
                            ' negatives, in red when it is negative.
                            Case Else
                                I1 = (xx3)
                                xx3 = FormatNumber(I1, 2, TriState.True, TriState.True, TriState.True)
                                If I1 >= 0 Then
                                    Bru1 = New SolidBrush(Color.DarkBlue)
                                Else
                                    Bru1 = New SolidBrush(Color.Red)
                                End If
                                Dim sz1 As SizeF = gra1.MeasureString(xx3, f)
                                ' Numbers are right-aligned: x1 moves to the column's right edge
                                ' first, and the text starts at that edge minus its measured
                                ' width. For an edge of 185 and text 48 pixels wide, the text
                                ' starts at 137.
                                x1 += 110
                                ' Columns typed O, U or V get no total; every other numeric column
                                ' records its right edge in order, so the n-th such column
                                ' (counting from 0) lines up with the total in DisPlayNo(15 + n).
                                If Not (PP = "O" Or PP = "U" Or PP = "V") Then
                                    xx7(v1) = x1
                                    v1 += 1
                                End If
                                p1 = x1 - sz1.Width
                                gra1.DrawString(xx3, f, Bru1, p1, (a * d) + 2)
                                w2 += 110
                        End Select
                        ' The right edge of column p2 goes to xx5(p2 - 1), and every non-empty row
                        ' overwrites it. The title pass reads only edges 0 to 14, so at most 15
                        ' columns get borders and titles.
                        xx5(p2 - 1) = x1
                        ' Only the page's first record builds the width table. a2 holds the
                        ' previous column's width; once the running width passes 50, that width is
                        ' added to e and stored at DisPlayNo(50 + a1), and w2 drops back to the
                        ' current column's width. For widths 75, 110 and 110, this stores 75 and
                        ' then 185.
                        If c = thisnumber Then
                            If w2 > 50 And a2 > 0 Then
                                e = e + a2
                                DisPlayNo(50 + a1) = e
                                w2 -= a2
                                a1 += 1
                            End If
                            a2 = w2
                        End If
                    Next
                    ' The last column's width is then added. Continuing the example, 295 is stored
                    ' at slot 52 and again at slot 53, because a2 is now 0, and LineNOC1 becomes 3
                    ' + 49 = 52. When the last column is an X, 40 wide, the first step is skipped
                    ' and its edge is stored only once.
                    If c = thisnumber Then
                        If w2 > 50 Then
                            e = e + a2
                            DisPlayNo(50 + a1) = e
                            w2 -= a2
                            a1 += 1
                            a2 = w2
                        End If
                        e = e + a2
                        DisPlayNo(50 + a1) = e
                        a1 += 49
                        LineNOC1 = a1
                    End If
                End If
                d += 1
            Next
            ' The header band fills row 0, which the row loop left empty because d started at 1; d
            ' is now 11, so a * d is the bottom of the tenth row.
            Bru1 = New SolidBrush(Color.LightGreen)
            gra1.FillRectangle(Bru1, 0, 0, WideNO, 18)
            gra1.DrawLine(Pen1, 0, 0, WideNO, 0)
            gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))
            gra1.DrawLine(Pen1, 0, 0, 0, (a * d))
            b = 0
            ' For each recorded edge, the title in DisPlayNo(70 + column) is centred between the
            ' previous edge b and this edge, and a vertical border is drawn at the edge. For b =
            ' 75, an edge at 185 and a title 40 wide, x1 = 75 + (110 - 40) / 2 = 110.
            For p2 = 0 To 14
                If xx5(p2) > 0 Then
                    WW3 = DisPlayNo(p2 + 70)
                    If WW3 <> "" Then
                        Dim fs1 As SizeF = gra1.MeasureString(WW3, f)
                        p3 = (xx5(p2) - b)
                        x1 = b + ((p3 - fs1.Width) / 2)
                        Bru1 = New SolidBrush(Color.DarkRed)
                        gra1.DrawString(WW3, f, Bru1, x1, 3)
                    End If
                    gra1.DrawLine(Pen1, xx5(p2), 0, xx5(p2), (a * d))
                    b = xx5(p2)
                End If
            Next
            ' The totals band is 36 pixels tall and sits just below the last row.
            Bru1 = New SolidBrush(Color.Yellow)
            gra1.FillRectangle(Bru1, 0, (a * d) + 1, WideNO, 36)
            Bru1 = New SolidBrush(Color.Red)
            x1 = 0
            ' Up to six totals, DisPlayNo(15) to DisPlayNo(20), are drawn as stored and
            ' right-aligned under the numeric columns recorded in xx7. CLng picks the colour, so
            ' each total that is shown must be numeric text.
            While x1 <= 5
                If xx7(x1) > 0 Then
                    xx3 = DisPlayNo(15 + x1)
                    Dim fs1 As SizeF = gra1.MeasureString(xx3, f)
                    w2 = xx7(x1) - fs1.Width
                    If CLng(DisPlayNo(15 + x1)) >= 0 Then
                        Bru1 = New SolidBrush(Color.Black)
                    Else
                        Bru1 = New SolidBrush(Color.Red)
                    End If
                    gra1.DrawString(xx3, f, Bru1, w2, (a * d) + 1)
                End If
                x1 += 1
            End While
        ElseIf LineNOa1 = 6 Then
            ' Fixed-width table mode: the same ten-row table as mode 8, but field 1 of each record
            ' is one fixed-width string, and the columns come from the descriptors in
            ' DisPlayNo(21..34) rather than from the record.
            gra1.FillRectangle(New SolidBrush(Color.LemonChiffon), 0, 0, WideNO, SubWideNO)
            b = 0
            ' Unlike mode 8, this clears all 21 slots and DisPlayNo(50..70).
            While b <= 20
                xx5(b) = 0
                xx7(b) = 0
                DisPlayNo(b + 50) = ""
                b += 1
            End While
            d = 1
            a = 18
            a1 = 0
            e = 0
            For c = thisnumber To thisnumber + 9
                gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))
                Bru2 = New SolidBrush(Color.Black)
                If DisPlayNo(c) <> "" Then
                    ZZ = DisPlayNo(c)
                    Dim xx10 As Integer
                    b = 0
                    xx10 = 0
                    j = 0
                    Do
                        p2 = ZZ.IndexOf("~", b)
                        If p2 >= 0 Then
                            If p2 = b Then
                                xx2(j) = ""
                            Else
                                xx2(j) = ZZ.Substring(b, p2 - b)
                            End If
                            ' When the split ends, WW4 holds the last stored field; the S9
                            ' descriptor draws it.
                            WW4 = xx2(j)
                            j = j + 1
                            b = p2 + 1
                        End If
                    Loop Until (p2 < 0) Or (j > 19)
                    ' Slots this record does not fill are cleared of the record before.
                    For xx10 = j To 20
                        xx2(xx10) = ""
                    Next

                    If xx2(0) = "B" Then
                        Bru2 = New SolidBrush(Color.LightSeaGreen)
                        gra1.FillRectangle(Bru2, 0, (a * d) + 1, WideNO, a - 1)
                    End If
                    Bru1 = New SolidBrush(Color.DarkBlue)
                    x1 = 0
                    w2 = 0
                    ' Field 1 is used whole here, first character included, so descriptor offsets
                    ' count from the very start of the field.
                    WW3 = xx2(1)
                    v1 = 0
                    ' Each non-empty descriptor is one column; an empty slot draws nothing and
                    ' leaves its xx5 edge at 0, so that column gets no border or title.
                    For p2 = 21 To 34
                        If DisPlayNo(p2) <> "" Then
                            xx4 = DisPlayNo(p2)
                            ' A descriptor whose fourth character is not "S" holds three digits of
                            ' offset, two digits of length and a type letter. For example,
                            ' "01208D" takes 8 characters from offset 12 of WW3 and shows them as
                            ' a date.
                            If xx4.Substring(3, 1) <> "S" Then
                                j = xx4.Substring(0, 3)
                                p4 = xx4.Substring(3, 2)
                                xx3 = Trim(WW3.Substring(j, p4))

                                PP = xx4.Substring(5, 1)
                                Bru1 = New SolidBrush(Color.DarkBlue)
                                Select Case PP
                                    Case "D"
                                        Bru1 = New SolidBrush(Color.DarkBlue)
                                        xx3 = xx3.Substring(0, 4) & "/" & CInt(xx3.Substring(4, 2)) & "/" & CInt(xx3.Substring(6, 2))
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 75
                                        w2 += 75
                                    Case "F"
                                        Bru1 = New SolidBrush(Color.DarkBlue)
                                        xx3 = xx3.Substring(0, 4) & "/" & CInt(xx3.Substring(4, 2))
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 60
                                        w2 += 60
                                    Case "P"
                                        Bru1 = New SolidBrush(Color.DarkGreen)
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 110
                                        w2 += 110
                                    Case "C"
                                        Bru1 = New SolidBrush(Color.DarkBlue)
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 95
                                        w2 += 95
                                    Case "T"
                                        Bru1 = New SolidBrush(Color.DarkGreen)
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 200
                                        w2 += 200
                                    Case "N"
                                        Bru1 = New SolidBrush(Color.DarkBlue)
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 200
                                        w2 += 200
                                    Case Else
                                        ' Numbers here are stored in hundredths, so "-000012345"
                                        ' shows as (123.45) in red. Only O and U are left out of
                                        ' the totals.
                                        I1 = (xx3)
                                        xx3 = FormatNumber((I1 / 100), 2, TriState.True, TriState.True, TriState.True)
                                        If I1 >= 0 Then
                                            Bru1 = New SolidBrush(Color.DarkBlue)
                                        Else
                                            Bru1 = New SolidBrush(Color.Red)
                                        End If
                                        Dim sz1 As SizeF = gra1.MeasureString(xx3, f)
                                        x1 += 110
                                        If Not (PP = "O" Or PP = "U") Then
                                            xx7(v1) = x1
                                            v1 += 1
                                        End If
                                        p1 = x1 - sz1.Width
                                        gra1.DrawString(xx3, f, Bru1, p1, (a * d) + 2)
                                        w2 += 110
                                End Select
                            Else
                                ' S descriptors take their value from outside the fixed-width
                                ' layout: S1 takes the rest of WW3 from the three-digit offset,
                                ' S2, S3 and S5 take the matching "~" field, and S9 takes the last
                                ' field. Any other S code draws nothing and leaves x1 where it
                                ' was.
                                PP = xx4.Substring(3, 2)
                                Select Case PP
                                    Case "S1"
                                        j = xx4.Substring(0, 3)
                                        Bru1 = New SolidBrush(Color.DarkGreen)
                                        xx3 = Trim(WW3.Substring(j, WW3.Length - j))
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 200
                                        w2 += 200
                                    Case "S5"
                                        Bru1 = New SolidBrush(Color.DarkGreen)
                                        xx3 = Trim(xx2(5))
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 200
                                        w2 += 200
                                    Case "S2"
                                        Bru1 = New SolidBrush(Color.DarkGreen)
                                        xx3 = Trim(xx2(2))
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 40
                                        w2 += 40
                                    Case "S3"
                                        Bru1 = New SolidBrush(Color.DarkGreen)
                                        xx3 = Trim(xx2(3))
                                        gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 2)
                                        x1 += 200
                                        w2 += 200
                                    Case "S9"
                                        Bru1 = New SolidBrush(Color.DarkBlue)
                                        gra1.DrawString(WW4, f, Bru1, x1, (a * d) + 2)
                                        x1 += 200
                                        w2 += 200
                                End Select
                            End If
                            ' The edge index is the descriptor slot minus 21, so the descriptor in
                            ' DisPlayNo(21) is column 0, and its title is in DisPlayNo(35).
                            xx5(p2 - 21) = x1
                            ' Builds the same first-row width table as mode 8, using the
                            ' descriptor widths.
                            If c = thisnumber Then
                                If w2 > 50 And a2 > 0 Then
                                    e = e + a2
                                    DisPlayNo(50 + a1) = e
                                    w2 -= a2
                                    a1 += 1
                                End If
                                a2 = w2
                            End If
                        End If

                    Next
                    If c = thisnumber Then
                        If w2 > 50 Then
                            e = e + a2
                            DisPlayNo(50 + a1) = e
                            w2 -= a2
                            a1 += 1
                            a2 = w2
                        End If
                        e = e + a2
                        DisPlayNo(50 + a1) = e
                        a1 += 49
                        LineNOC1 = a1
                    End If
                End If
                d += 1
            Next

            ' The header and totals follow mode 8, with titles from DisPlayNo(35 + column) and no
            ' coloured totals band.
            Bru1 = New SolidBrush(Color.LightSkyBlue)
            gra1.FillRectangle(Bru1, 0, 0, WideNO, 18)
            gra1.DrawLine(Pen1, 0, 0, WideNO, 0)
            gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))
            gra1.DrawLine(Pen1, 0, 0, 0, (a * d))
            b = 0
            For p2 = 0 To 14
                If xx5(p2) > 0 Then
                    WW3 = DisPlayNo(p2 + 35)
                    If WW3 <> "" Then
                        Dim fs1 As SizeF = gra1.MeasureString(WW3, f)
                        p3 = (xx5(p2) - b)
                        x1 = b + ((p3 - fs1.Width) / 2)
                        Bru1 = New SolidBrush(Color.DarkRed)
                        gra1.DrawString(WW3, f, Bru1, x1, 3)
                    End If
                    gra1.DrawLine(Pen1, xx5(p2), 0, xx5(p2), (a * d))
                    b = xx5(p2)
                End If
            Next
            x1 = 0
            While x1 <= 5
                If xx7(x1) > 0 Then
                    xx3 = DisPlayNo(15 + x1)
                    Dim fs1 As SizeF = gra1.MeasureString(xx3, f)
                    w2 = (xx7(x1) - fs1.Width)
                    If CLng(DisPlayNo(15 + x1)) >= 0 Then
                        Bru1 = New SolidBrush(Color.Black)
                    Else
                        Bru1 = New SolidBrush(Color.Red)
                    End If
                    gra1.DrawString(xx3, f, Bru1, w2, (a * d) + 1)
                End If
                x1 += 1
            End While
        ElseIf LineNOa1 = 7 Then
            ' Card mode: five records, each a 50-pixel card with text lines at offsets 1, 16 and
            ' 33. d is still 0 from above, so the first card starts at the top.
            gra1.FillRectangle(New SolidBrush(Color.White), 0, 0, WideNO, SubWideNO)
            a = 50
            For c = thisnumber To thisnumber + 4
                gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))
                Bru2 = New SolidBrush(Color.Black)
                If DisPlayNo(c) <> "" Then
                    ZZ = DisPlayNo(c)
                    Dim xx10 As Integer
                    b = 0
                    xx10 = 0
                    j = 0
                    Do
                        p2 = ZZ.IndexOf("~", b)
                        If p2 >= 0 Then
                            If p2 = b Then
                                xx2(j) = ""
                            Else
                                xx2(j) = ZZ.Substring(b, p2 - b)
                            End If
                            j = j + 1
                            b = p2 + 1
                        End If
                    Loop Until (p2 < 0) Or (j > 19)
                    ' Slots this record does not fill are cleared of the record before.
                    For xx10 = j To 20
                        xx2(xx10) = ""
                    Next

                    ' The highlight is a fixed 480 pixels wide rather than WideNO.
                    If xx2(0) = "B" Then
                        Bru2 = New SolidBrush(Color.LemonChiffon)
                        gra1.FillRectangle(Bru2, 0, (a * d) + 1, 480, a - 1)
                    End If
                    Bru1 = New SolidBrush(Color.DarkBlue)
                    ' Field 1, after its first character, is fixed-width: an eight-digit date at
                    ' offset 0 and the 10-character customer number at offset 14.
                    WW3 = xx2(1)
                    WW3 = WW3.Substring(1)
                    ' The first eight characters hold a date, shown as yyyy/m/d with leading zeros
                    ' dropped from the month and day.
                    xx3 = WW3.Substring(0, 4) & "/" & CInt(WW3.Substring(4, 2)) & "/" & CInt(WW3.Substring(6, 2))
                    gra1.DrawString(xx3, f, Bru1, 0, (a * d) + 1)
                    gra1.DrawString(xx2(3), f, Bru1, 234, (a * d) + 1)
                    ' The customer number and field 5 share the third line.
                    xx3 = Trim(WW3.Substring(14, 10)) & " " & xx2(5)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    gra1.DrawString(xx3, f, Bru1, 0, (a * d) + 33)
                    ' After the first 24 characters are dropped, five 12-digit values in
                    ' hundredths sit at offsets 16, 28, 40, 52 and 64. These are offsets 40 to 88
                    ' of the field once its first character is removed.
                    WW3 = WW3.Substring(24)
                    xx3 = WW3.Substring(16, 12)
                    I1 = (xx3)
                    ' The quantity is right-aligned to x 224 on the first line; for example,
                    ' "000000012550" becomes Qty:125.50.
                    xx3 = "Qty:" + FormatNumber((I1 / 100), 2, TriState.True, TriState.True, TriState.True)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    Dim sz1 As SizeF = gra1.MeasureString(xx3, f)
                    x1 = (224 - sz1.Width)
                    gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 1)
                    ' The second line holds three amounts, right-aligned to x 110, 224 and 448.
                    I1 = (WW3.Substring(28, 12))
                    xx3 = FormatNumber((I1 / 100), 2, TriState.True, TriState.True, TriState.True)
                    Bru1 = New SolidBrush(Color.Red)
                    sz1 = gra1.MeasureString(xx3, f)
                    x1 = (110 - sz1.Width)
                    gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 16)

                    I1 = (WW3.Substring(40, 12))
                    xx3 = FormatNumber((I1 / 100), 2, TriState.True, TriState.True, TriState.True)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    sz1 = gra1.MeasureString(xx3, f)
                    x1 = (224 - sz1.Width)
                    gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 16)
                    I1 = (WW3.Substring(52, 12))
                    ' DisPlayNo(95) and DisPlayNo(96) supply the labels for the last two amounts;
                    ' only the last amount changes colour with its sign.
                    xx3 = DisPlayNo(95) & ":" & FormatNumber((I1 / 100), 2, TriState.True, TriState.True, TriState.True)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    sz1 = gra1.MeasureString(xx3, f)
                    x1 = (448 - sz1.Width)
                    gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 16)
                    I1 = (WW3.Substring(64, 12))
                    xx3 = DisPlayNo(96) & ":" & FormatNumber((I1 / 100), 2, TriState.True, TriState.True, TriState.True)
                    If I1 >= 0 Then
                        Bru1 = New SolidBrush(Color.DarkBlue)
                    Else
                        Bru1 = New SolidBrush(Color.Red)
                    End If
                    sz1 = gra1.MeasureString(xx3, f)
                    x1 = (448 - sz1.Width)
                    gra1.DrawString(xx3, f, Bru1, x1, (a * d) + 33)
                End If
                d += 1
            Next

            ' Closing line under the fifth card, at y = 250.
            gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))

        ElseIf LineNOa1 = 4 Then
            ' Card mode with named fields; d is reset explicitly, and the background stays the
            ' light blue from the start.
            a = 50
            d = 0
            For c = thisnumber To thisnumber + 4
                gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))
                Bru2 = New SolidBrush(Color.Black)
                If DisPlayNo(c) <> "" Then
                    ZZ = DisPlayNo(c)
                    Dim xx10 As Integer
                    b = 0
                    xx10 = 0
                    j = 0
                    Do
                        p2 = ZZ.IndexOf("~", b)
                        If p2 >= 0 Then
                            If p2 = b Then
                                xx2(j) = ""
                            Else
                                xx2(j) = ZZ.Substring(b, p2 - b)
                            End If
                            j = j + 1
                            b = p2 + 1
                        End If
                    Loop Until (p2 < 0) Or (j > 19)
                    ' Slots this record does not fill are cleared of the record before.
                    For xx10 = j To 20
                        xx2(xx10) = ""
                    Next

                    If xx2(0) = "B" Then
                        Bru2 = New SolidBrush(Color.LemonChiffon)
                        gra1.FillRectangle(Bru2, 0, (a * d) + 1, 480, a - 1)
                    End If
                    Bru1 = New SolidBrush(Color.DarkBlue)
                    WW3 = xx2(1)
                    ' Field 1, without its first character and trimmed, is drawn dark red at the
                    ' left; field 2 follows right after it on the same line.
                    WW3 = Trim(WW3.Substring(1))
                    Dim sz2 As SizeF = gra1.MeasureString(WW3, f)
                    Dim sz1 As SizeF = gra1.MeasureString(ZZ, f)
                    Bru1 = New SolidBrush(Color.DarkRed)
                    gra1.DrawString(WW3, f, Bru1, 0, (a * d) + 1)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    xx3 = xx2(2)
                    sz1 = gra1.MeasureString(xx3, f)
                    ' Field 2 must fit within 232 pixels minus the width of field 1. If it does
                    ' not, characters are added one at a time until the text reaches that limit,
                    ' and the last character is then dropped. With field 1 at 60 pixels, the limit
                    ' is 172.
                    If sz1.Width < 232 - sz2.Width Then
                        gra1.DrawString(xx3, f, Bru1, sz2.Width, (a * d))
                    Else
                        WW3 = ""
                        ' a1 is only a loop counter here; this mode does not build the width
                        ' table.
                        For a1 = 0 To xx3.Length - 1
                            WW3 = WW3 & xx3.Substring(a1, 1)
                            sz1 = gra1.MeasureString(WW3, f)
                            If sz1.Width >= 232 - sz2.Width Then
                                WW3 = WW3.Substring(0, WW3.Length - 1)
                                gra1.DrawString(WW3, f, Bru1, sz2.Width, (a * d) + 1)
                                Exit For
                            End If
                        Next
                    End If

                    Bru1 = New SolidBrush(Color.DarkBlue)
                    gra1.DrawString(xx2(5), f, Bru1, 0, (a * d) + 16)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    gra1.DrawString(xx2(6), f, Bru1, 120, (a * d) + 16)
                    Bru1 = New SolidBrush(Color.DarkBlue)
                    gra1.DrawString(xx2(8), f, Bru1, 0, (a * d) + 33)
                    Bru1 = New SolidBrush(Color.DarkBlue)
                    gra1.DrawString(xx2(3), f, Bru1, 234, (a * d) + 1)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    gra1.DrawString(xx2(4), f, Bru1, 360, (a * d) + 1)
                    WW3 = xx2(14)
                    ' Field 14 is shown as a red date only when it is exactly eight characters
                    ' long; any other length is skipped.
                    If WW3.Length = 8 Then
                        Bru1 = New SolidBrush(Color.Red)
                        xx3 = WW3.Substring(0, 4) & "/" & CInt(WW3.Substring(4, 2)) & "/" & CInt(WW3.Substring(6, 2))
                        gra1.DrawString(xx3, f, Bru1, 234, (a * d) + 16)
                    End If
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    gra1.DrawString(xx2(9), f, Bru1, 310, (a * d) + 16)
                    Bru1 = New SolidBrush(Color.DarkBlue)
                    gra1.DrawString(xx2(7), f, Bru1, 234, (a * d) + 33)

                End If
                d += 1
            Next

            gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))
        Else
            ' Default card mode for every other LineNOa1. Like mode 4, it keeps the light blue
            ' background, and because d is still 0, it starts at the top.
            a = 50
            For c = thisnumber To thisnumber + 4
                gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))
                Bru2 = New SolidBrush(Color.Black)
                If DisPlayNo(c) <> "" Then
                    ZZ = DisPlayNo(c)
                    Dim xx10 As Integer
                    b = 0
                    xx10 = 0
                    j = 0
                    Do
                        p2 = ZZ.IndexOf("~", b)
                        If p2 >= 0 Then
                            If p2 = b Then
                                xx2(j) = ""
                            Else
                                xx2(j) = ZZ.Substring(b, p2 - b)
                            End If
                            j = j + 1
                            b = p2 + 1
                        End If
                    Loop Until (p2 < 0) Or (j > 19)
                    ' Slots this record does not fill are cleared of the record before.
                    For xx10 = j To 20
                        xx2(xx10) = ""
                    Next

                    If xx2(0) = "B" Then
                        Bru2 = New SolidBrush(Color.LemonChiffon)
                        gra1.FillRectangle(Bru2, 0, (a * d) + 1, 480, a - 1)
                    End If
                    WW3 = xx2(1)
                    WW3 = Trim(WW3.Substring(1))
                    ' Only when LineNOa1 is 1: a pink ellipse behind the id marks a record that
                    ' has a .jpg of that name under OpenDataDirPhoto.
                    If LineNOa1 = 1 Then
                        xx3 = OpenDataDirPhoto & "\" & WW3 & ".jpg"
                        Dim sz4 As SizeF = gra1.MeasureString(WW3, f)
                        If File.Exists(xx3) Then
                            Bru2 = New SolidBrush(Color.Pink)
                            gra1.FillEllipse(Bru2, 0, (a * d) + 1, CInt(sz4.Width), 16)
                        End If
                    End If
                    Bru1 = New SolidBrush(Color.Red)
                    gra1.DrawString(WW3, f, Bru1, 0, (a * d) + 1)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    gra1.DrawString(xx2(4), f, Bru1, 170, (a * d) + 1)
                    Bru1 = New SolidBrush(Color.DarkBlue)
                    gra1.DrawString(xx2(3), f, Bru1, 0, (a * d) + 16)
                    Bru1 = New SolidBrush(Color.Red)
                    ' The same id is drawn again on the second line, at x 240.
                    gra1.DrawString(WW3, f, Bru1, 240, (a * d) + 16)
                    Bru1 = New SolidBrush(Color.DarkRed)
                    WW3 = xx2(2)
                    ' Field 2 also loses its first character before it is drawn on the third line.
                    WW3 = Trim(WW3.Substring(1))
                    gra1.DrawString(WW3, f, Bru1, 0, (a * d) + 33)
                    Bru1 = New SolidBrush(Color.Green)
                    gra1.DrawString(xx2(7), f, Bru1, 160, (a * d) + 33)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    xx3 = xx2(5)
                    Dim sz2 As SizeF = gra1.MeasureString(xx3, f)
                    ' Fields 5 and 6 are right-aligned to x 355 and x 448.
                    x1 = (355 - sz2.Width)
                    gra1.DrawString(xx2(5), f, Bru1, x1, (a * d) + 1)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    xx3 = xx2(6)
                    Dim sz3 As SizeF = gra1.MeasureString(xx3, f)
                    x1 = (448 - sz3.Width)
                    gra1.DrawString(xx2(6), f, Bru1, x1, (a * d) + 1)
                    Bru1 = New SolidBrush(Color.DarkBlue)
                    gra1.DrawString(xx2(8), f, Bru1, 360, (a * d) + 16)
                    Bru1 = New SolidBrush(Color.DarkGreen)
                    gra1.DrawString(xx2(9), f, Bru1, 260, (a * d) + 33)
                End If
                d += 1
            Next

            gra1.DrawLine(Pen1, 0, (a * d), WideNO, (a * d))
        End If
        ' Remembers which record began the page.
        number = thisnumber
        ' Disposes the drawing objects; the picture stays in Bmp1 for draw.
        f.Dispose()
        Font1.Dispose()
        Pen1.Dispose()
        gra1.Dispose()
    End Sub
    ''' <summary>
    ''' Stacks pages in a single column of SubWideNO-high slots. Dividing by 1 makes row equal to
    ''' loc and col always 0, so the origin is (0, loc * SubWideNO); with SubWideNO at 200, loc 3
    ''' gives (0, 600).
    ''' </summary>
    Public Sub setLocation(ByVal loc As Integer)
        Dim row As Object = Int(loc / 1)
        Dim col As Object = loc - row * 1
        row = row * SubWideNO
        col = col * WideNO
        origin = New Point(col, row)
        Position = loc
    End Sub

    Public number As Integer

    ''' <summary>
    ''' Paints Bmp1 at the origin set by setLocation, without reading the records again.
    ''' </summary>
    Public Sub draw(ByVal g As Graphics)
        g.DrawImage(Bmp1, origin.X, origin.Y)
    End Sub

End Class
