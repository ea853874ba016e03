using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace UTermial.Tests
{
    /// <summary>
    /// Reaches into the real main window the way a user would: its menu items, panels and the
    /// terminal text box, which are the form's own private fields.
    /// </summary>
    static class Terminal
    {
        const BindingFlags Any = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

        public static T Get<T>(object owner, string name)
        {
            Type type = owner.GetType();
            FieldInfo field = null;
            while (field == null && type != null)
            {
                field = type.GetField(name, Any);
                type = type.BaseType;
            }
            return (T)field.GetValue(owner);
        }

        public static void Set(object owner, string name, object value)
        {
            owner.GetType().GetField(name, Any).SetValue(owner, value);
        }

        public static object Call(object owner, string name, params object[] args)
        {
            Type type = owner.GetType();
            MethodInfo method = null;
            while (method == null && type != null)
            {
                method = type.GetMethod(name, Any);
                type = type.BaseType;
            }
            try { return method.Invoke(owner, args); }
            catch (TargetInvocationException ex) { throw ex.InnerException; }
        }

        /// <summary>
        /// A main window as Main builds it, shown, with no saved settings left by an earlier one.
        /// </summary>
        public static SupperUartTermial Open(bool keepSettings = false)
        {
            MonoSerialDataReceived.Start();
            SupperUartTermial form = new SupperUartTermial();
            if (!keepSettings) File.Delete(SettingsFile(form));
            form.Show();
            Application.DoEvents();
            return form;
        }

        /// <summary>
        /// The terminal's end of the virtual serial pair that stubs/with-serial.sh brings up, with
        /// the device stand-in on the far end.
        /// </summary>
        public static string DevicePort
        {
            get { return System.Environment.GetEnvironmentVariable("UTERMIAL_PORT") ?? "run the tests through stubs/with-serial.sh"; }
        }

        public static string DeviceStore
        {
            get { return System.Environment.GetEnvironmentVariable("UTERMIAL_STORE"); }
        }

        /// <summary>
        /// A main window connected to the device stand-in through the connect menu item.
        /// </summary>
        public static SupperUartTermial Connected()
        {
            SupperUartTermial form = Open();
            Get<Tech.Windows.Forms.PortConfigurePanel>(form, "portConfigurePanel1").PortName = DevicePort;
            Get<ToolStripItem>(form, "tsmiSerialPortConcrol").PerformClick();
            System.IO.Ports.SerialPort port = Get<System.IO.Ports.SerialPort>(form, "serialPort1");
            Assert.True(port.IsOpen);
            // A fresh line at the device; what it answered to an earlier window is not this one's.
            port.Write("\r");
            System.Threading.Thread.Sleep(200);
            port.DiscardInBuffer();
            return form;
        }

        /// <summary>
        /// Lets the window run until condition holds, for at most five seconds.
        /// </summary>
        public static void WaitFor(Func<bool> condition, Func<string> seen = null)
        {
            DateTime end = DateTime.Now.AddSeconds(5);
            while (!condition() && DateTime.Now < end)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
            Assert.True(condition(), seen == null ? null : seen());
        }

        public static void Type(SupperUartTermial form, string keys)
        {
            TextBoxEx text = Get<TextBoxEx>(form, "tbTerminalData");
            foreach (char key in keys)
            {
                Call(text, "OnKeyPress", new KeyPressEventArgs(key));
            }
        }

        public static string SettingsFile(SupperUartTermial form)
        {
            return Get<string>(form, "envFileName");
        }

        public static void Click(SupperUartTermial form, string item)
        {
            Get<ToolStripItem>(form, item).PerformClick();
            Application.DoEvents();
        }

        /// <summary>
        /// Runs show, which opens a modal dialog of type T (with that caption, when one is given),
        /// and hands the dialog to interact once it is up; interact must close it.
        /// </summary>
        public static void WithModal<T>(Action show, Action<T> interact, string caption = null) where T : Form
        {
            Timer timer = new Timer { Interval = 50 };
            Exception failure = null;
            timer.Tick += delegate
            {
                T dialog = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible && f.Modal && (caption == null || f.Text == caption));
                if (dialog == null) return;
                timer.Stop();
                try { interact(dialog); }
                catch (Exception ex) { failure = ex; dialog.Close(); }
            };
            timer.Start();
            show();
            timer.Dispose();
            if (failure != null) throw new Exception("in the dialog", failure);
        }
    }
}
