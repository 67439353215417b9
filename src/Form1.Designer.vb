Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Connection1 = New System.Windows.Forms.TabPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TestConn2 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Integrated2 = New System.Windows.Forms.CheckBox()
        Me.Password2 = New System.Windows.Forms.TextBox()
        Me.User2 = New System.Windows.Forms.TextBox()
        Me.Server2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TestConn1 = New System.Windows.Forms.Button()
        Me.Integrated1 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Password1 = New System.Windows.Forms.TextBox()
        Me.User1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Server1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Info = New System.Windows.Forms.TabPage()
        Me.SrchStr2 = New System.Windows.Forms.TextBox()
        Me.SrchStr1 = New System.Windows.Forms.TextBox()
        Me.Views = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ServInfo2 = New System.Windows.Forms.ListBox()
        Me.ServInfo1 = New System.Windows.Forms.ListBox()
        Me.Database1 = New System.Windows.Forms.TabPage()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Views1 = New System.Windows.Forms.ListBox()
        Me.DTS1 = New System.Windows.Forms.ListBox()
        Me.RI_s1 = New System.Windows.Forms.ListBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Funct1 = New System.Windows.Forms.ListBox()
        Me.SP_s1 = New System.Windows.Forms.ListBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Tables1 = New System.Windows.Forms.ListBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Databases1 = New System.Windows.Forms.ListBox()
        Me.Database2 = New System.Windows.Forms.TabPage()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Views2 = New System.Windows.Forms.ListBox()
        Me.DTS2 = New System.Windows.Forms.ListBox()
        Me.RI_s2 = New System.Windows.Forms.ListBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Funct2 = New System.Windows.Forms.ListBox()
        Me.SP_s2 = New System.Windows.Forms.ListBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Tables2 = New System.Windows.Forms.ListBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Databases2 = New System.Windows.Forms.ListBox()
        Me.Table1 = New System.Windows.Forms.TabPage()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.Table2 = New System.Windows.Forms.TabPage()
        Me.DataGrid2 = New System.Windows.Forms.DataGrid()
        Me.Compares = New System.Windows.Forms.TabPage()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Cmpr1 = New System.Windows.Forms.ListBox()
        Me.About1 = New System.Windows.Forms.TabPage()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.SqlConnection2 = New System.Data.SqlClient.SqlConnection()
        Me.SqlCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.DataSet11 = New WinDbComp.DataSet1()
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.FileType = New System.Windows.Forms.MenuItem()
        Me.SaveType = New System.Windows.Forms.MenuItem()
        Me.OpenType = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.ExitType = New System.Windows.Forms.MenuItem()
        Me.CompareType = New System.Windows.Forms.MenuItem()
        Me.Databases = New System.Windows.Forms.MenuItem()
        Me.Tables = New System.Windows.Forms.MenuItem()
        Me.View1 = New System.Windows.Forms.MenuItem()
        Me.SPs = New System.Windows.Forms.MenuItem()
        Me.Triggers = New System.Windows.Forms.MenuItem()
        Me.RI = New System.Windows.Forms.MenuItem()
        Me.DataCmp = New System.Windows.Forms.MenuItem()
        Me.Rows = New System.Windows.Forms.MenuItem()
        Me.Cols = New System.Windows.Forms.MenuItem()
        Me.DataTypes = New System.Windows.Forms.MenuItem()
        Me.Jobs = New System.Windows.Forms.MenuItem()
        Me.DTS = New System.Windows.Forms.MenuItem()
        Me.HelpType = New System.Windows.Forms.MenuItem()
        Me.About = New System.Windows.Forms.MenuItem()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.Connection1.SuspendLayout()
        Me.Info.SuspendLayout()
        Me.Database1.SuspendLayout()
        Me.Database2.SuspendLayout()
        Me.Table1.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Table2.SuspendLayout()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Compares.SuspendLayout()
        Me.About1.SuspendLayout()
        CType(Me.DataSet11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "workstation id=devpc.example;packet size=4096;integrated security=SSPI;data source=Serve" & _
        "r2;persist security info=False;initial catalog=pubs"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Connection1)
        Me.TabControl1.Controls.Add(Me.Info)
        Me.TabControl1.Controls.Add(Me.Database1)
        Me.TabControl1.Controls.Add(Me.Database2)
        Me.TabControl1.Controls.Add(Me.Table1)
        Me.TabControl1.Controls.Add(Me.Table2)
        Me.TabControl1.Controls.Add(Me.Compares)
        Me.TabControl1.Controls.Add(Me.About1)
        Me.TabControl1.Location = New System.Drawing.Point(16, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(728, 440)
        Me.TabControl1.TabIndex = 6
        '
        'Connection1
        '
        Me.Connection1.Controls.Add(Me.Label8)
        Me.Connection1.Controls.Add(Me.TestConn2)
        Me.Connection1.Controls.Add(Me.Label6)
        Me.Connection1.Controls.Add(Me.Label5)
        Me.Connection1.Controls.Add(Me.Label4)
        Me.Connection1.Controls.Add(Me.Integrated2)
        Me.Connection1.Controls.Add(Me.Password2)
        Me.Connection1.Controls.Add(Me.User2)
        Me.Connection1.Controls.Add(Me.Server2)
        Me.Connection1.Controls.Add(Me.Label7)
        Me.Connection1.Controls.Add(Me.TestConn1)
        Me.Connection1.Controls.Add(Me.Integrated1)
        Me.Connection1.Controls.Add(Me.Label3)
        Me.Connection1.Controls.Add(Me.Label2)
        Me.Connection1.Controls.Add(Me.Password1)
        Me.Connection1.Controls.Add(Me.User1)
        Me.Connection1.Controls.Add(Me.Label1)
        Me.Connection1.Controls.Add(Me.Server1)
        Me.Connection1.Controls.Add(Me.GroupBox1)
        Me.Connection1.Controls.Add(Me.GroupBox2)
        Me.Connection1.Location = New System.Drawing.Point(4, 22)
        Me.Connection1.Name = "Connection1"
        Me.Connection1.Size = New System.Drawing.Size(720, 414)
        Me.Connection1.TabIndex = 0
        Me.Connection1.Text = "Connection"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(392, 328)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(264, 48)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Database Connection #2 Information"
        '
        'TestConn2
        '
        Me.TestConn2.Location = New System.Drawing.Point(560, 264)
        Me.TestConn2.Name = "TestConn2"
        Me.TestConn2.Size = New System.Drawing.Size(96, 23)
        Me.TestConn2.TabIndex = 16
        Me.TestConn2.Text = "Test Connection"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(384, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Password"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(384, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "User Name"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(384, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Instance Name"
        '
        'Integrated2
        '
        Me.Integrated2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Integrated2.Location = New System.Drawing.Point(408, 200)
        Me.Integrated2.Name = "Integrated2"
        Me.Integrated2.Size = New System.Drawing.Size(144, 24)
        Me.Integrated2.TabIndex = 12
        Me.Integrated2.Text = "Integrated Security"
        '
        'Password2
        '
        Me.Password2.Location = New System.Drawing.Point(400, 152)
        Me.Password2.Name = "Password2"
        Me.Password2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password2.Size = New System.Drawing.Size(248, 20)
        Me.Password2.TabIndex = 11
        Me.Password2.Text = ""
        '
        'User2
        '
        Me.User2.Location = New System.Drawing.Point(400, 104)
        Me.User2.Name = "User2"
        Me.User2.Size = New System.Drawing.Size(248, 20)
        Me.User2.TabIndex = 10
        Me.User2.Text = ""
        '
        'Server2
        '
        Me.Server2.Location = New System.Drawing.Point(400, 48)
        Me.Server2.Name = "Server2"
        Me.Server2.Size = New System.Drawing.Size(248, 20)
        Me.Server2.TabIndex = 9
        Me.Server2.Text = ""
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(56, 328)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(264, 56)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Database Connection #1 Information"
        '
        'TestConn1
        '
        Me.TestConn1.Location = New System.Drawing.Point(192, 264)
        Me.TestConn1.Name = "TestConn1"
        Me.TestConn1.Size = New System.Drawing.Size(96, 23)
        Me.TestConn1.TabIndex = 7
        Me.TestConn1.Text = "Test Connection"
        '
        'Integrated1
        '
        Me.Integrated1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Integrated1.Location = New System.Drawing.Point(64, 200)
        Me.Integrated1.Name = "Integrated1"
        Me.Integrated1.Size = New System.Drawing.Size(144, 24)
        Me.Integrated1.TabIndex = 6
        Me.Integrated1.Text = "Integrated Security"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(56, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Password"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(56, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "User Name"
        '
        'Password1
        '
        Me.Password1.Location = New System.Drawing.Point(56, 152)
        Me.Password1.Name = "Password1"
        Me.Password1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password1.Size = New System.Drawing.Size(248, 20)
        Me.Password1.TabIndex = 3
        Me.Password1.Text = ""
        Me.Password1.WordWrap = False
        '
        'User1
        '
        Me.User1.Location = New System.Drawing.Point(56, 104)
        Me.User1.Name = "User1"
        Me.User1.Size = New System.Drawing.Size(248, 20)
        Me.User1.TabIndex = 2
        Me.User1.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(56, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Instance Name"
        '
        'Server1
        '
        Me.Server1.Location = New System.Drawing.Point(56, 48)
        Me.Server1.Name = "Server1"
        Me.Server1.Size = New System.Drawing.Size(248, 20)
        Me.Server1.TabIndex = 0
        Me.Server1.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(40, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 288)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "First Server"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(376, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(304, 288)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Second Server"
        '
        'Info
        '
        Me.Info.Controls.Add(Me.SrchStr2)
        Me.Info.Controls.Add(Me.SrchStr1)
        Me.Info.Controls.Add(Me.Views)
        Me.Info.Controls.Add(Me.CheckBox11)
        Me.Info.Controls.Add(Me.CheckBox10)
        Me.Info.Controls.Add(Me.CheckBox9)
        Me.Info.Controls.Add(Me.CheckBox8)
        Me.Info.Controls.Add(Me.CheckBox7)
        Me.Info.Controls.Add(Me.CheckBox6)
        Me.Info.Controls.Add(Me.CheckBox5)
        Me.Info.Controls.Add(Me.CheckBox4)
        Me.Info.Controls.Add(Me.CheckBox3)
        Me.Info.Controls.Add(Me.CheckBox2)
        Me.Info.Controls.Add(Me.CheckBox1)
        Me.Info.Controls.Add(Me.ServInfo2)
        Me.Info.Controls.Add(Me.ServInfo1)
        Me.Info.Location = New System.Drawing.Point(4, 22)
        Me.Info.Name = "Info"
        Me.Info.Size = New System.Drawing.Size(720, 414)
        Me.Info.TabIndex = 1
        Me.Info.Text = "Server Info"
        '
        'SrchStr2
        '
        Me.SrchStr2.Location = New System.Drawing.Point(304, 384)
        Me.SrchStr2.Name = "SrchStr2"
        Me.SrchStr2.Size = New System.Drawing.Size(248, 20)
        Me.SrchStr2.TabIndex = 15
        Me.SrchStr2.Text = ""
        Me.SrchStr2.Visible = False
        '
        'SrchStr1
        '
        Me.SrchStr1.Location = New System.Drawing.Point(16, 384)
        Me.SrchStr1.Name = "SrchStr1"
        Me.SrchStr1.Size = New System.Drawing.Size(248, 20)
        Me.SrchStr1.TabIndex = 14
        Me.SrchStr1.Text = ""
        Me.SrchStr1.Visible = False
        '
        'Views
        '
        Me.Views.Location = New System.Drawing.Point(592, 80)
        Me.Views.Name = "Views"
        Me.Views.TabIndex = 13
        Me.Views.Text = "Views"
        '
        'CheckBox11
        '
        Me.CheckBox11.Location = New System.Drawing.Point(592, 296)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.TabIndex = 12
        Me.CheckBox11.Text = "DTS Packages"
        '
        'CheckBox10
        '
        Me.CheckBox10.Location = New System.Drawing.Point(592, 272)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.TabIndex = 11
        Me.CheckBox10.Text = "Jobs"
        '
        'CheckBox9
        '
        Me.CheckBox9.Checked = True
        Me.CheckBox9.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox9.Location = New System.Drawing.Point(592, 248)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.TabIndex = 10
        Me.CheckBox9.Text = "Data Types"
        '
        'CheckBox8
        '
        Me.CheckBox8.Checked = True
        Me.CheckBox8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox8.Location = New System.Drawing.Point(592, 224)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.TabIndex = 9
        Me.CheckBox8.Text = "Columns"
        '
        'CheckBox7
        '
        Me.CheckBox7.Checked = True
        Me.CheckBox7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox7.Location = New System.Drawing.Point(592, 200)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.TabIndex = 8
        Me.CheckBox7.Text = "Rows"
        '
        'CheckBox6
        '
        Me.CheckBox6.Checked = True
        Me.CheckBox6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox6.Location = New System.Drawing.Point(592, 176)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.TabIndex = 7
        Me.CheckBox6.Text = "Data"
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(592, 152)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.TabIndex = 6
        Me.CheckBox5.Text = "RI"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(592, 128)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.TabIndex = 5
        Me.CheckBox4.Text = "Triggers"
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(592, 104)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(120, 24)
        Me.CheckBox3.TabIndex = 4
        Me.CheckBox3.Text = "Stored Procedures"
        Me.CheckBox3.ThreeState = True
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(592, 56)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabIndex = 3
        Me.CheckBox2.Text = "Tables"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(592, 32)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = "Databases"
        '
        'ServInfo2
        '
        Me.ServInfo2.HorizontalScrollbar = True
        Me.ServInfo2.Location = New System.Drawing.Point(304, 16)
        Me.ServInfo2.Name = "ServInfo2"
        Me.ServInfo2.Size = New System.Drawing.Size(272, 342)
        Me.ServInfo2.TabIndex = 1
        '
        'ServInfo1
        '
        Me.ServInfo1.HorizontalScrollbar = True
        Me.ServInfo1.Location = New System.Drawing.Point(16, 16)
        Me.ServInfo1.Name = "ServInfo1"
        Me.ServInfo1.Size = New System.Drawing.Size(272, 342)
        Me.ServInfo1.TabIndex = 0
        '
        'Database1
        '
        Me.Database1.Controls.Add(Me.Label27)
        Me.Database1.Controls.Add(Me.Label26)
        Me.Database1.Controls.Add(Me.Label25)
        Me.Database1.Controls.Add(Me.Views1)
        Me.Database1.Controls.Add(Me.DTS1)
        Me.Database1.Controls.Add(Me.RI_s1)
        Me.Database1.Controls.Add(Me.Label19)
        Me.Database1.Controls.Add(Me.Label18)
        Me.Database1.Controls.Add(Me.Funct1)
        Me.Database1.Controls.Add(Me.SP_s1)
        Me.Database1.Controls.Add(Me.Label16)
        Me.Database1.Controls.Add(Me.Label13)
        Me.Database1.Controls.Add(Me.Tables1)
        Me.Database1.Controls.Add(Me.Label12)
        Me.Database1.Controls.Add(Me.Label9)
        Me.Database1.Controls.Add(Me.Databases1)
        Me.Database1.Location = New System.Drawing.Point(4, 22)
        Me.Database1.Name = "Database1"
        Me.Database1.Size = New System.Drawing.Size(720, 414)
        Me.Database1.TabIndex = 2
        Me.Database1.Text = "Database1"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(544, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(104, 16)
        Me.Label27.TabIndex = 18
        Me.Label27.Text = "Referential Integrity"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(544, 200)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(136, 16)
        Me.Label26.TabIndex = 17
        Me.Label26.Text = "Jobs And DTS Packages"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(192, 200)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(100, 16)
        Me.Label25.TabIndex = 16
        Me.Label25.Text = "Views"
        '
        'Views1
        '
        Me.Views1.Location = New System.Drawing.Point(192, 216)
        Me.Views1.Name = "Views1"
        Me.Views1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.Views1.Size = New System.Drawing.Size(160, 160)
        Me.Views1.Sorted = True
        Me.Views1.TabIndex = 15
        '
        'DTS1
        '
        Me.DTS1.Location = New System.Drawing.Point(544, 216)
        Me.DTS1.Name = "DTS1"
        Me.DTS1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.DTS1.Size = New System.Drawing.Size(144, 160)
        Me.DTS1.Sorted = True
        Me.DTS1.TabIndex = 14
        '
        'RI_s1
        '
        Me.RI_s1.Location = New System.Drawing.Point(544, 48)
        Me.RI_s1.Name = "RI_s1"
        Me.RI_s1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.RI_s1.Size = New System.Drawing.Size(144, 147)
        Me.RI_s1.Sorted = True
        Me.RI_s1.TabIndex = 13
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(368, 200)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(136, 16)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "Functions And Triggers"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(368, 32)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 16)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "Stored Procedures"
        '
        'Funct1
        '
        Me.Funct1.Location = New System.Drawing.Point(368, 216)
        Me.Funct1.Name = "Funct1"
        Me.Funct1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.Funct1.Size = New System.Drawing.Size(160, 160)
        Me.Funct1.Sorted = True
        Me.Funct1.TabIndex = 8
        '
        'SP_s1
        '
        Me.SP_s1.Location = New System.Drawing.Point(368, 48)
        Me.SP_s1.Name = "SP_s1"
        Me.SP_s1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.SP_s1.Size = New System.Drawing.Size(160, 147)
        Me.SP_s1.Sorted = True
        Me.SP_s1.TabIndex = 7
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(208, 384)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(480, 23)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Select Table"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(192, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 16)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Table Names"
        '
        'Tables1
        '
        Me.Tables1.Location = New System.Drawing.Point(192, 48)
        Me.Tables1.Name = "Tables1"
        Me.Tables1.Size = New System.Drawing.Size(160, 147)
        Me.Tables1.Sorted = True
        Me.Tables1.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(24, 384)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(160, 23)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Select Database"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 16)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Database Names"
        '
        'Databases1
        '
        Me.Databases1.Location = New System.Drawing.Point(16, 48)
        Me.Databases1.Name = "Databases1"
        Me.Databases1.Size = New System.Drawing.Size(160, 329)
        Me.Databases1.Sorted = True
        Me.Databases1.TabIndex = 0
        '
        'Database2
        '
        Me.Database2.Controls.Add(Me.Label24)
        Me.Database2.Controls.Add(Me.Label23)
        Me.Database2.Controls.Add(Me.Label22)
        Me.Database2.Controls.Add(Me.Views2)
        Me.Database2.Controls.Add(Me.DTS2)
        Me.Database2.Controls.Add(Me.RI_s2)
        Me.Database2.Controls.Add(Me.Label20)
        Me.Database2.Controls.Add(Me.Label17)
        Me.Database2.Controls.Add(Me.Funct2)
        Me.Database2.Controls.Add(Me.SP_s2)
        Me.Database2.Controls.Add(Me.Label15)
        Me.Database2.Controls.Add(Me.Label14)
        Me.Database2.Controls.Add(Me.Tables2)
        Me.Database2.Controls.Add(Me.Label11)
        Me.Database2.Controls.Add(Me.Label10)
        Me.Database2.Controls.Add(Me.Databases2)
        Me.Database2.Location = New System.Drawing.Point(4, 22)
        Me.Database2.Name = "Database2"
        Me.Database2.Size = New System.Drawing.Size(720, 414)
        Me.Database2.TabIndex = 3
        Me.Database2.Text = "Database2"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(544, 32)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(112, 16)
        Me.Label24.TabIndex = 19
        Me.Label24.Text = "Referential Integrity"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(544, 200)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(136, 16)
        Me.Label23.TabIndex = 18
        Me.Label23.Text = "Jobs And DTS Packages"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(192, 200)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 16)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "Views"
        '
        'Views2
        '
        Me.Views2.Location = New System.Drawing.Point(192, 216)
        Me.Views2.Name = "Views2"
        Me.Views2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.Views2.Size = New System.Drawing.Size(160, 160)
        Me.Views2.Sorted = True
        Me.Views2.TabIndex = 16
        '
        'DTS2
        '
        Me.DTS2.Location = New System.Drawing.Point(544, 216)
        Me.DTS2.Name = "DTS2"
        Me.DTS2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.DTS2.Size = New System.Drawing.Size(144, 160)
        Me.DTS2.Sorted = True
        Me.DTS2.TabIndex = 15
        '
        'RI_s2
        '
        Me.RI_s2.Location = New System.Drawing.Point(544, 48)
        Me.RI_s2.Name = "RI_s2"
        Me.RI_s2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.RI_s2.Size = New System.Drawing.Size(144, 147)
        Me.RI_s2.Sorted = True
        Me.RI_s2.TabIndex = 14
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(368, 200)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(136, 16)
        Me.Label20.TabIndex = 13
        Me.Label20.Text = "Functions And Triggers"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(368, 32)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 16)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Stored Procedures"
        '
        'Funct2
        '
        Me.Funct2.Location = New System.Drawing.Point(368, 216)
        Me.Funct2.Name = "Funct2"
        Me.Funct2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.Funct2.Size = New System.Drawing.Size(160, 160)
        Me.Funct2.Sorted = True
        Me.Funct2.TabIndex = 9
        '
        'SP_s2
        '
        Me.SP_s2.Location = New System.Drawing.Point(368, 48)
        Me.SP_s2.Name = "SP_s2"
        Me.SP_s2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.SP_s2.Size = New System.Drawing.Size(160, 147)
        Me.SP_s2.Sorted = True
        Me.SP_s2.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(208, 384)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(480, 23)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Select Table"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(192, 32)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 16)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Table Names"
        '
        'Tables2
        '
        Me.Tables2.Location = New System.Drawing.Point(192, 48)
        Me.Tables2.Name = "Tables2"
        Me.Tables2.Size = New System.Drawing.Size(160, 147)
        Me.Tables2.Sorted = True
        Me.Tables2.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(24, 384)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(136, 23)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Select Database"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Database Names"
        '
        'Databases2
        '
        Me.Databases2.Location = New System.Drawing.Point(16, 48)
        Me.Databases2.Name = "Databases2"
        Me.Databases2.Size = New System.Drawing.Size(160, 329)
        Me.Databases2.Sorted = True
        Me.Databases2.TabIndex = 0
        '
        'Table1
        '
        Me.Table1.Controls.Add(Me.DataGrid1)
        Me.Table1.Location = New System.Drawing.Point(4, 22)
        Me.Table1.Name = "Table1"
        Me.Table1.Size = New System.Drawing.Size(720, 414)
        Me.Table1.TabIndex = 4
        Me.Table1.Text = "Table1"
        '
        'DataGrid1
        '
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(24, 32)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(648, 352)
        Me.DataGrid1.TabIndex = 0
        '
        'Table2
        '
        Me.Table2.Controls.Add(Me.DataGrid2)
        Me.Table2.Location = New System.Drawing.Point(4, 22)
        Me.Table2.Name = "Table2"
        Me.Table2.Size = New System.Drawing.Size(720, 414)
        Me.Table2.TabIndex = 5
        Me.Table2.Text = "Table2"
        '
        'DataGrid2
        '
        Me.DataGrid2.DataMember = ""
        Me.DataGrid2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid2.Location = New System.Drawing.Point(24, 32)
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.Size = New System.Drawing.Size(648, 352)
        Me.DataGrid2.TabIndex = 0
        '
        'Compares
        '
        Me.Compares.Controls.Add(Me.Button2)
        Me.Compares.Controls.Add(Me.Cmpr1)
        Me.Compares.Location = New System.Drawing.Point(4, 22)
        Me.Compares.Name = "Compares"
        Me.Compares.Size = New System.Drawing.Size(720, 414)
        Me.Compares.TabIndex = 6
        Me.Compares.Text = "Compare"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(560, 384)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Reset"
        '
        'Cmpr1
        '
        Me.Cmpr1.Location = New System.Drawing.Point(40, 24)
        Me.Cmpr1.Name = "Cmpr1"
        Me.Cmpr1.Size = New System.Drawing.Size(640, 342)
        Me.Cmpr1.TabIndex = 0
        '
        'About1
        '
        Me.About1.BackColor = System.Drawing.Color.Silver
        Me.About1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.About1.Controls.Add(Me.Label29)
        Me.About1.Controls.Add(Me.Label28)
        Me.About1.Controls.Add(Me.Label21)
        Me.About1.Controls.Add(Me.PictureBox1)
        Me.About1.Location = New System.Drawing.Point(4, 22)
        Me.About1.Name = "About1"
        Me.About1.Size = New System.Drawing.Size(720, 414)
        Me.About1.TabIndex = 7
        Me.About1.Text = "About"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(568, 264)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(136, 48)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "SQL Server is the registered tradmark of Microsoft Corporation"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(512, 48)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(184, 48)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Compare SQL Server 2000 Data Objects"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(440, 344)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(240, 40)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "WinDbCompare©"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(32, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(488, 392)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'SqlCommand1
        '
        Me.SqlCommand1.Connection = Me.SqlConnection1
        '
        'SqlCommand2
        '
        Me.SqlCommand2.Connection = Me.SqlConnection2
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand1
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "authors", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("au_id", "au_id"), New System.Data.Common.DataColumnMapping("au_lname", "au_lname"), New System.Data.Common.DataColumnMapping("au_fname", "au_fname"), New System.Data.Common.DataColumnMapping("phone", "phone"), New System.Data.Common.DataColumnMapping("address", "address"), New System.Data.Common.DataColumnMapping("city", "city"), New System.Data.Common.DataColumnMapping("state", "state"), New System.Data.Common.DataColumnMapping("zip", "zip"), New System.Data.Common.DataColumnMapping("contract", "contract")})})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT au_id, au_lname, au_fname, phone, address, city, state, zip, contract FROM" & _
        " authors"
        Me.SqlSelectCommand1.Connection = Me.SqlConnection1
        '
        'DataSet11
        '
        Me.DataSet11.DataSetName = "DataSet1"
        Me.DataSet11.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'SqlDataAdapter2
        '
        Me.SqlDataAdapter2.SelectCommand = Me.SqlSelectCommand2
        Me.SqlDataAdapter2.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "jobs", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("job_id", "job_id"), New System.Data.Common.DataColumnMapping("job_desc", "job_desc"), New System.Data.Common.DataColumnMapping("min_lvl", "min_lvl"), New System.Data.Common.DataColumnMapping("max_lvl", "max_lvl")})})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT job_id, job_desc, min_lvl, max_lvl FROM jobs"
        Me.SqlSelectCommand2.Connection = Me.SqlConnection2
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileType, Me.CompareType, Me.HelpType})
        '
        'FileType
        '
        Me.FileType.Index = 0
        Me.FileType.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.SaveType, Me.OpenType, Me.MenuItem5, Me.ExitType})
        Me.FileType.Text = "File"
        '
        'SaveType
        '
        Me.SaveType.Index = 0
        Me.SaveType.Text = "Save"
        '
        'OpenType
        '
        Me.OpenType.Index = 1
        Me.OpenType.Text = "Open"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "-"
        '
        'ExitType
        '
        Me.ExitType.Index = 3
        Me.ExitType.Text = "Exit"
        '
        'CompareType
        '
        Me.CompareType.Index = 1
        Me.CompareType.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Databases, Me.Tables, Me.View1, Me.SPs, Me.Triggers, Me.RI, Me.DataCmp, Me.Rows, Me.Cols, Me.DataTypes, Me.Jobs, Me.DTS})
        Me.CompareType.Text = "Options"
        '
        'Databases
        '
        Me.Databases.Index = 0
        Me.Databases.RadioCheck = True
        Me.Databases.Text = "Databases"
        '
        'Tables
        '
        Me.Tables.Checked = True
        Me.Tables.Index = 1
        Me.Tables.RadioCheck = True
        Me.Tables.Text = "Tables"
        '
        'View1
        '
        Me.View1.Index = 2
        Me.View1.RadioCheck = True
        Me.View1.Text = "Views"
        '
        'SPs
        '
        Me.SPs.Index = 3
        Me.SPs.RadioCheck = True
        Me.SPs.Text = "Stored Procedures"
        '
        'Triggers
        '
        Me.Triggers.Index = 4
        Me.Triggers.RadioCheck = True
        Me.Triggers.Text = "Triggers"
        '
        'RI
        '
        Me.RI.Index = 5
        Me.RI.RadioCheck = True
        Me.RI.Text = "Referential Integrity"
        '
        'DataCmp
        '
        Me.DataCmp.Checked = True
        Me.DataCmp.Index = 6
        Me.DataCmp.RadioCheck = True
        Me.DataCmp.Text = "Data"
        '
        'Rows
        '
        Me.Rows.Checked = True
        Me.Rows.Index = 7
        Me.Rows.RadioCheck = True
        Me.Rows.Text = "Number of rows"
        '
        'Cols
        '
        Me.Cols.Checked = True
        Me.Cols.Index = 8
        Me.Cols.RadioCheck = True
        Me.Cols.Text = "Number of Columns"
        '
        'DataTypes
        '
        Me.DataTypes.Checked = True
        Me.DataTypes.Index = 9
        Me.DataTypes.RadioCheck = True
        Me.DataTypes.Text = "Column Data Types"
        '
        'Jobs
        '
        Me.Jobs.Index = 10
        Me.Jobs.RadioCheck = True
        Me.Jobs.Text = "Job Information"
        '
        'DTS
        '
        Me.DTS.Index = 11
        Me.DTS.RadioCheck = True
        Me.DTS.Text = "DTS Packages"
        '
        'HelpType
        '
        Me.HelpType.Index = 2
        Me.HelpType.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.About})
        Me.HelpType.Text = "Help"
        '
        'About
        '
        Me.About.Index = 0
        Me.About.Text = "About WinDbCompare"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(592, 472)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Done"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(768, 505)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "WinDbCompare©"
        Me.TabControl1.ResumeLayout(False)
        Me.Connection1.ResumeLayout(False)
        Me.Info.ResumeLayout(False)
        Me.Database1.ResumeLayout(False)
        Me.Database2.ResumeLayout(False)
        Me.Table1.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Table2.ResumeLayout(False)
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Compares.ResumeLayout(False)
        Me.About1.ResumeLayout(False)
        CType(Me.DataSet11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
