using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Control;
using Xunit;

namespace Motor.Tests
{
    /// <summary>
    /// Drives MainForm against the motor stand-in on /dev/ttyUSB0 (scripts/svc/60-motor.sh start).
    /// Mono's SerialPort opens a pty only with the stand-in's LD_PRELOAD library loaded (test.sh sets it).
    /// </summary>
    public class MainFormTests
    {
        static readonly string Root = FindRoot();
        static readonly string Run = Environment.GetEnvironmentVariable("RUN") ?? Path.Combine(Root, ".run");

        static string FindRoot()
        {
            string dir = Path.GetDirectoryName(new Uri(typeof(MainFormTests).Assembly.CodeBase).LocalPath);
            while (!File.Exists(Path.Combine(dir, "scripts", "services.sh"))) dir = Path.GetDirectoryName(dir);
            return dir;
        }

        static T Field<T>(MainForm form, string name) =>
            (T)typeof(MainForm).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);

        static void Pump(Func<bool> until)
        {
            Stopwatch watch = Stopwatch.StartNew();
            while (!until() && watch.ElapsedMilliseconds < 5000)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
        }

        [Fact]
        public void ConnectSendParaAndStateComesBack()
        {
            long logStart = new FileInfo(Path.Combine(Run, "motor.log")).Length;
            using (MainForm form = new MainForm())
            {
                DataReceivedPoller.Start(form);
                form.Show();
                ComboBox ports = Field<ComboBox>(form, "comboxSerial");
                Assert.Contains("/dev/ttyUSB0", System.Linq.Enumerable.Cast<object>(ports.Items));
                ports.SelectedItem = "/dev/ttyUSB0";

                Button connect = Field<Button>(form, "Button_OperateSerial");
                connect.PerformClick();
                Label version = Field<Label>(form, "label_firmware_ver");
                Pump(() => version.Text == "258");
                Assert.Equal("258", version.Text);

                Field<NumericUpDown>(form, "numericUpDownPosition").Value = 3;
                Field<NumericUpDown>(form, "numericUpDownKp").Value = 20;
                Field<NumericUpDown>(form, "numericUpDownKd").Value = 1;
                Label position = Field<Label>(form, "label_Position"), rx = Field<Label>(form, "label_RxTimes");
                Field<Button>(form, "buttonMotorMode").PerformClick();
                Pump(() => rx.Text == "1");
                Button sendPara = Field<Button>(form, "buttonSendPara");
                for (int i = 0; i < 20; i++)
                {
                    int before = int.Parse(rx.Text);
                    sendPara.PerformClick();
                    Pump(() => int.Parse(rx.Text) > before);
                }
                Assert.Equal("21", Field<Label>(form, "label_TxTimes").Text);
                Assert.Equal("21", rx.Text);
                Assert.InRange(double.Parse(position.Text, System.Globalization.CultureInfo.InvariantCulture), 0.5, 4.0);

                connect.PerformClick();
                Assert.Equal("Connect", connect.Text);
                Assert.False(Field<System.IO.Ports.SerialPort>(form, "serialPort").IsOpen);
            }

            string log;
            using (var stream = new FileStream(Path.Combine(Run, "motor.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                stream.Seek(logStart, SeekOrigin.Begin);
                log = new StreamReader(stream).ReadToEnd();
            }
            Assert.Contains("firmware version request", log);
            Assert.Contains("enter motor mode", log);
            Assert.Contains("CAN 84047FF0A33337FF", log);
        }

        [Fact]
        public void CanToParaWithAnEmptyByteWarnsInsteadOfThrowing()
        {
            using (MainForm form = new MainForm())
            {
                form.Show();
                TabPage convert = Field<TabPage>(form, "tabPageCoverTool");
                ((TabControl)convert.Parent).SelectedTab = convert;
                Field<TextBox>(form, "textBox_CanData3").Text = "";
                string warning = null;
                using (Timer closer = new Timer { Interval = 100 })
                {
                    closer.Tick += (s, e) =>
                    {
                        foreach (Form open in Application.OpenForms)
                            if (open != form) { warning = open.Text; closer.Stop(); open.Close(); return; }
                    };
                    closer.Start();
                    Field<Button>(form, "button_Can2Para").PerformClick();
                }
                Assert.Equal("Operational Indication", warning);
            }
        }
    }
}
