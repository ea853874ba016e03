/*
 * Checks the two Gsm call paths, the instance Gsm.Call and the static Call.Gsm.Call, against
 * GsmModem, which answers OK to a well-formed dial and ERROR to anything else. A second modem,
 * EndlessModem, never reports end of stream, so a call can only finish by recognising the result
 * line in the reply. The remaining facts pin how reply text maps to AtCmdResponse and which null
 * or empty arguments throw.
 */
using System;
using System.IO;
using System.Text;
using Mobile.Gsm;
using Xunit;

namespace MobileGsm.Tests
{
    /// <summary>
    /// Dialling a number through both Gsm classes against the modem stand-in, then the reply
    /// rules and the argument checks.
    /// </summary>
    public class GsmTests
    {
        [Fact]
        public void DialsThroughBothClassesAndReadsTheModemsReply()
        {
            GsmModem modem = new GsmModem();
            // The same modem object is both the constructor argument and the stream the call is
            // written to.
            Assert.Equal(AtCmdResponse.OK, new Gsm(modem).Call(modem, "10086"));
            Assert.Equal(AtCmdResponse.OK, Mobile.Gsm.Call.Gsm.Call(new GsmModem(), "10086"));
            // The semicolon inside the number makes the dial command ill-formed, so the modem
            // answers ERROR.
            Assert.Equal(AtCmdResponse.ERROR, Mobile.Gsm.Call.Gsm.Call(new GsmModem(), "10;086"));
        }

        [Fact]
        public void EachCallReadsItsOwnReplyUpToItsResultLine()
        {
            // One Gsm instance and one modem serve four calls, so each reply must be read only up
            // to its own result line.
            EndlessModem modem = new EndlessModem();
            Gsm gsm = new Gsm(modem);
            modem.Reply = "\r\n+CLIP: \"10086\",129\r\n\r\nRING\r\n";
            // The +CLIP line comes before RING and must not decide the result.
            Assert.Equal(AtCmdResponse.RING, gsm.Call(modem, "10086"));
            modem.Reply = "\r\nBUSY\r\n";
            Assert.Equal(AtCmdResponse.BUSY, gsm.Call(modem, "10086"));
            modem.Reply = "\r\n+CLIP: \"10086\",129\r\n\r\nRING\r\n";
            Assert.Equal(AtCmdResponse.RING, Mobile.Gsm.Call.Gsm.Call(modem, "10086"));
            modem.Reply = "\r\nBUSY\r\n";
            Assert.Equal(AtCmdResponse.BUSY, Mobile.Gsm.Call.Gsm.Call(modem, "10086"));
        }

        [Fact]
        public void RepliesMapInTheirOrderAndTheFirstMatchWins()
        {
            Assert.Equal(AtCmdResponse.OK, Gsm.GetResponseFromStrings("\r\nok\r\n"));
            // "ERROR OK" maps to OK, so OK is matched ahead of ERROR; "ok" shows the match ignores
            // case.
            Assert.Equal(AtCmdResponse.OK, Gsm.GetResponseFromStrings("ERROR OK"));
            Assert.Equal(AtCmdResponse.CONNECT, Gsm.GetResponseFromStrings("CONNECT 9600"));
            Assert.Equal(AtCmdResponse.RING, Gsm.GetResponseFromStrings("RING"));
            Assert.Equal(AtCmdResponse.NO_CARRIER, Gsm.GetResponseFromStrings("NO CARRIER"));
            // An extended error text that contains ERROR still maps to ERROR, and empty text maps
            // to EMPTY.
            Assert.Equal(AtCmdResponse.ERROR, Gsm.GetResponseFromStrings("+CME ERROR: 3"));
            Assert.Equal(AtCmdResponse.NO_DIALTONE, Gsm.GetResponseFromStrings("NO DIALTONE"));
            Assert.Equal(AtCmdResponse.BUSY, Gsm.GetResponseFromStrings("BUSY"));
            Assert.Equal(AtCmdResponse.NO_ANSWER, Gsm.GetResponseFromStrings("NO ANSWER"));
            Assert.Equal(AtCmdResponse.EMPTY, Gsm.GetResponseFromStrings(""));
        }

        [Fact]
        public void ANullStreamOrAnEmptyNumberThrows()
        {
            GsmModem modem = new GsmModem();
            Assert.Throws<ArgumentNullException>(() => new Gsm(modem).Call(null, "10086"));
            // An empty number throws ArgumentNullException too, not only null.
            Assert.Throws<ArgumentNullException>(() => new Gsm(modem).Call(modem, ""));
            Assert.Throws<ArgumentNullException>(() => Mobile.Gsm.Call.Gsm.Call(null, "10086"));
            Assert.Throws<ArgumentNullException>(() => Mobile.Gsm.Call.Gsm.Call(modem, null));
        }

        /// <summary>
        /// A modem on a line that never reports end of stream: after its reply it sends NUL bytes.
        /// </summary>
        private class EndlessModem : GsmModem
        {
            /// <summary>
            /// Set before each call; each write restarts the reply from its first byte.
            /// </summary>
            public string Reply;
            private MemoryStream line;

            /// <summary>
            /// The bytes written are ignored, and BeginWrite in GsmModem calls this override, so
            /// every command gets Reply back.
            /// </summary>
            public override void Write(byte[] buffer, int offset, int count)
            {
                line = new MemoryStream(Encoding.ASCII.GetBytes(Reply));
            }

            public override int Read(byte[] buffer, int offset, int count)
            {
                // Reads give one byte at a time and return NUL once the reply is used up, so a
                // read never returns 0 and end of stream never comes.
                if (0 == line.Read(buffer, offset, 1)) buffer[offset] = 0;
                return 1;
            }
        }
    }
}
