' Renders a page of a sales table into the shared bitmap Bmp3 and later copies that bitmap onto a
' target Graphics. The constructor does all the painting. It sizes the product-code column from
' the widest code among four records read from DisPlayNo starting at thisnumber. It then draws
' each record as a 15-pixel row under a translated header row, and adds a yellow totals band from
' DisPlayNo entries 86, 89, 90 and 91. setLocation turns a page index into origin, and draw blits
' Bmp3 there, showing whatever Bmp3 holds when draw runs.
Option Strict Off
Option Explicit On 
Public Class DataDraw2
    ''' <summary>
    ''' Page index last passed to setLocation; it stays 0 until then.
    ''' </summary>
    Public Position As Integer = 0
    ''' <summary>
    ''' Index of the first DisPlayNo record this page drew, set at the end of the constructor.
    ''' </summary>
    Public number As Integer
    ''' <summary>
    ''' The Impact font is disposed and replaced with Arial 10 before any drawing, and that
    ''' replacement is disposed when the constructor ends.
    ''' </summary>
    Private f As New Font("Impact", 14, FontStyle.Regular)
    ''' <summary>
    ''' Top-left corner where draw places Bmp3; it is (0, 0) until setLocation runs.
    ''' </summary>
    Private origin As New Point
    ''' <summary>
    ''' Must be called before draw, or the page is drawn at (0, 0).
    ''' </summary>
    Public Sub setLocation(ByVal loc As Integer)
        Dim Cntr, x, y As Integer
        Dim line As Integer
        ' The divisor is 1, so Cntr always equals loc and line is always 0. Pages stack in one
        ' column: loc 3 gives origin (0, 3 * SubWideNO).
        Cntr = Int(loc / 1)
        line = loc - (Cntr * 1)
        y = Cntr * SubWideNO
        x = line * WideNO
        origin = New Point(x, y)

        Position = loc
    End Sub
	Public Sub New(ByVal thisnumber As Integer)
		Dim rowNo As Short
		Dim featureStrs(20) As String
		Dim I, j, CurrentLine, CurrentRow As Short
		Dim k1 As Integer
		Dim num As Integer
		Dim F1 As Font
		Dim a As SolidBrush
		Dim E As Pen
		Dim g As Graphics
		Dim Frame As Integer
		Dim p1 As SizeF
		Dim p2 As SizeF
		Dim p3 As SizeF
		Dim p4 As SizeF
		Dim p5 As SizeF
		Dim MaxWidth As Integer
		Dim LineNumber1 As Integer
		Dim LineNumber2 As Integer
		Dim PrintOutStr As String
		Dim TotalAmountStr As String
		Dim marginstr As String
		Dim TotalAmount As Long
		Dim TotalNumStr As String
        Dim ptr As SolidBrush

		' All drawing targets the shared Bmp3, so constructing another DataDraw2 repaints it over
		' this one.
		g = Graphics.FromImage(Bmp3)
        F1 = New Font("Arial", 10, FontStyle.Regular)
		f.Dispose()
		f = New Font("Arial", 10, FontStyle.Regular)
		a = New SolidBrush(Color.Blue)
		E = New Pen(Color.Black)
		Dim aLBSIZE As New SolidBrush(Color.LightBlue)
		' Clears the whole page area to light blue before anything else is drawn.
		g.FillRectangle(aLBSIZE, 0, 0, WideNO, SubWideNO)
		' to get the longest text[Product No]
		TotalAmountStr = Translate("ProductNo", Language)
		p5 = g.MeasureString(TotalAmountStr, f)
		MaxWidth = CInt(p5.Width + 4)
		For rowNo = thisnumber To thisnumber + 3
			If DisPlayNo(rowNo) <> "" Then
				TotalAmountStr = DisPlayNo(rowNo)
				LineNumber1 = TotalAmountStr.IndexOf("~")
				LineNumber2 = TotalAmountStr.IndexOf("~", LineNumber1 + 1)
				' Field 1 lies between the first two tildes, and the code is its characters 5 to
				' 20, trimmed. A row whose first tilde is at position 0 (an empty flag field) does
				' not count toward the width.
				If (LineNumber1 > 0) And (LineNumber2 > 0) Then
					TotalAmountStr = TotalAmountStr.Substring((LineNumber1 + 1), (LineNumber2 - LineNumber1 - 1))
					marginstr = Trim(TotalAmountStr.Substring(5, 16))
					p5 = g.MeasureString(marginstr, f)
					If (p5.Width + 4) > MaxWidth Then
						MaxWidth = CInt(p5.Width + 4)
					End If
				End If
			End If
		Next

        ' start to draw data
        For I = 0 To 20
            featureStrs(I) = ""
        Next I
        ' Row height is 15 pixels. CurrentLine starts at 1 because row 0 is the header band, so
        ' data row n is drawn at y = 15 * n.
        CurrentLine = 1
        CurrentRow = 15

		Dim ihh As Integer
		Dim inn As Integer
		Dim iii As Short

		For iii = thisnumber To thisnumber + 3
			' A separator is drawn above each of the four slots, even an empty one.
			g.DrawLine(E, 0, CurrentRow * CurrentLine, WideNO, CurrentRow * CurrentLine)
			ptr = New SolidBrush(Color.Black)
			If DisPlayNo(iii) <> "" Then
				PrintOutStr = DisPlayNo(iii)
				LineNumber1 = 0				' LineNumber1 -- Starting Position
				LineNumber2 = 0				' LineNumber2 -- Ending Position
				k1 = 0						' K1 -- Located Column for Each Row
				' Each tilde ends a field, and text after the last tilde is not stored. For
				' example, "B~rec~pcs~note~" fills slots 0 to 3 with B, rec, pcs and note. At most
				' 20 fields are read.
				Do
					Frame = PrintOutStr.IndexOf("~", LineNumber1)
					If (Frame >= 0) Then
						If Frame = LineNumber1 Then
							featureStrs(k1) = ""
						Else
							featureStrs(k1) = PrintOutStr.Substring(LineNumber1, Frame - LineNumber1)
						End If
						k1 = k1 + 1
						LineNumber1 = Frame + 1
					End If
				Loop Until (Frame < 0) Or k1 > 19
				' Slots this row does not fill are cleared of the row before.
				For j = k1 To 20
					featureStrs(j) = ""
				Next
				' rows marked "B" get a highlighted background
				If featureStrs(0) = "B" Then
					ptr = New SolidBrush(Color.LemonChiffon)
					g.FillRectangle(ptr, 0, (CurrentRow * CurrentLine) + 1, 1112, CurrentRow - 1)
				End If

				p1 = g.MeasureString(PrintOutStr, f)
				a = New SolidBrush(Color.Red)
				TotalNumStr = featureStrs(1)
                ' The first four characters of the record must be digits. They print as a row
                ' number centred in the 30-pixel first column, so "0007" shows as 7.
                inn = CInt(TotalNumStr.Substring(0, 4))
                marginstr = inn.ToString
                p3 = g.MeasureString(marginstr, f)
                ihh = CInt((30 - p3.Width) / 2)
                g.DrawString(marginstr, f, a, ihh, (CurrentRow * CurrentLine) + 1)
                ' From here, offsets count from character 5 of the record: 0-15 product code, five
                ' 12-digit amounts at 16, 28, 40, 52 and 64, then the name from 76 on.
                TotalNumStr = TotalNumStr.Substring(5)
                marginstr = Trim(TotalNumStr.Substring(0, 16))
                a = New SolidBrush(Color.DarkBlue)
                g.DrawString(marginstr, f, a, CSng(30), (CurrentRow * CurrentLine) + 1)

                a = New SolidBrush(Color.DarkGreen)
                TotalAmountStr = featureStrs(1)
                TotalAmountStr = TotalAmountStr.Substring(5)
                marginstr = Trim(TotalAmountStr.Substring(76))
                p5 = g.MeasureString(marginstr, f)
                ' The name column runs from MaxWidth+30 to 310. A name too wide for it is built up
                ' one character at a time until the width reaches the limit, then the last
                ' character is dropped. With MaxWidth 100 the limit is 180 pixels.
                If p5.Width < (310 - MaxWidth - 30) Then
                    g.DrawString(marginstr, f, a, MaxWidth + 30, (CurrentRow * CurrentLine) + 1)
                Else
                    TotalAmountStr = ""
                    For num = 0 To marginstr.Length - 1
                        TotalAmountStr = TotalAmountStr & marginstr.Substring(num, 1)
                        p5 = g.MeasureString(TotalAmountStr, f)
                        If p5.Width >= (310 - MaxWidth - 30) Then
                            TotalAmountStr = TotalAmountStr.Substring(0, TotalAmountStr.Length - 1)
                            g.DrawString(TotalAmountStr, f, a, MaxWidth + 30, (CurrentRow * CurrentLine) + 1)
                            Exit For
                        End If
                    Next
                End If

                a = New SolidBrush(Color.DarkBlue)
                marginstr = featureStrs(2)
                p5 = g.MeasureString(marginstr, f)
                ' The unit column is 40 pixels wide (310 to 350) and is truncated the same way.
                If p5.Width < 40 Then
                    g.DrawString(marginstr, f, a, 310, (CurrentRow * CurrentLine) + 1)
                Else
                    TotalAmountStr = ""
                    For num = 0 To marginstr.Length - 1
                        TotalAmountStr = TotalAmountStr & marginstr.Substring(num, 1)
                        p5 = g.MeasureString(TotalAmountStr, f)
                        If p5.Width >= 40 Then
                            TotalAmountStr = TotalAmountStr.Substring(0, TotalAmountStr.Length - 1)
                            g.DrawString(TotalAmountStr, f, a, 310, (CurrentRow * CurrentLine) + 1)
                            Exit For
                        End If
                    Next
                End If
                ' Draw featureStrs(3)
                a = New SolidBrush(Color.DarkBlue)
                ' The remark is drawn at 880 with no truncation.
                g.DrawString(featureStrs(3), f, a, CSng(880), (CurrentRow * CurrentLine) + 1)

                TotalAmountStr = featureStrs(1)
                TotalAmountStr = TotalAmountStr.Substring(5)
                marginstr = TotalAmountStr.Substring(16, 12)
                ' Amounts are whole hundredths, so "000000123456" prints as 1,234.56. The
                ' TriState.True arguments make a negative amount print in parentheses, e.g.
                ' (5.00).
                TotalAmount = CLng(marginstr)
                marginstr = FormatNumber(TotalAmount / 100, 2, TriState.True, TriState.True, TriState.True)
                a = New SolidBrush(Color.DarkGreen)
                p4 = g.MeasureString(marginstr, f)
                ' Amounts are right-aligned: x is the column's right edge minus the text width,
                ' here 440, the end of the Quantity column.
                ihh = CInt(440 - p4.Width)
                g.DrawString(marginstr, f, a, ihh, (CurrentRow * CurrentLine) + 1)

                ' The next three amounts end at 550, 660 and 770, under SalePrice, Amount and
                ' CostPrice.
                TotalAmount = CLng(TotalAmountStr.Substring(28, 12))
                marginstr = FormatNumber(TotalAmount / 100, 2, TriState.True, TriState.True, TriState.True)
                a = New SolidBrush(Color.DarkBlue)
                p3 = g.MeasureString(marginstr, f)
                ihh = CInt((550 - p3.Width))
                g.DrawString(marginstr, f, a, ihh, (CurrentRow * CurrentLine) + 1)

                TotalAmount = CLng(TotalAmountStr.Substring(40, 12))
                marginstr = FormatNumber(TotalAmount / 100, 2, TriState.True, TriState.True, TriState.True)
                a = New SolidBrush(Color.DarkGreen)
                p2 = g.MeasureString(marginstr, f)
                ihh = CInt(660 - p2.Width)
                g.DrawString(marginstr, f, a, ihh, (CurrentRow * CurrentLine) + 1)

                TotalAmount = CLng(TotalAmountStr.Substring(52, 12))
                marginstr = FormatNumber(TotalAmount / 100, 2, TriState.True, TriState.True, TriState.True)
                a = New SolidBrush(Color.DarkGreen)
                p1 = g.MeasureString(marginstr, f)
                ihh = CInt(770 - p1.Width)
                g.DrawString(marginstr, f, a, ihh, (CurrentRow * CurrentLine) + 1)

                marginstr = TotalAmountStr.Substring(64, 12)
                TotalAmount = CLng(TotalAmountStr.Substring(64, 12))
                marginstr = FormatNumber(TotalAmount / 100, 2, TriState.True, TriState.True, TriState.True)
                ' The last amount, in the Profit column, is red when negative.
                If TotalAmount >= 0 Then
                    a = New SolidBrush(Color.DarkBlue)
                Else
                    a = New SolidBrush(Color.Red)
                End If
                p3 = g.MeasureString(marginstr, f)
                ihh = CInt(880 - p3.Width)
                g.DrawString(marginstr, f, a, ihh, (CurrentRow * CurrentLine) + 1)
            End If
            ' This advances for empty slots too, so after four slots CurrentLine is 5 and the
            ' table ends at y = 75.
            CurrentLine = CurrentLine + 1
        Next iii

        a = New SolidBrush(Color.LightGray)
        ' The header band is painted after the rows. It covers y 0 to 15, above the first row's
        ' separator.
        g.FillRectangle(a, 0, CurrentRow * 0, WideNO, 15)
        g.DrawLine(E, 0, CurrentRow * CurrentLine, WideNO, CurrentRow * CurrentLine)
        g.DrawLine(E, 0, 0, WideNO, 0)
		' grid display
        g.DrawLine(E, 30, 0, 30, (CurrentRow * CurrentLine))
		' This is the only column boundary that moves; the others are fixed pixel positions.
		g.DrawLine(E, MaxWidth + 30, 0, MaxWidth + 30, (CurrentRow * CurrentLine))
		g.DrawLine(E, 310, 0, 310, (CurrentRow * CurrentLine))
		g.DrawLine(E, 350, 0, 350, (CurrentRow * CurrentLine))
		g.DrawLine(E, 440, 0, 440, (CurrentRow * CurrentLine))
		g.DrawLine(E, 550, 0, 550, (CurrentRow * CurrentLine))
		g.DrawLine(E, 660, 0, 660, (CurrentRow * CurrentLine))
		g.DrawLine(E, 770, 0, 770, (CurrentRow * CurrentLine))
		g.DrawLine(E, 880, 0, 880, (CurrentRow * CurrentLine))
		g.DrawLine(E, 1112, 0, 1112, (CurrentRow * CurrentLine))
        ' this is for header display
        a = New SolidBrush(Color.Red)

		TotalAmountStr = Translate("ProductNo", Language)
		p5 = g.MeasureString(TotalAmountStr, f)
		' Header titles are centred with x = column left + (column width - text width) / 2. For
		' example, Unit is centred in the 40 pixels from 310 to 350.
		ihh = CInt((MaxWidth - p5.Width) / 2)
		g.DrawString(TotalAmountStr, f, a, 30 + ihh, (0 * CurrentRow) + 1)

		TotalAmountStr = Translate("ProductName", Language)
		g.DrawString(TotalAmountStr, f, a, (MaxWidth + 35), (0 * CurrentRow) + 1)

		TotalAmountStr = Translate("Unit", Language)
		p5 = g.MeasureString(TotalAmountStr, f)
		ihh = CInt((40 - p5.Width) / 2)
		g.DrawString(TotalAmountStr, f, a, 310 + ihh, (0 * CurrentRow) + 1)

		TotalAmountStr = Translate("Quantity", Language)
		p5 = g.MeasureString(TotalAmountStr, f)
		ihh = CInt((90 - p5.Width) / 2)
		g.DrawString(TotalAmountStr, f, a, 350 + ihh, (0 * CurrentRow) + 1)

		TotalAmountStr = Translate("SalePrice", Language)
		p5 = g.MeasureString(TotalAmountStr, f)
		ihh = CInt((110 - p5.Width) / 2)
		g.DrawString(TotalAmountStr, f, a, 440 + ihh, (0 * CurrentRow) + 1)

		TotalAmountStr = Translate("Amount", Language)
		p5 = g.MeasureString(TotalAmountStr, f)
		ihh = CInt((110 - p5.Width) / 2)
		g.DrawString(TotalAmountStr, f, a, 550 + ihh, (0 * CurrentRow) + 1)

		TotalAmountStr = Translate("CostPrice", Language)
		p5 = g.MeasureString(TotalAmountStr, f)
		ihh = CInt((110 - p5.Width) / 2)
		g.DrawString(TotalAmountStr, f, a, 660 + ihh, (0 * CurrentRow) + 1)

		TotalAmountStr = Translate("Profit", Language)
		p5 = g.MeasureString(TotalAmountStr, f)
		ihh = CInt((110 - p5.Width) / 2)
		g.DrawString(TotalAmountStr, f, a, 770 + ihh, (0 * CurrentRow) + 1)

		TotalAmountStr = Translate("Remark", Language)
		p5 = g.MeasureString(TotalAmountStr, f)
		ihh = CInt((220 - p5.Width) / 2)
		g.DrawString(TotalAmountStr, f, a, 880 + ihh, (0 * CurrentRow) + 1)

		'-------------------------------
		'' This is for Summary line 1
		'-------------------------------
		ptr = New SolidBrush(Color.Yellow)
		' The totals band sits right under the last row, at y = 76, and is 25 pixels tall.
		g.FillRectangle(ptr, 0, (CurrentRow * CurrentLine) + 1, WideNO, 25)

		a = New SolidBrush(Color.Red)
		' Draw Total Number
		TotalAmountStr = DisPlayNo(86)
		p1 = g.MeasureString(TotalAmountStr, f)
		ihh = CInt(660 - p1.Width)
		g.DrawString(TotalAmountStr, f, a, ihh, (CurrentRow * CurrentLine) + 2)

		' Draw Total Sold
        TotalAmountStr = DisPlayNo(89)
        p2 = g.MeasureString(TotalAmountStr, f)
        ihh = CInt(440 - p2.Width)
        g.DrawString(TotalAmountStr, f, a, CSng(ihh), (CurrentRow * CurrentLine) + 2)

        ' Draw Total Cost
        TotalAmountStr = DisPlayNo(90)
        p3 = g.MeasureString(TotalAmountStr, f)
        ihh = CInt(550 - p3.Width)
        g.DrawString(TotalAmountStr, f, a, CSng(ihh), (CurrentRow * CurrentLine) + 2)

        TotalAmountStr = DisPlayNo(91)
        p4 = g.MeasureString(TotalAmountStr, f)
        ihh = CInt(880 - p4.Width)
        ' Entry 91 must parse as a number for CLng; its sign picks the colour.
        If CLng(TotalAmountStr) >= 0 Then
            a = New SolidBrush(Color.DarkBlue)
        Else
            a = New SolidBrush(Color.Red)
        End If
        g.DrawString(TotalAmountStr, f, a, CSng(ihh), (CurrentRow * CurrentLine) + 2)

        a = New SolidBrush(Color.Red)
        ' Entry 86 is also shown after the translated Total label at the left edge.
        TotalAmountStr = Translate("Total", Language) + ": " + DisPlayNo(86)
        g.DrawString(TotalAmountStr, f, a, CSng(0), (CurrentRow * CurrentLine) + 2)

		'----------------------------
		' End of summary line 1
		'----------------------------
		number = thisnumber

		' The fonts, pen and Graphics are released; Bmp3 keeps what was drawn on it.
		f.Dispose()
		F1.Dispose()
		E.Dispose()
		g.Dispose()

	End Sub

	Public Sub draw(ByVal g As Graphics)
		g.DrawImage(Bmp3, origin.X, origin.Y)
	End Sub
End Class
