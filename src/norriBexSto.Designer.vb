Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    Public Const SIPF_OFF = &H0
    Public Const SIPF_ON = &H1
    Public Const SIPF_DOCKED = &H2
    Public Const SIPF_LOCKED = &H4
    Public Const SIP_STATUS_UNAVAILABLE = 0
    Public Const SIP_STATUS_AVAILABLE = 1

    Private Count, Countd1, ButtomRecord, ButtomRecord6, UpButtom As Integer
    Private ACount, ACountd1, AButtomRecord, AButtomRecord6, AUpButtom As Integer
    Private ADataLong, ADgId1, ALGrid1 As Integer
    Private BCount, BCountd1, BButtomRecord, BButtomRecord6, BUpButtom As Integer
    Private BDataLong, BDgId1, BLGrid1 As Integer
    Private Ndate1, Ndate2, Ndate3 As Date
    Private TempYearMonth As String
    Private TimeT3 As Integer
    Private A1 As Long
    Private FillerSeqNotext, FillerSeqNoJpg As String
    Private ArList As ArrayList

    Private Tdate, Tdate1 As Date
    Private Filler, FillerNow, FillerMeText1, FillerMeText, Fillers8, FillerSeq, FillerS3, FillerS4, FillerS7, FillerSort, FillerSort1, FillerSort2, FillerS5 As String
    Private Tab2, Tab21 As Integer

    Private Tab3, Tab4, Tab5, Tab6, Tab8, Tab9 As Object
    Private Dc1 As Integer
    Private PAllcount, Pcount As Object
    Private Dc2 As Integer
    Private PAllcount2, Pcount2 As Object
    Private DgId1, LView1, LView2, FoundRecordOffset, NextRecordOffset, LGrid1, TabA, LPos1, MonthPoint As Integer

    Private Buttonpress As Boolean

    Private ItemTotal, ItemDiscount, ItemTax, ItemGrand, ItemQuantity, ItemPrice, ItemEarn As Double
    Private UpbotBoolen, Upbot As Short

    Private FillerSeqSearch As String

    Private SuppressScroll, SendNo As Short
    Private OpenTextDir1a, OpenTextDir1b, OpenTextDir1c, _
    FillerWriteSeqNo, ErrorST, MessageBody, _
    OpenTextDir3 As String
    Private AryCom As ArrayList
    Private FillerDirName, FillerDir, FillerDir0, FillerDir1, FillerDir2, DirS2, DirS0 As String
    Private EditFillerText, FullDir, LastExportFile, AEditFillerText, AFillerSeqNoText As String
    Private FillerNew, FillerSt3, FillerSt4, OpenTextDir1, OpenTextDir2 As String

    Private WriteSendText, WriteFileTextTrue, WriteFileText As String
    Private WriteFileSeqno, WriteFileSize, WriteFileTotalSize, WriteFileTotalSize1 As Integer
    Private Str As String
    Private Dot4 As Short

    Private DataSeqNo, DataLong, DataSeqNo4, DataLong4 As Integer

    Private Sr24, Sr34 As System.IO.StreamReader

    Private FillerPos, FillerPos1 As String

    Private Eclo11 As Short


    Public DataDrawNo() As DataDraw
    Public DataDrawNo1() As DataDraw1
    Public DataDrawNo2() As DataDraw2
    Public DailyDrawNoB() As DailyList
    Public MTotDrawNo() As MTotDraw


    Private Sr23 As System.IO.StreamReader


    Public Declare Function GetFocus Lib "coredll.dll" () As IntPtr
    Public Declare Function SendMessage Lib "coredll.dll" (ByVal hWnd As IntPtr, ByVal Message As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Sub SipShowIM Lib "coredll.dll" (ByVal dwFlag As Integer)
    Public Declare Function SipStatus Lib "coredll.dll" () As Integer
    Public Declare Function SipGetInfo Lib "coredll.dll" (ByVal pSipInfo As SIPINFO) As Integer
    Public Declare Function SipSetInfo Lib "coredll.dll" (ByVal pSipInfo As SIPINFO) As Integer

    Friend WithEvents MainMenu3 As System.Windows.Forms.MainMenu
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem55 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem56 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem57 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem58 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem59 As System.Windows.Forms.MenuItem
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuItem60 As System.Windows.Forms.MenuItem
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem61 As System.Windows.Forms.MenuItem
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem62 As System.Windows.Forms.MenuItem
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem63 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu5 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem72 As System.Windows.Forms.MenuItem
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents labelPlaceHolder2 As System.Windows.Forms.Label
    Friend WithEvents labelPlaceHolder1 As System.Windows.Forms.Label
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents cboDevices As System.Windows.Forms.ComboBox
    Friend WithEvents HScrollBar4 As System.Windows.Forms.HScrollBar
    Friend WithEvents MenuItem76 As System.Windows.Forms.MenuItem
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents MainMenu2 As System.Windows.Forms.MainMenu
    Friend WithEvents labelPlaceHolder4 As System.Windows.Forms.Label
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents labelPlaceHolder3 As System.Windows.Forms.Label
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents PanelA5 As System.Windows.Forms.Panel
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelA4 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem714 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem108 As System.Windows.Forms.MenuItem
    Friend WithEvents PanelP3 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem53 As System.Windows.Forms.MenuItem
    Friend WithEvents Label314 As System.Windows.Forms.Label
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents VScrollBar2 As System.Windows.Forms.VScrollBar
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu4 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu8 As System.Windows.Forms.MainMenu
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu614 As System.Windows.Forms.MainMenu
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents MenuItem616 As System.Windows.Forms.MenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents MenuItem625 As System.Windows.Forms.MenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MenuItem626 As System.Windows.Forms.MenuItem
    Friend WithEvents labelPlaceHolder As System.Windows.Forms.Label
    Friend WithEvents MenuItem50 As System.Windows.Forms.MenuItem
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents MenuItem54 As System.Windows.Forms.MenuItem
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents MnuBar8 As System.Windows.Forms.MainMenu
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem107 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem52 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents VScrollBar3 As System.Windows.Forms.VScrollBar
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem67 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Panelp2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents MainMenu9 As System.Windows.Forms.MainMenu
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem80 As System.Windows.Forms.MenuItem
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents MenuItem81 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu6 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem82 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem83 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem68 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem84 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu7 As System.Windows.Forms.MainMenu
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem77 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox312 As System.Windows.Forms.TextBox
    Friend WithEvents VScrollBar4 As System.Windows.Forms.VScrollBar
    Friend WithEvents Label312 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Panel312 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents MainMenu312 As System.Windows.Forms.MainMenu
    Friend WithEvents MainMenu10 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem312 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem64 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem313 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem66 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu313 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem69 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem314 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem70 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem315 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem73 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem74 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem75 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem78 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem79 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem71 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem65 As System.Windows.Forms.MenuItem
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem85 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem86 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem87 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem88 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem91 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem89 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem90 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem92 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem93 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem95 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem94 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem96 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem97 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem98 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem99 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem100 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem105 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem106 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem101 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem102 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem103 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem104 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem109 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu11 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem110 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem111 As System.Windows.Forms.MenuItem
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents MenuItem112 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem113 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem114 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem115 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem116 As System.Windows.Forms.MenuItem
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem49 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem117 As System.Windows.Forms.MenuItem
    Friend WithEvents HScrollBar2 As System.Windows.Forms.HScrollBar
    Friend WithEvents VScrollBar5 As System.Windows.Forms.VScrollBar
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
#End Region

End Class
