// Stand-in for the SerialPort.DataReceived event, which Mono never raises: a thread that raises it when bytes wait.
using System.Collections.Generic;
using System.IO.Ports;
using System.Reflection;
using System.Threading;

namespace Control
{
    public static class DataReceivedPoller
    {
        /// <summary>Watches every SerialPort field of owner; does nothing outside Mono, where the event works.</summary>
        public static void Start(object owner)
        {
            if (System.Type.GetType("Mono.Runtime") == null) return;
            List<SerialPort> ports = new List<SerialPort>();
            foreach (FieldInfo f in owner.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public))
                if (f.FieldType == typeof(SerialPort)) ports.Add((SerialPort)f.GetValue(owner));
            MethodInfo raise = typeof(SerialPort).GetMethod("OnDataReceived", BindingFlags.Instance | BindingFlags.NonPublic,
                null, new[] { typeof(SerialDataReceivedEventArgs) }, null);
            object args = typeof(SerialDataReceivedEventArgs).GetConstructor(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public,
                null, new[] { typeof(SerialData) }, null).Invoke(new object[] { SerialData.Chars });
            new Thread(() => Poll(ports, raise, args)) { IsBackground = true, Name = "DataReceived" }.Start();
        }

        static void Poll(List<SerialPort> ports, MethodInfo raise, object args)
        {
            while (true)
            {
                foreach (SerialPort port in ports)
                {
                    try
                    {
                        int waiting = port.IsOpen ? port.BytesToRead : 0;
                        if (waiting == 0) continue;
                        Thread.Sleep(1); // let the rest of a frame in flight arrive, as a driver's receive timeout does
                        if (port.BytesToRead == waiting) raise.Invoke(port, new[] { args });
                    }
                    catch (System.Exception) { }
                }
                Thread.Sleep(1);
            }
        }
    }
}
