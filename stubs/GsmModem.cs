using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace Mobile.Gsm
{
    /// <summary>
    /// Stand-in for a GSM modem on the end of a Stream. It takes the AT command written to it up to
    /// its carriage return and answers it: "OK" to a well-formed voice dial "ATD&lt;number&gt;;",
    /// "ERROR" to anything else. BeginWrite completes synchronously, and reads end with -1 once
    /// the answer is read, which is how Gsm.Call reads a reply.
    /// </summary>
    public class GsmModem : Stream
    {
        private readonly StringBuilder command = new StringBuilder();
        private MemoryStream answer = new MemoryStream();

        public override bool CanRead { get { return true; } }
        public override bool CanWrite { get { return true; } }
        public override bool CanSeek { get { return false; } }
        public override long Length { get { throw new NotSupportedException(); } }
        public override long Position { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }

        public override void Write(byte[] buffer, int offset, int count)
        {
            foreach (char c in Encoding.ASCII.GetString(buffer, offset, count))
            {
                if (c != '\r')
                {
                    command.Append(c);
                    continue;
                }
                string reply = Regex.IsMatch(command.ToString(), @"^ATD[0-9*#+]+;$", RegexOptions.IgnoreCase) ? "OK" : "ERROR";
                answer = new MemoryStream(Encoding.ASCII.GetBytes("\r\n" + reply + "\r\n"));
                command.Length = 0;
            }
        }

        public override int Read(byte[] buffer, int offset, int count)
        {
            return answer.Read(buffer, offset, count);
        }

        public override IAsyncResult BeginWrite(byte[] buffer, int offset, int count, AsyncCallback callback, object state)
        {
            Write(buffer, offset, count);
            IAsyncResult done = new Completed(state);
            if (callback != null) callback(done);
            return done;
        }

        public override void EndWrite(IAsyncResult asyncResult)
        {
        }

        public override void Flush()
        {
        }

        public override long Seek(long offset, SeekOrigin origin)
        {
            throw new NotSupportedException();
        }

        public override void SetLength(long value)
        {
            throw new NotSupportedException();
        }

        private class Completed : IAsyncResult
        {
            private readonly object state;

            public Completed(object state)
            {
                this.state = state;
            }

            public object AsyncState { get { return state; } }
            public WaitHandle AsyncWaitHandle { get { return new ManualResetEvent(true); } }
            public bool CompletedSynchronously { get { return true; } }
            public bool IsCompleted { get { return true; } }
        }
    }
}
