Namespace Wipe
Partial Class WIPEform
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1_SPLASH_SCREEN = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2_ADVANCED_MODE = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.Pan1_FOREST_GREEN = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.CheckBox22 = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.grandTotalBytes = New System.Windows.Forms.Label()
        Me.WListHolder = New System.Windows.Forms.Panel()
        Me.WList = New System.Windows.Forms.Panel()
        Me.Panel4_DETAILS = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Pan2_FOREST_GREEN = New System.Windows.Forms.Panel()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.AListHolder = New System.Windows.Forms.Panel()
        Me.AList = New System.Windows.Forms.Panel()
        Me.Panel5_SETTINGS = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.funPro2 = New System.Windows.Forms.LinkLabel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1_General = New System.Windows.Forms.TabPage()
        Me.LinkLabel14 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.CheckBox37 = New System.Windows.Forms.CheckBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.TabPage12_Processing = New System.Windows.Forms.TabPage()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.CheckBox43 = New System.Windows.Forms.CheckBox()
        Me.CheckBox40 = New System.Windows.Forms.CheckBox()
        Me.CheckBox39 = New System.Windows.Forms.CheckBox()
        Me.CheckBox19 = New System.Windows.Forms.CheckBox()
        Me.CheckBox27 = New System.Windows.Forms.CheckBox()
        Me.CheckBox30 = New System.Windows.Forms.CheckBox()
        Me.TabPage2_Style = New System.Windows.Forms.TabPage()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.CheckBox44 = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.CheckBox42 = New System.Windows.Forms.CheckBox()
        Me.CheckBox38 = New System.Windows.Forms.CheckBox()
        Me.CheckBox36 = New System.Windows.Forms.CheckBox()
        Me.CheckBox20 = New System.Windows.Forms.CheckBox()
        Me.CheckBox18 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TabPage3_Stats = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox33 = New System.Windows.Forms.CheckBox()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.CheckBox29 = New System.Windows.Forms.CheckBox()
        Me.CheckBox17 = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.TabPage5_SecDel = New System.Windows.Forms.TabPage()
        Me.LinkLabel18 = New System.Windows.Forms.LinkLabel()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.PictureBox20 = New System.Windows.Forms.PictureBox()
        Me.PictureBox19 = New System.Windows.Forms.PictureBox()
        Me.PictureBox16 = New System.Windows.Forms.PictureBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.CheckBox34 = New System.Windows.Forms.CheckBox()
        Me.CheckBox45 = New System.Windows.Forms.CheckBox()
        Me.CheckBox46 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox23 = New System.Windows.Forms.CheckBox()
        Me.TabPage6_Restore = New System.Windows.Forms.TabPage()
        Me.PictureBox17 = New System.Windows.Forms.PictureBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.LinkLabel9 = New System.Windows.Forms.LinkLabel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.LinkLabel8 = New System.Windows.Forms.LinkLabel()
        Me.CheckBox24 = New System.Windows.Forms.CheckBox()
        Me.TabPage7_UserItems = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button17 = New System.Windows.Forms.Button()
        Me.CheckBox26 = New System.Windows.Forms.CheckBox()
        Me.CheckBox25 = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.TabPage8_Sort = New System.Windows.Forms.TabPage()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CheckBox28 = New System.Windows.Forms.CheckBox()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.TabPage9_Exclude = New System.Windows.Forms.TabPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.TabPage4_Hidden = New System.Windows.Forms.TabPage()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.TabPage10_AutoExclude = New System.Windows.Forms.TabPage()
        Me.LinkLabel16 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel13 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CheckBox31 = New System.Windows.Forms.CheckBox()
        Me.CheckBox32 = New System.Windows.Forms.CheckBox()
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel()
        Me.TabPage11_AutoDeselect = New System.Windows.Forms.TabPage()
        Me.LinkLabel15 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.LinkLabel10 = New System.Windows.Forms.LinkLabel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CheckBox41 = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox35 = New System.Windows.Forms.CheckBox()
        Me.TabPage12_Database = New System.Windows.Forms.TabPage()
        Me.LinkLabel19 = New System.Windows.Forms.LinkLabel()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Panel6_SIMPLE_MODE = New System.Windows.Forms.Panel()
        Me.funPro1 = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CheckBox21 = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.quoteOfTheDay1 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.grandTotalBytes2 = New System.Windows.Forms.Label()
        Me.Panel7_PRE_DELETE = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.funStartsLabel = New System.Windows.Forms.Label()
        Me.Panel8_DELETING = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.PictureBoxDELETING = New System.Windows.Forms.PictureBox()
        Me.ProgressBar_ALWAYS_ON = New System.Windows.Forms.ProgressBar()
        Me.quoteOfTheDay2 = New System.Windows.Forms.Label()
        Me.Button12_INTERRUPT_CLEANING = New System.Windows.Forms.Button()
        Me.grandTotalBytes3 = New System.Windows.Forms.Label()
        Me.Panel9_DONE = New System.Windows.Forms.Panel()
        Me.LinkLabel11 = New System.Windows.Forms.LinkLabel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.defragReminderLink = New System.Windows.Forms.LinkLabel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.quoteOfTheDay3 = New System.Windows.Forms.Label()
        Me.funPro3 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel17 = New System.Windows.Forms.LinkLabel()
        Me.Panel10_TRACKS = New System.Windows.Forms.Panel()
        Me.LinkLabel12 = New System.Windows.Forms.LinkLabel()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Panel1_SPLASH_SCREEN.SuspendLayout()
        Me.Panel2_ADVANCED_MODE.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.WListHolder.SuspendLayout()
        Me.Panel4_DETAILS.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.AListHolder.SuspendLayout()
        Me.Panel5_SETTINGS.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1_General.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage12_Processing.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2_Style.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3_Stats.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5_SecDel.SuspendLayout()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6_Restore.SuspendLayout()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7_UserItems.SuspendLayout()
        Me.TabPage8_Sort.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9_Exclude.SuspendLayout()
        Me.TabPage4_Hidden.SuspendLayout()
        Me.TabPage10_AutoExclude.SuspendLayout()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage11_AutoDeselect.SuspendLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage12_Database.SuspendLayout()
        Me.Panel6_SIMPLE_MODE.SuspendLayout()
        Me.Panel7_PRE_DELETE.SuspendLayout()
        Me.Panel8_DELETING.SuspendLayout()
        CType(Me.PictureBoxDELETING, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9_DONE.SuspendLayout()
        Me.Panel10_TRACKS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1_SPLASH_SCREEN
        '
        Me.Panel1_SPLASH_SCREEN.BackColor = System.Drawing.Color.White
        Me.Panel1_SPLASH_SCREEN.Controls.Add(Me.Panel1)
        Me.Panel1_SPLASH_SCREEN.Controls.Add(Me.Label1)
        Me.Panel1_SPLASH_SCREEN.Controls.Add(Me.Label3)
        Me.Panel1_SPLASH_SCREEN.Controls.Add(Me.Label2)
        Me.Panel1_SPLASH_SCREEN.Location = New System.Drawing.Point(994, 188)
        Me.Panel1_SPLASH_SCREEN.Name = "Panel1_SPLASH_SCREEN"
        Me.Panel1_SPLASH_SCREEN.Size = New System.Drawing.Size(860, 645)
        Me.Panel1_SPLASH_SCREEN.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Green
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(860, 30)
        Me.Panel1.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(1, 300)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(858, 60)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Totally deleted" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "222"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.Location = New System.Drawing.Point(1, 230)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(858, 58)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Wipe"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkGray
        Me.Label2.Location = New System.Drawing.Point(100, 580)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(660, 44)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Starting application ..."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Panel2_ADVANCED_MODE
        '
        Me.Panel2_ADVANCED_MODE.BackColor = System.Drawing.Color.White
        Me.Panel2_ADVANCED_MODE.Controls.Add(Me.Panel3)
        Me.Panel2_ADVANCED_MODE.Controls.Add(Me.WListHolder)
        Me.Panel2_ADVANCED_MODE.Location = New System.Drawing.Point(1159, 68)
        Me.Panel2_ADVANCED_MODE.Name = "Panel2_ADVANCED_MODE"
        Me.Panel2_ADVANCED_MODE.Size = New System.Drawing.Size(860, 645)
        Me.Panel2_ADVANCED_MODE.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel3.Controls.Add(Me.ProgressBar2)
        Me.Panel3.Controls.Add(Me.Pan1_FOREST_GREEN)
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Panel3.Controls.Add(Me.Button22)
        Me.Panel3.Controls.Add(Me.CheckBox22)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.Button9)
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Controls.Add(Me.grandTotalBytes)
        Me.Panel3.Location = New System.Drawing.Point(0, 550)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(860, 95)
        Me.Panel3.TabIndex = 5
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(-3, 85)
        Me.ProgressBar2.MarqueeAnimationSpeed = 20
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(870, 10)
        Me.ProgressBar2.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar2.TabIndex = 6
        Me.ProgressBar2.Visible = False
        '
        'Pan1_FOREST_GREEN
        '
        Me.Pan1_FOREST_GREEN.BackColor = System.Drawing.Color.Gray
        Me.Pan1_FOREST_GREEN.Location = New System.Drawing.Point(0, 0)
        Me.Pan1_FOREST_GREEN.Name = "Pan1_FOREST_GREEN"
        Me.Pan1_FOREST_GREEN.Size = New System.Drawing.Size(860, 1)
        Me.Pan1_FOREST_GREEN.TabIndex = 19
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Green
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(650, 30)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(170, 30)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Delete"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button22
        '
        Me.Button22.BackColor = System.Drawing.Color.White
        Me.Button22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button22.Location = New System.Drawing.Point(338, 30)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(150, 30)
        Me.Button22.TabIndex = 18
        Me.Button22.Text = "Refresh"
        Me.Button22.UseVisualStyleBackColor = False
        '
        'CheckBox22
        '
        Me.CheckBox22.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox22.ForeColor = System.Drawing.Color.Gray
        Me.CheckBox22.Location = New System.Drawing.Point(544, 67)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(277, 17)
        Me.CheckBox22.TabIndex = 17
        Me.CheckBox22.Text = "... and shut down"
        Me.CheckBox22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.DimGray
        Me.Label16.Location = New System.Drawing.Point(34, 56)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(26, 16)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "xxx"
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.White
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button9.Location = New System.Drawing.Point(290, 30)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(42, 30)
        Me.Button9.TabIndex = 5
        Me.Button9.Text = "<"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button1.Location = New System.Drawing.Point(494, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(150, 30)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Settings"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'grandTotalBytes
        '
        Me.grandTotalBytes.AutoSize = True
        Me.grandTotalBytes.Font = New System.Drawing.Font("Trebuchet MS", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.grandTotalBytes.Location = New System.Drawing.Point(32, 29)
        Me.grandTotalBytes.Name = "grandTotalBytes"
        Me.grandTotalBytes.Size = New System.Drawing.Size(45, 27)
        Me.grandTotalBytes.TabIndex = 2
        Me.grandTotalBytes.Text = "xxx"
        '
        'WListHolder
        '
        Me.WListHolder.AutoScroll = True
        Me.WListHolder.BackColor = System.Drawing.Color.Cornsilk
        Me.WListHolder.Controls.Add(Me.WList)
        Me.WListHolder.Location = New System.Drawing.Point(3, 0)
        Me.WListHolder.Name = "WListHolder"
        Me.WListHolder.Size = New System.Drawing.Size(854, 548)
        Me.WListHolder.TabIndex = 0
        '
        'WList
        '
        Me.WList.BackColor = System.Drawing.Color.AliceBlue
        Me.WList.Location = New System.Drawing.Point(3, 3)
        Me.WList.Name = "WList"
        Me.WList.Size = New System.Drawing.Size(523, 322)
        Me.WList.TabIndex = 0
        '
        'Panel4_DETAILS
        '
        Me.Panel4_DETAILS.BackColor = System.Drawing.Color.White
        Me.Panel4_DETAILS.Controls.Add(Me.Panel4)
        Me.Panel4_DETAILS.Controls.Add(Me.AListHolder)
        Me.Panel4_DETAILS.Location = New System.Drawing.Point(1196, 31)
        Me.Panel4_DETAILS.Name = "Panel4_DETAILS"
        Me.Panel4_DETAILS.Size = New System.Drawing.Size(860, 645)
        Me.Panel4_DETAILS.TabIndex = 2
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel4.Controls.Add(Me.Button3)
        Me.Panel4.Controls.Add(Me.Pan2_FOREST_GREEN)
        Me.Panel4.Controls.Add(Me.Button5)
        Me.Panel4.Controls.Add(Me.Button11)
        Me.Panel4.Controls.Add(Me.Button4)
        Me.Panel4.Location = New System.Drawing.Point(0, 550)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(860, 95)
        Me.Panel4.TabIndex = 17
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.White
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button3.Location = New System.Drawing.Point(650, 34)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(170, 30)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Back"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Pan2_FOREST_GREEN
        '
        Me.Pan2_FOREST_GREEN.BackColor = System.Drawing.Color.Gray
        Me.Pan2_FOREST_GREEN.Location = New System.Drawing.Point(0, 1)
        Me.Pan2_FOREST_GREEN.Name = "Pan2_FOREST_GREEN"
        Me.Pan2_FOREST_GREEN.Size = New System.Drawing.Size(860, 1)
        Me.Pan2_FOREST_GREEN.TabIndex = 16
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.White
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button5.Location = New System.Drawing.Point(362, 34)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(150, 30)
        Me.Button5.TabIndex = 6
        Me.Button5.Text = "Uncheck"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.Green
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button11.ForeColor = System.Drawing.Color.White
        Me.Button11.Location = New System.Drawing.Point(30, 34)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(170, 30)
        Me.Button11.TabIndex = 15
        Me.Button11.Text = "Delete checked"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.White
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button4.Location = New System.Drawing.Point(206, 34)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(150, 30)
        Me.Button4.TabIndex = 5
        Me.Button4.Text = "Refresh"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'AListHolder
        '
        Me.AListHolder.AutoScroll = True
        Me.AListHolder.BackColor = System.Drawing.Color.Snow
        Me.AListHolder.Controls.Add(Me.AList)
        Me.AListHolder.Location = New System.Drawing.Point(0, 0)
        Me.AListHolder.Name = "AListHolder"
        Me.AListHolder.Size = New System.Drawing.Size(860, 548)
        Me.AListHolder.TabIndex = 0
        '
        'AList
        '
        Me.AList.BackColor = System.Drawing.Color.Honeydew
        Me.AList.Location = New System.Drawing.Point(3, 3)
        Me.AList.Name = "AList"
        Me.AList.Size = New System.Drawing.Size(540, 437)
        Me.AList.TabIndex = 0
        '
        'Panel5_SETTINGS
        '
        Me.Panel5_SETTINGS.BackColor = System.Drawing.Color.White
        Me.Panel5_SETTINGS.Controls.Add(Me.Panel8)
        Me.Panel5_SETTINGS.Controls.Add(Me.funPro2)
        Me.Panel5_SETTINGS.Controls.Add(Me.TabControl1)
        Me.Panel5_SETTINGS.Controls.Add(Me.Button6)
        Me.Panel5_SETTINGS.Location = New System.Drawing.Point(1258, 12)
        Me.Panel5_SETTINGS.Name = "Panel5_SETTINGS"
        Me.Panel5_SETTINGS.Size = New System.Drawing.Size(860, 645)
        Me.Panel5_SETTINGS.TabIndex = 3
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Green
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(860, 20)
        Me.Panel8.TabIndex = 27
        '
        'funPro2
        '
        Me.funPro2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.funPro2.Location = New System.Drawing.Point(34, 584)
        Me.funPro2.Name = "funPro2"
        Me.funPro2.Size = New System.Drawing.Size(542, 35)
        Me.funPro2.TabIndex = 26
        Me.funPro2.TabStop = True
        Me.funPro2.Text = "LinkLabel11"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1_General)
        Me.TabControl1.Controls.Add(Me.TabPage12_Processing)
        Me.TabControl1.Controls.Add(Me.TabPage2_Style)
        Me.TabControl1.Controls.Add(Me.TabPage3_Stats)
        Me.TabControl1.Controls.Add(Me.TabPage5_SecDel)
        Me.TabControl1.Controls.Add(Me.TabPage6_Restore)
        Me.TabControl1.Controls.Add(Me.TabPage7_UserItems)
        Me.TabControl1.Controls.Add(Me.TabPage8_Sort)
        Me.TabControl1.Controls.Add(Me.TabPage9_Exclude)
        Me.TabControl1.Controls.Add(Me.TabPage4_Hidden)
        Me.TabControl1.Controls.Add(Me.TabPage10_AutoExclude)
        Me.TabControl1.Controls.Add(Me.TabPage11_AutoDeselect)
        Me.TabControl1.Controls.Add(Me.TabPage12_Database)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(30, 53)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(800, 520)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl1.TabIndex = 9
        '
        'TabPage1_General
        '
        Me.TabPage1_General.Controls.Add(Me.LinkLabel14)
        Me.TabPage1_General.Controls.Add(Me.PictureBox1)
        Me.TabPage1_General.Controls.Add(Me.LinkLabel4)
        Me.TabPage1_General.Controls.Add(Me.CheckBox12)
        Me.TabPage1_General.Controls.Add(Me.LinkLabel5)
        Me.TabPage1_General.Controls.Add(Me.CheckBox11)
        Me.TabPage1_General.Controls.Add(Me.CheckBox5)
        Me.TabPage1_General.Controls.Add(Me.CheckBox3)
        Me.TabPage1_General.Controls.Add(Me.LinkLabel3)
        Me.TabPage1_General.Controls.Add(Me.CheckBox37)
        Me.TabPage1_General.Controls.Add(Me.CheckBox13)
        Me.TabPage1_General.Controls.Add(Me.CheckBox2)
        Me.TabPage1_General.Controls.Add(Me.CheckBox6)
        Me.TabPage1_General.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TabPage1_General.Location = New System.Drawing.Point(4, 46)
        Me.TabPage1_General.Name = "TabPage1_General"
        Me.TabPage1_General.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1_General.Size = New System.Drawing.Size(792, 470)
        Me.TabPage1_General.TabIndex = 0
        Me.TabPage1_General.Text = "General"
        Me.TabPage1_General.UseVisualStyleBackColor = True
        '
        'LinkLabel14
        '
        Me.LinkLabel14.AutoSize = True
        Me.LinkLabel14.Location = New System.Drawing.Point(27, 368)
        Me.LinkLabel14.Name = "LinkLabel14"
        Me.LinkLabel14.Size = New System.Drawing.Size(142, 16)
        Me.LinkLabel14.TabIndex = 34
        Me.LinkLabel14.TabStop = True
        Me.LinkLabel14.Text = "Deselect all checkboxes"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.My.Resources.Resources.pro
        Me.PictureBox1.Location = New System.Drawing.Point(5, 60)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox1.TabIndex = 32
        Me.PictureBox1.TabStop = False
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Location = New System.Drawing.Point(27, 391)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(177, 16)
        Me.LinkLabel4.TabIndex = 20
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Reset app settings to defaults"
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(30, 212)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(286, 20)
        Me.CheckBox12.TabIndex = 16
        Me.CheckBox12.Text = "Use image caching for maximum perfomance"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'LinkLabel5
        '
        Me.LinkLabel5.AutoSize = True
        Me.LinkLabel5.Location = New System.Drawing.Point(55, 240)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(116, 16)
        Me.LinkLabel5.TabIndex = 22
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Text = "Reset image cache"
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(30, 108)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(375, 20)
        Me.CheckBox11.TabIndex = 15
        Me.CheckBox11.Text = "Increase app startup time (less logos and confirmation texts)"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(30, 82)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(370, 20)
        Me.CheckBox5.TabIndex = 13
        Me.CheckBox5.Text = "Always search for new supported apps, dont use cached list"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(30, 56)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(283, 20)
        Me.CheckBox3.TabIndex = 8
        Me.CheckBox3.Text = "Always start with administrative priveleges *"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(27, 345)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(203, 16)
        Me.LinkLabel3.TabIndex = 19
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Reset checkboxes to their defaults"
        '
        'CheckBox37
        '
        Me.CheckBox37.AutoSize = True
        Me.CheckBox37.Location = New System.Drawing.Point(30, 186)
        Me.CheckBox37.Name = "CheckBox37"
        Me.CheckBox37.Size = New System.Drawing.Size(421, 20)
        Me.CheckBox37.TabIndex = 31
        Me.CheckBox37.Text = "Show checkboxes for advanced view and shutdown on simple screen"
        Me.CheckBox37.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(30, 134)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(171, 20)
        Me.CheckBox13.TabIndex = 17
        Me.CheckBox13.Text = "Add some fun, if possible"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(30, 30)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(218, 20)
        Me.CheckBox2.TabIndex = 7
        Me.CheckBox2.Text = "Always start in Advanced mode *"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(30, 160)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(196, 20)
        Me.CheckBox6.TabIndex = 14
        Me.CheckBox6.Text = "Dont show quote of the day *"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'TabPage12_Processing
        '
        Me.TabPage12_Processing.Controls.Add(Me.PictureBox4)
        Me.TabPage12_Processing.Controls.Add(Me.PictureBox3)
        Me.TabPage12_Processing.Controls.Add(Me.CheckBox43)
        Me.TabPage12_Processing.Controls.Add(Me.CheckBox40)
        Me.TabPage12_Processing.Controls.Add(Me.CheckBox39)
        Me.TabPage12_Processing.Controls.Add(Me.CheckBox19)
        Me.TabPage12_Processing.Controls.Add(Me.CheckBox27)
        Me.TabPage12_Processing.Controls.Add(Me.CheckBox30)
        Me.TabPage12_Processing.Location = New System.Drawing.Point(4, 46)
        Me.TabPage12_Processing.Name = "TabPage12_Processing"
        Me.TabPage12_Processing.Size = New System.Drawing.Size(792, 470)
        Me.TabPage12_Processing.TabIndex = 11
        Me.TabPage12_Processing.Text = "Processing"
        Me.TabPage12_Processing.UseVisualStyleBackColor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = Global.My.Resources.Resources.pro
        Me.PictureBox4.Location = New System.Drawing.Point(5, 86)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox4.TabIndex = 34
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.My.Resources.Resources.pro
        Me.PictureBox3.Location = New System.Drawing.Point(5, 34)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox3.TabIndex = 34
        Me.PictureBox3.TabStop = False
        '
        'CheckBox43
        '
        Me.CheckBox43.AutoSize = True
        Me.CheckBox43.Location = New System.Drawing.Point(30, 160)
        Me.CheckBox43.Name = "CheckBox43"
        Me.CheckBox43.Size = New System.Drawing.Size(396, 20)
        Me.CheckBox43.TabIndex = 31
        Me.CheckBox43.Text = "Remind to defragment drives every month at the end of cleaning"
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'CheckBox40
        '
        Me.CheckBox40.AutoSize = True
        Me.CheckBox40.Location = New System.Drawing.Point(30, 108)
        Me.CheckBox40.Name = "CheckBox40"
        Me.CheckBox40.Size = New System.Drawing.Size(261, 20)
        Me.CheckBox40.TabIndex = 30
        Me.CheckBox40.Text = "Count length of file/folder names to stats"
        Me.CheckBox40.UseVisualStyleBackColor = True
        '
        'CheckBox39
        '
        Me.CheckBox39.AutoSize = True
        Me.CheckBox39.Location = New System.Drawing.Point(30, 82)
        Me.CheckBox39.Name = "CheckBox39"
        Me.CheckBox39.Size = New System.Drawing.Size(296, 20)
        Me.CheckBox39.TabIndex = 26
        Me.CheckBox39.Text = "Count empty files as 1 byte file (good for stats)"
        Me.CheckBox39.UseVisualStyleBackColor = True
        '
        'CheckBox19
        '
        Me.CheckBox19.AutoSize = True
        Me.CheckBox19.Location = New System.Drawing.Point(30, 30)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(235, 20)
        Me.CheckBox19.TabIndex = 18
        Me.CheckBox19.Text = "Dont ask: always close running apps"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'CheckBox27
        '
        Me.CheckBox27.AutoSize = True
        Me.CheckBox27.Enabled = False
        Me.CheckBox27.Location = New System.Drawing.Point(30, 56)
        Me.CheckBox27.Name = "CheckBox27"
        Me.CheckBox27.Size = New System.Drawing.Size(483, 20)
        Me.CheckBox27.TabIndex = 21
        Me.CheckBox27.Text = "Set permissions to files/folders to get access to protected folders (when admin)"
        Me.CheckBox27.UseVisualStyleBackColor = True
        '
        'CheckBox30
        '
        Me.CheckBox30.AutoSize = True
        Me.CheckBox30.Location = New System.Drawing.Point(30, 134)
        Me.CheckBox30.Name = "CheckBox30"
        Me.CheckBox30.Size = New System.Drawing.Size(291, 20)
        Me.CheckBox30.TabIndex = 29
        Me.CheckBox30.Text = "Dont show icons during cleanup (less blinking)"
        Me.CheckBox30.UseVisualStyleBackColor = True
        '
        'TabPage2_Style
        '
        Me.TabPage2_Style.Controls.Add(Me.PictureBox8)
        Me.TabPage2_Style.Controls.Add(Me.PictureBox7)
        Me.TabPage2_Style.Controls.Add(Me.PictureBox6)
        Me.TabPage2_Style.Controls.Add(Me.PictureBox5)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox44)
        Me.TabPage2_Style.Controls.Add(Me.Label37)
        Me.TabPage2_Style.Controls.Add(Me.NumericUpDown5)
        Me.TabPage2_Style.Controls.Add(Me.Label36)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox42)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox38)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox36)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox20)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox18)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox14)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox9)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox8)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox7)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox4)
        Me.TabPage2_Style.Controls.Add(Me.CheckBox1)
        Me.TabPage2_Style.Location = New System.Drawing.Point(4, 46)
        Me.TabPage2_Style.Name = "TabPage2_Style"
        Me.TabPage2_Style.Size = New System.Drawing.Size(792, 470)
        Me.TabPage2_Style.TabIndex = 1
        Me.TabPage2_Style.Text = "Look and Style"
        Me.TabPage2_Style.UseVisualStyleBackColor = True
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = Global.My.Resources.Resources.pro
        Me.PictureBox8.Location = New System.Drawing.Point(5, 190)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox8.TabIndex = 34
        Me.PictureBox8.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = Global.My.Resources.Resources.pro
        Me.PictureBox7.Location = New System.Drawing.Point(5, 242)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox7.TabIndex = 34
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = Global.My.Resources.Resources.pro
        Me.PictureBox6.Location = New System.Drawing.Point(5, 138)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox6.TabIndex = 34
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = Global.My.Resources.Resources.pro
        Me.PictureBox5.Location = New System.Drawing.Point(5, 86)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox5.TabIndex = 34
        Me.PictureBox5.TabStop = False
        '
        'CheckBox44
        '
        Me.CheckBox44.AutoSize = True
        Me.CheckBox44.Location = New System.Drawing.Point(30, 186)
        Me.CheckBox44.Name = "CheckBox44"
        Me.CheckBox44.Size = New System.Drawing.Size(197, 20)
        Me.CheckBox44.TabIndex = 45
        Me.CheckBox44.Text = "Show alert if nothing selected"
        Me.CheckBox44.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(121, 362)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(73, 16)
        Me.Label37.TabIndex = 44
        Me.Label37.Text = "checkboxes"
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Location = New System.Drawing.Point(60, 360)
        Me.NumericUpDown5.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(55, 23)
        Me.NumericUpDown5.TabIndex = 43
        Me.NumericUpDown5.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(57, 339)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(226, 16)
        Me.Label36.TabIndex = 34
        Me.Label36.Text = "otherwise, split to two columns if over"
        '
        'CheckBox42
        '
        Me.CheckBox42.AutoSize = True
        Me.CheckBox42.Location = New System.Drawing.Point(30, 290)
        Me.CheckBox42.Name = "CheckBox42"
        Me.CheckBox42.Size = New System.Drawing.Size(253, 20)
        Me.CheckBox42.TabIndex = 33
        Me.CheckBox42.Text = "Show separators, if any made by editor"
        Me.CheckBox42.UseVisualStyleBackColor = True
        '
        'CheckBox38
        '
        Me.CheckBox38.AutoSize = True
        Me.CheckBox38.Location = New System.Drawing.Point(30, 160)
        Me.CheckBox38.Name = "CheckBox38"
        Me.CheckBox38.Size = New System.Drawing.Size(242, 20)
        Me.CheckBox38.TabIndex = 32
        Me.CheckBox38.Text = "Indicate app that currently processing"
        Me.CheckBox38.UseVisualStyleBackColor = True
        '
        'CheckBox36
        '
        Me.CheckBox36.AutoSize = True
        Me.CheckBox36.Location = New System.Drawing.Point(30, 212)
        Me.CheckBox36.Name = "CheckBox36"
        Me.CheckBox36.Size = New System.Drawing.Size(115, 20)
        Me.CheckBox36.TabIndex = 30
        Me.CheckBox36.Text = "Grayscale icons"
        Me.CheckBox36.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        Me.CheckBox20.AutoSize = True
        Me.CheckBox20.Location = New System.Drawing.Point(30, 134)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(234, 20)
        Me.CheckBox20.TabIndex = 27
        Me.CheckBox20.Text = "Colorize numbers over zero in red *"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'CheckBox18
        '
        Me.CheckBox18.AutoSize = True
        Me.CheckBox18.Location = New System.Drawing.Point(30, 108)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(242, 20)
        Me.CheckBox18.TabIndex = 26
        Me.CheckBox18.Text = "Show refresh icon over an app icon *"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(30, 82)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(301, 20)
        Me.CheckBox14.TabIndex = 24
        Me.CheckBox14.Text = "Show alert icon over an app icon if any issues *"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(30, 56)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox9.TabIndex = 23
        Me.CheckBox9.Text = "Larger font"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(30, 316)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(254, 20)
        Me.CheckBox8.TabIndex = 22
        Me.CheckBox8.Text = "Always show checkboxes in one column"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(30, 264)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(415, 20)
        Me.CheckBox7.TabIndex = 20
        Me.CheckBox7.Text = "Smaller font for checkboxes and counters (more info on the screen)"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(30, 30)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(230, 20)
        Me.CheckBox4.TabIndex = 17
        Me.CheckBox4.Text = "Show trash icon over an app icon *"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(30, 238)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(221, 20)
        Me.CheckBox1.TabIndex = 16
        Me.CheckBox1.Text = "Show info tooltip over checkboxes"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TabPage3_Stats
        '
        Me.TabPage3_Stats.Controls.Add(Me.Label5)
        Me.TabPage3_Stats.Controls.Add(Me.NumericUpDown3)
        Me.TabPage3_Stats.Controls.Add(Me.CheckBox33)
        Me.TabPage3_Stats.Controls.Add(Me.CheckBox16)
        Me.TabPage3_Stats.Controls.Add(Me.CheckBox29)
        Me.TabPage3_Stats.Controls.Add(Me.CheckBox17)
        Me.TabPage3_Stats.Controls.Add(Me.Label23)
        Me.TabPage3_Stats.Controls.Add(Me.Label18)
        Me.TabPage3_Stats.Controls.Add(Me.Label17)
        Me.TabPage3_Stats.Controls.Add(Me.LinkLabel2)
        Me.TabPage3_Stats.Controls.Add(Me.CheckBox15)
        Me.TabPage3_Stats.Location = New System.Drawing.Point(4, 46)
        Me.TabPage3_Stats.Name = "TabPage3_Stats"
        Me.TabPage3_Stats.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3_Stats.Size = New System.Drawing.Size(792, 470)
        Me.TabPage3_Stats.TabIndex = 2
        Me.TabPage3_Stats.Text = "Statistics"
        Me.TabPage3_Stats.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(127, 316)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 16)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "days"
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(60, 314)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {3650, 0, 0, 0})
        Me.NumericUpDown3.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(61, 23)
        Me.NumericUpDown3.TabIndex = 35
        Me.NumericUpDown3.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'CheckBox33
        '
        Me.CheckBox33.AutoSize = True
        Me.CheckBox33.Location = New System.Drawing.Point(30, 288)
        Me.CheckBox33.Name = "CheckBox33"
        Me.CheckBox33.Size = New System.Drawing.Size(437, 20)
        Me.CheckBox33.TabIndex = 30
        Me.CheckBox33.Text = "Show checkboxes where nothing deleted during specified period in gray"
        Me.CheckBox33.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.Location = New System.Drawing.Point(30, 210)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(315, 20)
        Me.CheckBox16.TabIndex = 24
        Me.CheckBox16.Text = "Show total number in human-friendly short format"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'CheckBox29
        '
        Me.CheckBox29.AutoSize = True
        Me.CheckBox29.Location = New System.Drawing.Point(30, 262)
        Me.CheckBox29.Name = "CheckBox29"
        Me.CheckBox29.Size = New System.Drawing.Size(410, 20)
        Me.CheckBox29.TabIndex = 28
        Me.CheckBox29.Text = "Show in tooltip statistics for selected area (decreases perfomance)"
        Me.CheckBox29.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Location = New System.Drawing.Point(30, 236)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(337, 20)
        Me.CheckBox17.TabIndex = 25
        Me.CheckBox17.Text = "Show other counters in human-friendly short format *"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(30, 30)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(719, 57)
        Me.Label23.TabIndex = 23
        Me.Label23.Text = "The program can remember number of bytes deleted"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label18.Location = New System.Drawing.Point(30, 149)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(52, 16)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "Label18"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label17.Location = New System.Drawing.Point(30, 124)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(52, 16)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Label17"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(30, 175)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(91, 16)
        Me.LinkLabel2.TabIndex = 19
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Clear statistics"
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Location = New System.Drawing.Point(30, 90)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(130, 20)
        Me.CheckBox15.TabIndex = 18
        Me.CheckBox15.Text = "Enable statistics *"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'TabPage5_SecDel
        '
        Me.TabPage5_SecDel.Controls.Add(Me.LinkLabel18)
        Me.TabPage5_SecDel.Controls.Add(Me.Label46)
        Me.TabPage5_SecDel.Controls.Add(Me.PictureBox20)
        Me.TabPage5_SecDel.Controls.Add(Me.PictureBox19)
        Me.TabPage5_SecDel.Controls.Add(Me.PictureBox16)
        Me.TabPage5_SecDel.Controls.Add(Me.Label45)
        Me.TabPage5_SecDel.Controls.Add(Me.CheckBox34)
        Me.TabPage5_SecDel.Controls.Add(Me.CheckBox45)
        Me.TabPage5_SecDel.Controls.Add(Me.CheckBox46)
        Me.TabPage5_SecDel.Controls.Add(Me.NumericUpDown6)
        Me.TabPage5_SecDel.Controls.Add(Me.PictureBox10)
        Me.TabPage5_SecDel.Controls.Add(Me.Label40)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton11)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton10)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton9)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton8)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton7)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton6)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton5)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton4)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton3)
        Me.TabPage5_SecDel.Controls.Add(Me.RadioButton2)
        Me.TabPage5_SecDel.Controls.Add(Me.Label25)
        Me.TabPage5_SecDel.Controls.Add(Me.NumericUpDown1)
        Me.TabPage5_SecDel.Controls.Add(Me.CheckBox23)
        Me.TabPage5_SecDel.Location = New System.Drawing.Point(4, 46)
        Me.TabPage5_SecDel.Name = "TabPage5_SecDel"
        Me.TabPage5_SecDel.Size = New System.Drawing.Size(792, 470)
        Me.TabPage5_SecDel.TabIndex = 4
        Me.TabPage5_SecDel.Text = "Secure delete"
        Me.TabPage5_SecDel.UseVisualStyleBackColor = True
        '
        'LinkLabel18
        '
        Me.LinkLabel18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel18.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel18.Location = New System.Drawing.Point(352, 403)
        Me.LinkLabel18.Name = "LinkLabel18"
        Me.LinkLabel18.Size = New System.Drawing.Size(400, 23)
        Me.LinkLabel18.TabIndex = 76
        Me.LinkLabel18.TabStop = True
        Me.LinkLabel18.Text = "Explanation of this ..."
        Me.LinkLabel18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label46.Location = New System.Drawing.Point(27, 290)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(120, 16)
        Me.Label46.TabIndex = 75
        Me.Label46.Text = "Security protocol"
        '
        'PictureBox20
        '
        Me.PictureBox20.Image = Global.My.Resources.Resources.pro
        Me.PictureBox20.Location = New System.Drawing.Point(5, 165)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox20.TabIndex = 74
        Me.PictureBox20.TabStop = False
        '
        'PictureBox19
        '
        Me.PictureBox19.Image = Global.My.Resources.Resources.pro
        Me.PictureBox19.Location = New System.Drawing.Point(5, 139)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox19.TabIndex = 73
        Me.PictureBox19.TabStop = False
        '
        'PictureBox16
        '
        Me.PictureBox16.Image = Global.My.Resources.Resources.pro
        Me.PictureBox16.Location = New System.Drawing.Point(5, 113)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox16.TabIndex = 72
        Me.PictureBox16.TabStop = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(131, 189)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(20, 16)
        Me.Label45.TabIndex = 71
        Me.Label45.Text = "%"
        '
        'CheckBox34
        '
        Me.CheckBox34.AutoSize = True
        Me.CheckBox34.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CheckBox34.Location = New System.Drawing.Point(30, 109)
        Me.CheckBox34.Name = "CheckBox34"
        Me.CheckBox34.Size = New System.Drawing.Size(242, 20)
        Me.CheckBox34.TabIndex = 68
        Me.CheckBox34.Text = "RenameToRandomNameBeforeDelete"
        Me.CheckBox34.UseVisualStyleBackColor = True
        '
        'CheckBox45
        '
        Me.CheckBox45.AutoSize = True
        Me.CheckBox45.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CheckBox45.Location = New System.Drawing.Point(30, 135)
        Me.CheckBox45.Name = "CheckBox45"
        Me.CheckBox45.Size = New System.Drawing.Size(161, 20)
        Me.CheckBox45.TabIndex = 69
        Me.CheckBox45.Text = "ChangeFileDatesToPast"
        Me.CheckBox45.UseVisualStyleBackColor = True
        '
        'CheckBox46
        '
        Me.CheckBox46.AutoSize = True
        Me.CheckBox46.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CheckBox46.Location = New System.Drawing.Point(30, 161)
        Me.CheckBox46.Name = "CheckBox46"
        Me.CheckBox46.Size = New System.Drawing.Size(265, 20)
        Me.CheckBox46.TabIndex = 70
        Me.CheckBox46.Text = "WriteRandomCharactersToRandomPlaces"
        Me.CheckBox46.UseVisualStyleBackColor = True
        '
        'NumericUpDown6
        '
        Me.NumericUpDown6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.NumericUpDown6.Location = New System.Drawing.Point(60, 187)
        Me.NumericUpDown6.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Size = New System.Drawing.Size(65, 23)
        Me.NumericUpDown6.TabIndex = 67
        Me.NumericUpDown6.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = Global.My.Resources.Resources.pro
        Me.PictureBox10.Location = New System.Drawing.Point(5, 220)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox10.TabIndex = 34
        Me.PictureBox10.TabStop = False
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label40.Location = New System.Drawing.Point(30, 30)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(722, 76)
        Me.Label40.TabIndex = 66
        Me.Label40.Text = "Make deleted data unrecoverable"
        '
        'RadioButton11
        '
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Location = New System.Drawing.Point(409, 336)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(65, 20)
        Me.RadioButton11.TabIndex = 64
        Me.RadioButton11.Text = "CPRNG"
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(212, 376)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(74, 20)
        Me.RadioButton10.TabIndex = 63
        Me.RadioButton10.Text = "US 5020"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(212, 356)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(102, 20)
        Me.RadioButton9.TabIndex = 62
        Me.RadioButton9.Text = "US AR380-19"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(212, 336)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(164, 20)
        Me.RadioButton8.TabIndex = 61
        Me.RadioButton8.Text = "HMG Infosec Standard 5"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(212, 317)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton7.TabIndex = 60
        Me.RadioButton7.Text = "VSITR"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(409, 317)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(76, 20)
        Me.RadioButton6.TabIndex = 59
        Me.RadioButton6.Text = "Schneier"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(30, 376)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(140, 20)
        Me.RadioButton5.TabIndex = 58
        Me.RadioButton5.Text = "RCMP TSSIT OPS-II"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(30, 356)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(129, 20)
        Me.RadioButton4.TabIndex = 57
        Me.RadioButton4.Text = "GOST R 50739-95"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(30, 336)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(124, 20)
        Me.RadioButton3.TabIndex = 56
        Me.RadioButton3.Text = "Gutmann method"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(30, 316)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(114, 20)
        Me.RadioButton2.TabIndex = 55
        Me.RadioButton2.Text = "DoD 5220.22-M"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(131, 244)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(47, 16)
        Me.Label25.TabIndex = 54
        Me.Label25.Text = "passes"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(60, 241)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(65, 23)
        Me.NumericUpDown1.TabIndex = 53
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBox23
        '
        Me.CheckBox23.AutoSize = True
        Me.CheckBox23.Location = New System.Drawing.Point(30, 216)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(254, 20)
        Me.CheckBox23.TabIndex = 0
        Me.CheckBox23.Text = "Securely erase files to prevent recovery"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'TabPage6_Restore
        '
        Me.TabPage6_Restore.Controls.Add(Me.PictureBox17)
        Me.TabPage6_Restore.Controls.Add(Me.Label39)
        Me.TabPage6_Restore.Controls.Add(Me.LinkLabel9)
        Me.TabPage6_Restore.Controls.Add(Me.Label26)
        Me.TabPage6_Restore.Controls.Add(Me.Label35)
        Me.TabPage6_Restore.Controls.Add(Me.TextBox2)
        Me.TabPage6_Restore.Controls.Add(Me.LinkLabel8)
        Me.TabPage6_Restore.Controls.Add(Me.CheckBox24)
        Me.TabPage6_Restore.Location = New System.Drawing.Point(4, 46)
        Me.TabPage6_Restore.Name = "TabPage6_Restore"
        Me.TabPage6_Restore.Size = New System.Drawing.Size(792, 470)
        Me.TabPage6_Restore.TabIndex = 5
        Me.TabPage6_Restore.Text = "System restore"
        Me.TabPage6_Restore.UseVisualStyleBackColor = True
        '
        'PictureBox17
        '
        Me.PictureBox17.Image = Global.My.Resources.Resources.pro
        Me.PictureBox17.Location = New System.Drawing.Point(5, 109)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox17.TabIndex = 34
        Me.PictureBox17.TabStop = False
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label39.Location = New System.Drawing.Point(30, 30)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(722, 72)
        Me.Label39.TabIndex = 50
        Me.Label39.Text = "Create restore points"
        '
        'LinkLabel9
        '
        Me.LinkLabel9.AutoSize = True
        Me.LinkLabel9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel9.Location = New System.Drawing.Point(60, 139)
        Me.LinkLabel9.Name = "LinkLabel9"
        Me.LinkLabel9.Size = New System.Drawing.Size(42, 16)
        Me.LinkLabel9.TabIndex = 49
        Me.LinkLabel9.TabStop = True
        Me.LinkLabel9.Text = "config"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.Brown
        Me.Label26.Location = New System.Drawing.Point(60, 255)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(125, 16)
        Me.Label26.TabIndex = 48
        Me.Label26.Text = "admin right required"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(60, 191)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(71, 16)
        Me.Label35.TabIndex = 47
        Me.Label35.Text = "name of rp"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(63, 219)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(298, 23)
        Me.TextBox2.TabIndex = 46
        '
        'LinkLabel8
        '
        Me.LinkLabel8.AutoSize = True
        Me.LinkLabel8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel8.Location = New System.Drawing.Point(60, 164)
        Me.LinkLabel8.Name = "LinkLabel8"
        Me.LinkLabel8.Size = New System.Drawing.Size(79, 16)
        Me.LinkLabel8.TabIndex = 45
        Me.LinkLabel8.TabStop = True
        Me.LinkLabel8.Text = "wyn sys rest"
        '
        'CheckBox24
        '
        Me.CheckBox24.AutoSize = True
        Me.CheckBox24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CheckBox24.Location = New System.Drawing.Point(30, 105)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(229, 20)
        Me.CheckBox24.TabIndex = 44
        Me.CheckBox24.Text = "create restore point before cleanup"
        Me.CheckBox24.UseVisualStyleBackColor = True
        '
        'TabPage7_UserItems
        '
        Me.TabPage7_UserItems.Controls.Add(Me.Label4)
        Me.TabPage7_UserItems.Controls.Add(Me.ListView1)
        Me.TabPage7_UserItems.Controls.Add(Me.Button17)
        Me.TabPage7_UserItems.Controls.Add(Me.CheckBox26)
        Me.TabPage7_UserItems.Controls.Add(Me.CheckBox25)
        Me.TabPage7_UserItems.Controls.Add(Me.Label28)
        Me.TabPage7_UserItems.Controls.Add(Me.TextBox4)
        Me.TabPage7_UserItems.Controls.Add(Me.Label27)
        Me.TabPage7_UserItems.Controls.Add(Me.TextBox3)
        Me.TabPage7_UserItems.Controls.Add(Me.Button16)
        Me.TabPage7_UserItems.Controls.Add(Me.ListBox3)
        Me.TabPage7_UserItems.Location = New System.Drawing.Point(4, 46)
        Me.TabPage7_UserItems.Name = "TabPage7_UserItems"
        Me.TabPage7_UserItems.Size = New System.Drawing.Size(792, 470)
        Me.TabPage7_UserItems.TabIndex = 6
        Me.TabPage7_UserItems.Text = "User items"
        Me.TabPage7_UserItems.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(30, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(734, 57)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "You can specify your own areas to clean"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.Location = New System.Drawing.Point(30, 90)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowGroups = False
        Me.ListView1.Size = New System.Drawing.Size(734, 180)
        Me.ListView1.TabIndex = 14
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Path"
        Me.ColumnHeader1.Width = 300
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Item(s)"
        Me.ColumnHeader2.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Flags"
        Me.ColumnHeader3.Width = 150
        '
        'Button17
        '
        Me.Button17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button17.Location = New System.Drawing.Point(614, 381)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(150, 30)
        Me.Button17.TabIndex = 13
        Me.Button17.Text = "Add"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'CheckBox26
        '
        Me.CheckBox26.AutoSize = True
        Me.CheckBox26.Location = New System.Drawing.Point(291, 391)
        Me.CheckBox26.Name = "CheckBox26"
        Me.CheckBox26.Size = New System.Drawing.Size(144, 20)
        Me.CheckBox26.TabIndex = 12
        Me.CheckBox26.Text = "Delete top level item"
        Me.CheckBox26.UseVisualStyleBackColor = True
        '
        'CheckBox25
        '
        Me.CheckBox25.AutoSize = True
        Me.CheckBox25.Location = New System.Drawing.Point(291, 335)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.Size = New System.Drawing.Size(136, 20)
        Me.CheckBox25.TabIndex = 11
        Me.CheckBox25.Text = "Include sub-folders"
        Me.CheckBox25.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(28, 372)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(234, 16)
        Me.Label28.TabIndex = 10
        Me.Label28.Text = "File(s) or registry keys (* to include all)"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(30, 391)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(255, 23)
        Me.TextBox4.TabIndex = 9
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(27, 316)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(222, 16)
        Me.Label27.TabIndex = 8
        Me.Label27.Text = "Path (to folder/files or in the registry)"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(30, 335)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(255, 23)
        Me.TextBox3.TabIndex = 7
        '
        'Button16
        '
        Me.Button16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button16.Location = New System.Drawing.Point(564, 276)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(200, 30)
        Me.Button16.TabIndex = 6
        Me.Button16.Text = "Delete selected"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.ItemHeight = 16
        Me.ListBox3.Location = New System.Drawing.Point(636, 355)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(91, 20)
        Me.ListBox3.TabIndex = 0
        Me.ListBox3.Visible = False
        '
        'TabPage8_Sort
        '
        Me.TabPage8_Sort.Controls.Add(Me.PictureBox11)
        Me.TabPage8_Sort.Controls.Add(Me.Label19)
        Me.TabPage8_Sort.Controls.Add(Me.CheckBox28)
        Me.TabPage8_Sort.Controls.Add(Me.Button19)
        Me.TabPage8_Sort.Controls.Add(Me.Button18)
        Me.TabPage8_Sort.Controls.Add(Me.ListBox4)
        Me.TabPage8_Sort.Location = New System.Drawing.Point(4, 46)
        Me.TabPage8_Sort.Name = "TabPage8_Sort"
        Me.TabPage8_Sort.Size = New System.Drawing.Size(792, 470)
        Me.TabPage8_Sort.TabIndex = 7
        Me.TabPage8_Sort.Text = "Sorting"
        Me.TabPage8_Sort.UseVisualStyleBackColor = True
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = Global.My.Resources.Resources.pro
        Me.PictureBox11.Location = New System.Drawing.Point(5, 94)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox11.TabIndex = 34
        Me.PictureBox11.TabStop = False
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label19.Location = New System.Drawing.Point(30, 30)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(722, 52)
        Me.Label19.TabIndex = 47
        Me.Label19.Text = "You can sort apps in advanced view"
        '
        'CheckBox28
        '
        Me.CheckBox28.AutoSize = True
        Me.CheckBox28.Location = New System.Drawing.Point(30, 90)
        Me.CheckBox28.Name = "CheckBox28"
        Me.CheckBox28.Size = New System.Drawing.Size(190, 20)
        Me.CheckBox28.TabIndex = 17
        Me.CheckBox28.Text = "Sort apps on advanced page"
        Me.CheckBox28.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button19.Location = New System.Drawing.Point(278, 156)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(120, 30)
        Me.Button19.TabIndex = 7
        Me.Button19.Text = "Down"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button18.Location = New System.Drawing.Point(278, 120)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(120, 30)
        Me.Button18.TabIndex = 6
        Me.Button18.Text = "Up"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.ItemHeight = 16
        Me.ListBox4.Location = New System.Drawing.Point(60, 120)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(203, 228)
        Me.ListBox4.TabIndex = 0
        '
        'TabPage9_Exclude
        '
        Me.TabPage9_Exclude.Controls.Add(Me.Label8)
        Me.TabPage9_Exclude.Controls.Add(Me.Button21)
        Me.TabPage9_Exclude.Controls.Add(Me.Button20)
        Me.TabPage9_Exclude.Controls.Add(Me.ListBox2)
        Me.TabPage9_Exclude.Location = New System.Drawing.Point(4, 46)
        Me.TabPage9_Exclude.Name = "TabPage9_Exclude"
        Me.TabPage9_Exclude.Size = New System.Drawing.Size(792, 470)
        Me.TabPage9_Exclude.TabIndex = 8
        Me.TabPage9_Exclude.Text = "Exclude"
        Me.TabPage9_Exclude.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(30, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(719, 48)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Your own exclusion KEYWORDS"
        '
        'Button21
        '
        Me.Button21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button21.Location = New System.Drawing.Point(321, 90)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(120, 30)
        Me.Button21.TabIndex = 27
        Me.Button21.Text = "Add"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button20.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button20.Location = New System.Drawing.Point(321, 126)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(120, 30)
        Me.Button20.TabIndex = 26
        Me.Button20.Text = "Delete"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 16
        Me.ListBox2.Location = New System.Drawing.Point(33, 90)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(266, 212)
        Me.ListBox2.TabIndex = 25
        '
        'TabPage4_Hidden
        '
        Me.TabPage4_Hidden.Controls.Add(Me.Label22)
        Me.TabPage4_Hidden.Controls.Add(Me.Label21)
        Me.TabPage4_Hidden.Controls.Add(Me.Label20)
        Me.TabPage4_Hidden.Controls.Add(Me.Button12)
        Me.TabPage4_Hidden.Controls.Add(Me.ListBox1)
        Me.TabPage4_Hidden.Location = New System.Drawing.Point(4, 46)
        Me.TabPage4_Hidden.Name = "TabPage4_Hidden"
        Me.TabPage4_Hidden.Size = New System.Drawing.Size(792, 470)
        Me.TabPage4_Hidden.TabIndex = 3
        Me.TabPage4_Hidden.Text = "Hidden apps"
        Me.TabPage4_Hidden.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(31, 70)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(460, 16)
        Me.Label22.TabIndex = 24
        Me.Label22.Text = "If you will unide an app, it will appear again (if installed) after program resta" &
    "rt."
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(31, 96)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(271, 16)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "Below is a list of hidden apps (hidden by you)."
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(30, 30)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(734, 40)
        Me.Label20.TabIndex = 22
        Me.Label20.Text = "In advanced view you can choose supported app to hide it from cleaning list."
        '
        'Button12
        '
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button12.Location = New System.Drawing.Point(34, 359)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(150, 30)
        Me.Button12.TabIndex = 21
        Me.Button12.Text = "Unhide selected"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Location = New System.Drawing.Point(34, 124)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(230, 228)
        Me.ListBox1.TabIndex = 19
        '
        'TabPage10_AutoExclude
        '
        Me.TabPage10_AutoExclude.Controls.Add(Me.LinkLabel16)
        Me.TabPage10_AutoExclude.Controls.Add(Me.LinkLabel13)
        Me.TabPage10_AutoExclude.Controls.Add(Me.PictureBox15)
        Me.TabPage10_AutoExclude.Controls.Add(Me.PictureBox14)
        Me.TabPage10_AutoExclude.Controls.Add(Me.Label6)
        Me.TabPage10_AutoExclude.Controls.Add(Me.Label30)
        Me.TabPage10_AutoExclude.Controls.Add(Me.CheckBox31)
        Me.TabPage10_AutoExclude.Controls.Add(Me.CheckBox32)
        Me.TabPage10_AutoExclude.Controls.Add(Me.LinkLabel6)
        Me.TabPage10_AutoExclude.Controls.Add(Me.LinkLabel7)
        Me.TabPage10_AutoExclude.Location = New System.Drawing.Point(4, 46)
        Me.TabPage10_AutoExclude.Name = "TabPage10_AutoExclude"
        Me.TabPage10_AutoExclude.Size = New System.Drawing.Size(792, 470)
        Me.TabPage10_AutoExclude.TabIndex = 9
        Me.TabPage10_AutoExclude.Text = "Auto Exclude"
        Me.TabPage10_AutoExclude.UseVisualStyleBackColor = True
        '
        'LinkLabel16
        '
        Me.LinkLabel16.AutoSize = True
        Me.LinkLabel16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel16.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel16.Location = New System.Drawing.Point(30, 102)
        Me.LinkLabel16.Name = "LinkLabel16"
        Me.LinkLabel16.Size = New System.Drawing.Size(128, 16)
        Me.LinkLabel16.TabIndex = 48
        Me.LinkLabel16.TabStop = True
        Me.LinkLabel16.Text = "Explanation of this ..."
        '
        'LinkLabel13
        '
        Me.LinkLabel13.AutoSize = True
        Me.LinkLabel13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel13.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel13.Location = New System.Drawing.Point(30, 270)
        Me.LinkLabel13.Name = "LinkLabel13"
        Me.LinkLabel13.Size = New System.Drawing.Size(275, 16)
        Me.LinkLabel13.TabIndex = 35
        Me.LinkLabel13.TabStop = True
        Me.LinkLabel13.Text = "What to do if some zone have cleaning issues?"
        '
        'PictureBox15
        '
        Me.PictureBox15.Image = Global.My.Resources.Resources.pro
        Me.PictureBox15.Location = New System.Drawing.Point(5, 158)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox15.TabIndex = 34
        Me.PictureBox15.TabStop = False
        '
        'PictureBox14
        '
        Me.PictureBox14.Image = Global.My.Resources.Resources.pro
        Me.PictureBox14.Location = New System.Drawing.Point(5, 132)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox14.TabIndex = 34
        Me.PictureBox14.TabStop = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(30, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(722, 74)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Some files are busy all the time"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(30, 214)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(52, 16)
        Me.Label30.TabIndex = 29
        Me.Label30.Text = "Label30"
        '
        'CheckBox31
        '
        Me.CheckBox31.AutoSize = True
        Me.CheckBox31.Location = New System.Drawing.Point(30, 128)
        Me.CheckBox31.Name = "CheckBox31"
        Me.CheckBox31.Size = New System.Drawing.Size(350, 20)
        Me.CheckBox31.TabIndex = 8
        Me.CheckBox31.Text = "Automatically add problem files (folders) to exclusion list"
        Me.CheckBox31.UseVisualStyleBackColor = True
        '
        'CheckBox32
        '
        Me.CheckBox32.AutoSize = True
        Me.CheckBox32.Location = New System.Drawing.Point(30, 154)
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.Size = New System.Drawing.Size(245, 20)
        Me.CheckBox32.TabIndex = 28
        Me.CheckBox32.Text = "Reset rules every month automatically"
        Me.CheckBox32.UseVisualStyleBackColor = True
        '
        'LinkLabel6
        '
        Me.LinkLabel6.AutoSize = True
        Me.LinkLabel6.Location = New System.Drawing.Point(30, 186)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(174, 16)
        Me.LinkLabel6.TabIndex = 23
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Text = "Reset all auto exclusion rules"
        '
        'LinkLabel7
        '
        Me.LinkLabel7.AutoSize = True
        Me.LinkLabel7.Location = New System.Drawing.Point(30, 242)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(153, 16)
        Me.LinkLabel7.TabIndex = 24
        Me.LinkLabel7.TabStop = True
        Me.LinkLabel7.Text = "View auto exclusion rules"
        '
        'TabPage11_AutoDeselect
        '
        Me.TabPage11_AutoDeselect.Controls.Add(Me.LinkLabel15)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.PictureBox13)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.PictureBox12)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.Label7)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.Label38)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.LinkLabel10)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.Label31)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.NumericUpDown4)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.Label32)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.CheckBox41)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.Label34)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.Label33)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.NumericUpDown2)
        Me.TabPage11_AutoDeselect.Controls.Add(Me.CheckBox35)
        Me.TabPage11_AutoDeselect.Location = New System.Drawing.Point(4, 46)
        Me.TabPage11_AutoDeselect.Name = "TabPage11_AutoDeselect"
        Me.TabPage11_AutoDeselect.Size = New System.Drawing.Size(792, 470)
        Me.TabPage11_AutoDeselect.TabIndex = 10
        Me.TabPage11_AutoDeselect.Text = "Auto Deselect"
        Me.TabPage11_AutoDeselect.UseVisualStyleBackColor = True
        '
        'LinkLabel15
        '
        Me.LinkLabel15.AutoSize = True
        Me.LinkLabel15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel15.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel15.Location = New System.Drawing.Point(27, 102)
        Me.LinkLabel15.Name = "LinkLabel15"
        Me.LinkLabel15.Size = New System.Drawing.Size(128, 16)
        Me.LinkLabel15.TabIndex = 47
        Me.LinkLabel15.TabStop = True
        Me.LinkLabel15.Text = "Explanation of this...."
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = Global.My.Resources.Resources.pro
        Me.PictureBox13.Location = New System.Drawing.Point(5, 232)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox13.TabIndex = 34
        Me.PictureBox13.TabStop = False
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = Global.My.Resources.Resources.pro
        Me.PictureBox12.Location = New System.Drawing.Point(5, 134)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(24, 11)
        Me.PictureBox12.TabIndex = 34
        Me.PictureBox12.TabStop = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.Location = New System.Drawing.Point(30, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(722, 78)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "If in some area no tracks why you need it"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(57, 317)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(165, 16)
        Me.Label38.TabIndex = 45
        Me.Label38.Text = "Automatically deselected: 0"
        '
        'LinkLabel10
        '
        Me.LinkLabel10.AutoSize = True
        Me.LinkLabel10.Location = New System.Drawing.Point(57, 345)
        Me.LinkLabel10.Name = "LinkLabel10"
        Me.LinkLabel10.Size = New System.Drawing.Size(197, 16)
        Me.LinkLabel10.TabIndex = 44
        Me.LinkLabel10.TabStop = True
        Me.LinkLabel10.Text = "Select previously deselected now"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(127, 256)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(34, 16)
        Me.Label31.TabIndex = 43
        Me.Label31.Text = "days"
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(60, 254)
        Me.NumericUpDown4.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.NumericUpDown4.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(61, 23)
        Me.NumericUpDown4.TabIndex = 42
        Me.NumericUpDown4.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(57, 291)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(564, 16)
        Me.Label32.TabIndex = 41
        Me.Label32.Text = "If after selecting back checkbox have no garbage we will deselect it again for ne" &
    "xt period of time."
        '
        'CheckBox41
        '
        Me.CheckBox41.AutoSize = True
        Me.CheckBox41.Location = New System.Drawing.Point(30, 228)
        Me.CheckBox41.Name = "CheckBox41"
        Me.CheckBox41.Size = New System.Drawing.Size(374, 20)
        Me.CheckBox41.TabIndex = 39
        Me.CheckBox41.Text = "Auto select checkboxes back after deselection after period of"
        Me.CheckBox41.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(57, 189)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(172, 16)
        Me.Label34.TabIndex = 38
        Me.Label34.Text = "Check performed once a day"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(127, 161)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(34, 16)
        Me.Label33.TabIndex = 37
        Me.Label33.Text = "days"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(60, 159)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(61, 23)
        Me.NumericUpDown2.TabIndex = 36
        Me.NumericUpDown2.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'CheckBox35
        '
        Me.CheckBox35.AutoSize = True
        Me.CheckBox35.Location = New System.Drawing.Point(30, 130)
        Me.CheckBox35.Name = "CheckBox35"
        Me.CheckBox35.Size = New System.Drawing.Size(369, 20)
        Me.CheckBox35.TabIndex = 35
        Me.CheckBox35.Text = "Auto deselect checkboxes if nothing deleted within period of"
        Me.CheckBox35.UseVisualStyleBackColor = True
        '
        'TabPage12_Database
        '
        Me.TabPage12_Database.Controls.Add(Me.LinkLabel19)
        Me.TabPage12_Database.Controls.Add(Me.Label44)
        Me.TabPage12_Database.Controls.Add(Me.Label43)
        Me.TabPage12_Database.Controls.Add(Me.Label42)
        Me.TabPage12_Database.Controls.Add(Me.Label41)
        Me.TabPage12_Database.Location = New System.Drawing.Point(4, 46)
        Me.TabPage12_Database.Name = "TabPage12_Database"
        Me.TabPage12_Database.Size = New System.Drawing.Size(792, 470)
        Me.TabPage12_Database.TabIndex = 12
        Me.TabPage12_Database.Text = "Database"
        Me.TabPage12_Database.UseVisualStyleBackColor = True
        '
        'LinkLabel19
        '
        Me.LinkLabel19.AutoSize = True
        Me.LinkLabel19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel19.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel19.Location = New System.Drawing.Point(30, 150)
        Me.LinkLabel19.Name = "LinkLabel19"
        Me.LinkLabel19.Size = New System.Drawing.Size(116, 16)
        Me.LinkLabel19.TabIndex = 48
        Me.LinkLabel19.TabStop = True
        Me.LinkLabel19.Text = "What does it mean"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label44.Location = New System.Drawing.Point(30, 120)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(52, 16)
        Me.Label44.TabIndex = 37
        Me.Label44.Text = "Label44"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label43.Location = New System.Drawing.Point(30, 90)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(58, 16)
        Me.Label43.TabIndex = 36
        Me.Label43.Text = "Label43"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label42.Location = New System.Drawing.Point(30, 60)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(52, 16)
        Me.Label42.TabIndex = 35
        Me.Label42.Text = "Label42"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label41.Location = New System.Drawing.Point(30, 30)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(58, 16)
        Me.Label41.TabIndex = 34
        Me.Label41.Text = "Label41"
        '
        'Button6
        '
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button6.Location = New System.Drawing.Point(670, 584)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(150, 30)
        Me.Button6.TabIndex = 5
        Me.Button6.Text = "Apply"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Panel6_SIMPLE_MODE
        '
        Me.Panel6_SIMPLE_MODE.BackColor = System.Drawing.Color.White
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.funPro1)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.Panel2)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.CheckBox21)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.Label9)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.Button10)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.CheckBox10)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.quoteOfTheDay1)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.ProgressBar1)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.Button8)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.Button7)
        Me.Panel6_SIMPLE_MODE.Controls.Add(Me.grandTotalBytes2)
        Me.Panel6_SIMPLE_MODE.Location = New System.Drawing.Point(12, 12)
        Me.Panel6_SIMPLE_MODE.Name = "Panel6_SIMPLE_MODE"
        Me.Panel6_SIMPLE_MODE.Size = New System.Drawing.Size(860, 645)
        Me.Panel6_SIMPLE_MODE.TabIndex = 4
        '
        'funPro1
        '
        Me.funPro1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.funPro1.Location = New System.Drawing.Point(100, 40)
        Me.funPro1.Name = "funPro1"
        Me.funPro1.Size = New System.Drawing.Size(660, 35)
        Me.funPro1.TabIndex = 25
        Me.funPro1.TabStop = True
        Me.funPro1.Text = "LinkLabel11"
        Me.funPro1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Green
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(860, 30)
        Me.Panel2.TabIndex = 23
        '
        'CheckBox21
        '
        Me.CheckBox21.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox21.ForeColor = System.Drawing.Color.Gray
        Me.CheckBox21.Location = New System.Drawing.Point(432, 436)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(249, 17)
        Me.CheckBox21.TabIndex = 16
        Me.CheckBox21.Text = "... and shut down"
        Me.CheckBox21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.DimGray
        Me.Label9.Location = New System.Drawing.Point(1, 300)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(858, 60)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "xxx"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.Green
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button10.ForeColor = System.Drawing.Color.White
        Me.Button10.Location = New System.Drawing.Point(510, 400)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(170, 30)
        Me.Button10.TabIndex = 14
        Me.Button10.Text = "Delete"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'CheckBox10
        '
        Me.CheckBox10.ForeColor = System.Drawing.Color.Gray
        Me.CheckBox10.Location = New System.Drawing.Point(181, 436)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(246, 17)
        Me.CheckBox10.TabIndex = 13
        Me.CheckBox10.Text = "Always start in Advanced mode"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'quoteOfTheDay1
        '
        Me.quoteOfTheDay1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.quoteOfTheDay1.Location = New System.Drawing.Point(100, 580)
        Me.quoteOfTheDay1.Name = "quoteOfTheDay1"
        Me.quoteOfTheDay1.Size = New System.Drawing.Size(660, 44)
        Me.quoteOfTheDay1.TabIndex = 12
        Me.quoteOfTheDay1.Text = "quote of the day 1"
        Me.quoteOfTheDay1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(-5, 635)
        Me.ProgressBar1.MarqueeAnimationSpeed = 20
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(870, 10)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 7
        Me.ProgressBar1.Visible = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.White
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button8.Location = New System.Drawing.Point(356, 400)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(150, 30)
        Me.Button8.TabIndex = 6
        Me.Button8.Text = "Settings"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.White
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button7.Location = New System.Drawing.Point(181, 400)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(170, 30)
        Me.Button7.TabIndex = 5
        Me.Button7.Text = "Advanced"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'grandTotalBytes2
        '
        Me.grandTotalBytes2.Font = New System.Drawing.Font("Trebuchet MS", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.grandTotalBytes2.Location = New System.Drawing.Point(1, 230)
        Me.grandTotalBytes2.Name = "grandTotalBytes2"
        Me.grandTotalBytes2.Size = New System.Drawing.Size(858, 57)
        Me.grandTotalBytes2.TabIndex = 3
        Me.grandTotalBytes2.Text = "xxx"
        Me.grandTotalBytes2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Panel7_PRE_DELETE
        '
        Me.Panel7_PRE_DELETE.BackColor = System.Drawing.Color.White
        Me.Panel7_PRE_DELETE.Controls.Add(Me.Panel7)
        Me.Panel7_PRE_DELETE.Controls.Add(Me.funStartsLabel)
        Me.Panel7_PRE_DELETE.Location = New System.Drawing.Point(1108, 86)
        Me.Panel7_PRE_DELETE.Name = "Panel7_PRE_DELETE"
        Me.Panel7_PRE_DELETE.Size = New System.Drawing.Size(860, 645)
        Me.Panel7_PRE_DELETE.TabIndex = 5
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Green
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(860, 30)
        Me.Panel7.TabIndex = 25
        '
        'funStartsLabel
        '
        Me.funStartsLabel.Font = New System.Drawing.Font("Trebuchet MS", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.funStartsLabel.ForeColor = System.Drawing.Color.DimGray
        Me.funStartsLabel.Location = New System.Drawing.Point(1, 300)
        Me.funStartsLabel.Name = "funStartsLabel"
        Me.funStartsLabel.Size = New System.Drawing.Size(858, 60)
        Me.funStartsLabel.TabIndex = 4
        Me.funStartsLabel.Text = "fun"
        Me.funStartsLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel8_DELETING
        '
        Me.Panel8_DELETING.BackColor = System.Drawing.Color.White
        Me.Panel8_DELETING.Controls.Add(Me.Panel5)
        Me.Panel8_DELETING.Controls.Add(Me.PictureBoxDELETING)
        Me.Panel8_DELETING.Controls.Add(Me.ProgressBar_ALWAYS_ON)
        Me.Panel8_DELETING.Controls.Add(Me.quoteOfTheDay2)
        Me.Panel8_DELETING.Controls.Add(Me.Button12_INTERRUPT_CLEANING)
        Me.Panel8_DELETING.Controls.Add(Me.grandTotalBytes3)
        Me.Panel8_DELETING.Location = New System.Drawing.Point(949, 242)
        Me.Panel8_DELETING.Name = "Panel8_DELETING"
        Me.Panel8_DELETING.Size = New System.Drawing.Size(860, 645)
        Me.Panel8_DELETING.TabIndex = 6
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Green
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(860, 30)
        Me.Panel5.TabIndex = 24
        '
        'PictureBoxDELETING
        '
        Me.PictureBoxDELETING.Location = New System.Drawing.Point(380, 200)
        Me.PictureBoxDELETING.Name = "PictureBoxDELETING"
        Me.PictureBoxDELETING.Size = New System.Drawing.Size(100, 100)
        Me.PictureBoxDELETING.TabIndex = 15
        Me.PictureBoxDELETING.TabStop = False
        '
        'ProgressBar_ALWAYS_ON
        '
        Me.ProgressBar_ALWAYS_ON.Location = New System.Drawing.Point(-5, 635)
        Me.ProgressBar_ALWAYS_ON.MarqueeAnimationSpeed = 20
        Me.ProgressBar_ALWAYS_ON.Name = "ProgressBar_ALWAYS_ON"
        Me.ProgressBar_ALWAYS_ON.Size = New System.Drawing.Size(870, 10)
        Me.ProgressBar_ALWAYS_ON.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar_ALWAYS_ON.TabIndex = 14
        '
        'quoteOfTheDay2
        '
        Me.quoteOfTheDay2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.quoteOfTheDay2.Location = New System.Drawing.Point(100, 580)
        Me.quoteOfTheDay2.Name = "quoteOfTheDay2"
        Me.quoteOfTheDay2.Size = New System.Drawing.Size(660, 44)
        Me.quoteOfTheDay2.TabIndex = 13
        Me.quoteOfTheDay2.Text = "quote of the day 2"
        Me.quoteOfTheDay2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Button12_INTERRUPT_CLEANING
        '
        Me.Button12_INTERRUPT_CLEANING.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button12_INTERRUPT_CLEANING.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button12_INTERRUPT_CLEANING.Location = New System.Drawing.Point(355, 430)
        Me.Button12_INTERRUPT_CLEANING.Name = "Button12_INTERRUPT_CLEANING"
        Me.Button12_INTERRUPT_CLEANING.Size = New System.Drawing.Size(150, 30)
        Me.Button12_INTERRUPT_CLEANING.TabIndex = 7
        Me.Button12_INTERRUPT_CLEANING.Text = "Stop"
        Me.Button12_INTERRUPT_CLEANING.UseVisualStyleBackColor = True
        '
        'grandTotalBytes3
        '
        Me.grandTotalBytes3.Font = New System.Drawing.Font("Trebuchet MS", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.grandTotalBytes3.Location = New System.Drawing.Point(1, 330)
        Me.grandTotalBytes3.Name = "grandTotalBytes3"
        Me.grandTotalBytes3.Size = New System.Drawing.Size(858, 57)
        Me.grandTotalBytes3.TabIndex = 4
        Me.grandTotalBytes3.Text = "xxx"
        Me.grandTotalBytes3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel9_DONE
        '
        Me.Panel9_DONE.BackColor = System.Drawing.Color.White
        Me.Panel9_DONE.Controls.Add(Me.LinkLabel11)
        Me.Panel9_DONE.Controls.Add(Me.Panel6)
        Me.Panel9_DONE.Controls.Add(Me.defragReminderLink)
        Me.Panel9_DONE.Controls.Add(Me.Label24)
        Me.Panel9_DONE.Controls.Add(Me.LinkLabel1)
        Me.Panel9_DONE.Controls.Add(Me.Label15)
        Me.Panel9_DONE.Controls.Add(Me.Label14)
        Me.Panel9_DONE.Controls.Add(Me.Label13)
        Me.Panel9_DONE.Controls.Add(Me.Label12)
        Me.Panel9_DONE.Controls.Add(Me.Label11)
        Me.Panel9_DONE.Controls.Add(Me.Button14)
        Me.Panel9_DONE.Controls.Add(Me.Button13)
        Me.Panel9_DONE.Controls.Add(Me.Label10)
        Me.Panel9_DONE.Controls.Add(Me.quoteOfTheDay3)
        Me.Panel9_DONE.Controls.Add(Me.funPro3)
        Me.Panel9_DONE.Controls.Add(Me.LinkLabel17)
        Me.Panel9_DONE.Location = New System.Drawing.Point(1034, 138)
        Me.Panel9_DONE.Name = "Panel9_DONE"
        Me.Panel9_DONE.Size = New System.Drawing.Size(860, 645)
        Me.Panel9_DONE.TabIndex = 7
        '
        'LinkLabel11
        '
        Me.LinkLabel11.AutoSize = True
        Me.LinkLabel11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel11.LinkColor = System.Drawing.Color.Black
        Me.LinkLabel11.Location = New System.Drawing.Point(53, 280)
        Me.LinkLabel11.Name = "LinkLabel11"
        Me.LinkLabel11.Size = New System.Drawing.Size(275, 16)
        Me.LinkLabel11.TabIndex = 27
        Me.LinkLabel11.TabStop = True
        Me.LinkLabel11.Text = "What to do if some zone have cleaning issues?"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Green
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(860, 30)
        Me.Panel6.TabIndex = 25
        '
        'defragReminderLink
        '
        Me.defragReminderLink.BackColor = System.Drawing.Color.White
        Me.defragReminderLink.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.defragReminderLink.LinkColor = System.Drawing.Color.Black
        Me.defragReminderLink.Location = New System.Drawing.Point(222, 529)
        Me.defragReminderLink.Name = "defragReminderLink"
        Me.defragReminderLink.Size = New System.Drawing.Size(577, 21)
        Me.defragReminderLink.TabIndex = 24
        Me.defragReminderLink.TabStop = True
        Me.defragReminderLink.Text = "Click here to run defrag (monthly reminder)"
        Me.defragReminderLink.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.White
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label24.Location = New System.Drawing.Point(222, 499)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(577, 18)
        Me.Label24.TabIndex = 23
        Me.Label24.Text = "Computer will shut down in a few seconds..."
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Black
        Me.LinkLabel1.Location = New System.Drawing.Point(219, 226)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(15, 16)
        Me.LinkLabel1.TabIndex = 22
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "0"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label15.Location = New System.Drawing.Point(53, 226)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 16)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "Issues:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label14.Location = New System.Drawing.Point(219, 201)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(90, 16)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "8 090 222 700"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label13.Location = New System.Drawing.Point(53, 201)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(144, 16)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Deleted for all the time:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label12.Location = New System.Drawing.Point(219, 176)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 16)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label11.Location = New System.Drawing.Point(53, 176)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(109, 16)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Deleted this time:"
        '
        'Button14
        '
        Me.Button14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button14.Location = New System.Drawing.Point(486, 565)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(150, 30)
        Me.Button14.TabIndex = 16
        Me.Button14.Text = "Go back"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button13.Location = New System.Drawing.Point(649, 565)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(150, 30)
        Me.Button13.TabIndex = 15
        Me.Button13.Text = "Exit"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Trebuchet MS", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label10.Location = New System.Drawing.Point(49, 77)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(145, 40)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "All done!"
        '
        'quoteOfTheDay3
        '
        Me.quoteOfTheDay3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.quoteOfTheDay3.Location = New System.Drawing.Point(53, 126)
        Me.quoteOfTheDay3.Name = "quoteOfTheDay3"
        Me.quoteOfTheDay3.Size = New System.Drawing.Size(676, 31)
        Me.quoteOfTheDay3.TabIndex = 13
        Me.quoteOfTheDay3.Text = "quote of the day 3"
        '
        'funPro3
        '
        Me.funPro3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.funPro3.Location = New System.Drawing.Point(53, 541)
        Me.funPro3.Name = "funPro3"
        Me.funPro3.Size = New System.Drawing.Size(389, 54)
        Me.funPro3.TabIndex = 26
        Me.funPro3.TabStop = True
        Me.funPro3.Text = "LinkLabel11"
        Me.funPro3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LinkLabel17
        '
        Me.LinkLabel17.AutoSize = True
        Me.LinkLabel17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel17.LinkColor = System.Drawing.Color.Black
        Me.LinkLabel17.Location = New System.Drawing.Point(53, 255)
        Me.LinkLabel17.Name = "LinkLabel17"
        Me.LinkLabel17.Size = New System.Drawing.Size(275, 16)
        Me.LinkLabel17.TabIndex = 48
        Me.LinkLabel17.TabStop = True
        Me.LinkLabel17.Text = "Why garbage appears again in a few seconds?"
        '
        'Panel10_TRACKS
        '
        Me.Panel10_TRACKS.BackColor = System.Drawing.Color.White
        Me.Panel10_TRACKS.Controls.Add(Me.LinkLabel12)
        Me.Panel10_TRACKS.Controls.Add(Me.Button15)
        Me.Panel10_TRACKS.Controls.Add(Me.TextBox1)
        Me.Panel10_TRACKS.Location = New System.Drawing.Point(903, 314)
        Me.Panel10_TRACKS.Name = "Panel10_TRACKS"
        Me.Panel10_TRACKS.Size = New System.Drawing.Size(860, 645)
        Me.Panel10_TRACKS.TabIndex = 8
        '
        'LinkLabel12
        '
        Me.LinkLabel12.AutoSize = True
        Me.LinkLabel12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel12.LinkColor = System.Drawing.Color.Black
        Me.LinkLabel12.Location = New System.Drawing.Point(36, 591)
        Me.LinkLabel12.Name = "LinkLabel12"
        Me.LinkLabel12.Size = New System.Drawing.Size(275, 16)
        Me.LinkLabel12.TabIndex = 28
        Me.LinkLabel12.TabStop = True
        Me.LinkLabel12.Text = "What to do if some zone have cleaning issues?"
        '
        'Button15
        '
        Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button15.Location = New System.Drawing.Point(670, 584)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(150, 30)
        Me.Button15.TabIndex = 6
        Me.Button15.Text = "Back"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(12, 16)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(838, 549)
        Me.TextBox1.TabIndex = 0
        '
        'WIPEform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(880, 669)
        Me.Controls.Add(Me.Panel6_SIMPLE_MODE)
        Me.Controls.Add(Me.Panel10_TRACKS)
        Me.Controls.Add(Me.Panel9_DONE)
        Me.Controls.Add(Me.Panel8_DELETING)
        Me.Controls.Add(Me.Panel7_PRE_DELETE)
        Me.Controls.Add(Me.Panel5_SETTINGS)
        Me.Controls.Add(Me.Panel1_SPLASH_SCREEN)
        Me.Controls.Add(Me.Panel4_DETAILS)
        Me.Controls.Add(Me.Panel2_ADVANCED_MODE)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "WIPEform"
        Me.Text = "WIPE 860-645"
        Me.Panel1_SPLASH_SCREEN.ResumeLayout(False)
        Me.Panel2_ADVANCED_MODE.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.WListHolder.ResumeLayout(False)
        Me.Panel4_DETAILS.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.AListHolder.ResumeLayout(False)
        Me.Panel5_SETTINGS.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1_General.ResumeLayout(False)
        Me.TabPage1_General.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage12_Processing.ResumeLayout(False)
        Me.TabPage12_Processing.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2_Style.ResumeLayout(False)
        Me.TabPage2_Style.PerformLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3_Stats.ResumeLayout(False)
        Me.TabPage3_Stats.PerformLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5_SecDel.ResumeLayout(False)
        Me.TabPage5_SecDel.PerformLayout()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6_Restore.ResumeLayout(False)
        Me.TabPage6_Restore.PerformLayout()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7_UserItems.ResumeLayout(False)
        Me.TabPage7_UserItems.PerformLayout()
        Me.TabPage8_Sort.ResumeLayout(False)
        Me.TabPage8_Sort.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9_Exclude.ResumeLayout(False)
        Me.TabPage4_Hidden.ResumeLayout(False)
        Me.TabPage4_Hidden.PerformLayout()
        Me.TabPage10_AutoExclude.ResumeLayout(False)
        Me.TabPage10_AutoExclude.PerformLayout()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage11_AutoDeselect.ResumeLayout(False)
        Me.TabPage11_AutoDeselect.PerformLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage12_Database.ResumeLayout(False)
        Me.TabPage12_Database.PerformLayout()
        Me.Panel6_SIMPLE_MODE.ResumeLayout(False)
        Me.Panel7_PRE_DELETE.ResumeLayout(False)
        Me.Panel8_DELETING.ResumeLayout(False)
        CType(Me.PictureBoxDELETING, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9_DONE.ResumeLayout(False)
        Me.Panel9_DONE.PerformLayout()
        Me.Panel10_TRACKS.ResumeLayout(False)
        Me.Panel10_TRACKS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
