Partial Public Class dalderixCustomerData
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.labelPlaceHolder = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MnuBar8 = New System.Windows.Forms.MainMenu()
        Me.MenuItem107 = New System.Windows.Forms.MenuItem()
        Me.MenuItem52 = New System.Windows.Forms.MenuItem()
        Me.MenuItem108 = New System.Windows.Forms.MenuItem()
        Me.MenuItem28 = New System.Windows.Forms.MenuItem()
        Me.MenuItem53 = New System.Windows.Forms.MenuItem()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.MainMenu5 = New System.Windows.Forms.MainMenu()
        Me.MenuItem67 = New System.Windows.Forms.MenuItem()
        Me.Panelp2 = New System.Windows.Forms.Panel()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.cboDevices = New System.Windows.Forms.ComboBox()
        Me.MainMenu6 = New System.Windows.Forms.MainMenu()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem68 = New System.Windows.Forms.MenuItem()
        Me.MainMenu7 = New System.Windows.Forms.MainMenu()
        Me.MenuItem77 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem76 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.Panel312 = New System.Windows.Forms.Panel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Label312 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.TextBox312 = New System.Windows.Forms.TextBox()
        Me.MainMenu312 = New System.Windows.Forms.MainMenu()
        Me.MenuItem312 = New System.Windows.Forms.MenuItem()
        Me.MenuItem313 = New System.Windows.Forms.MenuItem()
        Me.MainMenu313 = New System.Windows.Forms.MainMenu()
        Me.MenuItem314 = New System.Windows.Forms.MenuItem()
        Me.MenuItem315 = New System.Windows.Forms.MenuItem()
        Me.MainMenu314 = New System.Windows.Forms.MainMenu()
        Me.MenuItem316 = New System.Windows.Forms.MenuItem()
        Me.MenuItem326 = New System.Windows.Forms.MenuItem()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.MainMenu2 = New System.Windows.Forms.MainMenu()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.MainMenu3 = New System.Windows.Forms.MainMenu()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.VScrollBar2 = New System.Windows.Forms.VScrollBar()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.labelPlaceHolder)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.TextBox3)
        Me.Panel1.Controls.Add(Me.TextBox4)
        Me.Panel1.Controls.Add(Me.TextBox5)
        Me.Panel1.Controls.Add(Me.TextBox6)
        Me.Panel1.Controls.Add(Me.TextBox7)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.TextBox8)
        Me.Panel1.Controls.Add(Me.TextBox9)
        Me.Panel1.Controls.Add(Me.TextBox10)
        Me.Panel1.Controls.Add(Me.TextBox11)
        Me.Panel1.Controls.Add(Me.TextBox12)
        Me.Panel1.Controls.Add(Me.TextBox13)
        Me.Panel1.Controls.Add(Me.TextBox15)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Size = New System.Drawing.Size(224, 553)
        Me.Panel1.Visible = False
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button5.Location = New System.Drawing.Point(200, 336)
        Me.Button5.Size = New System.Drawing.Size(24, 22)
        Me.Button5.Text = "C"
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button4.Location = New System.Drawing.Point(200, 312)
        Me.Button4.Size = New System.Drawing.Size(24, 22)
        Me.Button4.Text = "C"
        '
        'labelPlaceHolder
        '
        Me.labelPlaceHolder.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular)
        Me.labelPlaceHolder.Location = New System.Drawing.Point(80, 360)
        Me.labelPlaceHolder.Size = New System.Drawing.Size(144, 22)
        Me.labelPlaceHolder.Text = "DATE"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(200, 288)
        Me.Button3.Size = New System.Drawing.Size(24, 22)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(200, 264)
        Me.Button2.Size = New System.Drawing.Size(24, 22)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(200, 94)
        Me.Button1.Size = New System.Drawing.Size(24, 22)
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox1.Location = New System.Drawing.Point(98, 0)
        Me.TextBox1.Size = New System.Drawing.Size(126, 22)
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox2.Location = New System.Drawing.Point(0, 46)
        Me.TextBox2.Size = New System.Drawing.Size(224, 22)
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox3.Location = New System.Drawing.Point(60, 70)
        Me.TextBox3.Size = New System.Drawing.Size(164, 22)
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox4.Location = New System.Drawing.Point(60, 94)
        Me.TextBox4.Size = New System.Drawing.Size(142, 22)
        '
        'TextBox5
        '
        Me.TextBox5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox5.Location = New System.Drawing.Point(60, 118)
        Me.TextBox5.Size = New System.Drawing.Size(164, 22)
        '
        'TextBox6
        '
        Me.TextBox6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox6.Location = New System.Drawing.Point(60, 142)
        Me.TextBox6.Size = New System.Drawing.Size(164, 22)
        '
        'TextBox7
        '
        Me.TextBox7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox7.Location = New System.Drawing.Point(60, 166)
        Me.TextBox7.Multiline = True
        Me.TextBox7.Size = New System.Drawing.Size(164, 48)
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(60, 164)
        Me.Label10.Size = New System.Drawing.Size(172, 54)
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox8.Location = New System.Drawing.Point(60, 216)
        Me.TextBox8.Size = New System.Drawing.Size(164, 22)
        '
        'TextBox9
        '
        Me.TextBox9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox9.Location = New System.Drawing.Point(60, 240)
        Me.TextBox9.Size = New System.Drawing.Size(164, 22)
        '
        'TextBox10
        '
        Me.TextBox10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox10.Location = New System.Drawing.Point(80, 264)
        Me.TextBox10.Size = New System.Drawing.Size(122, 22)
        '
        'TextBox11
        '
        Me.TextBox11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox11.Location = New System.Drawing.Point(80, 288)
        Me.TextBox11.Size = New System.Drawing.Size(122, 22)
        '
        'TextBox12
        '
        Me.TextBox12.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox12.Location = New System.Drawing.Point(80, 312)
        Me.TextBox12.Multiline = True
        Me.TextBox12.Size = New System.Drawing.Size(121, 22)
        Me.TextBox12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox13
        '
        Me.TextBox13.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox13.Location = New System.Drawing.Point(80, 336)
        Me.TextBox13.Multiline = True
        Me.TextBox13.Size = New System.Drawing.Size(121, 22)
        Me.TextBox13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox15
        '
        Me.TextBox15.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox15.Location = New System.Drawing.Point(60, 384)
        Me.TextBox15.Multiline = True
        Me.TextBox15.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox15.Size = New System.Drawing.Size(164, 54)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(60, 382)
        Me.Label20.Size = New System.Drawing.Size(172, 53)
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(0, 386)
        Me.Label18.Size = New System.Drawing.Size(60, 20)
        Me.Label18.Text = "Remark"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(0, 362)
        Me.Label19.Size = New System.Drawing.Size(80, 20)
        Me.Label19.Text = "Birthday"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(0, 338)
        Me.Label15.Size = New System.Drawing.Size(80, 20)
        Me.Label15.Text = "Credit line"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(0, 314)
        Me.Label17.Size = New System.Drawing.Size(80, 20)
        Me.Label17.Text = "Capital"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.ForeColor = System.Drawing.Color.Red
        Me.Label13.Location = New System.Drawing.Point(0, 288)
        Me.Label13.Size = New System.Drawing.Size(80, 20)
        Me.Label13.Text = "Term day"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Location = New System.Drawing.Point(0, 266)
        Me.Label14.Size = New System.Drawing.Size(80, 20)
        Me.Label14.Text = "Payment"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(0, 23)
        Me.Label1.Size = New System.Drawing.Size(173, 22)
        Me.Label1.Text = "CustomerName"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(0, 168)
        Me.Label4.Size = New System.Drawing.Size(60, 37)
        Me.Label4.Text = "Address"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(0, 120)
        Me.Label5.Size = New System.Drawing.Size(60, 20)
        Me.Label5.Text = "Tel"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(0, 72)
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Contact"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(0, 144)
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.Text = "Mobile"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(0, 2)
        Me.Label9.Size = New System.Drawing.Size(91, 22)
        Me.Label9.Text = "CustomerNo"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(0, 242)
        Me.Label6.Size = New System.Drawing.Size(60, 20)
        Me.Label6.Text = "IPphone"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(0, 218)
        Me.Label8.Size = New System.Drawing.Size(60, 20)
        Me.Label8.Text = "EMail"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(0, 96)
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.Text = "Job title"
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
        Me.MenuItem2.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem15)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem17)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem10)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem25)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem8)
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
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'MenuItem15
        '
        Me.MenuItem15.MenuItems.Add(Me.MenuItem26)
        Me.MenuItem15.MenuItems.Add(Me.MenuItem27)
        Me.MenuItem15.MenuItems.Add(Me.MenuItem29)
        Me.MenuItem15.MenuItems.Add(Me.MenuItem30)
        Me.MenuItem15.Text = "Image"
        '
        'MenuItem26
        '
        Me.MenuItem26.Text = "View image"
        '
        'MenuItem27
        '
        Me.MenuItem27.Text = "Import photograph"
        '
        'MenuItem29
        '
        Me.MenuItem29.Text = "Delete image"
        '
        'MenuItem30
        '
        Me.MenuItem30.Text = "MMS to"
        '
        'MenuItem17
        '
        Me.MenuItem17.Text = "-"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "Search"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "-"
        '
        'MenuItem25
        '
        Me.MenuItem25.Text = "Delete"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "Export"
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
        Me.MenuItem52.MenuItems.Add(Me.MenuItem28)
        Me.MenuItem52.MenuItems.Add(Me.MenuItem53)
        Me.MenuItem52.Text = "Menu"
        '
        'MenuItem108
        '
        Me.MenuItem108.Text = "Save"
        '
        'MenuItem28
        '
        Me.MenuItem28.Text = "-"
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
        Me.Panel5.Controls.Add(Me.Label26)
        Me.Panel5.Controls.Add(Me.Label25)
        Me.Panel5.Location = New System.Drawing.Point(512, 23)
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
        Me.CheckBox6.Location = New System.Drawing.Point(3, 158)
        Me.CheckBox6.Size = New System.Drawing.Size(90, 24)
        Me.CheckBox6.Text = "*.txt (Tab)"
        '
        'CheckBox7
        '
        Me.CheckBox7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox7.Location = New System.Drawing.Point(3, 188)
        Me.CheckBox7.Size = New System.Drawing.Size(90, 24)
        Me.CheckBox7.Text = "*.csv"
        '
        'CheckBox8
        '
        Me.CheckBox8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox8.Location = New System.Drawing.Point(3, 222)
        Me.CheckBox8.Size = New System.Drawing.Size(90, 24)
        Me.CheckBox8.Text = "XML"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.ForeColor = System.Drawing.Color.Blue
        Me.Label26.Location = New System.Drawing.Point(0, 0)
        Me.Label26.Size = New System.Drawing.Size(237, 20)
        Me.Label26.Text = "Folder"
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
        Me.Panelp2.Controls.Add(Me.Label22)
        Me.Panelp2.Controls.Add(Me.PictureBox3)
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
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(24, 124)
        Me.Label22.Size = New System.Drawing.Size(176, 16)
        Me.Label22.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox3.Size = New System.Drawing.Size(480, 276)
        '
        'cboDevices
        '
        Me.cboDevices.Location = New System.Drawing.Point(21, 602)
        Me.cboDevices.Size = New System.Drawing.Size(152, 22)
        '
        'MainMenu6
        '
        Me.MainMenu6.MenuItems.Add(Me.MenuItem16)
        Me.MainMenu6.MenuItems.Add(Me.MenuItem68)
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "Save"
        '
        'MenuItem68
        '
        Me.MenuItem68.Text = "Done"
        '
        'MainMenu7
        '
        Me.MainMenu7.MenuItems.Add(Me.MenuItem77)
        Me.MainMenu7.MenuItems.Add(Me.MenuItem12)
        '
        'MenuItem77
        '
        Me.MenuItem77.Text = "Cancel"
        '
        'MenuItem12
        '
        Me.MenuItem12.MenuItems.Add(Me.MenuItem76)
        Me.MenuItem12.MenuItems.Add(Me.MenuItem13)
        Me.MenuItem12.MenuItems.Add(Me.MenuItem14)
        Me.MenuItem12.MenuItems.Add(Me.MenuItem21)
        Me.MenuItem12.MenuItems.Add(Me.MenuItem22)
        Me.MenuItem12.MenuItems.Add(Me.MenuItem24)
        Me.MenuItem12.MenuItems.Add(Me.MenuItem23)
        Me.MenuItem12.Text = "Menu"
        '
        'MenuItem76
        '
        Me.MenuItem76.Text = "Update"
        '
        'MenuItem13
        '
        Me.MenuItem13.Text = "Import photograph"
        '
        'MenuItem14
        '
        Me.MenuItem14.Text = "Import Image file"
        '
        'MenuItem21
        '
        Me.MenuItem21.Text = "-"
        '
        'MenuItem22
        '
        Me.MenuItem22.Text = "View image"
        '
        'MenuItem24
        '
        Me.MenuItem24.Text = "-"
        '
        'MenuItem23
        '
        Me.MenuItem23.Text = "Delete image"
        '
        'Panel312
        '
        Me.Panel312.Controls.Add(Me.ListView1)
        Me.Panel312.Controls.Add(Me.Label312)
        Me.Panel312.Controls.Add(Me.Button6)
        Me.Panel312.Controls.Add(Me.TextBox312)
        Me.Panel312.Location = New System.Drawing.Point(241, 582)
        Me.Panel312.Size = New System.Drawing.Size(240, 276)
        Me.Panel312.Visible = False
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Size = New System.Drawing.Size(240, 262)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        '
        'Label312
        '
        Me.Label312.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label312.ForeColor = System.Drawing.Color.Blue
        Me.Label312.Location = New System.Drawing.Point(8, 31)
        Me.Label312.Size = New System.Drawing.Size(219, 22)
        Me.Label312.Text = "Search Text"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(213, 56)
        Me.Button6.Size = New System.Drawing.Size(24, 22)
        '
        'TextBox312
        '
        Me.TextBox312.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox312.Location = New System.Drawing.Point(8, 56)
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
        'MainMenu314
        '
        Me.MainMenu314.MenuItems.Add(Me.MenuItem316)
        Me.MainMenu314.MenuItems.Add(Me.MenuItem326)
        '
        'MenuItem316
        '
        Me.MenuItem316.Text = "Done"
        '
        'MenuItem326
        '
        Me.MenuItem326.Text = "Export"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Location = New System.Drawing.Point(280, 258)
        Me.Panel2.Size = New System.Drawing.Size(240, 276)
        Me.Panel2.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(240, 248)
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(0, 248)
        Me.Label16.Size = New System.Drawing.Size(240, 20)
        Me.Label16.Text = "Jpg"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainMenu2
        '
        Me.MainMenu2.MenuItems.Add(Me.MenuItem18)
        '
        'MenuItem18
        '
        Me.MenuItem18.Text = "Done"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TreeView2)
        Me.Panel3.Controls.Add(Me.ListView2)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Location = New System.Drawing.Point(400, 538)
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
        'ListView2
        '
        Me.ListView2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ListView2.Location = New System.Drawing.Point(0, 120)
        Me.ListView2.Size = New System.Drawing.Size(240, 152)
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Size = New System.Drawing.Size(240, 24)
        Me.Label11.Text = "Folder"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.ForeColor = System.Drawing.Color.Red
        Me.Label12.Location = New System.Drawing.Point(0, 96)
        Me.Label12.Size = New System.Drawing.Size(240, 24)
        '
        'MainMenu3
        '
        Me.MainMenu3.MenuItems.Add(Me.MenuItem19)
        Me.MainMenu3.MenuItems.Add(Me.MenuItem20)
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "Done"
        '
        'MenuItem20
        '
        Me.MenuItem20.Text = "Accept"
        '
        'VScrollBar2
        '
        Me.VScrollBar2.LargeChange = 1
        Me.VScrollBar2.Location = New System.Drawing.Point(224, 0)
        Me.VScrollBar2.Maximum = 10
        Me.VScrollBar2.Size = New System.Drawing.Size(16, 276)
        '
        'dalderixCustomerData
        '
        Me.ClientSize = New System.Drawing.Size(800, 780)
        Me.Controls.Add(Me.Panelp2)
        Me.Controls.Add(Me.cboDevices)
        Me.Controls.Add(Me.Panel312)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.VScrollBar2)
        Me.Menu = Me.MainMenu1
        Me.Text = "Customer Data"

    End Sub

#End Region

End Class
