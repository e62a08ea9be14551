/*
 * Drives a TWAIN data source manager from an invisible form whose message loop also carries the
 * source's events. Once the form is shown, the manager is opened with the form as parent. Then
 * either the source names become output lines, or the named source is opened, configured and
 * enabled. From then on, window messages pass through PreFilterMessage to the source, and a
 * transfer-ready event starts a native image transfer that is saved as TIFF. Finish records the
 * exit code, unwinds the TWAIN states in reverse and closes the form, which ends Application.Run.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

namespace ScanView.Twain32
{
    internal enum TwainMode
    {
        Color,
        Gray,
        BlackWhite
    }

    internal sealed class TwainSession : Form, IMessageFilter
    {
        private const uint DG_CONTROL = 0x0001;
        private const uint DG_IMAGE = 0x0002;
        private const ushort DAT_CAPABILITY = 0x0001;
        private const ushort DAT_EVENT = 0x0002;
        private const ushort DAT_IDENTITY = 0x0003;
        private const ushort DAT_PARENT = 0x0004;
        private const ushort DAT_PENDINGXFERS = 0x0005;
        private const ushort DAT_STATUS = 0x0008;
        private const ushort DAT_USERINTERFACE = 0x0009;
        private const ushort DAT_IMAGELAYOUT = 0x0102;
        private const ushort DAT_IMAGENATIVEXFER = 0x0104;
        private const ushort MSG_GET = 0x0001;
        private const ushort MSG_GETFIRST = 0x0004;
        private const ushort MSG_GETNEXT = 0x0005;
        private const ushort MSG_SET = 0x0006;
        private const ushort MSG_OPENDSM = 0x0301;
        private const ushort MSG_CLOSEDSM = 0x0302;
        private const ushort MSG_OPENDS = 0x0401;
        private const ushort MSG_CLOSEDS = 0x0402;
        private const ushort MSG_DISABLEDS = 0x0501;
        private const ushort MSG_ENABLEDS = 0x0502;
        private const ushort MSG_PROCESSEVENT = 0x0601;
        private const ushort MSG_ENDXFER = 0x0701;
        private const ushort MSG_RESET = 0x0704;
        private const ushort MSG_XFERREADY = 0x0101;
        private const ushort MSG_CLOSEDSREQ = 0x0102;
        private const ushort MSG_CLOSEDSOK = 0x0103;
        private const ushort TWRC_SUCCESS = 0;
        private const ushort TWRC_CHECKSTATUS = 2;
        private const ushort TWRC_CANCEL = 3;
        private const ushort TWRC_DSEVENT = 4;
        private const ushort TWRC_XFERDONE = 6;
        private const ushort TWON_ONEVALUE = 5;
        private const ushort TWTY_INT16 = 1;
        private const ushort TWTY_UINT16 = 4;
        private const ushort TWTY_BOOL = 6;
        private const ushort TWTY_FIX32 = 7;
        private const ushort CAP_XFERCOUNT = 0x0001;
        private const ushort ICAP_PIXELTYPE = 0x0101;
        private const ushort ICAP_UNITS = 0x0102;
        private const ushort CAP_FEEDERENABLED = 0x1002;
        private const ushort CAP_INDICATORS = 0x100b;
        private const ushort ICAP_BRIGHTNESS = 0x1101;
        private const ushort ICAP_XRESOLUTION = 0x1118;
        private const ushort ICAP_YRESOLUTION = 0x1119;
        private const ushort TWPT_BW = 0;
        private const ushort TWPT_GRAY = 1;
        private const ushort TWPT_RGB = 2;
        private const ushort TWUN_INCHES = 0;

        /// <summary>
        /// The time allowed from construction until an image arrives. The watchdog enforces it only
        /// while the source shows no window of its own.
        /// </summary>
        private static readonly TimeSpan NoImageTimeout = TimeSpan.FromMinutes(2);

        /// <summary>
        /// Signature of DSM_Entry, the manager's single entry point. Every operation is selected by
        /// data group, data type and message, and the return value is a TWRC code.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Winapi)]
        private delegate ushort DsmEntryProc(IntPtr origin, IntPtr destination, uint group,
            ushort dataType, ushort message, IntPtr data);

        /// <summary>
        /// These structures use two-byte packing to match the TWAIN layout, and their strings are
        /// fixed 34-character fields.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwVersion
        {
            public ushort MajorNum;
            public ushort MinorNum;
            public ushort Language;
            public ushort Country;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)] public string Info;
        }

        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwIdentity
        {
            public uint Id;
            public TwVersion Version;
            public ushort ProtocolMajor;
            public ushort ProtocolMinor;
            public uint SupportedGroups;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)] public string Manufacturer;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)] public string ProductFamily;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 34)] public string ProductName;
        }

        /// <summary>
        /// Holds a single capability value, with Item carrying it packed into 32 bits (see
        /// ToFix32Bits).
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwOneValue { public ushort ItemType; public uint Item; }

        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwCapability { public ushort Cap; public ushort ConType; public IntPtr Container; }

        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwUserInterface { public ushort ShowUI; public ushort ModalUI; public IntPtr Parent; }

        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwEvent { public IntPtr Event; public ushort Message; }

        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwPendingXfers { public ushort Count; public uint EndOfJob; }

        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwStatus { public ushort ConditionCode; public ushort Reserved; }

        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwFix32 { public short Whole; public ushort Frac; }

        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwFrame { public TwFix32 Left, Top, Right, Bottom; }

        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        private struct TwImageLayout { public TwFrame Frame; public uint DocumentNumber, PageNumber, FrameNumber; }

        /// <summary>
        /// Win32 MSG layout, handed to the source inside TwEvent, with default packing.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct NativeMsg
        {
            public IntPtr Hwnd;
            public int Message;
            public IntPtr WParam;
            public IntPtr LParam;
            public int Time;
            public int X;
            public int Y;
        }

        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        private static extern IntPtr LoadLibrary(string fileName);

        [DllImport("kernel32.dll", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern IntPtr GetProcAddress(IntPtr module, string name);

        [DllImport("kernel32.dll")]
        private static extern bool FreeLibrary(IntPtr module);

        [DllImport("kernel32.dll")]
        private static extern IntPtr GlobalAlloc(uint flags, UIntPtr size);

        [DllImport("kernel32.dll")]
        private static extern IntPtr GlobalLock(IntPtr handle);

        [DllImport("kernel32.dll")]
        private static extern bool GlobalUnlock(IntPtr handle);

        [DllImport("kernel32.dll")]
        private static extern IntPtr GlobalFree(IntPtr handle);

        [DllImport("kernel32.dll")]
        private static extern UIntPtr GlobalSize(IntPtr handle);

        private readonly TwainRequest request;
        /// <summary>
        /// Checks for a cancel request and the no-image timeout every 200 ms on the UI thread.
        /// </summary>
        private readonly System.Windows.Forms.Timer watchdog = new System.Windows.Forms.Timer { Interval = 200 };
        private readonly DateTime started = DateTime.Now;
        /// <summary>
        /// Written by the stdin reader thread and read on the UI thread, hence volatile.
        /// </summary>
        private volatile bool cancelRequested;
        /// <summary>
        /// The watchdog does nothing while this is set.
        /// </summary>
        private bool transferring;
        /// <summary>
        /// Becomes true once the source shows its own window, which suspends the timeout.
        /// </summary>
        private bool showingUi;
        private IntPtr dsmModule;
        private DsmEntryProc dsm;
        private IntPtr appIdentity;
        private IntPtr sourceIdentity;
        /// <summary>
        /// These three flags record which TWAIN states were reached, so Finish undoes exactly those
        /// and in reverse order.
        /// </summary>
        private bool dsmOpen;
        private bool sourceOpen;
        private bool sourceEnabled;
        /// <summary>
        /// Makes Finish run once, and after it is set the filter and Transfer do nothing.
        /// </summary>
        private bool finished;

        public List<string> Output { get; } = new List<string>();
        public string Error { get; private set; }
        public int ExitCode { get; private set; } = TwainExitCode.Error;

        /// <summary>
        /// Application.Run shows the form, but it stays invisible: fully transparent, one pixel in
        /// size and placed off screen. It exists for its window handle and message loop.
        /// </summary>
        public TwainSession(TwainRequest request)
        {
            this.request = request;
            ShowInTaskbar = false;
            FormBorderStyle = FormBorderStyle.None;
            Opacity = 0;
            Size = new Size(1, 1);
            StartPosition = FormStartPosition.Manual;
            Location = new Point(-32000, -32000);
            Text = "ScanView TWAIN";
            watchdog.Tick += Watchdog_Tick;
        }

        /// <summary>
        /// Reads standard input on a background thread, so the reader never keeps the process
        /// alive. A line reading cancel, in any case and with surrounding blanks ignored, sets the
        /// flag that the watchdog and Transfer check. Reading stops at end of input or on an
        /// IOException.
        /// </summary>
        private void ListenForCancel()
        {
            new Thread(() =>
            {
                try
                {
                    string line;
                    while ((line = Console.In.ReadLine()) != null)
                        if (string.Equals(line.Trim(), "cancel", StringComparison.OrdinalIgnoreCase)) cancelRequested = true;
                }
                catch (IOException) { }
            })
            { IsBackground = true }.Start();
        }

        private void Watchdog_Tick(object sender, EventArgs e)
        {
            // A cancel is checked before the timeout, so it wins when both apply.
            if (finished || transferring) return;
            if (cancelRequested) Finish(TwainExitCode.Cancelled);
            else if (!showingUi && DateTime.Now - started > NoImageTimeout)
            {
                Error = "Der Scanner hat innerhalb von zwei Minuten kein Bild geliefert.";
                Finish(TwainExitCode.Error);
            }
        }

        /// <summary>
        /// TWAIN work starts here because the window handle exists and the loop is running. Any
        /// exception ends the session with its message as the error text.
        /// </summary>
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            try
            {
                // A manager that cannot be loaded or opened yields NoTwain, with the reason
                // already in Error.
                if (!OpenManager()) { Finish(TwainExitCode.NoTwain); return; }
                if (request.List) { ListSources(); Finish(TwainExitCode.Success); }
                else StartScan();
            }
            catch (Exception error) { Error = error.Message; Finish(TwainExitCode.Error); }
        }

        /// <summary>
        /// Loads the manager library that matches the process bitness, binds DSM_Entry and opens
        /// the manager with the form as parent. It returns false with Error set when any step
        /// fails.
        /// </summary>
        private bool OpenManager()
        {
            var dllName = IntPtr.Size == 8 ? "TWAINDSM.dll" : "twain_32.dll";
            dsmModule = LoadLibrary(dllName);
            if (dsmModule == IntPtr.Zero) { Error = dllName + " konnte nicht geladen werden."; return false; }
            var entry = GetProcAddress(dsmModule, "DSM_Entry");
            if (entry == IntPtr.Zero) { Error = dllName + ": DSM_Entry fehlt."; return false; }
            dsm = (DsmEntryProc)Marshal.GetDelegateForFunctionPointer(entry, typeof(DsmEntryProc));

            // The application identity is the origin of every later DSM call, so it stays
            // allocated until Dispose.
            appIdentity = Allocate(new TwIdentity
            {
                Version = new TwVersion { MajorNum = 1, MinorNum = 0, Language = 13, Country = 49, Info = "ScanView" },
                ProtocolMajor = 1, ProtocolMinor = 9,
                SupportedGroups = DG_IMAGE | DG_CONTROL,
                Manufacturer = "velrira", ProductFamily = "ScanView", ProductName = "ScanView"
            });
            // DAT_PARENT takes a pointer to the window handle rather than the handle itself. The
            // cell is freed once the call returns.
            var parent = Marshal.AllocHGlobal(IntPtr.Size);
            try
            {
                Marshal.WriteIntPtr(parent, Handle);
                var result = dsm(appIdentity, IntPtr.Zero, DG_CONTROL, DAT_PARENT, MSG_OPENDSM, parent);
                if (result != TWRC_SUCCESS) { Error = "TWAIN-Manager: OPENDSM fehlgeschlagen (" + result + ")."; return false; }
            }
            finally { Marshal.FreeHGlobal(parent); }
            dsmOpen = true;
            return true;
        }

        /// <summary>
        /// Walks the manager's source list with GETFIRST and then GETNEXT into one reused identity
        /// buffer, stopping at any result other than success. It drops entries whose product family
        /// contains On WIA or whose product name starts with WIA-.
        /// </summary>
        private List<TwIdentity> EnumerateSources()
        {
            var sources = new List<TwIdentity>();
            var identity = Allocate(new TwIdentity());
            try
            {
                var result = dsm(appIdentity, IntPtr.Zero, DG_CONTROL, DAT_IDENTITY, MSG_GETFIRST, identity);
                while (result == TWRC_SUCCESS)
                {
                    var s = Marshal.PtrToStructure<TwIdentity>(identity);
                    if ((s.ProductFamily ?? "").IndexOf("On WIA", StringComparison.OrdinalIgnoreCase) < 0
                        && !(s.ProductName ?? "").StartsWith("WIA-", StringComparison.OrdinalIgnoreCase))
                        sources.Add(s);
                    result = dsm(appIdentity, IntPtr.Zero, DG_CONTROL, DAT_IDENTITY, MSG_GETNEXT, identity);
                }
            }
            finally { Marshal.FreeHGlobal(identity); }
            return sources;
        }

        /// <summary>
        /// Produces one output line per source: the product name, a tab, then the manufacturer.
        /// </summary>
        private void ListSources() { foreach (var s in EnumerateSources()) Output.Add(s.ProductName + "\t" + s.Manufacturer); }

        /// <summary>
        /// Opens the first source whose product name matches the request case-insensitively, sets
        /// its capabilities and enables it. The image arrives later through PreFilterMessage, and
        /// failures end the session with SourceNotFound or Error.
        /// </summary>
        private void StartScan()
        {
            var sources = EnumerateSources();
            var index = sources.FindIndex(s => string.Equals(s.ProductName, request.Source, StringComparison.OrdinalIgnoreCase));
            if (index < 0) { Error = "TWAIN-Quelle nicht gefunden: " + request.Source; Finish(TwainExitCode.SourceNotFound); return; }
            // This native copy of the identity is used for every call to the source and is freed
            // in Dispose.
            sourceIdentity = Allocate(sources[index]);
            var result = dsm(appIdentity, IntPtr.Zero, DG_CONTROL, DAT_IDENTITY, MSG_OPENDS, sourceIdentity);
            if (result != TWRC_SUCCESS) { Error = "Die TWAIN-Quelle ließ sich nicht öffnen (" + result + ", Bedingung " + Condition() + ")."; Finish(TwainExitCode.Error); return; }
            sourceOpen = true;

            // Results of these capability calls are not checked, so a source that rejects one
            // keeps its own setting. Units are set to inches before the resolution and layout
            // values that are expressed in them.
            SetOneValue(CAP_XFERCOUNT, TWTY_INT16, 1);
            SetOneValue(ICAP_UNITS, TWTY_UINT16, TWUN_INCHES);
            var pixel = request.Mode == TwainMode.Gray ? TWPT_GRAY : (request.Mode == TwainMode.BlackWhite ? TWPT_BW : TWPT_RGB);
            SetOneValue(ICAP_PIXELTYPE, TWTY_UINT16, pixel);
            SetOneValue(ICAP_XRESOLUTION, TWTY_FIX32, ToFix32Bits(request.Dpi));
            SetOneValue(ICAP_YRESOLUTION, TWTY_FIX32, ToFix32Bits(request.Dpi));
            // Brightness -100..100 is scaled tenfold to the TWAIN range -1000..1000, e.g. -50
            // becomes -500.
            SetOneValue(ICAP_BRIGHTNESS, TWTY_FIX32, ToFix32Bits(request.Brightness * 10.0));
            SetOneValue(CAP_FEEDERENABLED, TWTY_BOOL, request.Feeder ? 1u : 0);
            SetOneValue(CAP_INDICATORS, TWTY_BOOL, 0);

            // The layout is sent only when both sizes are given. The frame starts at the top left
            // corner and millimetres become inches, e.g. 25.4 mm becomes 1.0, and the result is
            // not checked.
            if (request.AreaWidthMm != null && request.AreaHeightMm != null)
            {
                var w = request.AreaWidthMm.Value; var h = request.AreaHeightMm.Value;
                var layout = Allocate(new TwImageLayout
                {
                    Frame = new TwFrame { Left = ToFix32(0), Top = ToFix32(0), Right = ToFix32(w / 25.4), Bottom = ToFix32(h / 25.4) },
                    DocumentNumber = 1, PageNumber = 1, FrameNumber = 1
                });
                try { dsm(appIdentity, sourceIdentity, DG_IMAGE, DAT_IMAGELAYOUT, MSG_SET, layout); }
                finally { Marshal.FreeHGlobal(layout); }
            }

            // From here the filter forwards messages to the source, stdin is watched for cancel
            // and the watchdog runs. Finish stops the filter and the watchdog again.
            Application.AddMessageFilter(this);
            ListenForCancel();
            watchdog.Start();
            // Erst ohne eigenes Fenster versuchen; nur ein modaler Treiber braucht die Oberfläche.
            if (!EnableSource(false) && !EnableSource(true))
            {
                Error = "Die TWAIN-Quelle ließ sich nicht starten (Bedingung " + Condition() + ").";
                Finish(TwainExitCode.Error);
            }
        }

        /// <summary>
        /// Enables the source with or without its own window, parented to the form. On success it
        /// records whether a source window is showing and reports that as the output line ui. Any
        /// other result returns false so the caller can retry with a window.
        /// </summary>
        private bool EnableSource(bool showUi)
        {
            var ui = Allocate(new TwUserInterface { ShowUI = (ushort)(showUi ? 1 : 0), ModalUI = 0, Parent = Handle });
            try
            {
                var result = dsm(appIdentity, sourceIdentity, DG_CONTROL, DAT_USERINTERFACE, MSG_ENABLEDS, ui);
                // CHECKSTATUS is also accepted, since the source was enabled anyway; without a
                // window asked for, it means the source could not hide its own and shows it.
                if (result == TWRC_SUCCESS || result == TWRC_CHECKSTATUS)
                {
                    sourceEnabled = true;
                    showingUi = showUi || result == TWRC_CHECKSTATUS;
                    if (showingUi) Output.Add("ui");
                    return true;
                }
                return false;
            }
            finally { Marshal.FreeHGlobal(ui); }
        }

        /// <summary>
        /// While the source is enabled, each message is copied into a native MSG inside a TwEvent
        /// and handed to the source. A transfer-ready reply schedules Transfer, and a close request
        /// or close-OK schedules a Cancelled finish. BeginInvoke defers both until the filter has
        /// returned. The method returns true, so the message goes no further, only when the source
        /// claims it as its own event.
        /// </summary>
        public bool PreFilterMessage(ref Message m)
        {
            if (!sourceEnabled || finished) return false;
            var native = Allocate(new NativeMsg { Hwnd = m.HWnd, Message = m.Msg, WParam = m.WParam, LParam = m.LParam });
            var ev = Allocate(new TwEvent { Event = native });
            try
            {
                var result = dsm(appIdentity, sourceIdentity, DG_CONTROL, DAT_EVENT, MSG_PROCESSEVENT, ev);
                var message = Marshal.PtrToStructure<TwEvent>(ev).Message;
                if (message == MSG_XFERREADY) BeginInvoke((Action)Transfer);
                else if (message == MSG_CLOSEDSREQ || message == MSG_CLOSEDSOK)
                    BeginInvoke((Action)(() => Finish(TwainExitCode.Cancelled)));
                return result == TWRC_DSEVENT;
            }
            finally
            {
                Marshal.FreeHGlobal(ev);
                Marshal.FreeHGlobal(native);
            }
        }

        /// <summary>
        /// Fetches the image as a native DIB handle and ends the pending transfers before deciding
        /// the outcome. A cancel from the source or from stdin ends Cancelled. A zero handle or any
        /// result other than XFERDONE ends Error with the condition code. Otherwise the image is
        /// saved and the session ends Success.
        /// </summary>
        private void Transfer()
        {
            if (finished) return;
            var handle = Marshal.AllocHGlobal(IntPtr.Size);
            // The cell is prefilled with zero, so a source that writes no handle leaves dib at
            // zero.
            Marshal.WriteIntPtr(handle, IntPtr.Zero);
            transferring = true;
            ushort result;
            IntPtr dib;
            try
            {
                result = dsm(appIdentity, sourceIdentity, DG_IMAGE, DAT_IMAGENATIVEXFER, MSG_GET, handle);
                dib = Marshal.ReadIntPtr(handle);
            }
            finally
            {
                Marshal.FreeHGlobal(handle);
                transferring = false;
            }
            // This runs after every transfer attempt, whatever its result.
            EndTransfers();

            if (result == TWRC_CANCEL || cancelRequested)
            {
                if (dib != IntPtr.Zero) GlobalFree(dib);
                Finish(TwainExitCode.Cancelled);
                return;
            }
            if (result != TWRC_XFERDONE || dib == IntPtr.Zero)
            {
                Error = "Die Bildübertragung ist fehlgeschlagen (" + result + ", Bedingung " + Condition() + ").";
                Finish(TwainExitCode.Error);
                return;
            }
            try
            {
                SaveDibAsTiff(dib, request.OutputPath, request.Dpi);
                Finish(TwainExitCode.Success);
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException ||
                e is ArgumentException || e is ExternalException)
            {
                Error = "Das Bild konnte nicht gespeichert werden: " + e.Message;
                Finish(TwainExitCode.Error);
            }
            finally { GlobalFree(dib); }
        }

        /// <summary>
        /// Acknowledges the finished transfer. If the source still reports pending images, they are
        /// discarded with a reset, since only one image is taken.
        /// </summary>
        private void EndTransfers()
        {
            var pending = Allocate(new TwPendingXfers());
            try
            {
                dsm(appIdentity, sourceIdentity, DG_CONTROL, DAT_PENDINGXFERS, MSG_ENDXFER, pending);
                if (Marshal.PtrToStructure<TwPendingXfers>(pending).Count != 0)
                    dsm(appIdentity, sourceIdentity, DG_CONTROL, DAT_PENDINGXFERS, MSG_RESET, pending);
            }
            finally { Marshal.FreeHGlobal(pending); }
        }

        /// <summary>
        /// Copies the DIB out of its global memory block and prepends a 14-byte BITMAPFILEHEADER so
        /// GDI+ can decode it. It then sets the resolution and writes a TIFF, replacing any
        /// existing file at the path.
        /// </summary>
        private static void SaveDibAsTiff(IntPtr dib, string path, int fallbackDpi)
        {
            var size = (int)(ulong)GlobalSize(dib);
            var dibBytes = new byte[size];
            Marshal.Copy(GlobalLock(dib), dibBytes, 0, size);
            GlobalUnlock(dib);

            // GDI lädt nur DIB mit BITMAPFILEHEADER; die Farbtabelle im Pixelversatz zählt mit.
            var headerSize = BitConverter.ToInt32(dibBytes, 0);
            // These are BITMAPINFOHEADER fields: header size at offset 0, bit count at 14,
            // compression at 16, horizontal pixels per metre at 24 and colours used at 32.
            var bitCount = BitConverter.ToInt16(dibBytes, 14);
            var compression = BitConverter.ToInt32(dibBytes, 16);
            var xPels = BitConverter.ToInt32(dibBytes, 24);
            var used = BitConverter.ToInt32(dibBytes, 32);
            // The palette holds the colours-used count if given, otherwise 2 to the power of the
            // bit count for 8 bits or fewer, otherwise nothing. For example, 8 bits gives 256
            // entries, which is 1024 bytes.
            var colors = used != 0 ? used : (bitCount <= 8 ? 1 << bitCount : 0);
            // Compression 3 (bit fields) with a 40-byte header is followed by three 4-byte masks.
            // For 8-bit gray, 40 + 1024 = 1064, so the file offset written below is 1078; 24-bit
            // colour gives 54.
            var offset = headerSize + colors * 4 + (compression == 3 && headerSize == 40 ? 12 : 0);
            var file = new byte[14 + size];
            file[0] = (byte)'B';
            file[1] = (byte)'M';
            // The file size goes at offset 2 and the pixel offset at offset 10, both counted from
            // the start of the file header.
            BitConverter.GetBytes(file.Length).CopyTo(file, 2);
            BitConverter.GetBytes(14 + offset).CopyTo(file, 10);
            dibBytes.CopyTo(file, 14);

            using (var input = new MemoryStream(file))
            using (var bitmap = (Bitmap)Image.FromStream(input))
            {
                // Converts pixels per metre to dots per inch, e.g. 11811 × 0.0254 rounds to 300.
                // Without a value, the requested dpi is used.
                var dpi = xPels > 0 ? (float)Math.Round(xPels * 0.0254) : fallbackDpi;
                bitmap.SetResolution(dpi, dpi);
                if (File.Exists(path)) File.Delete(path);
                bitmap.Save(path, ImageFormat.Tiff);
            }
        }

        /// <summary>
        /// Sets one capability to a single value. The TwOneValue lives in a moveable,
        /// zero-initialised global block referenced from a TwCapability. Both are freed right after
        /// the call, and its result is ignored.
        /// </summary>
        private void SetOneValue(ushort capability, ushort itemType, uint value)
        {
            var container = GlobalAlloc(0x0042, (UIntPtr)(ulong)Marshal.SizeOf<TwOneValue>());
            Marshal.StructureToPtr(new TwOneValue { ItemType = itemType, Item = value }, GlobalLock(container), false);
            GlobalUnlock(container);
            var cap = Allocate(new TwCapability { Cap = capability, ConType = TWON_ONEVALUE, Container = container });
            try { dsm(appIdentity, sourceIdentity, DG_CONTROL, DAT_CAPABILITY, MSG_SET, cap); }
            finally { Marshal.FreeHGlobal(cap); GlobalFree(container); }
        }

        /// <summary>
        /// Asks for the condition code after a failure, from the source when it is open and from
        /// the manager otherwise. It is used only in error texts.
        /// </summary>
        private ushort Condition()
        {
            var status = Allocate(new TwStatus());
            try
            {
                dsm(appIdentity, sourceOpen ? sourceIdentity : IntPtr.Zero, DG_CONTROL, DAT_STATUS, MSG_GET, status);
                return Marshal.PtrToStructure<TwStatus>(status).ConditionCode;
            }
            finally { Marshal.FreeHGlobal(status); }
        }

        /// <summary>
        /// Floor keeps the fraction non-negative: 1.5 gives whole 1 and fraction 32768, and -0.25
        /// gives whole -1 and fraction 49152.
        /// </summary>
        private static TwFix32 ToFix32(double value)
        {
            int whole = (int)Math.Floor(value);
            return new TwFix32 { Whole = (short)whole, Frac = (ushort)Math.Round((value - whole) * 65536.0) };
        }

        /// <summary>
        /// Packs the value into the 32-bit Item with the whole part in the low 16 bits and the
        /// fraction in the high 16 bits, matching TW_FIX32 memory order. For example, 300 gives 300
        /// and -500 gives 65036.
        /// </summary>
        private static uint ToFix32Bits(double value)
        {
            var fix = ToFix32(value);
            return (ushort)fix.Whole | ((uint)fix.Frac << 16);
        }

        /// <summary>
        /// Copies a structure into newly allocated native memory. The caller owns the pointer and
        /// frees it with FreeHGlobal.
        /// </summary>
        private static IntPtr Allocate<T>(T value) where T : struct
        {
            var ptr = Marshal.AllocHGlobal(Marshal.SizeOf<T>());
            Marshal.StructureToPtr(value, ptr, false);
            return ptr;
        }

        /// <summary>
        /// Ends the session once: it records the exit code and stops the watchdog and message
        /// filter. It then disables the source, closes it and closes the manager, each only if that
        /// state was reached. Close is posted rather than called so the current handler returns
        /// first, and closing the form ends Application.Run.
        /// </summary>
        private void Finish(int exitCode)
        {
            if (finished) return;
            finished = true;
            ExitCode = exitCode;
            watchdog.Stop();
            Application.RemoveMessageFilter(this);
            if (sourceEnabled)
            {
                var ui = Allocate(new TwUserInterface { Parent = Handle });
                try { dsm(appIdentity, sourceIdentity, DG_CONTROL, DAT_USERINTERFACE, MSG_DISABLEDS, ui); }
                finally { Marshal.FreeHGlobal(ui); }
                sourceEnabled = false;
            }
            if (sourceOpen)
            {
                dsm(appIdentity, IntPtr.Zero, DG_CONTROL, DAT_IDENTITY, MSG_CLOSEDS, sourceIdentity);
                sourceOpen = false;
            }
            if (dsmOpen)
            {
                var parent = Marshal.AllocHGlobal(IntPtr.Size);
                Marshal.WriteIntPtr(parent, Handle);
                try { dsm(appIdentity, IntPtr.Zero, DG_CONTROL, DAT_PARENT, MSG_CLOSEDSM, parent); }
                finally { Marshal.FreeHGlobal(parent); }
                dsmOpen = false;
            }
            BeginInvoke((Action)Close);
        }

        /// <summary>
        /// Native memory and the manager library are released whether or not disposing is set. The
        /// identities live until here because the DSM calls in Finish still use them.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing) watchdog.Dispose();
            if (sourceIdentity != IntPtr.Zero) { Marshal.FreeHGlobal(sourceIdentity); sourceIdentity = IntPtr.Zero; }
            if (appIdentity != IntPtr.Zero) { Marshal.FreeHGlobal(appIdentity); appIdentity = IntPtr.Zero; }
            if (dsmModule != IntPtr.Zero) { FreeLibrary(dsmModule); dsmModule = IntPtr.Zero; }
            base.Dispose(disposing);
        }
    }
}
