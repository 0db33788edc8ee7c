/*
 * Runs the main window of a serial-port tool that sends 8-byte CAN frames through a USB-to-CAN
 * adapter and plots the motor feedback that comes back. Button handlers and a 10 ms timer pack the
 * Control Para values into frames with MathOps and pass them to SendCanData, which wraps them with
 * UartComm and writes them to the port. Replies arrive on the SerialPort event thread and are
 * unpacked and decoded into position, velocity and torque. Those values are stored in fields and
 * 400-sample arrays, and a 250 ms UI timer copies them into labels and charts. UpdataSetPara turns
 * the Set Para tab's limits into the ranges of the other boxes, and those ranges are the controls
 * handed to every encode and decode. The Covert Tool tab converts between hex frame bytes and
 * parameter values without sending anything.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Threading;
using System.IO.Ports;
using System.Diagnostics;




namespace Control
{
    public partial class MainForm : Form
    {
        //实时输出
        double glb_p = 0;
        /// <summary>
        /// glb_p through glb_t mirror the five Control Para boxes as doubles. The ValueChanged
        /// handlers and UpdataSetPara keep them current, and SendControlPara encodes from them.
        /// </summary>
        double glb_v = 0;
        double glb_kp = 0;
        double glb_kd = 0;
        double glb_t = 0;
        /// <summary>
        /// "no connect" acts as a sentinel: timer_UpdateUI_Tick copies this string to the label
        /// only once a firmware reply has replaced it.
        /// </summary>
        string Str_firmware_ver = "no connect";
        /// <summary>
        /// Tx_Times and Rx_Times count frames handed to the port and accepted motor-status replies.
        /// Enable_SerialPort_RelatedWidget(true) resets both to zero on each connect.
        /// </summary>
        ulong Tx_Times = 0;
        ulong Rx_Times = 0;
        /// <summary>
        /// Latest decoded feedback values. serialPort_DataReceived writes them on the port's event
        /// thread, and the UI timer reads them on the UI thread.
        /// </summary>
        double double_Position = 0;
        double double_Velocity = 0;
        double double_Torque = 0;
        /// <summary>
        /// Rolling histories of 400 samples each; index 0 holds the oldest sample. A newly received
        /// value is written into the last slot, and the array is then shifted left by one.
        /// </summary>
        double[] d_position = new double[400];
        double[] d_velocity = new double[400];
        double[] d_tourque = new double[400];



        //初始化主窗口
        public MainForm()
        {
            // The order matters: the controls must exist first. UpdataSetPara then applies the Set
            // Para limits, GetComInfo fills the port list, and Refresh_Curve plots the zero-filled
            // histories so the charts start with points.
            InitializeComponent();
            UpdataSetPara();
            GetComInfo();
            Refresh_Curve();
        }


        private void MainForm_Load(object sender, EventArgs e)
        {

        }

        private void fullToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Only chart_position's areas get their X minimum reset, even though the same context
            // menu is attached to all three charts.
            foreach (var chartarea in chart_position.ChartAreas)
            {
                chartarea.AxisX.Minimum = 0;
            }
        }




        #region 窗口事件

        //关闭窗口确认
        private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing needs a Yes; any other answer sets e.Cancel and keeps the form open.
            DialogResult r = MessageBox.Show("Are you sure you want to turn off the software?", "Exit Instruction", MessageBoxButtons.YesNo, MessageBoxIcon.Question);

            if (r == DialogResult.Yes)  //点击“确定”按钮
            {

                if (serialPort.IsOpen)
                {
                    // An open port is closed here. A failure to close only shows the message, and
                    // the form still closes.
                    try { serialPort.Close(); }
                    catch (Exception ex) { MessageBox.Show(ex.Message); }
                }
                e.Cancel = false; //关闭窗口
            }
            else   //点击“取消”按钮
            {
                e.Cancel = true;
            }
        }

        //串口热拔插
        protected override void WndProc(ref Message m)
        {
            // Only device-removal notifications are handled. Every message, handled or not, still
            // reaches base.WndProc below, so normal window processing is unaffected.
            if (m.Msg == 0x0219)//WM_DEVICECHANGE
            {
                switch (m.WParam.ToInt32())
                {
                    // Acts only while the button reads "Disconnect", i.e. while this tool believes
                    // it is connected.
                    case 0x8004://DBT_DEVICEREMOVECOMPLETE设备拔出
                        {
                            //USB转串口设备拔出
                            if (comboxSerial.Text != null & Button_OperateSerial.Text == "Disconnect")
                            {
                                bool portUnplugged = true;
                                // A removal event can come from any device, so the open port
                                // counts as unplugged only when its name is missing from the
                                // current system port list.
                                string[] sArray = SerialPort.GetPortNames();//获取可用串口
                                foreach (string str in sArray)
                                {
                                    if (str == serialPort.PortName)
                                    {
                                        portUnplugged = false; 
                                    }
                                }

                                if (portUnplugged == true)
                                {  

                                    if (serialPort.IsOpen)
                                    {
                                        // Closes the port object if it is still open, then returns
                                        // the widgets to the disconnected state and empties the
                                        // port list. The user has to reopen the dropdown to list
                                        // ports again.
                                        serialPort.Close();
                                    }

                                    MessageBox.Show("USB Serial Port Unplugged", "Operational Indication", MessageBoxButtons.OK, MessageBoxIcon.Warning);

                                    Enable_SerialPort_RelatedWidget(false);

                                    comboxSerial.Items.Clear();
                                }
                            }
                            break;
                        }
                }
            }
            base.WndProc(ref m);//交由基类处理
        }

        #endregion


        #region 串口控件


        /// <summary>
        /// 串口下拉列表控件
        /// </summary>
        private void comboxSerial_DropDown(object sender, EventArgs e)
        {
            // Rescans ports each time the list opens, so adapters plugged in after start-up
            // appear.
            GetComInfo();
        }

        //检测COM口函数
        public void GetComInfo()
        {
            string[] sArray = SerialPort.GetPortNames();
            // The names are sorted so the list order is stable. The first entry is then selected,
            // which replaces any earlier selection each time the dropdown opens.
            Array.Sort(sArray);

            comboxSerial.Items.Clear();
            comboxSerial.Items.AddRange(sArray);

            if (comboxSerial.Items.Count != 0)
            {
                comboxSerial.SelectedIndex = 0;
            }
        }






        #endregion

        #region 串口相关控件



        /// <summary>
        /// Switches the UI between the connected (true) and disconnected (false) state. The port
        /// selector is disabled while connected so the port name cannot change under an open port.
        /// The command and send controls are enabled only while connected.
        /// </summary>
        public void Enable_SerialPort_RelatedWidget(bool flag)
        {
            if (flag == true)
            {
                Button_OperateSerial.Text = "Disconnect";
                Button_OperateSerial.ForeColor = Color.Red;
                Tx_Times = 0;
                Rx_Times = 0;
            }
            else
            {
                Button_OperateSerial.Text = "Connect";
                Button_OperateSerial.ForeColor = Color.Black;
                label_firmware_ver.Text = "no connect";
                Str_firmware_ver = "no connect";
            }

            comboxSerial.Enabled = !flag;

            buttonMotorMode.Enabled = flag;
            buttonMotorTest.Enabled = flag;
            buttonResetMode.Enabled = flag;
            buttonZeroPosition.Enabled = flag;
            buttonSendPara.Enabled = flag;
            checkBoxTimingSend.Enabled = flag;
        }



        private void Button_OperateSerial_Click(object sender, EventArgs e)
        {
            try
            {

                if (serialPort.IsOpen == false)
                {

                    // An empty port list leaves the text empty, so nothing is opened.
                    if (comboxSerial.Text == "")
                    {
                        MessageBox.Show("Please select the correct COM", "Operational Indication", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return;
                    }

                    serialPort.PortName = comboxSerial.Text;

                    try
                    {

                        // An open failure, such as a port in use, is only reported. The IsOpen
                        // check below then decides whether the UI switches to connected.
                        serialPort.Open();
                    }
                    catch (Exception ex) { MessageBox.Show(ex.Message, "Operational Indication", MessageBoxButtons.OK, MessageBoxIcon.Warning); }
                    if (serialPort.IsOpen)
                    {
                        Enable_SerialPort_RelatedWidget(true);

                        // Asks the adapter for its firmware version. The reply is parsed in
                        // serialPort_DataReceived (code 0x02), and the label changes on a later
                        // timer tick, not here.
                        byte[] buf = UartComm.CmdReadFirmwareVer();
                        UartSendBuf(buf);
                        //等待模块应答
                        Thread.Sleep(100);
                    }
                }
                else
                {
                    try
                    {
                        // Errors from Close are ignored; the UI is reset only if the port really
                        // reports closed.
                        serialPort.Close();
                    }
                    catch { }

                    if (serialPort.IsOpen == false)
                    {
                        Enable_SerialPort_RelatedWidget(false);
                    }
                }
            }

            catch (System.TimeoutException) { MessageBox.Show("没找到设备"); }

            catch (Exception Em) { MessageBox.Show(Em.ToString()); }
        }
        #endregion





        #region 更新参数设置
        /// <summary>
        /// Copies each Min/Max from the Set Para tab onto the matching Control Para box and Covert
        /// Tool box. Changing Minimum or Maximum can clamp a box's Value, so each glb_ field is
        /// reread after its range is set. With the designer defaults, the position boxes span -95.5
        /// to 95.5.
        /// </summary>
        private void UpdataSetPara()
        {

            //Position
            numericUpDownPosition.Minimum = numericUpDownPmin.Value;
            numericUpDownPosition.Maximum = numericUpDownPmax.Value;
            glb_p = Convert.ToDouble(numericUpDownPosition.Value);

            numericUpDown_PositionPara.Minimum = numericUpDownPmin.Value;
            numericUpDown_PositionPara.Maximum = numericUpDownPmax.Value;

            //Velocity
            numericUpDownVelocity.Minimum = numericUpDownVmin.Value;
            numericUpDownVelocity.Maximum = numericUpDownVmax.Value;
            glb_v = Convert.ToDouble(numericUpDownVelocity.Value);

            numericUpDown_VelocityPara.Minimum = numericUpDownVmin.Value;
            numericUpDown_VelocityPara.Maximum = numericUpDownVmax.Value;

            //Kp
            numericUpDownKp.Minimum = numericUpDownKPmin.Value;
            numericUpDownKp.Maximum = numericUpDownKPmax.Value;
            glb_kp = Convert.ToDouble(numericUpDownKp.Value);

            numericUpDown_KpPara.Minimum = numericUpDownKPmin.Value;
            numericUpDown_KpPara.Maximum = numericUpDownKPmax.Value;

            //Kd
            numericUpDownKd.Minimum = numericUpDownKDmin.Value;
            numericUpDownKd.Maximum = numericUpDownKDmax.Value;
            glb_kd = Convert.ToDouble(numericUpDownKd.Value);

            numericUpDown_KdPara.Minimum = numericUpDownKDmin.Value;
            numericUpDown_KdPara.Maximum = numericUpDownKDmax.Value;

            //Torque
            numericUpDownTorque.Minimum = numericUpDownTmin.Value;
            numericUpDownTorque.Maximum = numericUpDownTmax.Value;
            glb_t = Convert.ToDouble(numericUpDownTorque.Value);

            numericUpDown_TorquePara.Minimum = numericUpDownTmin.Value;
            numericUpDown_TorquePara.Maximum = numericUpDownTmax.Value;

        }

        #endregion

        #region 串口发送数据
        //串口发送缓冲区
        private void UartSendBuf(byte[] bufer)
        {
            // A null buffer is ignored. Write errors are swallowed, so a failed send leaves no
            // trace beyond the Tx counter.
            if (bufer != null)
            {
                if (serialPort.IsOpen)
                {
                    try
                    {
                        serialPort.Write(bufer, 0, bufer.Length);
                    }
                    catch { }
                }
                else
                {
                    // With the port closed, timed sending is switched off and the manual Send
                    // button is enabled again, so the 10 ms timer stops producing frames.
                    if (checkBoxTimingSend.Checked == true)
                    {
                        checkBoxTimingSend.Checked = false;
                        timer_SendPara.Enabled = false;
                        buttonSendPara.Enabled = true;
                    }
                }
            }
        }
        //串口通过usb2can发送CAN数据
        private void SendCanData(byte[] buffer)
        {
            // Only payloads of at most 8 bytes are sent; longer ones are dropped silently. The
            // payload is wrapped in an adapter packet addressed with the Slave ID box value.
            if (buffer != null && buffer.Length <= 8)
            {
                byte[] uartTxBuffer = UartComm.CanData2Packet(Convert.ToByte(numericUpDownSlaveID.Value), buffer);
                UartSendBuf(uartTxBuffer);
                // Counts the attempt even when the port is closed and UartSendBuf wrote nothing.
                Tx_Times++;
            }
            
        }

        #endregion

        #region 按键----控制命令

        private void buttonMotorMode_Click(object sender, EventArgs e)         //电机模式
        {
            byte[] cmdData = new byte[] { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFC };
            SendCanData(cmdData);
        }

        private void buttonResetMode_Click(object sender, EventArgs e)        //复位模式
        {
            byte[] cmdData = new byte[] { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFD };
            SendCanData(cmdData);
        }

        private void buttonZeroPosition_Click(object sender, EventArgs e)          //零点设置
        {
            // Sends four frames, each 10 ms after the last. These sleeps run on the UI thread, so
            // the window does not respond for the duration. The second frame has the same bytes
            // the Covert Tool text boxes start with, so CAN->PARA can show what it holds.
            byte[] cmdData = new byte[] { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFC };
            SendCanData(cmdData);
            Thread.Sleep(10); //延时10ms
            byte[] cmdData1 = new byte[] { 0x7F, 0xFF, 0x7F, 0xF0, 0x00, 0x00, 0x07, 0xFF };
            SendCanData(cmdData1);
            Thread.Sleep(10); //延时10ms
            byte[] cmdData2 = new byte[] { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFE };
            SendCanData(cmdData2);
            Thread.Sleep(10); //延时10ms
            byte[] cmdData3 = new byte[] { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFD };
            SendCanData(cmdData3);
        }

        private void buttonMotorTest_Click(object sender, EventArgs e)    //电机控制
        {
            // Same frame order as Zero Position but with 100 ms gaps, about 300 ms of UI blocking.
            // It ends with a fixed parameter frame instead of the final mode frame.
            byte[] cmdData = new byte[] { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFC };
            SendCanData(cmdData);

            Thread.Sleep(100); //延时100ms
            byte[] cmdData2 = new byte[] { 0x7F, 0xFF, 0x7F, 0xF0, 0x00, 0x00, 0x07, 0xFF };
            SendCanData(cmdData2);

            Thread.Sleep(100); //延时100ms
            byte[] cmdData3 = new byte[] { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFE };
            SendCanData(cmdData3);

            Thread.Sleep(100); //延时100ms
            byte[] cmdData4 = new byte[] { 0x88, 0x6A, 0x7F, 0xF0, 0x7A, 0x0A, 0x37, 0xFF };
            SendCanData(cmdData4);
        }

        #endregion

        #region 参数设置及按键
        private void SendControlPara()
        {
            // Encodes each value against its own box's range: 16 bits for position and 12 bits for
            // the other four. Para_to_Byte then packs the five values into the frame.
            int temp_p = MathOps.float_to_uint(numericUpDownPosition, glb_p, 16);
            int temp_v = MathOps.float_to_uint(numericUpDownVelocity, glb_v, 12);
            int temp_kp = MathOps.float_to_uint(numericUpDownKp, glb_kp, 12);
            int temp_kd = MathOps.float_to_uint(numericUpDownKd, glb_kd, 12);
            int temp_t = MathOps.float_to_uint(numericUpDownTorque, glb_t, 12);
            byte[] buffer = MathOps.Para_to_Byte(temp_p, temp_v, temp_kp, temp_kd, temp_t);
            SendCanData(buffer);
        }

        /// <summary>
        /// timer_SendPara has a 10 ms interval, so while TimingSend is checked this resends the
        /// current parameters about every tick.
        /// </summary>
        private void timer_ControlPara_Tick(object sender, EventArgs e)
        {
            //控制参数发送按钮定时任务
            SendControlPara();
        }

        private void buttonSendPara_Click(object sender, EventArgs e)
        {
            SendControlPara();
        }
        #endregion

        private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The tab is matched by its caption text, so renaming either tab stops the limits
            // being reapplied. Edits on Set Para take effect only when one of these two tabs is
            // selected.
            if (tabControl_ControlPara.SelectedTab.Text == "Control Para" || tabControl_ControlPara.SelectedTab.Text == "Covert Tool")
            {
                UpdataSetPara();
            }
         }



        #region 发送定时器
        private void checkBoxTimingSend_CheckedChanged(object sender, EventArgs e)
        {
            // The manual Send button and the timer are mutually exclusive: checking the box starts
            // periodic sending and disables the button.
            buttonSendPara.Enabled = !checkBoxTimingSend.Checked;
            timer_SendPara.Enabled = checkBoxTimingSend.Checked;
        }







        #endregion 发送定时器

        #region 接收数据

        private void serialPort_DataReceived(object sender, SerialDataReceivedEventArgs e)
        {
            try
            {
                // Reads whatever bytes are buffered right now. This handler runs on a SerialPort
                // worker thread, not the UI thread.
                int buffer_count = serialPort.BytesToRead;                  //得到接收数组的元素
                byte[] uartBuffer = new byte[buffer_count];                     //创建接收数组
                serialPort.Read(uartBuffer, 0, buffer_count);               //从串口接收数据
                // buffer[1] is used as the reply code. Any exception while parsing, including a
                // short buffer, is swallowed by the outer catch and the data is dropped.
                byte[] buffer = UartComm.UartDataUpacket(uartBuffer);       //解包
                if (buffer != null)
                { 
                    switch (buffer[1])
                    {
                        case 0x02://发送请求固件版本号应答
                            // The version is a 16-bit little-endian value from bytes 2 and 3; for
                            // example, bytes 0x0C,0x01 give 12 + 256 = 268, shown as "268".
                            Str_firmware_ver = ((buffer[2] << 0) | (buffer[3] << 8)).ToString();
                            break;
                        case 0xF2://查询电机状态
                            byte[] ReceiveBuf = new byte[6];
                            // Bytes 2 and 3 form a little-endian ID that must equal the Master ID
                            // box. Otherwise the reply is ignored.
                            if ((buffer[2] << 0 | (buffer[3] << 8)) == Convert.ToInt32(numericUpDownMasterID.Value))//判断是不是电机
                            {
                                // The six bytes starting at offset 5 are the motor payload. Its
                                // embedded CAN ID must then match the Slave ID box before any
                                // value is accepted.
                                System.Buffer.BlockCopy(buffer, 5, ReceiveBuf, 0, ReceiveBuf.Length);
                                MathOps.ReceiveByte_to_para(ReceiveBuf, out int CAN_ID_Temp, out int Position_Temp, out int Velocity_Temp, out int Torque_Temp);
                                if (CAN_ID_Temp == Convert.ToInt32(numericUpDownSlaveID.Value))
                                {
                                    // Decoding uses the same boxes and bit widths as
                                    // SendControlPara, so the Set Para limits must match the drive
                                    // for the readings to be right.
                                    double_Position = MathOps.uint_to_float(numericUpDownPosition,Position_Temp , 16);
                                    d_position[d_position.Length - 1] = double_Position;
                                    // Shifting [1..399] to [0..398] drops the oldest sample. The
                                    // new value ends up in slot 398, and slot 399 keeps a copy of
                                    // it.
                                    Array.Copy(d_position, 1, d_position, 0, d_position.Length - 1);
                                    
                                    double_Velocity = MathOps.uint_to_float(numericUpDownVelocity, Velocity_Temp, 12);
                                    d_velocity[d_velocity.Length - 1] = double_Velocity;
                                    Array.Copy(d_velocity, 1, d_velocity, 0, d_velocity.Length - 1);

                                    double_Torque = MathOps.uint_to_float(numericUpDownTorque, Torque_Temp, 12);
                                    d_tourque[d_tourque.Length - 1] = double_Torque;
                                    Array.Copy(d_tourque, 1, d_tourque, 0, d_tourque.Length - 1);
                                    // Only replies that pass both ID checks are counted.
                                    Rx_Times++;
                                }
                            }
                            break;
                        default:
                            break;
                    }

                }
            }
            catch { }

        }


        private void Refresh_Curve()
        {
            chart_position.Series["position"].Points.Clear();
            // Plots slots 0 to 398, i.e. 399 points. Slot 399 only duplicates the newest sample
            // after each shift, so no distinct value is lost.
            for (int i = 0; i < (d_position.Length - 1); i++)
            {
                chart_position.Series["position"].Points.AddY(d_position[i]);
            }

            chart_velocity.Series["velocity"].Points.Clear();
            for (int i = 0; i < (d_velocity.Length - 1); i++)
            {
                chart_velocity.Series["velocity"].Points.AddY(d_velocity[i]);
            }

            chart_torque.Series["torque"].Points.Clear();
            for (int i = 0; i < (d_tourque.Length - 1); i++)
            {
                chart_torque.Series["torque"].Points.AddY(d_tourque[i]);
            }
        }



        private void timer_UpdateUI_Tick(object sender, EventArgs e)
        {
            //构件版本号
            if (Str_firmware_ver != "no connect")
            {
                // The label keeps its own text until a firmware reply has replaced the sentinel.
                label_firmware_ver.Text = Str_firmware_ver;
            }
            label_RxTimes.Text = Rx_Times.ToString();
            label_TxTimes.Text = Tx_Times.ToString();
            // Labels and charts show decoded values only while the port is open. After a
            // disconnect they keep the last values shown.
            if (serialPort.IsOpen)
            {
                label_Position.Text = double_Position.ToString("f3");
                label_Velocity.Text = double_Velocity.ToString("f3");
                label_Tourque.Text = double_Torque.ToString("f3");
                Refresh_Curve();
            }
        }
        #endregion

        #region 控制参数设置
        private void numericUpDownPosition_ValueChanged(object sender, EventArgs e)
        {
            glb_p = Convert.ToDouble(numericUpDownPosition.Value);
        }

        private void numericUpDownVelocity_ValueChanged(object sender, EventArgs e)
        {
            glb_v = Convert.ToDouble(numericUpDownVelocity.Value);
        }

        private void numericUpDownKp_ValueChanged(object sender, EventArgs e)
        {
            glb_kp = Convert.ToDouble(numericUpDownKp.Value);
        }

        private void numericUpDownKd_ValueChanged(object sender, EventArgs e)
        {
            glb_kd = Convert.ToDouble(numericUpDownKd.Value);
        }

        private void numericUpDownTorque_ValueChanged(object sender, EventArgs e)
        {
            glb_t = Convert.ToDouble(numericUpDownTorque.Value);
        }
        #endregion

        #region 转换CAN数据到参数

        private void textBox_CanData0_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Cancels any keystroke that is not a hex digit or backspace (char 8). Lowercase
            // letters pass because the check is done on the uppercase form.
            e.Handled = ("0123456789ABCDEF" + (char)8).IndexOf(Char.ToUpper(e.KeyChar)) < 0;
        }

        private void textBox_CanData1_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = ("0123456789ABCDEF" + (char)8).IndexOf(Char.ToUpper(e.KeyChar)) < 0;
        }

        private void textBox_CanData2_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = ("0123456789ABCDEF" + (char)8).IndexOf(Char.ToUpper(e.KeyChar)) < 0;
        }

        private void textBox_CanData3_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = ("0123456789ABCDEF" + (char)8).IndexOf(Char.ToUpper(e.KeyChar)) < 0;
        }

        private void textBox_CanData4_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = ("0123456789ABCDEF" + (char)8).IndexOf(Char.ToUpper(e.KeyChar)) < 0;
        }

        private void textBox_CanData5_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = ("0123456789ABCDEF" + (char)8).IndexOf(Char.ToUpper(e.KeyChar)) < 0;
        }

        private void textBox_CanData6_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = ("0123456789ABCDEF" + (char)8).IndexOf(Char.ToUpper(e.KeyChar)) < 0;
        }

        private void textBox_CanData7_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = ("0123456789ABCDEF" + (char)8).IndexOf(Char.ToUpper(e.KeyChar)) < 0;
        }




        private void button_Can2Para_Click(object sender, EventArgs e)
        {
            // All eight bytes must be filled in before parsing; one empty box stops the conversion
            // with a warning.
            foreach (TextBox box in new[] { textBox_CanData0, textBox_CanData1, textBox_CanData2, textBox_CanData3, textBox_CanData4, textBox_CanData5, textBox_CanData6, textBox_CanData7 })
                if (box.Text == "")
                {
                    MessageBox.Show("Please fill in every CAN data byte", "Operational Indication", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
            byte[] data = { byte.Parse(textBox_CanData0.Text, System.Globalization.NumberStyles.HexNumber),
                byte.Parse(textBox_CanData1.Text, System.Globalization.NumberStyles.HexNumber),
                byte.Parse(textBox_CanData2.Text, System.Globalization.NumberStyles.HexNumber),
                byte.Parse(textBox_CanData3.Text, System.Globalization.NumberStyles.HexNumber),
                byte.Parse(textBox_CanData4.Text, System.Globalization.NumberStyles.HexNumber),
                byte.Parse(textBox_CanData5.Text, System.Globalization.NumberStyles.HexNumber),
                byte.Parse(textBox_CanData6.Text, System.Globalization.NumberStyles.HexNumber),
                byte.Parse(textBox_CanData7.Text, System.Globalization.NumberStyles.HexNumber) };
            // Decodes against the Control Para boxes' ranges, as received data is. NumericUpDown
            // raises ArgumentOutOfRangeException if a decoded value falls outside the target Para
            // box's range.
            MathOps.Byte_to_Para(data, out int position, out int velocity, out int kp, out int kd, out int torque);

            numericUpDown_PositionPara.Value = Convert.ToDecimal(MathOps.uint_to_float(numericUpDownPosition, position, 16));
            numericUpDown_VelocityPara.Value = Convert.ToDecimal(MathOps.uint_to_float(numericUpDownVelocity, velocity, 12));
            numericUpDown_KpPara.Value = Convert.ToDecimal(MathOps.uint_to_float(numericUpDownKp, kp, 12));
            numericUpDown_KdPara.Value = Convert.ToDecimal(MathOps.uint_to_float(numericUpDownKd, kd, 12));
            numericUpDown_TorquePara.Value = Convert.ToDecimal(MathOps.uint_to_float(numericUpDownTorque, torque, 12));
        }

        private void button_Para2Can_Click(object sender, EventArgs e)
        {
            // Encodes the Covert Tool values with the same ranges and bit widths SendControlPara
            // uses, so the bytes shown match what would be sent.
            int position = MathOps.float_to_uint(numericUpDownPosition, Convert.ToDouble(numericUpDown_PositionPara.Value), 16);
            int velocity = MathOps.float_to_uint(numericUpDownVelocity, Convert.ToDouble(numericUpDown_VelocityPara.Value), 12);
            int kp = MathOps.float_to_uint(numericUpDownKp, Convert.ToDouble(numericUpDown_KpPara.Value), 12);
            int kd = MathOps.float_to_uint(numericUpDownKd, Convert.ToDouble(numericUpDown_KdPara.Value), 12);
            int torque = MathOps.float_to_uint(numericUpDownTorque, Convert.ToDouble(numericUpDown_TorquePara.Value), 12);

            byte[] buffer = MathOps.Para_to_Byte(position, velocity, kp, kd, torque);

            // "X2" writes each byte as two uppercase hex digits, e.g. 127 becomes "7F", which
            // matches the two-character limit of the boxes.
            textBox_CanData0.Text = buffer[0].ToString("X2");
            textBox_CanData1.Text = buffer[1].ToString("X2");
            textBox_CanData2.Text = buffer[2].ToString("X2");
            textBox_CanData3.Text = buffer[3].ToString("X2");
            textBox_CanData4.Text = buffer[4].ToString("X2");
            textBox_CanData5.Text = buffer[5].ToString("X2");
            textBox_CanData6.Text = buffer[6].ToString("X2");
            textBox_CanData7.Text = buffer[7].ToString("X2");
        }






        #endregion

        private void linkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            Process.Start("https://github.com/example-dev/MDxx-Description-document");
        }

        private void LinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            Process.Start("http://www.motor-vendor.example/");
        }
    }








}
