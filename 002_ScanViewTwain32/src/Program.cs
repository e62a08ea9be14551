/*
 * Runs one TWAIN request in a hidden form and reports through the standard streams and the exit
 * code. Arguments are parsed, the session's message loop runs until the session closes itself, and
 * then its collected lines go to stdout, any error text to stderr, and its exit code is returned.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace ScanView.Twain32
{
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            // These writers use UTF-8 without a byte order mark and AutoFlush, so each line
            // reaches a reading process at once.
            var stdout = new StreamWriter(Console.OpenStandardOutput(), new UTF8Encoding(false)) { AutoFlush = true };
            var stderr = new StreamWriter(Console.OpenStandardError(), new UTF8Encoding(false)) { AutoFlush = true };
            try
            {
                var request = TwainRequest.Parse(args);
                if (request == null)
                {
                    stderr.WriteLine("Aufruf: Twain32.exe list | scan --source NAME --out DATEI [--dpi N] [--mode color|gray|bw] [--area B,H] [--brightness N] [--feeder]");
                    return TwainExitCode.BadArguments;
                }

                using (var session = new TwainSession(request))
                {
                    // This call blocks until the session closes its form, and all TWAIN work
                    // happens inside this loop.
                    Application.Run(session);
                    foreach (var line in session.Output) stdout.WriteLine(line);
                    if (session.Error != null) stderr.WriteLine(session.Error);
                    return session.ExitCode;
                }
            }
            catch (Exception e)
            {
                stderr.WriteLine(e.Message);
                return TwainExitCode.Error;
            }
        }
    }
}
