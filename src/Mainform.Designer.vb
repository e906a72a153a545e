Partial Class Mainform
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabMain = New System.Windows.Forms.TabPage()
        Me.CommLogBox = New System.Windows.Forms.RichTextBox()
        Me.Btn_Stop = New System.Windows.Forms.Button()
        Me.Btn_MeasureOnce = New System.Windows.Forms.Button()
        Me.Lab_CurrentTime = New System.Windows.Forms.Label()
        Me.Btn_Monitoring = New System.Windows.Forms.Button()
        Me.LogBox = New System.Windows.Forms.RichTextBox()
        Me.DgvJobList = New System.Windows.Forms.DataGridView()
        Me.TabSwitchBox = New System.Windows.Forms.TabPage()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Btn_use = New System.Windows.Forms.Button()
        Me.Btn_unuse = New System.Windows.Forms.Button()
        Me.Btn_decSB = New System.Windows.Forms.Button()
        Me.Btn_incSB = New System.Windows.Forms.Button()
        Me.Btn_noSB = New System.Windows.Forms.Button()
        Me.dgv_SB = New System.Windows.Forms.DataGridView()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Btn_p5s = New System.Windows.Forms.Button()
        Me.Btn_p1s = New System.Windows.Forms.Button()
        Me.Btn_m1s = New System.Windows.Forms.Button()
        Me.Btn_m5s = New System.Windows.Forms.Button()
        Me.TabDC = New System.Windows.Forms.TabPage()
        Me.Btn_testElectrodes = New System.Windows.Forms.Button()
        Me.lab_selectedJson = New System.Windows.Forms.Label()
        Me.Btn_DelJob = New System.Windows.Forms.Button()
        Me.Btn_AddJob = New System.Windows.Forms.Button()
        Me.JobListBox = New System.Windows.Forms.ListBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Btn_SBgroup = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.rb_dc = New System.Windows.Forms.RadioButton()
        Me.rb_dcip = New System.Windows.Forms.RadioButton()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_smmm1 = New System.Windows.Forms.Button()
        Me.btn_smhh1 = New System.Windows.Forms.Button()
        Me.btn_sphh1 = New System.Windows.Forms.Button()
        Me.btn_spmm1 = New System.Windows.Forms.Button()
        Me.btn_mmm1 = New System.Windows.Forms.Button()
        Me.btn_mhh1 = New System.Windows.Forms.Button()
        Me.btn_phh1 = New System.Windows.Forms.Button()
        Me.btn_pmm1 = New System.Windows.Forms.Button()
        Me.btn_smd1 = New System.Windows.Forms.Button()
        Me.btn_spd1 = New System.Windows.Forms.Button()
        Me.btn_startdate01 = New System.Windows.Forms.Button()
        Me.btn_spm1 = New System.Windows.Forms.Button()
        Me.btn_smm1 = New System.Windows.Forms.Button()
        Me.btn_md1 = New System.Windows.Forms.Button()
        Me.btn_pd1 = New System.Windows.Forms.Button()
        Me.btn_enddate01 = New System.Windows.Forms.Button()
        Me.btn_pm1 = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btn_esttime01 = New System.Windows.Forms.Button()
        Me.btn_mm1 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btn_interval01 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Btn_elincDC = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Btn_elstartDC = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Btn_elendDC = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Btn_spacingDC = New System.Windows.Forms.Button()
        Me.Btn_arrayDC = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Lab_incValm = New System.Windows.Forms.Label()
        Me.Btn_p5m = New System.Windows.Forms.Button()
        Me.Btn_p1m = New System.Windows.Forms.Button()
        Me.Btn_m1m = New System.Windows.Forms.Button()
        Me.Btn_m5m = New System.Windows.Forms.Button()
        Me.Btn_errorlimit = New System.Windows.Forms.Label()
        Me.Btn_errorDC = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Btn_maxiDC = New System.Windows.Forms.Button()
        Me.Btn_cyclelenDC = New System.Windows.Forms.Button()
        Me.Btn_stackDC = New System.Windows.Forms.Button()
        Me.Btn_maxnDC = New System.Windows.Forms.Button()
        Me.Btn_maxvDC = New System.Windows.Forms.Button()
        Me.TabSysSetting = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lb_systemlist = New System.Windows.Forms.ListBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.rb_tssyncOn = New System.Windows.Forms.RadioButton()
        Me.rb_tssyncOff = New System.Windows.Forms.RadioButton()
        Me.tb_serverAccount = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.BtnDoSync = New System.Windows.Forms.Button()
        Me.tb_serverChkInt = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.tb_serverPort = New System.Windows.Forms.TextBox()
        Me.tb_serverAddr = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rb_rsyncOn = New System.Windows.Forms.RadioButton()
        Me.rb_rsyncOff = New System.Windows.Forms.RadioButton()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.bt_registerSystem = New System.Windows.Forms.Button()
        Me.tb_systemidToRegister = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rb_server = New System.Windows.Forms.RadioButton()
        Me.rb_local = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.bt_createFolder = New System.Windows.Forms.Button()
        Me.tb_systemdesc = New System.Windows.Forms.TextBox()
        Me.tb_systemid = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TabDataView = New System.Windows.Forms.TabPage()
        Me.TabIP = New System.Windows.Forms.TabPage()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btn_smmm2 = New System.Windows.Forms.Button()
        Me.btn_smhh2 = New System.Windows.Forms.Button()
        Me.btn_sphh2 = New System.Windows.Forms.Button()
        Me.btn_spmm2 = New System.Windows.Forms.Button()
        Me.btn_mmm2 = New System.Windows.Forms.Button()
        Me.btn_mhh2 = New System.Windows.Forms.Button()
        Me.btn_phh2 = New System.Windows.Forms.Button()
        Me.btn_pmm2 = New System.Windows.Forms.Button()
        Me.btn_smd2 = New System.Windows.Forms.Button()
        Me.btn_spd2 = New System.Windows.Forms.Button()
        Me.btn_startdate02 = New System.Windows.Forms.Button()
        Me.btn_spm2 = New System.Windows.Forms.Button()
        Me.btn_smm2 = New System.Windows.Forms.Button()
        Me.btn_md2 = New System.Windows.Forms.Button()
        Me.btn_pd2 = New System.Windows.Forms.Button()
        Me.btn_enddate02 = New System.Windows.Forms.Button()
        Me.btn_pm2 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btn_esttime02 = New System.Windows.Forms.Button()
        Me.btn_mm2 = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btn_interval02 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cb_ip = New System.Windows.Forms.CheckBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Btn_adchIP = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Btn_elincIP = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Btn_elstartIP = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Btn_elendIP = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Lab_incValm_2 = New System.Windows.Forms.Label()
        Me.Btn_p5m_2 = New System.Windows.Forms.Button()
        Me.Btn_p1m_2 = New System.Windows.Forms.Button()
        Me.Btn_m1m_2 = New System.Windows.Forms.Button()
        Me.Btn_m5m_2 = New System.Windows.Forms.Button()
        Me.Btn_spacingIP = New System.Windows.Forms.Button()
        Me.Btn_arrayIP = New System.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Btn_errorIP = New System.Windows.Forms.Button()
        Me.Btn_maxiIP = New System.Windows.Forms.Button()
        Me.Btn_cycleLenIP = New System.Windows.Forms.Button()
        Me.Btn_stackIP = New System.Windows.Forms.Button()
        Me.Btn_maxnIP = New System.Windows.Forms.Button()
        Me.Btn_maxvIP = New System.Windows.Forms.Button()
        Me.TabSP = New System.Windows.Forms.TabPage()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Btn_adchSP = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Btn_elincSP = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Btn_elstartSP = New System.Windows.Forms.Button()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Btn_elendSP = New System.Windows.Forms.Button()
        Me.Btn_spacingSP = New System.Windows.Forms.Button()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Lab_incValm_3 = New System.Windows.Forms.Label()
        Me.Btn_p5m_3 = New System.Windows.Forms.Button()
        Me.Btn_p1m_3 = New System.Windows.Forms.Button()
        Me.Btn_m1m_3 = New System.Windows.Forms.Button()
        Me.Btn_m5m_3 = New System.Windows.Forms.Button()
        Me.Btn_errorSP = New System.Windows.Forms.Button()
        Me.Btn_cycleLenSP = New System.Windows.Forms.Button()
        Me.Btn_stackSP = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btn_smmm3 = New System.Windows.Forms.Button()
        Me.btn_smhh3 = New System.Windows.Forms.Button()
        Me.btn_sphh3 = New System.Windows.Forms.Button()
        Me.btn_spmm3 = New System.Windows.Forms.Button()
        Me.btn_mmm3 = New System.Windows.Forms.Button()
        Me.Btn_mhh3 = New System.Windows.Forms.Button()
        Me.Btn_phh3 = New System.Windows.Forms.Button()
        Me.Btn_pmm3 = New System.Windows.Forms.Button()
        Me.Btn_smd3 = New System.Windows.Forms.Button()
        Me.Btn_spd3 = New System.Windows.Forms.Button()
        Me.btn_startdate03 = New System.Windows.Forms.Button()
        Me.Btn_spm3 = New System.Windows.Forms.Button()
        Me.Btn_smm3 = New System.Windows.Forms.Button()
        Me.Btn_md3 = New System.Windows.Forms.Button()
        Me.Btn_pd3 = New System.Windows.Forms.Button()
        Me.btn_enddate03 = New System.Windows.Forms.Button()
        Me.Btn_pm3 = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Btn_esttime03 = New System.Windows.Forms.Button()
        Me.btn_mm3 = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Btn_interval03 = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cb_sp = New System.Windows.Forms.CheckBox()
        Me.TabJson = New System.Windows.Forms.TabPage()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Btn_adchDC = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Btn_testADC = New System.Windows.Forms.Button()
        Me.TabControl.SuspendLayout()
        Me.TabMain.SuspendLayout()
        CType(Me.DgvJobList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSwitchBox.SuspendLayout()
        CType(Me.dgv_SB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDC.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabSysSetting.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabIP.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabSP.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabJson.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabMain)
        Me.TabControl.Controls.Add(Me.TabSwitchBox)
        Me.TabControl.Controls.Add(Me.TabDC)
        Me.TabControl.Controls.Add(Me.TabSysSetting)
        Me.TabControl.Controls.Add(Me.TabDataView)
        Me.TabControl.Controls.Add(Me.TabIP)
        Me.TabControl.Controls.Add(Me.TabSP)
        Me.TabControl.Controls.Add(Me.TabJson)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.Font = New System.Drawing.Font("Arial", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(790, 396)
        Me.TabControl.TabIndex = 0
        '
        'TabMain
        '
        Me.TabMain.Controls.Add(Me.CommLogBox)
        Me.TabMain.Controls.Add(Me.Btn_Stop)
        Me.TabMain.Controls.Add(Me.Btn_MeasureOnce)
        Me.TabMain.Controls.Add(Me.Lab_CurrentTime)
        Me.TabMain.Controls.Add(Me.Btn_Monitoring)
        Me.TabMain.Controls.Add(Me.LogBox)
        Me.TabMain.Controls.Add(Me.DgvJobList)
        Me.TabMain.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabMain.Location = New System.Drawing.Point(4, 30)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.Size = New System.Drawing.Size(782, 362)
        Me.TabMain.TabIndex = 3
        Me.TabMain.Text = "Main"
        Me.TabMain.UseVisualStyleBackColor = True
        '
        'CommLogBox
        '
        Me.CommLogBox.Location = New System.Drawing.Point(8, 187)
        Me.CommLogBox.Name = "CommLogBox"
        Me.CommLogBox.Size = New System.Drawing.Size(496, 110)
        Me.CommLogBox.TabIndex = 49
        Me.CommLogBox.Text = ""
        '
        'Btn_Stop
        '
        Me.Btn_Stop.Location = New System.Drawing.Point(372, 303)
        Me.Btn_Stop.Name = "Btn_Stop"
        Me.Btn_Stop.Size = New System.Drawing.Size(135, 51)
        Me.Btn_Stop.TabIndex = 48
        Me.Btn_Stop.Text = "Clear Jobs"
        Me.Btn_Stop.UseVisualStyleBackColor = True
        '
        'Btn_MeasureOnce
        '
        Me.Btn_MeasureOnce.Location = New System.Drawing.Point(11, 303)
        Me.Btn_MeasureOnce.Name = "Btn_MeasureOnce"
        Me.Btn_MeasureOnce.Size = New System.Drawing.Size(130, 51)
        Me.Btn_MeasureOnce.TabIndex = 47
        Me.Btn_MeasureOnce.Text = "Measure Once"
        Me.Btn_MeasureOnce.UseVisualStyleBackColor = True
        '
        'Lab_CurrentTime
        '
        Me.Lab_CurrentTime.AutoSize = True
        Me.Lab_CurrentTime.BackColor = System.Drawing.Color.Transparent
        Me.Lab_CurrentTime.ForeColor = System.Drawing.Color.Black
        Me.Lab_CurrentTime.Location = New System.Drawing.Point(8, 17)
        Me.Lab_CurrentTime.Name = "Lab_CurrentTime"
        Me.Lab_CurrentTime.Size = New System.Drawing.Size(59, 17)
        Me.Lab_CurrentTime.TabIndex = 46
        Me.Lab_CurrentTime.Text = "Label49"
        '
        'Btn_Monitoring
        '
        Me.Btn_Monitoring.Location = New System.Drawing.Point(189, 303)
        Me.Btn_Monitoring.Name = "Btn_Monitoring"
        Me.Btn_Monitoring.Size = New System.Drawing.Size(135, 51)
        Me.Btn_Monitoring.TabIndex = 45
        Me.Btn_Monitoring.Text = "Start Monitoring"
        Me.Btn_Monitoring.UseVisualStyleBackColor = True
        '
        'LogBox
        '
        Me.LogBox.Location = New System.Drawing.Point(11, 37)
        Me.LogBox.Name = "LogBox"
        Me.LogBox.Size = New System.Drawing.Size(496, 144)
        Me.LogBox.TabIndex = 44
        Me.LogBox.Text = ""
        '
        'DgvJobList
        '
        Me.DgvJobList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvJobList.Location = New System.Drawing.Point(524, 17)
        Me.DgvJobList.Name = "DgvJobList"
        Me.DgvJobList.RowHeadersVisible = False
        Me.DgvJobList.RowHeadersWidth = 51
        Me.DgvJobList.RowTemplate.Height = 27
        Me.DgvJobList.Size = New System.Drawing.Size(250, 337)
        Me.DgvJobList.TabIndex = 43
        '
        'TabSwitchBox
        '
        Me.TabSwitchBox.AutoScroll = True
        Me.TabSwitchBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabSwitchBox.Controls.Add(Me.Label49)
        Me.TabSwitchBox.Controls.Add(Me.Btn_use)
        Me.TabSwitchBox.Controls.Add(Me.Btn_unuse)
        Me.TabSwitchBox.Controls.Add(Me.Btn_decSB)
        Me.TabSwitchBox.Controls.Add(Me.Btn_incSB)
        Me.TabSwitchBox.Controls.Add(Me.Btn_noSB)
        Me.TabSwitchBox.Controls.Add(Me.dgv_SB)
        Me.TabSwitchBox.Controls.Add(Me.Label11)
        Me.TabSwitchBox.Controls.Add(Me.Btn_p5s)
        Me.TabSwitchBox.Controls.Add(Me.Btn_p1s)
        Me.TabSwitchBox.Controls.Add(Me.Btn_m1s)
        Me.TabSwitchBox.Controls.Add(Me.Btn_m5s)
        Me.TabSwitchBox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabSwitchBox.Location = New System.Drawing.Point(4, 30)
        Me.TabSwitchBox.Name = "TabSwitchBox"
        Me.TabSwitchBox.Size = New System.Drawing.Size(782, 362)
        Me.TabSwitchBox.TabIndex = 2
        Me.TabSwitchBox.Text = "Switch Box"
        Me.TabSwitchBox.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.ForeColor = System.Drawing.Color.Black
        Me.Label49.Location = New System.Drawing.Point(440, 17)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(59, 17)
        Me.Label49.TabIndex = 42
        Me.Label49.Text = "Label49"
        '
        'Btn_use
        '
        Me.Btn_use.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_use.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_use.Location = New System.Drawing.Point(86, 288)
        Me.Btn_use.Name = "Btn_use"
        Me.Btn_use.Size = New System.Drawing.Size(72, 43)
        Me.Btn_use.TabIndex = 41
        Me.Btn_use.Text = "Use"
        Me.Btn_use.UseVisualStyleBackColor = False
        '
        'Btn_unuse
        '
        Me.Btn_unuse.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_unuse.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_unuse.Location = New System.Drawing.Point(8, 288)
        Me.Btn_unuse.Name = "Btn_unuse"
        Me.Btn_unuse.Size = New System.Drawing.Size(72, 43)
        Me.Btn_unuse.TabIndex = 40
        Me.Btn_unuse.Text = "Unuse"
        Me.Btn_unuse.UseVisualStyleBackColor = False
        '
        'Btn_decSB
        '
        Me.Btn_decSB.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_decSB.Location = New System.Drawing.Point(333, 1)
        Me.Btn_decSB.Name = "Btn_decSB"
        Me.Btn_decSB.Size = New System.Drawing.Size(47, 44)
        Me.Btn_decSB.TabIndex = 39
        Me.Btn_decSB.Text = "-"
        Me.Btn_decSB.UseVisualStyleBackColor = True
        '
        'Btn_incSB
        '
        Me.Btn_incSB.Font = New System.Drawing.Font("Arial", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_incSB.Location = New System.Drawing.Point(280, 1)
        Me.Btn_incSB.Name = "Btn_incSB"
        Me.Btn_incSB.Size = New System.Drawing.Size(47, 44)
        Me.Btn_incSB.TabIndex = 38
        Me.Btn_incSB.Text = "+"
        Me.Btn_incSB.UseVisualStyleBackColor = True
        '
        'Btn_noSB
        '
        Me.Btn_noSB.FlatAppearance.BorderSize = 2
        Me.Btn_noSB.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_noSB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Btn_noSB.Location = New System.Drawing.Point(172, 1)
        Me.Btn_noSB.Name = "Btn_noSB"
        Me.Btn_noSB.Size = New System.Drawing.Size(80, 43)
        Me.Btn_noSB.TabIndex = 37
        Me.Btn_noSB.Text = "1"
        Me.Btn_noSB.UseVisualStyleBackColor = True
        '
        'dgv_SB
        '
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle33.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_SB.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle33
        Me.dgv_SB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_SB.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgv_SB.Location = New System.Drawing.Point(8, 45)
        Me.dgv_SB.Name = "dgv_SB"
        Me.dgv_SB.RowHeadersVisible = False
        Me.dgv_SB.RowHeadersWidth = 51
        Me.dgv_SB.RowTemplate.Height = 27
        Me.dgv_SB.Size = New System.Drawing.Size(605, 207)
        Me.dgv_SB.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(153, 17)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "Number of Switch Box"
        '
        'Btn_p5s
        '
        Me.Btn_p5s.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p5s.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p5s.Location = New System.Drawing.Point(427, 288)
        Me.Btn_p5s.Name = "Btn_p5s"
        Me.Btn_p5s.Size = New System.Drawing.Size(72, 43)
        Me.Btn_p5s.TabIndex = 28
        Me.Btn_p5s.Text = "+5"
        Me.Btn_p5s.UseVisualStyleBackColor = False
        '
        'Btn_p1s
        '
        Me.Btn_p1s.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p1s.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p1s.Location = New System.Drawing.Point(349, 288)
        Me.Btn_p1s.Name = "Btn_p1s"
        Me.Btn_p1s.Size = New System.Drawing.Size(72, 43)
        Me.Btn_p1s.TabIndex = 27
        Me.Btn_p1s.Text = "+1"
        Me.Btn_p1s.UseVisualStyleBackColor = False
        '
        'Btn_m1s
        '
        Me.Btn_m1s.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_m1s.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_m1s.Location = New System.Drawing.Point(271, 288)
        Me.Btn_m1s.Name = "Btn_m1s"
        Me.Btn_m1s.Size = New System.Drawing.Size(72, 43)
        Me.Btn_m1s.TabIndex = 26
        Me.Btn_m1s.Text = "-1"
        Me.Btn_m1s.UseVisualStyleBackColor = False
        '
        'Btn_m5s
        '
        Me.Btn_m5s.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_m5s.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_m5s.Location = New System.Drawing.Point(193, 288)
        Me.Btn_m5s.Name = "Btn_m5s"
        Me.Btn_m5s.Size = New System.Drawing.Size(72, 43)
        Me.Btn_m5s.TabIndex = 25
        Me.Btn_m5s.Text = "-5"
        Me.Btn_m5s.UseVisualStyleBackColor = False
        '
        'TabDC
        '
        Me.TabDC.Controls.Add(Me.Btn_testADC)
        Me.TabDC.Controls.Add(Me.Btn_testElectrodes)
        Me.TabDC.Controls.Add(Me.lab_selectedJson)
        Me.TabDC.Controls.Add(Me.Btn_DelJob)
        Me.TabDC.Controls.Add(Me.Btn_AddJob)
        Me.TabDC.Controls.Add(Me.JobListBox)
        Me.TabDC.Controls.Add(Me.Label31)
        Me.TabDC.Controls.Add(Me.Btn_SBgroup)
        Me.TabDC.Controls.Add(Me.GroupBox6)
        Me.TabDC.Controls.Add(Me.Label50)
        Me.TabDC.Controls.Add(Me.GroupBox1)
        Me.TabDC.Controls.Add(Me.Label36)
        Me.TabDC.Controls.Add(Me.Btn_elincDC)
        Me.TabDC.Controls.Add(Me.Label34)
        Me.TabDC.Controls.Add(Me.Btn_elstartDC)
        Me.TabDC.Controls.Add(Me.Label35)
        Me.TabDC.Controls.Add(Me.Btn_elendDC)
        Me.TabDC.Controls.Add(Me.Label6)
        Me.TabDC.Controls.Add(Me.Label1)
        Me.TabDC.Controls.Add(Me.Btn_spacingDC)
        Me.TabDC.Controls.Add(Me.Btn_arrayDC)
        Me.TabDC.Controls.Add(Me.Label13)
        Me.TabDC.Controls.Add(Me.Lab_incValm)
        Me.TabDC.Controls.Add(Me.Btn_p5m)
        Me.TabDC.Controls.Add(Me.Btn_p1m)
        Me.TabDC.Controls.Add(Me.Btn_m1m)
        Me.TabDC.Controls.Add(Me.Btn_m5m)
        Me.TabDC.Controls.Add(Me.Btn_errorlimit)
        Me.TabDC.Controls.Add(Me.Btn_errorDC)
        Me.TabDC.Controls.Add(Me.Label10)
        Me.TabDC.Controls.Add(Me.Label9)
        Me.TabDC.Controls.Add(Me.Label8)
        Me.TabDC.Controls.Add(Me.Label7)
        Me.TabDC.Controls.Add(Me.Label5)
        Me.TabDC.Controls.Add(Me.Btn_maxiDC)
        Me.TabDC.Controls.Add(Me.Btn_cyclelenDC)
        Me.TabDC.Controls.Add(Me.Btn_stackDC)
        Me.TabDC.Controls.Add(Me.Btn_maxnDC)
        Me.TabDC.Controls.Add(Me.Btn_maxvDC)
        Me.TabDC.Location = New System.Drawing.Point(4, 30)
        Me.TabDC.Name = "TabDC"
        Me.TabDC.Size = New System.Drawing.Size(782, 362)
        Me.TabDC.TabIndex = 5
        Me.TabDC.Text = "Schedule"
        Me.TabDC.UseVisualStyleBackColor = True
        '
        'Btn_testElectrodes
        '
        Me.Btn_testElectrodes.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_testElectrodes.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_testElectrodes.Location = New System.Drawing.Point(15, 309)
        Me.Btn_testElectrodes.Name = "Btn_testElectrodes"
        Me.Btn_testElectrodes.Size = New System.Drawing.Size(79, 43)
        Me.Btn_testElectrodes.TabIndex = 89
        Me.Btn_testElectrodes.Text = "Test El"
        Me.Btn_testElectrodes.UseVisualStyleBackColor = False
        '
        'lab_selectedJson
        '
        Me.lab_selectedJson.AutoSize = True
        Me.lab_selectedJson.Location = New System.Drawing.Point(598, 120)
        Me.lab_selectedJson.Name = "lab_selectedJson"
        Me.lab_selectedJson.Size = New System.Drawing.Size(55, 21)
        Me.lab_selectedJson.TabIndex = 88
        Me.lab_selectedJson.Text = "*.json"
        '
        'Btn_DelJob
        '
        Me.Btn_DelJob.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_DelJob.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_DelJob.Location = New System.Drawing.Point(694, 308)
        Me.Btn_DelJob.Name = "Btn_DelJob"
        Me.Btn_DelJob.Size = New System.Drawing.Size(80, 43)
        Me.Btn_DelJob.TabIndex = 87
        Me.Btn_DelJob.Text = "Del"
        Me.Btn_DelJob.UseVisualStyleBackColor = False
        '
        'Btn_AddJob
        '
        Me.Btn_AddJob.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_AddJob.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_AddJob.Location = New System.Drawing.Point(608, 308)
        Me.Btn_AddJob.Name = "Btn_AddJob"
        Me.Btn_AddJob.Size = New System.Drawing.Size(80, 43)
        Me.Btn_AddJob.TabIndex = 86
        Me.Btn_AddJob.Text = "Add"
        Me.Btn_AddJob.UseVisualStyleBackColor = False
        '
        'JobListBox
        '
        Me.JobListBox.FormattingEnabled = True
        Me.JobListBox.ItemHeight = 21
        Me.JobListBox.Location = New System.Drawing.Point(602, 144)
        Me.JobListBox.Name = "JobListBox"
        Me.JobListBox.Size = New System.Drawing.Size(177, 151)
        Me.JobListBox.TabIndex = 85
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(405, 229)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(85, 21)
        Me.Label31.TabIndex = 84
        Me.Label31.Text = "SB group"
        '
        'Btn_SBgroup
        '
        Me.Btn_SBgroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_SBgroup.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_SBgroup.Location = New System.Drawing.Point(491, 213)
        Me.Btn_SBgroup.Name = "Btn_SBgroup"
        Me.Btn_SBgroup.Size = New System.Drawing.Size(90, 43)
        Me.Btn_SBgroup.TabIndex = 83
        Me.Btn_SBgroup.Text = "0"
        Me.Btn_SBgroup.UseVisualStyleBackColor = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.rb_dc)
        Me.GroupBox6.Controls.Add(Me.rb_dcip)
        Me.GroupBox6.Location = New System.Drawing.Point(15, 31)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(88, 81)
        Me.GroupBox6.TabIndex = 43
        Me.GroupBox6.TabStop = False
        '
        'rb_dc
        '
        Me.rb_dc.AutoSize = True
        Me.rb_dc.Location = New System.Drawing.Point(6, 16)
        Me.rb_dc.Name = "rb_dc"
        Me.rb_dc.Size = New System.Drawing.Size(57, 25)
        Me.rb_dc.TabIndex = 83
        Me.rb_dc.TabStop = True
        Me.rb_dc.Text = "DC"
        Me.rb_dc.UseVisualStyleBackColor = True
        '
        'rb_dcip
        '
        Me.rb_dcip.AutoSize = True
        Me.rb_dcip.Location = New System.Drawing.Point(6, 44)
        Me.rb_dcip.Name = "rb_dcip"
        Me.rb_dcip.Size = New System.Drawing.Size(84, 25)
        Me.rb_dcip.TabIndex = 84
        Me.rb_dcip.TabStop = True
        Me.rb_dcip.Text = "DC+IP"
        Me.rb_dcip.UseVisualStyleBackColor = True
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(20, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(74, 21)
        Me.Label50.TabIndex = 82
        Me.Label50.Text = "Label50"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Controls.Add(Me.btn_smmm1)
        Me.GroupBox1.Controls.Add(Me.btn_smhh1)
        Me.GroupBox1.Controls.Add(Me.btn_sphh1)
        Me.GroupBox1.Controls.Add(Me.btn_spmm1)
        Me.GroupBox1.Controls.Add(Me.btn_mmm1)
        Me.GroupBox1.Controls.Add(Me.btn_mhh1)
        Me.GroupBox1.Controls.Add(Me.btn_phh1)
        Me.GroupBox1.Controls.Add(Me.btn_pmm1)
        Me.GroupBox1.Controls.Add(Me.btn_smd1)
        Me.GroupBox1.Controls.Add(Me.btn_spd1)
        Me.GroupBox1.Controls.Add(Me.btn_startdate01)
        Me.GroupBox1.Controls.Add(Me.btn_spm1)
        Me.GroupBox1.Controls.Add(Me.btn_smm1)
        Me.GroupBox1.Controls.Add(Me.btn_md1)
        Me.GroupBox1.Controls.Add(Me.btn_pd1)
        Me.GroupBox1.Controls.Add(Me.btn_enddate01)
        Me.GroupBox1.Controls.Add(Me.btn_pm1)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.btn_esttime01)
        Me.GroupBox1.Controls.Add(Me.btn_mm1)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.btn_interval01)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(750, 94)
        Me.GroupBox1.TabIndex = 81
        Me.GroupBox1.TabStop = False
        '
        'btn_smmm1
        '
        Me.btn_smmm1.Location = New System.Drawing.Point(127, 52)
        Me.btn_smmm1.Name = "btn_smmm1"
        Me.btn_smmm1.Size = New System.Drawing.Size(30, 36)
        Me.btn_smmm1.TabIndex = 42
        Me.btn_smmm1.Text = "m"
        Me.btn_smmm1.UseVisualStyleBackColor = True
        '
        'btn_smhh1
        '
        Me.btn_smhh1.Location = New System.Drawing.Point(94, 52)
        Me.btn_smhh1.Name = "btn_smhh1"
        Me.btn_smhh1.Size = New System.Drawing.Size(30, 36)
        Me.btn_smhh1.TabIndex = 41
        Me.btn_smhh1.Text = "h"
        Me.btn_smhh1.UseVisualStyleBackColor = True
        '
        'btn_sphh1
        '
        Me.btn_sphh1.Location = New System.Drawing.Point(276, 51)
        Me.btn_sphh1.Name = "btn_sphh1"
        Me.btn_sphh1.Size = New System.Drawing.Size(30, 36)
        Me.btn_sphh1.TabIndex = 40
        Me.btn_sphh1.Text = "h"
        Me.btn_sphh1.UseVisualStyleBackColor = True
        '
        'btn_spmm1
        '
        Me.btn_spmm1.Location = New System.Drawing.Point(308, 51)
        Me.btn_spmm1.Name = "btn_spmm1"
        Me.btn_spmm1.Size = New System.Drawing.Size(30, 36)
        Me.btn_spmm1.TabIndex = 39
        Me.btn_spmm1.Text = "m"
        Me.btn_spmm1.UseVisualStyleBackColor = True
        '
        'btn_mmm1
        '
        Me.btn_mmm1.Location = New System.Drawing.Point(460, 52)
        Me.btn_mmm1.Name = "btn_mmm1"
        Me.btn_mmm1.Size = New System.Drawing.Size(30, 36)
        Me.btn_mmm1.TabIndex = 38
        Me.btn_mmm1.Text = "m"
        Me.btn_mmm1.UseVisualStyleBackColor = True
        '
        'btn_mhh1
        '
        Me.btn_mhh1.Location = New System.Drawing.Point(427, 52)
        Me.btn_mhh1.Name = "btn_mhh1"
        Me.btn_mhh1.Size = New System.Drawing.Size(30, 36)
        Me.btn_mhh1.TabIndex = 37
        Me.btn_mhh1.Text = "h"
        Me.btn_mhh1.UseVisualStyleBackColor = True
        '
        'btn_phh1
        '
        Me.btn_phh1.Location = New System.Drawing.Point(609, 51)
        Me.btn_phh1.Name = "btn_phh1"
        Me.btn_phh1.Size = New System.Drawing.Size(30, 36)
        Me.btn_phh1.TabIndex = 36
        Me.btn_phh1.Text = "h"
        Me.btn_phh1.UseVisualStyleBackColor = True
        '
        'btn_pmm1
        '
        Me.btn_pmm1.Location = New System.Drawing.Point(641, 51)
        Me.btn_pmm1.Name = "btn_pmm1"
        Me.btn_pmm1.Size = New System.Drawing.Size(30, 36)
        Me.btn_pmm1.TabIndex = 35
        Me.btn_pmm1.Text = "m"
        Me.btn_pmm1.UseVisualStyleBackColor = True
        '
        'btn_smd1
        '
        Me.btn_smd1.Location = New System.Drawing.Point(127, 15)
        Me.btn_smd1.Name = "btn_smd1"
        Me.btn_smd1.Size = New System.Drawing.Size(30, 36)
        Me.btn_smd1.TabIndex = 32
        Me.btn_smd1.Text = "D"
        Me.btn_smd1.UseVisualStyleBackColor = True
        '
        'btn_spd1
        '
        Me.btn_spd1.Location = New System.Drawing.Point(275, 15)
        Me.btn_spd1.Name = "btn_spd1"
        Me.btn_spd1.Size = New System.Drawing.Size(30, 36)
        Me.btn_spd1.TabIndex = 34
        Me.btn_spd1.Text = "D"
        Me.btn_spd1.UseVisualStyleBackColor = True
        '
        'btn_startdate01
        '
        Me.btn_startdate01.Location = New System.Drawing.Point(94, 51)
        Me.btn_startdate01.Name = "btn_startdate01"
        Me.btn_startdate01.Size = New System.Drawing.Size(244, 36)
        Me.btn_startdate01.TabIndex = 30
        Me.btn_startdate01.Text = "00 M"
        Me.btn_startdate01.UseVisualStyleBackColor = True
        '
        'btn_spm1
        '
        Me.btn_spm1.Location = New System.Drawing.Point(308, 15)
        Me.btn_spm1.Name = "btn_spm1"
        Me.btn_spm1.Size = New System.Drawing.Size(30, 36)
        Me.btn_spm1.TabIndex = 33
        Me.btn_spm1.Text = "M"
        Me.btn_spm1.UseVisualStyleBackColor = True
        '
        'btn_smm1
        '
        Me.btn_smm1.Location = New System.Drawing.Point(94, 15)
        Me.btn_smm1.Name = "btn_smm1"
        Me.btn_smm1.Size = New System.Drawing.Size(30, 36)
        Me.btn_smm1.TabIndex = 31
        Me.btn_smm1.Text = "M"
        Me.btn_smm1.UseVisualStyleBackColor = True
        '
        'btn_md1
        '
        Me.btn_md1.Location = New System.Drawing.Point(460, 15)
        Me.btn_md1.Name = "btn_md1"
        Me.btn_md1.Size = New System.Drawing.Size(30, 36)
        Me.btn_md1.TabIndex = 27
        Me.btn_md1.Text = "D"
        Me.btn_md1.UseVisualStyleBackColor = True
        '
        'btn_pd1
        '
        Me.btn_pd1.Location = New System.Drawing.Point(641, 15)
        Me.btn_pd1.Name = "btn_pd1"
        Me.btn_pd1.Size = New System.Drawing.Size(30, 36)
        Me.btn_pd1.TabIndex = 29
        Me.btn_pd1.Text = "D"
        Me.btn_pd1.UseVisualStyleBackColor = True
        '
        'btn_enddate01
        '
        Me.btn_enddate01.Location = New System.Drawing.Point(427, 51)
        Me.btn_enddate01.Name = "btn_enddate01"
        Me.btn_enddate01.Size = New System.Drawing.Size(244, 36)
        Me.btn_enddate01.TabIndex = 21
        Me.btn_enddate01.Text = "00 M"
        Me.btn_enddate01.UseVisualStyleBackColor = True
        '
        'btn_pm1
        '
        Me.btn_pm1.Location = New System.Drawing.Point(609, 15)
        Me.btn_pm1.Name = "btn_pm1"
        Me.btn_pm1.Size = New System.Drawing.Size(30, 36)
        Me.btn_pm1.TabIndex = 28
        Me.btn_pm1.Text = "M"
        Me.btn_pm1.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(521, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 21)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "End"
        '
        'btn_esttime01
        '
        Me.btn_esttime01.Location = New System.Drawing.Point(679, 40)
        Me.btn_esttime01.Name = "btn_esttime01"
        Me.btn_esttime01.Size = New System.Drawing.Size(70, 36)
        Me.btn_esttime01.TabIndex = 15
        Me.btn_esttime01.Text = "-"
        Me.btn_esttime01.UseVisualStyleBackColor = True
        '
        'btn_mm1
        '
        Me.btn_mm1.Location = New System.Drawing.Point(427, 15)
        Me.btn_mm1.Name = "btn_mm1"
        Me.btn_mm1.Size = New System.Drawing.Size(30, 36)
        Me.btn_mm1.TabIndex = 26
        Me.btn_mm1.Text = "M"
        Me.btn_mm1.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(689, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 21)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Time"
        '
        'btn_interval01
        '
        Me.btn_interval01.Location = New System.Drawing.Point(353, 51)
        Me.btn_interval01.Name = "btn_interval01"
        Me.btn_interval01.Size = New System.Drawing.Size(58, 36)
        Me.btn_interval01.TabIndex = 11
        Me.btn_interval01.Text = "00 M"
        Me.btn_interval01.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(189, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 21)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "Start"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(349, 15)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(68, 21)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Interval"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(426, 276)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(59, 21)
        Me.Label36.TabIndex = 59
        Me.Label36.Text = "El_inc"
        '
        'Btn_elincDC
        '
        Me.Btn_elincDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_elincDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_elincDC.Location = New System.Drawing.Point(491, 262)
        Me.Btn_elincDC.Name = "Btn_elincDC"
        Me.Btn_elincDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_elincDC.TabIndex = 58
        Me.Btn_elincDC.Text = "10"
        Me.Btn_elincDC.UseVisualStyleBackColor = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(20, 275)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(71, 21)
        Me.Label34.TabIndex = 57
        Me.Label34.Text = "El_start"
        '
        'Btn_elstartDC
        '
        Me.Btn_elstartDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_elstartDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_elstartDC.Location = New System.Drawing.Point(115, 262)
        Me.Btn_elstartDC.Name = "Btn_elstartDC"
        Me.Btn_elstartDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_elstartDC.TabIndex = 56
        Me.Btn_elstartDC.Text = "1"
        Me.Btn_elstartDC.UseVisualStyleBackColor = False
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(242, 275)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(66, 21)
        Me.Label35.TabIndex = 55
        Me.Label35.Text = "El_end"
        '
        'Btn_elendDC
        '
        Me.Btn_elendDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_elendDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_elendDC.Location = New System.Drawing.Point(310, 262)
        Me.Btn_elendDC.Name = "Btn_elendDC"
        Me.Btn_elendDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_elendDC.TabIndex = 54
        Me.Btn_elendDC.Text = "10"
        Me.Btn_elendDC.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 129)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 21)
        Me.Label6.TabIndex = 53
        Me.Label6.Text = "El spacing"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 224)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 21)
        Me.Label1.TabIndex = 52
        Me.Label1.Text = "Array"
        '
        'Btn_spacingDC
        '
        Me.Btn_spacingDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_spacingDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_spacingDC.Location = New System.Drawing.Point(115, 118)
        Me.Btn_spacingDC.Name = "Btn_spacingDC"
        Me.Btn_spacingDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_spacingDC.TabIndex = 51
        Me.Btn_spacingDC.Text = "5 m"
        Me.Btn_spacingDC.UseVisualStyleBackColor = False
        '
        'Btn_arrayDC
        '
        Me.Btn_arrayDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_arrayDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_arrayDC.Location = New System.Drawing.Point(80, 213)
        Me.Btn_arrayDC.Name = "Btn_arrayDC"
        Me.Btn_arrayDC.Size = New System.Drawing.Size(145, 43)
        Me.Btn_arrayDC.TabIndex = 50
        Me.Btn_arrayDC.Text = "Dipole Dipole"
        Me.Btn_arrayDC.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(217, 322)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 21)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "inc"
        '
        'Lab_incValm
        '
        Me.Lab_incValm.AutoSize = True
        Me.Lab_incValm.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Lab_incValm.Location = New System.Drawing.Point(249, 322)
        Me.Lab_incValm.Name = "Lab_incValm"
        Me.Lab_incValm.Size = New System.Drawing.Size(20, 21)
        Me.Lab_incValm.TabIndex = 48
        Me.Lab_incValm.Text = "0"
        '
        'Btn_p5m
        '
        Me.Btn_p5m.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p5m.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p5m.Location = New System.Drawing.Point(509, 309)
        Me.Btn_p5m.Name = "Btn_p5m"
        Me.Btn_p5m.Size = New System.Drawing.Size(72, 43)
        Me.Btn_p5m.TabIndex = 47
        Me.Btn_p5m.Text = "+5"
        Me.Btn_p5m.UseVisualStyleBackColor = False
        '
        'Btn_p1m
        '
        Me.Btn_p1m.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p1m.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p1m.Location = New System.Drawing.Point(430, 309)
        Me.Btn_p1m.Name = "Btn_p1m"
        Me.Btn_p1m.Size = New System.Drawing.Size(72, 43)
        Me.Btn_p1m.TabIndex = 46
        Me.Btn_p1m.Text = "+1"
        Me.Btn_p1m.UseVisualStyleBackColor = False
        '
        'Btn_m1m
        '
        Me.Btn_m1m.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_m1m.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_m1m.Location = New System.Drawing.Point(352, 309)
        Me.Btn_m1m.Name = "Btn_m1m"
        Me.Btn_m1m.Size = New System.Drawing.Size(72, 43)
        Me.Btn_m1m.TabIndex = 45
        Me.Btn_m1m.Text = "-1"
        Me.Btn_m1m.UseVisualStyleBackColor = False
        '
        'Btn_m5m
        '
        Me.Btn_m5m.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_m5m.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_m5m.Location = New System.Drawing.Point(274, 309)
        Me.Btn_m5m.Name = "Btn_m5m"
        Me.Btn_m5m.Size = New System.Drawing.Size(72, 43)
        Me.Btn_m5m.TabIndex = 44
        Me.Btn_m5m.Text = "-5"
        Me.Btn_m5m.UseVisualStyleBackColor = False
        '
        'Btn_errorlimit
        '
        Me.Btn_errorlimit.AutoSize = True
        Me.Btn_errorlimit.Location = New System.Drawing.Point(254, 227)
        Me.Btn_errorlimit.Name = "Btn_errorlimit"
        Me.Btn_errorlimit.Size = New System.Drawing.Size(50, 21)
        Me.Btn_errorlimit.TabIndex = 43
        Me.Btn_errorlimit.Text = "Error"
        '
        'Btn_errorDC
        '
        Me.Btn_errorDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_errorDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_errorDC.Location = New System.Drawing.Point(310, 213)
        Me.Btn_errorDC.Name = "Btn_errorDC"
        Me.Btn_errorDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_errorDC.TabIndex = 42
        Me.Btn_errorDC.Text = "10"
        Me.Btn_errorDC.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(426, 176)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 21)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "Max I"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(219, 129)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 21)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "Cycle Len"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(249, 176)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 21)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "Stack"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(26, 176)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 21)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "Max N"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(426, 129)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 21)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Max V"
        '
        'Btn_maxiDC
        '
        Me.Btn_maxiDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_maxiDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_maxiDC.Location = New System.Drawing.Point(491, 165)
        Me.Btn_maxiDC.Name = "Btn_maxiDC"
        Me.Btn_maxiDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_maxiDC.TabIndex = 35
        Me.Btn_maxiDC.Text = "100 mA"
        Me.Btn_maxiDC.UseVisualStyleBackColor = False
        '
        'Btn_cyclelenDC
        '
        Me.Btn_cyclelenDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_cyclelenDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_cyclelenDC.Location = New System.Drawing.Point(310, 118)
        Me.Btn_cyclelenDC.Name = "Btn_cyclelenDC"
        Me.Btn_cyclelenDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_cyclelenDC.TabIndex = 34
        Me.Btn_cyclelenDC.Text = "4 sec"
        Me.Btn_cyclelenDC.UseVisualStyleBackColor = False
        '
        'Btn_stackDC
        '
        Me.Btn_stackDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_stackDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_stackDC.Location = New System.Drawing.Point(310, 165)
        Me.Btn_stackDC.Name = "Btn_stackDC"
        Me.Btn_stackDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_stackDC.TabIndex = 33
        Me.Btn_stackDC.Text = "4"
        Me.Btn_stackDC.UseVisualStyleBackColor = False
        '
        'Btn_maxnDC
        '
        Me.Btn_maxnDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_maxnDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_maxnDC.Location = New System.Drawing.Point(115, 165)
        Me.Btn_maxnDC.Name = "Btn_maxnDC"
        Me.Btn_maxnDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_maxnDC.TabIndex = 32
        Me.Btn_maxnDC.Text = "10"
        Me.Btn_maxnDC.UseVisualStyleBackColor = False
        '
        'Btn_maxvDC
        '
        Me.Btn_maxvDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_maxvDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_maxvDC.Location = New System.Drawing.Point(491, 118)
        Me.Btn_maxvDC.Name = "Btn_maxvDC"
        Me.Btn_maxvDC.Size = New System.Drawing.Size(90, 43)
        Me.Btn_maxvDC.TabIndex = 31
        Me.Btn_maxvDC.Text = "400 V"
        Me.Btn_maxvDC.UseVisualStyleBackColor = False
        '
        'TabSysSetting
        '
        Me.TabSysSetting.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TabSysSetting.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabSysSetting.Controls.Add(Me.Panel4)
        Me.TabSysSetting.Controls.Add(Me.Panel3)
        Me.TabSysSetting.Controls.Add(Me.Panel2)
        Me.TabSysSetting.Controls.Add(Me.Panel1)
        Me.TabSysSetting.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabSysSetting.Location = New System.Drawing.Point(4, 30)
        Me.TabSysSetting.Name = "TabSysSetting"
        Me.TabSysSetting.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSysSetting.Size = New System.Drawing.Size(782, 362)
        Me.TabSysSetting.TabIndex = 1
        Me.TabSysSetting.Text = "Setting"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gray
        Me.Panel4.Controls.Add(Me.lb_systemlist)
        Me.Panel4.Location = New System.Drawing.Point(404, 186)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(340, 156)
        Me.Panel4.TabIndex = 8
        '
        'lb_systemlist
        '
        Me.lb_systemlist.FormattingEnabled = True
        Me.lb_systemlist.ItemHeight = 17
        Me.lb_systemlist.Location = New System.Drawing.Point(3, 3)
        Me.lb_systemlist.Name = "lb_systemlist"
        Me.lb_systemlist.Size = New System.Drawing.Size(129, 106)
        Me.lb_systemlist.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Gray
        Me.Panel3.Controls.Add(Me.GroupBox7)
        Me.Panel3.Controls.Add(Me.tb_serverAccount)
        Me.Panel3.Controls.Add(Me.Label59)
        Me.Panel3.Controls.Add(Me.BtnDoSync)
        Me.Panel3.Controls.Add(Me.tb_serverChkInt)
        Me.Panel3.Controls.Add(Me.Label57)
        Me.Panel3.Controls.Add(Me.Label56)
        Me.Panel3.Controls.Add(Me.tb_serverPort)
        Me.Panel3.Controls.Add(Me.tb_serverAddr)
        Me.Panel3.Controls.Add(Me.GroupBox4)
        Me.Panel3.Controls.Add(Me.Label55)
        Me.Panel3.Location = New System.Drawing.Point(404, 14)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(340, 156)
        Me.Panel3.TabIndex = 2
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.rb_tssyncOn)
        Me.GroupBox7.Controls.Add(Me.rb_tssyncOff)
        Me.GroupBox7.Location = New System.Drawing.Point(125, 1)
        Me.GroupBox7.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(110, 52)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "T.S. Sync"
        '
        'rb_tssyncOn
        '
        Me.rb_tssyncOn.AutoSize = True
        Me.rb_tssyncOn.Location = New System.Drawing.Point(7, 20)
        Me.rb_tssyncOn.Name = "rb_tssyncOn"
        Me.rb_tssyncOn.Size = New System.Drawing.Size(49, 21)
        Me.rb_tssyncOn.TabIndex = 3
        Me.rb_tssyncOn.TabStop = True
        Me.rb_tssyncOn.Text = "On"
        Me.rb_tssyncOn.UseVisualStyleBackColor = True
        '
        'rb_tssyncOff
        '
        Me.rb_tssyncOff.AutoSize = True
        Me.rb_tssyncOff.Location = New System.Drawing.Point(57, 20)
        Me.rb_tssyncOff.Name = "rb_tssyncOff"
        Me.rb_tssyncOff.Size = New System.Drawing.Size(49, 21)
        Me.rb_tssyncOff.TabIndex = 4
        Me.rb_tssyncOff.TabStop = True
        Me.rb_tssyncOff.Text = "Off"
        Me.rb_tssyncOff.UseVisualStyleBackColor = True
        '
        'tb_serverAccount
        '
        Me.tb_serverAccount.Location = New System.Drawing.Point(167, 84)
        Me.tb_serverAccount.Name = "tb_serverAccount"
        Me.tb_serverAccount.Size = New System.Drawing.Size(82, 25)
        Me.tb_serverAccount.TabIndex = 13
        Me.tb_serverAccount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(167, 63)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(61, 17)
        Me.Label59.TabIndex = 12
        Me.Label59.Text = "Account"
        '
        'BtnDoSync
        '
        Me.BtnDoSync.Location = New System.Drawing.Point(242, 11)
        Me.BtnDoSync.Name = "BtnDoSync"
        Me.BtnDoSync.Size = New System.Drawing.Size(95, 40)
        Me.BtnDoSync.TabIndex = 11
        Me.BtnDoSync.Text = "Run Rsync"
        Me.BtnDoSync.UseVisualStyleBackColor = True
        '
        'tb_serverChkInt
        '
        Me.tb_serverChkInt.Location = New System.Drawing.Point(255, 120)
        Me.tb_serverChkInt.Name = "tb_serverChkInt"
        Me.tb_serverChkInt.Size = New System.Drawing.Size(70, 25)
        Me.tb_serverChkInt.TabIndex = 10
        Me.tb_serverChkInt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(49, 123)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(147, 17)
        Me.Label57.TabIndex = 9
        Me.Label57.Text = "Check Server Interval"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(269, 63)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(35, 17)
        Me.Label56.TabIndex = 8
        Me.Label56.Text = "Port"
        '
        'tb_serverPort
        '
        Me.tb_serverPort.Location = New System.Drawing.Point(255, 84)
        Me.tb_serverPort.Name = "tb_serverPort"
        Me.tb_serverPort.Size = New System.Drawing.Size(70, 25)
        Me.tb_serverPort.TabIndex = 7
        Me.tb_serverPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_serverAddr
        '
        Me.tb_serverAddr.Location = New System.Drawing.Point(20, 84)
        Me.tb_serverAddr.Name = "tb_serverAddr"
        Me.tb_serverAddr.Size = New System.Drawing.Size(141, 25)
        Me.tb_serverAddr.TabIndex = 6
        Me.tb_serverAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rb_rsyncOn)
        Me.GroupBox4.Controls.Add(Me.rb_rsyncOff)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 1)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(110, 52)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Data Sync"
        '
        'rb_rsyncOn
        '
        Me.rb_rsyncOn.AutoSize = True
        Me.rb_rsyncOn.Location = New System.Drawing.Point(7, 20)
        Me.rb_rsyncOn.Name = "rb_rsyncOn"
        Me.rb_rsyncOn.Size = New System.Drawing.Size(49, 21)
        Me.rb_rsyncOn.TabIndex = 3
        Me.rb_rsyncOn.TabStop = True
        Me.rb_rsyncOn.Text = "On"
        Me.rb_rsyncOn.UseVisualStyleBackColor = True
        '
        'rb_rsyncOff
        '
        Me.rb_rsyncOff.AutoSize = True
        Me.rb_rsyncOff.Location = New System.Drawing.Point(56, 20)
        Me.rb_rsyncOff.Name = "rb_rsyncOff"
        Me.rb_rsyncOff.Size = New System.Drawing.Size(49, 21)
        Me.rb_rsyncOff.TabIndex = 4
        Me.rb_rsyncOff.TabStop = True
        Me.rb_rsyncOff.Text = "Off"
        Me.rb_rsyncOff.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(20, 63)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(108, 17)
        Me.Label55.TabIndex = 5
        Me.Label55.Text = "Server Address"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Gray
        Me.Panel2.Controls.Add(Me.bt_registerSystem)
        Me.Panel2.Controls.Add(Me.tb_systemidToRegister)
        Me.Panel2.Controls.Add(Me.Label58)
        Me.Panel2.Controls.Add(Me.GroupBox5)
        Me.Panel2.Location = New System.Drawing.Point(25, 186)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(340, 156)
        Me.Panel2.TabIndex = 1
        '
        'bt_registerSystem
        '
        Me.bt_registerSystem.Location = New System.Drawing.Point(68, 102)
        Me.bt_registerSystem.Name = "bt_registerSystem"
        Me.bt_registerSystem.Size = New System.Drawing.Size(140, 40)
        Me.bt_registerSystem.TabIndex = 5
        Me.bt_registerSystem.Text = "Register System"
        Me.bt_registerSystem.UseVisualStyleBackColor = True
        '
        'tb_systemidToRegister
        '
        Me.tb_systemidToRegister.Location = New System.Drawing.Point(171, 65)
        Me.tb_systemidToRegister.Name = "tb_systemidToRegister"
        Me.tb_systemidToRegister.Size = New System.Drawing.Size(129, 25)
        Me.tb_systemidToRegister.TabIndex = 5
        Me.tb_systemidToRegister.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(15, 68)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(159, 17)
        Me.Label58.TabIndex = 7
        Me.Label58.Text = "System ID to Register :"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rb_server)
        Me.GroupBox5.Controls.Add(Me.rb_local)
        Me.GroupBox5.Location = New System.Drawing.Point(31, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(244, 46)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        '
        'rb_server
        '
        Me.rb_server.AutoSize = True
        Me.rb_server.Location = New System.Drawing.Point(14, 20)
        Me.rb_server.Name = "rb_server"
        Me.rb_server.Size = New System.Drawing.Size(72, 21)
        Me.rb_server.TabIndex = 3
        Me.rb_server.TabStop = True
        Me.rb_server.Text = "Server"
        Me.rb_server.UseVisualStyleBackColor = True
        '
        'rb_local
        '
        Me.rb_local.AutoSize = True
        Me.rb_local.Location = New System.Drawing.Point(143, 20)
        Me.rb_local.Name = "rb_local"
        Me.rb_local.Size = New System.Drawing.Size(64, 21)
        Me.rb_local.TabIndex = 4
        Me.rb_local.TabStop = True
        Me.rb_local.Text = "Local"
        Me.rb_local.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.bt_createFolder)
        Me.Panel1.Controls.Add(Me.tb_systemdesc)
        Me.Panel1.Controls.Add(Me.tb_systemid)
        Me.Panel1.Controls.Add(Me.Label54)
        Me.Panel1.Controls.Add(Me.Label53)
        Me.Panel1.Location = New System.Drawing.Point(25, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(340, 156)
        Me.Panel1.TabIndex = 0
        '
        'bt_createFolder
        '
        Me.bt_createFolder.Location = New System.Drawing.Point(68, 106)
        Me.bt_createFolder.Name = "bt_createFolder"
        Me.bt_createFolder.Size = New System.Drawing.Size(140, 40)
        Me.bt_createFolder.TabIndex = 4
        Me.bt_createFolder.Text = "Change System ID"
        Me.bt_createFolder.UseVisualStyleBackColor = True
        '
        'tb_systemdesc
        '
        Me.tb_systemdesc.Location = New System.Drawing.Point(18, 69)
        Me.tb_systemdesc.Name = "tb_systemdesc"
        Me.tb_systemdesc.Size = New System.Drawing.Size(282, 25)
        Me.tb_systemdesc.TabIndex = 3
        Me.tb_systemdesc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_systemid
        '
        Me.tb_systemid.Location = New System.Drawing.Point(103, 13)
        Me.tb_systemid.Name = "tb_systemid"
        Me.tb_systemid.Size = New System.Drawing.Size(197, 25)
        Me.tb_systemid.TabIndex = 2
        Me.tb_systemid.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(15, 48)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(144, 17)
        Me.Label54.TabIndex = 1
        Me.Label54.Text = "System Description :"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(15, 17)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(84, 17)
        Me.Label53.TabIndex = 0
        Me.Label53.Text = "System ID :"
        '
        'TabDataView
        '
        Me.TabDataView.BackColor = System.Drawing.Color.LightGray
        Me.TabDataView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabDataView.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabDataView.Location = New System.Drawing.Point(4, 30)
        Me.TabDataView.Name = "TabDataView"
        Me.TabDataView.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDataView.Size = New System.Drawing.Size(782, 362)
        Me.TabDataView.TabIndex = 4
        Me.TabDataView.Text = "DataView"
        '
        'TabIP
        '
        Me.TabIP.Controls.Add(Me.Label51)
        Me.TabIP.Controls.Add(Me.GroupBox2)
        Me.TabIP.Controls.Add(Me.Label47)
        Me.TabIP.Controls.Add(Me.Btn_adchIP)
        Me.TabIP.Controls.Add(Me.Label37)
        Me.TabIP.Controls.Add(Me.Btn_elincIP)
        Me.TabIP.Controls.Add(Me.Label38)
        Me.TabIP.Controls.Add(Me.Btn_elstartIP)
        Me.TabIP.Controls.Add(Me.Label39)
        Me.TabIP.Controls.Add(Me.Btn_elendIP)
        Me.TabIP.Controls.Add(Me.Label32)
        Me.TabIP.Controls.Add(Me.Lab_incValm_2)
        Me.TabIP.Controls.Add(Me.Btn_p5m_2)
        Me.TabIP.Controls.Add(Me.Btn_p1m_2)
        Me.TabIP.Controls.Add(Me.Btn_m1m_2)
        Me.TabIP.Controls.Add(Me.Btn_m5m_2)
        Me.TabIP.Controls.Add(Me.Btn_spacingIP)
        Me.TabIP.Controls.Add(Me.Btn_arrayIP)
        Me.TabIP.Controls.Add(Me.Label28)
        Me.TabIP.Controls.Add(Me.Label29)
        Me.TabIP.Controls.Add(Me.Label30)
        Me.TabIP.Controls.Add(Me.Label3)
        Me.TabIP.Controls.Add(Me.Label27)
        Me.TabIP.Controls.Add(Me.Label2)
        Me.TabIP.Controls.Add(Me.Label23)
        Me.TabIP.Controls.Add(Me.Label26)
        Me.TabIP.Controls.Add(Me.Btn_errorIP)
        Me.TabIP.Controls.Add(Me.Btn_maxiIP)
        Me.TabIP.Controls.Add(Me.Btn_cycleLenIP)
        Me.TabIP.Controls.Add(Me.Btn_stackIP)
        Me.TabIP.Controls.Add(Me.Btn_maxnIP)
        Me.TabIP.Controls.Add(Me.Btn_maxvIP)
        Me.TabIP.Location = New System.Drawing.Point(4, 30)
        Me.TabIP.Name = "TabIP"
        Me.TabIP.Size = New System.Drawing.Size(782, 362)
        Me.TabIP.TabIndex = 6
        Me.TabIP.Text = "IP"
        Me.TabIP.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(16, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(74, 21)
        Me.Label51.TabIndex = 81
        Me.Label51.Text = "Label51"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox2.Controls.Add(Me.btn_smmm2)
        Me.GroupBox2.Controls.Add(Me.btn_smhh2)
        Me.GroupBox2.Controls.Add(Me.btn_sphh2)
        Me.GroupBox2.Controls.Add(Me.btn_spmm2)
        Me.GroupBox2.Controls.Add(Me.btn_mmm2)
        Me.GroupBox2.Controls.Add(Me.btn_mhh2)
        Me.GroupBox2.Controls.Add(Me.btn_phh2)
        Me.GroupBox2.Controls.Add(Me.btn_pmm2)
        Me.GroupBox2.Controls.Add(Me.btn_smd2)
        Me.GroupBox2.Controls.Add(Me.btn_spd2)
        Me.GroupBox2.Controls.Add(Me.btn_startdate02)
        Me.GroupBox2.Controls.Add(Me.btn_spm2)
        Me.GroupBox2.Controls.Add(Me.btn_smm2)
        Me.GroupBox2.Controls.Add(Me.btn_md2)
        Me.GroupBox2.Controls.Add(Me.btn_pd2)
        Me.GroupBox2.Controls.Add(Me.btn_enddate02)
        Me.GroupBox2.Controls.Add(Me.btn_pm2)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.btn_esttime02)
        Me.GroupBox2.Controls.Add(Me.btn_mm2)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.btn_interval02)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.cb_ip)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 18)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(742, 94)
        Me.GroupBox2.TabIndex = 80
        Me.GroupBox2.TabStop = False
        '
        'btn_smmm2
        '
        Me.btn_smmm2.Location = New System.Drawing.Point(110, 52)
        Me.btn_smmm2.Name = "btn_smmm2"
        Me.btn_smmm2.Size = New System.Drawing.Size(30, 36)
        Me.btn_smmm2.TabIndex = 42
        Me.btn_smmm2.Text = "m"
        Me.btn_smmm2.UseVisualStyleBackColor = True
        '
        'btn_smhh2
        '
        Me.btn_smhh2.Location = New System.Drawing.Point(77, 52)
        Me.btn_smhh2.Name = "btn_smhh2"
        Me.btn_smhh2.Size = New System.Drawing.Size(30, 36)
        Me.btn_smhh2.TabIndex = 41
        Me.btn_smhh2.Text = "h"
        Me.btn_smhh2.UseVisualStyleBackColor = True
        '
        'btn_sphh2
        '
        Me.btn_sphh2.Location = New System.Drawing.Point(259, 51)
        Me.btn_sphh2.Name = "btn_sphh2"
        Me.btn_sphh2.Size = New System.Drawing.Size(30, 36)
        Me.btn_sphh2.TabIndex = 40
        Me.btn_sphh2.Text = "h"
        Me.btn_sphh2.UseVisualStyleBackColor = True
        '
        'btn_spmm2
        '
        Me.btn_spmm2.Location = New System.Drawing.Point(291, 51)
        Me.btn_spmm2.Name = "btn_spmm2"
        Me.btn_spmm2.Size = New System.Drawing.Size(30, 36)
        Me.btn_spmm2.TabIndex = 39
        Me.btn_spmm2.Text = "m"
        Me.btn_spmm2.UseVisualStyleBackColor = True
        '
        'btn_mmm2
        '
        Me.btn_mmm2.Location = New System.Drawing.Point(443, 52)
        Me.btn_mmm2.Name = "btn_mmm2"
        Me.btn_mmm2.Size = New System.Drawing.Size(30, 36)
        Me.btn_mmm2.TabIndex = 38
        Me.btn_mmm2.Text = "m"
        Me.btn_mmm2.UseVisualStyleBackColor = True
        '
        'btn_mhh2
        '
        Me.btn_mhh2.Location = New System.Drawing.Point(410, 52)
        Me.btn_mhh2.Name = "btn_mhh2"
        Me.btn_mhh2.Size = New System.Drawing.Size(30, 36)
        Me.btn_mhh2.TabIndex = 37
        Me.btn_mhh2.Text = "h"
        Me.btn_mhh2.UseVisualStyleBackColor = True
        '
        'btn_phh2
        '
        Me.btn_phh2.Location = New System.Drawing.Point(592, 51)
        Me.btn_phh2.Name = "btn_phh2"
        Me.btn_phh2.Size = New System.Drawing.Size(30, 36)
        Me.btn_phh2.TabIndex = 36
        Me.btn_phh2.Text = "h"
        Me.btn_phh2.UseVisualStyleBackColor = True
        '
        'btn_pmm2
        '
        Me.btn_pmm2.Location = New System.Drawing.Point(624, 51)
        Me.btn_pmm2.Name = "btn_pmm2"
        Me.btn_pmm2.Size = New System.Drawing.Size(30, 36)
        Me.btn_pmm2.TabIndex = 35
        Me.btn_pmm2.Text = "m"
        Me.btn_pmm2.UseVisualStyleBackColor = True
        '
        'btn_smd2
        '
        Me.btn_smd2.Location = New System.Drawing.Point(110, 15)
        Me.btn_smd2.Name = "btn_smd2"
        Me.btn_smd2.Size = New System.Drawing.Size(30, 36)
        Me.btn_smd2.TabIndex = 32
        Me.btn_smd2.Text = "D"
        Me.btn_smd2.UseVisualStyleBackColor = True
        '
        'btn_spd2
        '
        Me.btn_spd2.Location = New System.Drawing.Point(258, 15)
        Me.btn_spd2.Name = "btn_spd2"
        Me.btn_spd2.Size = New System.Drawing.Size(30, 36)
        Me.btn_spd2.TabIndex = 34
        Me.btn_spd2.Text = "D"
        Me.btn_spd2.UseVisualStyleBackColor = True
        '
        'btn_startdate02
        '
        Me.btn_startdate02.Location = New System.Drawing.Point(77, 51)
        Me.btn_startdate02.Name = "btn_startdate02"
        Me.btn_startdate02.Size = New System.Drawing.Size(244, 36)
        Me.btn_startdate02.TabIndex = 30
        Me.btn_startdate02.Text = "00 M"
        Me.btn_startdate02.UseVisualStyleBackColor = True
        '
        'btn_spm2
        '
        Me.btn_spm2.Location = New System.Drawing.Point(291, 15)
        Me.btn_spm2.Name = "btn_spm2"
        Me.btn_spm2.Size = New System.Drawing.Size(30, 36)
        Me.btn_spm2.TabIndex = 33
        Me.btn_spm2.Text = "M"
        Me.btn_spm2.UseVisualStyleBackColor = True
        '
        'btn_smm2
        '
        Me.btn_smm2.Location = New System.Drawing.Point(77, 15)
        Me.btn_smm2.Name = "btn_smm2"
        Me.btn_smm2.Size = New System.Drawing.Size(30, 36)
        Me.btn_smm2.TabIndex = 31
        Me.btn_smm2.Text = "M"
        Me.btn_smm2.UseVisualStyleBackColor = True
        '
        'btn_md2
        '
        Me.btn_md2.Location = New System.Drawing.Point(443, 15)
        Me.btn_md2.Name = "btn_md2"
        Me.btn_md2.Size = New System.Drawing.Size(30, 36)
        Me.btn_md2.TabIndex = 27
        Me.btn_md2.Text = "D"
        Me.btn_md2.UseVisualStyleBackColor = True
        '
        'btn_pd2
        '
        Me.btn_pd2.Location = New System.Drawing.Point(624, 15)
        Me.btn_pd2.Name = "btn_pd2"
        Me.btn_pd2.Size = New System.Drawing.Size(30, 36)
        Me.btn_pd2.TabIndex = 29
        Me.btn_pd2.Text = "D"
        Me.btn_pd2.UseVisualStyleBackColor = True
        '
        'btn_enddate02
        '
        Me.btn_enddate02.Location = New System.Drawing.Point(410, 51)
        Me.btn_enddate02.Name = "btn_enddate02"
        Me.btn_enddate02.Size = New System.Drawing.Size(244, 36)
        Me.btn_enddate02.TabIndex = 21
        Me.btn_enddate02.Text = "00 M"
        Me.btn_enddate02.UseVisualStyleBackColor = True
        '
        'btn_pm2
        '
        Me.btn_pm2.Location = New System.Drawing.Point(592, 15)
        Me.btn_pm2.Name = "btn_pm2"
        Me.btn_pm2.Size = New System.Drawing.Size(30, 36)
        Me.btn_pm2.TabIndex = 28
        Me.btn_pm2.Text = "M"
        Me.btn_pm2.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(504, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(42, 21)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "End"
        '
        'btn_esttime02
        '
        Me.btn_esttime02.Location = New System.Drawing.Point(660, 40)
        Me.btn_esttime02.Name = "btn_esttime02"
        Me.btn_esttime02.Size = New System.Drawing.Size(70, 36)
        Me.btn_esttime02.TabIndex = 15
        Me.btn_esttime02.Text = "-"
        Me.btn_esttime02.UseVisualStyleBackColor = True
        '
        'btn_mm2
        '
        Me.btn_mm2.Location = New System.Drawing.Point(410, 15)
        Me.btn_mm2.Name = "btn_mm2"
        Me.btn_mm2.Size = New System.Drawing.Size(30, 36)
        Me.btn_mm2.TabIndex = 26
        Me.btn_mm2.Text = "M"
        Me.btn_mm2.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(670, 15)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(49, 21)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Time"
        '
        'btn_interval02
        '
        Me.btn_interval02.Location = New System.Drawing.Point(336, 51)
        Me.btn_interval02.Name = "btn_interval02"
        Me.btn_interval02.Size = New System.Drawing.Size(58, 36)
        Me.btn_interval02.TabIndex = 11
        Me.btn_interval02.Text = "00 M"
        Me.btn_interval02.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(172, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 21)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Start"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(332, 15)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(68, 21)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Interval"
        '
        'cb_ip
        '
        Me.cb_ip.AutoSize = True
        Me.cb_ip.Location = New System.Drawing.Point(16, 40)
        Me.cb_ip.Name = "cb_ip"
        Me.cb_ip.Size = New System.Drawing.Size(48, 25)
        Me.cb_ip.TabIndex = 2
        Me.cb_ip.Text = "IP"
        Me.cb_ip.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(551, 325)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(58, 21)
        Me.Label47.TabIndex = 79
        Me.Label47.Text = "AD ch"
        '
        'Btn_adchIP
        '
        Me.Btn_adchIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_adchIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_adchIP.Location = New System.Drawing.Point(616, 311)
        Me.Btn_adchIP.Name = "Btn_adchIP"
        Me.Btn_adchIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_adchIP.TabIndex = 78
        Me.Btn_adchIP.Text = "10"
        Me.Btn_adchIP.UseVisualStyleBackColor = False
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(551, 275)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(59, 21)
        Me.Label37.TabIndex = 77
        Me.Label37.Text = "El_inc"
        '
        'Btn_elincIP
        '
        Me.Btn_elincIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_elincIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_elincIP.Location = New System.Drawing.Point(616, 262)
        Me.Btn_elincIP.Name = "Btn_elincIP"
        Me.Btn_elincIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_elincIP.TabIndex = 76
        Me.Btn_elincIP.Text = "10"
        Me.Btn_elincIP.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(43, 275)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(71, 21)
        Me.Label38.TabIndex = 75
        Me.Label38.Text = "El_start"
        '
        'Btn_elstartIP
        '
        Me.Btn_elstartIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_elstartIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_elstartIP.Location = New System.Drawing.Point(126, 262)
        Me.Btn_elstartIP.Name = "Btn_elstartIP"
        Me.Btn_elstartIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_elstartIP.TabIndex = 74
        Me.Btn_elstartIP.Text = "1"
        Me.Btn_elstartIP.UseVisualStyleBackColor = False
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(316, 275)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(66, 21)
        Me.Label39.TabIndex = 73
        Me.Label39.Text = "El_end"
        '
        'Btn_elendIP
        '
        Me.Btn_elendIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_elendIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_elendIP.Location = New System.Drawing.Point(384, 262)
        Me.Btn_elendIP.Name = "Btn_elendIP"
        Me.Btn_elendIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_elendIP.TabIndex = 72
        Me.Btn_elendIP.Text = "10"
        Me.Btn_elendIP.UseVisualStyleBackColor = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(62, 331)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(57, 21)
        Me.Label32.TabIndex = 71
        Me.Label32.Text = "incVal"
        '
        'Lab_incValm_2
        '
        Me.Lab_incValm_2.AutoSize = True
        Me.Lab_incValm_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Lab_incValm_2.Location = New System.Drawing.Point(125, 331)
        Me.Lab_incValm_2.Name = "Lab_incValm_2"
        Me.Lab_incValm_2.Size = New System.Drawing.Size(20, 21)
        Me.Lab_incValm_2.TabIndex = 70
        Me.Lab_incValm_2.Text = "0"
        '
        'Btn_p5m_2
        '
        Me.Btn_p5m_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p5m_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p5m_2.Location = New System.Drawing.Point(456, 311)
        Me.Btn_p5m_2.Name = "Btn_p5m_2"
        Me.Btn_p5m_2.Size = New System.Drawing.Size(72, 43)
        Me.Btn_p5m_2.TabIndex = 69
        Me.Btn_p5m_2.Text = "+5"
        Me.Btn_p5m_2.UseVisualStyleBackColor = False
        '
        'Btn_p1m_2
        '
        Me.Btn_p1m_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p1m_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p1m_2.Location = New System.Drawing.Point(356, 311)
        Me.Btn_p1m_2.Name = "Btn_p1m_2"
        Me.Btn_p1m_2.Size = New System.Drawing.Size(72, 43)
        Me.Btn_p1m_2.TabIndex = 68
        Me.Btn_p1m_2.Text = "+1"
        Me.Btn_p1m_2.UseVisualStyleBackColor = False
        '
        'Btn_m1m_2
        '
        Me.Btn_m1m_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_m1m_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_m1m_2.Location = New System.Drawing.Point(256, 311)
        Me.Btn_m1m_2.Name = "Btn_m1m_2"
        Me.Btn_m1m_2.Size = New System.Drawing.Size(72, 43)
        Me.Btn_m1m_2.TabIndex = 67
        Me.Btn_m1m_2.Text = "-1"
        Me.Btn_m1m_2.UseVisualStyleBackColor = False
        '
        'Btn_m5m_2
        '
        Me.Btn_m5m_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_m5m_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_m5m_2.Location = New System.Drawing.Point(156, 311)
        Me.Btn_m5m_2.Name = "Btn_m5m_2"
        Me.Btn_m5m_2.Size = New System.Drawing.Size(72, 43)
        Me.Btn_m5m_2.TabIndex = 66
        Me.Btn_m5m_2.Text = "-5"
        Me.Btn_m5m_2.UseVisualStyleBackColor = False
        '
        'Btn_spacingIP
        '
        Me.Btn_spacingIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_spacingIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_spacingIP.Location = New System.Drawing.Point(126, 118)
        Me.Btn_spacingIP.Name = "Btn_spacingIP"
        Me.Btn_spacingIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_spacingIP.TabIndex = 63
        Me.Btn_spacingIP.Text = "5 m"
        Me.Btn_spacingIP.UseVisualStyleBackColor = False
        '
        'Btn_arrayIP
        '
        Me.Btn_arrayIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_arrayIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_arrayIP.Location = New System.Drawing.Point(126, 213)
        Me.Btn_arrayIP.Name = "Btn_arrayIP"
        Me.Btn_arrayIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_arrayIP.TabIndex = 62
        Me.Btn_arrayIP.Text = "Dipole Dipole"
        Me.Btn_arrayIP.UseVisualStyleBackColor = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(328, 227)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(50, 21)
        Me.Label28.TabIndex = 61
        Me.Label28.Text = "Error"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(293, 129)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(90, 21)
        Me.Label29.TabIndex = 60
        Me.Label29.Text = "Cycle Len"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(323, 176)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(55, 21)
        Me.Label30.TabIndex = 59
        Me.Label30.Text = "Stack"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(551, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 21)
        Me.Label3.TabIndex = 58
        Me.Label3.Text = "Max I"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(551, 129)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(59, 21)
        Me.Label27.TabIndex = 57
        Me.Label27.Text = "Max V"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 21)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "El spacing"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(56, 224)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(52, 21)
        Me.Label23.TabIndex = 55
        Me.Label23.Text = "Array"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(49, 176)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(61, 21)
        Me.Label26.TabIndex = 54
        Me.Label26.Text = "Max N"
        '
        'Btn_errorIP
        '
        Me.Btn_errorIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_errorIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_errorIP.Location = New System.Drawing.Point(384, 213)
        Me.Btn_errorIP.Name = "Btn_errorIP"
        Me.Btn_errorIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_errorIP.TabIndex = 46
        Me.Btn_errorIP.Text = "10"
        Me.Btn_errorIP.UseVisualStyleBackColor = False
        '
        'Btn_maxiIP
        '
        Me.Btn_maxiIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_maxiIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_maxiIP.Location = New System.Drawing.Point(616, 165)
        Me.Btn_maxiIP.Name = "Btn_maxiIP"
        Me.Btn_maxiIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_maxiIP.TabIndex = 45
        Me.Btn_maxiIP.Text = "100 mA"
        Me.Btn_maxiIP.UseVisualStyleBackColor = False
        '
        'Btn_cycleLenIP
        '
        Me.Btn_cycleLenIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_cycleLenIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_cycleLenIP.Location = New System.Drawing.Point(384, 118)
        Me.Btn_cycleLenIP.Name = "Btn_cycleLenIP"
        Me.Btn_cycleLenIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_cycleLenIP.TabIndex = 44
        Me.Btn_cycleLenIP.Text = "4 sec"
        Me.Btn_cycleLenIP.UseVisualStyleBackColor = False
        '
        'Btn_stackIP
        '
        Me.Btn_stackIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_stackIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_stackIP.Location = New System.Drawing.Point(384, 165)
        Me.Btn_stackIP.Name = "Btn_stackIP"
        Me.Btn_stackIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_stackIP.TabIndex = 43
        Me.Btn_stackIP.Text = "4"
        Me.Btn_stackIP.UseVisualStyleBackColor = False
        '
        'Btn_maxnIP
        '
        Me.Btn_maxnIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_maxnIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_maxnIP.Location = New System.Drawing.Point(126, 165)
        Me.Btn_maxnIP.Name = "Btn_maxnIP"
        Me.Btn_maxnIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_maxnIP.TabIndex = 42
        Me.Btn_maxnIP.Text = "10"
        Me.Btn_maxnIP.UseVisualStyleBackColor = False
        '
        'Btn_maxvIP
        '
        Me.Btn_maxvIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_maxvIP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_maxvIP.Location = New System.Drawing.Point(616, 118)
        Me.Btn_maxvIP.Name = "Btn_maxvIP"
        Me.Btn_maxvIP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_maxvIP.TabIndex = 41
        Me.Btn_maxvIP.Text = "400 V"
        Me.Btn_maxvIP.UseVisualStyleBackColor = False
        '
        'TabSP
        '
        Me.TabSP.Controls.Add(Me.Label52)
        Me.TabSP.Controls.Add(Me.Label48)
        Me.TabSP.Controls.Add(Me.Btn_adchSP)
        Me.TabSP.Controls.Add(Me.Label43)
        Me.TabSP.Controls.Add(Me.Btn_elincSP)
        Me.TabSP.Controls.Add(Me.Label44)
        Me.TabSP.Controls.Add(Me.Btn_elstartSP)
        Me.TabSP.Controls.Add(Me.Label45)
        Me.TabSP.Controls.Add(Me.Btn_elendSP)
        Me.TabSP.Controls.Add(Me.Btn_spacingSP)
        Me.TabSP.Controls.Add(Me.Label42)
        Me.TabSP.Controls.Add(Me.Label4)
        Me.TabSP.Controls.Add(Me.Label40)
        Me.TabSP.Controls.Add(Me.Label41)
        Me.TabSP.Controls.Add(Me.Label33)
        Me.TabSP.Controls.Add(Me.Lab_incValm_3)
        Me.TabSP.Controls.Add(Me.Btn_p5m_3)
        Me.TabSP.Controls.Add(Me.Btn_p1m_3)
        Me.TabSP.Controls.Add(Me.Btn_m1m_3)
        Me.TabSP.Controls.Add(Me.Btn_m5m_3)
        Me.TabSP.Controls.Add(Me.Btn_errorSP)
        Me.TabSP.Controls.Add(Me.Btn_cycleLenSP)
        Me.TabSP.Controls.Add(Me.Btn_stackSP)
        Me.TabSP.Controls.Add(Me.GroupBox3)
        Me.TabSP.Location = New System.Drawing.Point(4, 30)
        Me.TabSP.Name = "TabSP"
        Me.TabSP.Size = New System.Drawing.Size(782, 362)
        Me.TabSP.TabIndex = 7
        Me.TabSP.Text = "SP"
        Me.TabSP.UseVisualStyleBackColor = True
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(18, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(74, 21)
        Me.Label52.TabIndex = 91
        Me.Label52.Text = "Label52"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(552, 325)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(58, 21)
        Me.Label48.TabIndex = 90
        Me.Label48.Text = "AD ch"
        '
        'Btn_adchSP
        '
        Me.Btn_adchSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_adchSP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_adchSP.Location = New System.Drawing.Point(617, 311)
        Me.Btn_adchSP.Name = "Btn_adchSP"
        Me.Btn_adchSP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_adchSP.TabIndex = 89
        Me.Btn_adchSP.Text = "10"
        Me.Btn_adchSP.UseVisualStyleBackColor = False
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(551, 275)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(59, 21)
        Me.Label43.TabIndex = 88
        Me.Label43.Text = "El_inc"
        '
        'Btn_elincSP
        '
        Me.Btn_elincSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_elincSP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_elincSP.Location = New System.Drawing.Point(616, 262)
        Me.Btn_elincSP.Name = "Btn_elincSP"
        Me.Btn_elincSP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_elincSP.TabIndex = 87
        Me.Btn_elincSP.Text = "10"
        Me.Btn_elincSP.UseVisualStyleBackColor = False
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(43, 275)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(71, 21)
        Me.Label44.TabIndex = 86
        Me.Label44.Text = "El_start"
        '
        'Btn_elstartSP
        '
        Me.Btn_elstartSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_elstartSP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_elstartSP.Location = New System.Drawing.Point(126, 262)
        Me.Btn_elstartSP.Name = "Btn_elstartSP"
        Me.Btn_elstartSP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_elstartSP.TabIndex = 85
        Me.Btn_elstartSP.Text = "1"
        Me.Btn_elstartSP.UseVisualStyleBackColor = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(316, 275)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(66, 21)
        Me.Label45.TabIndex = 84
        Me.Label45.Text = "El_end"
        '
        'Btn_elendSP
        '
        Me.Btn_elendSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_elendSP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_elendSP.Location = New System.Drawing.Point(384, 262)
        Me.Btn_elendSP.Name = "Btn_elendSP"
        Me.Btn_elendSP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_elendSP.TabIndex = 83
        Me.Btn_elendSP.Text = "10"
        Me.Btn_elendSP.UseVisualStyleBackColor = False
        '
        'Btn_spacingSP
        '
        Me.Btn_spacingSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_spacingSP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_spacingSP.Location = New System.Drawing.Point(126, 118)
        Me.Btn_spacingSP.Name = "Btn_spacingSP"
        Me.Btn_spacingSP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_spacingSP.TabIndex = 82
        Me.Btn_spacingSP.Text = "5 m"
        Me.Btn_spacingSP.UseVisualStyleBackColor = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(25, 129)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(93, 21)
        Me.Label42.TabIndex = 81
        Me.Label42.Text = "El spacing"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(328, 227)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 21)
        Me.Label4.TabIndex = 80
        Me.Label4.Text = "Error"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(293, 129)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(90, 21)
        Me.Label40.TabIndex = 79
        Me.Label40.Text = "Cycle Len"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(323, 176)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(55, 21)
        Me.Label41.TabIndex = 78
        Me.Label41.Text = "Stack"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(62, 331)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(57, 21)
        Me.Label33.TabIndex = 77
        Me.Label33.Text = "incVal"
        '
        'Lab_incValm_3
        '
        Me.Lab_incValm_3.AutoSize = True
        Me.Lab_incValm_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Lab_incValm_3.Location = New System.Drawing.Point(125, 331)
        Me.Lab_incValm_3.Name = "Lab_incValm_3"
        Me.Lab_incValm_3.Size = New System.Drawing.Size(20, 21)
        Me.Lab_incValm_3.TabIndex = 76
        Me.Lab_incValm_3.Text = "0"
        '
        'Btn_p5m_3
        '
        Me.Btn_p5m_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p5m_3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p5m_3.Location = New System.Drawing.Point(456, 311)
        Me.Btn_p5m_3.Name = "Btn_p5m_3"
        Me.Btn_p5m_3.Size = New System.Drawing.Size(72, 43)
        Me.Btn_p5m_3.TabIndex = 75
        Me.Btn_p5m_3.Text = "+5"
        Me.Btn_p5m_3.UseVisualStyleBackColor = False
        '
        'Btn_p1m_3
        '
        Me.Btn_p1m_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p1m_3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_p1m_3.Location = New System.Drawing.Point(356, 311)
        Me.Btn_p1m_3.Name = "Btn_p1m_3"
        Me.Btn_p1m_3.Size = New System.Drawing.Size(72, 43)
        Me.Btn_p1m_3.TabIndex = 74
        Me.Btn_p1m_3.Text = "+1"
        Me.Btn_p1m_3.UseVisualStyleBackColor = False
        '
        'Btn_m1m_3
        '
        Me.Btn_m1m_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_m1m_3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_m1m_3.Location = New System.Drawing.Point(256, 311)
        Me.Btn_m1m_3.Name = "Btn_m1m_3"
        Me.Btn_m1m_3.Size = New System.Drawing.Size(72, 43)
        Me.Btn_m1m_3.TabIndex = 73
        Me.Btn_m1m_3.Text = "-1"
        Me.Btn_m1m_3.UseVisualStyleBackColor = False
        '
        'Btn_m5m_3
        '
        Me.Btn_m5m_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Btn_m5m_3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_m5m_3.Location = New System.Drawing.Point(156, 311)
        Me.Btn_m5m_3.Name = "Btn_m5m_3"
        Me.Btn_m5m_3.Size = New System.Drawing.Size(72, 43)
        Me.Btn_m5m_3.TabIndex = 72
        Me.Btn_m5m_3.Text = "-5"
        Me.Btn_m5m_3.UseVisualStyleBackColor = False
        '
        'Btn_errorSP
        '
        Me.Btn_errorSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_errorSP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_errorSP.Location = New System.Drawing.Point(384, 213)
        Me.Btn_errorSP.Name = "Btn_errorSP"
        Me.Btn_errorSP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_errorSP.TabIndex = 46
        Me.Btn_errorSP.Text = "10"
        Me.Btn_errorSP.UseVisualStyleBackColor = False
        '
        'Btn_cycleLenSP
        '
        Me.Btn_cycleLenSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_cycleLenSP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_cycleLenSP.Location = New System.Drawing.Point(384, 118)
        Me.Btn_cycleLenSP.Name = "Btn_cycleLenSP"
        Me.Btn_cycleLenSP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_cycleLenSP.TabIndex = 45
        Me.Btn_cycleLenSP.Text = "4 sec"
        Me.Btn_cycleLenSP.UseVisualStyleBackColor = False
        '
        'Btn_stackSP
        '
        Me.Btn_stackSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_stackSP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_stackSP.Location = New System.Drawing.Point(384, 165)
        Me.Btn_stackSP.Name = "Btn_stackSP"
        Me.Btn_stackSP.Size = New System.Drawing.Size(145, 43)
        Me.Btn_stackSP.TabIndex = 44
        Me.Btn_stackSP.Text = "4"
        Me.Btn_stackSP.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox3.Controls.Add(Me.btn_smmm3)
        Me.GroupBox3.Controls.Add(Me.btn_smhh3)
        Me.GroupBox3.Controls.Add(Me.btn_sphh3)
        Me.GroupBox3.Controls.Add(Me.btn_spmm3)
        Me.GroupBox3.Controls.Add(Me.btn_mmm3)
        Me.GroupBox3.Controls.Add(Me.Btn_mhh3)
        Me.GroupBox3.Controls.Add(Me.Btn_phh3)
        Me.GroupBox3.Controls.Add(Me.Btn_pmm3)
        Me.GroupBox3.Controls.Add(Me.Btn_smd3)
        Me.GroupBox3.Controls.Add(Me.Btn_spd3)
        Me.GroupBox3.Controls.Add(Me.btn_startdate03)
        Me.GroupBox3.Controls.Add(Me.Btn_spm3)
        Me.GroupBox3.Controls.Add(Me.Btn_smm3)
        Me.GroupBox3.Controls.Add(Me.Btn_md3)
        Me.GroupBox3.Controls.Add(Me.Btn_pd3)
        Me.GroupBox3.Controls.Add(Me.btn_enddate03)
        Me.GroupBox3.Controls.Add(Me.Btn_pm3)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Btn_esttime03)
        Me.GroupBox3.Controls.Add(Me.btn_mm3)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Btn_interval03)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.cb_sp)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 18)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(742, 94)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        '
        'btn_smmm3
        '
        Me.btn_smmm3.Location = New System.Drawing.Point(110, 52)
        Me.btn_smmm3.Name = "btn_smmm3"
        Me.btn_smmm3.Size = New System.Drawing.Size(30, 36)
        Me.btn_smmm3.TabIndex = 42
        Me.btn_smmm3.Text = "m"
        Me.btn_smmm3.UseVisualStyleBackColor = True
        '
        'btn_smhh3
        '
        Me.btn_smhh3.Location = New System.Drawing.Point(77, 52)
        Me.btn_smhh3.Name = "btn_smhh3"
        Me.btn_smhh3.Size = New System.Drawing.Size(30, 36)
        Me.btn_smhh3.TabIndex = 41
        Me.btn_smhh3.Text = "h"
        Me.btn_smhh3.UseVisualStyleBackColor = True
        '
        'btn_sphh3
        '
        Me.btn_sphh3.Location = New System.Drawing.Point(259, 51)
        Me.btn_sphh3.Name = "btn_sphh3"
        Me.btn_sphh3.Size = New System.Drawing.Size(30, 36)
        Me.btn_sphh3.TabIndex = 40
        Me.btn_sphh3.Text = "h"
        Me.btn_sphh3.UseVisualStyleBackColor = True
        '
        'btn_spmm3
        '
        Me.btn_spmm3.Location = New System.Drawing.Point(291, 51)
        Me.btn_spmm3.Name = "btn_spmm3"
        Me.btn_spmm3.Size = New System.Drawing.Size(30, 36)
        Me.btn_spmm3.TabIndex = 39
        Me.btn_spmm3.Text = "m"
        Me.btn_spmm3.UseVisualStyleBackColor = True
        '
        'btn_mmm3
        '
        Me.btn_mmm3.Location = New System.Drawing.Point(443, 52)
        Me.btn_mmm3.Name = "btn_mmm3"
        Me.btn_mmm3.Size = New System.Drawing.Size(30, 36)
        Me.btn_mmm3.TabIndex = 38
        Me.btn_mmm3.Text = "m"
        Me.btn_mmm3.UseVisualStyleBackColor = True
        '
        'Btn_mhh3
        '
        Me.Btn_mhh3.Location = New System.Drawing.Point(410, 52)
        Me.Btn_mhh3.Name = "Btn_mhh3"
        Me.Btn_mhh3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_mhh3.TabIndex = 37
        Me.Btn_mhh3.Text = "h"
        Me.Btn_mhh3.UseVisualStyleBackColor = True
        '
        'Btn_phh3
        '
        Me.Btn_phh3.Location = New System.Drawing.Point(592, 51)
        Me.Btn_phh3.Name = "Btn_phh3"
        Me.Btn_phh3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_phh3.TabIndex = 36
        Me.Btn_phh3.Text = "h"
        Me.Btn_phh3.UseVisualStyleBackColor = True
        '
        'Btn_pmm3
        '
        Me.Btn_pmm3.Location = New System.Drawing.Point(624, 51)
        Me.Btn_pmm3.Name = "Btn_pmm3"
        Me.Btn_pmm3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_pmm3.TabIndex = 35
        Me.Btn_pmm3.Text = "m"
        Me.Btn_pmm3.UseVisualStyleBackColor = True
        '
        'Btn_smd3
        '
        Me.Btn_smd3.Location = New System.Drawing.Point(110, 15)
        Me.Btn_smd3.Name = "Btn_smd3"
        Me.Btn_smd3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_smd3.TabIndex = 32
        Me.Btn_smd3.Text = "D"
        Me.Btn_smd3.UseVisualStyleBackColor = True
        '
        'Btn_spd3
        '
        Me.Btn_spd3.Location = New System.Drawing.Point(258, 15)
        Me.Btn_spd3.Name = "Btn_spd3"
        Me.Btn_spd3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_spd3.TabIndex = 34
        Me.Btn_spd3.Text = "D"
        Me.Btn_spd3.UseVisualStyleBackColor = True
        '
        'btn_startdate03
        '
        Me.btn_startdate03.Location = New System.Drawing.Point(77, 51)
        Me.btn_startdate03.Name = "btn_startdate03"
        Me.btn_startdate03.Size = New System.Drawing.Size(244, 36)
        Me.btn_startdate03.TabIndex = 30
        Me.btn_startdate03.Text = "00 M"
        Me.btn_startdate03.UseVisualStyleBackColor = True
        '
        'Btn_spm3
        '
        Me.Btn_spm3.Location = New System.Drawing.Point(291, 15)
        Me.Btn_spm3.Name = "Btn_spm3"
        Me.Btn_spm3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_spm3.TabIndex = 33
        Me.Btn_spm3.Text = "M"
        Me.Btn_spm3.UseVisualStyleBackColor = True
        '
        'Btn_smm3
        '
        Me.Btn_smm3.Location = New System.Drawing.Point(77, 15)
        Me.Btn_smm3.Name = "Btn_smm3"
        Me.Btn_smm3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_smm3.TabIndex = 31
        Me.Btn_smm3.Text = "M"
        Me.Btn_smm3.UseVisualStyleBackColor = True
        '
        'Btn_md3
        '
        Me.Btn_md3.Location = New System.Drawing.Point(443, 15)
        Me.Btn_md3.Name = "Btn_md3"
        Me.Btn_md3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_md3.TabIndex = 27
        Me.Btn_md3.Text = "D"
        Me.Btn_md3.UseVisualStyleBackColor = True
        '
        'Btn_pd3
        '
        Me.Btn_pd3.Location = New System.Drawing.Point(624, 15)
        Me.Btn_pd3.Name = "Btn_pd3"
        Me.Btn_pd3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_pd3.TabIndex = 29
        Me.Btn_pd3.Text = "D"
        Me.Btn_pd3.UseVisualStyleBackColor = True
        '
        'btn_enddate03
        '
        Me.btn_enddate03.Location = New System.Drawing.Point(410, 51)
        Me.btn_enddate03.Name = "btn_enddate03"
        Me.btn_enddate03.Size = New System.Drawing.Size(244, 36)
        Me.btn_enddate03.TabIndex = 21
        Me.btn_enddate03.Text = "00 M"
        Me.btn_enddate03.UseVisualStyleBackColor = True
        '
        'Btn_pm3
        '
        Me.Btn_pm3.Location = New System.Drawing.Point(592, 15)
        Me.Btn_pm3.Name = "Btn_pm3"
        Me.Btn_pm3.Size = New System.Drawing.Size(30, 36)
        Me.Btn_pm3.TabIndex = 28
        Me.Btn_pm3.Text = "M"
        Me.Btn_pm3.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(504, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(42, 21)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "End"
        '
        'Btn_esttime03
        '
        Me.Btn_esttime03.Location = New System.Drawing.Point(660, 40)
        Me.Btn_esttime03.Name = "Btn_esttime03"
        Me.Btn_esttime03.Size = New System.Drawing.Size(70, 36)
        Me.Btn_esttime03.TabIndex = 15
        Me.Btn_esttime03.Text = "-"
        Me.Btn_esttime03.UseVisualStyleBackColor = True
        '
        'btn_mm3
        '
        Me.btn_mm3.Location = New System.Drawing.Point(410, 15)
        Me.btn_mm3.Name = "btn_mm3"
        Me.btn_mm3.Size = New System.Drawing.Size(30, 36)
        Me.btn_mm3.TabIndex = 26
        Me.btn_mm3.Text = "M"
        Me.btn_mm3.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(670, 15)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(49, 21)
        Me.Label22.TabIndex = 14
        Me.Label22.Text = "Time"
        '
        'Btn_interval03
        '
        Me.Btn_interval03.Location = New System.Drawing.Point(336, 51)
        Me.Btn_interval03.Name = "Btn_interval03"
        Me.Btn_interval03.Size = New System.Drawing.Size(58, 36)
        Me.Btn_interval03.TabIndex = 11
        Me.Btn_interval03.Text = "00 M"
        Me.Btn_interval03.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(172, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(48, 21)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Start"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(332, 15)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(68, 21)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "Interval"
        '
        'cb_sp
        '
        Me.cb_sp.AutoSize = True
        Me.cb_sp.Location = New System.Drawing.Point(16, 40)
        Me.cb_sp.Name = "cb_sp"
        Me.cb_sp.Size = New System.Drawing.Size(56, 25)
        Me.cb_sp.TabIndex = 2
        Me.cb_sp.Text = "SP"
        Me.cb_sp.UseVisualStyleBackColor = True
        '
        'TabJson
        '
        Me.TabJson.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabJson.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabJson.Controls.Add(Me.Label46)
        Me.TabJson.Controls.Add(Me.Btn_adchDC)
        Me.TabJson.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabJson.Location = New System.Drawing.Point(4, 30)
        Me.TabJson.Name = "TabJson"
        Me.TabJson.Padding = New System.Windows.Forms.Padding(3)
        Me.TabJson.Size = New System.Drawing.Size(782, 362)
        Me.TabJson.TabIndex = 0
        Me.TabJson.Text = "JsonTest"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(50, 36)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(48, 17)
        Me.Label46.TabIndex = 63
        Me.Label46.Text = "AD ch"
        '
        'Btn_adchDC
        '
        Me.Btn_adchDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_adchDC.Enabled = False
        Me.Btn_adchDC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_adchDC.Location = New System.Drawing.Point(115, 22)
        Me.Btn_adchDC.Name = "Btn_adchDC"
        Me.Btn_adchDC.Size = New System.Drawing.Size(100, 43)
        Me.Btn_adchDC.TabIndex = 62
        Me.Btn_adchDC.Text = "10"
        Me.Btn_adchDC.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Btn_testADC
        '
        Me.Btn_testADC.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_testADC.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Btn_testADC.Location = New System.Drawing.Point(100, 309)
        Me.Btn_testADC.Name = "Btn_testADC"
        Me.Btn_testADC.Size = New System.Drawing.Size(105, 43)
        Me.Btn_testADC.TabIndex = 90
        Me.Btn_testADC.Text = "Test ADC"
        Me.Btn_testADC.UseVisualStyleBackColor = False
        '
        'MainForm
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(790, 396)
        Me.Controls.Add(Me.TabControl)
        Me.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 36)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "cRho v4.0 _ 24.10.07~"
        Me.TabControl.ResumeLayout(False)
        Me.TabMain.ResumeLayout(False)
        Me.TabMain.PerformLayout()
        CType(Me.DgvJobList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSwitchBox.ResumeLayout(False)
        Me.TabSwitchBox.PerformLayout()
        CType(Me.dgv_SB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDC.ResumeLayout(False)
        Me.TabDC.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabSysSetting.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabIP.ResumeLayout(False)
        Me.TabIP.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabSP.ResumeLayout(False)
        Me.TabSP.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabJson.ResumeLayout(False)
        Me.TabJson.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabJson As System.Windows.Forms.TabPage
    Friend WithEvents TabSysSetting As System.Windows.Forms.TabPage
    Friend WithEvents TabSwitchBox As System.Windows.Forms.TabPage
    Friend WithEvents Btn_p5s As System.Windows.Forms.Button
    Friend WithEvents Btn_p1s As System.Windows.Forms.Button
    Friend WithEvents Btn_m1s As System.Windows.Forms.Button
    Friend WithEvents Btn_m5s As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dgv_SB As System.Windows.Forms.DataGridView
    Friend WithEvents TabMain As System.Windows.Forms.TabPage
    Friend WithEvents TabDataView As System.Windows.Forms.TabPage
    Friend WithEvents Btn_noSB As System.Windows.Forms.Button
    Friend WithEvents Btn_decSB As System.Windows.Forms.Button
    Friend WithEvents Btn_incSB As System.Windows.Forms.Button
    Friend WithEvents TabDC As System.Windows.Forms.TabPage
    Friend WithEvents TabIP As System.Windows.Forms.TabPage
    Friend WithEvents TabSP As System.Windows.Forms.TabPage
    Public WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_md3 As System.Windows.Forms.Button
    Friend WithEvents Btn_pd3 As System.Windows.Forms.Button
    Friend WithEvents btn_enddate03 As System.Windows.Forms.Button
    Friend WithEvents Btn_pm3 As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Btn_esttime03 As System.Windows.Forms.Button
    Friend WithEvents btn_mm3 As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Btn_interval03 As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cb_sp As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_errorlimit As System.Windows.Forms.Label
    Friend WithEvents Btn_errorDC As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Btn_maxiDC As System.Windows.Forms.Button
    Friend WithEvents Btn_cyclelenDC As System.Windows.Forms.Button
    Friend WithEvents Btn_stackDC As System.Windows.Forms.Button
    Friend WithEvents Btn_maxnDC As System.Windows.Forms.Button
    Friend WithEvents Btn_maxvDC As System.Windows.Forms.Button
    Friend WithEvents Btn_errorIP As System.Windows.Forms.Button
    Friend WithEvents Btn_maxiIP As System.Windows.Forms.Button
    Friend WithEvents Btn_cycleLenIP As System.Windows.Forms.Button
    Friend WithEvents Btn_stackIP As System.Windows.Forms.Button
    Friend WithEvents Btn_maxnIP As System.Windows.Forms.Button
    Friend WithEvents Btn_maxvIP As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Lab_incValm As System.Windows.Forms.Label
    Friend WithEvents Btn_p5m As System.Windows.Forms.Button
    Friend WithEvents Btn_p1m As System.Windows.Forms.Button
    Friend WithEvents Btn_m1m As System.Windows.Forms.Button
    Friend WithEvents Btn_m5m As System.Windows.Forms.Button
    Friend WithEvents Btn_errorSP As System.Windows.Forms.Button
    Friend WithEvents Btn_cycleLenSP As System.Windows.Forms.Button
    Friend WithEvents Btn_stackSP As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Btn_spacingDC As System.Windows.Forms.Button
    Friend WithEvents Btn_arrayDC As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Btn_spacingIP As System.Windows.Forms.Button
    Friend WithEvents Btn_arrayIP As System.Windows.Forms.Button
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Lab_incValm_2 As System.Windows.Forms.Label
    Friend WithEvents Btn_p5m_2 As System.Windows.Forms.Button
    Friend WithEvents Btn_p1m_2 As System.Windows.Forms.Button
    Friend WithEvents Btn_m1m_2 As System.Windows.Forms.Button
    Friend WithEvents Btn_m5m_2 As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Lab_incValm_3 As System.Windows.Forms.Label
    Friend WithEvents Btn_p5m_3 As System.Windows.Forms.Button
    Friend WithEvents Btn_p1m_3 As System.Windows.Forms.Button
    Friend WithEvents Btn_m1m_3 As System.Windows.Forms.Button
    Friend WithEvents Btn_m5m_3 As System.Windows.Forms.Button
    Friend WithEvents Btn_use As System.Windows.Forms.Button
    Friend WithEvents Btn_unuse As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Btn_elincDC As System.Windows.Forms.Button
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Btn_elstartDC As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Btn_elendDC As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Btn_elincIP As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Btn_elstartIP As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Btn_elendIP As System.Windows.Forms.Button
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Btn_elincSP As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Btn_elstartSP As System.Windows.Forms.Button
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Btn_elendSP As System.Windows.Forms.Button
    Friend WithEvents Btn_spacingSP As System.Windows.Forms.Button
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Btn_adchIP As System.Windows.Forms.Button
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Btn_adchSP As System.Windows.Forms.Button
    Friend WithEvents Btn_smd3 As System.Windows.Forms.Button
    Friend WithEvents Btn_spd3 As System.Windows.Forms.Button
    Friend WithEvents btn_startdate03 As System.Windows.Forms.Button
    Friend WithEvents Btn_spm3 As System.Windows.Forms.Button
    Friend WithEvents Btn_smm3 As System.Windows.Forms.Button
    Friend WithEvents Btn_phh3 As System.Windows.Forms.Button
    Friend WithEvents Btn_pmm3 As Button
    Friend WithEvents btn_mmm3 As Button
    Friend WithEvents Btn_mhh3 As Button
    Friend WithEvents btn_smmm3 As Button
    Friend WithEvents btn_smhh3 As Button
    Friend WithEvents btn_sphh3 As Button
    Friend WithEvents btn_spmm3 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btn_smmm1 As Button
    Friend WithEvents btn_smhh1 As Button
    Friend WithEvents btn_sphh1 As Button
    Friend WithEvents btn_spmm1 As Button
    Friend WithEvents btn_mmm1 As Button
    Friend WithEvents btn_mhh1 As Button
    Friend WithEvents btn_phh1 As Button
    Friend WithEvents btn_pmm1 As Button
    Friend WithEvents btn_smd1 As Button
    Friend WithEvents btn_spd1 As Button
    Friend WithEvents btn_startdate01 As Button
    Friend WithEvents btn_spm1 As Button
    Friend WithEvents btn_smm1 As Button
    Friend WithEvents btn_md1 As Button
    Friend WithEvents btn_pd1 As Button
    Friend WithEvents btn_enddate01 As Button
    Friend WithEvents btn_pm1 As Button
    Friend WithEvents Label12 As Label
    Friend WithEvents btn_esttime01 As Button
    Friend WithEvents btn_mm1 As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents btn_interval01 As Button
    Friend WithEvents Label15 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btn_smmm2 As Button
    Friend WithEvents btn_smhh2 As Button
    Friend WithEvents btn_sphh2 As Button
    Friend WithEvents btn_spmm2 As Button
    Friend WithEvents btn_mmm2 As Button
    Friend WithEvents btn_mhh2 As Button
    Friend WithEvents btn_phh2 As Button
    Friend WithEvents btn_pmm2 As Button
    Friend WithEvents btn_smd2 As Button
    Friend WithEvents btn_spd2 As Button
    Friend WithEvents btn_startdate02 As Button
    Friend WithEvents btn_spm2 As Button
    Friend WithEvents btn_smm2 As Button
    Friend WithEvents btn_md2 As Button
    Friend WithEvents btn_pd2 As Button
    Friend WithEvents btn_enddate02 As Button
    Friend WithEvents btn_pm2 As Button
    Friend WithEvents Label16 As Label
    Friend WithEvents btn_esttime02 As Button
    Friend WithEvents btn_mm2 As Button
    Friend WithEvents Label18 As Label
    Friend WithEvents btn_interval02 As Button
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents cb_ip As CheckBox
    Friend WithEvents DgvJobList As DataGridView
    Friend WithEvents LogBox As RichTextBox
    Friend WithEvents Btn_Monitoring As Button
    Friend WithEvents Lab_CurrentTime As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Label49 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents Label52 As Label
    Friend WithEvents Btn_Stop As Button
    Friend WithEvents Btn_MeasureOnce As Button
    Friend WithEvents CommLogBox As RichTextBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label53 As Label
    Friend WithEvents Label54 As Label
    Friend WithEvents bt_createFolder As Button
    Friend WithEvents tb_systemdesc As TextBox
    Friend WithEvents tb_systemid As TextBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents rb_rsyncOn As RadioButton
    Friend WithEvents rb_rsyncOff As RadioButton
    Friend WithEvents Label56 As Label
    Friend WithEvents tb_serverPort As TextBox
    Friend WithEvents tb_serverAddr As TextBox
    Friend WithEvents Label55 As Label
    Friend WithEvents tb_serverChkInt As TextBox
    Friend WithEvents Label57 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents rb_server As RadioButton
    Friend WithEvents rb_local As RadioButton
    Friend WithEvents bt_registerSystem As Button
    Friend WithEvents tb_systemidToRegister As TextBox
    Friend WithEvents Panel4 As Panel
    Friend WithEvents lb_systemlist As ListBox
    Friend WithEvents BtnDoSync As Button
    Friend WithEvents tb_serverAccount As TextBox
    Friend WithEvents Label59 As Label
    Friend WithEvents rb_dcip As RadioButton
    Friend WithEvents rb_dc As RadioButton
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label31 As Label
    Friend WithEvents Btn_SBgroup As Button
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents rb_tssyncOn As RadioButton
    Friend WithEvents rb_tssyncOff As RadioButton
    Friend WithEvents Label46 As Label
    Friend WithEvents Btn_adchDC As Button
    Friend WithEvents JobListBox As ListBox
    Friend WithEvents Btn_DelJob As Button
    Friend WithEvents Btn_AddJob As Button
    Friend WithEvents lab_selectedJson As Label
    Friend WithEvents Btn_testElectrodes As Button
End Class
