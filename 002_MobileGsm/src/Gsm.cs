/*
 * Drives a GSM modem over a stream. AtCmdResponse names the result codes a modem can return, and
 * Gsm sends a dial command and maps the text it reads back to one of those codes.
 * GetResponseFromStrings is the common parser; the static dialer in Mobile.Gsm.Call uses it as
 * well. Call writes ATD<number>; asynchronously, WriteCallback fills the instance buffer until a
 * line holds a known reply, and Call then decodes that buffer. Concurrent Call invocations on one
 * object share that buffer.
 */
using System;
using System.Text;
using System.IO;
using System.Diagnostics;

namespace Mobile.Gsm
{
    public enum AtCmdResponse : int
    {
        OK = 0,
        CONNECT = 1,
        RING = 2,
        NO_CARRIER = 3,
        ERROR = 4,
        NO_DIALTONE = 6,
        BUSY = 7,
        NO_ANSWER = 8,
        /// <summary>
        /// Means no known reply text was found, which includes an empty reply.
        /// </summary>
        EMPTY = 0xff
    }

    public class Gsm
    {
        #region 私有变量

        Stream stream = null;
        /// <summary>
        /// Cleared at the start of each Call, filled by WriteCallback, then decoded by Call.
        /// </summary>
        private byte[] buffer = new byte[4096];

        #endregion

        #region 构造函数

        public Gsm(Stream stream)
        {
            this.stream = stream;
        }

        #endregion

        #region 公有方法

        public void Initialize()
        {
        }

        #endregion

        #region 内部方法

        /// <summary>
        /// Upper-cases the reply, so matching ignores case, and tests the substrings in the order
        /// listed. The first match wins, so "OK\r\nRING" gives OK. A code is matched anywhere in
        /// the text, not only as a whole line.
        /// </summary>
        internal static AtCmdResponse GetResponseFromStrings(string reply)
        {
            string str = reply.ToUpper();
            if (str.Contains("OK")) return AtCmdResponse.OK;
            else if (str.Contains("CONNECT")) return AtCmdResponse.CONNECT;
            else if (str.Contains("RING")) return AtCmdResponse.RING;
            else if (str.Contains("NO CARRIER")) return AtCmdResponse.NO_CARRIER;
            else if (str.Contains("ERROR")) return AtCmdResponse.ERROR;
            else if (str.Contains("NO DIALTONE")) return AtCmdResponse.NO_DIALTONE;
            else if (str.Contains("BUSY")) return AtCmdResponse.BUSY;
            else if (str.Contains("NO ANSWER")) return AtCmdResponse.NO_ANSWER;
            else return AtCmdResponse.EMPTY;
        }
        public AtCmdResponse Call(Stream stream,string tel)
        {
            if (null == stream) throw new ArgumentNullException("stream", "System.IO.Stream 对象不能为null。");
            if (string.IsNullOrEmpty(tel)) throw new ArgumentNullException("tel", "System.String 对象不能为null。");
            // For tel "5551234" this builds "ATD5551234;\r". The trailing semicolon marks a voice
            // call.
            string command = string.Format("ATD{0};\r", tel);
            byte[] bytes = new byte[command.Length];
            int i = 0;
            foreach(char c in command)
            {
                // A character above 255 makes Convert.ToByte throw OverflowException.
                bytes[i] = Convert.ToByte(c);
                i++;
            }
            AtCmdResponse response = AtCmdResponse.EMPTY;
            Array.Clear(buffer, 0, buffer.Length);
            IAsyncResult ar = stream.BeginWrite(bytes, 0, bytes.Length, new AsyncCallback(WriteCallback), stream);

            ar.AsyncWaitHandle.WaitOne();

            // When the write did not complete synchronously, no reply is parsed and EMPTY is
            // returned.
            if (ar.CompletedSynchronously)
            {
                // The whole 4096-byte buffer is decoded, zero bytes included; it was cleared before
                // this call, so only this reply is matched.
                string reply = Encoding.ASCII.GetString(buffer);

                if (reply.Length > 0)
                {
                    response = GetResponseFromStrings(reply);
                }
            }
            return response;
        }

        private void WriteCallback(IAsyncResult ar)
        {
            Stream stream = ar.AsyncState as Stream;
            if(stream != null)
            {
                // 结束异步写操作。
                stream.EndWrite(ar);

                // 开始读串口上的数据
                int data = stream.ReadByte();
                int i = 0;
                if (-1 != data)
                {
                    // Reads until the line that holds a known reply, the end of stream (-1) or a
                    // full buffer.
                    while (-1 != data && i < buffer.Length)
                    {

                        Debug.WriteLine(data.ToString());
                        buffer[i] = Convert.ToByte(data);
                        // The buffer is tested only when a newline arrives, and only bytes 0 to i
                        // are decoded. With "OK\r\n", the loop breaks at i = 3 and leaves the rest
                        // of the buffer zero.
                        if ('\n' == data && AtCmdResponse.EMPTY != GetResponseFromStrings(Encoding.ASCII.GetString(buffer, 0, i + 1))) break;
                        data = stream.ReadByte();
                        i++;
                    }
                }
            }
        }
        #endregion
    }
}
