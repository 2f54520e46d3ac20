Partial Class FrmMysqlToMariaDB
    Inherits System.Windows.Forms.Form

    'Windows Form 디자이너에 필요합니다.
    'form 디자이너를 사용하여 수정할 수 있습니다.  
    'code editor를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMysqlToMariaDB))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnMysqlConnect = New System.Windows.Forms.Button()
        Me.txtSPort = New System.Windows.Forms.TextBox()
        Me.txtSpwd = New System.Windows.Forms.TextBox()
        Me.txtSUID = New System.Windows.Forms.TextBox()
        Me.txtSServer = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnFolderOpen = New System.Windows.Forms.Button()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtRPort = New System.Windows.Forms.TextBox()
        Me.txtRPwd = New System.Windows.Forms.TextBox()
        Me.txtRUID = New System.Windows.Forms.TextBox()
        Me.txtRServer = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkTblDelete = New System.Windows.Forms.CheckBox()
        Me.chkNotSetup = New System.Windows.Forms.CheckBox()
        Me.chkErr = New System.Windows.Forms.CheckBox()
        Me.chkJinryo = New System.Windows.Forms.CheckBox()
        Me.chkGum = New System.Windows.Forms.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.chkEMR1 = New System.Windows.Forms.CheckBox()
        Me.chkEMR0 = New System.Windows.Forms.CheckBox()
        Me.chkEMR = New System.Windows.Forms.CheckBox()
        Me.chkChung = New System.Windows.Forms.CheckBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.chkKicho3 = New System.Windows.Forms.CheckBox()
        Me.chkKicho2 = New System.Windows.Forms.CheckBox()
        Me.chkKicho1 = New System.Windows.Forms.CheckBox()
        Me.chkKicho0 = New System.Windows.Forms.CheckBox()
        Me.chkERP = New System.Windows.Forms.CheckBox()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.chkKicho = New System.Windows.Forms.CheckBox()
        Me.chkTerm = New System.Windows.Forms.CheckBox()
        Me.btnConv = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.dtpEymd = New System.Windows.Forms.DateTimePicker()
        Me.dtpSymd = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbSaup = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Bar = New System.Windows.Forms.ProgressBar()
        Me.grpInfo = New System.Windows.Forms.GroupBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Lbl = New System.Windows.Forms.Label()
        Me.Bar1 = New System.Windows.Forms.ProgressBar()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.txtTbl = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.C = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblProg = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.grpInfo.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(462, 32)
        Me.Panel1.TabIndex = 0
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("돋움", 9.0!)
        Me.btnExit.ForeColor = System.Drawing.Color.Red
        Me.btnExit.Location = New System.Drawing.Point(399, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(51, 26)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "종료"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("돋움", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(254, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "MySql To MariaDB Conversion"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnMysqlConnect)
        Me.GroupBox2.Controls.Add(Me.txtSPort)
        Me.GroupBox2.Controls.Add(Me.txtSpwd)
        Me.GroupBox2.Controls.Add(Me.txtSUID)
        Me.GroupBox2.Controls.Add(Me.txtSServer)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(207, 116)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Mysql설정"
        '
        'btnMysqlConnect
        '
        Me.btnMysqlConnect.Location = New System.Drawing.Point(131, 86)
        Me.btnMysqlConnect.Name = "btnMysqlConnect"
        Me.btnMysqlConnect.Size = New System.Drawing.Size(70, 21)
        Me.btnMysqlConnect.TabIndex = 8
        Me.btnMysqlConnect.Text = "Connect"
        Me.btnMysqlConnect.UseVisualStyleBackColor = True
        '
        'txtSPort
        '
        Me.txtSPort.BackColor = System.Drawing.Color.White
        Me.txtSPort.Location = New System.Drawing.Point(69, 86)
        Me.txtSPort.Name = "txtSPort"
        Me.txtSPort.Size = New System.Drawing.Size(58, 21)
        Me.txtSPort.TabIndex = 7
        '
        'txtSpwd
        '
        Me.txtSpwd.BackColor = System.Drawing.Color.White
        Me.txtSpwd.Location = New System.Drawing.Point(69, 62)
        Me.txtSpwd.Name = "txtSpwd"
        Me.txtSpwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSpwd.Size = New System.Drawing.Size(132, 21)
        Me.txtSpwd.TabIndex = 6
        '
        'txtSUID
        '
        Me.txtSUID.BackColor = System.Drawing.Color.White
        Me.txtSUID.Location = New System.Drawing.Point(69, 38)
        Me.txtSUID.Name = "txtSUID"
        Me.txtSUID.Size = New System.Drawing.Size(132, 21)
        Me.txtSUID.TabIndex = 5
        '
        'txtSServer
        '
        Me.txtSServer.BackColor = System.Drawing.Color.White
        Me.txtSServer.Location = New System.Drawing.Point(69, 14)
        Me.txtSServer.Name = "txtSServer"
        Me.txtSServer.Size = New System.Drawing.Size(132, 21)
        Me.txtSServer.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(36, 89)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Port"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "패스워드"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "아이디"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(34, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "서버"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnFolderOpen)
        Me.Panel2.Controls.Add(Me.txtPath)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(462, 151)
        Me.Panel2.TabIndex = 2
        '
        'btnFolderOpen
        '
        Me.btnFolderOpen.Location = New System.Drawing.Point(372, 125)
        Me.btnFolderOpen.Name = "btnFolderOpen"
        Me.btnFolderOpen.Size = New System.Drawing.Size(78, 21)
        Me.btnFolderOpen.TabIndex = 14
        Me.btnFolderOpen.Text = "폴더열기"
        Me.btnFolderOpen.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(44, 125)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(327, 21)
        Me.txtPath.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(5, 129)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 12)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "경로:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtRPort)
        Me.GroupBox1.Controls.Add(Me.txtRPwd)
        Me.GroupBox1.Controls.Add(Me.txtRUID)
        Me.GroupBox1.Controls.Add(Me.txtRServer)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(243, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(207, 116)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "MariaDB설정"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(36, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 12)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Port"
        '
        'txtRPort
        '
        Me.txtRPort.Location = New System.Drawing.Point(69, 86)
        Me.txtRPort.Name = "txtRPort"
        Me.txtRPort.Size = New System.Drawing.Size(47, 21)
        Me.txtRPort.TabIndex = 15
        '
        'txtRPwd
        '
        Me.txtRPwd.Location = New System.Drawing.Point(69, 62)
        Me.txtRPwd.Name = "txtRPwd"
        Me.txtRPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtRPwd.Size = New System.Drawing.Size(132, 21)
        Me.txtRPwd.TabIndex = 14
        '
        'txtRUID
        '
        Me.txtRUID.Location = New System.Drawing.Point(69, 38)
        Me.txtRUID.Name = "txtRUID"
        Me.txtRUID.Size = New System.Drawing.Size(132, 21)
        Me.txtRUID.TabIndex = 13
        '
        'txtRServer
        '
        Me.txtRServer.Location = New System.Drawing.Point(69, 14)
        Me.txtRServer.Name = "txtRServer"
        Me.txtRServer.Size = New System.Drawing.Size(132, 21)
        Me.txtRServer.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "패스워드"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "아이디"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(34, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "서버"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkTblDelete)
        Me.Panel3.Controls.Add(Me.chkNotSetup)
        Me.Panel3.Controls.Add(Me.chkErr)
        Me.Panel3.Controls.Add(Me.chkJinryo)
        Me.Panel3.Controls.Add(Me.chkGum)
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.chkEMR)
        Me.Panel3.Controls.Add(Me.chkChung)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.chkERP)
        Me.Panel3.Controls.Add(Me.btnStop)
        Me.Panel3.Controls.Add(Me.chkKicho)
        Me.Panel3.Controls.Add(Me.chkTerm)
        Me.Panel3.Controls.Add(Me.btnConv)
        Me.Panel3.Controls.Add(Me.btnSearch)
        Me.Panel3.Controls.Add(Me.dtpEymd)
        Me.Panel3.Controls.Add(Me.dtpSymd)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.cmbSaup)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 183)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(462, 106)
        Me.Panel3.TabIndex = 3
        '
        'chkTblDelete
        '
        Me.chkTblDelete.AutoSize = True
        Me.chkTblDelete.ForeColor = System.Drawing.Color.Blue
        Me.chkTblDelete.Location = New System.Drawing.Point(176, 81)
        Me.chkTblDelete.Name = "chkTblDelete"
        Me.chkTblDelete.Size = New System.Drawing.Size(160, 16)
        Me.chkTblDelete.TabIndex = 20
        Me.chkTblDelete.Text = "기존 테이블 삭제 후 변환"
        Me.chkTblDelete.UseVisualStyleBackColor = True
        '
        'chkNotSetup
        '
        Me.chkNotSetup.AutoSize = True
        Me.chkNotSetup.ForeColor = System.Drawing.Color.Red
        Me.chkNotSetup.Location = New System.Drawing.Point(64, 27)
        Me.chkNotSetup.Name = "chkNotSetup"
        Me.chkNotSetup.Size = New System.Drawing.Size(127, 16)
        Me.chkNotSetup.TabIndex = 19
        Me.chkNotSetup.Text = "설정Table변환안함"
        Me.chkNotSetup.UseVisualStyleBackColor = True
        '
        'chkErr
        '
        Me.chkErr.AutoSize = True
        Me.chkErr.ForeColor = System.Drawing.SystemColors.Highlight
        Me.chkErr.Location = New System.Drawing.Point(352, 81)
        Me.chkErr.Name = "chkErr"
        Me.chkErr.Size = New System.Drawing.Size(104, 16)
        Me.chkErr.TabIndex = 18
        Me.chkErr.Text = "변환 오류 체크"
        Me.chkErr.UseVisualStyleBackColor = True
        '
        'chkJinryo
        '
        Me.chkJinryo.AutoSize = True
        Me.chkJinryo.ForeColor = System.Drawing.Color.Green
        Me.chkJinryo.Location = New System.Drawing.Point(267, 54)
        Me.chkJinryo.Name = "chkJinryo"
        Me.chkJinryo.Size = New System.Drawing.Size(48, 16)
        Me.chkJinryo.TabIndex = 17
        Me.chkJinryo.Text = "진료"
        Me.chkJinryo.UseVisualStyleBackColor = True
        '
        'chkGum
        '
        Me.chkGum.AutoSize = True
        Me.chkGum.ForeColor = System.Drawing.Color.Green
        Me.chkGum.Location = New System.Drawing.Point(363, 54)
        Me.chkGum.Name = "chkGum"
        Me.chkGum.Size = New System.Drawing.Size(48, 16)
        Me.chkGum.TabIndex = 16
        Me.chkGum.Text = "검진"
        Me.chkGum.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.chkEMR1)
        Me.Panel5.Controls.Add(Me.chkEMR0)
        Me.Panel5.Location = New System.Drawing.Point(60, 77)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(101, 24)
        Me.Panel5.TabIndex = 15
        '
        'chkEMR1
        '
        Me.chkEMR1.AutoSize = True
        Me.chkEMR1.ForeColor = System.Drawing.Color.Black
        Me.chkEMR1.Location = New System.Drawing.Point(52, 3)
        Me.chkEMR1.Name = "chkEMR1"
        Me.chkEMR1.Size = New System.Drawing.Size(48, 16)
        Me.chkEMR1.TabIndex = 11
        Me.chkEMR1.Text = "서식"
        Me.chkEMR1.UseVisualStyleBackColor = True
        '
        'chkEMR0
        '
        Me.chkEMR0.AutoSize = True
        Me.chkEMR0.ForeColor = System.Drawing.Color.Black
        Me.chkEMR0.Location = New System.Drawing.Point(3, 3)
        Me.chkEMR0.Name = "chkEMR0"
        Me.chkEMR0.Size = New System.Drawing.Size(48, 16)
        Me.chkEMR0.TabIndex = 10
        Me.chkEMR0.Text = "기본"
        Me.chkEMR0.UseVisualStyleBackColor = True
        '
        'chkEMR
        '
        Me.chkEMR.AutoSize = True
        Me.chkEMR.ForeColor = System.Drawing.Color.Green
        Me.chkEMR.Location = New System.Drawing.Point(10, 81)
        Me.chkEMR.Name = "chkEMR"
        Me.chkEMR.Size = New System.Drawing.Size(51, 16)
        Me.chkEMR.TabIndex = 14
        Me.chkEMR.Text = "EMR"
        Me.chkEMR.UseVisualStyleBackColor = True
        '
        'chkChung
        '
        Me.chkChung.AutoSize = True
        Me.chkChung.ForeColor = System.Drawing.Color.Green
        Me.chkChung.Location = New System.Drawing.Point(315, 54)
        Me.chkChung.Name = "chkChung"
        Me.chkChung.Size = New System.Drawing.Size(48, 16)
        Me.chkChung.TabIndex = 13
        Me.chkChung.Text = "청구"
        Me.chkChung.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.chkKicho3)
        Me.Panel4.Controls.Add(Me.chkKicho2)
        Me.Panel4.Controls.Add(Me.chkKicho1)
        Me.Panel4.Controls.Add(Me.chkKicho0)
        Me.Panel4.Location = New System.Drawing.Point(60, 50)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(201, 24)
        Me.Panel4.TabIndex = 12
        '
        'chkKicho3
        '
        Me.chkKicho3.AutoSize = True
        Me.chkKicho3.ForeColor = System.Drawing.Color.Black
        Me.chkKicho3.Location = New System.Drawing.Point(150, 3)
        Me.chkKicho3.Name = "chkKicho3"
        Me.chkKicho3.Size = New System.Drawing.Size(48, 16)
        Me.chkKicho3.TabIndex = 13
        Me.chkKicho3.Text = "기간"
        Me.chkKicho3.UseVisualStyleBackColor = True
        '
        'chkKicho2
        '
        Me.chkKicho2.AutoSize = True
        Me.chkKicho2.ForeColor = System.Drawing.Color.Black
        Me.chkKicho2.Location = New System.Drawing.Point(101, 3)
        Me.chkKicho2.Name = "chkKicho2"
        Me.chkKicho2.Size = New System.Drawing.Size(48, 16)
        Me.chkKicho2.TabIndex = 12
        Me.chkKicho2.Text = "변경"
        Me.chkKicho2.UseVisualStyleBackColor = True
        '
        'chkKicho1
        '
        Me.chkKicho1.AutoSize = True
        Me.chkKicho1.ForeColor = System.Drawing.Color.Black
        Me.chkKicho1.Location = New System.Drawing.Point(52, 3)
        Me.chkKicho1.Name = "chkKicho1"
        Me.chkKicho1.Size = New System.Drawing.Size(48, 16)
        Me.chkKicho1.TabIndex = 11
        Me.chkKicho1.Text = "인적"
        Me.chkKicho1.UseVisualStyleBackColor = True
        '
        'chkKicho0
        '
        Me.chkKicho0.AutoSize = True
        Me.chkKicho0.ForeColor = System.Drawing.Color.Black
        Me.chkKicho0.Location = New System.Drawing.Point(3, 3)
        Me.chkKicho0.Name = "chkKicho0"
        Me.chkKicho0.Size = New System.Drawing.Size(48, 16)
        Me.chkKicho0.TabIndex = 10
        Me.chkKicho0.Text = "기본"
        Me.chkKicho0.UseVisualStyleBackColor = True
        '
        'chkERP
        '
        Me.chkERP.AutoSize = True
        Me.chkERP.ForeColor = System.Drawing.Color.Green
        Me.chkERP.Location = New System.Drawing.Point(411, 54)
        Me.chkERP.Name = "chkERP"
        Me.chkERP.Size = New System.Drawing.Size(48, 16)
        Me.chkERP.TabIndex = 11
        Me.chkERP.Text = "ERP"
        Me.chkERP.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.ForeColor = System.Drawing.Color.Fuchsia
        Me.btnStop.Location = New System.Drawing.Point(372, 24)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(78, 21)
        Me.btnStop.TabIndex = 10
        Me.btnStop.Text = "일시정지"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'chkKicho
        '
        Me.chkKicho.AutoSize = True
        Me.chkKicho.ForeColor = System.Drawing.Color.Green
        Me.chkKicho.Location = New System.Drawing.Point(10, 54)
        Me.chkKicho.Name = "chkKicho"
        Me.chkKicho.Size = New System.Drawing.Size(48, 16)
        Me.chkKicho.TabIndex = 9
        Me.chkKicho.Text = "기초"
        Me.chkKicho.UseVisualStyleBackColor = True
        '
        'chkTerm
        '
        Me.chkTerm.AutoSize = True
        Me.chkTerm.ForeColor = System.Drawing.Color.Red
        Me.chkTerm.Location = New System.Drawing.Point(192, 27)
        Me.chkTerm.Name = "chkTerm"
        Me.chkTerm.Size = New System.Drawing.Size(112, 16)
        Me.chkTerm.TabIndex = 8
        Me.chkTerm.Text = "해당기간만 변환"
        Me.chkTerm.UseVisualStyleBackColor = True
        '
        'btnConv
        '
        Me.btnConv.Location = New System.Drawing.Point(413, 3)
        Me.btnConv.Name = "btnConv"
        Me.btnConv.Size = New System.Drawing.Size(37, 21)
        Me.btnConv.TabIndex = 7
        Me.btnConv.Text = "변환"
        Me.btnConv.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(372, 3)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(37, 21)
        Me.btnSearch.TabIndex = 6
        Me.btnSearch.Text = "조회"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'dtpEymd
        '
        Me.dtpEymd.CustomFormat = ""
        Me.dtpEymd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEymd.Location = New System.Drawing.Point(283, 3)
        Me.dtpEymd.Name = "dtpEymd"
        Me.dtpEymd.Size = New System.Drawing.Size(88, 21)
        Me.dtpEymd.TabIndex = 5
        '
        'dtpSymd
        '
        Me.dtpSymd.CustomFormat = ""
        Me.dtpSymd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpSymd.Location = New System.Drawing.Point(192, 3)
        Me.dtpSymd.Name = "dtpSymd"
        Me.dtpSymd.Size = New System.Drawing.Size(88, 21)
        Me.dtpSymd.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(157, 5)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "기간"
        '
        'cmbSaup
        '
        Me.cmbSaup.FormattingEnabled = True
        Me.cmbSaup.Location = New System.Drawing.Point(55, 3)
        Me.cmbSaup.Name = "cmbSaup"
        Me.cmbSaup.Size = New System.Drawing.Size(96, 20)
        Me.cmbSaup.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "사업자"
        '
        'Bar
        '
        Me.Bar.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar.Location = New System.Drawing.Point(0, 289)
        Me.Bar.Name = "Bar"
        Me.Bar.Size = New System.Drawing.Size(462, 15)
        Me.Bar.TabIndex = 5
        '
        'grpInfo
        '
        Me.grpInfo.Controls.Add(Me.lblInfo)
        Me.grpInfo.Controls.Add(Me.Lbl)
        Me.grpInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpInfo.Location = New System.Drawing.Point(0, 634)
        Me.grpInfo.Name = "grpInfo"
        Me.grpInfo.Size = New System.Drawing.Size(462, 50)
        Me.grpInfo.TabIndex = 9
        Me.grpInfo.TabStop = False
        Me.grpInfo.Text = "안 내"
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(18, 35)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(405, 12)
        Me.lblInfo.TabIndex = 1
        '
        'Lbl
        '
        Me.Lbl.Location = New System.Drawing.Point(18, 18)
        Me.Lbl.Name = "Lbl"
        Me.Lbl.Size = New System.Drawing.Size(405, 12)
        Me.Lbl.TabIndex = 0
        '
        'Bar1
        '
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Bar1.Location = New System.Drawing.Point(0, 617)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(462, 17)
        Me.Bar1.TabIndex = 10
        '
        'txtLog
        '
        Me.txtLog.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtLog.Location = New System.Drawing.Point(0, 537)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLog.Size = New System.Drawing.Size(462, 80)
        Me.txtLog.TabIndex = 12
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 534)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(462, 3)
        Me.Splitter1.TabIndex = 13
        Me.Splitter1.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.lblProg)
        Me.Panel6.Controls.Add(Me.txtTbl)
        Me.Panel6.Controls.Add(Me.Label13)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 304)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(462, 27)
        Me.Panel6.TabIndex = 14
        '
        'txtTbl
        '
        Me.txtTbl.Location = New System.Drawing.Point(91, 3)
        Me.txtTbl.Name = "txtTbl"
        Me.txtTbl.Size = New System.Drawing.Size(107, 21)
        Me.txtTbl.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 12)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "테이블명검색"
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.BackgroundColor = System.Drawing.Color.White
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.C, Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5})
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.Location = New System.Drawing.Point(0, 331)
        Me.dgv.Name = "dgv"
        Me.dgv.RowTemplate.Height = 23
        Me.dgv.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(462, 203)
        Me.dgv.TabIndex = 15
        '
        'C
        '
        Me.C.HeaderText = "C"
        Me.C.Name = "C"
        Me.C.Width = 20
        '
        'Column1
        '
        Me.Column1.HeaderText = "DataBase"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 90
        '
        'Column2
        '
        Me.Column2.HeaderText = "테이블명"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 150
        '
        'Column3
        '
        Me.Column3.HeaderText = "수"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 60
        '
        'Column4
        '
        Me.Column4.HeaderText = "사업"
        Me.Column4.Name = "Column4"
        Me.Column4.Width = 40
        '
        'Column5
        '
        Me.Column5.HeaderText = "index"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 50
        '
        'lblProg
        '
        Me.lblProg.AutoSize = True
        Me.lblProg.BackColor = System.Drawing.Color.Transparent
        Me.lblProg.Location = New System.Drawing.Point(209, 7)
        Me.lblProg.Name = "lblProg"
        Me.lblProg.Size = New System.Drawing.Size(37, 12)
        Me.lblProg.TabIndex = 16
        Me.lblProg.Text = "lblCnt"
        '
        'FrmMysqlToMariaDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(462, 684)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.Bar1)
        Me.Controls.Add(Me.grpInfo)
        Me.Controls.Add(Me.Bar)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("돋움", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMysqlToMariaDB"
        Me.Text = "Mysql변환 프로그램"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.grpInfo.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
