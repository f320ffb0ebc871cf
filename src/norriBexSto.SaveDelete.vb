' Saves and deletes sales invoice records held one per line in a text file, each line beginning
' with a key of "^" and a 14-digit date and time stamp. Both handlers work in the same order:
' LocateRecord finds the key, and FindNextRecord and WriteReplacingRecord or WriteInsertingRecord
' write a new copy of the file to the path in OpenTextDir1b. That copy then replaces the file at
' OpenTextDir1 with File.Delete and File.Move. The handlers share form-level state with those
' helpers, such as the path pair, the reader Sr23, FoundRecordOffset and the list position fields
' DgId1, Countd1 and DataLong. After the swap, saving scans the bytes of the new file for the key
' to place the list on that record, and deleting steps the list back one record.
Imports System.IO


Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


	''' <summary>
	''' Builds the invoice record from the form and the item file, and writes it in one of three
	''' ways: as a new invoice, as an update under the same date, or as a move to a new key when the
	''' date changed.
	''' </summary>
	Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click, MenuItem26.Click
		Dim recNo As Integer
		Dim DrawFlag As Integer
		Dim CustomerDiscount As Double
		Dim CustomerBalance As Double
		DrawFlag = 0
		If NoReg = 1 And DataLong >= 30 Then
			Filler = Translate("The trail version is limited to 30 records", Language)
			MsgBox(Filler, 0, MessageTitle)
			Exit Sub
		End If
		If NoReg = 1 And BDataLong >= 11 Then
			Filler = Translate("The trail version is limited to 10 body items", Language)
			MsgBox(Filler, 0, MessageTitle)
			Exit Sub
		End If
		' The number is later padded to a fixed 10-character field, so a longer one would not fit
		' the record layout.
		Dim CustomerNo As String = Trim(TextBox3.Text)
		If CustomerNo.Length > 10 Then
			Filler = Translate("CustomerNo", Language)
			Filler = Filler & " " & Translate("Up to 10 characters", Language)
			MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
			Exit Sub
		End If


        Dim sendTime As DateTime

        Dim SeqNoDate As String
		Dim NoSeqText As String
		Dim SeqNoText As String
		Dim SeqNoKey As String
		Dim OldSeqNo As String
		Dim SeqFiller As String
		Dim FillerSeqF As String
		Dim CApplyD As Byte()
		Dim Bc17 As Byte()
		Dim currentTime1 As System.DateTime
		Dim FileL As Integer
		Dim FoundPos As Integer
		Dim C17
		Dim QT2b

		Try
			sendTime = m_picker.Value
		Catch s As Exception
			Filler = Translate("Date error", Language)
			MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
			Exit Sub
		End Try
		' CustomerNo is reused from here as a scratch string, first to check every text box at
		' once for the reserved characters.
		CustomerNo = TextBox2.Text & TextBox3.Text & TextBox4.Text
		Dim arrStr(5) As String
		arrStr(0) = CustomerNo
		arrStr(1) = TextBox9.Text
		arrStr(2) = TextBox5.Text
		arrStr(3) = TextBox6.Text
		arrStr(4) = TextBox7.Text
		arrStr(5) = TextBox8.Text
		CustomerNo = String.Concat(arrStr)
		' The "~" character separates fields in the saved record and "|" its items, so they are
		' refused in any input along with the double quote and the asterisk.
		If CustomerNo.IndexOf(Chr(34)) >= 0 Or CustomerNo.IndexOf(Chr(42)) >= 0 Or CustomerNo.IndexOf(Chr(126)) >= 0 Or CustomerNo.IndexOf(Chr(124)) >= 0 Then
			Filler = Translate("Don't including characters.", Language)
			MsgBox(Filler & "(" & Chr(34) & " and " & Chr(42) & " and " & Chr(124) & " and " & Chr(126) & ")", MsgBoxStyle.OkOnly, MessageTitle)
			Exit Sub
		End If
		' Fields after the amounts, in order: TextBox4, TextBox5, a 1 or 0 for CheckBox5,
		' TextBox2, then an empty field.
		SeqNoText = ""
		SeqNoText = ""
		SeqNoText = SeqNoText & Trim(TextBox4.Text) & "~"
		SeqNoText = SeqNoText & Trim(TextBox5.Text) & "~"
		If CheckBox5.Checked = True Then
			SeqNoText = SeqNoText & "1" & "~"
		Else
			SeqNoText = SeqNoText & "0" & "~"
		End If
		SeqNoText = SeqNoText & Trim(TextBox2.Text) & "~"
		SeqNoText = SeqNoText & "~"
		' An empty discount box leaves CustomerDiscount at its initial 0, so the balance below is
		' the full grand total.
		If TextBox6.Text = "" Then
			CustomerBalance = 0
		Else
			Try
				CustomerDiscount = CDbl(TextBox6.Text)
			Catch s As Exception
				Filler = Translate("Only numeric character", Language)
				MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
				Exit Sub
			End Try
		End If

		' Without an item file (no item added, or an invoice without items) the totals of the
		' item list shown before do not belong to this invoice.
		If File.Exists(OpenTextDir3) = False Then ItemTotal = 0 : ItemEarn = 0
		' Example: a total of 100, item discount 5 and tax 8 give a grand total of 103, and a
		' customer discount of 110 gives -7, which is clamped to a balance of 0.
		ItemGrand = ItemTotal - ItemDiscount + ItemTax
		CustomerBalance = ItemGrand - CustomerDiscount
		If CustomerBalance < 0 Then
			CustomerBalance = 0
		End If
		If CheckBox5.Checked = True Then
			CustomerBalance = 0
		End If

		SeqFiller = ""
		' Seven amounts follow, each formatted to two decimals without group separators or a
		' leading zero (0.5 gives ".50") and passed through SpA12. Their order is total, item
		' discount, tax, grand total, customer discount, balance, earnings.
		FillerSeqF = FormatNumber(ItemTotal, 2, TriState.False, TriState.False, TriState.False)
		FillerSeqF = SpA12(FillerSeqF)
		SeqFiller = SeqFiller & FillerSeqF

		FillerSeqF = FormatNumber(ItemDiscount, 2, TriState.False, TriState.False, TriState.False)
		FillerSeqF = SpA12(FillerSeqF)
		SeqFiller = SeqFiller & FillerSeqF

		FillerSeqF = FormatNumber(ItemTax, 2, TriState.False, TriState.False, TriState.False)
		FillerSeqF = SpA12(FillerSeqF)
		SeqFiller = SeqFiller & FillerSeqF

		FillerSeqF = FormatNumber(ItemGrand, 2, TriState.False, TriState.False, TriState.False)
		FillerSeqF = SpA12(FillerSeqF)
		SeqFiller = SeqFiller & FillerSeqF

		FillerSeqF = FormatNumber(CustomerDiscount, 2, TriState.False, TriState.False, TriState.False)
		FillerSeqF = SpA12(FillerSeqF)
		SeqFiller = SeqFiller & FillerSeqF

		FillerSeqF = FormatNumber(CustomerBalance, 2, TriState.False, TriState.False, TriState.False)
		FillerSeqF = SpA12(FillerSeqF)
		SeqFiller = SeqFiller & FillerSeqF

		FillerSeqF = FormatNumber(ItemEarn, 2, TriState.False, TriState.False, TriState.False)
		FillerSeqF = SpA12(FillerSeqF)
		SeqFiller = SeqFiller & FillerSeqF

		SeqNoText = SeqFiller & SeqNoText
		' Builds the date as yyyymmdd, padding a one-digit month or day with a zero, for example
		' month 3 as "03".
		currentTime1 = m_picker.Value
		SeqNoDate = CStr(currentTime1.Year)
		If currentTime1.Month > 9 Then
			SeqNoDate = SeqNoDate & CStr(currentTime1.Month)
		Else
			SeqNoDate = SeqNoDate & "0" & CStr(currentTime1.Month)
		End If
		If currentTime1.Day > 9 Then
			SeqNoDate = SeqNoDate & CStr(currentTime1.Day)
		Else
			SeqNoDate = SeqNoDate & "0" & CStr(currentTime1.Day)
		End If

		' FillerSeqNotext starts with "^", so characters 1 to 8 are its date. If the date is
		' unchanged, the stored 14-digit stamp is kept so the key stays the same. A new invoice
		' (Tab5 6, Menu > Save) and a changed date take the time of day from the clock, not from
		' the picker.
		If Tab5 = 6 OrElse SeqNoDate <> FillerSeqNotext.Substring(1, 8) Then
			If Now().Hour > 9 Then
				SeqNoDate = SeqNoDate & CStr(Now().Hour)
			Else
				SeqNoDate = SeqNoDate & "0" & CStr(Now().Hour)
			End If
			If Now().Minute > 9 Then
				SeqNoDate = SeqNoDate & CStr(Now().Minute)
			Else
				SeqNoDate = SeqNoDate & "0" & CStr(Now().Minute)
			End If
			If Now().Second > 9 Then
				SeqNoDate = SeqNoDate & CStr(Now().Second)
			Else
				SeqNoDate = SeqNoDate & "0" & CStr(Now().Second)
			End If
		Else
			SeqNoDate = FillerSeqNotext.Substring(1, 14)
		End If

		' Pads the trimmed number with spaces to exactly 10 characters, for example "A12" plus 7
		' spaces, taken from an 11-space string.
		NoSeqText = Trim(TextBox3.Text)
		CustomerNo = "           "
		NoSeqText = NoSeqText & CustomerNo.Substring(0, 10 - NoSeqText.Length)
		SeqNoKey = "^" & SeqNoDate

		SeqFiller = ""
		' Item lines of 3 characters or fewer are skipped, and the rest are joined without
		' separators onto the end of the record.
		If File.Exists(OpenTextDir3) Then
			Sr34 = New StreamReader(OpenTextDir3, System.Text.Encoding.UTF8)
			Do While Sr34.Peek <> -1
				CustomerNo = Sr34.ReadLine().ToString
				If CustomerNo.Length > 3 Then
					SeqFiller = SeqFiller & CustomerNo
				End If
			Loop
			Sr34.Close()
		End If

		' The record is the key, the 10-character number, the seven amounts, the "~" fields and
		' the item lines.
		FillerSeqF = SeqNoKey & NoSeqText & SeqNoText & SeqFiller

		ShowWaitCursor()
		' A new invoice goes in at its key and removes no old record. Otherwise the first 9
		' characters are "^" plus the date. If they match, the record is updated under its old
		' key. Otherwise it is rewritten under a new key and its photo is renamed.
		If Tab5 = 6 Then
			' A result of -2 means the key already exists in the file; any other value is the
			' insert position passed to WriteInsertingRecord.
			recNo = LocateRecord(SeqNoKey, FillerSeqF)
			If recNo = -2 Then
				HideWaitCursor()
				MsgBox(Translate("Data repeat", Language), MsgBoxStyle.OkOnly, MessageTitle)
				Exit Sub
			End If
			WriteInsertingRecord(recNo)
			HideWaitCursor()
			If MsgBox(Translate("Do you want to save?", Language), MsgBoxStyle.YesNo, MessageTitle) = MsgBoxResult.No Then Exit Sub
		ElseIf SeqNoKey.Substring(0, 9) = FillerSeqNotext.Substring(0, 9) Then
			CustomerNo = ""
			' The sales file is updated, also from a list of search results, whose file is put
			' back when nothing is saved.
			Dim ListFile As String = OpenTextDir1
			OpenTextDir1 = OpenTextDir1c
			' Here -2 is the wanted result, because the record must already exist under its
			' unchanged key. LView2 is 1 here but 2 in the date-change and delete paths.
			recNo = LocateRecord(SeqNoKey, FillerSeqF)
			FindNextRecord(FoundRecordOffset)
			LView2 = 1
			' Any result other than -2 from LocateRecord is treated as the record not being
			' found.
			If recNo <> -2 Then
				OpenTextDir1 = ListFile
				HideWaitCursor()
				Filler = Translate("Data not found.", Language)
				MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
				Exit Sub
			End If
			WriteReplacingRecord(FoundRecordOffset)
			Sr23.Close()
			HideWaitCursor()
			Filler = Translate("Do you want to update?", Language)
			recNo = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
			If recNo = MsgBoxResult.No Then
				OpenTextDir1 = ListFile
				Exit Sub
			End If
		Else
			' With a new date the record gets a new key, so the change takes two passes. The first
			' pass writes TempProductData1 with the old record replaced. The second pass reads
			' that file and inserts the record under the new key into TempProductData.
			OldSeqNo = FillerSeqNotext
			If File.Exists(OpenDataDirData & "\TempProductData1.txt") Then
				File.Delete(OpenDataDirData & "\TempProductData1.txt")
			End If
			OpenTextDir1 = OpenTextDir1c
			OpenTextDir1b = OpenDataDirData & "\TempProductData1.txt"
			recNo = LocateSelectedRecord(CustomerNo)
			FindNextRecord(FoundRecordOffset)
			LView2 = 2
			If recNo <> -2 Then
				ReadData(FillerSeqF)
				HideWaitCursor()
				OpenTextDir1 = OpenTextDir1c
				OpenTextDir1b = OpenDataDirData & "\TempProductData.txt"
				Filler = Translate("Data not found.", Language)
				MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
				Exit Sub
			Else
				' Writes the first pass into TempProductData1. A result of 3 bytes or fewer is
				' treated as an empty file and deleted.
				WriteReplacingRecord(FoundRecordOffset)
				Dim SrA As StreamReader
				SrA = New StreamReader(OpenTextDir1b, System.Text.Encoding.UTF8)
				FileL = SrA.BaseStream.Length
				SrA.Close()
				If FileL <= 3 Then
					File.Delete(OpenTextDir1b)
				End If
				' The first pass's output becomes the input of the second pass, and the usual temp
				' file becomes the output again.
				OpenTextDir1 = OpenDataDirData & "\TempProductData1.txt"
				OpenTextDir1b = OpenDataDirData & "\TempProductData.txt"
				ReadData(FillerSeqF)
				' If the new key already exists (-2), the save stops with the paths restored, and
				' TempProductData1 is left for the next save to delete.
				recNo = LocateRecord(SeqNoKey, FillerSeqF)
				If recNo = -2 Then
					HideWaitCursor()
					Sr23.Close()
					OpenTextDir1 = OpenTextDir1c
					OpenTextDir1b = OpenDataDirData & "\TempProductData.txt"

					Filler = Translate("Data repeat", Language)
					recNo = MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)

					Exit Sub
				End If
				WriteInsertingRecord(recNo)
				HideWaitCursor()
				Filler = Translate("Do you want to update?", Language)
				recNo = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
				If recNo = MsgBoxResult.No Then
					Sr23.Close()
					OpenTextDir1 = OpenTextDir1c
					OpenTextDir1b = OpenDataDirData & "\TempProductData.txt"
					Exit Sub
				End If
				' Photo file names are the key with "~" and spaces removed and the leading
				' character dropped, so the photo follows the record to its new key. Any file
				' already at the new name is deleted first.
				Filler = OldSeqNo.Replace("~", "")
				Filler = Filler.Replace(" ", "")
				Filler = Filler.Substring(1)
				CustomerNo = OpenDataDirStockPhoto & "\" & Trim(Filler) & ".jpg"
				If File.Exists(CustomerNo) Then
					Filler = SeqNoKey.Replace("~", "")
					Filler = Filler.Replace(" ", "")
					Filler = Filler.Substring(1)
					NoSeqText = OpenDataDirStockPhoto & "\" & Trim(Filler) & ".jpg"
					If File.Exists(NoSeqText) Then
						Try
							File.Delete(NoSeqText)
						Catch p As Exception
						End Try
					End If
					File.Move(CustomerNo, NoSeqText)
				End If
			End If
		End If
		' Every path that reaches here has written the new file at TempProductData, which now
		' replaces the sales file.
		OpenTextDir1 = OpenTextDir1c
		OpenTextDir1b = OpenDataDirData & "\TempProductData.txt"
		ShowWaitCursor()
		File.Delete(OpenTextDir1)
		File.Move(OpenTextDir1b, OpenTextDir1)
		If File.Exists(OpenDataDirData & "\TempProductData1.txt") Then
			File.Delete(OpenDataDirData & "\TempProductData1.txt")
		End If
		Panelp2.Location = New Point(0, 0)
		Panelp2.Visible = True

		UpButtom = 0
		DirS0 = SeqNoKey
		' Searches the new file for the key's UTF-8 bytes to get the byte offset of the saved
		' record, starting at byte 3, the first record position the code uses.
		C17 = System.Text.Encoding.UTF8.GetBytes(SeqNoKey).Length
		ReDim Bc17(C17)
		Bc17 = System.Text.Encoding.UTF8.GetBytes(SeqNoKey)
		ReDim CApplyD(100000)
		FoundPos = 0
		FileL = 0
		recNo = -1
		Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
		FileL = Sr23.BaseStream.Length
		Sr23.Close()
		ComputeLength()
		LGrid1 = FileL
		QT2b = 3
		recNo = -1
		' Each window is 100000 bytes, but the start advances only 99950, so windows overlap by 50
		' bytes. A 15-byte key that crosses a window boundary is then found whole in the next
		' window.
		Do
			Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
			Sr23.BaseStream.Seek(QT2b, System.IO.SeekOrigin.Begin)
			Sr23.BaseStream.Read(CApplyD, 0, 100000)
			Sr23.Close()
			recNo = FindSequence(CApplyD, Bc17)
			QT2b = QT2b + 99950
		Loop Until ((recNo >= 0) Or QT2b >= FileL)
		DrawFlag = 0
		If recNo >= 0 Then
			' Undoes the last advance to turn the match index in the window into an offset in the
			' file.
			FoundPos = QT2b - 99950 + recNo
			' Countd1 becomes the number of "^" bytes before the record, used as its index in the
			' list.
			Countd1 = ComputeLength1a(FoundPos)
			If Countd1 >= 5 Then
				' A record among the last five is shown through EndPos; others are read at their
				' own offset. A record with an index below 5 restarts the list at the first
				' record.
				If DataLong - 5 < Countd1 Then
					DgId1 = FoundPos
					DrawFlag = 1
					Upbot = 1
					EditFillerText = SeqNoKey
					EndPos()
				Else
					Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
					Sr23.BaseStream.Position = FoundPos
					FillerSeq = Sr23.ReadLine().ToString
					DgId1 = FoundPos
				End If
			Else
				Countd1 = 0
				DataSeqNo = 0
				Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
				Sr23.BaseStream.Position = 3
				DgId1 = 3
				FillerSeq = Sr23.ReadLine().ToString
			End If
		End If

		' Non-empty delivery, remark and TextBox14 values are added to their history files in the
		' temp folder.
		If Trim(TextBox5.Text) <> "" Then
			WriteHistory(OpenDataDirTemp & "\SalesDeleveryData.txt", Trim(TextBox5.Text))
		End If
		If Trim(TextBox2.Text) <> "" Then
			WriteHistory(OpenDataDirTemp & "\SalesremarkData.txt", Trim(TextBox2.Text))
		End If

		If Trim(TextBox14.Text) <> "" Then
			WriteHistory(OpenDataDirTemp & "\SalespromarkData.txt", Trim(TextBox14.Text))
		End If

		' DrawFlag is 1 only when EndPos already drew the page, so DrawListPage runs in every
		' other case, including when the key was not found.
		If DrawFlag = 0 Then
			Upbot = 1
			EditFillerText = SeqNoKey
			DrawListPage()
		End If
		Panel1.Visible = False
		Me.Menu = MainMenu1
		Label22.Focus()
		Tab21 = 0
		Try
			HideWaitCursor()
		Catch s As Exception
			HideWaitCursor()
			MsgBox(s.Message, MsgBoxStyle.OkOnly, MessageTitle)
		End Try
	End Sub

	''' <summary>
	''' Counts "^" bytes from byte 3 up to the offset Pg1 in 100000-byte chunks. Example: Pg1 250000
	''' reads 3 to 100003, 100003 to 200003, then 49997 bytes.
	''' </summary>
	Public Function ComputeLength1a(ByVal Pg1 As Integer)
		Dim cTotal As Integer
		Dim Nx22 As Integer
		Dim Px22 As Integer
		Dim Play As Byte()
		cTotal = 0
		ReDim Play(100000)
		Px22 = 0
		Nx22 = 3
		Do
			Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
			Sr23.BaseStream.Seek(Nx22, System.IO.SeekOrigin.Begin)
			Px22 = 100000
			If Nx22 + 100000 > Pg1 Then
				Px22 = Pg1 - Nx22
				' The last array holds one byte more than is read, and that byte stays 0, so it
				' never counts as a match.
				ReDim Play(Px22)
			End If
			Sr23.BaseStream.Read(Play, 0, Px22)
			Sr23.Close()
			Px22 = FindLength1a(Play)
			cTotal = cTotal + Px22
			Nx22 = Nx22 + 100000
		Loop Until Nx22 >= Pg1
		Return cTotal
	End Function

	''' <summary>
	''' Counts every byte in the array equal to the byte that Encoding.Default gives for "^",
	''' including any unread zero bytes at the end, which never match.
	''' </summary>
	Public Function FindLength1a(ByVal list As Byte()) As Integer
		Dim I1 As Integer
		Dim Cx1 As Integer
		Cx1 = 0
		Dim Lx1(0) As Byte
		Lx1 = System.Text.Encoding.Default.GetBytes("^")
		For Cx1 = 0 To list.Length - 1
			If list(Cx1) = Lx1(0) Then
				I1 = I1 + 1
			End If
		Next
		Return I1
	End Function

	''' <summary>
	''' Deletes the current record after two confirmations, removes its photo, swaps in the
	''' rewritten file and moves the list back one record.
	''' </summary>
	Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
		Dim recNo As Integer
		Dim QT2 As Point
		If ButtomRecord = 0 Then
			Filler = Translate("Data not found.", Language)
			MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
			Exit Sub
		End If
		If FillerSeqNotext = "" Then
			Filler = Translate("Data not found.", Language)
			MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
			Exit Sub
		End If

		ShowWaitCursor()
		ReadData(EditFillerText)
		' The record is found by its full stored text, and -2 means it exists. With LView2 at 2,
		' WriteReplacingRecord writes the file that replaces the sales file below.
		recNo = LocateRecord(FillerSeqNotext, FillerSeqNotext)
		FindNextRecord(FoundRecordOffset)
		LView2 = 2
		If recNo <> -2 Then
			HideWaitCursor()
			Filler = Translate("Data not found.", Language)
			MsgBox(Filler, MsgBoxStyle.OkOnly, MessageTitle)
			Exit Sub
		End If
		WriteReplacingRecord(FoundRecordOffset)
		Sr23.Close()
		HideWaitCursor()
		Filler = Translate("Do you want to delete?", Language)
		recNo = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
		If recNo = MsgBoxResult.No Then
			Exit Sub
		End If

		Filler = Translate("Do you want to delete again?", Language)
		recNo = MsgBox(Filler, MsgBoxStyle.YesNo, MessageTitle)
		If recNo = MsgBoxResult.No Then
			Exit Sub
		End If

		ShowWaitCursor()
		Filler = FillerSeqNotext.Replace("~", "")
		Filler = Filler.Replace(" ", "")
		' Builds the photo name the same way as the save handler, from the record text without
		' "~", spaces and the first character.
		Filler = Filler.Substring(1)
		Dim FileNameOut As String = OpenDataDirStockPhoto & "\" & Trim(Filler) & ".jpg"
		If File.Exists(FileNameOut) Then
			Try
				File.Delete(FileNameOut)
			Catch s As Exception
			End Try
		End If

		File.Delete(OpenTextDir1)
		File.Move(OpenTextDir1b, OpenTextDir1)
		Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
		Dim FileL As Integer
		FileL = Sr23.BaseStream.Length
		Sr23.Close()
		' A file of 3 bytes or fewer holds no records, so it is deleted and all list counters are
		' reset.
		If FileL > 3 Then
			ComputeLength()
		Else
			FillerSeqNotext = ""
			File.Delete(OpenTextDir1)
			UpButtom = 0
			Countd1 = 0
			DataLong = 0
			DataSeqNo = 0
			DgId1 = 3
			ButtomRecord = 0
		End If
		QT2.X = 0
		QT2.Y = 0
		Panelp2.Location = QT2
		Panelp2.Visible = True

		If ButtomRecord > 0 Then
			Dim buttomL As Integer
			Dim nextL As Integer
			Dim buttomR As Integer
			Dim Ch1 As Integer
			' Reads up to 2048 bytes ending at DgId1. Example: DgId1 1000 gives a start of -1048,
			' so 952 bytes are read from offset 0 instead.
			buttomL = DgId1
			nextL = buttomL - 2048
			buttomR = 2048
			If nextL < 0 Then
				buttomR = 2048 + nextL
				nextL = 0
			End If
			Dim Play3() As Byte
			Dim StrCp As String
			ReDim Play3(buttomR)
			Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
			Sr23.BaseStream.Seek(nextL, System.IO.SeekOrigin.Begin)
			Sr23.BaseStream.Read(Play3, 0, buttomR)
			Sr23.Close()
			StrCp = System.Text.Encoding.UTF8.GetString(Play3, 0, buttomR)
			nextL = StrCp.Length - 1
			Ch1 = 0
			' Looks back from the end of the chunk for two CRLFs: the one ending the previous
			' record and the one before it.
			Do
				buttomR = StrCp.LastIndexOf(vbCrLf, nextL)
				If buttomR >= 0 Then
					Ch1 = Ch1 + 1
					nextL = buttomR - 1
				End If
			Loop Until (Ch1 >= 2 Or buttomR < 0)
			If buttomR < 0 Then
				' With fewer than two line breaks found, the list restarts at the first record, at
				' byte 3.
				buttomL = 3
				Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
				Sr23.BaseStream.Position = 3
				DgId1 = 3
				Countd1 = 0
			Else
				' The text after the second CRLF is the previous record plus its CRLF. Its UTF-8
				' byte length subtracted from DgId1 gives that record's start, and the index drops
				' by one.
				buttomR = System.Text.Encoding.UTF8.GetBytes(StrCp.Substring(buttomR + 2)).Length
				buttomL = buttomL - buttomR - 1
				Sr23 = New System.IO.StreamReader(OpenTextDir1, System.Text.Encoding.UTF8)
				Sr23.BaseStream.Position = buttomL + 1
				DgId1 = buttomL + 1
				Countd1 = Countd1 - 1
			End If
			FillerSeq = Sr23.ReadLine().ToString
			DrawListPage()
		Else
			' With no records left, the picture is cleared and the title shows "0/0".
			Bmp2 = Nothing
			Bmp2 = New Bitmap(480, 276)
			PictureBox3.Image = MakeBitmap1(Color.White, 10, 30)

			Me.Text = "0/0"
		End If

		Panel1.Visible = False
		Me.Menu = MainMenu1
		Label22.Focus()

		Tab21 = 0
		Try
			HideWaitCursor()
		Catch s As Exception
			HideWaitCursor()
			MsgBox(s.Message, MsgBoxStyle.OkOnly)
		End Try
	End Sub

	Private Sub m_picker1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_picker1.GotFocus
		' Tab3 records which date picker has the focus, 15 for the first and 16 for the second.
		Tab3 = 15
	End Sub
	Private Sub m_picker2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_picker2.GotFocus
		Tab3 = 16
	End Sub


	''' <summary>
	''' Returns a bitmap the size of PictureBox3 filled white, disposing the brush and graphics it
	''' used.
	''' </summary>
	Public Function MakeBitmap1(ByVal fillColor As Color, ByVal width As Integer, ByVal height As Integer) As Bitmap
		Dim bmp1 As New Bitmap(PictureBox3.Width, PictureBox3.Height)
		Dim g1 As Graphics = Graphics.FromImage(bmp1)
		Dim br1 As New SolidBrush(Color.White)
		g1.FillRectangle(br1, 0, 0, PictureBox3.Width, PictureBox3.Height)
		br1.Dispose()
		g1.Dispose()
		Return bmp1
	End Function
End Class
