/*
 * Runs TWAIN scanning through a separate helper executable in the program folder, passing commands
 * as arguments and reading back its output and exit code. ListSources turns the source names from
 * the helper into prefixed ScannerInfo entries and caches them. Scan strips the prefix again,
 * builds the scan arguments and maps the exit code to the output path or to an error text. Both go
 * through RunHelper, which polls the helper, asks it to cancel over its input and kills it one
 * minute later if it has still not exited.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace ScanView.Classes
{
    /// <summary>
    /// TWAIN über ein 32-Bit-Hilfsprogramm (Twain32.exe) außerhalb des eigenen Prozesses.
    /// Das Hilfsprogramm kennt die Befehle
    ///   list  → je Zeile eine Quelle (Name, weitere Felder durch Tab getrennt)
    ///   scan  → schreibt die gescannte Seite in die angegebene Datei
    /// Abbruch mit „cancel“ auf der Eingabe statt eines Kills.
    /// </summary>
    internal static class TwainService
    {
        /// <summary>
        /// Marks the device ids handled here. IsTwainId tests for this prefix, and Scan removes it
        /// to get the source name.
        /// </summary>
        public const string IdPrefix = "twain:";

        private static string HelperPath => Path.Combine(AppContext.BaseDirectory, "Twain32.exe");


        // Rückgabewerte des Hilfsprogramms
        private const int ExitSuccess = 0;
        /// <summary>
        /// Any other exit code falls through to the generic driver error in Scan. This includes -1,
        /// which RunHelper returns when the helper could not be started.
        /// </summary>
        private const int ExitCancelled = 1;
        private const int ExitSourceNotFound = 3;
        private const int ExitNoTwain = 4;

        /// <summary>Ergebnis des letzten ListSources-Aufrufs - false bei fehlendem Hilfsprogramm oder Fehler.</summary>
        public static bool LastListSucceeded { get; private set; }

        /// <summary>
        /// ListSources sets this even when the list is empty or the helper failed. Later calls
        /// return that cached result until refresh is true or Scan clears it.
        /// </summary>
        private static List<ScannerInfo>? cachedSources;


        public static bool IsTwainId(string id) => id != null && id.StartsWith(IdPrefix, StringComparison.Ordinal);

        public static List<ScannerInfo> ListSources(bool refresh = false)
        {
            if (cachedSources != null && !refresh)
            {
                return cachedSources;
            }
            List<ScannerInfo> list = new();
            LastListSucceeded = false;
            if (File.Exists(HelperPath))
            {
                (int? exit, string output, _) = RunHelper(new[] { "list" }, TimeSpan.FromSeconds(20), null);
                if (exit == ExitSuccess)
                {
                    LastListSucceeded = true;
                    foreach (string line in output.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries))
                    {
                        // Only the text before the first tab counts. A line "Flatbed\tx" becomes
                        // id twain:Flatbed with display name "Flatbed (TWAIN)", and blank names
                        // are skipped.
                        string name = line.Split('\t')[0].Trim();
                        if (name.Length > 0)
                        {
                            list.Add(new ScannerInfo(IdPrefix + name, name + " (TWAIN)"));
                        }
                    }
                }
            }
            cachedSources = list;
            return list;
        }

        /// <summary>
        /// Eine Seite scannen – das Ergebnis landet in <paramref name="path"/>.
        /// <para>colorIntent: 2 = Graustufen, 4 = Schwarzweiß, sonst Farbe.</para>
        /// <para>areaMm: Breite×Höhe in Millimetern, null = ohne Bereichsangabe.</para>
        /// <para>brightnessPercent: Helligkeit in Prozent, wird immer übergeben.</para>
        /// <para>useFeeder: den Vorlageneinzug (ADF) statt des Glases.</para>
        /// <para>progress: wird beim Warten mit -1 aufgerufen; false bricht den Scan ab.</para>
        /// </summary>
        public static string Scan(string deviceId, string path, int dpi, int colorIntent,
            SizeF? areaMm, int brightnessPercent, bool useFeeder, Func<int, bool> progress, out string error)
        {
            error = null;
            if (!File.Exists(HelperPath))
            {
                error = Lng.T("Das Hilfsprogramm Twain32.exe fehlt im Programmordner – bitte ScanView neu installieren.");
                return null;
            }
            // For device id twain:Flatbed the helper receives --source Flatbed. Dpi and brightness
            // are written with invariant digits, and the colour intent maps 2 to gray, 4 to bw and
            // anything else to color.
            List<string> arguments = new()
            {
                "scan",
                "--source", deviceId.Substring(IdPrefix.Length),
                "--out", path,
                "--dpi", dpi.ToString(CultureInfo.InvariantCulture),
                "--mode", colorIntent switch { 2 => "gray", 4 => "bw", _ => "color" },
                "--brightness", brightnessPercent.ToString(CultureInfo.InvariantCulture)
            };
            if (areaMm.HasValue)
            {
                // An area of 210×297 mm is sent as --area 210,297. The invariant culture keeps a
                // decimal separator from becoming a comma that would clash with the comma between
                // the two values.
                arguments.AddRange(new[] { "--area", string.Format(CultureInfo.InvariantCulture, "{0},{1}", areaMm.Value.Width, areaMm.Value.Height) });
            }
            if (useFeeder)
            {
                arguments.Add("--feeder");
            }
            (int? exit, _, var log) = RunHelper(arguments, Timeout.InfiniteTimeSpan, progress == null ? null : (() => progress(-1)));
            switch (exit)
            {
                // If the exit code is 0 but the output file is missing, the case falls through to
                // default. With blank error output, that case then reports the code 0.
                case ExitSuccess when File.Exists(path):
                    return path;
                case ExitCancelled:
                // RunHelper returns null after it had to kill the helper following a cancel
                // request. This is treated like a cancelled scan and sets no error text.
                case null:
                    return null; // auf Wunsch abgebrochen
                case ExitSourceNotFound:
                    cachedSources = null; // die Geräteliste ist nicht mehr aktuell
                    error = Lng.T("Der gewählte Scanner wurde nicht gefunden. Ist er angeschlossen und eingeschaltet?");
                    return null;
                case ExitNoTwain:
                    error = Lng.T("Der TWAIN-Manager von Windows konnte nicht geladen werden.");
                    return null;
                default:
                    error = string.Format(Lng.T("Der TWAIN-Treiber meldet einen Fehler: {0}"), log.Trim().Length > 0 ? log.Trim() : exit.ToString());
                    return null;
            }
        }

        /// <returns>Rückgabewert (null, wenn das Hilfsprogramm nach einem Abbruch beendet werden musste;
        /// -1, wenn es nicht gestartet werden konnte), Standardausgabe und Fehlerausgabe.</returns>
        private static (int? exit, string output, string error) RunHelper(IEnumerable<string> arguments, TimeSpan timeout, Func<bool> keepWaiting)
        {
            ProcessStartInfo psi = new(HelperPath)
            {
                UseShellExecute = false,
                CreateNoWindow = true,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                StandardOutputEncoding = Encoding.UTF8,
                StandardErrorEncoding = Encoding.UTF8,
                WorkingDirectory = AppContext.BaseDirectory
            };
            foreach (string argument in arguments)
            {
                psi.ArgumentList.Add(argument);
            }
            try
            {
                using Process process = Process.Start(psi);
                // Both streams are drained in the background while the loop waits, so a helper
                // that fills a pipe buffer cannot stall before it exits.
                Task<string> outputReader = process.StandardOutput.ReadToEndAsync();
                Task<string> errorReader = process.StandardError.ReadToEndAsync();
                Stopwatch watch = Stopwatch.StartNew();
                TimeSpan? cancelledAt = null;
                // Each 100 ms without an exit calls keepWaiting once. The cancel line is written
                // only the first time keepWaiting returns false or the timeout passes.
                while (!process.WaitForExit(100))
                {
                    bool keepGoing = keepWaiting?.Invoke() ?? true;
                    if (!cancelledAt.HasValue && (!keepGoing || (timeout != Timeout.InfiniteTimeSpan && watch.Elapsed > timeout)))
                    {
                        cancelledAt = watch.Elapsed;
                        try { process.StandardInput.WriteLine("cancel"); process.StandardInput.Flush(); } catch (IOException) { }
                    }
                    // The helper is killed one minute after the cancel request. The
                    // InvalidOperationException that Kill throws when the process has already
                    // ended is ignored.
                    if (cancelledAt.HasValue && watch.Elapsed - cancelledAt.Value > TimeSpan.FromMinutes(1))
                    {
                        try { process.Kill(); } catch (InvalidOperationException) { }
                        process.WaitForExit();
                        return (null, outputReader.Result, errorReader.Result);
                    }
                }
                process.WaitForExit();
                return (process.ExitCode, outputReader.Result, errorReader.Result);
            }
            catch (Exception ex) when (ex is Win32Exception or InvalidOperationException)
            {
                // A failed start yields exit code -1 with the exception message as error text,
                // which Scan reports through its default case.
                return (-1, string.Empty, ex.Message);
            }
        }
    }
}
