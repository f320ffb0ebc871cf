' Handles numeric entry for a calendar form and draws its day cells. Key-press handlers stop
' non-numeric keys in four text boxes, and lost-focus handlers reformat three of them through
' FormatNumber. SIPINFO and RECT are sequential-layout types for passing to native code, and
' ColHeader is a list column that carries a sort-direction flag. Each DailyList renders one cell
' into its own bitmap when it is constructed. setLocation then places that bitmap on a
' seven-column grid, and draw paints it there.
Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the typed text into a Double with CDbl and writes it back through FormatNumber, with
    ''' Dot as the digits after the decimal, a leading zero, parentheses for negatives and digit
    ''' grouping. For example, with Dot = 2 and comma grouping, "1234.5" becomes "1,234.50" and "-3"
    ''' becomes "(3.00)".
    ''' </summary>
    Private Sub TextBox9_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.LostFocus
        ' Empty text becomes "0", so leaving a blank box gives a formatted zero instead of a
        ' conversion error.
        If TextBox9.Text = "" Then TextBox9.Text = "0"
        Try
            Dim MyNumber As Double = CDbl(TextBox9.Text)
            TextBox9.Text = FormatNumber(MyNumber, Dot, TriState.True, TriState.True, TriState.True)
        Catch ex As Exception
            Filler = Translate("Only numeric character", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
        End Try
    End Sub
    ''' <summary>
    ''' Same normalisation as TextBox9_LostFocus, applied to TextBox11.
    ''' </summary>
    Private Sub TextBox11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.LostFocus
        If TextBox11.Text = "" Then TextBox11.Text = "0"
        Try
            Dim MyNumber As Double = CDbl(TextBox11.Text)
            TextBox11.Text = FormatNumber(MyNumber, Dot, TriState.True, TriState.True, TriState.True)
        Catch ex As Exception
            Filler = Translate("Only numeric character", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
        End Try
    End Sub
    ''' <summary>
    ''' Same normalisation as TextBox9_LostFocus, applied to TextBox17.
    ''' </summary>
    Private Sub TextBox17_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.LostFocus
        If TextBox17.Text = "" Then TextBox17.Text = "0"
        Try
            Dim MyNumber As Double = CDbl(TextBox17.Text)
            TextBox17.Text = FormatNumber(MyNumber, Dot, TriState.True, TriState.True, TriState.True)
        Catch ex As Exception
            Filler = Translate("Only numeric character", Language)
            MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
        End Try
    End Sub
    ''' <summary>
    ''' Lets through control keys, Char.IsNumber digits, "-" and "." and marks every other key
    ''' handled so it is dropped. Nothing limits how many signs or points are typed or where they
    ''' go, so text such as "1.2.3" still gets into the box.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsNumber(e.KeyChar) Then
            If e.KeyChar.ToString <> "-" Then
                Select Case e.KeyChar
                    ' The empty branch lets the period through. Only Case Else suppresses the key.
                    Case "."
                    Case Else
                        e.Handled = True
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same key filter as TextBox6_KeyPress.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsNumber(e.KeyChar) Then
            If e.KeyChar.ToString <> "-" Then
                Select Case e.KeyChar
                    Case "."
                    Case Else
                        e.Handled = True
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same key filter as TextBox6_KeyPress.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsNumber(e.KeyChar) Then
            If e.KeyChar.ToString <> "-" Then
                Select Case e.KeyChar
                    Case "."
                    Case Else
                        e.Handled = True
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same key filter as TextBox6_KeyPress.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsNumber(e.KeyChar) Then
            If e.KeyChar.ToString <> "-" Then
                Select Case e.KeyChar
                    Case "."
                    Case Else
                        e.Handled = True
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sequential layout keeps the fields in declaration order for marshalling, so reordering or
    ''' retyping a field changes the layout that native code sees.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Class SIPINFO
        Public cbSize As Integer
        Public fdwFlags As Integer
        Public rcVisibleDesktop As norriBexSto.RECT
        Public rcSipRect As norriBexSto.RECT
        Public dwImDataSize As Integer
        Public pvImData As IntPtr
        Public Sub New()
            ' The constructor fills in the marshalled size of this instance, so callers do not
            ' have to set cbSize themselves.
            cbSize = System.Runtime.InteropServices.Marshal.SizeOf(Me)
        End Sub
    End Class

    ''' <summary>
    ''' A ColumnHeader that takes its text, width, alignment and an ascending flag in one
    ''' constructor. Nothing here reads the flag.
    ''' </summary>
    Public Class ColHeader
        Inherits System.Windows.Forms.ColumnHeader
        Public ascending As Boolean
        Public Sub New(ByVal text As String, ByVal width As Integer, ByVal align As System.Windows.Forms.HorizontalAlignment, ByVal asc As Boolean)
            Me.Text = text
            Me.Width = width
            TextAlign = align
            ascending = asc
        End Sub
    End Class

    ''' <summary>
    ''' Four Integer edges, embedded twice in SIPINFO.
    ''' </summary>
    Public Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

End Class
''' <summary>
''' Builds one calendar cell as a WideNO by SubWideNO bitmap and remembers its number and grid
''' position.
''' </summary>
Public Class DailyList
    Dim image As System.Drawing.Bitmap = New Bitmap(WideNO, SubWideNO)  '準長方形
    Dim f As Font = New Font("Impact", 14, FontStyle.Regular)
    ''' <summary>
    ''' Top-left corner used by draw. It stays (0,0) until setLocation is called.
    ''' </summary>
    Dim origin As Point = New System.Drawing.Point()
    '========================================================================================================================================
    Public position As Integer = 0
    ''' <summary>
    ''' The cell number passed to the constructor. It is separate from position, which setLocation
    ''' sets.
    ''' </summary>
    Public number As Integer
    '========================================================================================================================================
    Public Sub New(ByVal thisnumber As Integer)
        ' Gets the label from DisPlayNo, strips its marker characters, picks a font, and paints
        ' the background, border, markers and text. The finished picture stays in image.
        Dim b As Pen
        Dim g As Graphics
        Dim thismsg As String
        Dim Red As Short = 0
        Dim Blue As Short = 0
        g = System.Drawing.Graphics.FromImage(image) ' as our scratchpad
        thismsg = DisPlayNo(thisnumber)
        ' "$" and "#" are markers, not text: they are removed from the label and later drawn as
        ' small blue and red dots.
        If thismsg.IndexOf("$") >= 0 Then
            Blue = 1
            thismsg = thismsg.Replace("$", "")
        End If
        If thismsg.IndexOf("#") >= 0 Then
            Red = 1
            thismsg = thismsg.Replace("#", "")
        End If
        ' "!" and "^" are only removed here and change nothing in the drawing.
        If thismsg.IndexOf("!") >= 0 Then
            thismsg = thismsg.Replace("!", "")
        End If
        If thismsg.IndexOf("^") >= 0 Then
            thismsg = thismsg.Replace("^", "")
        End If
        ' For cells 14 to 21 and from 42 on, CInt needs the stripped label to be a plain number,
        ' or construction throws. In those cells, numbers above 20 (early) or below 15 (late) are
        ' shrunk to 6 pt. Every path replaces the field's starting font, which is released first.
        f.Dispose()
        If thisnumber >= 14 And thisnumber <= 21 Then
            If CInt(thismsg) > 20 Then
                f = New Font("Impact", 6, FontStyle.Regular)
            Else
                f = New Font("Impact", 10, FontStyle.Regular)
            End If
        ElseIf thisnumber >= 42 Then
            If CInt(thismsg) < 15 Then
                f = New Font("Impact", 6, FontStyle.Regular)
            Else
                f = New Font("Impact", 10, FontStyle.Regular)
            End If
        Else
            f = New Font("Impact", 10, FontStyle.Regular)
        End If
        Dim sizemeasure As SizeF = g.MeasureString(thismsg, f)
        b = New Pen(System.Drawing.Color.Blue)
        ' Cells 0 to 6 get a solid blue background, and all other cells get AliceBlue.
        If thisnumber < 7 Then
            g.FillRectangle(New SolidBrush(Color.Blue), 0, 0, WideNO, SubWideNO)
        Else
            g.FillRectangle(New SolidBrush(Color.AliceBlue), 0, 0, WideNO, SubWideNO)
        End If
        ' For cells above 48, the border is drawn one pixel shorter.
        If thisnumber > 48 Then
            g.DrawRectangle(b, 0, 0, WideNO, SubWideNO - 1)
        Else
            g.DrawRectangle(b, 0, 0, WideNO, SubWideNO)
        End If

        '===========================================================================================================================================
        If thisnumber = StartSeqNo Then
            ' The cell equal to StartSeqNo gets a double red inner frame and publishes its grid
            ' coordinates.
            UpStartSeqNo = StartSeqNo
            Dim b1 As Pen = New System.Drawing.Pen(System.Drawing.Color.Red)
            g.DrawRectangle(b1, 1, 1, WideNO - 2, SubWideNO - 2)
            g.DrawRectangle(b1, 2, 2, WideNO - 4, SubWideNO - 4)
            ' Row is the number divided by 7, rounded down, and column is the remainder. For
            ' example, 23 gives row 3 and column 2.
            Dim w1 = Int(thisnumber / 7)
            Dim w2 = thisnumber - (w1 * 7)
            CalendarColumn = w2
            CalendarRow = w1
        End If
        If Blue = 1 Then
            Dim Brrr As SolidBrush = New SolidBrush(Color.Blue)
            ' 5 by 5 dots are placed just right of centre: the blue dot near the top and the red
            ' dot just below the middle.
            g.FillEllipse(Brrr, CInt((WideNO / 2) + 3), 4, 5, 5)
        End If
        If Red = 1 Then
            Dim Brrr As SolidBrush = New SolidBrush(Color.Red)
            g.FillEllipse(Brrr, CInt((WideNO / 2) + 3), CInt((SubWideNO / 2) + 1), 5, 5)
        End If
        '==============================================================================================================================================
        Select Case thisnumber
            ' Numbers that are multiples of 7 from 14 to 49 are drawn in red at (3,3). Numbers 20
            ' to 55 that leave remainder 6 are drawn in blue at (3,3).
            Case 14, 21, 28, 35, 42, 49
                Dim b3 As SolidBrush = New SolidBrush(System.Drawing.Color.Red)
                g.DrawString(thismsg, f, b3, 3, 3)
            Case 20, 27, 34, 41, 48, 55
                Dim b3 As SolidBrush = New SolidBrush(System.Drawing.Color.Blue)
                g.DrawString(thismsg, f, b3, 3, 3)
            ' Cases 7 and 13 must stay above the range cases, or Is < 7 and Is < 13 would catch
            ' them first. Both are centred using the measured text size.
            Case 7
                Dim b3 As SolidBrush = New SolidBrush(Color.Red)
                g.DrawString(thismsg, f, b3, (WideNO - sizemeasure.Width) / 2, (SubWideNO - sizemeasure.Height) / 2)
            Case 13
                Dim b3 As SolidBrush = New SolidBrush(Color.Blue)
                g.DrawString(thismsg, f, b3, (WideNO - sizemeasure.Width) / 2, (SubWideNO - sizemeasure.Height) / 2)
            Case Is < 7
                ' Among cells 0 to 6, only cell 3 is left-aligned at x = 2. The others are centred
                ' in white.
                If thisnumber = 3 Then
                    Dim b3 As SolidBrush = New SolidBrush(Color.White)
                    g.DrawString(thismsg, f, b3, 2, (SubWideNO - sizemeasure.Height) / 2)
                Else
                    Dim b3 As SolidBrush = New SolidBrush(Color.White)
                    g.DrawString(thismsg, f, b3, (WideNO - sizemeasure.Width) / 2, (SubWideNO - sizemeasure.Height) / 2)
                End If
            Case Is < 13
                Dim b3 As SolidBrush = New SolidBrush(Color.Black)
                g.DrawString(thismsg, f, b3, (WideNO - sizemeasure.Width) / 2, (SubWideNO - sizemeasure.Height) / 2)
            Case Else
                Dim b3 As SolidBrush = New SolidBrush(Color.Black)
                g.DrawString(thismsg, f, b3, 3, 3)

        End Select
        number = thisnumber
        ' The font and graphics are released, but the bitmap is kept for draw.
        f.Dispose()
        g.Dispose()

    End Sub
    Public Sub draw(ByVal g As Graphics)
        ' Draws the cached bitmap without redrawing it, so later changes to DisPlayNo or
        ' StartSeqNo do not show until a new DailyList is built.
        g.DrawImage(image, origin.X, origin.Y)
    End Sub
    Public Sub setLocation(ByVal loc As Integer)
        ' Maps the index to a seven-column grid. For example, loc = 10 gives row 1 and column 3,
        ' so the origin becomes (3 × WideNO, SubWideNO).
        Dim w1 = Int(loc / 7)
        Dim w11 = loc - (w1 * 7)
        w1 = w1 * SubWideNO
        w11 = w11 * WideNO
        Me.origin = New Point(w11, w1)
        position = loc
    End Sub
End Class
