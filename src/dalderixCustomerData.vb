' Declares the controls and the form-level state of a Windows Forms form that runs on Windows CE,
' along with native entry points for keyboard focus, window messages and a millisecond clock. The
' class is Partial, so these declarations are merged with the rest of the class at compile time,
' and every field here is shared by all of its methods. The controls are declared Friend
' WithEvents, so handlers bound with Handles clauses follow whichever control instance each field
' holds. The Imports of System.IO.Path and Marshal let members of those types be called without
' qualification anywhere in the class.
Imports System
Imports System.Data.SqlClient
Imports OpenNETCF
Imports OpenNETCF.WindowsCE
Imports OpenNETCF.Windows
Imports System.Windows.Forms
Imports System.Data
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.Common
Imports System.IO
Imports System.IO.Path
Imports OpenNETCF.Net
Imports OpenNETCF.WindowsCE.Forms
Imports NorriBex.MyDateTimePickerControl


Partial Public Class dalderixCustomerData
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Friend makes each control reachable from any class in the same assembly. With WithEvents,
    ''' assigning a new instance to the field detaches Handles-bound handlers from the old control
    ''' and attaches them to the new one.
    ''' </summary>
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem52 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem107 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Several MainMenu fields are declared, but a form shows only the one assigned to its Menu
    ''' property. Switching menu bars therefore means assigning a different one of these to Menu.
    ''' </summary>
    Friend WithEvents MnuBar8 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents labelPlaceHolder As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MainMenu3 As System.Windows.Forms.MainMenu
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Standalone scroll bars raise ValueChanged. When the user scrolls, Value stays between
    ''' Minimum and Maximum minus LargeChange plus one, so code mapping Value to a row must use that
    ''' range.
    ''' </summary>
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents VScrollBar2 As System.Windows.Forms.VScrollBar
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem53 As System.Windows.Forms.MenuItem
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem108 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MainMenu5 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem326 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem316 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu314 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem315 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem314 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu313 As System.Windows.Forms.MainMenu
    Friend WithEvents MainMenu2 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem313 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem312 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu312 As System.Windows.Forms.MainMenu
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel312 As System.Windows.Forms.Panel
    Friend WithEvents Label312 As System.Windows.Forms.Label
    Friend WithEvents TextBox312 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem77 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu7 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem68 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem76 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu6 As System.Windows.Forms.MainMenu
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboDevices As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Panelp2 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem67 As System.Windows.Forms.MenuItem
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
#End Region

    ' --- declare ---
    Private WithEvents m_picker As MyDateTimePickerControl.MyDateTimePicker
    ''' <summary>
    ''' A class-level Dim declares a Private field. An Int32 starts at 0 and keeps its value between
    ''' calls, unlike a local variable.
    ''' </summary>
    Dim Count As Int32
    Dim Countd1 As Int32
    ''' <summary>
    ''' In VB.NET one As clause types every name before it, so ButtomRecord and ButtomRecord6 are
    ''' both Int32 and both start at 0.
    ''' </summary>
    Dim ButtomRecord, ButtomRecord6 As Int32
    Dim UpButtom As Int32
    ''' <summary>
    ''' All three names take the DateTime type from the single As clause. Each starts at
    ''' DateTime.MinValue, so a comparison made before assignment sees the earliest possible date.
    ''' </summary>
    Dim Ndate1, Ndate2, Ndate3 As DateTime
    Dim A1 As Long
    Dim TabOriginalHeight As Int32
    Dim FillerSeqNotext As String
    Dim FillerSeqNoJpg As String
    Dim Tdate, Tdate1 As DateTime
    Dim Filler As String
    Dim FillerNow As String
    Dim FillerMeText1 As String
    Dim FillerNew, FillerMeText As String
    Dim LastExportFile As String
    Dim FillerSeq As String
    Dim FillerS3 As String
    Dim FillerSort As String
    Dim FillerSort1 As String
    Dim FillerSort2 As String
    Dim FillerSeqSearch As String
    Dim Tab2, Tab21 As Int32
    ''' <summary>
    ''' These are typed Object, so member access or arithmetic on them is late-bound. That compiles
    ''' only with Option Strict Off, and a value of the wrong kind fails as a run-time exception
    ''' rather than a compile error.
    ''' </summary>
    Dim Tab3, Tab4, Tab5, Tab6, Tab8, Tab9 As Object
    Dim Dc1 As Integer
    Dim PAllcount, Pcount As Object
    Dim DgId1 As Int32
    Dim LView1 As Int32
    Dim LView2 As Int32
    Dim FoundRecordOffset As Int32
    Dim NextRecordOffset As Int32
    Dim LGrid1 As Int32
    Dim LPos1 As Int32
    Dim Sitem3 As Int32
    Dim Buttonpress As Boolean
    Dim Upbot As Int16
    Dim UpbotBoolen As Int16
    ''' <summary>
    ''' A Boolean field starts at False and stays False until some code sets it.
    ''' </summary>
    Dim Loading As Boolean
    Dim XRate As Double
    ''' <summary>
    ''' YRate is Object while XRate is Double. An expression that combines them is therefore
    ''' resolved by late binding at run time.
    ''' </summary>
    Dim YRate As Object
    ''' <summary>
    ''' Int16 holds at most 32767. With the default integer overflow checking, adding 1 to 32767
    ''' throws OverflowException instead of wrapping to -32768.
    ''' </summary>
    Dim SuppressScroll As Int16
    Dim SendNo As Int16
    Dim OpenTextDir1a As String
    Dim OpenTextDir1b As String
    Dim FillerWriteSeqNo As String
    Dim ErrorST As String
    Dim MessageBody As String
    ''' <summary>
    ''' A DataView is a live sorted and filtered view over one DataTable. Changes to the table's
    ''' rows show through the view without rebuilding it.
    ''' </summary>
    Dim l_DataViewPublic As DataView
    Dim l_DataView2 As DataView
    Dim l_DataView22 As DataView
    Dim m_DataSet4 As DataSet
    Dim FillerDirName As String
    Dim FillerDir As String
    Dim FillerDir0 As String
    Dim FillerDir1, FillerDir2 As String
    Dim DirS2, DirS0 As String
    Dim EditFillerText As String
    Dim FullDir As String
    Dim FillerSt3, FillerSt4 As String
    Dim OpenTextDir1 As String
    Dim WriteSendText As String
    Dim WriteFileTextTrue As String
    Dim WriteFileText As String
    ''' <summary>
    ''' These Integer fields top out at 2,147,483,647. A running total of sizes that passes that
    ''' value throws OverflowException under default checking.
    ''' </summary>
    Dim WriteFileSeqno As Integer
    Dim WriteFileSize As Integer
    Dim WriteFileTotalSize As Integer
    Dim WriteFileTotalSize1 As Integer
    Dim Str As String
    Dim Dot4 As Int16
    Dim DataSeqNo As Integer
    Dim DataLong As Integer
    Dim DataSeqNo4 As Integer
    Dim DataLong4 As Integer
    Dim TimeT3 As Int32
    Dim m_DataSet11 As DataSet
    Dim Eclo11 As Int16
    ''' <summary>
    ''' A reader stored in a field outlives any single method. Whatever code opens it must dispose
    ''' it to release the underlying file handle.
    ''' </summary>
    Dim Sr23 As StreamReader
    Dim FillerPos As String
    ''' <summary>
    ''' A Public array field is Nothing until it is given a size with ReDim or an assignment.
    ''' Indexing it before then throws NullReferenceException.
    ''' </summary>
    Public DataDrawNo() As DataDraw

    ''' <summary>
    ''' The empty body is never run: DllImport binds the function to the native export in
    ''' coredll.dll. GetFocus returns the handle of the window with keyboard focus in the calling
    ''' thread's message queue, or zero if none.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("coredll.dll", EntryPoint:="GetFocus")> _
    Public Shared Function GetFocus() As IntPtr
    End Function

    ''' <summary>
    ''' SendMessage is synchronous. It calls the target window's procedure and waits for it to
    ''' return, and the Int32 result is that procedure's return value. The Int32 wParam and lParam
    ''' parameters match pointer width only on a 32-bit platform.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("coredll.dll", EntryPoint:="SendMessage")> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Message As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32
    End Function

    ''' <summary>
    ''' timeGetTime returns milliseconds since the system started as an unsigned 32-bit count. It
    ''' wraps to zero after 2^32 ms, about 49.7 days, so intervals should be taken as unsigned
    ''' differences between two readings.
    ''' </summary>
    Public Declare Function timeGetTime Lib "winmm.dll" _
Alias "timeGetTime" () As UInteger

End Class
