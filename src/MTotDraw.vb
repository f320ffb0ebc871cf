''' <summary>
''' The calendar's totals strip: the ten "~"-ended fields of DisPlayNo(100), the selected day's
''' grand total, received, balance, invoice count and profit, then the month's, drawn as a
''' table of a caption column, a day column and a month column over WideNO by SubWideNO.
''' </summary>
Public Class MTotDraw
    Dim image As System.Drawing.Bitmap = New Bitmap(WideNO, SubWideNO)
    Dim origin As Point = New System.Drawing.Point()
    Public position As Integer = 0
    Public number As Integer

    Public Sub New(ByVal thisnumber As Integer)
        Dim g As Graphics = System.Drawing.Graphics.FromImage(image)
        Dim f As Font = New Font("Arial", 7, FontStyle.Regular)
        Dim captions() As String = {"Grand total", "Received", "Balance", "Invoices", "Profit"}
        Dim fields() As String = Split(DisPlayNo(100) & "", "~")
        Dim rowHeight As Integer = SubWideNO \ 6
        Dim colWidth As Integer = WideNO \ 3
        g.FillRectangle(New SolidBrush(Color.AliceBlue), 0, 0, WideNO, SubWideNO)
        g.FillRectangle(New SolidBrush(Color.Blue), 0, 0, WideNO, rowHeight)
        g.DrawString(Translate("Day", Language), f, Brushes.White, colWidth + 2, 0)
        g.DrawString(Translate("Month", Language), f, Brushes.White, 2 * colWidth + 2, 0)
        For i As Integer = 0 To 4
            Dim y As Integer = (i + 1) * rowHeight
            g.DrawString(Translate(captions(i), Language), f, Brushes.Black, 2, y)
            If fields.Length > i + 5 Then
                DrawRight(g, fields(i), f, 2 * colWidth - 2, y)
                DrawRight(g, fields(i + 5), f, WideNO - 2, y)
            End If
        Next
        g.DrawRectangle(Pens.Blue, 0, 0, WideNO - 1, SubWideNO - 1)
        number = thisnumber
        f.Dispose()
        g.Dispose()
    End Sub

    Private Sub DrawRight(ByVal g As Graphics, ByVal text As String, ByVal f As Font, ByVal right As Integer, ByVal y As Integer)
        g.DrawString(text, f, Brushes.Black, right - g.MeasureString(text, f).Width, y)
    End Sub

    Public Sub draw(ByVal g As Graphics)
        g.DrawImage(image, origin.X, origin.Y)
    End Sub

    Public Sub setLocation(ByVal loc As Integer)
        Me.origin = New Point(0, loc * SubWideNO)
        position = loc
    End Sub
End Class
