namespace DCMlib_test
{
	partial class MainForm
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing) {
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.button2 = new System.Windows.Forms.Button();
			this.label1 = new System.Windows.Forms.Label();
			this.bt_contest = new System.Windows.Forms.Button();
			this.statusStrip1 = new System.Windows.Forms.StatusStrip();
			this.toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel2 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel3 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel4 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel5 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel6 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel7 = new System.Windows.Forms.ToolStripStatusLabel();
			this.status = new System.Windows.Forms.ToolStripStatusLabel();
			this.button4 = new System.Windows.Forms.Button();
			this.button6 = new System.Windows.Forms.Button();
			this.timer1 = new System.Windows.Forms.Timer(this.components);
			this.button7 = new System.Windows.Forms.Button();
			this.button13 = new System.Windows.Forms.Button();
			this.button36 = new System.Windows.Forms.Button();
			this.button33 = new System.Windows.Forms.Button();
			this.button32 = new System.Windows.Forms.Button();
			this.button31 = new System.Windows.Forms.Button();
			this.button15 = new System.Windows.Forms.Button();
			this.button17 = new System.Windows.Forms.Button();
			this.textBox8 = new System.Windows.Forms.TextBox();
			this.button18 = new System.Windows.Forms.Button();
			this.button19 = new System.Windows.Forms.Button();
			this.button20 = new System.Windows.Forms.Button();
			this.button26 = new System.Windows.Forms.Button();
			this.button27 = new System.Windows.Forms.Button();
			this.groupBox12 = new System.Windows.Forms.GroupBox();
			this.FullSystemCallReq = new System.Windows.Forms.CheckBox();
			this.button68 = new System.Windows.Forms.Button();
			this.comboBox12 = new System.Windows.Forms.ComboBox();
			this.button55 = new System.Windows.Forms.Button();
			this.comboBox2 = new System.Windows.Forms.ComboBox();
			this.comboBox1 = new System.Windows.Forms.ComboBox();
			this.t_label = new System.Windows.Forms.Label();
			this.label15 = new System.Windows.Forms.Label();
			this.t_max = new System.Windows.Forms.TextBox();
			this.label14 = new System.Windows.Forms.Label();
			this.t_min = new System.Windows.Forms.TextBox();
			this.button49 = new System.Windows.Forms.Button();
			this.button48 = new System.Windows.Forms.Button();
			this.button47 = new System.Windows.Forms.Button();
			this.rotateccw = new System.Windows.Forms.TextBox();
			this.button43 = new System.Windows.Forms.Button();
			this.rotatecw = new System.Windows.Forms.TextBox();
			this.button42 = new System.Windows.Forms.Button();
			this.groupBox13 = new System.Windows.Forms.GroupBox();
			this.test_timer = new System.Windows.Forms.Timer(this.components);
			this.tabcontrol1 = new System.Windows.Forms.TabControl();
			this.tab_main = new System.Windows.Forms.TabPage();
			this.communication_mode = new System.Windows.Forms.GroupBox();
			this.cb_com_mode = new System.Windows.Forms.ComboBox();
			this.button64 = new System.Windows.Forms.Button();
			this.cable = new System.Windows.Forms.RadioButton();
			this.Radio = new System.Windows.Forms.RadioButton();
			this.undetermined = new System.Windows.Forms.RadioButton();
			this.groupBox14 = new System.Windows.Forms.GroupBox();
			this.button44 = new System.Windows.Forms.Button();
			this.button45 = new System.Windows.Forms.Button();
			this.pos_counter = new System.Windows.Forms.TextBox();
			this.groupBox9 = new System.Windows.Forms.GroupBox();
			this.group_autoclose = new System.Windows.Forms.GroupBox();
			this.checkBox9 = new System.Windows.Forms.CheckBox();
			this.checkBox7 = new System.Windows.Forms.CheckBox();
			this.checkBox6 = new System.Windows.Forms.CheckBox();
			this.checkBox5 = new System.Windows.Forms.CheckBox();
			this.checkBox4 = new System.Windows.Forms.CheckBox();
			this.checkBox3 = new System.Windows.Forms.CheckBox();
			this.checkBox2 = new System.Windows.Forms.CheckBox();
			this.button61 = new System.Windows.Forms.Button();
			this.button60 = new System.Windows.Forms.Button();
			this.autoclosetime = new System.Windows.Forms.TextBox();
			this.button10 = new System.Windows.Forms.Button();
			this.button11 = new System.Windows.Forms.Button();
			this.button56 = new System.Windows.Forms.Button();
			this.button57 = new System.Windows.Forms.Button();
			this.button53 = new System.Windows.Forms.Button();
			this.deb_input = new System.Windows.Forms.TextBox();
			this.button54 = new System.Windows.Forms.Button();
			this.stop_time = new System.Windows.Forms.TextBox();
			this.button51 = new System.Windows.Forms.Button();
			this.button52 = new System.Windows.Forms.Button();
			this.button50 = new System.Windows.Forms.Button();
			this.pos_save = new System.Windows.Forms.CheckBox();
			this.button9 = new System.Windows.Forms.Button();
			this.button8 = new System.Windows.Forms.Button();
			this.button46 = new System.Windows.Forms.Button();
			this.deb = new System.Windows.Forms.TextBox();
			this.homeposition = new System.Windows.Forms.TextBox();
			this.button25 = new System.Windows.Forms.Button();
			this.button40 = new System.Windows.Forms.Button();
			this.button41 = new System.Windows.Forms.Button();
			this.lowvoltagemain = new System.Windows.Forms.TextBox();
			this.button37 = new System.Windows.Forms.Button();
			this.button5 = new System.Windows.Forms.Button();
			this.impperturn = new System.Windows.Forms.TextBox();
			this.button28 = new System.Windows.Forms.Button();
			this.groupBox8 = new System.Windows.Forms.GroupBox();
			this.label12 = new System.Windows.Forms.Label();
			this.power = new System.Windows.Forms.TextBox();
			this.label10 = new System.Windows.Forms.Label();
			this.link_strength = new System.Windows.Forms.TextBox();
			this.label7 = new System.Windows.Forms.Label();
			this.label8 = new System.Windows.Forms.Label();
			this.ai_2 = new System.Windows.Forms.TextBox();
			this.ai_1 = new System.Windows.Forms.TextBox();
			this.groupBox6 = new System.Windows.Forms.GroupBox();
			this.weather_protect = new System.Windows.Forms.CheckBox();
			this.wind_sync = new System.Windows.Forms.CheckBox();
			this.scope_sync = new System.Windows.Forms.CheckBox();
			this.shift = new System.Windows.Forms.CheckBox();
			this.groupBox3 = new System.Windows.Forms.GroupBox();
			this.button23 = new System.Windows.Forms.Button();
			this.button24 = new System.Windows.Forms.Button();
			this.max = new System.Windows.Forms.TextBox();
			this.button22 = new System.Windows.Forms.Button();
			this.button21 = new System.Windows.Forms.Button();
			this.min = new System.Windows.Forms.TextBox();
			this.button16 = new System.Windows.Forms.Button();
			this.button12 = new System.Windows.Forms.Button();
			this.textBox1 = new System.Windows.Forms.TextBox();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.do_rel_4 = new System.Windows.Forms.CheckBox();
			this.do_rel_3 = new System.Windows.Forms.CheckBox();
			this.do_rel_2 = new System.Windows.Forms.CheckBox();
			this.do_rel_1 = new System.Windows.Forms.CheckBox();
			this.do_fan = new System.Windows.Forms.CheckBox();
			this.do_scope = new System.Windows.Forms.CheckBox();
			this.do_ccd = new System.Windows.Forms.CheckBox();
			this.do_cw = new System.Windows.Forms.CheckBox();
			this.do_ccw = new System.Windows.Forms.CheckBox();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.di_cloud = new System.Windows.Forms.CheckBox();
			this.di_home = new System.Windows.Forms.CheckBox();
			this.di_encoder = new System.Windows.Forms.CheckBox();
			this.di_s_safe = new System.Windows.Forms.CheckBox();
			this.di_s_home = new System.Windows.Forms.CheckBox();
			this.di_free = new System.Windows.Forms.CheckBox();
			this.checkBox1 = new System.Windows.Forms.CheckBox();
			this.przyciskipilota = new System.Windows.Forms.GroupBox();
			this.rem_4 = new System.Windows.Forms.CheckBox();
			this.rem_3 = new System.Windows.Forms.CheckBox();
			this.rem_2 = new System.Windows.Forms.CheckBox();
			this.rem_1 = new System.Windows.Forms.CheckBox();
			this.tab_rotary = new System.Windows.Forms.TabPage();
			this.group_shutter_config = new System.Windows.Forms.GroupBox();
			this.comboBox13 = new System.Windows.Forms.ComboBox();
			this.button59 = new System.Windows.Forms.Button();
			this.button58 = new System.Windows.Forms.Button();
			this.checkBox10 = new System.Windows.Forms.CheckBox();
			this.checkBox8 = new System.Windows.Forms.CheckBox();
			this.button62 = new System.Windows.Forms.Button();
			this.button63 = new System.Windows.Forms.Button();
			this.groupBox11 = new System.Windows.Forms.GroupBox();
			this.lowvoltagerotary = new System.Windows.Forms.TextBox();
			this.button38 = new System.Windows.Forms.Button();
			this.button39 = new System.Windows.Forms.Button();
			this.groupBox10 = new System.Windows.Forms.GroupBox();
			this.di_rot_link = new System.Windows.Forms.CheckBox();
			this.label9 = new System.Windows.Forms.Label();
			this.label11 = new System.Windows.Forms.Label();
			this.textBox9 = new System.Windows.Forms.TextBox();
			this.textBox11 = new System.Windows.Forms.TextBox();
			this.label5 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.textBox5 = new System.Windows.Forms.TextBox();
			this.textBox6 = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.textBox4 = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.textBox3 = new System.Windows.Forms.TextBox();
			this.textBox2 = new System.Windows.Forms.TextBox();
			this.groupBox7 = new System.Windows.Forms.GroupBox();
			this.button29 = new System.Windows.Forms.Button();
			this.button30 = new System.Windows.Forms.Button();
			this.rotary_counter_2 = new System.Windows.Forms.TextBox();
			this.button34 = new System.Windows.Forms.Button();
			this.button35 = new System.Windows.Forms.Button();
			this.rotary_counter_1 = new System.Windows.Forms.TextBox();
			this.groupBox5 = new System.Windows.Forms.GroupBox();
			this.do_light = new System.Windows.Forms.CheckBox();
			this.do_close_2 = new System.Windows.Forms.CheckBox();
			this.do_open_2 = new System.Windows.Forms.CheckBox();
			this.do_close_1 = new System.Windows.Forms.CheckBox();
			this.do_open_1 = new System.Windows.Forms.CheckBox();
			this.groupBox4 = new System.Windows.Forms.GroupBox();
			this.di_home_rot = new System.Windows.Forms.CheckBox();
			this.di_encoder_rot = new System.Windows.Forms.CheckBox();
			this.di_rain = new System.Windows.Forms.CheckBox();
			this.di_close2 = new System.Windows.Forms.CheckBox();
			this.di_open2 = new System.Windows.Forms.CheckBox();
			this.di_close1 = new System.Windows.Forms.CheckBox();
			this.di_open1 = new System.Windows.Forms.CheckBox();
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.textBox17 = new System.Windows.Forms.TextBox();
			this.textBox18 = new System.Windows.Forms.TextBox();
			this.textBox19 = new System.Windows.Forms.TextBox();
			this.label23 = new System.Windows.Forms.Label();
			this.label22 = new System.Windows.Forms.Label();
			this.textBox14 = new System.Windows.Forms.TextBox();
			this.textBox15 = new System.Windows.Forms.TextBox();
			this.textBox16 = new System.Windows.Forms.TextBox();
			this.button66 = new System.Windows.Forms.Button();
			this.button65 = new System.Windows.Forms.Button();
			this.label21 = new System.Windows.Forms.Label();
			this.textBox13 = new System.Windows.Forms.TextBox();
			this.textBox12 = new System.Windows.Forms.TextBox();
			this.textBox10 = new System.Windows.Forms.TextBox();
			this.label20 = new System.Windows.Forms.Label();
			this.label19 = new System.Windows.Forms.Label();
			this.label18 = new System.Windows.Forms.Label();
			this.label17 = new System.Windows.Forms.Label();
			this.label16 = new System.Windows.Forms.Label();
			this.label13 = new System.Windows.Forms.Label();
			this.comboBox9 = new System.Windows.Forms.ComboBox();
			this.comboBox10 = new System.Windows.Forms.ComboBox();
			this.comboBox11 = new System.Windows.Forms.ComboBox();
			this.comboBox6 = new System.Windows.Forms.ComboBox();
			this.comboBox7 = new System.Windows.Forms.ComboBox();
			this.comboBox8 = new System.Windows.Forms.ComboBox();
			this.comboBox5 = new System.Windows.Forms.ComboBox();
			this.comboBox4 = new System.Windows.Forms.ComboBox();
			this.comboBox3 = new System.Windows.Forms.ComboBox();
			this.button1 = new System.Windows.Forms.Button();
			this.backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
			this.test_task = new System.ComponentModel.BackgroundWorker();
			this.button3 = new System.Windows.Forms.Button();
			this.button14 = new System.Windows.Forms.Button();
			this.button67 = new System.Windows.Forms.Button();
			this.statusStrip1.SuspendLayout();
			this.groupBox12.SuspendLayout();
			this.groupBox13.SuspendLayout();
			this.tabcontrol1.SuspendLayout();
			this.tab_main.SuspendLayout();
			this.communication_mode.SuspendLayout();
			this.groupBox14.SuspendLayout();
			this.groupBox9.SuspendLayout();
			this.group_autoclose.SuspendLayout();
			this.groupBox8.SuspendLayout();
			this.groupBox6.SuspendLayout();
			this.groupBox3.SuspendLayout();
			this.groupBox2.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.przyciskipilota.SuspendLayout();
			this.tab_rotary.SuspendLayout();
			this.group_shutter_config.SuspendLayout();
			this.groupBox11.SuspendLayout();
			this.groupBox10.SuspendLayout();
			this.groupBox7.SuspendLayout();
			this.groupBox5.SuspendLayout();
			this.groupBox4.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.SuspendLayout();
			// 
			// button2
			// 
			this.button2.Location = new System.Drawing.Point(0, 13);
			this.button2.Name = "button2";
			this.button2.Size = new System.Drawing.Size(108, 23);
			this.button2.TabIndex = 1;
			this.button2.Text = "Connect";
			this.button2.UseVisualStyleBackColor = true;
			this.button2.Click += new System.EventHandler(this.Button2Click);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 42);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(231, 23);
			this.label1.TabIndex = 4;
			// 
			// bt_contest
			// 
			this.bt_contest.Location = new System.Drawing.Point(506, 12);
			this.bt_contest.Name = "bt_contest";
			this.bt_contest.Size = new System.Drawing.Size(100, 23);
			this.bt_contest.TabIndex = 6;
			this.bt_contest.Text = "Connection test";
			this.bt_contest.UseVisualStyleBackColor = true;
			this.bt_contest.Click += new System.EventHandler(this.Bt_contestClick);
			// 
			// statusStrip1
			// 
			this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
									this.toolStripStatusLabel1,
									this.toolStripStatusLabel2,
									this.toolStripStatusLabel3,
									this.toolStripStatusLabel4,
									this.toolStripStatusLabel5,
									this.toolStripStatusLabel6,
									this.toolStripStatusLabel7,
									this.status});
			this.statusStrip1.Location = new System.Drawing.Point(0, 646);
			this.statusStrip1.Name = "statusStrip1";
			this.statusStrip1.Size = new System.Drawing.Size(964, 22);
			this.statusStrip1.TabIndex = 7;
			this.statusStrip1.Text = "statusStrip1";
			this.statusStrip1.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.StatusStrip1ItemClicked);
			// 
			// toolStripStatusLabel1
			// 
			this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
			this.toolStripStatusLabel1.Size = new System.Drawing.Size(0, 17);
			// 
			// toolStripStatusLabel2
			// 
			this.toolStripStatusLabel2.Name = "toolStripStatusLabel2";
			this.toolStripStatusLabel2.Size = new System.Drawing.Size(0, 17);
			// 
			// toolStripStatusLabel3
			// 
			this.toolStripStatusLabel3.Name = "toolStripStatusLabel3";
			this.toolStripStatusLabel3.Size = new System.Drawing.Size(89, 17);
			this.toolStripStatusLabel3.Text = "Command sent";
			// 
			// toolStripStatusLabel4
			// 
			this.toolStripStatusLabel4.Name = "toolStripStatusLabel4";
			this.toolStripStatusLabel4.Size = new System.Drawing.Size(13, 17);
			this.toolStripStatusLabel4.Text = "0";
			// 
			// toolStripStatusLabel5
			// 
			this.toolStripStatusLabel5.Name = "toolStripStatusLabel5";
			this.toolStripStatusLabel5.Size = new System.Drawing.Size(92, 17);
			this.toolStripStatusLabel5.Text = "Command error";
			// 
			// toolStripStatusLabel6
			// 
			this.toolStripStatusLabel6.Name = "toolStripStatusLabel6";
			this.toolStripStatusLabel6.Size = new System.Drawing.Size(13, 17);
			this.toolStripStatusLabel6.Text = "0";
			// 
			// toolStripStatusLabel7
			// 
			this.toolStripStatusLabel7.Name = "toolStripStatusLabel7";
			this.toolStripStatusLabel7.Size = new System.Drawing.Size(39, 17);
			this.toolStripStatusLabel7.Text = "Status";
			// 
			// status
			// 
			this.status.Name = "status";
			this.status.Size = new System.Drawing.Size(0, 17);
			// 
			// button4
			// 
			this.button4.Enabled = false;
			this.button4.Location = new System.Drawing.Point(131, 13);
			this.button4.Name = "button4";
			this.button4.Size = new System.Drawing.Size(108, 23);
			this.button4.TabIndex = 8;
			this.button4.Text = "Disconnect";
			this.button4.UseVisualStyleBackColor = true;
			this.button4.Click += new System.EventHandler(this.Button4Click);
			// 
			// button6
			// 
			this.button6.Location = new System.Drawing.Point(251, 12);
			this.button6.Name = "button6";
			this.button6.Size = new System.Drawing.Size(75, 23);
			this.button6.TabIndex = 10;
			this.button6.Text = "ReadALL";
			this.button6.UseVisualStyleBackColor = true;
			this.button6.Click += new System.EventHandler(this.Button6Click);
			// 
			// timer1
			// 
			this.timer1.Tick += new System.EventHandler(this.Timer1Tick);
			// 
			// button7
			// 
			this.button7.Enabled = false;
			this.button7.Location = new System.Drawing.Point(332, 12);
			this.button7.Name = "button7";
			this.button7.Size = new System.Drawing.Size(75, 23);
			this.button7.TabIndex = 12;
			this.button7.Text = "Stop read";
			this.button7.UseVisualStyleBackColor = true;
			this.button7.Click += new System.EventHandler(this.Button7Click);
			// 
			// button13
			// 
			this.button13.Location = new System.Drawing.Point(6, 148);
			this.button13.Name = "button13";
			this.button13.Size = new System.Drawing.Size(59, 23);
			this.button13.TabIndex = 16;
			this.button13.Text = "GoHome";
			this.button13.UseVisualStyleBackColor = true;
			this.button13.Click += new System.EventHandler(this.Button13Click);
			// 
			// button36
			// 
			this.button36.Location = new System.Drawing.Point(94, 19);
			this.button36.Name = "button36";
			this.button36.Size = new System.Drawing.Size(82, 23);
			this.button36.TabIndex = 44;
			this.button36.Text = "Auto open 2";
			this.button36.UseVisualStyleBackColor = true;
			this.button36.Click += new System.EventHandler(this.Button36Click);
			// 
			// button33
			// 
			this.button33.Location = new System.Drawing.Point(94, 48);
			this.button33.Name = "button33";
			this.button33.Size = new System.Drawing.Size(82, 23);
			this.button33.TabIndex = 43;
			this.button33.Text = "Auto close 2";
			this.button33.UseVisualStyleBackColor = true;
			this.button33.Click += new System.EventHandler(this.Button33Click);
			// 
			// button32
			// 
			this.button32.Location = new System.Drawing.Point(6, 19);
			this.button32.Name = "button32";
			this.button32.Size = new System.Drawing.Size(82, 23);
			this.button32.TabIndex = 42;
			this.button32.Text = "Auto open 1";
			this.button32.UseVisualStyleBackColor = true;
			this.button32.Click += new System.EventHandler(this.Button32Click);
			// 
			// button31
			// 
			this.button31.Location = new System.Drawing.Point(6, 48);
			this.button31.Name = "button31";
			this.button31.Size = new System.Drawing.Size(82, 23);
			this.button31.TabIndex = 41;
			this.button31.Text = "Auto close 1";
			this.button31.UseVisualStyleBackColor = true;
			this.button31.Click += new System.EventHandler(this.Button31Click);
			// 
			// button15
			// 
			this.button15.Location = new System.Drawing.Point(6, 19);
			this.button15.Name = "button15";
			this.button15.Size = new System.Drawing.Size(91, 23);
			this.button15.TabIndex = 19;
			this.button15.Text = "ClearAllDigital";
			this.button15.UseVisualStyleBackColor = true;
			this.button15.Click += new System.EventHandler(this.Button15Click);
			// 
			// button17
			// 
			this.button17.Location = new System.Drawing.Point(6, 48);
			this.button17.Name = "button17";
			this.button17.Size = new System.Drawing.Size(74, 23);
			this.button17.TabIndex = 20;
			this.button17.Text = "Read digital chanel";
			this.button17.UseVisualStyleBackColor = true;
			this.button17.Click += new System.EventHandler(this.Button17Click);
			// 
			// textBox8
			// 
			this.textBox8.Location = new System.Drawing.Point(186, 50);
			this.textBox8.Name = "textBox8";
			this.textBox8.Size = new System.Drawing.Size(44, 20);
			this.textBox8.TabIndex = 34;
			// 
			// button18
			// 
			this.button18.Location = new System.Drawing.Point(6, 78);
			this.button18.Name = "button18";
			this.button18.Size = new System.Drawing.Size(127, 23);
			this.button18.TabIndex = 35;
			this.button18.Text = "Set digital chanel";
			this.button18.UseVisualStyleBackColor = true;
			this.button18.Click += new System.EventHandler(this.Button18Click);
			// 
			// button19
			// 
			this.button19.Location = new System.Drawing.Point(6, 107);
			this.button19.Name = "button19";
			this.button19.Size = new System.Drawing.Size(127, 23);
			this.button19.TabIndex = 37;
			this.button19.Text = "Clear digital chanel";
			this.button19.UseVisualStyleBackColor = true;
			this.button19.Click += new System.EventHandler(this.Button19Click);
			// 
			// button20
			// 
			this.button20.Location = new System.Drawing.Point(103, 19);
			this.button20.Name = "button20";
			this.button20.Size = new System.Drawing.Size(91, 23);
			this.button20.TabIndex = 39;
			this.button20.Text = "SetAllDigital";
			this.button20.UseVisualStyleBackColor = true;
			this.button20.Click += new System.EventHandler(this.Button20Click);
			// 
			// button26
			// 
			this.button26.Location = new System.Drawing.Point(622, 12);
			this.button26.Name = "button26";
			this.button26.Size = new System.Drawing.Size(50, 23);
			this.button26.TabIndex = 40;
			this.button26.Text = "On";
			this.button26.UseVisualStyleBackColor = true;
			this.button26.Click += new System.EventHandler(this.Button26Click);
			// 
			// button27
			// 
			this.button27.Location = new System.Drawing.Point(678, 12);
			this.button27.Name = "button27";
			this.button27.Size = new System.Drawing.Size(73, 23);
			this.button27.TabIndex = 41;
			this.button27.Text = "Stand by";
			this.button27.UseVisualStyleBackColor = true;
			this.button27.Click += new System.EventHandler(this.Button27Click);
			// 
			// groupBox12
			// 
			this.groupBox12.Controls.Add(this.FullSystemCallReq);
			this.groupBox12.Controls.Add(this.button68);
			this.groupBox12.Controls.Add(this.comboBox12);
			this.groupBox12.Controls.Add(this.button55);
			this.groupBox12.Controls.Add(this.comboBox2);
			this.groupBox12.Controls.Add(this.comboBox1);
			this.groupBox12.Controls.Add(this.t_label);
			this.groupBox12.Controls.Add(this.label15);
			this.groupBox12.Controls.Add(this.t_max);
			this.groupBox12.Controls.Add(this.label14);
			this.groupBox12.Controls.Add(this.t_min);
			this.groupBox12.Controls.Add(this.button49);
			this.groupBox12.Controls.Add(this.button48);
			this.groupBox12.Controls.Add(this.button47);
			this.groupBox12.Controls.Add(this.rotateccw);
			this.groupBox12.Controls.Add(this.button43);
			this.groupBox12.Controls.Add(this.rotatecw);
			this.groupBox12.Controls.Add(this.button42);
			this.groupBox12.Controls.Add(this.button15);
			this.groupBox12.Controls.Add(this.button17);
			this.groupBox12.Controls.Add(this.button20);
			this.groupBox12.Controls.Add(this.textBox8);
			this.groupBox12.Controls.Add(this.button18);
			this.groupBox12.Controls.Add(this.button19);
			this.groupBox12.Controls.Add(this.button13);
			this.groupBox12.Location = new System.Drawing.Point(0, 67);
			this.groupBox12.Name = "groupBox12";
			this.groupBox12.Size = new System.Drawing.Size(239, 380);
			this.groupBox12.TabIndex = 42;
			this.groupBox12.TabStop = false;
			this.groupBox12.Text = "Main Functions";
			// 
			// FullSystemCallReq
			// 
			this.FullSystemCallReq.AutoSize = true;
			this.FullSystemCallReq.Location = new System.Drawing.Point(114, 180);
			this.FullSystemCallReq.Name = "FullSystemCallReq";
			this.FullSystemCallReq.Size = new System.Drawing.Size(118, 17);
			this.FullSystemCallReq.TabIndex = 59;
			this.FullSystemCallReq.Text = "Full system cal. req.";
			this.FullSystemCallReq.UseVisualStyleBackColor = true;
			// 
			// button68
			// 
			this.button68.Location = new System.Drawing.Point(6, 177);
			this.button68.Name = "button68";
			this.button68.Size = new System.Drawing.Size(102, 23);
			this.button68.TabIndex = 58;
			this.button68.Text = "Full system cal";
			this.button68.UseVisualStyleBackColor = true;
			this.button68.Click += new System.EventHandler(this.Button68Click);
			// 
			// comboBox12
			// 
			this.comboBox12.FormattingEnabled = true;
			this.comboBox12.Items.AddRange(new object[] {
									"CCW",
									"CW",
									"OPEN1",
									"CLOSE1",
									"FAN",
									"LIGHT",
									"CCD",
									"SCOPE",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"REL 1",
									"REL 2",
									"REL 3",
									"REL 4",
									"OPEN 2",
									"CLOSE 2",
									"NA",
									"NA",
									"SHIFT",
									"SCOPE SYNC",
									"WIND SYNC",
									"WEARHER PROTECT"});
			this.comboBox12.Location = new System.Drawing.Point(86, 48);
			this.comboBox12.Name = "comboBox12";
			this.comboBox12.Size = new System.Drawing.Size(94, 21);
			this.comboBox12.TabIndex = 57;
			this.comboBox12.Text = "CCW";
			// 
			// button55
			// 
			this.button55.Location = new System.Drawing.Point(71, 148);
			this.button55.Name = "button55";
			this.button55.Size = new System.Drawing.Size(70, 23);
			this.button55.TabIndex = 56;
			this.button55.Text = "FindHome";
			this.button55.UseVisualStyleBackColor = true;
			this.button55.Click += new System.EventHandler(this.Button55Click);
			// 
			// comboBox2
			// 
			this.comboBox2.FormattingEnabled = true;
			this.comboBox2.Items.AddRange(new object[] {
									"CCW",
									"CW",
									"OPEN1",
									"CLOSE1",
									"FAN",
									"LIGHT",
									"CCD",
									"SCOPE",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"REL 1",
									"REL 2",
									"REL 3",
									"REL 4",
									"OPEN 2",
									"CLOSE 2",
									"NA",
									"NA",
									"SHIFT",
									"SCOPE SYNC",
									"WIND SYNC",
									"WEARHER PROTECT"});
			this.comboBox2.Location = new System.Drawing.Point(139, 109);
			this.comboBox2.Name = "comboBox2";
			this.comboBox2.Size = new System.Drawing.Size(94, 21);
			this.comboBox2.TabIndex = 55;
			this.comboBox2.Text = "CCW";
			// 
			// comboBox1
			// 
			this.comboBox1.FormattingEnabled = true;
			this.comboBox1.Items.AddRange(new object[] {
									"CCW",
									"CW",
									"OPEN1",
									"CLOSE1",
									"FAN",
									"LIGHT",
									"CCD",
									"SCOPE",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"NA",
									"REL 1",
									"REL 2",
									"REL 3",
									"REL 4",
									"OPEN 2",
									"CLOSE 2",
									"NA",
									"NA",
									"SHIFT",
									"SCOPE SYNC",
									"WIND SYNC",
									"WEARHER PROTECT"});
			this.comboBox1.Location = new System.Drawing.Point(139, 80);
			this.comboBox1.Name = "comboBox1";
			this.comboBox1.Size = new System.Drawing.Size(94, 21);
			this.comboBox1.TabIndex = 54;
			this.comboBox1.Text = "CCW";
			this.comboBox1.SelectedIndexChanged += new System.EventHandler(this.ComboBox1SelectedIndexChanged);
			// 
			// t_label
			// 
			this.t_label.Location = new System.Drawing.Point(12, 332);
			this.t_label.Name = "t_label";
			this.t_label.Size = new System.Drawing.Size(117, 23);
			this.t_label.TabIndex = 53;
			this.t_label.Text = "Go to:";
			// 
			// label15
			// 
			this.label15.Location = new System.Drawing.Point(107, 306);
			this.label15.Name = "label15";
			this.label15.Size = new System.Drawing.Size(70, 17);
			this.label15.TabIndex = 52;
			this.label15.Text = "max";
			// 
			// t_max
			// 
			this.t_max.Location = new System.Drawing.Point(183, 303);
			this.t_max.Name = "t_max";
			this.t_max.Size = new System.Drawing.Size(47, 20);
			this.t_max.TabIndex = 51;
			this.t_max.Text = "100";
			// 
			// label14
			// 
			this.label14.Location = new System.Drawing.Point(107, 282);
			this.label14.Name = "label14";
			this.label14.Size = new System.Drawing.Size(70, 17);
			this.label14.TabIndex = 50;
			this.label14.Text = "min";
			// 
			// t_min
			// 
			this.t_min.Location = new System.Drawing.Point(183, 279);
			this.t_min.Name = "t_min";
			this.t_min.Size = new System.Drawing.Size(47, 20);
			this.t_min.TabIndex = 49;
			this.t_min.Text = "0";
			// 
			// button49
			// 
			this.button49.Enabled = false;
			this.button49.Location = new System.Drawing.Point(6, 306);
			this.button49.Name = "button49";
			this.button49.Size = new System.Drawing.Size(82, 23);
			this.button49.TabIndex = 46;
			this.button49.Text = "Stop test";
			this.button49.UseVisualStyleBackColor = true;
			this.button49.Click += new System.EventHandler(this.Button49Click);
			// 
			// button48
			// 
			this.button48.Location = new System.Drawing.Point(6, 277);
			this.button48.Name = "button48";
			this.button48.Size = new System.Drawing.Size(82, 23);
			this.button48.TabIndex = 45;
			this.button48.Text = "Start test";
			this.button48.UseVisualStyleBackColor = true;
			this.button48.Click += new System.EventHandler(this.Button48Click);
			// 
			// button47
			// 
			this.button47.Location = new System.Drawing.Point(147, 147);
			this.button47.Name = "button47";
			this.button47.Size = new System.Drawing.Size(83, 23);
			this.button47.TabIndex = 44;
			this.button47.Text = "STOP";
			this.button47.UseVisualStyleBackColor = true;
			this.button47.Click += new System.EventHandler(this.Button47Click);
			// 
			// rotateccw
			// 
			this.rotateccw.Location = new System.Drawing.Point(139, 237);
			this.rotateccw.Name = "rotateccw";
			this.rotateccw.Size = new System.Drawing.Size(44, 20);
			this.rotateccw.TabIndex = 43;
			this.rotateccw.Text = "1";
			// 
			// button43
			// 
			this.button43.Location = new System.Drawing.Point(6, 235);
			this.button43.Name = "button43";
			this.button43.Size = new System.Drawing.Size(127, 23);
			this.button43.TabIndex = 42;
			this.button43.Text = "Go CCW";
			this.button43.UseVisualStyleBackColor = true;
			this.button43.Click += new System.EventHandler(this.Button43Click);
			// 
			// rotatecw
			// 
			this.rotatecw.Location = new System.Drawing.Point(139, 208);
			this.rotatecw.Name = "rotatecw";
			this.rotatecw.Size = new System.Drawing.Size(44, 20);
			this.rotatecw.TabIndex = 41;
			this.rotatecw.Text = "1";
			// 
			// button42
			// 
			this.button42.Location = new System.Drawing.Point(6, 206);
			this.button42.Name = "button42";
			this.button42.Size = new System.Drawing.Size(127, 23);
			this.button42.TabIndex = 40;
			this.button42.Text = "Go CW";
			this.button42.UseVisualStyleBackColor = true;
			this.button42.Click += new System.EventHandler(this.Button42Click);
			// 
			// groupBox13
			// 
			this.groupBox13.Controls.Add(this.button32);
			this.groupBox13.Controls.Add(this.button31);
			this.groupBox13.Controls.Add(this.button36);
			this.groupBox13.Controls.Add(this.button33);
			this.groupBox13.Location = new System.Drawing.Point(0, 464);
			this.groupBox13.Name = "groupBox13";
			this.groupBox13.Size = new System.Drawing.Size(239, 84);
			this.groupBox13.TabIndex = 43;
			this.groupBox13.TabStop = false;
			this.groupBox13.Text = "Rotary Functions";
			// 
			// test_timer
			// 
			this.test_timer.Tick += new System.EventHandler(this.Test_timerTick);
			// 
			// tabcontrol1
			// 
			this.tabcontrol1.Controls.Add(this.tab_main);
			this.tabcontrol1.Controls.Add(this.tab_rotary);
			this.tabcontrol1.Controls.Add(this.tabPage1);
			this.tabcontrol1.Location = new System.Drawing.Point(245, 42);
			this.tabcontrol1.Name = "tabcontrol1";
			this.tabcontrol1.SelectedIndex = 0;
			this.tabcontrol1.Size = new System.Drawing.Size(719, 599);
			this.tabcontrol1.TabIndex = 44;
			// 
			// tab_main
			// 
			this.tab_main.Controls.Add(this.communication_mode);
			this.tab_main.Controls.Add(this.groupBox14);
			this.tab_main.Controls.Add(this.groupBox9);
			this.tab_main.Controls.Add(this.groupBox8);
			this.tab_main.Controls.Add(this.groupBox6);
			this.tab_main.Controls.Add(this.groupBox3);
			this.tab_main.Controls.Add(this.groupBox2);
			this.tab_main.Controls.Add(this.groupBox1);
			this.tab_main.Controls.Add(this.przyciskipilota);
			this.tab_main.Location = new System.Drawing.Point(4, 22);
			this.tab_main.Name = "tab_main";
			this.tab_main.Padding = new System.Windows.Forms.Padding(3);
			this.tab_main.Size = new System.Drawing.Size(711, 573);
			this.tab_main.TabIndex = 0;
			this.tab_main.Text = "Main";
			this.tab_main.UseVisualStyleBackColor = true;
			// 
			// communication_mode
			// 
			this.communication_mode.Controls.Add(this.cb_com_mode);
			this.communication_mode.Controls.Add(this.button64);
			this.communication_mode.Controls.Add(this.cable);
			this.communication_mode.Controls.Add(this.Radio);
			this.communication_mode.Controls.Add(this.undetermined);
			this.communication_mode.Location = new System.Drawing.Point(6, 440);
			this.communication_mode.Name = "communication_mode";
			this.communication_mode.Size = new System.Drawing.Size(345, 50);
			this.communication_mode.TabIndex = 46;
			this.communication_mode.TabStop = false;
			this.communication_mode.Text = "Communication mode";
			// 
			// cb_com_mode
			// 
			this.cb_com_mode.FormattingEnabled = true;
			this.cb_com_mode.Items.AddRange(new object[] {
									"Auto",
									"Radio",
									"Cable"});
			this.cb_com_mode.Location = new System.Drawing.Point(279, 19);
			this.cb_com_mode.Name = "cb_com_mode";
			this.cb_com_mode.Size = new System.Drawing.Size(58, 21);
			this.cb_com_mode.TabIndex = 4;
			this.cb_com_mode.Text = "Cable";
			// 
			// button64
			// 
			this.button64.Location = new System.Drawing.Point(226, 17);
			this.button64.Name = "button64";
			this.button64.Size = new System.Drawing.Size(47, 23);
			this.button64.TabIndex = 3;
			this.button64.Text = "Force";
			this.button64.UseVisualStyleBackColor = true;
			this.button64.Click += new System.EventHandler(this.Button64Click);
			// 
			// cable
			// 
			this.cable.Location = new System.Drawing.Point(168, 20);
			this.cable.Name = "cable";
			this.cable.Size = new System.Drawing.Size(54, 24);
			this.cable.TabIndex = 2;
			this.cable.TabStop = true;
			this.cable.Text = "Cable";
			this.cable.UseVisualStyleBackColor = true;
			// 
			// Radio
			// 
			this.Radio.Location = new System.Drawing.Point(108, 20);
			this.Radio.Name = "Radio";
			this.Radio.Size = new System.Drawing.Size(54, 24);
			this.Radio.TabIndex = 1;
			this.Radio.TabStop = true;
			this.Radio.Text = "Radio";
			this.Radio.UseVisualStyleBackColor = true;
			// 
			// undetermined
			// 
			this.undetermined.Location = new System.Drawing.Point(6, 19);
			this.undetermined.Name = "undetermined";
			this.undetermined.Size = new System.Drawing.Size(96, 24);
			this.undetermined.TabIndex = 0;
			this.undetermined.TabStop = true;
			this.undetermined.Text = "Undetermined";
			this.undetermined.UseVisualStyleBackColor = true;
			// 
			// groupBox14
			// 
			this.groupBox14.Controls.Add(this.button44);
			this.groupBox14.Controls.Add(this.button45);
			this.groupBox14.Controls.Add(this.pos_counter);
			this.groupBox14.Location = new System.Drawing.Point(6, 496);
			this.groupBox14.Name = "groupBox14";
			this.groupBox14.Size = new System.Drawing.Size(345, 72);
			this.groupBox14.TabIndex = 45;
			this.groupBox14.TabStop = false;
			this.groupBox14.Text = "Counter old";
			// 
			// button44
			// 
			this.button44.Location = new System.Drawing.Point(7, 43);
			this.button44.Name = "button44";
			this.button44.Size = new System.Drawing.Size(104, 23);
			this.button44.TabIndex = 26;
			this.button44.Text = "Read counter";
			this.button44.UseVisualStyleBackColor = true;
			this.button44.Click += new System.EventHandler(this.Button44Click);
			// 
			// button45
			// 
			this.button45.Location = new System.Drawing.Point(7, 19);
			this.button45.Name = "button45";
			this.button45.Size = new System.Drawing.Size(104, 23);
			this.button45.TabIndex = 25;
			this.button45.Text = "Reset Counter";
			this.button45.UseVisualStyleBackColor = true;
			this.button45.Click += new System.EventHandler(this.Button45Click);
			// 
			// pos_counter
			// 
			this.pos_counter.Location = new System.Drawing.Point(123, 21);
			this.pos_counter.Name = "pos_counter";
			this.pos_counter.Size = new System.Drawing.Size(90, 20);
			this.pos_counter.TabIndex = 24;
			// 
			// groupBox9
			// 
			this.groupBox9.Controls.Add(this.group_autoclose);
			this.groupBox9.Controls.Add(this.button56);
			this.groupBox9.Controls.Add(this.button57);
			this.groupBox9.Controls.Add(this.button53);
			this.groupBox9.Controls.Add(this.deb_input);
			this.groupBox9.Controls.Add(this.button54);
			this.groupBox9.Controls.Add(this.stop_time);
			this.groupBox9.Controls.Add(this.button51);
			this.groupBox9.Controls.Add(this.button52);
			this.groupBox9.Controls.Add(this.button50);
			this.groupBox9.Controls.Add(this.pos_save);
			this.groupBox9.Controls.Add(this.button9);
			this.groupBox9.Controls.Add(this.button8);
			this.groupBox9.Controls.Add(this.button46);
			this.groupBox9.Controls.Add(this.deb);
			this.groupBox9.Controls.Add(this.homeposition);
			this.groupBox9.Controls.Add(this.button25);
			this.groupBox9.Controls.Add(this.button40);
			this.groupBox9.Controls.Add(this.button41);
			this.groupBox9.Controls.Add(this.lowvoltagemain);
			this.groupBox9.Controls.Add(this.button37);
			this.groupBox9.Controls.Add(this.button5);
			this.groupBox9.Controls.Add(this.impperturn);
			this.groupBox9.Controls.Add(this.button28);
			this.groupBox9.Location = new System.Drawing.Point(358, 6);
			this.groupBox9.Name = "groupBox9";
			this.groupBox9.Size = new System.Drawing.Size(346, 561);
			this.groupBox9.TabIndex = 44;
			this.groupBox9.TabStop = false;
			this.groupBox9.Text = "General settings";
			// 
			// group_autoclose
			// 
			this.group_autoclose.Controls.Add(this.checkBox9);
			this.group_autoclose.Controls.Add(this.checkBox7);
			this.group_autoclose.Controls.Add(this.checkBox6);
			this.group_autoclose.Controls.Add(this.checkBox5);
			this.group_autoclose.Controls.Add(this.checkBox4);
			this.group_autoclose.Controls.Add(this.checkBox3);
			this.group_autoclose.Controls.Add(this.checkBox2);
			this.group_autoclose.Controls.Add(this.button61);
			this.group_autoclose.Controls.Add(this.button60);
			this.group_autoclose.Controls.Add(this.autoclosetime);
			this.group_autoclose.Controls.Add(this.button10);
			this.group_autoclose.Controls.Add(this.button11);
			this.group_autoclose.Location = new System.Drawing.Point(6, 326);
			this.group_autoclose.Name = "group_autoclose";
			this.group_autoclose.Size = new System.Drawing.Size(334, 229);
			this.group_autoclose.TabIndex = 45;
			this.group_autoclose.TabStop = false;
			this.group_autoclose.Text = "Auto close settings";
			// 
			// checkBox9
			// 
			this.checkBox9.Location = new System.Drawing.Point(6, 200);
			this.checkBox9.Name = "checkBox9";
			this.checkBox9.Size = new System.Drawing.Size(145, 24);
			this.checkBox9.TabIndex = 71;
			this.checkBox9.Text = "Low battery main";
			this.checkBox9.UseVisualStyleBackColor = true;
			// 
			// checkBox7
			// 
			this.checkBox7.Location = new System.Drawing.Point(157, 170);
			this.checkBox7.Name = "checkBox7";
			this.checkBox7.Size = new System.Drawing.Size(145, 24);
			this.checkBox7.TabIndex = 70;
			this.checkBox7.Text = "Free input";
			this.checkBox7.UseVisualStyleBackColor = true;
			// 
			// checkBox6
			// 
			this.checkBox6.Location = new System.Drawing.Point(157, 140);
			this.checkBox6.Name = "checkBox6";
			this.checkBox6.Size = new System.Drawing.Size(145, 24);
			this.checkBox6.TabIndex = 69;
			this.checkBox6.Text = "PC link sensor";
			this.checkBox6.UseVisualStyleBackColor = true;
			// 
			// checkBox5
			// 
			this.checkBox5.Location = new System.Drawing.Point(157, 110);
			this.checkBox5.Name = "checkBox5";
			this.checkBox5.Size = new System.Drawing.Size(145, 24);
			this.checkBox5.TabIndex = 68;
			this.checkBox5.Text = "Low battery rotary";
			this.checkBox5.UseVisualStyleBackColor = true;
			// 
			// checkBox4
			// 
			this.checkBox4.Location = new System.Drawing.Point(6, 170);
			this.checkBox4.Name = "checkBox4";
			this.checkBox4.Size = new System.Drawing.Size(145, 24);
			this.checkBox4.TabIndex = 67;
			this.checkBox4.Text = "No power sensor";
			this.checkBox4.UseVisualStyleBackColor = true;
			// 
			// checkBox3
			// 
			this.checkBox3.Location = new System.Drawing.Point(6, 140);
			this.checkBox3.Name = "checkBox3";
			this.checkBox3.Size = new System.Drawing.Size(145, 24);
			this.checkBox3.TabIndex = 66;
			this.checkBox3.Text = "Cloud snsor";
			this.checkBox3.UseVisualStyleBackColor = true;
			// 
			// checkBox2
			// 
			this.checkBox2.Location = new System.Drawing.Point(6, 110);
			this.checkBox2.Name = "checkBox2";
			this.checkBox2.Size = new System.Drawing.Size(145, 24);
			this.checkBox2.TabIndex = 65;
			this.checkBox2.Text = "Rain sensor";
			this.checkBox2.UseVisualStyleBackColor = true;
			// 
			// button61
			// 
			this.button61.Location = new System.Drawing.Point(183, 81);
			this.button61.Name = "button61";
			this.button61.Size = new System.Drawing.Size(145, 23);
			this.button61.TabIndex = 64;
			this.button61.Text = "Set Auto Close Events";
			this.button61.UseVisualStyleBackColor = true;
			this.button61.Click += new System.EventHandler(this.Button61Click);
			// 
			// button60
			// 
			this.button60.Location = new System.Drawing.Point(6, 81);
			this.button60.Name = "button60";
			this.button60.Size = new System.Drawing.Size(145, 23);
			this.button60.TabIndex = 63;
			this.button60.Text = "Get Auto Close Events";
			this.button60.UseVisualStyleBackColor = true;
			this.button60.Click += new System.EventHandler(this.Button60Click);
			// 
			// autoclosetime
			// 
			this.autoclosetime.Location = new System.Drawing.Point(157, 19);
			this.autoclosetime.Name = "autoclosetime";
			this.autoclosetime.Size = new System.Drawing.Size(54, 20);
			this.autoclosetime.TabIndex = 62;
			// 
			// button10
			// 
			this.button10.Location = new System.Drawing.Point(6, 45);
			this.button10.Name = "button10";
			this.button10.Size = new System.Drawing.Size(132, 23);
			this.button10.TabIndex = 61;
			this.button10.Text = "Set Auto Close Time";
			this.button10.UseVisualStyleBackColor = true;
			this.button10.Click += new System.EventHandler(this.Button10Click);
			// 
			// button11
			// 
			this.button11.Location = new System.Drawing.Point(6, 19);
			this.button11.Name = "button11";
			this.button11.Size = new System.Drawing.Size(132, 23);
			this.button11.TabIndex = 60;
			this.button11.Text = "Get Auto Close Time";
			this.button11.UseVisualStyleBackColor = true;
			this.button11.Click += new System.EventHandler(this.Button11Click);
			// 
			// button56
			// 
			this.button56.Location = new System.Drawing.Point(163, 187);
			this.button56.Name = "button56";
			this.button56.Size = new System.Drawing.Size(76, 23);
			this.button56.TabIndex = 64;
			this.button56.Text = "NOT Home";
			this.button56.UseVisualStyleBackColor = true;
			this.button56.Click += new System.EventHandler(this.Button56Click);
			// 
			// button57
			// 
			this.button57.Location = new System.Drawing.Point(163, 216);
			this.button57.Name = "button57";
			this.button57.Size = new System.Drawing.Size(76, 23);
			this.button57.TabIndex = 63;
			this.button57.Text = "Home";
			this.button57.UseVisualStyleBackColor = true;
			this.button57.Click += new System.EventHandler(this.Button57Click);
			// 
			// button53
			// 
			this.button53.Location = new System.Drawing.Point(163, 131);
			this.button53.Name = "button53";
			this.button53.Size = new System.Drawing.Size(91, 23);
			this.button53.TabIndex = 62;
			this.button53.Text = "Get deb Input";
			this.button53.UseVisualStyleBackColor = true;
			this.button53.Click += new System.EventHandler(this.Button53Click);
			// 
			// deb_input
			// 
			this.deb_input.Location = new System.Drawing.Point(259, 133);
			this.deb_input.Name = "deb_input";
			this.deb_input.Size = new System.Drawing.Size(55, 20);
			this.deb_input.TabIndex = 61;
			// 
			// button54
			// 
			this.button54.Location = new System.Drawing.Point(163, 158);
			this.button54.Name = "button54";
			this.button54.Size = new System.Drawing.Size(91, 23);
			this.button54.TabIndex = 60;
			this.button54.Text = "Set deb Input";
			this.button54.UseVisualStyleBackColor = true;
			this.button54.Click += new System.EventHandler(this.Button54Click);
			// 
			// stop_time
			// 
			this.stop_time.Location = new System.Drawing.Point(103, 133);
			this.stop_time.Name = "stop_time";
			this.stop_time.Size = new System.Drawing.Size(54, 20);
			this.stop_time.TabIndex = 59;
			// 
			// button51
			// 
			this.button51.Location = new System.Drawing.Point(6, 157);
			this.button51.Name = "button51";
			this.button51.Size = new System.Drawing.Size(91, 23);
			this.button51.TabIndex = 58;
			this.button51.Text = "Set StopTime";
			this.button51.UseVisualStyleBackColor = true;
			this.button51.Click += new System.EventHandler(this.Button51Click);
			// 
			// button52
			// 
			this.button52.Location = new System.Drawing.Point(6, 131);
			this.button52.Name = "button52";
			this.button52.Size = new System.Drawing.Size(91, 23);
			this.button52.TabIndex = 57;
			this.button52.Text = "Get Stop Time";
			this.button52.UseVisualStyleBackColor = true;
			this.button52.Click += new System.EventHandler(this.Button52Click);
			// 
			// button50
			// 
			this.button50.Location = new System.Drawing.Point(163, 18);
			this.button50.Name = "button50";
			this.button50.Size = new System.Drawing.Size(91, 23);
			this.button50.TabIndex = 56;
			this.button50.Text = "Get deb Time";
			this.button50.UseVisualStyleBackColor = true;
			this.button50.Click += new System.EventHandler(this.Button50Click);
			// 
			// pos_save
			// 
			this.pos_save.Location = new System.Drawing.Point(92, 185);
			this.pos_save.Name = "pos_save";
			this.pos_save.Size = new System.Drawing.Size(80, 24);
			this.pos_save.TabIndex = 54;
			this.pos_save.Text = "Pos save";
			this.pos_save.UseVisualStyleBackColor = true;
			// 
			// button9
			// 
			this.button9.Location = new System.Drawing.Point(6, 215);
			this.button9.Name = "button9";
			this.button9.Size = new System.Drawing.Size(80, 23);
			this.button9.TabIndex = 51;
			this.button9.Text = "E pos save";
			this.button9.UseVisualStyleBackColor = true;
			this.button9.Click += new System.EventHandler(this.Button9Click);
			// 
			// button8
			// 
			this.button8.Location = new System.Drawing.Point(6, 186);
			this.button8.Name = "button8";
			this.button8.Size = new System.Drawing.Size(80, 23);
			this.button8.TabIndex = 50;
			this.button8.Text = "D pos save";
			this.button8.UseVisualStyleBackColor = true;
			this.button8.Click += new System.EventHandler(this.Button8Click);
			// 
			// button46
			// 
			this.button46.Location = new System.Drawing.Point(163, 74);
			this.button46.Name = "button46";
			this.button46.Size = new System.Drawing.Size(91, 23);
			this.button46.TabIndex = 49;
			this.button46.Text = "Get ImpPerTurn";
			this.button46.UseVisualStyleBackColor = true;
			this.button46.Click += new System.EventHandler(this.Button46Click);
			// 
			// deb
			// 
			this.deb.Location = new System.Drawing.Point(259, 20);
			this.deb.Name = "deb";
			this.deb.Size = new System.Drawing.Size(55, 20);
			this.deb.TabIndex = 25;
			// 
			// homeposition
			// 
			this.homeposition.Location = new System.Drawing.Point(103, 76);
			this.homeposition.Name = "homeposition";
			this.homeposition.Size = new System.Drawing.Size(54, 20);
			this.homeposition.TabIndex = 48;
			// 
			// button25
			// 
			this.button25.Location = new System.Drawing.Point(163, 45);
			this.button25.Name = "button25";
			this.button25.Size = new System.Drawing.Size(91, 23);
			this.button25.TabIndex = 24;
			this.button25.Text = "Set deb Time";
			this.button25.UseVisualStyleBackColor = true;
			this.button25.Click += new System.EventHandler(this.Button25Click);
			// 
			// button40
			// 
			this.button40.Location = new System.Drawing.Point(6, 100);
			this.button40.Name = "button40";
			this.button40.Size = new System.Drawing.Size(91, 23);
			this.button40.TabIndex = 47;
			this.button40.Text = "Set  Home pos.";
			this.button40.UseVisualStyleBackColor = true;
			this.button40.Click += new System.EventHandler(this.Button40Click);
			// 
			// button41
			// 
			this.button41.Location = new System.Drawing.Point(6, 74);
			this.button41.Name = "button41";
			this.button41.Size = new System.Drawing.Size(91, 23);
			this.button41.TabIndex = 46;
			this.button41.Text = "Get Home pos.";
			this.button41.UseVisualStyleBackColor = true;
			this.button41.Click += new System.EventHandler(this.Button41Click);
			// 
			// lowvoltagemain
			// 
			this.lowvoltagemain.Location = new System.Drawing.Point(103, 21);
			this.lowvoltagemain.Name = "lowvoltagemain";
			this.lowvoltagemain.Size = new System.Drawing.Size(54, 20);
			this.lowvoltagemain.TabIndex = 45;
			// 
			// button37
			// 
			this.button37.Location = new System.Drawing.Point(6, 45);
			this.button37.Name = "button37";
			this.button37.Size = new System.Drawing.Size(91, 23);
			this.button37.TabIndex = 44;
			this.button37.Text = "Set low voltage";
			this.button37.UseVisualStyleBackColor = true;
			this.button37.Click += new System.EventHandler(this.Button37Click);
			// 
			// button5
			// 
			this.button5.Location = new System.Drawing.Point(6, 19);
			this.button5.Name = "button5";
			this.button5.Size = new System.Drawing.Size(91, 23);
			this.button5.TabIndex = 43;
			this.button5.Text = "Get low voltage";
			this.button5.UseVisualStyleBackColor = true;
			this.button5.Click += new System.EventHandler(this.Button5Click);
			// 
			// impperturn
			// 
			this.impperturn.Location = new System.Drawing.Point(259, 76);
			this.impperturn.Name = "impperturn";
			this.impperturn.Size = new System.Drawing.Size(55, 20);
			this.impperturn.TabIndex = 40;
			// 
			// button28
			// 
			this.button28.Location = new System.Drawing.Point(163, 99);
			this.button28.Name = "button28";
			this.button28.Size = new System.Drawing.Size(91, 23);
			this.button28.TabIndex = 39;
			this.button28.Text = "Set ImpPerTurn";
			this.button28.UseVisualStyleBackColor = true;
			this.button28.Click += new System.EventHandler(this.Button28Click);
			// 
			// groupBox8
			// 
			this.groupBox8.Controls.Add(this.label12);
			this.groupBox8.Controls.Add(this.power);
			this.groupBox8.Controls.Add(this.label10);
			this.groupBox8.Controls.Add(this.link_strength);
			this.groupBox8.Controls.Add(this.label7);
			this.groupBox8.Controls.Add(this.label8);
			this.groupBox8.Controls.Add(this.ai_2);
			this.groupBox8.Controls.Add(this.ai_1);
			this.groupBox8.Location = new System.Drawing.Point(132, 6);
			this.groupBox8.Name = "groupBox8";
			this.groupBox8.Size = new System.Drawing.Size(219, 111);
			this.groupBox8.TabIndex = 43;
			this.groupBox8.TabStop = false;
			// 
			// label12
			// 
			this.label12.Location = new System.Drawing.Point(25, 83);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(70, 18);
			this.label12.TabIndex = 38;
			this.label12.Text = "Power state";
			// 
			// power
			// 
			this.power.Location = new System.Drawing.Point(100, 80);
			this.power.Name = "power";
			this.power.Size = new System.Drawing.Size(110, 20);
			this.power.TabIndex = 37;
			// 
			// label10
			// 
			this.label10.Location = new System.Drawing.Point(19, 58);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(71, 18);
			this.label10.TabIndex = 36;
			this.label10.Text = "Link strength";
			// 
			// link_strength
			// 
			this.link_strength.Location = new System.Drawing.Point(100, 58);
			this.link_strength.Name = "link_strength";
			this.link_strength.Size = new System.Drawing.Size(110, 20);
			this.link_strength.TabIndex = 35;
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(49, 36);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(55, 18);
			this.label7.TabIndex = 34;
			this.label7.Text = "Analog 2";
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(49, 18);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(55, 18);
			this.label8.TabIndex = 33;
			this.label8.Text = "Analog 1";
			// 
			// ai_2
			// 
			this.ai_2.Location = new System.Drawing.Point(110, 36);
			this.ai_2.Name = "ai_2";
			this.ai_2.Size = new System.Drawing.Size(100, 20);
			this.ai_2.TabIndex = 32;
			// 
			// ai_1
			// 
			this.ai_1.Location = new System.Drawing.Point(110, 13);
			this.ai_1.Name = "ai_1";
			this.ai_1.Size = new System.Drawing.Size(100, 20);
			this.ai_1.TabIndex = 31;
			// 
			// groupBox6
			// 
			this.groupBox6.Controls.Add(this.weather_protect);
			this.groupBox6.Controls.Add(this.wind_sync);
			this.groupBox6.Controls.Add(this.scope_sync);
			this.groupBox6.Controls.Add(this.shift);
			this.groupBox6.Location = new System.Drawing.Point(234, 123);
			this.groupBox6.Name = "groupBox6";
			this.groupBox6.Size = new System.Drawing.Size(117, 103);
			this.groupBox6.TabIndex = 42;
			this.groupBox6.TabStop = false;
			this.groupBox6.Text = "Switch";
			// 
			// weather_protect
			// 
			this.weather_protect.Location = new System.Drawing.Point(6, 84);
			this.weather_protect.Name = "weather_protect";
			this.weather_protect.Size = new System.Drawing.Size(88, 15);
			this.weather_protect.TabIndex = 36;
			this.weather_protect.Text = "Weather protect";
			this.weather_protect.UseVisualStyleBackColor = true;
			// 
			// wind_sync
			// 
			this.wind_sync.Location = new System.Drawing.Point(6, 63);
			this.wind_sync.Name = "wind_sync";
			this.wind_sync.Size = new System.Drawing.Size(88, 15);
			this.wind_sync.TabIndex = 37;
			this.wind_sync.Text = "Wind sync";
			this.wind_sync.UseVisualStyleBackColor = true;
			// 
			// scope_sync
			// 
			this.scope_sync.Location = new System.Drawing.Point(6, 42);
			this.scope_sync.Name = "scope_sync";
			this.scope_sync.Size = new System.Drawing.Size(88, 15);
			this.scope_sync.TabIndex = 39;
			this.scope_sync.Text = "Scope sync";
			this.scope_sync.UseVisualStyleBackColor = true;
			// 
			// shift
			// 
			this.shift.Location = new System.Drawing.Point(6, 21);
			this.shift.Name = "shift";
			this.shift.Size = new System.Drawing.Size(88, 15);
			this.shift.TabIndex = 38;
			this.shift.Text = "Shift";
			this.shift.UseVisualStyleBackColor = true;
			// 
			// groupBox3
			// 
			this.groupBox3.Controls.Add(this.button23);
			this.groupBox3.Controls.Add(this.button24);
			this.groupBox3.Controls.Add(this.max);
			this.groupBox3.Controls.Add(this.button22);
			this.groupBox3.Controls.Add(this.button21);
			this.groupBox3.Controls.Add(this.min);
			this.groupBox3.Controls.Add(this.button16);
			this.groupBox3.Controls.Add(this.button12);
			this.groupBox3.Controls.Add(this.textBox1);
			this.groupBox3.Location = new System.Drawing.Point(132, 228);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Size = new System.Drawing.Size(219, 206);
			this.groupBox3.TabIndex = 41;
			this.groupBox3.TabStop = false;
			this.groupBox3.Text = "Counter EXT";
			// 
			// button23
			// 
			this.button23.Location = new System.Drawing.Point(5, 165);
			this.button23.Name = "button23";
			this.button23.Size = new System.Drawing.Size(121, 23);
			this.button23.TabIndex = 23;
			this.button23.Text = "Write Counter Max Ext";
			this.button23.UseVisualStyleBackColor = true;
			this.button23.Click += new System.EventHandler(this.Button23Click);
			// 
			// button24
			// 
			this.button24.Location = new System.Drawing.Point(5, 141);
			this.button24.Name = "button24";
			this.button24.Size = new System.Drawing.Size(121, 23);
			this.button24.TabIndex = 22;
			this.button24.Text = "Read Counter Max Ext";
			this.button24.UseVisualStyleBackColor = true;
			this.button24.Click += new System.EventHandler(this.Button24Click);
			// 
			// max
			// 
			this.max.Location = new System.Drawing.Point(132, 142);
			this.max.Name = "max";
			this.max.Size = new System.Drawing.Size(80, 20);
			this.max.TabIndex = 21;
			// 
			// button22
			// 
			this.button22.Location = new System.Drawing.Point(5, 109);
			this.button22.Name = "button22";
			this.button22.Size = new System.Drawing.Size(121, 23);
			this.button22.TabIndex = 20;
			this.button22.Text = "Write Counter Min Ext";
			this.button22.UseVisualStyleBackColor = true;
			this.button22.Click += new System.EventHandler(this.Button22Click);
			// 
			// button21
			// 
			this.button21.Location = new System.Drawing.Point(5, 85);
			this.button21.Name = "button21";
			this.button21.Size = new System.Drawing.Size(121, 23);
			this.button21.TabIndex = 19;
			this.button21.Text = "Read Counter Min Ext";
			this.button21.UseVisualStyleBackColor = true;
			this.button21.Click += new System.EventHandler(this.Button21Click);
			// 
			// min
			// 
			this.min.Location = new System.Drawing.Point(132, 86);
			this.min.Name = "min";
			this.min.Size = new System.Drawing.Size(80, 20);
			this.min.TabIndex = 18;
			// 
			// button16
			// 
			this.button16.Location = new System.Drawing.Point(6, 56);
			this.button16.Name = "button16";
			this.button16.Size = new System.Drawing.Size(104, 23);
			this.button16.TabIndex = 17;
			this.button16.Text = "Read counter ext";
			this.button16.UseVisualStyleBackColor = true;
			this.button16.Click += new System.EventHandler(this.Button16Click);
			// 
			// button12
			// 
			this.button12.Location = new System.Drawing.Point(6, 32);
			this.button12.Name = "button12";
			this.button12.Size = new System.Drawing.Size(104, 23);
			this.button12.TabIndex = 16;
			this.button12.Text = "Reset Counter Ext";
			this.button12.UseVisualStyleBackColor = true;
			this.button12.Click += new System.EventHandler(this.Button12Click);
			// 
			// textBox1
			// 
			this.textBox1.Location = new System.Drawing.Point(122, 34);
			this.textBox1.Name = "textBox1";
			this.textBox1.Size = new System.Drawing.Size(90, 20);
			this.textBox1.TabIndex = 15;
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add(this.do_rel_4);
			this.groupBox2.Controls.Add(this.do_rel_3);
			this.groupBox2.Controls.Add(this.do_rel_2);
			this.groupBox2.Controls.Add(this.do_rel_1);
			this.groupBox2.Controls.Add(this.do_fan);
			this.groupBox2.Controls.Add(this.do_scope);
			this.groupBox2.Controls.Add(this.do_ccd);
			this.groupBox2.Controls.Add(this.do_cw);
			this.groupBox2.Controls.Add(this.do_ccw);
			this.groupBox2.Location = new System.Drawing.Point(6, 202);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(120, 232);
			this.groupBox2.TabIndex = 40;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Outputs";
			// 
			// do_rel_4
			// 
			this.do_rel_4.Location = new System.Drawing.Point(6, 211);
			this.do_rel_4.Name = "do_rel_4";
			this.do_rel_4.Size = new System.Drawing.Size(88, 18);
			this.do_rel_4.TabIndex = 8;
			this.do_rel_4.Text = "Relay 4";
			this.do_rel_4.UseVisualStyleBackColor = true;
			// 
			// do_rel_3
			// 
			this.do_rel_3.Location = new System.Drawing.Point(6, 187);
			this.do_rel_3.Name = "do_rel_3";
			this.do_rel_3.Size = new System.Drawing.Size(88, 18);
			this.do_rel_3.TabIndex = 7;
			this.do_rel_3.Text = "Relay 3";
			this.do_rel_3.UseVisualStyleBackColor = true;
			// 
			// do_rel_2
			// 
			this.do_rel_2.Location = new System.Drawing.Point(6, 163);
			this.do_rel_2.Name = "do_rel_2";
			this.do_rel_2.Size = new System.Drawing.Size(88, 18);
			this.do_rel_2.TabIndex = 6;
			this.do_rel_2.Text = "Relay 2";
			this.do_rel_2.UseVisualStyleBackColor = true;
			// 
			// do_rel_1
			// 
			this.do_rel_1.Location = new System.Drawing.Point(6, 139);
			this.do_rel_1.Name = "do_rel_1";
			this.do_rel_1.Size = new System.Drawing.Size(88, 18);
			this.do_rel_1.TabIndex = 5;
			this.do_rel_1.Text = "Relay 1";
			this.do_rel_1.UseVisualStyleBackColor = true;
			// 
			// do_fan
			// 
			this.do_fan.Location = new System.Drawing.Point(6, 115);
			this.do_fan.Name = "do_fan";
			this.do_fan.Size = new System.Drawing.Size(88, 18);
			this.do_fan.TabIndex = 4;
			this.do_fan.Text = "FAN";
			this.do_fan.UseVisualStyleBackColor = true;
			// 
			// do_scope
			// 
			this.do_scope.Location = new System.Drawing.Point(6, 91);
			this.do_scope.Name = "do_scope";
			this.do_scope.Size = new System.Drawing.Size(88, 18);
			this.do_scope.TabIndex = 3;
			this.do_scope.Text = "SCOPE";
			this.do_scope.UseVisualStyleBackColor = true;
			// 
			// do_ccd
			// 
			this.do_ccd.Location = new System.Drawing.Point(6, 67);
			this.do_ccd.Name = "do_ccd";
			this.do_ccd.Size = new System.Drawing.Size(88, 18);
			this.do_ccd.TabIndex = 2;
			this.do_ccd.Text = "CCD";
			this.do_ccd.UseVisualStyleBackColor = true;
			// 
			// do_cw
			// 
			this.do_cw.Location = new System.Drawing.Point(6, 43);
			this.do_cw.Name = "do_cw";
			this.do_cw.Size = new System.Drawing.Size(108, 18);
			this.do_cw.TabIndex = 1;
			this.do_cw.Text = "Dome inv. CW";
			this.do_cw.UseVisualStyleBackColor = true;
			// 
			// do_ccw
			// 
			this.do_ccw.Location = new System.Drawing.Point(6, 19);
			this.do_ccw.Name = "do_ccw";
			this.do_ccw.Size = new System.Drawing.Size(108, 18);
			this.do_ccw.TabIndex = 0;
			this.do_ccw.Text = "Dome inv. CCW";
			this.do_ccw.UseVisualStyleBackColor = true;
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.di_cloud);
			this.groupBox1.Controls.Add(this.di_home);
			this.groupBox1.Controls.Add(this.di_encoder);
			this.groupBox1.Controls.Add(this.di_s_safe);
			this.groupBox1.Controls.Add(this.di_s_home);
			this.groupBox1.Controls.Add(this.di_free);
			this.groupBox1.Controls.Add(this.checkBox1);
			this.groupBox1.Location = new System.Drawing.Point(6, 6);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(120, 190);
			this.groupBox1.TabIndex = 39;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Inputs";
			// 
			// di_cloud
			// 
			this.di_cloud.Location = new System.Drawing.Point(6, 165);
			this.di_cloud.Name = "di_cloud";
			this.di_cloud.Size = new System.Drawing.Size(88, 18);
			this.di_cloud.TabIndex = 30;
			this.di_cloud.Text = "Cloud Sensor";
			this.di_cloud.UseVisualStyleBackColor = true;
			// 
			// di_home
			// 
			this.di_home.Location = new System.Drawing.Point(6, 141);
			this.di_home.Name = "di_home";
			this.di_home.Size = new System.Drawing.Size(105, 18);
			this.di_home.TabIndex = 29;
			this.di_home.Text = "Dome AtHome";
			this.di_home.UseVisualStyleBackColor = true;
			// 
			// di_encoder
			// 
			this.di_encoder.Location = new System.Drawing.Point(6, 117);
			this.di_encoder.Name = "di_encoder";
			this.di_encoder.Size = new System.Drawing.Size(105, 18);
			this.di_encoder.TabIndex = 28;
			this.di_encoder.Text = "Dome Encoder";
			this.di_encoder.UseVisualStyleBackColor = true;
			// 
			// di_s_safe
			// 
			this.di_s_safe.Location = new System.Drawing.Point(6, 93);
			this.di_s_safe.Name = "di_s_safe";
			this.di_s_safe.Size = new System.Drawing.Size(88, 18);
			this.di_s_safe.TabIndex = 27;
			this.di_s_safe.Text = "Obser. Safe";
			this.di_s_safe.UseVisualStyleBackColor = true;
			// 
			// di_s_home
			// 
			this.di_s_home.Location = new System.Drawing.Point(6, 69);
			this.di_s_home.Name = "di_s_home";
			this.di_s_home.Size = new System.Drawing.Size(105, 18);
			this.di_s_home.TabIndex = 26;
			this.di_s_home.Text = "Scope AtHome";
			this.di_s_home.UseVisualStyleBackColor = true;
			// 
			// di_free
			// 
			this.di_free.Location = new System.Drawing.Point(6, 45);
			this.di_free.Name = "di_free";
			this.di_free.Size = new System.Drawing.Size(88, 18);
			this.di_free.TabIndex = 25;
			this.di_free.Text = "Free input";
			this.di_free.UseVisualStyleBackColor = true;
			// 
			// checkBox1
			// 
			this.checkBox1.Location = new System.Drawing.Point(6, 21);
			this.checkBox1.Name = "checkBox1";
			this.checkBox1.Size = new System.Drawing.Size(88, 18);
			this.checkBox1.TabIndex = 24;
			this.checkBox1.Text = "Power failure";
			this.checkBox1.UseVisualStyleBackColor = true;
			// 
			// przyciskipilota
			// 
			this.przyciskipilota.Controls.Add(this.rem_4);
			this.przyciskipilota.Controls.Add(this.rem_3);
			this.przyciskipilota.Controls.Add(this.rem_2);
			this.przyciskipilota.Controls.Add(this.rem_1);
			this.przyciskipilota.Location = new System.Drawing.Point(132, 123);
			this.przyciskipilota.Name = "przyciskipilota";
			this.przyciskipilota.Size = new System.Drawing.Size(96, 103);
			this.przyciskipilota.TabIndex = 38;
			this.przyciskipilota.TabStop = false;
			this.przyciskipilota.Text = "Remote keys";
			// 
			// rem_4
			// 
			this.rem_4.Location = new System.Drawing.Point(12, 84);
			this.rem_4.Name = "rem_4";
			this.rem_4.Size = new System.Drawing.Size(78, 15);
			this.rem_4.TabIndex = 32;
			this.rem_4.Text = "Remote 4";
			this.rem_4.UseVisualStyleBackColor = true;
			// 
			// rem_3
			// 
			this.rem_3.Location = new System.Drawing.Point(12, 62);
			this.rem_3.Name = "rem_3";
			this.rem_3.Size = new System.Drawing.Size(78, 15);
			this.rem_3.TabIndex = 33;
			this.rem_3.Text = "Remote 3";
			this.rem_3.UseVisualStyleBackColor = true;
			// 
			// rem_2
			// 
			this.rem_2.Location = new System.Drawing.Point(12, 41);
			this.rem_2.Name = "rem_2";
			this.rem_2.Size = new System.Drawing.Size(78, 15);
			this.rem_2.TabIndex = 35;
			this.rem_2.Text = "Remote 2";
			this.rem_2.UseVisualStyleBackColor = true;
			// 
			// rem_1
			// 
			this.rem_1.Location = new System.Drawing.Point(12, 20);
			this.rem_1.Name = "rem_1";
			this.rem_1.Size = new System.Drawing.Size(78, 15);
			this.rem_1.TabIndex = 34;
			this.rem_1.Text = "Remote 1";
			this.rem_1.UseVisualStyleBackColor = true;
			// 
			// tab_rotary
			// 
			this.tab_rotary.Controls.Add(this.group_shutter_config);
			this.tab_rotary.Controls.Add(this.groupBox11);
			this.tab_rotary.Controls.Add(this.groupBox10);
			this.tab_rotary.Controls.Add(this.groupBox7);
			this.tab_rotary.Controls.Add(this.groupBox5);
			this.tab_rotary.Controls.Add(this.groupBox4);
			this.tab_rotary.Location = new System.Drawing.Point(4, 22);
			this.tab_rotary.Name = "tab_rotary";
			this.tab_rotary.Padding = new System.Windows.Forms.Padding(3);
			this.tab_rotary.Size = new System.Drawing.Size(711, 573);
			this.tab_rotary.TabIndex = 1;
			this.tab_rotary.Text = "Rotary";
			this.tab_rotary.UseVisualStyleBackColor = true;
			// 
			// group_shutter_config
			// 
			this.group_shutter_config.Controls.Add(this.comboBox13);
			this.group_shutter_config.Controls.Add(this.button59);
			this.group_shutter_config.Controls.Add(this.button58);
			this.group_shutter_config.Controls.Add(this.checkBox10);
			this.group_shutter_config.Controls.Add(this.checkBox8);
			this.group_shutter_config.Controls.Add(this.button62);
			this.group_shutter_config.Controls.Add(this.button63);
			this.group_shutter_config.Location = new System.Drawing.Point(317, 99);
			this.group_shutter_config.Name = "group_shutter_config";
			this.group_shutter_config.Size = new System.Drawing.Size(319, 144);
			this.group_shutter_config.TabIndex = 52;
			this.group_shutter_config.TabStop = false;
			this.group_shutter_config.Text = "Shutter config";
			// 
			// comboBox13
			// 
			this.comboBox13.FormattingEnabled = true;
			this.comboBox13.Items.AddRange(new object[] {
									"Shutter 1",
									"Shutter 2",
									"Shutter 1, Shutter 2",
									"Shutter 2, Shutter 1"});
			this.comboBox13.Location = new System.Drawing.Point(159, 93);
			this.comboBox13.Name = "comboBox13";
			this.comboBox13.Size = new System.Drawing.Size(121, 21);
			this.comboBox13.TabIndex = 49;
			this.comboBox13.Text = "Shutter 1";
			// 
			// button59
			// 
			this.button59.Location = new System.Drawing.Point(6, 111);
			this.button59.Name = "button59";
			this.button59.Size = new System.Drawing.Size(126, 23);
			this.button59.TabIndex = 48;
			this.button59.Text = "Set auto close order";
			this.button59.UseVisualStyleBackColor = true;
			this.button59.Click += new System.EventHandler(this.Button59Click);
			// 
			// button58
			// 
			this.button58.Location = new System.Drawing.Point(6, 82);
			this.button58.Name = "button58";
			this.button58.Size = new System.Drawing.Size(126, 23);
			this.button58.TabIndex = 47;
			this.button58.Text = "Get auto close order";
			this.button58.UseVisualStyleBackColor = true;
			this.button58.Click += new System.EventHandler(this.Button58Click);
			// 
			// checkBox10
			// 
			this.checkBox10.Location = new System.Drawing.Point(162, 43);
			this.checkBox10.Name = "checkBox10";
			this.checkBox10.Size = new System.Drawing.Size(140, 18);
			this.checkBox10.TabIndex = 46;
			this.checkBox10.Text = "Power only at home";
			this.checkBox10.UseVisualStyleBackColor = true;
			// 
			// checkBox8
			// 
			this.checkBox8.Location = new System.Drawing.Point(162, 19);
			this.checkBox8.Name = "checkBox8";
			this.checkBox8.Size = new System.Drawing.Size(107, 18);
			this.checkBox8.TabIndex = 45;
			this.checkBox8.Text = "Use two shutters";
			this.checkBox8.UseVisualStyleBackColor = true;
			// 
			// button62
			// 
			this.button62.Location = new System.Drawing.Point(6, 48);
			this.button62.Name = "button62";
			this.button62.Size = new System.Drawing.Size(126, 23);
			this.button62.TabIndex = 44;
			this.button62.Text = "Set shutter config";
			this.button62.UseVisualStyleBackColor = true;
			this.button62.Click += new System.EventHandler(this.Button62Click);
			// 
			// button63
			// 
			this.button63.Location = new System.Drawing.Point(6, 19);
			this.button63.Name = "button63";
			this.button63.Size = new System.Drawing.Size(126, 23);
			this.button63.TabIndex = 43;
			this.button63.Text = "Get shutter config";
			this.button63.UseVisualStyleBackColor = true;
			this.button63.Click += new System.EventHandler(this.Button63Click);
			// 
			// groupBox11
			// 
			this.groupBox11.Controls.Add(this.lowvoltagerotary);
			this.groupBox11.Controls.Add(this.button38);
			this.groupBox11.Controls.Add(this.button39);
			this.groupBox11.Location = new System.Drawing.Point(317, 6);
			this.groupBox11.Name = "groupBox11";
			this.groupBox11.Size = new System.Drawing.Size(319, 85);
			this.groupBox11.TabIndex = 51;
			this.groupBox11.TabStop = false;
			this.groupBox11.Text = "Config";
			// 
			// lowvoltagerotary
			// 
			this.lowvoltagerotary.Location = new System.Drawing.Point(138, 19);
			this.lowvoltagerotary.Name = "lowvoltagerotary";
			this.lowvoltagerotary.Size = new System.Drawing.Size(100, 20);
			this.lowvoltagerotary.TabIndex = 45;
			// 
			// button38
			// 
			this.button38.Location = new System.Drawing.Point(6, 48);
			this.button38.Name = "button38";
			this.button38.Size = new System.Drawing.Size(126, 23);
			this.button38.TabIndex = 44;
			this.button38.Text = "Set low voltage";
			this.button38.UseVisualStyleBackColor = true;
			this.button38.Click += new System.EventHandler(this.Button38Click);
			// 
			// button39
			// 
			this.button39.Location = new System.Drawing.Point(6, 19);
			this.button39.Name = "button39";
			this.button39.Size = new System.Drawing.Size(126, 23);
			this.button39.TabIndex = 43;
			this.button39.Text = "Get low voltage";
			this.button39.UseVisualStyleBackColor = true;
			this.button39.Click += new System.EventHandler(this.Button39Click);
			// 
			// groupBox10
			// 
			this.groupBox10.Controls.Add(this.di_rot_link);
			this.groupBox10.Controls.Add(this.label9);
			this.groupBox10.Controls.Add(this.label11);
			this.groupBox10.Controls.Add(this.textBox9);
			this.groupBox10.Controls.Add(this.textBox11);
			this.groupBox10.Controls.Add(this.label5);
			this.groupBox10.Controls.Add(this.label6);
			this.groupBox10.Controls.Add(this.textBox5);
			this.groupBox10.Controls.Add(this.textBox6);
			this.groupBox10.Controls.Add(this.label4);
			this.groupBox10.Controls.Add(this.textBox4);
			this.groupBox10.Controls.Add(this.label3);
			this.groupBox10.Controls.Add(this.label2);
			this.groupBox10.Controls.Add(this.textBox3);
			this.groupBox10.Controls.Add(this.textBox2);
			this.groupBox10.Location = new System.Drawing.Point(138, 3);
			this.groupBox10.Name = "groupBox10";
			this.groupBox10.Size = new System.Drawing.Size(173, 201);
			this.groupBox10.TabIndex = 50;
			this.groupBox10.TabStop = false;
			// 
			// di_rot_link
			// 
			this.di_rot_link.Location = new System.Drawing.Point(7, 20);
			this.di_rot_link.Name = "di_rot_link";
			this.di_rot_link.Size = new System.Drawing.Size(104, 18);
			this.di_rot_link.TabIndex = 54;
			this.di_rot_link.Text = "Rot link";
			this.di_rot_link.UseVisualStyleBackColor = true;
			// 
			// label9
			// 
			this.label9.Location = new System.Drawing.Point(6, 107);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(55, 18);
			this.label9.TabIndex = 53;
			this.label9.Text = "Hum temp";
			// 
			// label11
			// 
			this.label11.Location = new System.Drawing.Point(6, 87);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(55, 18);
			this.label11.TabIndex = 52;
			this.label11.Text = "Humidity";
			// 
			// textBox9
			// 
			this.textBox9.Location = new System.Drawing.Point(67, 107);
			this.textBox9.Name = "textBox9";
			this.textBox9.Size = new System.Drawing.Size(100, 20);
			this.textBox9.TabIndex = 51;
			// 
			// textBox11
			// 
			this.textBox11.Location = new System.Drawing.Point(67, 85);
			this.textBox11.Name = "textBox11";
			this.textBox11.Size = new System.Drawing.Size(100, 20);
			this.textBox11.TabIndex = 50;
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(6, 173);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(55, 18);
			this.label5.TabIndex = 49;
			this.label5.Text = "Temp out";
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(6, 154);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(55, 18);
			this.label6.TabIndex = 48;
			this.label6.Text = "Temp in";
			// 
			// textBox5
			// 
			this.textBox5.Location = new System.Drawing.Point(67, 173);
			this.textBox5.Name = "textBox5";
			this.textBox5.Size = new System.Drawing.Size(100, 20);
			this.textBox5.TabIndex = 47;
			// 
			// textBox6
			// 
			this.textBox6.Location = new System.Drawing.Point(67, 151);
			this.textBox6.Name = "textBox6";
			this.textBox6.Size = new System.Drawing.Size(100, 20);
			this.textBox6.TabIndex = 46;
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(7, 132);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(55, 18);
			this.label4.TabIndex = 45;
			this.label4.Text = "Pressure";
			// 
			// textBox4
			// 
			this.textBox4.Location = new System.Drawing.Point(67, 129);
			this.textBox4.Name = "textBox4";
			this.textBox4.Size = new System.Drawing.Size(100, 20);
			this.textBox4.TabIndex = 44;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(6, 63);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(55, 18);
			this.label3.TabIndex = 43;
			this.label3.Text = "Analog 2";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(6, 43);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(55, 18);
			this.label2.TabIndex = 42;
			this.label2.Text = "Analog 1";
			// 
			// textBox3
			// 
			this.textBox3.Location = new System.Drawing.Point(67, 63);
			this.textBox3.Name = "textBox3";
			this.textBox3.Size = new System.Drawing.Size(100, 20);
			this.textBox3.TabIndex = 41;
			// 
			// textBox2
			// 
			this.textBox2.Location = new System.Drawing.Point(67, 41);
			this.textBox2.Name = "textBox2";
			this.textBox2.Size = new System.Drawing.Size(100, 20);
			this.textBox2.TabIndex = 40;
			// 
			// groupBox7
			// 
			this.groupBox7.Controls.Add(this.button29);
			this.groupBox7.Controls.Add(this.button30);
			this.groupBox7.Controls.Add(this.rotary_counter_2);
			this.groupBox7.Controls.Add(this.button34);
			this.groupBox7.Controls.Add(this.button35);
			this.groupBox7.Controls.Add(this.rotary_counter_1);
			this.groupBox7.Location = new System.Drawing.Point(6, 352);
			this.groupBox7.Name = "groupBox7";
			this.groupBox7.Size = new System.Drawing.Size(219, 138);
			this.groupBox7.TabIndex = 49;
			this.groupBox7.TabStop = false;
			this.groupBox7.Text = "Counters";
			// 
			// button29
			// 
			this.button29.Location = new System.Drawing.Point(6, 77);
			this.button29.Name = "button29";
			this.button29.Size = new System.Drawing.Size(104, 23);
			this.button29.TabIndex = 20;
			this.button29.Text = "Read counter 2";
			this.button29.UseVisualStyleBackColor = true;
			this.button29.Click += new System.EventHandler(this.Button29Click);
			// 
			// button30
			// 
			this.button30.Location = new System.Drawing.Point(6, 106);
			this.button30.Name = "button30";
			this.button30.Size = new System.Drawing.Size(136, 23);
			this.button30.TabIndex = 19;
			this.button30.Text = "Reset rotary Counter 2";
			this.button30.UseVisualStyleBackColor = true;
			this.button30.Click += new System.EventHandler(this.Button30Click);
			// 
			// rotary_counter_2
			// 
			this.rotary_counter_2.Location = new System.Drawing.Point(123, 79);
			this.rotary_counter_2.Name = "rotary_counter_2";
			this.rotary_counter_2.Size = new System.Drawing.Size(90, 20);
			this.rotary_counter_2.TabIndex = 18;
			// 
			// button34
			// 
			this.button34.Location = new System.Drawing.Point(6, 19);
			this.button34.Name = "button34";
			this.button34.Size = new System.Drawing.Size(104, 23);
			this.button34.TabIndex = 17;
			this.button34.Text = "Read counter 1";
			this.button34.UseVisualStyleBackColor = true;
			this.button34.Click += new System.EventHandler(this.Button34Click);
			// 
			// button35
			// 
			this.button35.Location = new System.Drawing.Point(6, 48);
			this.button35.Name = "button35";
			this.button35.Size = new System.Drawing.Size(136, 23);
			this.button35.TabIndex = 16;
			this.button35.Text = "Reset rotary Counter 1";
			this.button35.UseVisualStyleBackColor = true;
			this.button35.Click += new System.EventHandler(this.Button35Click);
			// 
			// rotary_counter_1
			// 
			this.rotary_counter_1.Location = new System.Drawing.Point(123, 21);
			this.rotary_counter_1.Name = "rotary_counter_1";
			this.rotary_counter_1.Size = new System.Drawing.Size(90, 20);
			this.rotary_counter_1.TabIndex = 15;
			// 
			// groupBox5
			// 
			this.groupBox5.Controls.Add(this.do_light);
			this.groupBox5.Controls.Add(this.do_close_2);
			this.groupBox5.Controls.Add(this.do_open_2);
			this.groupBox5.Controls.Add(this.do_close_1);
			this.groupBox5.Controls.Add(this.do_open_1);
			this.groupBox5.Location = new System.Drawing.Point(6, 210);
			this.groupBox5.Name = "groupBox5";
			this.groupBox5.Size = new System.Drawing.Size(126, 136);
			this.groupBox5.TabIndex = 48;
			this.groupBox5.TabStop = false;
			this.groupBox5.Text = "Outputs";
			// 
			// do_light
			// 
			this.do_light.Location = new System.Drawing.Point(6, 115);
			this.do_light.Name = "do_light";
			this.do_light.Size = new System.Drawing.Size(76, 18);
			this.do_light.TabIndex = 4;
			this.do_light.Text = "Light";
			this.do_light.UseVisualStyleBackColor = true;
			// 
			// do_close_2
			// 
			this.do_close_2.Location = new System.Drawing.Point(6, 91);
			this.do_close_2.Name = "do_close_2";
			this.do_close_2.Size = new System.Drawing.Size(76, 18);
			this.do_close_2.TabIndex = 3;
			this.do_close_2.Text = "Close 2";
			this.do_close_2.UseVisualStyleBackColor = true;
			// 
			// do_open_2
			// 
			this.do_open_2.Location = new System.Drawing.Point(6, 67);
			this.do_open_2.Name = "do_open_2";
			this.do_open_2.Size = new System.Drawing.Size(76, 18);
			this.do_open_2.TabIndex = 2;
			this.do_open_2.Text = "Open 2";
			this.do_open_2.UseVisualStyleBackColor = true;
			// 
			// do_close_1
			// 
			this.do_close_1.Location = new System.Drawing.Point(6, 43);
			this.do_close_1.Name = "do_close_1";
			this.do_close_1.Size = new System.Drawing.Size(76, 18);
			this.do_close_1.TabIndex = 1;
			this.do_close_1.Text = "Close 1";
			this.do_close_1.UseVisualStyleBackColor = true;
			// 
			// do_open_1
			// 
			this.do_open_1.Location = new System.Drawing.Point(6, 19);
			this.do_open_1.Name = "do_open_1";
			this.do_open_1.Size = new System.Drawing.Size(76, 18);
			this.do_open_1.TabIndex = 0;
			this.do_open_1.Text = "Open 1";
			this.do_open_1.UseVisualStyleBackColor = true;
			// 
			// groupBox4
			// 
			this.groupBox4.Controls.Add(this.di_home_rot);
			this.groupBox4.Controls.Add(this.di_encoder_rot);
			this.groupBox4.Controls.Add(this.di_rain);
			this.groupBox4.Controls.Add(this.di_close2);
			this.groupBox4.Controls.Add(this.di_open2);
			this.groupBox4.Controls.Add(this.di_close1);
			this.groupBox4.Controls.Add(this.di_open1);
			this.groupBox4.Location = new System.Drawing.Point(6, 3);
			this.groupBox4.Name = "groupBox4";
			this.groupBox4.Size = new System.Drawing.Size(126, 201);
			this.groupBox4.TabIndex = 47;
			this.groupBox4.TabStop = false;
			this.groupBox4.Text = "Inputs";
			// 
			// di_home_rot
			// 
			this.di_home_rot.Location = new System.Drawing.Point(6, 163);
			this.di_home_rot.Name = "di_home_rot";
			this.di_home_rot.Size = new System.Drawing.Size(114, 18);
			this.di_home_rot.TabIndex = 6;
			this.di_home_rot.Text = "Home";
			this.di_home_rot.UseVisualStyleBackColor = true;
			// 
			// di_encoder_rot
			// 
			this.di_encoder_rot.Location = new System.Drawing.Point(6, 139);
			this.di_encoder_rot.Name = "di_encoder_rot";
			this.di_encoder_rot.Size = new System.Drawing.Size(114, 18);
			this.di_encoder_rot.TabIndex = 5;
			this.di_encoder_rot.Text = "Enkoder";
			this.di_encoder_rot.UseVisualStyleBackColor = true;
			// 
			// di_rain
			// 
			this.di_rain.Location = new System.Drawing.Point(6, 115);
			this.di_rain.Name = "di_rain";
			this.di_rain.Size = new System.Drawing.Size(114, 18);
			this.di_rain.TabIndex = 4;
			this.di_rain.Text = "Rain sensor";
			this.di_rain.UseVisualStyleBackColor = true;
			// 
			// di_close2
			// 
			this.di_close2.Location = new System.Drawing.Point(6, 91);
			this.di_close2.Name = "di_close2";
			this.di_close2.Size = new System.Drawing.Size(114, 18);
			this.di_close2.TabIndex = 3;
			this.di_close2.Text = "Close 2";
			this.di_close2.UseVisualStyleBackColor = true;
			// 
			// di_open2
			// 
			this.di_open2.Location = new System.Drawing.Point(6, 67);
			this.di_open2.Name = "di_open2";
			this.di_open2.Size = new System.Drawing.Size(114, 18);
			this.di_open2.TabIndex = 2;
			this.di_open2.Text = "Open 2";
			this.di_open2.UseVisualStyleBackColor = true;
			// 
			// di_close1
			// 
			this.di_close1.Location = new System.Drawing.Point(6, 43);
			this.di_close1.Name = "di_close1";
			this.di_close1.Size = new System.Drawing.Size(114, 18);
			this.di_close1.TabIndex = 1;
			this.di_close1.Text = "Close 1";
			this.di_close1.UseVisualStyleBackColor = true;
			// 
			// di_open1
			// 
			this.di_open1.Location = new System.Drawing.Point(6, 19);
			this.di_open1.Name = "di_open1";
			this.di_open1.Size = new System.Drawing.Size(114, 18);
			this.di_open1.TabIndex = 0;
			this.di_open1.Text = "Open 1";
			this.di_open1.UseVisualStyleBackColor = true;
			// 
			// tabPage1
			// 
			this.tabPage1.Controls.Add(this.textBox17);
			this.tabPage1.Controls.Add(this.textBox18);
			this.tabPage1.Controls.Add(this.textBox19);
			this.tabPage1.Controls.Add(this.label23);
			this.tabPage1.Controls.Add(this.label22);
			this.tabPage1.Controls.Add(this.textBox14);
			this.tabPage1.Controls.Add(this.textBox15);
			this.tabPage1.Controls.Add(this.textBox16);
			this.tabPage1.Controls.Add(this.button66);
			this.tabPage1.Controls.Add(this.button65);
			this.tabPage1.Controls.Add(this.label21);
			this.tabPage1.Controls.Add(this.textBox13);
			this.tabPage1.Controls.Add(this.textBox12);
			this.tabPage1.Controls.Add(this.textBox10);
			this.tabPage1.Controls.Add(this.label20);
			this.tabPage1.Controls.Add(this.label19);
			this.tabPage1.Controls.Add(this.label18);
			this.tabPage1.Controls.Add(this.label17);
			this.tabPage1.Controls.Add(this.label16);
			this.tabPage1.Controls.Add(this.label13);
			this.tabPage1.Controls.Add(this.comboBox9);
			this.tabPage1.Controls.Add(this.comboBox10);
			this.tabPage1.Controls.Add(this.comboBox11);
			this.tabPage1.Controls.Add(this.comboBox6);
			this.tabPage1.Controls.Add(this.comboBox7);
			this.tabPage1.Controls.Add(this.comboBox8);
			this.tabPage1.Controls.Add(this.comboBox5);
			this.tabPage1.Controls.Add(this.comboBox4);
			this.tabPage1.Controls.Add(this.comboBox3);
			this.tabPage1.Location = new System.Drawing.Point(4, 22);
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage1.Size = new System.Drawing.Size(711, 573);
			this.tabPage1.TabIndex = 2;
			this.tabPage1.Text = "Thermostats";
			this.tabPage1.UseVisualStyleBackColor = true;
			// 
			// textBox17
			// 
			this.textBox17.Location = new System.Drawing.Point(159, 99);
			this.textBox17.Name = "textBox17";
			this.textBox17.Size = new System.Drawing.Size(58, 20);
			this.textBox17.TabIndex = 28;
			this.textBox17.Text = "0";
			// 
			// textBox18
			// 
			this.textBox18.Location = new System.Drawing.Point(159, 73);
			this.textBox18.Name = "textBox18";
			this.textBox18.Size = new System.Drawing.Size(58, 20);
			this.textBox18.TabIndex = 27;
			this.textBox18.Text = "0";
			// 
			// textBox19
			// 
			this.textBox19.Location = new System.Drawing.Point(159, 46);
			this.textBox19.Name = "textBox19";
			this.textBox19.Size = new System.Drawing.Size(58, 20);
			this.textBox19.TabIndex = 26;
			this.textBox19.Text = "0";
			// 
			// label23
			// 
			this.label23.Location = new System.Drawing.Point(159, 20);
			this.label23.Name = "label23";
			this.label23.Size = new System.Drawing.Size(58, 23);
			this.label23.TabIndex = 25;
			this.label23.Text = "Cur temp.";
			// 
			// label22
			// 
			this.label22.Location = new System.Drawing.Point(516, 20);
			this.label22.Name = "label22";
			this.label22.Size = new System.Drawing.Size(71, 23);
			this.label22.TabIndex = 24;
			this.label22.Text = "Hist";
			// 
			// textBox14
			// 
			this.textBox14.Location = new System.Drawing.Point(518, 48);
			this.textBox14.Name = "textBox14";
			this.textBox14.Size = new System.Drawing.Size(58, 20);
			this.textBox14.TabIndex = 23;
			this.textBox14.Text = "2";
			// 
			// textBox15
			// 
			this.textBox15.Location = new System.Drawing.Point(518, 74);
			this.textBox15.Name = "textBox15";
			this.textBox15.Size = new System.Drawing.Size(58, 20);
			this.textBox15.TabIndex = 22;
			this.textBox15.Text = "2";
			// 
			// textBox16
			// 
			this.textBox16.Location = new System.Drawing.Point(518, 100);
			this.textBox16.Name = "textBox16";
			this.textBox16.Size = new System.Drawing.Size(58, 20);
			this.textBox16.TabIndex = 21;
			this.textBox16.Text = "2";
			// 
			// button66
			// 
			this.button66.Location = new System.Drawing.Point(582, 96);
			this.button66.Name = "button66";
			this.button66.Size = new System.Drawing.Size(75, 23);
			this.button66.TabIndex = 20;
			this.button66.Text = "Set";
			this.button66.UseVisualStyleBackColor = true;
			this.button66.Click += new System.EventHandler(this.Button66Click);
			// 
			// button65
			// 
			this.button65.Location = new System.Drawing.Point(582, 49);
			this.button65.Name = "button65";
			this.button65.Size = new System.Drawing.Size(75, 23);
			this.button65.TabIndex = 19;
			this.button65.Text = "Get";
			this.button65.UseVisualStyleBackColor = true;
			this.button65.Click += new System.EventHandler(this.Button65Click);
			// 
			// label21
			// 
			this.label21.Location = new System.Drawing.Point(439, 20);
			this.label21.Name = "label21";
			this.label21.Size = new System.Drawing.Size(71, 23);
			this.label21.TabIndex = 18;
			this.label21.Text = "Mode";
			// 
			// textBox13
			// 
			this.textBox13.Location = new System.Drawing.Point(223, 99);
			this.textBox13.Name = "textBox13";
			this.textBox13.Size = new System.Drawing.Size(58, 20);
			this.textBox13.TabIndex = 17;
			this.textBox13.Text = "25";
			// 
			// textBox12
			// 
			this.textBox12.Location = new System.Drawing.Point(223, 73);
			this.textBox12.Name = "textBox12";
			this.textBox12.Size = new System.Drawing.Size(58, 20);
			this.textBox12.TabIndex = 16;
			this.textBox12.Text = "25";
			// 
			// textBox10
			// 
			this.textBox10.Location = new System.Drawing.Point(223, 46);
			this.textBox10.Name = "textBox10";
			this.textBox10.Size = new System.Drawing.Size(58, 20);
			this.textBox10.TabIndex = 15;
			this.textBox10.Text = "25";
			// 
			// label20
			// 
			this.label20.Location = new System.Drawing.Point(364, 20);
			this.label20.Name = "label20";
			this.label20.Size = new System.Drawing.Size(71, 23);
			this.label20.TabIndex = 14;
			this.label20.Text = "Relay 2";
			// 
			// label19
			// 
			this.label19.Location = new System.Drawing.Point(287, 20);
			this.label19.Name = "label19";
			this.label19.Size = new System.Drawing.Size(71, 23);
			this.label19.TabIndex = 13;
			this.label19.Text = "Relay 1";
			// 
			// label18
			// 
			this.label18.Location = new System.Drawing.Point(223, 20);
			this.label18.Name = "label18";
			this.label18.Size = new System.Drawing.Size(58, 23);
			this.label18.TabIndex = 12;
			this.label18.Text = "Set temp.";
			// 
			// label17
			// 
			this.label17.Location = new System.Drawing.Point(27, 98);
			this.label17.Name = "label17";
			this.label17.Size = new System.Drawing.Size(126, 23);
			this.label17.TabIndex = 11;
			this.label17.Text = "Thermostate Temp Hum.";
			// 
			// label16
			// 
			this.label16.Location = new System.Drawing.Point(27, 71);
			this.label16.Name = "label16";
			this.label16.Size = new System.Drawing.Size(126, 23);
			this.label16.TabIndex = 10;
			this.label16.Text = "Thermostate Temp Out.";
			// 
			// label13
			// 
			this.label13.Location = new System.Drawing.Point(27, 44);
			this.label13.Name = "label13";
			this.label13.Size = new System.Drawing.Size(126, 23);
			this.label13.TabIndex = 9;
			this.label13.Text = "Thermostate Temp In.";
			// 
			// comboBox9
			// 
			this.comboBox9.FormattingEnabled = true;
			this.comboBox9.Items.AddRange(new object[] {
									"Disable",
									"Heating",
									"Cooling"});
			this.comboBox9.Location = new System.Drawing.Point(441, 46);
			this.comboBox9.Name = "comboBox9";
			this.comboBox9.Size = new System.Drawing.Size(71, 21);
			this.comboBox9.TabIndex = 8;
			this.comboBox9.Text = "Disable";
			// 
			// comboBox10
			// 
			this.comboBox10.FormattingEnabled = true;
			this.comboBox10.Items.AddRange(new object[] {
									"Disable",
									"Heating",
									"Cooling"});
			this.comboBox10.Location = new System.Drawing.Point(441, 73);
			this.comboBox10.Name = "comboBox10";
			this.comboBox10.Size = new System.Drawing.Size(71, 21);
			this.comboBox10.TabIndex = 7;
			this.comboBox10.Text = "Disable";
			// 
			// comboBox11
			// 
			this.comboBox11.FormattingEnabled = true;
			this.comboBox11.Items.AddRange(new object[] {
									"Disable",
									"Heating",
									"Cooling"});
			this.comboBox11.Location = new System.Drawing.Point(441, 100);
			this.comboBox11.Name = "comboBox11";
			this.comboBox11.Size = new System.Drawing.Size(71, 21);
			this.comboBox11.TabIndex = 6;
			this.comboBox11.Text = "Disable";
			// 
			// comboBox6
			// 
			this.comboBox6.FormattingEnabled = true;
			this.comboBox6.Items.AddRange(new object[] {
									"none",
									"r_2",
									"r_1",
									"r_4",
									"r_3",
									"r_fan",
									"r_scope",
									"r_ccd",
									"r_cw",
									"r_ccw",
									"r_light",
									"r_open1",
									"r_open2",
									"r_close1",
									"r_close2"});
			this.comboBox6.Location = new System.Drawing.Point(364, 46);
			this.comboBox6.Name = "comboBox6";
			this.comboBox6.Size = new System.Drawing.Size(71, 21);
			this.comboBox6.TabIndex = 5;
			this.comboBox6.Text = "none";
			// 
			// comboBox7
			// 
			this.comboBox7.FormattingEnabled = true;
			this.comboBox7.Items.AddRange(new object[] {
									"none",
									"r_2",
									"r_1",
									"r_4",
									"r_3",
									"r_fan",
									"r_scope",
									"r_ccd",
									"r_cw",
									"r_ccw",
									"r_light",
									"r_open1",
									"r_open2",
									"r_close1",
									"r_close2"});
			this.comboBox7.Location = new System.Drawing.Point(364, 73);
			this.comboBox7.Name = "comboBox7";
			this.comboBox7.Size = new System.Drawing.Size(71, 21);
			this.comboBox7.TabIndex = 4;
			this.comboBox7.Text = "none";
			// 
			// comboBox8
			// 
			this.comboBox8.FormattingEnabled = true;
			this.comboBox8.Items.AddRange(new object[] {
									"none",
									"r_2",
									"r_1",
									"r_4",
									"r_3",
									"r_fan",
									"r_scope",
									"r_ccd",
									"r_cw",
									"r_ccw",
									"r_light",
									"r_open1",
									"r_open2",
									"r_close1",
									"r_close2"});
			this.comboBox8.Location = new System.Drawing.Point(364, 100);
			this.comboBox8.Name = "comboBox8";
			this.comboBox8.Size = new System.Drawing.Size(71, 21);
			this.comboBox8.TabIndex = 3;
			this.comboBox8.Text = "none";
			// 
			// comboBox5
			// 
			this.comboBox5.FormattingEnabled = true;
			this.comboBox5.Items.AddRange(new object[] {
									"none",
									"r_2",
									"r_1",
									"r_4",
									"r_3",
									"r_fan",
									"r_scope",
									"r_ccd",
									"r_cw",
									"r_ccw",
									"r_light",
									"r_open1",
									"r_open2",
									"r_close1",
									"r_close2"});
			this.comboBox5.Location = new System.Drawing.Point(287, 100);
			this.comboBox5.Name = "comboBox5";
			this.comboBox5.Size = new System.Drawing.Size(71, 21);
			this.comboBox5.TabIndex = 2;
			this.comboBox5.Text = "none";
			// 
			// comboBox4
			// 
			this.comboBox4.FormattingEnabled = true;
			this.comboBox4.Items.AddRange(new object[] {
									"none",
									"r_2",
									"r_1",
									"r_4",
									"r_3",
									"r_fan",
									"r_scope",
									"r_ccd",
									"r_cw",
									"r_ccw",
									"r_light",
									"r_open1",
									"r_open2",
									"r_close1",
									"r_close2"});
			this.comboBox4.Location = new System.Drawing.Point(287, 73);
			this.comboBox4.Name = "comboBox4";
			this.comboBox4.Size = new System.Drawing.Size(71, 21);
			this.comboBox4.TabIndex = 1;
			this.comboBox4.Text = "none";
			// 
			// comboBox3
			// 
			this.comboBox3.FormattingEnabled = true;
			this.comboBox3.Items.AddRange(new object[] {
									"none",
									"r_2",
									"r_1",
									"r_4",
									"r_3",
									"r_fan",
									"r_scope",
									"r_ccd",
									"r_cw",
									"r_ccw",
									"r_light",
									"r_open1",
									"r_open2",
									"r_close1",
									"r_close2"});
			this.comboBox3.Location = new System.Drawing.Point(287, 46);
			this.comboBox3.Name = "comboBox3";
			this.comboBox3.Size = new System.Drawing.Size(71, 21);
			this.comboBox3.TabIndex = 0;
			this.comboBox3.Text = "none";
			// 
			// button1
			// 
			this.button1.Location = new System.Drawing.Point(410, 12);
			this.button1.Name = "button1";
			this.button1.Size = new System.Drawing.Size(90, 23);
			this.button1.TabIndex = 45;
			this.button1.Text = "ReadALL once";
			this.button1.UseVisualStyleBackColor = true;
			this.button1.Click += new System.EventHandler(this.Button1Click);
			// 
			// backgroundWorker1
			// 
			this.backgroundWorker1.WorkerSupportsCancellation = true;
			this.backgroundWorker1.DoWork += new System.ComponentModel.DoWorkEventHandler(this.BackgroundWorker1DoWork);
			// 
			// test_task
			// 
			this.test_task.WorkerReportsProgress = true;
			this.test_task.WorkerSupportsCancellation = true;
			this.test_task.DoWork += new System.ComponentModel.DoWorkEventHandler(this.Test_taskDoWork);
			// 
			// button3
			// 
			this.button3.Location = new System.Drawing.Point(757, 13);
			this.button3.Name = "button3";
			this.button3.Size = new System.Drawing.Size(89, 23);
			this.button3.TabIndex = 46;
			this.button3.Text = "Start Safe Com.";
			this.button3.UseVisualStyleBackColor = true;
			this.button3.Click += new System.EventHandler(this.Button3Click);
			// 
			// button14
			// 
			this.button14.Location = new System.Drawing.Point(852, 13);
			this.button14.Name = "button14";
			this.button14.Size = new System.Drawing.Size(89, 23);
			this.button14.TabIndex = 47;
			this.button14.Text = "Stop Safe Com.";
			this.button14.UseVisualStyleBackColor = true;
			this.button14.Click += new System.EventHandler(this.Button14Click);
			// 
			// button67
			// 
			this.button67.Location = new System.Drawing.Point(0, 554);
			this.button67.Name = "button67";
			this.button67.Size = new System.Drawing.Size(239, 23);
			this.button67.TabIndex = 48;
			this.button67.Text = "Open log";
			this.button67.UseVisualStyleBackColor = true;
			this.button67.Click += new System.EventHandler(this.Button67Click);
			// 
			// MainForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(964, 668);
			this.Controls.Add(this.button67);
			this.Controls.Add(this.button14);
			this.Controls.Add(this.button3);
			this.Controls.Add(this.button1);
			this.Controls.Add(this.tabcontrol1);
			this.Controls.Add(this.groupBox13);
			this.Controls.Add(this.groupBox12);
			this.Controls.Add(this.button27);
			this.Controls.Add(this.button26);
			this.Controls.Add(this.button7);
			this.Controls.Add(this.button6);
			this.Controls.Add(this.button4);
			this.Controls.Add(this.statusStrip1);
			this.Controls.Add(this.bt_contest);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.button2);
			this.Name = "MainForm";
			this.Text = "DCMlib_test";
			this.Shown += new System.EventHandler(this.MainFormShown);
			this.statusStrip1.ResumeLayout(false);
			this.statusStrip1.PerformLayout();
			this.groupBox12.ResumeLayout(false);
			this.groupBox12.PerformLayout();
			this.groupBox13.ResumeLayout(false);
			this.tabcontrol1.ResumeLayout(false);
			this.tab_main.ResumeLayout(false);
			this.communication_mode.ResumeLayout(false);
			this.groupBox14.ResumeLayout(false);
			this.groupBox14.PerformLayout();
			this.groupBox9.ResumeLayout(false);
			this.groupBox9.PerformLayout();
			this.group_autoclose.ResumeLayout(false);
			this.group_autoclose.PerformLayout();
			this.groupBox8.ResumeLayout(false);
			this.groupBox8.PerformLayout();
			this.groupBox6.ResumeLayout(false);
			this.groupBox3.ResumeLayout(false);
			this.groupBox3.PerformLayout();
			this.groupBox2.ResumeLayout(false);
			this.groupBox1.ResumeLayout(false);
			this.przyciskipilota.ResumeLayout(false);
			this.tab_rotary.ResumeLayout(false);
			this.group_shutter_config.ResumeLayout(false);
			this.groupBox11.ResumeLayout(false);
			this.groupBox11.PerformLayout();
			this.groupBox10.ResumeLayout(false);
			this.groupBox10.PerformLayout();
			this.groupBox7.ResumeLayout(false);
			this.groupBox7.PerformLayout();
			this.groupBox5.ResumeLayout(false);
			this.groupBox4.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.tabPage1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		private System.Windows.Forms.Button button68;
		private System.Windows.Forms.Button button67;
		private System.Windows.Forms.Button button58;
		private System.Windows.Forms.Button button59;
		private System.Windows.Forms.ComboBox comboBox13;
		private System.Windows.Forms.CheckBox checkBox10;
		private System.Windows.Forms.ToolStripStatusLabel status;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel7;
		private System.Windows.Forms.Button button14;
		private System.Windows.Forms.Button button3;
		private System.ComponentModel.BackgroundWorker test_task;
		private System.ComponentModel.BackgroundWorker backgroundWorker1;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel6;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel5;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel4;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel3;
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.ComboBox comboBox12;
		private System.Windows.Forms.Button bt_contest;
		private System.Windows.Forms.Label label23;
		private System.Windows.Forms.TextBox textBox19;
		private System.Windows.Forms.TextBox textBox18;
		private System.Windows.Forms.TextBox textBox17;
		private System.Windows.Forms.TextBox textBox16;
		private System.Windows.Forms.TextBox textBox15;
		private System.Windows.Forms.TextBox textBox14;
		private System.Windows.Forms.Label label22;
		private System.Windows.Forms.Button button65;
		private System.Windows.Forms.Button button66;
		private System.Windows.Forms.ComboBox comboBox3;
		private System.Windows.Forms.ComboBox comboBox4;
		private System.Windows.Forms.ComboBox comboBox5;
		private System.Windows.Forms.ComboBox comboBox8;
		private System.Windows.Forms.ComboBox comboBox7;
		private System.Windows.Forms.ComboBox comboBox6;
		private System.Windows.Forms.ComboBox comboBox11;
		private System.Windows.Forms.ComboBox comboBox10;
		private System.Windows.Forms.ComboBox comboBox9;
		private System.Windows.Forms.Label label13;
		private System.Windows.Forms.Label label16;
		private System.Windows.Forms.Label label17;
		private System.Windows.Forms.Label label18;
		private System.Windows.Forms.Label label19;
		private System.Windows.Forms.Label label20;
		private System.Windows.Forms.TextBox textBox10;
		private System.Windows.Forms.TextBox textBox12;
		private System.Windows.Forms.TextBox textBox13;
		private System.Windows.Forms.Label label21;
		private System.Windows.Forms.TabControl tabcontrol1;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.ComboBox cb_com_mode;
		private System.Windows.Forms.Button button64;
		private System.Windows.Forms.GroupBox group_shutter_config;
		private System.Windows.Forms.GroupBox group_autoclose;
		private System.Windows.Forms.GroupBox communication_mode;
		private System.Windows.Forms.RadioButton undetermined;
		private System.Windows.Forms.RadioButton Radio;
		private System.Windows.Forms.RadioButton cable;
		private System.Windows.Forms.TabPage tab_rotary;
		private System.Windows.Forms.CheckBox checkBox9;
		private System.Windows.Forms.CheckBox checkBox8;
		private System.Windows.Forms.Button button63;
		private System.Windows.Forms.Button button62;
		private System.Windows.Forms.CheckBox checkBox7;
		private System.Windows.Forms.CheckBox di_rain;
		private System.Windows.Forms.CheckBox checkBox5;
		private System.Windows.Forms.Button button60;
		private System.Windows.Forms.Button button61;
		private System.Windows.Forms.CheckBox checkBox2;
		private System.Windows.Forms.CheckBox checkBox3;
		private System.Windows.Forms.CheckBox checkBox4;
		private System.Windows.Forms.CheckBox checkBox6;
		private System.Windows.Forms.Button button11;
		private System.Windows.Forms.Button button10;
		private System.Windows.Forms.TextBox autoclosetime;
		private System.Windows.Forms.Button button57;
		private System.Windows.Forms.Button button56;
		private System.Windows.Forms.Button button55;
		private System.Windows.Forms.Button button54;
		private System.Windows.Forms.TextBox deb_input;
		private System.Windows.Forms.Button button53;
		private System.Windows.Forms.Button button52;
		private System.Windows.Forms.Button button51;
		private System.Windows.Forms.TextBox stop_time;
		private System.Windows.Forms.Button button50;
		private System.Windows.Forms.ComboBox comboBox2;
		private System.Windows.Forms.ComboBox comboBox1;
		private System.Windows.Forms.TabPage tab_main;
		private System.Windows.Forms.CheckBox di_open1;
		private System.Windows.Forms.CheckBox di_close1;
		private System.Windows.Forms.CheckBox di_open2;
		private System.Windows.Forms.CheckBox di_close2;
		private System.Windows.Forms.CheckBox di_encoder_rot;
		private System.Windows.Forms.CheckBox di_home_rot;
		private System.Windows.Forms.GroupBox groupBox4;
		private System.Windows.Forms.CheckBox do_open_1;
		private System.Windows.Forms.CheckBox do_close_1;
		private System.Windows.Forms.CheckBox do_open_2;
		private System.Windows.Forms.CheckBox do_close_2;
		private System.Windows.Forms.CheckBox do_light;
		private System.Windows.Forms.GroupBox groupBox5;
		private System.Windows.Forms.TextBox rotary_counter_1;
		private System.Windows.Forms.Button button35;
		private System.Windows.Forms.Button button34;
		private System.Windows.Forms.TextBox rotary_counter_2;
		private System.Windows.Forms.Button button30;
		private System.Windows.Forms.Button button29;
		private System.Windows.Forms.GroupBox groupBox7;
		private System.Windows.Forms.TextBox textBox2;
		private System.Windows.Forms.TextBox textBox3;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox textBox4;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.TextBox textBox6;
		private System.Windows.Forms.TextBox textBox5;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.TextBox textBox11;
		private System.Windows.Forms.TextBox textBox9;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.CheckBox di_rot_link;
		private System.Windows.Forms.GroupBox groupBox10;
		private System.Windows.Forms.Button button39;
		private System.Windows.Forms.Button button38;
		private System.Windows.Forms.TextBox lowvoltagerotary;
		private System.Windows.Forms.GroupBox groupBox11;
		private System.Windows.Forms.CheckBox rem_1;
		private System.Windows.Forms.CheckBox rem_2;
		private System.Windows.Forms.CheckBox rem_3;
		private System.Windows.Forms.CheckBox rem_4;
		private System.Windows.Forms.GroupBox przyciskipilota;
		private System.Windows.Forms.CheckBox checkBox1;
		private System.Windows.Forms.CheckBox di_free;
		private System.Windows.Forms.CheckBox di_s_home;
		private System.Windows.Forms.CheckBox di_s_safe;
		private System.Windows.Forms.CheckBox di_encoder;
		private System.Windows.Forms.CheckBox di_home;
		private System.Windows.Forms.CheckBox di_cloud;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.CheckBox do_ccw;
		private System.Windows.Forms.CheckBox do_cw;
		private System.Windows.Forms.CheckBox do_ccd;
		private System.Windows.Forms.CheckBox do_scope;
		private System.Windows.Forms.CheckBox do_fan;
		private System.Windows.Forms.CheckBox do_rel_1;
		private System.Windows.Forms.CheckBox do_rel_2;
		private System.Windows.Forms.CheckBox do_rel_3;
		private System.Windows.Forms.CheckBox do_rel_4;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.TextBox textBox1;
		private System.Windows.Forms.Button button12;
		private System.Windows.Forms.Button button16;
		private System.Windows.Forms.TextBox min;
		private System.Windows.Forms.Button button21;
		private System.Windows.Forms.Button button22;
		private System.Windows.Forms.TextBox max;
		private System.Windows.Forms.Button button24;
		private System.Windows.Forms.Button button23;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.CheckBox shift;
		private System.Windows.Forms.CheckBox scope_sync;
		private System.Windows.Forms.CheckBox wind_sync;
		private System.Windows.Forms.CheckBox weather_protect;
		private System.Windows.Forms.GroupBox groupBox6;
		private System.Windows.Forms.TextBox ai_1;
		private System.Windows.Forms.TextBox ai_2;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.TextBox link_strength;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.TextBox power;
		private System.Windows.Forms.Label label12;
		private System.Windows.Forms.GroupBox groupBox8;
		private System.Windows.Forms.Button button28;
		private System.Windows.Forms.TextBox impperturn;
		private System.Windows.Forms.Button button5;
		private System.Windows.Forms.Button button37;
		private System.Windows.Forms.TextBox lowvoltagemain;
		private System.Windows.Forms.Button button41;
		private System.Windows.Forms.Button button40;
		private System.Windows.Forms.Button button25;
		private System.Windows.Forms.TextBox homeposition;
		private System.Windows.Forms.TextBox deb;
		private System.Windows.Forms.Button button46;
		private System.Windows.Forms.Button button8;
		private System.Windows.Forms.Button button9;
		private System.Windows.Forms.CheckBox pos_save;
		private System.Windows.Forms.GroupBox groupBox9;
		private System.Windows.Forms.TextBox pos_counter;
		private System.Windows.Forms.Button button45;
		private System.Windows.Forms.Button button44;
		private System.Windows.Forms.GroupBox groupBox14;
		private System.Windows.Forms.Label t_label;
		private System.Windows.Forms.TextBox t_max;
		private System.Windows.Forms.TextBox t_min;
		private System.Windows.Forms.Timer test_timer;
		private System.Windows.Forms.Button button48;
		private System.Windows.Forms.Button button49;
		private System.Windows.Forms.Label label14;
		private System.Windows.Forms.Label label15;
		private System.Windows.Forms.Button button47;
		private System.Windows.Forms.GroupBox groupBox13;
		private System.Windows.Forms.Button button42;
		private System.Windows.Forms.TextBox rotatecw;
		private System.Windows.Forms.Button button43;
		private System.Windows.Forms.TextBox rotateccw;
		private System.Windows.Forms.GroupBox groupBox12;
		private System.Windows.Forms.Button button31;
		private System.Windows.Forms.Button button32;
		private System.Windows.Forms.Button button33;
		private System.Windows.Forms.Button button36;
		private System.Windows.Forms.Button button27;
		private System.Windows.Forms.Button button26;
		private System.Windows.Forms.Button button20;
		private System.Windows.Forms.Button button19;
		private System.Windows.Forms.Button button18;
		private System.Windows.Forms.TextBox textBox8;
		private System.Windows.Forms.Button button17;
		private System.Windows.Forms.Button button15;
		private System.Windows.Forms.Button button13;
		private System.Windows.Forms.Button button7;
		private System.Windows.Forms.Timer timer1;
		private System.Windows.Forms.Button button6;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel2;
		private System.Windows.Forms.Button button4;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel1;
		private System.Windows.Forms.StatusStrip statusStrip1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button button2;
		private System.Windows.Forms.CheckBox FullSystemCallReq;
	}
}
