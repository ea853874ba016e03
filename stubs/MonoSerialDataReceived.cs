using System;
using System.IO.Ports;
using System.Reflection;
using System.Windows.Forms;

namespace UTermial
{
    /// <summary>
    /// Stand-in for SerialPort.DataReceived under Mono, which never raises it. While an open port
    /// of a shown form has at least ReceivedBytesThreshold bytes waiting (one byte where Mono
    /// lacks that property), it raises that port's
    /// own DataReceived (EventType Chars) on the UI thread, as Windows would raise it on its own
    /// thread. On Windows Start does nothing.
    /// </summary>
    static class MonoSerialDataReceived
    {
        [ThreadStatic]
        private static Timer timer;

        private static readonly MethodInfo raise = typeof(SerialPort).GetMethod("OnDataReceived",
            BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { typeof(SerialDataReceivedEventArgs) }, null);

        private static readonly ConstructorInfo chars = typeof(SerialDataReceivedEventArgs).GetConstructor(
            BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { typeof(SerialData) }, null);

        /// <summary>
        /// Starts watching the ports of this thread's forms.
        /// </summary>
        public static void Start()
        {
            if (Type.GetType("Mono.Runtime") == null || timer != null) return;
            timer = new Timer { Interval = 10 };
            timer.Tick += delegate
            {
                foreach (Form form in Application.OpenForms)
                {
                    foreach (FieldInfo field in form.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public))
                    {
                        SerialPort port = field.GetValue(form) as SerialPort;
                        if (port != null && port.IsOpen && port.BytesToRead >= Threshold(port))
                        {
                            raise.Invoke(port, new[] { chars.Invoke(new object[] { SerialData.Chars }) });
                        }
                    }
                }
            };
            timer.Start();
        }

        /// <summary>
        /// Mono's SerialPort has no ReceivedBytesThreshold (NotImplementedException, seen): there
        /// the Windows default, one byte, applies.
        /// </summary>
        private static int Threshold(SerialPort port)
        {
            try
            {
                return port.ReceivedBytesThreshold;
            }
            catch (NotImplementedException)
            {
                return 1;
            }
        }
    }
}
