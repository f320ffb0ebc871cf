Option Explicit On 

Imports System.IO
Imports System.Drawing.Imaging


Imports TapiLib


Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.VScrollBar5 = New System.Windows.Forms.VScrollBar()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.HScrollBar2 = New System.Windows.Forms.HScrollBar()
        Me.VScrollBar3 = New System.Windows.Forms.VScrollBar()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.labelPlaceHolder = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem37 = New System.Windows.Forms.MenuItem()
        Me.MenuItem55 = New System.Windows.Forms.MenuItem()
        Me.MenuItem56 = New System.Windows.Forms.MenuItem()
        Me.MenuItem57 = New System.Windows.Forms.MenuItem()
        Me.MenuItem49 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem38 = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem58 = New System.Windows.Forms.MenuItem()
        Me.MenuItem117 = New System.Windows.Forms.MenuItem()
        Me.MnuBar8 = New System.Windows.Forms.MainMenu()
        Me.MenuItem107 = New System.Windows.Forms.MenuItem()
        Me.MenuItem52 = New System.Windows.Forms.MenuItem()
        Me.MenuItem108 = New System.Windows.Forms.MenuItem()
        Me.MenuItem54 = New System.Windows.Forms.MenuItem()
        Me.MenuItem53 = New System.Windows.Forms.MenuItem()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.MainMenu5 = New System.Windows.Forms.MainMenu()
        Me.MenuItem67 = New System.Windows.Forms.MenuItem()
        Me.Panelp2 = New System.Windows.Forms.Panel()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboDevices = New System.Windows.Forms.ComboBox()
        Me.MainMenu6 = New System.Windows.Forms.MainMenu()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem68 = New System.Windows.Forms.MenuItem()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem88 = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.MenuItem33 = New System.Windows.Forms.MenuItem()
        Me.MenuItem91 = New System.Windows.Forms.MenuItem()
        Me.MenuItem89 = New System.Windows.Forms.MenuItem()
        Me.MenuItem90 = New System.Windows.Forms.MenuItem()
        Me.MainMenu7 = New System.Windows.Forms.MainMenu()
        Me.MenuItem76 = New System.Windows.Forms.MenuItem()
        Me.MenuItem77 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem40 = New System.Windows.Forms.MenuItem()
        Me.MenuItem34 = New System.Windows.Forms.MenuItem()
        Me.MenuItem36 = New System.Windows.Forms.MenuItem()
        Me.MenuItem47 = New System.Windows.Forms.MenuItem()
        Me.MenuItem48 = New System.Windows.Forms.MenuItem()
        Me.MenuItem43 = New System.Windows.Forms.MenuItem()
        Me.MenuItem85 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem41 = New System.Windows.Forms.MenuItem()
        Me.MenuItem39 = New System.Windows.Forms.MenuItem()
        Me.MenuItem42 = New System.Windows.Forms.MenuItem()
        Me.MenuItem86 = New System.Windows.Forms.MenuItem()
        Me.MenuItem87 = New System.Windows.Forms.MenuItem()
        Me.Panel312 = New System.Windows.Forms.Panel()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.labelPlaceHolder4 = New System.Windows.Forms.Label()
        Me.labelPlaceHolder3 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Label312 = New System.Windows.Forms.Label()
        Me.Label314 = New System.Windows.Forms.Label()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.TextBox312 = New System.Windows.Forms.TextBox()
        Me.MainMenu312 = New System.Windows.Forms.MainMenu()
        Me.MenuItem312 = New System.Windows.Forms.MenuItem()
        Me.MenuItem313 = New System.Windows.Forms.MenuItem()
        Me.MainMenu313 = New System.Windows.Forms.MainMenu()
        Me.MenuItem314 = New System.Windows.Forms.MenuItem()
        Me.MenuItem315 = New System.Windows.Forms.MenuItem()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.MainMenu2 = New System.Windows.Forms.MainMenu()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.MenuItem50 = New System.Windows.Forms.MenuItem()
        Me.MainMenu3 = New System.Windows.Forms.MainMenu()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.PanelP3 = New System.Windows.Forms.Panel()
        Me.HScrollBar4 = New System.Windows.Forms.HScrollBar()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.VScrollBar2 = New System.Windows.Forms.VScrollBar()
        Me.PanelA5 = New System.Windows.Forms.Panel()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.PanelA4 = New System.Windows.Forms.Panel()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.MainMenu4 = New System.Windows.Forms.MainMenu()
        Me.MenuItem44 = New System.Windows.Forms.MenuItem()
        Me.MenuItem45 = New System.Windows.Forms.MenuItem()
        Me.MainMenu8 = New System.Windows.Forms.MainMenu()
        Me.MenuItem46 = New System.Windows.Forms.MenuItem()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.MainMenu614 = New System.Windows.Forms.MainMenu()
        Me.MenuItem616 = New System.Windows.Forms.MenuItem()
        Me.MenuItem625 = New System.Windows.Forms.MenuItem()
        Me.MenuItem626 = New System.Windows.Forms.MenuItem()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.MainMenu9 = New System.Windows.Forms.MainMenu()
        Me.MenuItem59 = New System.Windows.Forms.MenuItem()
        Me.MenuItem60 = New System.Windows.Forms.MenuItem()
        Me.MenuItem61 = New System.Windows.Forms.MenuItem()
        Me.MenuItem62 = New System.Windows.Forms.MenuItem()
        Me.MenuItem80 = New System.Windows.Forms.MenuItem()
        Me.MenuItem81 = New System.Windows.Forms.MenuItem()
        Me.MenuItem82 = New System.Windows.Forms.MenuItem()
        Me.MenuItem83 = New System.Windows.Forms.MenuItem()
        Me.MenuItem84 = New System.Windows.Forms.MenuItem()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.labelPlaceHolder2 = New System.Windows.Forms.Label()
        Me.labelPlaceHolder1 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.HScrollBar3 = New System.Windows.Forms.HScrollBar()
        Me.VScrollBar4 = New System.Windows.Forms.VScrollBar()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.MainMenu10 = New System.Windows.Forms.MainMenu()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem63 = New System.Windows.Forms.MenuItem()
        Me.MenuItem92 = New System.Windows.Forms.MenuItem()
        Me.MenuItem64 = New System.Windows.Forms.MenuItem()
        Me.MenuItem66 = New System.Windows.Forms.MenuItem()
        Me.MenuItem105 = New System.Windows.Forms.MenuItem()
        Me.MenuItem95 = New System.Windows.Forms.MenuItem()
        Me.MenuItem106 = New System.Windows.Forms.MenuItem()
        Me.MenuItem96 = New System.Windows.Forms.MenuItem()
        Me.MenuItem99 = New System.Windows.Forms.MenuItem()
        Me.MenuItem69 = New System.Windows.Forms.MenuItem()
        Me.MenuItem93 = New System.Windows.Forms.MenuItem()
        Me.MenuItem70 = New System.Windows.Forms.MenuItem()
        Me.MenuItem72 = New System.Windows.Forms.MenuItem()
        Me.MenuItem100 = New System.Windows.Forms.MenuItem()
        Me.MenuItem94 = New System.Windows.Forms.MenuItem()
        Me.MenuItem73 = New System.Windows.Forms.MenuItem()
        Me.MenuItem75 = New System.Windows.Forms.MenuItem()
        Me.MenuItem71 = New System.Windows.Forms.MenuItem()
        Me.MenuItem78 = New System.Windows.Forms.MenuItem()
        Me.MenuItem79 = New System.Windows.Forms.MenuItem()
        Me.MenuItem97 = New System.Windows.Forms.MenuItem()
        Me.MenuItem98 = New System.Windows.Forms.MenuItem()
        Me.MenuItem74 = New System.Windows.Forms.MenuItem()
        Me.MenuItem101 = New System.Windows.Forms.MenuItem()
        Me.MenuItem102 = New System.Windows.Forms.MenuItem()
        Me.MenuItem103 = New System.Windows.Forms.MenuItem()
        Me.MenuItem104 = New System.Windows.Forms.MenuItem()
        Me.MenuItem109 = New System.Windows.Forms.MenuItem()
        Me.MenuItem65 = New System.Windows.Forms.MenuItem()
        Me.MainMenu11 = New System.Windows.Forms.MainMenu()
        Me.MenuItem110 = New System.Windows.Forms.MenuItem()
        Me.MenuItem111 = New System.Windows.Forms.MenuItem()
        Me.MenuItem112 = New System.Windows.Forms.MenuItem()
        Me.MenuItem113 = New System.Windows.Forms.MenuItem()
        Me.MenuItem114 = New System.Windows.Forms.MenuItem()
        Me.MenuItem116 = New System.Windows.Forms.MenuItem()
        Me.MenuItem115 = New System.Windows.Forms.MenuItem()
        Me.MenuItem714 = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.VScrollBar5)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Size = New System.Drawing.Size(240, 355)
        Me.Panel1.Visible = False
        '
        'VScrollBar5
        '
        Me.VScrollBar5.LargeChange = 1
        Me.VScrollBar5.Location = New System.Drawing.Point(224, 0)
        Me.VScrollBar5.Maximum = 4
        Me.VScrollBar5.Size = New System.Drawing.Size(16, 160)
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.HScrollBar2)
        Me.Panel6.Controls.Add(Me.VScrollBar3)
        Me.Panel6.Controls.Add(Me.PictureBox4)
        Me.Panel6.Controls.Add(Me.Label6)
        Me.Panel6.Location = New System.Drawing.Point(0, 1600)
        Me.Panel6.Size = New System.Drawing.Size(240, 116)
        '
        'HScrollBar2
        '
        Me.HScrollBar2.LargeChange = 1
        Me.HScrollBar2.Location = New System.Drawing.Point(0, 92)
        Me.HScrollBar2.Maximum = 10
        Me.HScrollBar2.Size = New System.Drawing.Size(224, 16)
        '
        'VScrollBar3
        '
        Me.VScrollBar3.LargeChange = 4
        Me.VScrollBar3.Location = New System.Drawing.Point(224, 0)
        Me.VScrollBar3.Size = New System.Drawing.Size(16, 108)
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox4.Size = New System.Drawing.Size(1120, 104)
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(60, 150)
        Me.Label6.Size = New System.Drawing.Size(60, 18)
        Me.Label6.Text = "Delivery"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.PictureBox8)
        Me.Panel10.Controls.Add(Me.Button10)
        Me.Panel10.Controls.Add(Me.labelPlaceHolder)
        Me.Panel10.Controls.Add(Me.Button9)
        Me.Panel10.Controls.Add(Me.Button8)
        Me.Panel10.Controls.Add(Me.Button6)
        Me.Panel10.Controls.Add(Me.Button5)
        Me.Panel10.Controls.Add(Me.Button4)
        Me.Panel10.Controls.Add(Me.Button3)
        Me.Panel10.Controls.Add(Me.Button2)
        Me.Panel10.Controls.Add(Me.Button1)
        Me.Panel10.Controls.Add(Me.TextBox3)
        Me.Panel10.Controls.Add(Me.TextBox4)
        Me.Panel10.Controls.Add(Me.TextBox5)
        Me.Panel10.Controls.Add(Me.TextBox6)
        Me.Panel10.Controls.Add(Me.CheckBox5)
        Me.Panel10.Controls.Add(Me.TextBox2)
        Me.Panel10.Controls.Add(Me.TextBox7)
        Me.Panel10.Controls.Add(Me.TextBox8)
        Me.Panel10.Controls.Add(Me.TextBox9)
        Me.Panel10.Controls.Add(Me.TextBox13)
        Me.Panel10.Controls.Add(Me.TextBox11)
        Me.Panel10.Controls.Add(Me.TextBox17)
        Me.Panel10.Controls.Add(Me.TextBox14)
        Me.Panel10.Controls.Add(Me.Label28)
        Me.Panel10.Controls.Add(Me.Label10)
        Me.Panel10.Controls.Add(Me.Label8)
        Me.Panel10.Controls.Add(Me.Label4)
        Me.Panel10.Controls.Add(Me.Label5)
        Me.Panel10.Controls.Add(Me.Label7)
        Me.Panel10.Controls.Add(Me.Label2)
        Me.Panel10.Controls.Add(Me.Label9)
        Me.Panel10.Controls.Add(Me.Label3)
        Me.Panel10.Controls.Add(Me.Label1)
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Size = New System.Drawing.Size(224, 328)
        '
        'PictureBox8
        '
        Me.PictureBox8.Location = New System.Drawing.Point(0, 286)
        Me.PictureBox8.Size = New System.Drawing.Size(224, 28)
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button10.Location = New System.Drawing.Point(162, 88)
        Me.Button10.Size = New System.Drawing.Size(24, 22)
        Me.Button10.Text = "C"
        '
        'labelPlaceHolder
        '
        Me.labelPlaceHolder.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular)
        Me.labelPlaceHolder.Location = New System.Drawing.Point(60, 0)
        Me.labelPlaceHolder.Size = New System.Drawing.Size(126, 22)
        Me.labelPlaceHolder.Text = "DATE"
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button9.Location = New System.Drawing.Point(162, 198)
        Me.Button9.Size = New System.Drawing.Size(24, 22)
        Me.Button9.Text = "C"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(200, 132)
        Me.Button8.Size = New System.Drawing.Size(24, 22)
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(200, 264)
        Me.Button6.Size = New System.Drawing.Size(24, 22)
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button5.Location = New System.Drawing.Point(162, 242)
        Me.Button5.Size = New System.Drawing.Size(24, 22)
        Me.Button5.Text = "C"
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button4.Location = New System.Drawing.Point(162, 220)
        Me.Button4.Size = New System.Drawing.Size(24, 22)
        Me.Button4.Text = "C"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button3.Location = New System.Drawing.Point(200, 154)
        Me.Button3.Size = New System.Drawing.Size(24, 22)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(200, 66)
        Me.Button2.Size = New System.Drawing.Size(24, 22)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(162, 22)
        Me.Button1.Size = New System.Drawing.Size(24, 22)
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox3.Location = New System.Drawing.Point(60, 22)
        Me.TextBox3.Size = New System.Drawing.Size(104, 22)
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox4.Location = New System.Drawing.Point(0, 44)
        Me.TextBox4.Size = New System.Drawing.Size(224, 22)
        '
        'TextBox5
        '
        Me.TextBox5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox5.Location = New System.Drawing.Point(60, 66)
        Me.TextBox5.Size = New System.Drawing.Size(142, 22)
        '
        'TextBox6
        '
        Me.TextBox6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox6.Location = New System.Drawing.Point(60, 88)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Size = New System.Drawing.Size(103, 22)
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckBox5
        '
        Me.CheckBox5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox5.Location = New System.Drawing.Point(60, 111)
        Me.CheckBox5.Size = New System.Drawing.Size(126, 20)
        Me.CheckBox5.Text = "Rec. Up"
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox2.Location = New System.Drawing.Point(60, 132)
        Me.TextBox2.Size = New System.Drawing.Size(164, 22)
        '
        'TextBox7
        '
        Me.TextBox7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox7.ForeColor = System.Drawing.Color.Green
        Me.TextBox7.Location = New System.Drawing.Point(60, 154)
        Me.TextBox7.Size = New System.Drawing.Size(142, 22)
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox8.ForeColor = System.Drawing.Color.Green
        Me.TextBox8.Location = New System.Drawing.Point(0, 176)
        Me.TextBox8.Size = New System.Drawing.Size(224, 22)
        '
        'TextBox9
        '
        Me.TextBox9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox9.ForeColor = System.Drawing.Color.Green
        Me.TextBox9.Location = New System.Drawing.Point(60, 198)
        Me.TextBox9.Multiline = True
        Me.TextBox9.Size = New System.Drawing.Size(103, 22)
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox13
        '
        Me.TextBox13.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox13.ForeColor = System.Drawing.Color.Green
        Me.TextBox13.Location = New System.Drawing.Point(186, 198)
        Me.TextBox13.Size = New System.Drawing.Size(38, 22)
        '
        'TextBox11
        '
        Me.TextBox11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox11.ForeColor = System.Drawing.Color.Green
        Me.TextBox11.Location = New System.Drawing.Point(60, 220)
        Me.TextBox11.Multiline = True
        Me.TextBox11.Size = New System.Drawing.Size(103, 22)
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox17
        '
        Me.TextBox17.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox17.ForeColor = System.Drawing.Color.Green
        Me.TextBox17.Location = New System.Drawing.Point(60, 242)
        Me.TextBox17.Multiline = True
        Me.TextBox17.Size = New System.Drawing.Size(103, 22)
        Me.TextBox17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox14
        '
        Me.TextBox14.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox14.ForeColor = System.Drawing.Color.Green
        Me.TextBox14.Location = New System.Drawing.Point(60, 264)
        Me.TextBox14.Size = New System.Drawing.Size(142, 22)
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(0, 244)
        Me.Label28.Size = New System.Drawing.Size(60, 18)
        Me.Label28.Text = "CostPrice"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(0, 134)
        Me.Label10.Size = New System.Drawing.Size(60, 18)
        Me.Label10.Text = "Remark"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(0, 222)
        Me.Label8.Size = New System.Drawing.Size(60, 18)
        Me.Label8.Text = "SalePrice"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(0, 200)
        Me.Label4.Size = New System.Drawing.Size(60, 18)
        Me.Label4.Text = "Quantity"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(0, 156)
        Me.Label5.Size = New System.Drawing.Size(60, 18)
        Me.Label5.Text = "Sales"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(0, 90)
        Me.Label7.Size = New System.Drawing.Size(60, 18)
        Me.Label7.Text = "Received"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(0, 68)
        Me.Label2.Size = New System.Drawing.Size(60, 18)
        Me.Label2.Text = "Delivery"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(0, 2)
        Me.Label9.Size = New System.Drawing.Size(60, 18)
        Me.Label9.Text = "Date"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(0, 266)
        Me.Label3.Size = New System.Drawing.Size(60, 18)
        Me.Label3.Text = "Memo"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(0, 24)
        Me.Label1.Size = New System.Drawing.Size(60, 18)
        Me.Label1.Text = "Customer"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Done"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.MenuItem11)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem37)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem38)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem25)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem23)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem8)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem58)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem117)
        Me.MenuItem2.Text = "Menu"
        '
        'MenuItem11
        '
        Me.MenuItem11.Text = "New"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "New(Protect)"
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "-"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Edit"
        '
        'MenuItem37
        '
        Me.MenuItem37.MenuItems.Add(Me.MenuItem55)
        Me.MenuItem37.MenuItems.Add(Me.MenuItem56)
        Me.MenuItem37.MenuItems.Add(Me.MenuItem57)
        Me.MenuItem37.MenuItems.Add(Me.MenuItem49)
        Me.MenuItem37.Text = "Image"
        '
        'MenuItem55
        '
        Me.MenuItem55.Text = "View image"
        '
        'MenuItem56
        '
        Me.MenuItem56.Text = "Import photograph"
        '
        'MenuItem57
        '
        Me.MenuItem57.Text = "Delete image"
        '
        'MenuItem49
        '
        Me.MenuItem49.Text = "MMS to"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "Search"
        '
        'MenuItem38
        '
        Me.MenuItem38.Text = "-"
        '
        'MenuItem25
        '
        Me.MenuItem25.Text = "Delete"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'MenuItem23
        '
        Me.MenuItem23.Text = "Reports"
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "Repsots(focus of customer)"
        '
        'MenuItem58
        '
        Me.MenuItem58.Text = "Calendar"
        '
        'MenuItem117
        '
        Me.MenuItem117.Text = "SMS to"
        '
        'MnuBar8
        '
        Me.MnuBar8.MenuItems.Add(Me.MenuItem107)
        Me.MnuBar8.MenuItems.Add(Me.MenuItem52)
        '
        'MenuItem107
        '
        Me.MenuItem107.Text = "Done"
        '
        'MenuItem52
        '
        Me.MenuItem52.MenuItems.Add(Me.MenuItem108)
        Me.MenuItem52.MenuItems.Add(Me.MenuItem54)
        Me.MenuItem52.MenuItems.Add(Me.MenuItem53)
        Me.MenuItem52.Text = "Menu"
        '
        'MenuItem108
        '
        Me.MenuItem108.Text = "Save"
        '
        'MenuItem54
        '
        Me.MenuItem54.Text = "-"
        '
        'MenuItem53
        '
        Me.MenuItem53.Text = "Email writing file"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.TreeView1)
        Me.Panel5.Controls.Add(Me.TextBox18)
        Me.Panel5.Controls.Add(Me.CheckBox6)
        Me.Panel5.Controls.Add(Me.CheckBox7)
        Me.Panel5.Controls.Add(Me.CheckBox8)
        Me.Panel5.Controls.Add(Me.CheckBox1)
        Me.Panel5.Controls.Add(Me.CheckBox2)
        Me.Panel5.Controls.Add(Me.CheckBox3)
        Me.Panel5.Controls.Add(Me.Label26)
        Me.Panel5.Controls.Add(Me.Label25)
        Me.Panel5.Location = New System.Drawing.Point(501, 3)
        Me.Panel5.Size = New System.Drawing.Size(240, 276)
        Me.Panel5.Visible = False
        '
        'TreeView1
        '
        Me.TreeView1.Indent = 20
        Me.TreeView1.Location = New System.Drawing.Point(0, 24)
        Me.TreeView1.Size = New System.Drawing.Size(238, 74)
        '
        'TextBox18
        '
        Me.TextBox18.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox18.Location = New System.Drawing.Point(0, 126)
        Me.TextBox18.Size = New System.Drawing.Size(238, 22)
        '
        'CheckBox6
        '
        Me.CheckBox6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox6.Location = New System.Drawing.Point(3, 156)
        Me.CheckBox6.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox6.Text = "*.txt (Tab)"
        '
        'CheckBox7
        '
        Me.CheckBox7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox7.Location = New System.Drawing.Point(3, 189)
        Me.CheckBox7.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox7.Text = "*.csv"
        '
        'CheckBox8
        '
        Me.CheckBox8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox8.Location = New System.Drawing.Point(3, 222)
        Me.CheckBox8.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox8.Text = "XML"
        '
        'CheckBox1
        '
        Me.CheckBox1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox1.Location = New System.Drawing.Point(98, 156)
        Me.CheckBox1.Size = New System.Drawing.Size(140, 22)
        Me.CheckBox1.Text = "All fields"
        '
        'CheckBox2
        '
        Me.CheckBox2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox2.Location = New System.Drawing.Point(97, 189)
        Me.CheckBox2.Size = New System.Drawing.Size(140, 22)
        Me.CheckBox2.Text = "Cut profit"
        '
        'CheckBox3
        '
        Me.CheckBox3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox3.Location = New System.Drawing.Point(97, 222)
        Me.CheckBox3.Size = New System.Drawing.Size(140, 22)
        Me.CheckBox3.Text = "Cut memo"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.ForeColor = System.Drawing.Color.Blue
        Me.Label26.Location = New System.Drawing.Point(0, 0)
        Me.Label26.Size = New System.Drawing.Size(237, 20)
        Me.Label26.Text = "Folder(Press[1] skip to textbox)"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.ForeColor = System.Drawing.Color.Blue
        Me.Label25.Location = New System.Drawing.Point(0, 101)
        Me.Label25.Size = New System.Drawing.Size(237, 22)
        Me.Label25.Text = "Filename"
        '
        'MainMenu5
        '
        Me.MainMenu5.MenuItems.Add(Me.MenuItem67)
        '
        'MenuItem67
        '
        Me.MenuItem67.Text = "Done"
        '
        'Panelp2
        '
        Me.Panelp2.Controls.Add(Me.HScrollBar1)
        Me.Panelp2.Controls.Add(Me.VScrollBar1)
        Me.Panelp2.Controls.Add(Me.PictureBox3)
        Me.Panelp2.Controls.Add(Me.Label22)
        Me.Panelp2.Location = New System.Drawing.Point(255, 0)
        Me.Panelp2.Size = New System.Drawing.Size(240, 276)
        Me.Panelp2.Visible = False
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 252)
        Me.HScrollBar1.Maximum = 1
        Me.HScrollBar1.Size = New System.Drawing.Size(224, 16)
        '
        'VScrollBar1
        '
        Me.VScrollBar1.LargeChange = 5
        Me.VScrollBar1.Location = New System.Drawing.Point(224, 0)
        Me.VScrollBar1.Maximum = 91
        Me.VScrollBar1.Size = New System.Drawing.Size(16, 268)
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox3.Size = New System.Drawing.Size(480, 276)
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 120)
        Me.Label22.Size = New System.Drawing.Size(176, 16)
        Me.Label22.Visible = False
        '
        'cboDevices
        '
        Me.cboDevices.Location = New System.Drawing.Point(0, 345)
        Me.cboDevices.Size = New System.Drawing.Size(152, 22)
        Me.cboDevices.Visible = False
        '
        'MainMenu6
        '
        Me.MainMenu6.MenuItems.Add(Me.MenuItem16)
        Me.MainMenu6.MenuItems.Add(Me.MenuItem68)
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "Done"
        '
        'MenuItem68
        '
        Me.MenuItem68.MenuItems.Add(Me.MenuItem26)
        Me.MenuItem68.MenuItems.Add(Me.MenuItem88)
        Me.MenuItem68.MenuItems.Add(Me.MenuItem27)
        Me.MenuItem68.MenuItems.Add(Me.MenuItem29)
        Me.MenuItem68.MenuItems.Add(Me.MenuItem30)
        Me.MenuItem68.MenuItems.Add(Me.MenuItem33)
        Me.MenuItem68.MenuItems.Add(Me.MenuItem91)
        Me.MenuItem68.MenuItems.Add(Me.MenuItem89)
        Me.MenuItem68.MenuItems.Add(Me.MenuItem90)
        Me.MenuItem68.Text = "Menu"
        '
        'MenuItem26
        '
        Me.MenuItem26.Text = "Save"
        '
        'MenuItem88
        '
        Me.MenuItem88.Text = "-"
        '
        'MenuItem27
        '
        Me.MenuItem27.Text = "Add Item"
        '
        'MenuItem29
        '
        Me.MenuItem29.Text = "Update Item"
        '
        'MenuItem30
        '
        Me.MenuItem30.Text = "Inster Item"
        '
        'MenuItem33
        '
        Me.MenuItem33.Text = "Delete Item"
        '
        'MenuItem91
        '
        Me.MenuItem91.Text = "-"
        '
        'MenuItem89
        '
        Me.MenuItem89.Text = "Price history(customer)"
        '
        'MenuItem90
        '
        Me.MenuItem90.Text = "Price history(All)"
        '
        'MainMenu7
        '
        Me.MainMenu7.MenuItems.Add(Me.MenuItem76)
        Me.MainMenu7.MenuItems.Add(Me.MenuItem77)
        '
        'MenuItem76
        '
        Me.MenuItem76.Text = "Update"
        '
        'MenuItem77
        '
        Me.MenuItem77.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem77.MenuItems.Add(Me.MenuItem40)
        Me.MenuItem77.MenuItems.Add(Me.MenuItem34)
        Me.MenuItem77.MenuItems.Add(Me.MenuItem36)
        Me.MenuItem77.MenuItems.Add(Me.MenuItem47)
        Me.MenuItem77.MenuItems.Add(Me.MenuItem48)
        Me.MenuItem77.MenuItems.Add(Me.MenuItem43)
        Me.MenuItem77.MenuItems.Add(Me.MenuItem85)
        Me.MenuItem77.MenuItems.Add(Me.MenuItem86)
        Me.MenuItem77.MenuItems.Add(Me.MenuItem87)
        Me.MenuItem77.Text = "Cancel"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Update"
        '
        'MenuItem40
        '
        Me.MenuItem40.Text = "-"
        '
        'MenuItem34
        '
        Me.MenuItem34.Text = "Add Item"
        '
        'MenuItem36
        '
        Me.MenuItem36.Text = "Update Item"
        '
        'MenuItem47
        '
        Me.MenuItem47.Text = "Insert Item"
        '
        'MenuItem48
        '
        Me.MenuItem48.Text = "Delete Item"
        '
        'MenuItem43
        '
        Me.MenuItem43.Text = "-"
        '
        'MenuItem85
        '
        Me.MenuItem85.MenuItems.Add(Me.MenuItem10)
        Me.MenuItem85.MenuItems.Add(Me.MenuItem41)
        Me.MenuItem85.MenuItems.Add(Me.MenuItem39)
        Me.MenuItem85.MenuItems.Add(Me.MenuItem42)
        Me.MenuItem85.Text = "Image"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "Import photograph"
        '
        'MenuItem41
        '
        Me.MenuItem41.Text = "View image"
        '
        'MenuItem39
        '
        Me.MenuItem39.Text = "Import image file"
        '
        'MenuItem42
        '
        Me.MenuItem42.Text = "Delete image"
        '
        'MenuItem86
        '
        Me.MenuItem86.Text = "Price History(Customer)"
        '
        'MenuItem87
        '
        Me.MenuItem87.Text = "Price History(All)"
        '
        'Panel312
        '
        Me.Panel312.Controls.Add(Me.CheckBox4)
        Me.Panel312.Controls.Add(Me.labelPlaceHolder4)
        Me.Panel312.Controls.Add(Me.labelPlaceHolder3)
        Me.Panel312.Controls.Add(Me.ListView1)
        Me.Panel312.Controls.Add(Me.Label312)
        Me.Panel312.Controls.Add(Me.Label314)
        Me.Panel312.Controls.Add(Me.Button11)
        Me.Panel312.Controls.Add(Me.TextBox312)
        Me.Panel312.Location = New System.Drawing.Point(288, 302)
        Me.Panel312.Size = New System.Drawing.Size(240, 276)
        Me.Panel312.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox4.Location = New System.Drawing.Point(8, 75)
        Me.CheckBox4.Size = New System.Drawing.Size(133, 20)
        Me.CheckBox4.Text = "Period"
        '
        'labelPlaceHolder4
        '
        Me.labelPlaceHolder4.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular)
        Me.labelPlaceHolder4.Location = New System.Drawing.Point(8, 153)
        Me.labelPlaceHolder4.Size = New System.Drawing.Size(133, 22)
        Me.labelPlaceHolder4.Text = "DATE"
        '
        'labelPlaceHolder3
        '
        Me.labelPlaceHolder3.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular)
        Me.labelPlaceHolder3.Location = New System.Drawing.Point(8, 109)
        Me.labelPlaceHolder3.Size = New System.Drawing.Size(133, 22)
        Me.labelPlaceHolder3.Text = "DATE"
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Size = New System.Drawing.Size(240, 268)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        '
        'Label312
        '
        Me.Label312.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label312.ForeColor = System.Drawing.Color.Blue
        Me.Label312.Location = New System.Drawing.Point(8, 18)
        Me.Label312.Size = New System.Drawing.Size(219, 22)
        Me.Label312.Text = "Search Text"
        '
        'Label314
        '
        Me.Label314.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label314.ForeColor = System.Drawing.Color.Red
        Me.Label314.Location = New System.Drawing.Point(8, 132)
        Me.Label314.Size = New System.Drawing.Size(219, 18)
        Me.Label314.Text = "To"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(213, 43)
        Me.Button11.Size = New System.Drawing.Size(24, 22)
        '
        'TextBox312
        '
        Me.TextBox312.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox312.Location = New System.Drawing.Point(8, 43)
        Me.TextBox312.Size = New System.Drawing.Size(206, 22)
        '
        'MainMenu312
        '
        Me.MainMenu312.MenuItems.Add(Me.MenuItem312)
        Me.MainMenu312.MenuItems.Add(Me.MenuItem313)
        '
        'MenuItem312
        '
        Me.MenuItem312.Text = "Done"
        '
        'MenuItem313
        '
        Me.MenuItem313.Text = "Search"
        '
        'MainMenu313
        '
        Me.MainMenu313.MenuItems.Add(Me.MenuItem314)
        Me.MainMenu313.MenuItems.Add(Me.MenuItem315)
        '
        'MenuItem314
        '
        Me.MenuItem314.Text = "Done"
        '
        'MenuItem315
        '
        Me.MenuItem315.Text = "Return"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.ListView2)
        Me.Panel2.Controls.Add(Me.TextBox10)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Location = New System.Drawing.Point(224, 572)
        Me.Panel2.Size = New System.Drawing.Size(240, 276)
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(0, 244)
        Me.Label13.Size = New System.Drawing.Size(240, 22)
        '
        'ListView2
        '
        Me.ListView2.Location = New System.Drawing.Point(0, 43)
        Me.ListView2.Size = New System.Drawing.Size(240, 179)
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'TextBox10
        '
        Me.TextBox10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox10.Location = New System.Drawing.Point(58, 0)
        Me.TextBox10.Size = New System.Drawing.Size(182, 22)
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(0, 2)
        Me.Label11.Size = New System.Drawing.Size(52, 20)
        Me.Label11.Text = "File"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.ForeColor = System.Drawing.Color.Blue
        Me.Label14.Location = New System.Drawing.Point(0, 224)
        Me.Label14.Size = New System.Drawing.Size(237, 20)
        Me.Label14.Text = "Press[1] skip to textbox"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(0, 23)
        Me.Label21.Size = New System.Drawing.Size(237, 20)
        Me.Label21.Text = "Create or open invoice file"
        '
        'MainMenu2
        '
        Me.MainMenu2.MenuItems.Add(Me.MenuItem12)
        Me.MainMenu2.MenuItems.Add(Me.MenuItem13)
        '
        'MenuItem12
        '
        Me.MenuItem12.Text = "Done"
        '
        'MenuItem13
        '
        Me.MenuItem13.MenuItems.Add(Me.MenuItem15)
        Me.MenuItem13.MenuItems.Add(Me.MenuItem22)
        Me.MenuItem13.MenuItems.Add(Me.MenuItem50)
        Me.MenuItem13.Text = "Menu"
        '
        'MenuItem15
        '
        Me.MenuItem15.Text = "List"
        '
        'MenuItem22
        '
        Me.MenuItem22.Text = "-"
        '
        'MenuItem50
        '
        Me.MenuItem50.Text = "EMail this file"
        '
        'MainMenu3
        '
        Me.MainMenu3.MenuItems.Add(Me.MenuItem17)
        Me.MainMenu3.MenuItems.Add(Me.MenuItem18)
        Me.MainMenu3.MenuItems.Add(Me.MenuItem19)
        Me.MainMenu3.MenuItems.Add(Me.MenuItem14)
        '
        'MenuItem17
        '
        Me.MenuItem17.Text = "Done"
        '
        'MenuItem18
        '
        Me.MenuItem18.Text = "Search"
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "|"
        '
        'MenuItem14
        '
        Me.MenuItem14.Text = "Additem"
        '
        'PanelP3
        '
        Me.PanelP3.Controls.Add(Me.HScrollBar4)
        Me.PanelP3.Controls.Add(Me.Label12)
        Me.PanelP3.Controls.Add(Me.VScrollBar2)
        Me.PanelP3.Controls.Add(Me.PanelA5)
        Me.PanelP3.Controls.Add(Me.PanelA4)
        Me.PanelP3.Controls.Add(Me.PictureBox1)
        Me.PanelP3.Location = New System.Drawing.Point(534, 345)
        Me.PanelP3.Size = New System.Drawing.Size(240, 276)
        Me.PanelP3.Visible = False
        '
        'HScrollBar4
        '
        Me.HScrollBar4.LargeChange = 1
        Me.HScrollBar4.Location = New System.Drawing.Point(0, 252)
        Me.HScrollBar4.Maximum = 1
        Me.HScrollBar4.Size = New System.Drawing.Size(224, 16)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 300)
        Me.Label12.Size = New System.Drawing.Size(176, 16)
        Me.Label12.Text = "121212"
        Me.Label12.Visible = False
        '
        'VScrollBar2
        '
        Me.VScrollBar2.LargeChange = 5
        Me.VScrollBar2.Location = New System.Drawing.Point(224, 0)
        Me.VScrollBar2.Maximum = 91
        Me.VScrollBar2.Size = New System.Drawing.Size(16, 268)
        '
        'PanelA5
        '
        Me.PanelA5.Controls.Add(Me.Label100)
        Me.PanelA5.Controls.Add(Me.PictureBox10)
        Me.PanelA5.Location = New System.Drawing.Point(124, 150)
        Me.PanelA5.Size = New System.Drawing.Size(100, 99)
        Me.PanelA5.Visible = False
        '
        'Label100
        '
        Me.Label100.BackColor = System.Drawing.SystemColors.Control
        Me.Label100.Font = New System.Drawing.Font("Courier New", 16.0!, System.Drawing.FontStyle.Regular)
        Me.Label100.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label100.Location = New System.Drawing.Point(0, 0)
        Me.Label100.Size = New System.Drawing.Size(100, 27)
        Me.Label100.Text = "0"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PictureBox10
        '
        Me.PictureBox10.Location = New System.Drawing.Point(0, 28)
        Me.PictureBox10.Size = New System.Drawing.Size(100, 72)
        '
        'PanelA4
        '
        Me.PanelA4.Controls.Add(Me.Label90)
        Me.PanelA4.Controls.Add(Me.PictureBox9)
        Me.PanelA4.Location = New System.Drawing.Point(124, 0)
        Me.PanelA4.Size = New System.Drawing.Size(100, 99)
        Me.PanelA4.Visible = False
        '
        'Label90
        '
        Me.Label90.BackColor = System.Drawing.SystemColors.Control
        Me.Label90.Font = New System.Drawing.Font("Courier New", 16.0!, System.Drawing.FontStyle.Regular)
        Me.Label90.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label90.Location = New System.Drawing.Point(0, 0)
        Me.Label90.Size = New System.Drawing.Size(100, 27)
        Me.Label90.Text = "0"
        Me.Label90.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PictureBox9
        '
        Me.PictureBox9.Location = New System.Drawing.Point(0, 28)
        Me.PictureBox9.Size = New System.Drawing.Size(100, 72)
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(480, 268)
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TreeView2)
        Me.Panel3.Controls.Add(Me.ListView3)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Location = New System.Drawing.Point(280, 254)
        Me.Panel3.Size = New System.Drawing.Size(240, 272)
        Me.Panel3.Visible = False
        '
        'TreeView2
        '
        Me.TreeView2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TreeView2.Indent = 20
        Me.TreeView2.Location = New System.Drawing.Point(0, 24)
        Me.TreeView2.Size = New System.Drawing.Size(240, 64)
        '
        'ListView3
        '
        Me.ListView3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ListView3.Location = New System.Drawing.Point(0, 120)
        Me.ListView3.Size = New System.Drawing.Size(240, 152)
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.Location = New System.Drawing.Point(0, 0)
        Me.Label19.Size = New System.Drawing.Size(240, 24)
        Me.Label19.Text = "Folder(Press[1] skip to textbox)"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.ForeColor = System.Drawing.Color.Red
        Me.Label20.Location = New System.Drawing.Point(0, 96)
        Me.Label20.Size = New System.Drawing.Size(240, 24)
        '
        'MainMenu4
        '
        Me.MainMenu4.MenuItems.Add(Me.MenuItem44)
        Me.MainMenu4.MenuItems.Add(Me.MenuItem45)
        '
        'MenuItem44
        '
        Me.MenuItem44.Text = "Done"
        '
        'MenuItem45
        '
        Me.MenuItem45.Text = "Accept"
        '
        'MainMenu8
        '
        Me.MainMenu8.MenuItems.Add(Me.MenuItem46)
        '
        'MenuItem46
        '
        Me.MenuItem46.Text = "Done"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.PictureBox2)
        Me.Panel4.Location = New System.Drawing.Point(234, 455)
        Me.Panel4.Size = New System.Drawing.Size(240, 276)
        Me.Panel4.Visible = False
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(0, 248)
        Me.Label23.Size = New System.Drawing.Size(240, 18)
        Me.Label23.Text = "Jpg"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Size = New System.Drawing.Size(240, 248)
        '
        'MainMenu614
        '
        Me.MainMenu614.MenuItems.Add(Me.MenuItem616)
        Me.MainMenu614.MenuItems.Add(Me.MenuItem625)
        '
        'MenuItem616
        '
        Me.MenuItem616.Text = "Done"
        '
        'MenuItem625
        '
        Me.MenuItem625.MenuItems.Add(Me.MenuItem626)
        Me.MenuItem625.Text = "Menu"
        '
        'MenuItem626
        '
        Me.MenuItem626.Text = "Total"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label16)
        Me.Panel7.Controls.Add(Me.PictureBox5)
        Me.Panel7.Controls.Add(Me.PictureBox6)
        Me.Panel7.Location = New System.Drawing.Point(312, 298)
        Me.Panel7.Size = New System.Drawing.Size(240, 266)
        Me.Panel7.Visible = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(48, 436)
        Me.Label16.Size = New System.Drawing.Size(152, 22)
        Me.Label16.Text = "label16"
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox5.Size = New System.Drawing.Size(240, 192)
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(0, 192)
        Me.PictureBox6.Size = New System.Drawing.Size(240, 74)
        '
        'MainMenu9
        '
        Me.MainMenu9.MenuItems.Add(Me.MenuItem59)
        Me.MainMenu9.MenuItems.Add(Me.MenuItem60)
        '
        'MenuItem59
        '
        Me.MenuItem59.Text = "Done"
        '
        'MenuItem60
        '
        Me.MenuItem60.MenuItems.Add(Me.MenuItem61)
        Me.MenuItem60.MenuItems.Add(Me.MenuItem62)
        Me.MenuItem60.MenuItems.Add(Me.MenuItem80)
        Me.MenuItem60.MenuItems.Add(Me.MenuItem81)
        Me.MenuItem60.MenuItems.Add(Me.MenuItem82)
        Me.MenuItem60.MenuItems.Add(Me.MenuItem83)
        Me.MenuItem60.MenuItems.Add(Me.MenuItem84)
        Me.MenuItem60.Text = "Menu"
        '
        'MenuItem61
        '
        Me.MenuItem61.Text = "Last Month"
        '
        'MenuItem62
        '
        Me.MenuItem62.Text = "Next month"
        '
        'MenuItem80
        '
        Me.MenuItem80.Text = "-"
        '
        'MenuItem81
        '
        Me.MenuItem81.Text = "Last year"
        '
        'MenuItem82
        '
        Me.MenuItem82.Text = "Next year"
        '
        'MenuItem83
        '
        Me.MenuItem83.Text = "-"
        '
        'MenuItem84
        '
        Me.MenuItem84.Text = "Return"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.labelPlaceHolder2)
        Me.Panel8.Controls.Add(Me.labelPlaceHolder1)
        Me.Panel8.Controls.Add(Me.Panel9)
        Me.Panel8.Controls.Add(Me.Label27)
        Me.Panel8.Location = New System.Drawing.Point(3, 397)
        Me.Panel8.Size = New System.Drawing.Size(240, 276)
        Me.Panel8.Visible = False
        '
        'labelPlaceHolder2
        '
        Me.labelPlaceHolder2.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular)
        Me.labelPlaceHolder2.Location = New System.Drawing.Point(133, 0)
        Me.labelPlaceHolder2.Size = New System.Drawing.Size(107, 22)
        Me.labelPlaceHolder2.Text = "DATE"
        '
        'labelPlaceHolder1
        '
        Me.labelPlaceHolder1.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular)
        Me.labelPlaceHolder1.Location = New System.Drawing.Point(0, 0)
        Me.labelPlaceHolder1.Size = New System.Drawing.Size(107, 22)
        Me.labelPlaceHolder1.Text = "DATE"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.HScrollBar3)
        Me.Panel9.Controls.Add(Me.VScrollBar4)
        Me.Panel9.Controls.Add(Me.Label30)
        Me.Panel9.Controls.Add(Me.Label18)
        Me.Panel9.Controls.Add(Me.PictureBox7)
        Me.Panel9.Location = New System.Drawing.Point(0, 28)
        Me.Panel9.Size = New System.Drawing.Size(240, 237)
        '
        'HScrollBar3
        '
        Me.HScrollBar3.LargeChange = 2
        Me.HScrollBar3.Location = New System.Drawing.Point(0, 220)
        Me.HScrollBar3.Maximum = 18
        Me.HScrollBar3.Size = New System.Drawing.Size(224, 16)
        '
        'VScrollBar4
        '
        Me.VScrollBar4.Location = New System.Drawing.Point(224, 0)
        Me.VScrollBar4.Maximum = 91
        Me.VScrollBar4.Size = New System.Drawing.Size(16, 234)
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(32, 310)
        Me.Label30.Size = New System.Drawing.Size(176, 16)
        Me.Label30.Text = "label18"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(35, 380)
        Me.Label18.Size = New System.Drawing.Size(176, 16)
        Me.Label18.Text = "label18"
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox7.Size = New System.Drawing.Size(1700, 234)
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(107, 2)
        Me.Label27.Size = New System.Drawing.Size(26, 20)
        Me.Label27.Text = "To"
        '
        'MainMenu10
        '
        Me.MainMenu10.MenuItems.Add(Me.MenuItem24)
        Me.MainMenu10.MenuItems.Add(Me.MenuItem63)
        '
        'MenuItem24
        '
        Me.MenuItem24.Text = "Done"
        '
        'MenuItem63
        '
        Me.MenuItem63.MenuItems.Add(Me.MenuItem92)
        Me.MenuItem63.MenuItems.Add(Me.MenuItem69)
        Me.MenuItem63.MenuItems.Add(Me.MenuItem93)
        Me.MenuItem63.MenuItems.Add(Me.MenuItem74)
        Me.MenuItem63.MenuItems.Add(Me.MenuItem101)
        Me.MenuItem63.MenuItems.Add(Me.MenuItem109)
        Me.MenuItem63.MenuItems.Add(Me.MenuItem714)
        Me.MenuItem63.MenuItems.Add(Me.MenuItem20)
        Me.MenuItem63.MenuItems.Add(Me.MenuItem65)
        Me.MenuItem63.Text = "Menu"
        '
        'MenuItem92
        '
        Me.MenuItem92.MenuItems.Add(Me.MenuItem64)
        Me.MenuItem92.MenuItems.Add(Me.MenuItem66)
        Me.MenuItem92.MenuItems.Add(Me.MenuItem105)
        Me.MenuItem92.MenuItems.Add(Me.MenuItem95)
        Me.MenuItem92.MenuItems.Add(Me.MenuItem106)
        Me.MenuItem92.MenuItems.Add(Me.MenuItem96)
        Me.MenuItem92.MenuItems.Add(Me.MenuItem99)
        Me.MenuItem92.Text = "Invoice Total"
        '
        'MenuItem64
        '
        Me.MenuItem64.Text = "By month"
        '
        'MenuItem66
        '
        Me.MenuItem66.Text = "By day"
        '
        'MenuItem105
        '
        Me.MenuItem105.Text = "-"
        '
        'MenuItem95
        '
        Me.MenuItem95.Text = "Unreceived"
        '
        'MenuItem106
        '
        Me.MenuItem106.Text = "-"
        '
        'MenuItem96
        '
        Me.MenuItem96.Text = "Customer-Month"
        '
        'MenuItem99
        '
        Me.MenuItem99.Text = "Month-Customer"
        '
        'MenuItem69
        '
        Me.MenuItem69.Text = "-"
        '
        'MenuItem93
        '
        Me.MenuItem93.MenuItems.Add(Me.MenuItem70)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem72)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem100)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem94)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem73)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem75)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem71)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem78)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem79)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem97)
        Me.MenuItem93.MenuItems.Add(Me.MenuItem98)
        Me.MenuItem93.Text = "Invoice Body"
        '
        'MenuItem70
        '
        Me.MenuItem70.Text = "By customer(Detail)"
        '
        'MenuItem72
        '
        Me.MenuItem72.Text = "By customer(Subtotal)"
        '
        'MenuItem100
        '
        Me.MenuItem100.Text = "Month-Product-Customer"
        '
        'MenuItem94
        '
        Me.MenuItem94.Text = "-"
        '
        'MenuItem73
        '
        Me.MenuItem73.Text = "By customer(Grandtotal)"
        '
        'MenuItem75
        '
        Me.MenuItem75.Text = "By product(Detail)"
        '
        'MenuItem71
        '
        Me.MenuItem71.Text = "-"
        '
        'MenuItem78
        '
        Me.MenuItem78.Text = "By product(Subtotal)"
        '
        'MenuItem79
        '
        Me.MenuItem79.Text = "By product(Grandtotal)"
        '
        'MenuItem97
        '
        Me.MenuItem97.Text = "Product-Month-Customer"
        '
        'MenuItem98
        '
        Me.MenuItem98.Text = "Product-Customer-Month"
        '
        'MenuItem74
        '
        Me.MenuItem74.Text = "-"
        '
        'MenuItem101
        '
        Me.MenuItem101.MenuItems.Add(Me.MenuItem102)
        Me.MenuItem101.MenuItems.Add(Me.MenuItem103)
        Me.MenuItem101.MenuItems.Add(Me.MenuItem104)
        Me.MenuItem101.Text = "SubTotal"
        '
        'MenuItem102
        '
        Me.MenuItem102.Text = "By Date"
        '
        'MenuItem103
        '
        Me.MenuItem103.Text = "By Customer"
        '
        'MenuItem104
        '
        Me.MenuItem104.Text = "By Product"
        '
        'MenuItem109
        '
        Me.MenuItem109.Text = "-"
        '
        'MenuItem65
        '
        Me.MenuItem65.Text = "Export"
        '
        'MainMenu11
        '
        Me.MainMenu11.MenuItems.Add(Me.MenuItem110)
        Me.MainMenu11.MenuItems.Add(Me.MenuItem111)
        '
        'MenuItem110
        '
        Me.MenuItem110.Text = "Done"
        '
        'MenuItem111
        '
        Me.MenuItem111.MenuItems.Add(Me.MenuItem112)
        Me.MenuItem111.MenuItems.Add(Me.MenuItem113)
        Me.MenuItem111.MenuItems.Add(Me.MenuItem114)
        Me.MenuItem111.MenuItems.Add(Me.MenuItem116)
        Me.MenuItem111.MenuItems.Add(Me.MenuItem115)
        Me.MenuItem111.Text = "Export"
        '
        'MenuItem112
        '
        Me.MenuItem112.Text = "By Month"
        '
        'MenuItem113
        '
        Me.MenuItem113.Text = "By customer"
        '
        'MenuItem114
        '
        Me.MenuItem114.Text = "by product"
        '
        'MenuItem116
        '
        Me.MenuItem116.Text = "-"
        '
        'MenuItem115
        '
        Me.MenuItem115.Text = "Exprot"
        '
        'MenuItem714
        '
        Me.MenuItem714.Text = "All Sales data file"
        '
        'MenuItem20
        '
        Me.MenuItem20.Text = "-"
        '
        'norriBexSto
        '
        Me.ClientSize = New System.Drawing.Size(800, 780)
        Me.Controls.Add(Me.Panelp2)
        Me.Controls.Add(Me.cboDevices)
        Me.Controls.Add(Me.Panel312)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PanelP3)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel8)
        Me.Menu = Me.MainMenu1
        Me.Text = "Invoice"

    End Sub

#End Region


   
End Class
