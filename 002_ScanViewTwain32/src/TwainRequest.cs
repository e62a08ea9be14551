/*
 * Turns the command line into a request either to list TWAIN sources or to scan one page, and
 * names the exit codes the process returns. Parse returns null for anything it rejects, and Main
 * answers that with the usage text and BadArguments. Malformed numbers or a missing option value
 * throw instead, and Main reports those as a plain Error exit.
 */
using System;
using System.Globalization;

namespace ScanView.Twain32
{
    internal sealed class TwainRequest
    {
        public bool List { get; private set; }
        public string Source { get; private set; } = "";
        public string OutputPath { get; private set; } = "";
        public int Dpi { get; private set; } = 300;
        public TwainMode Mode { get; private set; }
        public double? AreaWidthMm { get; private set; }
        public double? AreaHeightMm { get; private set; }
        public int Brightness { get; private set; }
        public bool Feeder { get; private set; }

        public static TwainRequest Parse(string[] args)
        {
            if (args.Length == 0) return null;
            var request = new TwainRequest();
            if (string.Equals(args[0], "list", StringComparison.OrdinalIgnoreCase))
            {
                request.List = true;
                return request;
            }
            if (!string.Equals(args[0], "scan", StringComparison.OrdinalIgnoreCase)) return null;

            for (var i = 1; i < args.Length; i++)
            {
                // Option names are matched case-insensitively, and any unknown option makes the
                // whole command line invalid.
                switch (args[i].ToLowerInvariant())
                {
                    case "--source": request.Source = Next(); break;
                    case "--out": request.OutputPath = Next(); break;
                    case "--dpi": request.Dpi = int.Parse(Next(), CultureInfo.InvariantCulture); break;
                    case "--mode":
                        switch (Next().ToLowerInvariant())
                        {
                            case "gray": request.Mode = TwainMode.Gray; break;
                            case "bw": request.Mode = TwainMode.BlackWhite; break;
                            // Any mode other than gray or bw, including a misspelled one, falls
                            // back to colour.
                            default: request.Mode = TwainMode.Color; break;
                        }
                        break;
                    case "--area":
                        // Width and height are given in millimetres, separated by a comma, e.g.
                        // 210,297. A value without a comma throws when the second part is read.
                        var size = Next().Split(',');
                        request.AreaWidthMm = double.Parse(size[0], CultureInfo.InvariantCulture);
                        request.AreaHeightMm = double.Parse(size[1], CultureInfo.InvariantCulture);
                        break;
                    case "--brightness":
                        // Brightness is clamped to -100..100, so 250 becomes 100.
                        request.Brightness = Math.Max(-100, Math.Min(100, int.Parse(Next(), CultureInfo.InvariantCulture)));
                        break;
                    case "--feeder": request.Feeder = true; break;
                    default: return null;
                }

                // This local function consumes the following argument by advancing the loop index,
                // so the loop skips option values. It throws when the option is the last argument.
                string Next()
                {
                    if (i + 1 >= args.Length) throw new ArgumentException("Wert fehlt für " + args[i]);
                    return args[++i];
                }
            }

            // A scan needs both a source name and an output path.
            return string.IsNullOrEmpty(request.Source) || string.IsNullOrEmpty(request.OutputPath) ? null : request;
        }
    }

    internal static class TwainExitCode
    {
        public const int Success = 0;
        public const int Cancelled = 1;
        public const int Error = 2;
        public const int SourceNotFound = 3;
        public const int NoTwain = 4;
        public const int BadArguments = 5;
    }
}
