namespace Control
{
    partial class MainForm
    {
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        /// <summary>
        /// 设计器支持所需的方法 - 不要
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataVisualization.Charting.ChartArea chartArea1 = new System.Windows.Forms.DataVisualization.Charting.ChartArea();
            System.Windows.Forms.DataVisualization.Charting.Legend legend1 = new System.Windows.Forms.DataVisualization.Charting.Legend();
            System.Windows.Forms.DataVisualization.Charting.Series series1 = new System.Windows.Forms.DataVisualization.Charting.Series();
            System.Windows.Forms.DataVisualization.Charting.ChartArea chartArea2 = new System.Windows.Forms.DataVisualization.Charting.ChartArea();
            System.Windows.Forms.DataVisualization.Charting.Legend legend2 = new System.Windows.Forms.DataVisualization.Charting.Legend();
            System.Windows.Forms.DataVisualization.Charting.Series series2 = new System.Windows.Forms.DataVisualization.Charting.Series();
            System.Windows.Forms.DataVisualization.Charting.ChartArea chartArea3 = new System.Windows.Forms.DataVisualization.Charting.ChartArea();
            System.Windows.Forms.DataVisualization.Charting.Legend legend3 = new System.Windows.Forms.DataVisualization.Charting.Legend();
            System.Windows.Forms.DataVisualization.Charting.Series series3 = new System.Windows.Forms.DataVisualization.Charting.Series();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            this.chart_position = new System.Windows.Forms.DataVisualization.Charting.Chart();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.fullToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.serialPort = new System.IO.Ports.SerialPort(this.components);
            this.comboxSerial = new System.Windows.Forms.ComboBox();
            this.groupBoxIn_Cmd = new System.Windows.Forms.GroupBox();
            this.buttonMotorTest = new System.Windows.Forms.Button();
            this.buttonZeroPosition = new System.Windows.Forms.Button();
            this.buttonResetMode = new System.Windows.Forms.Button();
            this.buttonMotorMode = new System.Windows.Forms.Button();
            this.checkBoxTimingSend = new System.Windows.Forms.CheckBox();
            this.buttonSendPara = new System.Windows.Forms.Button();
            this.numericUpDownTorque = new System.Windows.Forms.NumericUpDown();
            this.numericUpDownKd = new System.Windows.Forms.NumericUpDown();
            this.numericUpDownKp = new System.Windows.Forms.NumericUpDown();
            this.numericUpDownVelocity = new System.Windows.Forms.NumericUpDown();
            this.numericUpDownPosition = new System.Windows.Forms.NumericUpDown();
            this.label5 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.numericUpDownSlaveID = new System.Windows.Forms.NumericUpDown();
            this.label7 = new System.Windows.Forms.Label();
            this.numericUpDownMasterID = new System.Windows.Forms.NumericUpDown();
            this.label6 = new System.Windows.Forms.Label();
            this.tabControl_ControlPara = new System.Windows.Forms.TabControl();
            this.tabPageControlPara = new System.Windows.Forms.TabPage();
            this.label31 = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.tabPageSetPara = new System.Windows.Forms.TabPage();
            this.numericUpDownVmax = new System.Windows.Forms.NumericUpDown();
            this.numericUpDownTmax = new System.Windows.Forms.NumericUpDown();
            this.numericUpDownKDmax = new System.Windows.Forms.NumericUpDown();
            this.numericUpDownKPmax = new System.Windows.Forms.NumericUpDown();
            this.numericUpDownPmax = new System.Windows.Forms.NumericUpDown();
            this.label15 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.numericUpDownTmin = new System.Windows.Forms.NumericUpDown();
            this.label10 = new System.Windows.Forms.Label();
            this.numericUpDownKDmin = new System.Windows.Forms.NumericUpDown();
            this.label11 = new System.Windows.Forms.Label();
            this.numericUpDownKPmin = new System.Windows.Forms.NumericUpDown();
            this.label12 = new System.Windows.Forms.Label();
            this.numericUpDownVmin = new System.Windows.Forms.NumericUpDown();
            this.label13 = new System.Windows.Forms.Label();
            this.numericUpDownPmin = new System.Windows.Forms.NumericUpDown();
            this.label8 = new System.Windows.Forms.Label();
            this.tabPageCoverTool = new System.Windows.Forms.TabPage();
            this.numericUpDown_KdPara = new System.Windows.Forms.NumericUpDown();
            this.numericUpDown_TorquePara = new System.Windows.Forms.NumericUpDown();
            this.numericUpDown_VelocityPara = new System.Windows.Forms.NumericUpDown();
            this.numericUpDown_KpPara = new System.Windows.Forms.NumericUpDown();
            this.numericUpDown_PositionPara = new System.Windows.Forms.NumericUpDown();
            this.label36 = new System.Windows.Forms.Label();
            this.button_Para2Can = new System.Windows.Forms.Button();
            this.button_Can2Para = new System.Windows.Forms.Button();
            this.label35 = new System.Windows.Forms.Label();
            this.textBox_CanData7 = new System.Windows.Forms.TextBox();
            this.textBox_CanData6 = new System.Windows.Forms.TextBox();
            this.textBox_CanData5 = new System.Windows.Forms.TextBox();
            this.textBox_CanData4 = new System.Windows.Forms.TextBox();
            this.textBox_CanData3 = new System.Windows.Forms.TextBox();
            this.textBox_CanData2 = new System.Windows.Forms.TextBox();
            this.textBox_CanData1 = new System.Windows.Forms.TextBox();
            this.textBox_CanData0 = new System.Windows.Forms.TextBox();
            this.label26 = new System.Windows.Forms.Label();
            this.label29 = new System.Windows.Forms.Label();
            this.label32 = new System.Windows.Forms.Label();
            this.label33 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.label_firmware_ver = new System.Windows.Forms.Label();
            this.label_Position = new System.Windows.Forms.Label();
            this.label23 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.label_Velocity = new System.Windows.Forms.Label();
            this.label27 = new System.Windows.Forms.Label();
            this.label28 = new System.Windows.Forms.Label();
            this.label_Tourque = new System.Windows.Forms.Label();
            this.label30 = new System.Windows.Forms.Label();
            this.timer_UpdateUI = new System.Windows.Forms.Timer(this.components);
            this.chart_velocity = new System.Windows.Forms.DataVisualization.Charting.Chart();
            this.chart_torque = new System.Windows.Forms.DataVisualization.Charting.Chart();
            this.label22 = new System.Windows.Forms.Label();
            this.label_32 = new System.Windows.Forms.Label();
            this.label_TxTimes = new System.Windows.Forms.Label();
            this.label_RxTimes = new System.Windows.Forms.Label();
            this.timer_SendPara = new System.Windows.Forms.Timer(this.components);
            this.Button_OperateSerial = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.chart_position)).BeginInit();
            this.contextMenuStrip1.SuspendLayout();
            this.groupBoxIn_Cmd.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownTorque)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKp)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownVelocity)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownPosition)).BeginInit();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownSlaveID)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownMasterID)).BeginInit();
            this.tabControl_ControlPara.SuspendLayout();
            this.tabPageControlPara.SuspendLayout();
            this.tabPageSetPara.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownVmax)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownTmax)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKDmax)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKPmax)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownPmax)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownTmin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKDmin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKPmin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownVmin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownPmin)).BeginInit();
            this.tabPageCoverTool.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_KdPara)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_TorquePara)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_VelocityPara)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_KpPara)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_PositionPara)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chart_velocity)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chart_torque)).BeginInit();
            this.SuspendLayout();
            // 
            // chart_position
            // 
            this.chart_position.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right))));
            chartArea1.AxisX.ScrollBar.IsPositionedInside = false;
            chartArea1.AxisY.IsStartedFromZero = false;
            chartArea1.CursorX.IsUserEnabled = true;
            chartArea1.CursorX.IsUserSelectionEnabled = true;
            chartArea1.Name = "ChartArea1";
            this.chart_position.ChartAreas.Add(chartArea1);
            this.chart_position.ContextMenuStrip = this.contextMenuStrip1;
            legend1.Alignment = System.Drawing.StringAlignment.Far;
            legend1.DockedToChartArea = "ChartArea1";
            legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Left;
            legend1.Enabled = false;
            legend1.IsTextAutoFit = false;
            legend1.Name = "Legend1";
            this.chart_position.Legends.Add(legend1);
            this.chart_position.Location = new System.Drawing.Point(12, 32);
            this.chart_position.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.chart_position.Name = "chart_position";
            series1.BorderWidth = 2;
            series1.ChartArea = "ChartArea1";
            series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Spline;
            series1.Color = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            series1.Legend = "Legend1";
            series1.MarkerSize = 8;
            series1.Name = "position";
            series1.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Double;
            this.chart_position.Series.Add(series1);
            this.chart_position.Size = new System.Drawing.Size(849, 181);
            this.chart_position.TabIndex = 2;
            this.chart_position.Text = "chart";
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.ImageScalingSize = new System.Drawing.Size(20, 20);
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fullToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(96, 26);
            // 
            // fullToolStripMenuItem
            // 
            this.fullToolStripMenuItem.Name = "fullToolStripMenuItem";
            this.fullToolStripMenuItem.Size = new System.Drawing.Size(95, 22);
            this.fullToolStripMenuItem.Text = "Full";
            this.fullToolStripMenuItem.Click += new System.EventHandler(this.fullToolStripMenuItem_Click);
            // 
            // serialPort
            // 
            this.serialPort.BaudRate = 921600;
            this.serialPort.ReadBufferSize = 1000;
            this.serialPort.WriteBufferSize = 1000;
            this.serialPort.DataReceived += new System.IO.Ports.SerialDataReceivedEventHandler(this.serialPort_DataReceived);
            // 
            // comboxSerial
            // 
            this.comboxSerial.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.comboxSerial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboxSerial.FormattingEnabled = true;
            this.comboxSerial.ItemHeight = 20;
            this.comboxSerial.Items.AddRange(new object[] {
            ""});
            this.comboxSerial.Location = new System.Drawing.Point(869, 29);
            this.comboxSerial.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.comboxSerial.MaxDropDownItems = 10;
            this.comboxSerial.Name = "comboxSerial";
            this.comboxSerial.Size = new System.Drawing.Size(144, 28);
            this.comboxSerial.TabIndex = 4;
            this.comboxSerial.DropDown += new System.EventHandler(this.comboxSerial_DropDown);
            // 
            // groupBoxIn_Cmd
            // 
            this.groupBoxIn_Cmd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBoxIn_Cmd.Controls.Add(this.buttonMotorTest);
            this.groupBoxIn_Cmd.Controls.Add(this.buttonZeroPosition);
            this.groupBoxIn_Cmd.Controls.Add(this.buttonResetMode);
            this.groupBoxIn_Cmd.Controls.Add(this.buttonMotorMode);
            this.groupBoxIn_Cmd.Location = new System.Drawing.Point(868, 181);
            this.groupBoxIn_Cmd.Name = "groupBoxIn_Cmd";
            this.groupBoxIn_Cmd.Size = new System.Drawing.Size(260, 142);
            this.groupBoxIn_Cmd.TabIndex = 11;
            this.groupBoxIn_Cmd.TabStop = false;
            this.groupBoxIn_Cmd.Text = "Control CMD";
            // 
            // buttonMotorTest
            // 
            this.buttonMotorTest.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonMotorTest.Enabled = false;
            this.buttonMotorTest.Font = new System.Drawing.Font("微软雅黑", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.buttonMotorTest.Location = new System.Drawing.Point(138, 24);
            this.buttonMotorTest.Name = "buttonMotorTest";
            this.buttonMotorTest.Size = new System.Drawing.Size(115, 32);
            this.buttonMotorTest.TabIndex = 9;
            this.buttonMotorTest.Text = "Motor Test";
            this.buttonMotorTest.UseVisualStyleBackColor = true;
            this.buttonMotorTest.Click += new System.EventHandler(this.buttonMotorTest_Click);
            // 
            // buttonZeroPosition
            // 
            this.buttonZeroPosition.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonZeroPosition.Enabled = false;
            this.buttonZeroPosition.Font = new System.Drawing.Font("微软雅黑", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.buttonZeroPosition.Location = new System.Drawing.Point(6, 100);
            this.buttonZeroPosition.Name = "buttonZeroPosition";
            this.buttonZeroPosition.Size = new System.Drawing.Size(115, 32);
            this.buttonZeroPosition.TabIndex = 8;
            this.buttonZeroPosition.Text = "Zero Position";
            this.buttonZeroPosition.UseVisualStyleBackColor = true;
            this.buttonZeroPosition.Click += new System.EventHandler(this.buttonZeroPosition_Click);
            // 
            // buttonResetMode
            // 
            this.buttonResetMode.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonResetMode.Enabled = false;
            this.buttonResetMode.Font = new System.Drawing.Font("微软雅黑", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.buttonResetMode.Location = new System.Drawing.Point(6, 62);
            this.buttonResetMode.Name = "buttonResetMode";
            this.buttonResetMode.Size = new System.Drawing.Size(115, 32);
            this.buttonResetMode.TabIndex = 7;
            this.buttonResetMode.Text = "Reset Mode";
            this.buttonResetMode.UseVisualStyleBackColor = true;
            this.buttonResetMode.Click += new System.EventHandler(this.buttonResetMode_Click);
            // 
            // buttonMotorMode
            // 
            this.buttonMotorMode.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonMotorMode.Enabled = false;
            this.buttonMotorMode.Font = new System.Drawing.Font("微软雅黑", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.buttonMotorMode.Location = new System.Drawing.Point(5, 24);
            this.buttonMotorMode.Name = "buttonMotorMode";
            this.buttonMotorMode.Size = new System.Drawing.Size(115, 32);
            this.buttonMotorMode.TabIndex = 6;
            this.buttonMotorMode.Text = "Motor Mode";
            this.buttonMotorMode.UseVisualStyleBackColor = true;
            this.buttonMotorMode.Click += new System.EventHandler(this.buttonMotorMode_Click);
            // 
            // checkBoxTimingSend
            // 
            this.checkBoxTimingSend.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.checkBoxTimingSend.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.checkBoxTimingSend.Location = new System.Drawing.Point(140, 189);
            this.checkBoxTimingSend.Name = "checkBoxTimingSend";
            this.checkBoxTimingSend.Size = new System.Drawing.Size(109, 24);
            this.checkBoxTimingSend.TabIndex = 0;
            this.checkBoxTimingSend.Text = "TimingSend";
            this.checkBoxTimingSend.UseVisualStyleBackColor = true;
            this.checkBoxTimingSend.CheckedChanged += new System.EventHandler(this.checkBoxTimingSend_CheckedChanged);
            // 
            // buttonSendPara
            // 
            this.buttonSendPara.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonSendPara.Enabled = false;
            this.buttonSendPara.Font = new System.Drawing.Font("微软雅黑", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.buttonSendPara.Location = new System.Drawing.Point(10, 185);
            this.buttonSendPara.Name = "buttonSendPara";
            this.buttonSendPara.Size = new System.Drawing.Size(128, 32);
            this.buttonSendPara.TabIndex = 27;
            this.buttonSendPara.TabStop = false;
            this.buttonSendPara.Text = "Send Parameter";
            this.buttonSendPara.UseVisualStyleBackColor = true;
            this.buttonSendPara.Click += new System.EventHandler(this.buttonSendPara_Click);
            // 
            // numericUpDownTorque
            // 
            this.numericUpDownTorque.DecimalPlaces = 3;
            this.numericUpDownTorque.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownTorque.Location = new System.Drawing.Point(77, 140);
            this.numericUpDownTorque.Maximum = new decimal(new int[] {
            18,
            0,
            0,
            0});
            this.numericUpDownTorque.Minimum = new decimal(new int[] {
            18,
            0,
            0,
            -2147483648});
            this.numericUpDownTorque.Name = "numericUpDownTorque";
            this.numericUpDownTorque.Size = new System.Drawing.Size(76, 25);
            this.numericUpDownTorque.TabIndex = 24;
            this.numericUpDownTorque.ValueChanged += new System.EventHandler(this.numericUpDownTorque_ValueChanged);
            // 
            // numericUpDownKd
            // 
            this.numericUpDownKd.DecimalPlaces = 3;
            this.numericUpDownKd.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownKd.Location = new System.Drawing.Point(77, 109);
            this.numericUpDownKd.Maximum = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.numericUpDownKd.Name = "numericUpDownKd";
            this.numericUpDownKd.Size = new System.Drawing.Size(76, 25);
            this.numericUpDownKd.TabIndex = 23;
            this.numericUpDownKd.ValueChanged += new System.EventHandler(this.numericUpDownKd_ValueChanged);
            // 
            // numericUpDownKp
            // 
            this.numericUpDownKp.DecimalPlaces = 3;
            this.numericUpDownKp.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownKp.Location = new System.Drawing.Point(77, 78);
            this.numericUpDownKp.Maximum = new decimal(new int[] {
            500,
            0,
            0,
            0});
            this.numericUpDownKp.Name = "numericUpDownKp";
            this.numericUpDownKp.Size = new System.Drawing.Size(76, 25);
            this.numericUpDownKp.TabIndex = 22;
            this.numericUpDownKp.ValueChanged += new System.EventHandler(this.numericUpDownKp_ValueChanged);
            // 
            // numericUpDownVelocity
            // 
            this.numericUpDownVelocity.DecimalPlaces = 3;
            this.numericUpDownVelocity.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownVelocity.Location = new System.Drawing.Point(77, 47);
            this.numericUpDownVelocity.Maximum = new decimal(new int[] {
            45,
            0,
            0,
            0});
            this.numericUpDownVelocity.Minimum = new decimal(new int[] {
            45,
            0,
            0,
            -2147483648});
            this.numericUpDownVelocity.Name = "numericUpDownVelocity";
            this.numericUpDownVelocity.Size = new System.Drawing.Size(76, 25);
            this.numericUpDownVelocity.TabIndex = 21;
            this.numericUpDownVelocity.ValueChanged += new System.EventHandler(this.numericUpDownVelocity_ValueChanged);
            // 
            // numericUpDownPosition
            // 
            this.numericUpDownPosition.DecimalPlaces = 3;
            this.numericUpDownPosition.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownPosition.Location = new System.Drawing.Point(77, 16);
            this.numericUpDownPosition.Maximum = new decimal(new int[] {
            955,
            0,
            0,
            65536});
            this.numericUpDownPosition.Minimum = new decimal(new int[] {
            955,
            0,
            0,
            -2147418112});
            this.numericUpDownPosition.Name = "numericUpDownPosition";
            this.numericUpDownPosition.Size = new System.Drawing.Size(76, 25);
            this.numericUpDownPosition.TabIndex = 20;
            this.numericUpDownPosition.ValueChanged += new System.EventHandler(this.numericUpDownPosition_ValueChanged);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(6, 144);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(60, 20);
            this.label5.TabIndex = 18;
            this.label5.Text = "Torque:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 115);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(29, 20);
            this.label1.TabIndex = 16;
            this.label1.Text = "kd:";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(6, 84);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(29, 20);
            this.label2.TabIndex = 14;
            this.label2.Text = "kp:";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(6, 50);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(65, 20);
            this.label3.TabIndex = 12;
            this.label3.Text = "Velocity:";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(6, 19);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(71, 20);
            this.label4.TabIndex = 10;
            this.label4.Text = "Position: ";
            // 
            // groupBox2
            // 
            this.groupBox2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox2.Controls.Add(this.numericUpDownSlaveID);
            this.groupBox2.Controls.Add(this.label7);
            this.groupBox2.Controls.Add(this.numericUpDownMasterID);
            this.groupBox2.Controls.Add(this.label6);
            this.groupBox2.Location = new System.Drawing.Point(868, 91);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(260, 84);
            this.groupBox2.TabIndex = 27;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Can Device Config";
            // 
            // numericUpDownSlaveID
            // 
            this.numericUpDownSlaveID.Location = new System.Drawing.Point(103, 53);
            this.numericUpDownSlaveID.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.numericUpDownSlaveID.Name = "numericUpDownSlaveID";
            this.numericUpDownSlaveID.Size = new System.Drawing.Size(76, 25);
            this.numericUpDownSlaveID.TabIndex = 24;
            this.numericUpDownSlaveID.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(6, 55);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(96, 20);
            this.label7.TabIndex = 23;
            this.label7.Text = "Can Slave ID:";
            // 
            // numericUpDownMasterID
            // 
            this.numericUpDownMasterID.Location = new System.Drawing.Point(103, 24);
            this.numericUpDownMasterID.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.numericUpDownMasterID.Name = "numericUpDownMasterID";
            this.numericUpDownMasterID.Size = new System.Drawing.Size(76, 25);
            this.numericUpDownMasterID.TabIndex = 22;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(6, 26);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(77, 20);
            this.label6.TabIndex = 21;
            this.label6.Text = "Master ID:";
            // 
            // tabControl_ControlPara
            // 
            this.tabControl_ControlPara.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tabControl_ControlPara.Controls.Add(this.tabPageControlPara);
            this.tabControl_ControlPara.Controls.Add(this.tabPageSetPara);
            this.tabControl_ControlPara.Controls.Add(this.tabPageCoverTool);
            this.tabControl_ControlPara.Location = new System.Drawing.Point(869, 332);
            this.tabControl_ControlPara.Name = "tabControl_ControlPara";
            this.tabControl_ControlPara.SelectedIndex = 0;
            this.tabControl_ControlPara.Size = new System.Drawing.Size(263, 255);
            this.tabControl_ControlPara.TabIndex = 28;
            this.tabControl_ControlPara.SelectedIndexChanged += new System.EventHandler(this.tabControl1_SelectedIndexChanged);
            // 
            // tabPageControlPara
            // 
            this.tabPageControlPara.Controls.Add(this.label31);
            this.tabPageControlPara.Controls.Add(this.label20);
            this.tabPageControlPara.Controls.Add(this.label19);
            this.tabPageControlPara.Controls.Add(this.label18);
            this.tabPageControlPara.Controls.Add(this.label17);
            this.tabPageControlPara.Controls.Add(this.label16);
            this.tabPageControlPara.Controls.Add(this.checkBoxTimingSend);
            this.tabPageControlPara.Controls.Add(this.buttonSendPara);
            this.tabPageControlPara.Controls.Add(this.label4);
            this.tabPageControlPara.Controls.Add(this.numericUpDownTorque);
            this.tabPageControlPara.Controls.Add(this.label3);
            this.tabPageControlPara.Controls.Add(this.numericUpDownKd);
            this.tabPageControlPara.Controls.Add(this.label2);
            this.tabPageControlPara.Controls.Add(this.numericUpDownKp);
            this.tabPageControlPara.Controls.Add(this.label1);
            this.tabPageControlPara.Controls.Add(this.numericUpDownVelocity);
            this.tabPageControlPara.Controls.Add(this.label5);
            this.tabPageControlPara.Controls.Add(this.numericUpDownPosition);
            this.tabPageControlPara.Location = new System.Drawing.Point(4, 29);
            this.tabPageControlPara.Name = "tabPageControlPara";
            this.tabPageControlPara.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageControlPara.Size = new System.Drawing.Size(255, 222);
            this.tabPageControlPara.TabIndex = 0;
            this.tabPageControlPara.Text = "Control Para";
            this.tabPageControlPara.UseVisualStyleBackColor = true;
            // 
            // label31
            // 
            this.label31.AutoSize = true;
            this.label31.Font = new System.Drawing.Font("微软雅黑", 9F);
            this.label31.Location = new System.Drawing.Point(148, 202);
            this.label31.Name = "label31";
            this.label31.Size = new System.Drawing.Size(0, 17);
            this.label31.TabIndex = 33;
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.Location = new System.Drawing.Point(155, 142);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(39, 20);
            this.label20.TabIndex = 32;
            this.label20.Text = "N-m";
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Location = new System.Drawing.Point(155, 111);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(79, 20);
            this.label19.TabIndex = 31;
            this.label19.Text = "N-m*s/rad";
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Location = new System.Drawing.Point(155, 78);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(67, 20);
            this.label18.TabIndex = 30;
            this.label18.Text = "N-m/rad";
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Location = new System.Drawing.Point(155, 49);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(43, 20);
            this.label17.TabIndex = 29;
            this.label17.Text = "rad/s";
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Location = new System.Drawing.Point(155, 18);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(31, 20);
            this.label16.TabIndex = 28;
            this.label16.Text = "rad";
            // 
            // tabPageSetPara
            // 
            this.tabPageSetPara.Controls.Add(this.numericUpDownVmax);
            this.tabPageSetPara.Controls.Add(this.numericUpDownTmax);
            this.tabPageSetPara.Controls.Add(this.numericUpDownKDmax);
            this.tabPageSetPara.Controls.Add(this.numericUpDownKPmax);
            this.tabPageSetPara.Controls.Add(this.numericUpDownPmax);
            this.tabPageSetPara.Controls.Add(this.label15);
            this.tabPageSetPara.Controls.Add(this.label14);
            this.tabPageSetPara.Controls.Add(this.label9);
            this.tabPageSetPara.Controls.Add(this.numericUpDownTmin);
            this.tabPageSetPara.Controls.Add(this.label10);
            this.tabPageSetPara.Controls.Add(this.numericUpDownKDmin);
            this.tabPageSetPara.Controls.Add(this.label11);
            this.tabPageSetPara.Controls.Add(this.numericUpDownKPmin);
            this.tabPageSetPara.Controls.Add(this.label12);
            this.tabPageSetPara.Controls.Add(this.numericUpDownVmin);
            this.tabPageSetPara.Controls.Add(this.label13);
            this.tabPageSetPara.Controls.Add(this.numericUpDownPmin);
            this.tabPageSetPara.Controls.Add(this.label8);
            this.tabPageSetPara.Location = new System.Drawing.Point(4, 29);
            this.tabPageSetPara.Name = "tabPageSetPara";
            this.tabPageSetPara.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageSetPara.Size = new System.Drawing.Size(255, 222);
            this.tabPageSetPara.TabIndex = 1;
            this.tabPageSetPara.Text = "Set Para";
            this.tabPageSetPara.UseVisualStyleBackColor = true;
            // 
            // numericUpDownVmax
            // 
            this.numericUpDownVmax.DecimalPlaces = 3;
            this.numericUpDownVmax.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownVmax.Location = new System.Drawing.Point(172, 58);
            this.numericUpDownVmax.Maximum = new decimal(new int[] {
            63,
            0,
            0,
            0});
            this.numericUpDownVmax.Minimum = new decimal(new int[] {
            64,
            0,
            0,
            -2147483648});
            this.numericUpDownVmax.Name = "numericUpDownVmax";
            this.numericUpDownVmax.Size = new System.Drawing.Size(77, 25);
            this.numericUpDownVmax.TabIndex = 42;
            this.numericUpDownVmax.Value = new decimal(new int[] {
            45,
            0,
            0,
            0});
            // 
            // numericUpDownTmax
            // 
            this.numericUpDownTmax.DecimalPlaces = 3;
            this.numericUpDownTmax.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownTmax.Location = new System.Drawing.Point(172, 151);
            this.numericUpDownTmax.Maximum = new decimal(new int[] {
            63,
            0,
            0,
            0});
            this.numericUpDownTmax.Minimum = new decimal(new int[] {
            64,
            0,
            0,
            -2147483648});
            this.numericUpDownTmax.Name = "numericUpDownTmax";
            this.numericUpDownTmax.Size = new System.Drawing.Size(77, 25);
            this.numericUpDownTmax.TabIndex = 41;
            this.numericUpDownTmax.Value = new decimal(new int[] {
            18,
            0,
            0,
            0});
            // 
            // numericUpDownKDmax
            // 
            this.numericUpDownKDmax.DecimalPlaces = 3;
            this.numericUpDownKDmax.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownKDmax.Location = new System.Drawing.Point(172, 120);
            this.numericUpDownKDmax.Maximum = new decimal(new int[] {
            4095,
            0,
            0,
            0});
            this.numericUpDownKDmax.Name = "numericUpDownKDmax";
            this.numericUpDownKDmax.Size = new System.Drawing.Size(77, 25);
            this.numericUpDownKDmax.TabIndex = 40;
            this.numericUpDownKDmax.Value = new decimal(new int[] {
            5,
            0,
            0,
            0});
            // 
            // numericUpDownKPmax
            // 
            this.numericUpDownKPmax.DecimalPlaces = 3;
            this.numericUpDownKPmax.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownKPmax.Location = new System.Drawing.Point(172, 89);
            this.numericUpDownKPmax.Maximum = new decimal(new int[] {
            4095,
            0,
            0,
            0});
            this.numericUpDownKPmax.Name = "numericUpDownKPmax";
            this.numericUpDownKPmax.Size = new System.Drawing.Size(77, 25);
            this.numericUpDownKPmax.TabIndex = 39;
            this.numericUpDownKPmax.Value = new decimal(new int[] {
            500,
            0,
            0,
            0});
            // 
            // numericUpDownPmax
            // 
            this.numericUpDownPmax.DecimalPlaces = 3;
            this.numericUpDownPmax.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownPmax.Location = new System.Drawing.Point(170, 27);
            this.numericUpDownPmax.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.numericUpDownPmax.Minimum = new decimal(new int[] {
            256,
            0,
            0,
            -2147483648});
            this.numericUpDownPmax.Name = "numericUpDownPmax";
            this.numericUpDownPmax.Size = new System.Drawing.Size(79, 25);
            this.numericUpDownPmax.TabIndex = 37;
            this.numericUpDownPmax.Value = new decimal(new int[] {
            955,
            0,
            0,
            65536});
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Font = new System.Drawing.Font("微软雅黑", 10.5F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label15.Location = new System.Drawing.Point(183, 0);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(39, 19);
            this.label15.TabIndex = 36;
            this.label15.Text = "Max";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Font = new System.Drawing.Font("微软雅黑", 10.5F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label14.Location = new System.Drawing.Point(88, 0);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(36, 19);
            this.label14.TabIndex = 35;
            this.label14.Text = "Min";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(-1, 29);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(71, 20);
            this.label9.TabIndex = 25;
            this.label9.Text = "Position: ";
            // 
            // numericUpDownTmin
            // 
            this.numericUpDownTmin.DecimalPlaces = 3;
            this.numericUpDownTmin.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownTmin.Location = new System.Drawing.Point(70, 151);
            this.numericUpDownTmin.Maximum = new decimal(new int[] {
            63,
            0,
            0,
            0});
            this.numericUpDownTmin.Minimum = new decimal(new int[] {
            64,
            0,
            0,
            -2147483648});
            this.numericUpDownTmin.Name = "numericUpDownTmin";
            this.numericUpDownTmin.Size = new System.Drawing.Size(82, 25);
            this.numericUpDownTmin.TabIndex = 34;
            this.numericUpDownTmin.Value = new decimal(new int[] {
            18,
            0,
            0,
            -2147483648});
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(1, 60);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(65, 20);
            this.label10.TabIndex = 26;
            this.label10.Text = "Velocity:";
            // 
            // numericUpDownKDmin
            // 
            this.numericUpDownKDmin.DecimalPlaces = 3;
            this.numericUpDownKDmin.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownKDmin.Location = new System.Drawing.Point(70, 120);
            this.numericUpDownKDmin.Maximum = new decimal(new int[] {
            4095,
            0,
            0,
            0});
            this.numericUpDownKDmin.Name = "numericUpDownKDmin";
            this.numericUpDownKDmin.Size = new System.Drawing.Size(82, 25);
            this.numericUpDownKDmin.TabIndex = 33;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(1, 87);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(29, 20);
            this.label11.TabIndex = 27;
            this.label11.Text = "kp:";
            // 
            // numericUpDownKPmin
            // 
            this.numericUpDownKPmin.DecimalPlaces = 3;
            this.numericUpDownKPmin.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownKPmin.Location = new System.Drawing.Point(70, 89);
            this.numericUpDownKPmin.Maximum = new decimal(new int[] {
            4095,
            0,
            0,
            0});
            this.numericUpDownKPmin.Name = "numericUpDownKPmin";
            this.numericUpDownKPmin.Size = new System.Drawing.Size(82, 25);
            this.numericUpDownKPmin.TabIndex = 32;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(1, 125);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(29, 20);
            this.label12.TabIndex = 28;
            this.label12.Text = "kd:";
            // 
            // numericUpDownVmin
            // 
            this.numericUpDownVmin.DecimalPlaces = 3;
            this.numericUpDownVmin.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownVmin.Location = new System.Drawing.Point(70, 58);
            this.numericUpDownVmin.Maximum = new decimal(new int[] {
            63,
            0,
            0,
            0});
            this.numericUpDownVmin.Minimum = new decimal(new int[] {
            64,
            0,
            0,
            -2147483648});
            this.numericUpDownVmin.Name = "numericUpDownVmin";
            this.numericUpDownVmin.Size = new System.Drawing.Size(82, 25);
            this.numericUpDownVmin.TabIndex = 31;
            this.numericUpDownVmin.Value = new decimal(new int[] {
            45,
            0,
            0,
            -2147483648});
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(1, 156);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(60, 20);
            this.label13.TabIndex = 29;
            this.label13.Text = "Torque:";
            // 
            // numericUpDownPmin
            // 
            this.numericUpDownPmin.DecimalPlaces = 3;
            this.numericUpDownPmin.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDownPmin.Location = new System.Drawing.Point(70, 27);
            this.numericUpDownPmin.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.numericUpDownPmin.Minimum = new decimal(new int[] {
            256,
            0,
            0,
            -2147483648});
            this.numericUpDownPmin.Name = "numericUpDownPmin";
            this.numericUpDownPmin.Size = new System.Drawing.Size(82, 25);
            this.numericUpDownPmin.TabIndex = 30;
            this.numericUpDownPmin.Value = new decimal(new int[] {
            955,
            0,
            0,
            -2147418112});
            // 
            // label8
            // 
            this.label8.Font = new System.Drawing.Font("微软雅黑", 9F);
            this.label8.ForeColor = System.Drawing.Color.Red;
            this.label8.Location = new System.Drawing.Point(2, 185);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(250, 37);
            this.label8.TabIndex = 11;
            this.label8.Text = "The maximum and minimum values must be consistent with the motor drive.";
            // 
            // tabPageCoverTool
            // 
            this.tabPageCoverTool.Controls.Add(this.numericUpDown_KdPara);
            this.tabPageCoverTool.Controls.Add(this.numericUpDown_TorquePara);
            this.tabPageCoverTool.Controls.Add(this.numericUpDown_VelocityPara);
            this.tabPageCoverTool.Controls.Add(this.numericUpDown_KpPara);
            this.tabPageCoverTool.Controls.Add(this.numericUpDown_PositionPara);
            this.tabPageCoverTool.Controls.Add(this.label36);
            this.tabPageCoverTool.Controls.Add(this.button_Para2Can);
            this.tabPageCoverTool.Controls.Add(this.button_Can2Para);
            this.tabPageCoverTool.Controls.Add(this.label35);
            this.tabPageCoverTool.Controls.Add(this.textBox_CanData7);
            this.tabPageCoverTool.Controls.Add(this.textBox_CanData6);
            this.tabPageCoverTool.Controls.Add(this.textBox_CanData5);
            this.tabPageCoverTool.Controls.Add(this.textBox_CanData4);
            this.tabPageCoverTool.Controls.Add(this.textBox_CanData3);
            this.tabPageCoverTool.Controls.Add(this.textBox_CanData2);
            this.tabPageCoverTool.Controls.Add(this.textBox_CanData1);
            this.tabPageCoverTool.Controls.Add(this.textBox_CanData0);
            this.tabPageCoverTool.Controls.Add(this.label26);
            this.tabPageCoverTool.Controls.Add(this.label29);
            this.tabPageCoverTool.Controls.Add(this.label32);
            this.tabPageCoverTool.Controls.Add(this.label33);
            this.tabPageCoverTool.Controls.Add(this.label34);
            this.tabPageCoverTool.Location = new System.Drawing.Point(4, 29);
            this.tabPageCoverTool.Name = "tabPageCoverTool";
            this.tabPageCoverTool.Size = new System.Drawing.Size(255, 222);
            this.tabPageCoverTool.TabIndex = 2;
            this.tabPageCoverTool.Text = "Covert Tool";
            this.tabPageCoverTool.UseVisualStyleBackColor = true;
            // 
            // numericUpDown_KdPara
            // 
            this.numericUpDown_KdPara.DecimalPlaces = 3;
            this.numericUpDown_KdPara.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.numericUpDown_KdPara.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDown_KdPara.Location = new System.Drawing.Point(174, 117);
            this.numericUpDown_KdPara.Maximum = new decimal(new int[] {
            955,
            0,
            0,
            65536});
            this.numericUpDown_KdPara.Minimum = new decimal(new int[] {
            955,
            0,
            0,
            -2147418112});
            this.numericUpDown_KdPara.Name = "numericUpDown_KdPara";
            this.numericUpDown_KdPara.Size = new System.Drawing.Size(76, 25);
            this.numericUpDown_KdPara.TabIndex = 44;
            // 
            // numericUpDown_TorquePara
            // 
            this.numericUpDown_TorquePara.DecimalPlaces = 3;
            this.numericUpDown_TorquePara.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.numericUpDown_TorquePara.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDown_TorquePara.Location = new System.Drawing.Point(69, 149);
            this.numericUpDown_TorquePara.Maximum = new decimal(new int[] {
            955,
            0,
            0,
            65536});
            this.numericUpDown_TorquePara.Minimum = new decimal(new int[] {
            955,
            0,
            0,
            -2147418112});
            this.numericUpDown_TorquePara.Name = "numericUpDown_TorquePara";
            this.numericUpDown_TorquePara.Size = new System.Drawing.Size(76, 25);
            this.numericUpDown_TorquePara.TabIndex = 43;
            // 
            // numericUpDown_VelocityPara
            // 
            this.numericUpDown_VelocityPara.DecimalPlaces = 3;
            this.numericUpDown_VelocityPara.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.numericUpDown_VelocityPara.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDown_VelocityPara.Location = new System.Drawing.Point(69, 118);
            this.numericUpDown_VelocityPara.Maximum = new decimal(new int[] {
            955,
            0,
            0,
            65536});
            this.numericUpDown_VelocityPara.Minimum = new decimal(new int[] {
            955,
            0,
            0,
            -2147418112});
            this.numericUpDown_VelocityPara.Name = "numericUpDown_VelocityPara";
            this.numericUpDown_VelocityPara.Size = new System.Drawing.Size(76, 25);
            this.numericUpDown_VelocityPara.TabIndex = 42;
            // 
            // numericUpDown_KpPara
            // 
            this.numericUpDown_KpPara.DecimalPlaces = 3;
            this.numericUpDown_KpPara.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.numericUpDown_KpPara.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDown_KpPara.Location = new System.Drawing.Point(174, 86);
            this.numericUpDown_KpPara.Maximum = new decimal(new int[] {
            955,
            0,
            0,
            65536});
            this.numericUpDown_KpPara.Minimum = new decimal(new int[] {
            955,
            0,
            0,
            -2147418112});
            this.numericUpDown_KpPara.Name = "numericUpDown_KpPara";
            this.numericUpDown_KpPara.Size = new System.Drawing.Size(76, 25);
            this.numericUpDown_KpPara.TabIndex = 41;
            // 
            // numericUpDown_PositionPara
            // 
            this.numericUpDown_PositionPara.DecimalPlaces = 3;
            this.numericUpDown_PositionPara.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.numericUpDown_PositionPara.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
            this.numericUpDown_PositionPara.Location = new System.Drawing.Point(69, 86);
            this.numericUpDown_PositionPara.Maximum = new decimal(new int[] {
            955,
            0,
            0,
            65536});
            this.numericUpDown_PositionPara.Minimum = new decimal(new int[] {
            955,
            0,
            0,
            -2147418112});
            this.numericUpDown_PositionPara.Name = "numericUpDown_PositionPara";
            this.numericUpDown_PositionPara.Size = new System.Drawing.Size(76, 25);
            this.numericUpDown_PositionPara.TabIndex = 40;
            // 
            // label36
            // 
            this.label36.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.label36.AutoSize = true;
            this.label36.Location = new System.Drawing.Point(1, 61);
            this.label36.Name = "label36";
            this.label36.Size = new System.Drawing.Size(96, 20);
            this.label36.TabIndex = 39;
            this.label36.Text = "Control Para:";
            // 
            // button_Para2Can
            // 
            this.button_Para2Can.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.button_Para2Can.Font = new System.Drawing.Font("微软雅黑", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.button_Para2Can.Location = new System.Drawing.Point(139, 183);
            this.button_Para2Can.Name = "button_Para2Can";
            this.button_Para2Can.Size = new System.Drawing.Size(105, 32);
            this.button_Para2Can.TabIndex = 38;
            this.button_Para2Can.Text = "PARA->CAN";
            this.button_Para2Can.UseVisualStyleBackColor = true;
            this.button_Para2Can.Click += new System.EventHandler(this.button_Para2Can_Click);
            // 
            // button_Can2Para
            // 
            this.button_Can2Para.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.button_Can2Para.Font = new System.Drawing.Font("微软雅黑", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.button_Can2Para.Location = new System.Drawing.Point(11, 183);
            this.button_Can2Para.Name = "button_Can2Para";
            this.button_Can2Para.Size = new System.Drawing.Size(105, 32);
            this.button_Can2Para.TabIndex = 37;
            this.button_Can2Para.Text = "CAN->PARA";
            this.button_Can2Para.UseVisualStyleBackColor = true;
            this.button_Can2Para.Click += new System.EventHandler(this.button_Can2Para_Click);
            // 
            // label35
            // 
            this.label35.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.label35.AutoSize = true;
            this.label35.Location = new System.Drawing.Point(4, 4);
            this.label35.Name = "label35";
            this.label35.Size = new System.Drawing.Size(193, 20);
            this.label35.TabIndex = 25;
            this.label35.Text = "Can Data (8-byte hex data):";
            // 
            // textBox_CanData7
            // 
            this.textBox_CanData7.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.textBox_CanData7.Location = new System.Drawing.Point(217, 27);
            this.textBox_CanData7.MaxLength = 2;
            this.textBox_CanData7.Name = "textBox_CanData7";
            this.textBox_CanData7.Size = new System.Drawing.Size(28, 25);
            this.textBox_CanData7.TabIndex = 31;
            this.textBox_CanData7.Text = "FF";
            this.textBox_CanData7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_CanData7.WordWrap = false;
            this.textBox_CanData7.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_CanData7_KeyPress);
            // 
            // textBox_CanData6
            // 
            this.textBox_CanData6.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.textBox_CanData6.Location = new System.Drawing.Point(187, 27);
            this.textBox_CanData6.MaxLength = 2;
            this.textBox_CanData6.Name = "textBox_CanData6";
            this.textBox_CanData6.Size = new System.Drawing.Size(28, 25);
            this.textBox_CanData6.TabIndex = 30;
            this.textBox_CanData6.Text = "07";
            this.textBox_CanData6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_CanData6.WordWrap = false;
            this.textBox_CanData6.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_CanData6_KeyPress);
            // 
            // textBox_CanData5
            // 
            this.textBox_CanData5.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.textBox_CanData5.Location = new System.Drawing.Point(157, 27);
            this.textBox_CanData5.MaxLength = 2;
            this.textBox_CanData5.Name = "textBox_CanData5";
            this.textBox_CanData5.Size = new System.Drawing.Size(28, 25);
            this.textBox_CanData5.TabIndex = 29;
            this.textBox_CanData5.Text = "00";
            this.textBox_CanData5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_CanData5.WordWrap = false;
            this.textBox_CanData5.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_CanData5_KeyPress);
            // 
            // textBox_CanData4
            // 
            this.textBox_CanData4.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.textBox_CanData4.Location = new System.Drawing.Point(127, 27);
            this.textBox_CanData4.MaxLength = 2;
            this.textBox_CanData4.Name = "textBox_CanData4";
            this.textBox_CanData4.Size = new System.Drawing.Size(28, 25);
            this.textBox_CanData4.TabIndex = 28;
            this.textBox_CanData4.Text = "00";
            this.textBox_CanData4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_CanData4.WordWrap = false;
            this.textBox_CanData4.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_CanData4_KeyPress);
            // 
            // textBox_CanData3
            // 
            this.textBox_CanData3.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.textBox_CanData3.Location = new System.Drawing.Point(97, 27);
            this.textBox_CanData3.MaxLength = 2;
            this.textBox_CanData3.Name = "textBox_CanData3";
            this.textBox_CanData3.Size = new System.Drawing.Size(28, 25);
            this.textBox_CanData3.TabIndex = 27;
            this.textBox_CanData3.Text = "F0";
            this.textBox_CanData3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_CanData3.WordWrap = false;
            this.textBox_CanData3.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_CanData3_KeyPress);
            // 
            // textBox_CanData2
            // 
            this.textBox_CanData2.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.textBox_CanData2.Location = new System.Drawing.Point(67, 27);
            this.textBox_CanData2.MaxLength = 2;
            this.textBox_CanData2.Name = "textBox_CanData2";
            this.textBox_CanData2.Size = new System.Drawing.Size(28, 25);
            this.textBox_CanData2.TabIndex = 26;
            this.textBox_CanData2.Text = "7F";
            this.textBox_CanData2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_CanData2.WordWrap = false;
            this.textBox_CanData2.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_CanData2_KeyPress);
            // 
            // textBox_CanData1
            // 
            this.textBox_CanData1.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.textBox_CanData1.Location = new System.Drawing.Point(37, 27);
            this.textBox_CanData1.MaxLength = 2;
            this.textBox_CanData1.Name = "textBox_CanData1";
            this.textBox_CanData1.Size = new System.Drawing.Size(28, 25);
            this.textBox_CanData1.TabIndex = 25;
            this.textBox_CanData1.Text = "FF";
            this.textBox_CanData1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_CanData1.WordWrap = false;
            this.textBox_CanData1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_CanData1_KeyPress);
            // 
            // textBox_CanData0
            // 
            this.textBox_CanData0.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.textBox_CanData0.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.textBox_CanData0.Location = new System.Drawing.Point(7, 27);
            this.textBox_CanData0.MaxLength = 2;
            this.textBox_CanData0.Name = "textBox_CanData0";
            this.textBox_CanData0.Size = new System.Drawing.Size(28, 25);
            this.textBox_CanData0.TabIndex = 24;
            this.textBox_CanData0.Text = "7F";
            this.textBox_CanData0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_CanData0.WordWrap = false;
            this.textBox_CanData0.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_CanData0_KeyPress);
            // 
            // label26
            // 
            this.label26.AutoSize = true;
            this.label26.Location = new System.Drawing.Point(2, 86);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(71, 20);
            this.label26.TabIndex = 19;
            this.label26.Text = "Position: ";
            // 
            // label29
            // 
            this.label29.AutoSize = true;
            this.label29.Location = new System.Drawing.Point(2, 118);
            this.label29.Name = "label29";
            this.label29.Size = new System.Drawing.Size(65, 20);
            this.label29.TabIndex = 20;
            this.label29.Text = "Velocity:";
            // 
            // label32
            // 
            this.label32.AutoSize = true;
            this.label32.Location = new System.Drawing.Point(146, 86);
            this.label32.Name = "label32";
            this.label32.Size = new System.Drawing.Size(29, 20);
            this.label32.TabIndex = 21;
            this.label32.Text = "kp:";
            // 
            // label33
            // 
            this.label33.AutoSize = true;
            this.label33.Location = new System.Drawing.Point(146, 118);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(29, 20);
            this.label33.TabIndex = 22;
            this.label33.Text = "kd:";
            // 
            // label34
            // 
            this.label34.AutoSize = true;
            this.label34.Location = new System.Drawing.Point(2, 150);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(60, 20);
            this.label34.TabIndex = 23;
            this.label34.Text = "Torque:";
            // 
            // label21
            // 
            this.label21.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label21.AutoSize = true;
            this.label21.Location = new System.Drawing.Point(869, 62);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(172, 20);
            this.label21.TabIndex = 29;
            this.label21.Text = "USB2CAN Firmware Ver :";
            // 
            // label_firmware_ver
            // 
            this.label_firmware_ver.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label_firmware_ver.AutoSize = true;
            this.label_firmware_ver.Font = new System.Drawing.Font("微软雅黑", 11F);
            this.label_firmware_ver.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.label_firmware_ver.Location = new System.Drawing.Point(1041, 62);
            this.label_firmware_ver.Name = "label_firmware_ver";
            this.label_firmware_ver.Size = new System.Drawing.Size(91, 20);
            this.label_firmware_ver.TabIndex = 43;
            this.label_firmware_ver.Text = "no connect";
            // 
            // label_Position
            // 
            this.label_Position.AutoSize = true;
            this.label_Position.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label_Position.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.label_Position.Location = new System.Drawing.Point(92, 591);
            this.label_Position.Name = "label_Position";
            this.label_Position.Size = new System.Drawing.Size(59, 21);
            this.label_Position.TabIndex = 45;
            this.label_Position.Text = "00.000";
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Font = new System.Drawing.Font("微软雅黑", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label23.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.label23.Location = new System.Drawing.Point(12, 591);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(75, 21);
            this.label23.TabIndex = 44;
            this.label23.Text = "Position:";
            // 
            // label24
            // 
            this.label24.AutoSize = true;
            this.label24.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label24.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.label24.Location = new System.Drawing.Point(160, 591);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(35, 21);
            this.label24.TabIndex = 46;
            this.label24.Text = "rad";
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label25.ForeColor = System.Drawing.Color.Blue;
            this.label25.Location = new System.Drawing.Point(419, 591);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(49, 21);
            this.label25.TabIndex = 49;
            this.label25.Text = "rad/s";
            // 
            // label_Velocity
            // 
            this.label_Velocity.AutoSize = true;
            this.label_Velocity.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label_Velocity.ForeColor = System.Drawing.Color.Blue;
            this.label_Velocity.Location = new System.Drawing.Point(353, 591);
            this.label_Velocity.Name = "label_Velocity";
            this.label_Velocity.Size = new System.Drawing.Size(59, 21);
            this.label_Velocity.TabIndex = 48;
            this.label_Velocity.Text = "00.000";
            // 
            // label27
            // 
            this.label27.AutoSize = true;
            this.label27.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label27.ForeColor = System.Drawing.Color.Blue;
            this.label27.Location = new System.Drawing.Point(272, 591);
            this.label27.Name = "label27";
            this.label27.Size = new System.Drawing.Size(74, 21);
            this.label27.TabIndex = 47;
            this.label27.Text = "Velocity:";
            // 
            // label28
            // 
            this.label28.AutoSize = true;
            this.label28.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label28.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(192)))), ((int)(((byte)(0)))));
            this.label28.Location = new System.Drawing.Point(665, 591);
            this.label28.Name = "label28";
            this.label28.Size = new System.Drawing.Size(45, 21);
            this.label28.TabIndex = 52;
            this.label28.Text = "N-m";
            // 
            // label_Tourque
            // 
            this.label_Tourque.AutoSize = true;
            this.label_Tourque.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label_Tourque.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(192)))), ((int)(((byte)(0)))));
            this.label_Tourque.Location = new System.Drawing.Point(600, 591);
            this.label_Tourque.Name = "label_Tourque";
            this.label_Tourque.Size = new System.Drawing.Size(59, 21);
            this.label_Tourque.TabIndex = 51;
            this.label_Tourque.Text = "00.000";
            // 
            // label30
            // 
            this.label30.AutoSize = true;
            this.label30.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label30.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(192)))), ((int)(((byte)(0)))));
            this.label30.Location = new System.Drawing.Point(528, 591);
            this.label30.Name = "label30";
            this.label30.Size = new System.Drawing.Size(68, 21);
            this.label30.TabIndex = 50;
            this.label30.Text = "Torque:";
            // 
            // timer_UpdateUI
            // 
            this.timer_UpdateUI.Enabled = true;
            this.timer_UpdateUI.Interval = 250;
            this.timer_UpdateUI.Tick += new System.EventHandler(this.timer_UpdateUI_Tick);
            // 
            // chart_velocity
            // 
            this.chart_velocity.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right))));
            this.chart_velocity.BorderSkin.BackColor = System.Drawing.Color.Black;
            chartArea2.AxisX.ScrollBar.IsPositionedInside = false;
            chartArea2.AxisY.IsStartedFromZero = false;
            chartArea2.CursorX.IsUserEnabled = true;
            chartArea2.CursorX.IsUserSelectionEnabled = true;
            chartArea2.Name = "ChartArea1";
            this.chart_velocity.ChartAreas.Add(chartArea2);
            this.chart_velocity.ContextMenuStrip = this.contextMenuStrip1;
            legend2.Alignment = System.Drawing.StringAlignment.Far;
            legend2.DockedToChartArea = "ChartArea1";
            legend2.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Left;
            legend2.Enabled = false;
            legend2.IsTextAutoFit = false;
            legend2.Name = "Legend1";
            this.chart_velocity.Legends.Add(legend2);
            this.chart_velocity.Location = new System.Drawing.Point(12, 219);
            this.chart_velocity.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.chart_velocity.Name = "chart_velocity";
            series2.BorderWidth = 2;
            series2.ChartArea = "ChartArea1";
            series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Spline;
            series2.Color = System.Drawing.Color.Blue;
            series2.Legend = "Legend1";
            series2.MarkerSize = 8;
            series2.Name = "velocity";
            series2.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Double;
            this.chart_velocity.Series.Add(series2);
            this.chart_velocity.Size = new System.Drawing.Size(849, 181);
            this.chart_velocity.TabIndex = 54;
            this.chart_velocity.Text = "chart1";
            // 
            // chart_torque
            // 
            this.chart_torque.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right))));
            chartArea3.AxisX.ScrollBar.IsPositionedInside = false;
            chartArea3.AxisY.IsStartedFromZero = false;
            chartArea3.CursorX.IsUserEnabled = true;
            chartArea3.CursorX.IsUserSelectionEnabled = true;
            chartArea3.Name = "ChartArea1";
            this.chart_torque.ChartAreas.Add(chartArea3);
            this.chart_torque.ContextMenuStrip = this.contextMenuStrip1;
            legend3.Alignment = System.Drawing.StringAlignment.Far;
            legend3.DockedToChartArea = "ChartArea1";
            legend3.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Left;
            legend3.Enabled = false;
            legend3.IsTextAutoFit = false;
            legend3.Name = "Legend1";
            this.chart_torque.Legends.Add(legend3);
            this.chart_torque.Location = new System.Drawing.Point(12, 406);
            this.chart_torque.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.chart_torque.Name = "chart_torque";
            series3.BorderWidth = 2;
            series3.ChartArea = "ChartArea1";
            series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Spline;
            series3.Color = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(192)))), ((int)(((byte)(0)))));
            series3.Legend = "Legend1";
            series3.MarkerSize = 8;
            series3.Name = "torque";
            series3.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Double;
            this.chart_torque.Series.Add(series3);
            this.chart_torque.Size = new System.Drawing.Size(849, 181);
            this.chart_torque.TabIndex = 55;
            this.chart_torque.Text = "chart2";
            // 
            // label22
            // 
            this.label22.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label22.AutoSize = true;
            this.label22.Location = new System.Drawing.Point(875, 592);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(31, 20);
            this.label22.TabIndex = 56;
            this.label22.Text = "Tx: ";
            // 
            // label_32
            // 
            this.label_32.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label_32.AutoSize = true;
            this.label_32.Location = new System.Drawing.Point(1021, 592);
            this.label_32.Name = "label_32";
            this.label_32.Size = new System.Drawing.Size(32, 20);
            this.label_32.TabIndex = 57;
            this.label_32.Text = "Rx: ";
            // 
            // label_TxTimes
            // 
            this.label_TxTimes.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label_TxTimes.AutoSize = true;
            this.label_TxTimes.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label_TxTimes.ForeColor = System.Drawing.Color.Blue;
            this.label_TxTimes.Location = new System.Drawing.Point(902, 592);
            this.label_TxTimes.Name = "label_TxTimes";
            this.label_TxTimes.Size = new System.Drawing.Size(73, 21);
            this.label_TxTimes.TabIndex = 58;
            this.label_TxTimes.Text = "0000000";
            // 
            // label_RxTimes
            // 
            this.label_RxTimes.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label_RxTimes.AutoSize = true;
            this.label_RxTimes.Font = new System.Drawing.Font("微软雅黑", 12F);
            this.label_RxTimes.ForeColor = System.Drawing.Color.Blue;
            this.label_RxTimes.Location = new System.Drawing.Point(1051, 592);
            this.label_RxTimes.Name = "label_RxTimes";
            this.label_RxTimes.Size = new System.Drawing.Size(73, 21);
            this.label_RxTimes.TabIndex = 59;
            this.label_RxTimes.Text = "0000000";
            // 
            // timer_SendPara
            // 
            this.timer_SendPara.Interval = 10;
            this.timer_SendPara.Tick += new System.EventHandler(this.timer_ControlPara_Tick);
            // 
            // Button_OperateSerial
            // 
            this.Button_OperateSerial.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.Button_OperateSerial.BackColor = System.Drawing.Color.Silver;
            this.Button_OperateSerial.Font = new System.Drawing.Font("微软雅黑", 11F, System.Drawing.FontStyle.Bold);
            this.Button_OperateSerial.ForeColor = System.Drawing.Color.Black;
            this.Button_OperateSerial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.Button_OperateSerial.Location = new System.Drawing.Point(1020, 29);
            this.Button_OperateSerial.Name = "Button_OperateSerial";
            this.Button_OperateSerial.Size = new System.Drawing.Size(108, 30);
            this.Button_OperateSerial.TabIndex = 53;
            this.Button_OperateSerial.Text = "Connect";
            this.Button_OperateSerial.UseVisualStyleBackColor = false;
            this.Button_OperateSerial.Click += new System.EventHandler(this.Button_OperateSerial_Click);
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 20F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1144, 620);
            this.Controls.Add(this.label_RxTimes);
            this.Controls.Add(this.label_TxTimes);
            this.Controls.Add(this.label_32);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.chart_torque);
            this.Controls.Add(this.chart_velocity);
            this.Controls.Add(this.Button_OperateSerial);
            this.Controls.Add(this.label28);
            this.Controls.Add(this.label_Tourque);
            this.Controls.Add(this.label30);
            this.Controls.Add(this.label25);
            this.Controls.Add(this.label_Velocity);
            this.Controls.Add(this.label27);
            this.Controls.Add(this.label24);
            this.Controls.Add(this.label_Position);
            this.Controls.Add(this.label23);
            this.Controls.Add(this.label_firmware_ver);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.tabControl_ControlPara);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBoxIn_Cmd);
            this.Controls.Add(this.comboxSerial);
            this.Controls.Add(this.chart_position);
            this.Font = new System.Drawing.Font("微软雅黑", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.Name = "MainForm";
            this.Text = "MDxx Control_V1.2";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm_FormClosing);
            this.Load += new System.EventHandler(this.MainForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.chart_position)).EndInit();
            this.contextMenuStrip1.ResumeLayout(false);
            this.groupBoxIn_Cmd.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownTorque)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKp)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownVelocity)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownPosition)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownSlaveID)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownMasterID)).EndInit();
            this.tabControl_ControlPara.ResumeLayout(false);
            this.tabPageControlPara.ResumeLayout(false);
            this.tabPageControlPara.PerformLayout();
            this.tabPageSetPara.ResumeLayout(false);
            this.tabPageSetPara.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownVmax)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownTmax)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKDmax)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKPmax)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownPmax)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownTmin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKDmin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownKPmin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownVmin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownPmin)).EndInit();
            this.tabPageCoverTool.ResumeLayout(false);
            this.tabPageCoverTool.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_KdPara)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_TorquePara)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_VelocityPara)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_KpPara)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDown_PositionPara)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chart_velocity)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chart_torque)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.DataVisualization.Charting.Chart chart_position;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem fullToolStripMenuItem;
        private System.IO.Ports.SerialPort serialPort;
        private System.Windows.Forms.ComboBox comboxSerial;
        private System.Windows.Forms.GroupBox groupBoxIn_Cmd;
        private System.Windows.Forms.Button buttonMotorTest;
        private System.Windows.Forms.Button buttonZeroPosition;
        private System.Windows.Forms.Button buttonResetMode;
        private System.Windows.Forms.Button buttonMotorMode;
        private System.Windows.Forms.CheckBox checkBoxTimingSend;
        private System.Windows.Forms.Button buttonSendPara;
        private System.Windows.Forms.NumericUpDown numericUpDownTorque;
        private System.Windows.Forms.NumericUpDown numericUpDownKd;
        private System.Windows.Forms.NumericUpDown numericUpDownKp;
        private System.Windows.Forms.NumericUpDown numericUpDownVelocity;
        private System.Windows.Forms.NumericUpDown numericUpDownPosition;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.NumericUpDown numericUpDownSlaveID;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.NumericUpDown numericUpDownMasterID;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.TabControl tabControl_ControlPara;
        private System.Windows.Forms.TabPage tabPageControlPara;
        private System.Windows.Forms.Label label31;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.TabPage tabPageSetPara;
        private System.Windows.Forms.NumericUpDown numericUpDownVmax;
        private System.Windows.Forms.NumericUpDown numericUpDownTmax;
        private System.Windows.Forms.NumericUpDown numericUpDownKDmax;
        private System.Windows.Forms.NumericUpDown numericUpDownKPmax;
        private System.Windows.Forms.NumericUpDown numericUpDownPmax;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.NumericUpDown numericUpDownTmin;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.NumericUpDown numericUpDownKDmin;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.NumericUpDown numericUpDownKPmin;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.NumericUpDown numericUpDownVmin;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.NumericUpDown numericUpDownPmin;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TabPage tabPageCoverTool;
        private System.Windows.Forms.NumericUpDown numericUpDown_KdPara;
        private System.Windows.Forms.NumericUpDown numericUpDown_TorquePara;
        private System.Windows.Forms.NumericUpDown numericUpDown_VelocityPara;
        private System.Windows.Forms.NumericUpDown numericUpDown_KpPara;
        private System.Windows.Forms.NumericUpDown numericUpDown_PositionPara;
        private System.Windows.Forms.Label label36;
        private System.Windows.Forms.Button button_Para2Can;
        private System.Windows.Forms.Button button_Can2Para;
        private System.Windows.Forms.Label label35;
        private System.Windows.Forms.TextBox textBox_CanData7;
        private System.Windows.Forms.TextBox textBox_CanData6;
        private System.Windows.Forms.TextBox textBox_CanData5;
        private System.Windows.Forms.TextBox textBox_CanData4;
        private System.Windows.Forms.TextBox textBox_CanData3;
        private System.Windows.Forms.TextBox textBox_CanData2;
        private System.Windows.Forms.TextBox textBox_CanData1;
        private System.Windows.Forms.TextBox textBox_CanData0;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.Label label29;
        private System.Windows.Forms.Label label32;
        private System.Windows.Forms.Label label33;
        private System.Windows.Forms.Label label34;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label_firmware_ver;
        private System.Windows.Forms.Label label_Position;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.Label label_Velocity;
        private System.Windows.Forms.Label label27;
        private System.Windows.Forms.Label label28;
        private System.Windows.Forms.Label label_Tourque;
        private System.Windows.Forms.Label label30;
        private System.Windows.Forms.Timer timer_UpdateUI;
        private System.Windows.Forms.DataVisualization.Charting.Chart chart_velocity;
        private System.Windows.Forms.DataVisualization.Charting.Chart chart_torque;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label label_32;
        private System.Windows.Forms.Label label_TxTimes;
        private System.Windows.Forms.Label label_RxTimes;
        private System.Windows.Forms.Timer timer_SendPara;
        private System.Windows.Forms.Button Button_OperateSerial;
    }
}
