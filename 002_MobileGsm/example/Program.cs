using System;
using Mobile.Gsm;

namespace GsmExample
{
    /// <summary>
    /// Dials the number given on the command line through both Gsm classes, against the GSM modem
    /// stand-in, and prints each reply.
    /// </summary>
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length != 1)
            {
                Console.Error.WriteLine("usage: GsmExample.exe <number>");
                return 2;
            }
            GsmModem modem = new GsmModem();
            try
            {
                Console.WriteLine("Mobile.Gsm.Gsm.Call:      {0}", new Gsm(modem).Call(modem, args[0]));
                Console.WriteLine("Mobile.Gsm.Call.Gsm.Call: {0}", Mobile.Gsm.Call.Gsm.Call(new GsmModem(), args[0]));
            }
            catch (ArgumentException e)
            {
                Console.Error.WriteLine(e.Message.Replace(Environment.NewLine, " "));
                return 1;
            }
            return 0;
        }
    }
}
