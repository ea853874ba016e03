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
            return owner.GetType().GetMethod(name, Any).Invoke(owner, args);
        }

        /// <summary>
        /// A main window as Main builds it, shown, with no saved settings left by an earlier one.
        /// </summary>
        public static SupperUartTermial Open(bool keepSettings = false)
        {
            SupperUartTermial form = new SupperUartTermial();
            if (!keepSettings) File.Delete(SettingsFile(form));
            form.Show();
            Application.DoEvents();
            return form;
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
        /// Runs show, which opens a modal dialog of type T, and hands the dialog to interact once
        /// it is up; interact must close it.
        /// </summary>
        public static void WithModal<T>(Action show, Action<T> interact) where T : Form
        {
            Timer timer = new Timer { Interval = 50 };
            Exception failure = null;
            timer.Tick += delegate
            {
                T dialog = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible);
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
