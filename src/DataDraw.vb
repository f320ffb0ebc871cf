' Renders up to five "~"-separated rows from the shared DisPlayNo array, starting at the index
' given to the constructor, into the shared bitmap Bmp2. LineNOa1 chooses the layout: a column
' grid for modes 2 and 3, and three-line records for modes 1, 4, 5 and every other value. All the
' drawing happens in the constructor; setLocation then sets where the picture goes, and draw
' copies Bmp2 there. Bmp2 is shared, so each new instance paints over what an earlier one drew.
Imports System
Imports System.Drawing

Public Class DataDraw

   ''' <summary>
   ''' Set to the last loc passed to setLocation; it stays 0 until that call.
   ''' </summary>
   Public Position As Integer = 0
   ''' <summary>
   ''' Holds the start index passed to the constructor.
   ''' </summary>
   Public number As Integer
   ''' <summary>
   ''' The constructor disposes this 14-point font, replaces it with a 10-point one, and disposes
   ''' that one when it finishes.
   ''' </summary>
   Dim f As Font = New Font("Arial", 14, FontStyle.Regular)
   ''' <summary>
   ''' Stays at (0,0) until setLocation is called.
   ''' </summary>
   Dim origin As Point = New Point()
   Public Sub setLocation(ByVal loc As Integer)
      ' Dividing by 1 and truncating makes Y equal loc and X zero. For example, loc 3 gives origin
      ' (0, 3 * SubWideNO), so pictures stack vertically, one bitmap height apart. Y and X are
      ' Object, so this arithmetic is late-bound.
      Dim Y As Object = Int(loc / 1)
      Dim X As Object = loc - (Y * 1)
      Y = Y * SubWideNO
      X = X * WideNO
      origin = New Point(X, Y)
      Position = loc
   End Sub
   ''' <summary>
   ''' Does all the rendering for rows thisnumber to thisnumber + 4 of DisPlayNo.
   ''' </summary>
   Public Sub New(ByVal thisnumber As Integer)
      Dim Y As Short
      Dim I As Short
      Dim J As Short
      Dim P As Integer
      Dim W As Double
      Dim l2, L1, Lt, StartPos, FieldNo As Integer
      Dim LineW, Chosendata As String
      Dim PhotoKey, PhotoN As String
      Dim H As Integer
      Dim Da(20) As String
      Dim g As System.Drawing.Graphics
      ' Draws onto the shared Bmp2, not onto a bitmap of this instance's own.
      g = Graphics.FromImage(Bmp2)
      Dim Htitle As System.Drawing.Font
      Htitle = New System.Drawing.Font("Impact", 10, FontStyle.Regular)
      f.Dispose()
      f = New System.Drawing.Font("Arial", 10, FontStyle.Regular)
      Dim blackBrush As SolidBrush
      Dim blueBrush As SolidBrush
      blueBrush = New SolidBrush(Drawing.Color.Blue)
      Dim pen As Pen
      pen = New Pen(Drawing.Color.Black)
      ' Sets the background: yellow for modes 2 and 3, light blue for mode 1, white for any other
      ' mode.
      If LineNOa1 = 3 Then
         g.FillRectangle(New SolidBrush(Drawing.Color.Yellow), 0, 0, WideNO, SubWideNO)
      ElseIf LineNOa1 = 2 Then
         g.FillRectangle(New SolidBrush(Drawing.Color.Yellow), 0, 0, WideNO, SubWideNO)
      ElseIf LineNOa1 = 1 Then
         g.FillRectangle(New SolidBrush(Drawing.Color.LightBlue), 0, 0, WideNO, SubWideNO)
      Else
         g.FillRectangle(New SolidBrush(Drawing.Color.White), 0, 0, WideNO, SubWideNO)
      End If
      ' Da is cleared here and, past the fields each row fills, again after each row's split.
      For I = 0 To 20
         Da(I) = ""
      Next
      I = 0
      If LineNOa1 = 2 Or LineNOa1 = 3 Then
         Y = 17
         I = 1

         H = DisPlayNo(5)
         P = Fix(WideNO / H)
      Else
         ' Other modes use 50-pixel rows from I = 0, each holding three text lines at offsets +1,
         ' +16 and +33.
         Y = 50
         ' This repaints over the background chosen above.
         If DisPlayNo(5) = 223 Then
            g.FillRectangle(New SolidBrush(Drawing.Color.LightGreen), 0, 0, WideNO, SubWideNO)
         End If
      End If
      For J = thisnumber To thisnumber + 4

         ' For example, in mode 2 the third pass has I = 3, so its line sits at y 51.
         g.DrawLine(pen, 0, Y * I, WideNO, Y * I)
         blackBrush = New SolidBrush(Drawing.Color.Black)
         If DisPlayNo(J) <> "" Then
            Chosendata = DisPlayNo(J)
            StartPos = 0
            FieldNo = 0

            ' Each field is the text before a "~". Text after the last "~" is not stored. For
            ' example, "B~ XY~Z~" gives Da(0) "B", Da(1) " XY", Da(2) "Z" and FieldNo 3.
            Do
               Lt = Chosendata.IndexOf("~", StartPos)
               If Lt >= 0 Then
                  If Lt = StartPos Then
                     Da(FieldNo) = ""
                  Else
                     Da(FieldNo) = Chosendata.Substring(StartPos, Lt - StartPos)
                  End If
                  FieldNo = FieldNo + 1
                  StartPos = Lt + 1
               End If
               ' The loop stops at 20 fields, so Da(20) is only ever cleared.
               If Lt < 0 Or FieldNo > 19 Then Exit Do
            Loop
            ' Slots this row does not fill are cleared of the row before.
            For L1 = FieldNo To 20
               Da(L1) = ""
            Next


            ' A first field of "B" highlights the row band. The fill starts one pixel below the
            ' separator and is Y - 1 tall, so the line stays visible.
            If Da(0) = "B" Then
               If LineNOa1 = 1 Then
                  blackBrush = New SolidBrush(Drawing.Color.LemonChiffon)
               Else
                  blackBrush = New SolidBrush(Drawing.Color.SkyBlue)
               End If
               g.FillRectangle(blackBrush, 0, Y * I + 1, WideNO, Y - 1)
            End If
            If LineNOa1 = 1 Then

               ' The first character of Da(1) is dropped, so this field must not be empty, or
               ' Substring(1) throws.
               LineW = Da(1)
               LineW = Trim(LineW.Substring(1))

               ' If a photo file named after the key exists, a pink ellipse, as wide as the key
               ' text and 12 pixels tall, is painted behind it.
               PhotoN = OpenDataDirPhoto & "\" & LineW & ".jpg"
               Dim SizeF2 As SizeF = g.MeasureString(LineW, f)

               If System.IO.File.Exists(PhotoN) Then

                  blackBrush = New SolidBrush(Drawing.Color.Pink)
                  g.FillEllipse(blackBrush, 0, Y * I + 1, CInt(SizeF2.Width), 12)
               End If


               blueBrush = New SolidBrush(Drawing.Color.Red)
               g.DrawString(LineW, f, blueBrush, 0, Y * I + 1)


               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               g.DrawString(Da(4), f, blueBrush, 170, Y * I + 1)


               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               g.DrawString(Da(3), f, blueBrush, 0, Y * I + 16)


               blueBrush = New SolidBrush(Drawing.Color.Red)
               ' The key is drawn a second time, on the second line at x 240.
               g.DrawString(LineW, f, blueBrush, 240, Y * I + 16)

               blueBrush = New SolidBrush(Drawing.Color.DarkRed)
               LineW = Da(2)
               LineW = Trim(LineW.Substring(1))
               g.DrawString(LineW, f, blueBrush, 0, Y * I + 33)

               blueBrush = New SolidBrush(Drawing.Color.Green)
               g.DrawString(Da(7), f, blueBrush, 160, Y * I + 33)

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               PhotoN = Da(5)
               Dim SizeF3 As SizeF = g.MeasureString(PhotoN, f)
               ' Right-aligns Da(5) so that it ends at x 355. For example, a 40-pixel width starts
               ' it at x 315. Da(6) below is right-aligned the same way at x 448.
               l2 = CInt(355 - SizeF3.Width)
               g.DrawString(Da(5), f, blueBrush, l2, Y * I + 1)


               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               PhotoN = Da(6)
               Dim SizeF4 As SizeF = g.MeasureString(PhotoN, f)
               l2 = CInt(448 - SizeF4.Width)
               g.DrawString(Da(6), f, blueBrush, l2, Y * I + 1)

               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               g.DrawString(Da(8), f, blueBrush, 360, Y * I + 16)

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               g.DrawString(Da(9), f, blueBrush, 260, Y * I + 33)

            ElseIf LineNOa1 = 2 Or LineNOa1 = 3 Then
               ' Field l2 goes into column l2, starting at (l2 - 1) * P. Text narrower than P is
               ' drawn whole. Otherwise characters are added one at a time until the measured
               ' width reaches P; the last one is then dropped and the prefix drawn. For example,
               ' with P 75, if "ABCDEF" measures 78, then "ABCDE" is drawn.
               For l2 = 1 To H
                  blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
                  PhotoN = Da(l2)
                  Dim SizeF4 As SizeF = g.MeasureString(PhotoN, f)


                  If SizeF4.Width < P Then

                     g.DrawString(Da(l2), f, blueBrush, (l2 - 1) * P, Y * I + 1)


                  Else

                     LineW = ""
                     For L1 = 0 To PhotoN.Length - 1
                        LineW = LineW + PhotoN.Substring(L1, 1)
                        Dim SizeF3 As SizeF = g.MeasureString(LineW, f)
                        If SizeF3.Width >= P Then
                           LineW = LineW.Substring(0, LineW.Length - 1)
                           g.DrawString(LineW, f, blueBrush, (l2 - 1) * P, Y * I + 1)
                           Exit For
                        End If
                     Next

                  End If
               Next
            ElseIf LineNOa1 = 5 Then
               LineW = Da(1)
               ' Da(1) is a fixed-width record. Characters 1–14 hold the key, 15–24 a text, 61–96
               ' three 12-digit amounts, and 109 onward a description. The record must be at least
               ' 109 characters long, or a Substring call throws.
               LineW = Trim(LineW.Substring(1, 14))
               ' The photo path uses the key before it is reformatted below.
               PhotoN = OpenDataDirStockPhoto & "\" & LineW & ".jpg"
               If LineW.Length >= 8 Then

                  ' For example, "12340506" becomes "1234/5/6", because CInt drops the leading
                  ' zeros.
                  LineW = LineW.Substring(0, 4) & "/" & CInt(LineW.Substring(4, 2)) & "/" & CInt(LineW.Substring(6, 2))
               End If

               Dim SizeF2 As SizeF = g.MeasureString(LineW, f)

               If System.IO.File.Exists(PhotoN) Then

                  blackBrush = New SolidBrush(Drawing.Color.Pink)
                  g.FillEllipse(blackBrush, 0, Y * I + 1, CInt(SizeF2.Width), 12)
               End If

               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               g.DrawString(LineW, f, blueBrush, 0, Y * I + 1)

               LineW = Da(1)

               PhotoN = LineW.Substring(85, 12)

               ' The amount is in hundredths. For example, "000000012345" gives 123.45. A positive
               ' amount turns the text at characters 15–24 and the description red.
               W = CLng(PhotoN) / 100
               If W > 0 Then
                  blueBrush = New SolidBrush(Drawing.Color.Red)
               Else
                  blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               End If
               PhotoN = Trim(LineW.Substring(15, 10))
               g.DrawString(PhotoN, f, blueBrush, 0, Y * I + 33)
               If W > 0 Then
                  blueBrush = New SolidBrush(Drawing.Color.Red)
               Else
                  blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               End If
               PhotoN = Trim(LineW.Substring(109))
               Dim SizeF3 As SizeF = g.MeasureString(PhotoN, f)
               ' The description is cut to fit 160 pixels, by the same prefix method as the
               ' columns in modes 2 and 3.
               If SizeF3.Width < 160 Then
                  g.DrawString(PhotoN, f, blueBrush, 0, Y * I + 16)
               Else
                  LineW = ""
                  For L1 = 0 To PhotoN.Length - 1
                     LineW = LineW + PhotoN.Substring(L1, 1)
                     Dim SizeF4 As SizeF = g.MeasureString(LineW, f)
                     If SizeF4.Width >= 160 Then
                        LineW = LineW.Substring(0, LineW.Length - 1)
                        g.DrawString(LineW, f, blueBrush, 0, Y * I + 16)
                        Exit For
                     End If
                  Next
               End If

               LineW = Da(1)

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               'Ideal Value
               PhotoN = LineW.Substring(61, 12)
               W = CLng(PhotoN) / 100
               ' Formats with two decimals, a leading zero, parentheses for negatives and digit
               ' grouping. For example, -1234.5 shows as "(1,234.50)".
               PhotoN = FormatNumber(W, 2, TriState.True, TriState.True, TriState.True)

               Dim SizeF5 As SizeF = g.MeasureString(PhotoN, f)
               ' Each of the three amounts is right-aligned to end at x 224, one per line.
               l2 = CInt(224 - SizeF5.Width)


               g.DrawString(PhotoN, f, blueBrush, l2, Y * I + 1)

               'Latest Value
               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               PhotoN = LineW.Substring(73, 12)
               W = CLng(PhotoN) / 100
               PhotoN = FormatNumber(W, 2, TriState.True, TriState.True, TriState.True)

               SizeF5 = g.MeasureString(PhotoN, f)
               l2 = CInt(224 - SizeF5.Width)
               g.DrawString(PhotoN, f, blueBrush, l2, Y * I + 16)
               'Variance
               PhotoN = LineW.Substring(85, 12)

               W = CLng(PhotoN) / 100
               If W > 0 Then
                  blueBrush = New SolidBrush(Drawing.Color.Red)
               Else
                  blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               End If
               PhotoN = FormatNumber(W, 2, TriState.True, TriState.True, TriState.True)
               SizeF5 = g.MeasureString(PhotoN, f)
               l2 = CInt(224 - SizeF5.Width)
               g.DrawString(PhotoN, f, blueBrush, l2, Y * I + 33)

               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)


               g.DrawString(Da(2), f, blueBrush, 234, Y * I + 1)

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)


               g.DrawString(Da(4), f, blueBrush, 234, Y * I + 16)

               ' Only a Da(3) of exactly "1" adds the translated label.
               If Da(3) = "1" Then
                  blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
                  LineW = Translate("Received Up", Language)
                  g.DrawString(LineW, f, blueBrush, 234, Y * I + 33)
               End If

            ElseIf LineNOa1 = 4 Then

               LineW = Da(1)
               LineW = Trim(LineW.Substring(1))
               ' Mode 4 looks for the photo in the customer photo folder.
               PhotoN = OpenDataDirCustPhoto & "\" & LineW & ".jpg"
               Dim SizeF2 As SizeF = g.MeasureString(LineW, f)

               If System.IO.File.Exists(PhotoN) Then

                  blackBrush = New SolidBrush(Drawing.Color.Pink)
                  g.FillEllipse(blackBrush, 0, Y * I + 1, CInt(SizeF2.Width), 12)
               End If


               blueBrush = New SolidBrush(Drawing.Color.DarkRed)
               g.DrawString(LineW, f, blueBrush, 0, Y * I + 1)

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               PhotoN = Da(2)
               Dim SizeF3 As SizeF = g.MeasureString(PhotoN, f)
               ' Da(2) fills the space from the end of the key to x 232. If it is too wide, the
               ' same prefix cut is used.
               If SizeF3.Width < 232 - SizeF2.Width Then

                  g.DrawString(PhotoN, f, blueBrush, SizeF2.Width, Y * I)

               Else
                  LineW = ""
                  For L1 = 0 To PhotoN.Length - 1
                     LineW = LineW + PhotoN.Substring(L1, 1)
                     Dim SizeF4 As SizeF = g.MeasureString(LineW, f)
                     If SizeF4.Width >= 232 - SizeF2.Width Then
                        LineW = LineW.Substring(0, LineW.Length - 1)
                        g.DrawString(LineW, f, blueBrush, SizeF2.Width, Y * I + 1)
                        Exit For
                     End If
                  Next
               End If

               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               g.DrawString(Da(5), f, blueBrush, 0, Y * I + 16)

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               g.DrawString(Da(6), f, blueBrush, 120, Y * I + 16)

               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               g.DrawString(Da(8), f, blueBrush, 0, Y * I + 33)

               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               g.DrawString(Da(3), f, blueBrush, 234, Y * I + 1)

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               g.DrawString(Da(4), f, blueBrush, 360, Y * I + 1)
               LineW = Da(14)
               ' A Da(14) of exactly 8 characters is shown in red as year/month/day.
               If LineW.Length = 8 Then
                  blueBrush = New SolidBrush(Drawing.Color.Red)

                  PhotoN = LineW.Substring(0, 4) & "/" & CInt(LineW.Substring(4, 2)) & "/" & CInt(LineW.Substring(6, 2))
                  g.DrawString(PhotoN, f, blueBrush, 234, Y * I + 16)
               End If

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               g.DrawString(Da(9), f, blueBrush, 310, Y * I + 16)
               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               g.DrawString(Da(7), f, blueBrush, 234, Y * I + 33)

            Else
               LineW = Da(1)
               LineW = Trim(LineW.Substring(1))

               PhotoKey = Da(1)
               ' The photo key is Da(1) without its first character, followed by Da(2), with all
               ' spaces removed. For example, Da(1) " A 1" and Da(2) "X" give "A1X".
               PhotoKey = Trim(PhotoKey.Substring(1))
               PhotoKey = PhotoKey & Trim(Da(2))
               PhotoKey = PhotoKey.Replace(" ", "")

               PhotoN = OpenDataDirStockPhoto & "\" & PhotoKey & ".jpg"
               Dim SizeF2 As SizeF = g.MeasureString(LineW, f)


               If System.IO.File.Exists(PhotoN) Then

                  blackBrush = New SolidBrush(Drawing.Color.Pink)
                  g.FillEllipse(blackBrush, 0, Y * I + 1, CInt(SizeF2.Width), 12)
               End If


               blueBrush = New SolidBrush(Drawing.Color.Red)
               g.DrawString(LineW, f, blueBrush, 0, Y * I + 1)


               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               g.DrawString(Da(5), f, blueBrush, 170, Y * I + 1)


               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               g.DrawString(Da(4), f, blueBrush, 0, Y * I + 16)


               blueBrush = New SolidBrush(Drawing.Color.Red)
               g.DrawString(LineW, f, blueBrush, 240, Y * I + 16)


               blueBrush = New SolidBrush(Drawing.Color.Green)

               LineW = Da(2)
               ' Only a Da(2) longer than 7 characters is reformatted as a date from its first 8
               ' characters. Shorter values are drawn as they are.
               If LineW.Length > 7 Then
                  LineW = Trim(LineW.Substring(0, 4)) & "/" & CInt(LineW.Substring(4, 2)) & "/" & CInt(LineW.Substring(6, 2))
               End If

               g.DrawString(LineW, f, blueBrush, 150, Y * I + 33)
               blueBrush = New SolidBrush(Drawing.Color.DarkRed)
               LineW = Da(3)

               ' Da(3) must not be empty, or Substring(1) throws.
               LineW = Trim(LineW.Substring(1))
               g.DrawString(LineW, f, blueBrush, 0, Y * I + 33)

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               PhotoN = Da(6)
               Dim SizeF11 As SizeF = g.MeasureString(PhotoN, f)
               ' Right-aligns Da(6) to x 355, and Da(7) and Da(8) below to x 448.
               l2 = CInt(355 - SizeF11.Width)
               g.DrawString(Da(6), f, blueBrush, l2, Y * I + 1)


               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               PhotoN = Da(7)
               Dim SizeF22 As SizeF = g.MeasureString(PhotoN, f)
               l2 = CInt(448 - SizeF22.Width)
               g.DrawString(Da(7), f, blueBrush, l2, Y * I + 1)


               blueBrush = New SolidBrush(Drawing.Color.DarkRed)
               PhotoN = Da(8)
               Dim SizeF33 As SizeF = g.MeasureString(PhotoN, f)
               l2 = CInt(448 - SizeF33.Width)
               g.DrawString(Da(8), f, blueBrush, l2, Y * I + 16)

               blueBrush = New SolidBrush(Drawing.Color.DarkGreen)
               g.DrawString(Da(9), f, blueBrush, 240, Y * I + 33)

               blueBrush = New SolidBrush(Drawing.Color.DarkBlue)
               g.DrawString(Da(10), f, blueBrush, 360, Y * I + 33)
            End If
         End If
         I = I + 1

      Next

      g.DrawLine(pen, 0, Y * I, WideNO, Y * I)
      blueBrush = New SolidBrush(Drawing.Color.Green)
      If LineNOa1 = 2 Or LineNOa1 = 3 Then
         g.DrawLine(pen, 0, 0, WideNO, 0)
         For l2 = 1 To H
            blueBrush = New SolidBrush(Drawing.Color.Red)
            ' Each column number starts at the middle of its column, and a vertical line marks
            ' each column's left edge, from the top down to the closing line.
            g.DrawString(l2.ToString, f, blueBrush, (l2 - 1) * P + (P / 2), 1)
            g.DrawLine(pen, (l2 - 1) * P, 0, (l2 - 1) * P, Y * I)
         Next l2

      End If

      number = thisnumber
      ' draw uses only Bmp2 and origin, so neither the font nor the graphics object is needed
      ' after this.
      f.Dispose()
      Htitle.Dispose()
      pen.Dispose()
      g.Dispose()

   End Sub


   ''' <summary>
   ''' Copies Bmp2 at origin. It shows whatever Bmp2 holds now, which is the work of the most recent
   ''' constructor.
   ''' </summary>
   Public Sub draw(ByVal g As System.Drawing.Graphics)

      g.DrawImage(Bmp2, origin.X, origin.Y)

   End Sub

End Class
