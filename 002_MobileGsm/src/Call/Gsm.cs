/*
 * Dials a voice call over a stream with the AT command ATD<number>; and returns the modem's reply
 * as an AtCmdResponse. Call writes the command asynchronously. WriteCallback ends the write and
 * reads bytes into a static buffer that every call shares, until a line holds a recognised reply.
 * Call then classifies that buffer with the parser in Mobile.Gsm.Gsm.
 */
using System;
using System.Text;
using System.IO;
using System.Diagnostics;

namespace Mobile.Gsm.Call
{
    public class Gsm
    {
        public Gsm()
        {
        }
        #region 私有变量

        /// <summary>
        /// Shared by all callers and threads; WriteCallback fills it with the reply and Call
        /// decodes it.
        /// </summary>
        private static byte[] buffer = new byte[4096];

        #endregion

        #region 公有方法

        public static AtCmdResponse Call(Stream stream, string tel)
        {
            if (null == stream) throw new ArgumentNullException("stream", "System.IO.Stream 对象不能为null。");
            if (string.IsNullOrEmpty(tel)) throw new ArgumentNullException("tel", "System.String 对象不能为null。");
            // For tel "123" the command is "ATD123;\r", which is eight bytes. The semicolon asks
            // for a voice call rather than a data call.
            string command = string.Format("ATD{0};\r", tel);
            byte[] bytes = new byte[command.Length];
            int i = 0;
            foreach (char c in command)
            {
                // Convert.ToByte throws OverflowException for any character above 255, so such a
                // number fails here.
                bytes[i] = Convert.ToByte(c);
                i++;
            }
            AtCmdResponse response = AtCmdResponse.EMPTY;
            Array.Clear(buffer, 0, buffer.Length);
            IAsyncResult ar = stream.BeginWrite(bytes, 0, bytes.Length, new AsyncCallback(WriteCallback), stream);

            ar.AsyncWaitHandle.WaitOne();

            // The reply is decoded only when the write finished synchronously; otherwise the EMPTY
            // set above is returned.
            if (ar.CompletedSynchronously)
            {
                // Decodes the full shared buffer, cleared before this call.
                string reply = Encoding.ASCII.GetString(buffer);

                if (reply.Length > 0)
                {
                    response = Mobile.Gsm.Gsm.GetResponseFromStrings(reply);
                }
            }
            return response;
        }

        #endregion

        #region 私有方法

        private static void WriteCallback(IAsyncResult ar)
        {
            Stream stream = ar.AsyncState as Stream;
            if (stream != null)
            {
                // 结束异步写操作。
                stream.EndWrite(ar);

                // 开始读串口上的数据
                int data = stream.ReadByte();
                int i = 0;
                if (-1 != data)
                {
                    // Reads until the line that holds a known reply, the end of stream or a full
                    // buffer.
                    while (-1 != data && i < buffer.Length)
                    {

                        Debug.WriteLine(data.ToString());
                        buffer[i] = Convert.ToByte(data);
                        // Bytes are matched only at each newline. With the reply "OK\r\n", the
                        // loop stops at i = 3.
                        if ('\n' == data && AtCmdResponse.EMPTY != Mobile.Gsm.Gsm.GetResponseFromStrings(Encoding.ASCII.GetString(buffer, 0, i + 1))) break;
                        data = stream.ReadByte();
                        i++;
                    }
                }
            }
        }
        #endregion
    }
}
