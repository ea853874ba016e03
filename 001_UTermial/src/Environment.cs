/*
 * Keeps the port panel's settings and the ASCII panel's options as plain fields so the whole
 * object can go through BinaryFormatter. Each SaveEnvironment overload copies one panel's values
 * into the fields, and the matching RestoreEnvironment writes them back. SaveFile and LoadFile
 * carry the object to and from a file.
 */
using System;
using System.IO;
using System.IO.Ports;
using System.Runtime.Serialization.Formatters.Binary;
using Tech.Windows.Forms;
using UTermial.ASCII;

namespace UTermial
{
    /// <summary>
    /// 保存在程序目录下的环境配置: 端口面板的六项设置和 ASCII 面板的五个选项。
    /// </summary>
    [Serializable]
    class Environment
    {
        /// <summary>
        /// BinaryFormatter stores these fields by name and type, so renaming or retyping one can
        /// make earlier files unreadable, and LoadFile then yields null.
        /// </summary>
        private string portName;
        private int baudRate;
        private int dataBits;
        private Parity parity;
        private StopBits stopBits;
        private Handshake handshake;
        private bool newLineCharByEndOfLine;
        private bool displayLocalChar;
        private bool newLineCharIntoEndOfLine;
        private bool convertASCII;
        private bool wordWrap;

        /// <summary>
        /// 读出文件中保存的对象; 文件缺失或无法读出时为 null。
        /// </summary>
        public static object LoadFile(string path)
        {
            try
            {
                using (FileStream fs = File.OpenRead(path))
                {
                    // The result is typed object; callers must check that it is an Environment
                    // before using it.
                    return new BinaryFormatter().Deserialize(fs);
                }
            }
            catch (Exception ex)
            {
                // A missing file, a locked file and bad data all end here, with only a debug
                // message.
                System.Diagnostics.Debug.WriteLine(ex.Message);
                return null;
            }
        }

        public static void SaveFile(string path, Environment env)
        {
            // File.Create truncates an existing file; unlike in LoadFile, errors here reach the
            // caller.
            using (FileStream fs = File.Create(path))
            {
                new BinaryFormatter().Serialize(fs, env);
            }
        }

        public void SaveEnvironment(PortConfigurePanel panel)
        {
            portName = panel.PortName;
            baudRate = panel.BaudRate;
            dataBits = panel.DataBits;
            parity = panel.Parity;
            stopBits = panel.StopBits;
            handshake = panel.Handshake;
        }

        public void SaveEnvironment(AsciiSetupPanel panel)
        {
            newLineCharByEndOfLine = panel.NewLineCharByEndOfLine;
            displayLocalChar = panel.DisplayLocalChar;
            newLineCharIntoEndOfLine = panel.NewLineCharIntoEndOfLine;
            convertASCII = panel.ConvertASCII;
            wordWrap = panel.WordWrap;
        }

        public void RestoreEnvironment(PortConfigurePanel panel)
        {
            // On an Environment that was never saved into, these are field defaults: a null port
            // name, zero numbers and enums, and false options.
            panel.PortName = portName;
            panel.BaudRate = baudRate;
            panel.DataBits = dataBits;
            panel.Parity = parity;
            panel.StopBits = stopBits;
            panel.Handshake = handshake;
        }

        public void RestoreEnvironment(AsciiSetupPanel panel)
        {
            panel.NewLineCharByEndOfLine = newLineCharByEndOfLine;
            panel.DisplayLocalChar = displayLocalChar;
            panel.NewLineCharIntoEndOfLine = newLineCharIntoEndOfLine;
            panel.ConvertASCII = convertASCII;
            panel.WordWrap = wordWrap;
        }
    }
}
