' Turns report menu choices into a report layout for the form. Each click handler passes a fixed
' view number to BuildReport. SetReportLayout takes a view number from 0 to 13 and captions
' MenuItem102 to MenuItem104 in that view's order. It then writes six-character column codes into
' DisPlayNo slots 21 onward. A second pass derives a translated heading from each code's sixth
' character and stores it 14 slots higher, so codes sit in slots 21 to 34 and headings in slots 35
' to 48. All captions and headings go through Translate with the shared Language value.
Option Strict Off
Option Explicit On

Imports OpenNETCF.Windows.Forms
Imports OpenNETCF
Imports Microsoft.Win32
Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each handler here passes one fixed view number to BuildReport, 4 in this case. The values
    ''' passed across all handlers run from 4 to 13, which are also case labels of SetReportLayout
    ''' below.
    ''' </summary>
    Private Sub MenuItem99_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem99.Click
        BuildReport(4)
    End Sub

    Private Sub MenuItem70_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem70.Click
        BuildReport(5)
    End Sub

    Private Sub MenuItem72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem72.Click
        BuildReport(6)
    End Sub

    Private Sub MenuItem73_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem73.Click
        BuildReport(7)
    End Sub

    Private Sub MenuItem78_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem78.Click
        BuildReport(9)
    End Sub

    Private Sub MenuItem79_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem79.Click
        BuildReport(10)
    End Sub

    Private Sub MenuItem75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem75.Click
        BuildReport(8)
    End Sub

    Private Sub MenuItem97_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem97.Click
        BuildReport(11)
    End Sub

    Private Sub MenuItem98_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem98.Click
        BuildReport(12)
    End Sub

    ''' <summary>
    ''' 13 is the highest value passed by any handler and the last case of SetReportLayout. Views 0
    ''' to 3 are not passed by any of these handlers.
    ''' </summary>
    Private Sub MenuItem100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem100.Click
        BuildReport(13)
    End Sub
''' <summary>
''' Sets the menu captions and the DisPlayNo column slots for view Sht2. A value outside 0 to 13
''' matches no case, so the captions and slots 21 to 34 keep their earlier contents and only the
''' heading pass runs. No return type is declared and no result is assigned, so the function yields
''' Nothing and is called only for its effects.
''' </summary>
Public Function SetReportLayout(ByVal Sht2 As Short)
    Dim Spath As String
    Dim Wketa As String
    ' All three items are enabled first because cases 0 to 4 disable MenuItem104 and cases 5 to 13
    ' never enable it themselves. Without this step, a three-level view chosen after a two-level
    ' one would leave MenuItem104 disabled.
    MenuItem102.Enabled = True
    MenuItem103.Enabled = True
    MenuItem104.Enabled = True
    ' In every case the codes in slots 21 onward follow the caption order. For example, case 1
    ' captions Date then Customer, and slots 21 to 23 hold codes ending D, C and N in that order.
    Select Case Sht2
        ' Cases 0 to 4 give only two captions and write only slots 21 to 28. Each of them ends
        ' with the same code "0S5S5Z".
        Case 0
            MenuItem102.Text = Translate("By Customer", Language)
            MenuItem103.Text = Translate("By Date", Language)
            MenuItem104.Text = ""
            MenuItem104.Enabled = False
            DisPlayNo(21) = "00010C"                ' 	 対象月
            DisPlayNo(22) = "118S1N"                ' 得意先No.+得意先名
            DisPlayNo(23) = "01014D"                ' 日付
            DisPlayNo(24) = "07012G"                ' 数量
            DisPlayNo(25) = "08212R"                ' 売上額
            DisPlayNo(26) = "09412B"                ' 未回収額
            DisPlayNo(27) = "10612E"                ' 粗利益
            DisPlayNo(28) = "0S5S5Z"
        Case 1
            MenuItem102.Text = Translate("By Date", Language)
            MenuItem103.Text = Translate("By Customer", Language)
            MenuItem104.Text = ""
            MenuItem104.Enabled = False
            DisPlayNo(21) = "00008D"                ' 日付
            DisPlayNo(22) = "00810C"                ' 	 対象月
            DisPlayNo(23) = "126S1N"                ' 得意先No.+得意先名
            DisPlayNo(24) = "07812G"                ' 数量
            DisPlayNo(25) = "09012R"                ' 売上額
            DisPlayNo(26) = "10212B"                ' 未回収額
            DisPlayNo(27) = "11412E"                ' 粗利益
            DisPlayNo(28) = "0S5S5Z"
        ' Case 2 writes exactly the same captions and codes as case 0.
        Case 2
            MenuItem102.Text = Translate("By Customer", Language)
            MenuItem103.Text = Translate("By Date", Language)
            MenuItem104.Text = ""
            MenuItem104.Enabled = False
            DisPlayNo(21) = "00010C"                ' 	 対象月
            DisPlayNo(22) = "118S1N"                ' 得意先No.+得意先名
            DisPlayNo(23) = "01014D"                ' 日付
            DisPlayNo(24) = "07012G"                ' 数量
            DisPlayNo(25) = "08212R"                ' 売上額
            DisPlayNo(26) = "09412B"                ' 未回収額
            DisPlayNo(27) = "10612E"                ' 粗利益
            DisPlayNo(28) = "0S5S5Z"
        ' Case 3 differs from case 0 only in the second caption, "By Monthly", and in slot 23,
        ' which holds an F code instead of a D code.
        Case 3
            MenuItem102.Text = Translate("By Customer", Language)
            MenuItem103.Text = Translate("By Monthly", Language)
            MenuItem104.Text = ""
            MenuItem104.Enabled = False
            DisPlayNo(21) = "00010C"                ' 	 対象月
            DisPlayNo(22) = "118S1N"                ' 得意先No.+得意先名
            DisPlayNo(23) = "01006F"                ' 月別のみ
            DisPlayNo(24) = "07012G"                ' 数量
            DisPlayNo(25) = "08212R"                ' 売上額
            DisPlayNo(26) = "09412B"                ' 未回収額
            DisPlayNo(27) = "10612E"                ' 粗利益
            DisPlayNo(28) = "0S5S5Z"
        Case 4
            MenuItem102.Text = Translate("By Monthly", Language)
            MenuItem103.Text = Translate("By Customer", Language)
            MenuItem104.Text = ""
            MenuItem104.Enabled = False
            DisPlayNo(21) = "00006F"                ' 月別のみ
            DisPlayNo(22) = "00610C"                ' 	 対象月
            DisPlayNo(23) = "124S1N"                ' 得意先No.+得意先名
            DisPlayNo(24) = "07612G"                ' 数量
            DisPlayNo(25) = "08812R"                ' 売上額
            DisPlayNo(26) = "10012B"                ' 未回収額
            DisPlayNo(27) = "11212E"                ' 粗利益
            DisPlayNo(28) = "0S5S5Z"
        ' The menu item numbers do not follow the view numbers. MenuItem75 passes 8 and MenuItem78
        ' passes 9 to BuildReport.
        Case 5
            ' Cases 5 to 13 give three captions and write slots 21 to 32. From slot 24 onward,
            ' cases 5 to 10 share one set of codes and cases 11 to 13 share another. The two sets
            ' have the same sixth characters but different leading digits.
            MenuItem102.Text = Translate("By Date", Language)
            MenuItem103.Text = Translate("By Customer", Language)
            MenuItem104.Text = Translate("By Product", Language)
            DisPlayNo(21) = "00008D"                ' 日付
            DisPlayNo(22) = "00810C"                ' 	 対象月
            DisPlayNo(23) = "01816P"                ' 商品No.+商品名
            DisPlayNo(24) = "03412Q"                ' 数量
            DisPlayNo(25) = "04612U"                ' 売上単価
            DisPlayNo(26) = "05812A"                ' 売上額
            DisPlayNo(27) = "07012O"                ' 最終仕入単価
            DisPlayNo(28) = "08212L"                ' 粗利益
            DisPlayNo(29) = "094S1T"                ' 単位
            DisPlayNo(30) = "0S2S2X"                ' 備考
            DisPlayNo(31) = "0S3S3Y"                ' 摘要
            DisPlayNo(32) = "999S9N"                ' データ番号
        Case 6
            MenuItem102.Text = Translate("By Date", Language)
            MenuItem103.Text = Translate("By Product", Language)
            MenuItem104.Text = Translate("By Customer", Language)
            DisPlayNo(21) = "00008D"                ' 日付
            DisPlayNo(22) = "00816P"                ' 商品No.+商品名
            DisPlayNo(23) = "02410C"                ' 	 対象月
            DisPlayNo(24) = "03412Q"                ' 数量
            DisPlayNo(25) = "04612U"                ' 売上単価
            DisPlayNo(26) = "05812A"                ' 売上額
            DisPlayNo(27) = "07012O"                ' 最終仕入単価
            DisPlayNo(28) = "08212L"                ' 粗利益
            DisPlayNo(29) = "094S1T"                ' 単位
            DisPlayNo(30) = "0S2S2X"                ' 備考
            DisPlayNo(31) = "0S3S3Y"                ' 摘要
            DisPlayNo(32) = "999S9N"                ' データ番号
        Case 7
            MenuItem102.Text = Translate("By Customer", Language)
            MenuItem103.Text = Translate("By Date", Language)
            MenuItem104.Text = Translate("By Product", Language)
            DisPlayNo(21) = "00010C"                ' 	 対象月
            DisPlayNo(22) = "01008D"                ' 日付
            DisPlayNo(23) = "01816P"                ' 商品No.+商品名
            DisPlayNo(24) = "03412Q"                ' 数量
            DisPlayNo(25) = "04612U"                ' 売上単価
            DisPlayNo(26) = "05812A"                ' 売上額
            DisPlayNo(27) = "07012O"                ' 最終仕入単価
            DisPlayNo(28) = "08212L"                ' 粗利益
            DisPlayNo(29) = "094S1T"                ' 単位
            DisPlayNo(30) = "0S2S2X"                ' 備考
            DisPlayNo(31) = "0S3S3Y"                ' 摘要
            DisPlayNo(32) = "999S9N"                ' データ番号
        Case 8
            MenuItem102.Text = Translate("By Customer", Language)
            MenuItem103.Text = Translate("By Product", Language)
            MenuItem104.Text = Translate("By Date", Language)
            DisPlayNo(21) = "00010C"                ' 	 対象月
            DisPlayNo(22) = "01016P"                ' 商品No.+商品名
            DisPlayNo(23) = "02608D"                ' 日付
            DisPlayNo(24) = "03412Q"                ' 数量
            DisPlayNo(25) = "04612U"                ' 売上単価
            DisPlayNo(26) = "05812A"                ' 売上額
            DisPlayNo(27) = "07012O"                ' 最終仕入単価
            DisPlayNo(28) = "08212L"                ' 粗利益
            DisPlayNo(29) = "094S1T"                ' 単位
            DisPlayNo(30) = "0S2S2X"                ' 備考
            DisPlayNo(31) = "0S3S3Y"                ' 摘要
            DisPlayNo(32) = "999S9N"                ' データ番号
        Case 9
            MenuItem102.Text = Translate("By Product", Language)
            MenuItem103.Text = Translate("By Date", Language)
            MenuItem104.Text = Translate("By Customer", Language)
            DisPlayNo(21) = "00016P"                ' 商品No.+商品名
            DisPlayNo(22) = "01608D"                ' 日付
            DisPlayNo(23) = "02410C"                ' 	 対象月
            DisPlayNo(24) = "03412Q"                ' 数量
            DisPlayNo(25) = "04612U"                ' 売上単価
            DisPlayNo(26) = "05812A"                ' 売上額
            DisPlayNo(27) = "07012O"                ' 最終仕入単価
            DisPlayNo(28) = "08212L"                ' 粗利益
            DisPlayNo(29) = "094S1T"                ' 単位
            DisPlayNo(30) = "0S2S2X"                ' 備考
            DisPlayNo(31) = "0S3S3Y"                ' 摘要
            DisPlayNo(32) = "999S9N"                ' データ番号
        Case 10
            MenuItem102.Text = Translate("By Product", Language)
            MenuItem103.Text = Translate("By Customer", Language)
            MenuItem104.Text = Translate("By Date", Language)
            DisPlayNo(21) = "00016P"                ' 商品No.+商品名
            DisPlayNo(22) = "01610C"                ' 	 対象月
            DisPlayNo(23) = "02608D"                ' 日付
            DisPlayNo(24) = "03412Q"                ' 数量
            DisPlayNo(25) = "04612U"                ' 売上単価
            DisPlayNo(26) = "05812A"                ' 売上額
            DisPlayNo(27) = "07012O"                ' 最終仕入単価
            DisPlayNo(28) = "08212L"                ' 粗利益
            DisPlayNo(29) = "094S1T"                ' 単位
            DisPlayNo(30) = "0S2S2X"                ' 備考
            DisPlayNo(31) = "0S3S3Y"                ' 摘要
            DisPlayNo(32) = "999S9N"                ' データ番号
        Case 11
            MenuItem102.Text = Translate("By Product", Language)
            MenuItem103.Text = Translate("By Monthly", Language)
            MenuItem104.Text = Translate("By Customer", Language)
            DisPlayNo(21) = "00016P"                ' 商品No.+商品名
            DisPlayNo(22) = "01606F"                ' 月別のみ
            DisPlayNo(23) = "02210C"                ' 	 対象月
            DisPlayNo(24) = "03212Q"                ' 数量
            DisPlayNo(25) = "04412U"                ' 売上単価
            DisPlayNo(26) = "05612A"                ' 売上額
            DisPlayNo(27) = "06812O"                ' 最終仕入単価
            DisPlayNo(28) = "08012L"                ' 粗利益
            DisPlayNo(29) = "092S1T"                ' 単位
            DisPlayNo(30) = "0S2S2X"                ' 備考
            DisPlayNo(31) = "0S3S3Y"                ' 摘要
            DisPlayNo(32) = "999S9N"                ' データ番号
        Case 12
            MenuItem102.Text = Translate("By Product", Language)
            MenuItem103.Text = Translate("By Customer", Language)
            MenuItem104.Text = Translate("By Monthly", Language)
            DisPlayNo(21) = "00016P"                ' 商品No.+商品名
            DisPlayNo(22) = "01610C"                ' 	 対象月
            DisPlayNo(23) = "02606F"                ' 月別のみ
            DisPlayNo(24) = "03212Q"                ' 数量
            DisPlayNo(25) = "04412U"                ' 売上単価
            DisPlayNo(26) = "05612A"                ' 売上額
            DisPlayNo(27) = "06812O"                ' 最終仕入単価
            DisPlayNo(28) = "08012L"                ' 粗利益
            DisPlayNo(29) = "092S1T"                ' 単位
            DisPlayNo(30) = "0S2S2X"                ' 備考
            DisPlayNo(31) = "0S3S3Y"                ' 摘要
            DisPlayNo(32) = "999S9N"                ' データ番号
        Case 13
            MenuItem102.Text = Translate("By Monthly", Language)
            MenuItem103.Text = Translate("By Product", Language)
            MenuItem104.Text = Translate("By Customer", Language)
            DisPlayNo(21) = "00006F"                ' 月別のみ
            DisPlayNo(22) = "00616P"                ' 商品No.+商品名
            DisPlayNo(23) = "02210C"                ' 	 対象月
            DisPlayNo(24) = "03212Q"                ' 数量
            DisPlayNo(25) = "04412U"                ' 売上単価
            DisPlayNo(26) = "05612A"                ' 売上額
            DisPlayNo(27) = "06812O"                ' 最終仕入単価
            DisPlayNo(28) = "08012L"                ' 粗利益
            DisPlayNo(29) = "092S1T"                ' 単位
            DisPlayNo(30) = "0S2S2X"                ' 備考
            DisPlayNo(31) = "0S3S3Y"                ' 摘要
            DisPlayNo(32) = "999S9N"                ' データ番号
    End Select
    ' The ByVal parameter is reused as the loop counter. The caller's value is unaffected, but the
    ' view number is gone after this point. Slots 35 to 50 are cleared first, so a slot whose code
    ' is empty this time gets no heading left over from an earlier layout.
    For Sht2 = 35 To 50
        DisPlayNo(Sht2) = ""
    Next
    ' Every non-empty slot from 21 to 34 gets a heading, including any slot this call did not
    ' write. Headings land in slots 35 to 48, so slots 49 and 50 always stay empty after this
    ' function.
    For Sht2 = 21 To 34
        If DisPlayNo(Sht2) <> "" Then
            Wketa = DisPlayNo(Sht2)
            ' Only the sixth character, at index 5, selects the heading, and the other five
            ' characters are not read here. A non-empty code shorter than six characters makes
            ' Substring throw. For example, slot 24 holding "07012G" yields "G", so slot 38
            ' receives the translated "Amount".
            Wketa = Wketa.Substring(5, 1)
            ' Some letters share a heading: G and A both give Amount, and E and L both give
            ' Profit. A letter not listed here gives an empty heading, which leaves the target
            ' slot blank like the cleared ones.
            Select Case Wketa
                Case "C"
                    Spath = Translate("CustomerNo", Language)
                Case "N"
                    Spath = Translate("CustomerName", Language)
                Case "P"
                    Spath = Translate("ProductNo", Language)
                Case "T"
                    Spath = Translate("ProductName", Language)
                Case "D"
                    Spath = Translate("Date", Language)
                Case "Q"
                    Spath = Translate("Quantity", Language)
                Case "U"
                    Spath = Translate("SalePrice", Language)
                Case "O"
                    Spath = Translate("CostPrice", Language)
                Case "A"
                    Spath = Translate("Amount", Language)
                Case "L"
                    Spath = Translate("Profit", Language)
                Case "G"
                    Spath = Translate("Amount", Language)
                Case "R"
                    Spath = Translate("Received", Language)
                Case "B"
                    Spath = Translate("Unreceived", Language)
                Case "E"
                    Spath = Translate("Profit", Language)
                Case "X"
                    Spath = Translate("Unit", Language)
                Case "Y"
                    Spath = Translate("Remark", Language)              ' 2005.09.01 add
                Case "Z"
                    Spath = Translate("Memo", Language)
                Case "F"
                    Spath = Translate("Monthly", Language)
                Case Else
                    Spath = ""
            End Select
            ' The heading slot is always the code slot plus 14. For example, slot 32 holding
            ' "999S9N" gives slot 46 the translated "CustomerName".
            DisPlayNo(Sht2 + 14) = Spath
        End If
    Next
End Function
    ''' <summary>
    ''' Each click flips the check mark, which is the same as setting Checked to Not Checked. The
    ''' handler has no other effect.
    ''' </summary>
    Private Sub MenuItem714_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem714.Click
        If MenuItem714.Checked = True Then
            MenuItem714.Checked = False
        Else
            MenuItem714.Checked = True
        End If
    End Sub
End Class
