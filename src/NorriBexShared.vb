Imports System.IO

''' <summary>
''' What both forms share: the data folders, the texts shown, the amount format and the layout
''' values that the painters read.
''' </summary>
Public Module NorriBexShared

    ' OpenDataDir ends with a separator; the folders under it do not.
    Public OpenDataDir, OpenDataDirData, OpenDataDirTemp, OpenDataDirStock As String
    Public OpenDataDirPhoto, OpenDataDirStockPhoto, OpenDataDirCustPhoto As String

    ' 1 is the trial version; nothing registers the program.
    Public ReadOnly NoReg As Integer = 1

    Public Language As String = "English"
    Public MessageTitle As String = "NorriBex"

    Public Dot As Integer = 2
    Public DDot1 As Integer = 2
    Public DDot2 As Integer = 2

    Public DisPlayNo(100) As String
    Public Bmp1, Bmp2, Bmp3, Bmp4 As Bitmap
    Public WideNO, SubWideNO, LineNO, LineNOa1, LineNOB1, LineNOC1 As Integer
    Public StartSeqNo, UpStartSeqNo, CalendarRow, CalendarColumn, LastCellNo, QuantityNO As Integer

    ' CalRun names the field that waits for the calculator; CalNo is its result, 0 for none.
    Public CalRun As Integer
    Public CalNo As Double

    ''' <summary>
    ''' Sets the data folder and its sub-folders, creating those that are missing, and copies the
    ''' item button strip beside the program into the data folder when it is not there.
    ''' </summary>
    Public Sub SetDataDir(ByVal dataDir As String)
        OpenDataDir = dataDir.TrimEnd("\"c, "/"c) & "\"
        OpenDataDirData = OpenDataDir & "Data"
        OpenDataDirTemp = OpenDataDir & "Temp"
        OpenDataDirStock = OpenDataDir & "Stock"
        OpenDataDirPhoto = OpenDataDir & "Photo"
        OpenDataDirStockPhoto = OpenDataDir & "StockPhoto"
        OpenDataDirCustPhoto = OpenDataDir & "CustPhoto"
        For Each dirName As String In New String() {OpenDataDirData, OpenDataDirTemp, OpenDataDirStock, OpenDataDirPhoto, OpenDataDirStockPhoto, OpenDataDirCustPhoto}
            System.IO.Directory.CreateDirectory(dirName)
        Next
        Dim strip As String = OpenDataDirData & "\ItemMenuClick.bmp"
        If Not System.IO.File.Exists(strip) Then
            System.IO.File.Copy(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ItemMenuClick.bmp"), strip)
        End If
    End Sub

    ''' <summary>
    ''' The form the program starts on, once the data folder is set and made: the customer form
    ''' when the first argument is "customer", else the invoice form.
    ''' </summary>
    Public Function StartForm(ByVal dataFolder As String, ByVal args As IList(Of String)) As Form
        SetDataDir(dataFolder)
        If args.Count > 0 AndAlso args(0) = "customer" Then Return New dalderixCustomerData()
        Return New norriBexSto()
    End Function

    ''' <summary>
    ''' The text to show for an English caption or message in the language that Language names. The
    ''' program has English texts only.
    ''' </summary>
    Public Function Translate(ByVal text As String, ByVal language As String) As String
        If text Is Nothing Then Return ""
        Return text
    End Function

    Public Sub ShowWaitCursor()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Public Sub HideWaitCursor()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' An amount with two decimals as the 12 characters of a record, read back as hundredths:
    ''' "1234.50" gives "000000123450" and "-.50" gives "-00000000050".
    ''' </summary>
    Public Function SpA12(ByVal amount As String) As String
        Dim digits As String = amount.Replace(".", "").Replace("-", "")
        If amount.StartsWith("-") Then Return "-" & digits.PadLeft(11, "0"c)
        Return digits.PadLeft(12, "0"c)
    End Function

    ''' <summary>
    ''' Keeps a one-line, comma-delimited list of recent values, newest first, in the form
    ''' ",a,b,c,".
    ''' </summary>
    Public Function WriteHistory(ByVal Strt1 As String, ByVal Strt2 As String)
        Dim st2, Filler As String
        ' Wrapping the value in commas matches whole entries only, so "ab" is not found inside
        ' ",xab,".
        st2 = "," & Strt2 & ","
        Dim fx As StreamWriter
        Dim iLastIndex As Integer
        If File.Exists(Strt1) = False Then
            ' A missing file starts the list with this value alone.
            fx = New StreamWriter(Strt1, False, System.Text.Encoding.UTF8)
            fx.WriteLine(st2)
            fx.Close()
        Else
            Dim sr22 As StreamReader
            sr22 = New StreamReader(Strt1, System.Text.Encoding.Default)
            Filler = sr22.ReadLine().ToString()
            sr22.Close()
            ' A new value is put in front, so ",new" plus ",a,b," gives ",new,a,b,".
            If Filler.IndexOf(st2) < 0 Then
                Filler = "," & Strt2 & Filler
                ' Above 300 characters the last entry is cut. Searching back from Length - 2 skips
                ' the closing comma and finds the comma before the final entry, so ",new,a,b,"
                ' becomes ",new,a,". Only one entry is dropped per call.
                If Filler.Length > 300 Then
                    iLastIndex = Filler.LastIndexOf(",", Filler.Length - 2)
                    Filler = Filler.Substring(0, iLastIndex + 1)
                End If
                fx = New StreamWriter(Strt1, False, System.Text.Encoding.UTF8)
                fx.WriteLine(Filler)
                fx.Close()
            ElseIf Filler.IndexOf(st2) > 0 Then
                Filler = Filler.Replace(st2, ",")
                Filler = "," & Strt2 & Filler
                fx = New StreamWriter(Strt1, False, System.Text.Encoding.UTF8)
                fx.WriteLine(Filler)
                fx.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' The records of a data file: its bytes after the 3-byte byte order mark.
    ''' </summary>
    Public Function RecordBytes(ByVal fileName As String) As Byte()
        Dim data As Byte() = System.IO.File.ReadAllBytes(fileName)
        If data.Length <= 3 Then Return New Byte() {}
        Dim records(data.Length - 4) As Byte
        Array.Copy(data, 3, records, 0, records.Length)
        Return records
    End Function

    ''' <summary>
    ''' Writes target as the bytes of source before cutFrom, then line and CRLF (none when line is
    ''' Nothing), then the bytes of source from resumeAt on. A negative cutFrom puts the line at the
    ''' end; a source that is missing or empty starts a new UTF-8 file with its byte order mark.
    ''' </summary>
    Public Sub SpliceFile(ByVal source As String, ByVal target As String, ByVal cutFrom As Integer, ByVal line As String, ByVal resumeAt As Integer)
        Dim data As Byte() = System.Text.Encoding.UTF8.GetPreamble()
        If System.IO.File.Exists(source) AndAlso New System.IO.FileInfo(source).Length > 3 Then data = System.IO.File.ReadAllBytes(source)
        If cutFrom < 0 Then
            cutFrom = data.Length
            resumeAt = data.Length
        End If
        resumeAt = Math.Min(resumeAt, data.Length)
        Dim fs As New System.IO.FileStream(target, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        fs.Write(data, 0, cutFrom)
        If line IsNot Nothing Then
            Dim row As Byte() = System.Text.Encoding.UTF8.GetBytes(line & vbCrLf)
            fs.Write(row, 0, row.Length)
        End If
        fs.Write(data, resumeAt, data.Length - resumeAt)
        fs.Close()
    End Sub

End Module
