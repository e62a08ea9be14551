/*
 * Pulls a scanned page from a WIA item as a banded memory transfer, reassembles the received
 * device-independent bitmap and writes it as a TIFF. TransferToTiff wraps the item's COM pointer
 * and hands a Collector to IdtGetBandedData, and the driver calls Collector back for each band.
 * Collector places every band at its reported offset in one shared MemoryStream and forwards a
 * progress percentage. After the transfer returns, SaveAsTiff puts a BMP file header in front of
 * the collected DIB so GDI+ can decode it, then sets the resolution and saves.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.Marshalling;

namespace ScanView.Classes;

/// <summary>
/// Transfers pages through WIA_FORMAT_MEMORY_BMP callback transfers and saves
/// the received bitmap as TIFF.  Implemented with .NET source-generated COM
/// interop, so native AOT or trimming will not remove the callback methods.
/// </summary>
internal static class WiaMemoryTransfer
{
    public const string FormatMemoryBmp = "{B96B3CAA-0728-11D3-9D7B-0000F81EF32E}";
    public const int TymedCallback = 128;

    private const int ItMsgDataHeader = 1;
    private const int ItMsgData = 2;

    private static readonly StrategyBasedComWrappers ComWrappersInstance = new();

    public static bool TransferToTiff(object wiaItem, string path, int fallbackDpi,
        Func<int, bool>? progress)
    {
        // The source-generated wrapper keeps its own reference to the COM object, so the reference
        // added here is released in the finally block even when the cast fails.
        nint source = Marshal.GetIUnknownForObject(wiaItem);
        IWiaDataTransfer transfer;
        try
        {
            transfer = (IWiaDataTransfer)ComWrappersInstance.GetOrCreateObjectForComInstance(
                source, CreateObjectFlags.None);
        }
        finally
        {
            Marshal.Release(source);
        }

        var collector = new Collector(progress);
        // Size is the struct's own byte count: seven 4-byte fields, so 28. Bands are requested in
        // 0x40000-byte (256 KiB) buffers with double buffering on.
        var info = new WiaDataTransferInfo
        {
            Size = (uint)Marshal.SizeOf<WiaDataTransferInfo>(),
            BufferSize = 0x40000,
            DoubleBuffer = 1,
        };

        int hresult = transfer.IdtGetBandedData(ref info, collector);
        // Cancelled is checked before the HRESULT, so a transfer stopped by the progress callback
        // returns false instead of throwing.
        if (collector.Cancelled)
        {
            return false;
        }
        Marshal.ThrowExceptionForHR(hresult);
        SaveAsTiff(collector.Data.ToArray(), path, fallbackDpi);
        return true;
    }

    private static void SaveAsTiff(byte[] dib, string path, int fallbackDpi)
    {
        // 40 bytes is the size of a BITMAPINFOHEADER; fewer bytes cannot hold the fields read
        // below.
        if (dib.Length < 40)
        {
            throw new InvalidOperationException(Lng.T("Der Scanner hat kein Bild geliefert."));
        }

        int headerSize = BitConverter.ToInt32(dib, 0);
        int width = BitConverter.ToInt32(dib, 4);
        int height = BitConverter.ToInt32(dib, 8);
        int bitCount = BitConverter.ToInt16(dib, 14);
        int compression = BitConverter.ToInt32(dib, 16);
        int xPelsPerMeter = BitConverter.ToInt32(dib, 24);
        int colorsUsed = BitConverter.ToInt32(dib, 32);
        int colorCount = colorsUsed != 0 ? colorsUsed : (bitCount <= 8 ? 1 << bitCount : 0);
        // Pixel data starts after the header and the color table, which takes 4 bytes per entry.
        // Three 4-byte bitfield masks are added when compression is 3 with a 40-byte header.
        // Example: 8-bit with colorsUsed 0 gives 256 colors and an offset of 40 + 1024 = 1064;
        // 24-bit gives 40.
        int pixelOffset = headerSize + colorCount * 4 + (compression == 3 && headerSize == 40 ? 12 : 0);
        if (height == 0 && width > 0)
        {
            // A height of 0 means the page length was not known in advance.
            // Calculate the negative height from the DIB size.
            int rowBytes = ((width * bitCount + 31) / 32) * 4;
            // Rows are padded to 4 bytes, so width 100 at 24 bits gives (2400+31)/32*4 = 300
            // bytes. With 15000 pixel bytes the height becomes -50, and the negative sign marks
            // the rows as stored top-down.
            BitConverter.GetBytes(-((dib.Length - pixelOffset) / rowBytes)).CopyTo(dib, 8);
        }

        // Image.FromStream needs a BMP file header, so wrap the DIB into an in-memory BMP file.
        byte[] bmpFile = new byte[14 + dib.Length];
        bmpFile[0] = (byte)'B';
        bmpFile[1] = (byte)'M';
        // Bytes 2–5 hold the total file size. Bytes 10–13 hold the pixel data's offset from the
        // file start, which is the DIB pixel offset plus the 14-byte file header.
        BitConverter.GetBytes(bmpFile.Length).CopyTo(bmpFile, 2);
        BitConverter.GetBytes(14 + pixelOffset).CopyTo(bmpFile, 10);
        dib.CopyTo(bmpFile, 14);

        using var wrapper = new MemoryStream(bmpFile);
        using var bmp = (Bitmap)Image.FromStream(wrapper);
        // Pixels per meter are converted with 0.0254 m per inch, so 11811 gives 300 dpi. Without a
        // value in the header, the caller's fallbackDpi is used.
        float dpi = xPelsPerMeter > 0 ? (float)Math.Round(xPelsPerMeter * 0.0254) : fallbackDpi;
        bmp.SetResolution(dpi, dpi);
        if (File.Exists(path))
        {
            File.Delete(path);
        }
        bmp.Save(path, ImageFormat.Tiff);
    }

    /// <summary>
    /// Sequential layout keeps the field order and packing matching the native transfer-info
    /// structure passed by ref to IdtGetBandedData.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct WiaDataTransferInfo
    {
        public uint Size;
        public uint Section;
        public uint BufferSize;
        public int DoubleBuffer;
        public uint Reserved1;
        public uint Reserved2;
        public uint Reserved3;
    }

    [GeneratedComInterface]
    [Guid("a6cef998-a5b0-11d2-a08f-00c04f72dc3c")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal partial interface IWiaDataTransfer
    {
        /// <summary>
        /// Members must stay in this order because the generated interop maps them to vtable slots
        /// by declaration order. PreserveSig returns the HRESULT instead of throwing.
        /// </summary>
        [PreserveSig]
        int IdtGetData(nint medium, IWiaDataCallback callback);
        [PreserveSig]
        int IdtGetBandedData(ref WiaDataTransferInfo info, IWiaDataCallback callback);
        [PreserveSig]
        int IdtQueryGetData(nint formatInfo);
        [PreserveSig]
        int IdtEnumWIA_FORMAT_INFO(out nint enumerator);
        [PreserveSig]
        int IdtGetExtendedTransferInfo(nint info);
    }

    [GeneratedComInterface]
    [Guid("a558a866-a5b0-11d2-a08f-00c04f72dc3c")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal partial interface IWiaDataCallback
    {
        [PreserveSig]
        int BandedDataCallback(int message, int status, int percentComplete,
            int offset, int length, int reserved, int resLength, nint buffer);
    }

    [GeneratedComClass]
    internal sealed partial class Collector : IWiaDataCallback
    {
        private readonly Func<int, bool>? progress;
        /// <summary>
        /// Total byte count announced in the header message. It stays 0 when no header arrives,
        /// which turns off the computed percentage.
        /// </summary>
        private long expected;
        /// <summary>
        /// Highest percentage reported so far, so progress never moves backward.
        /// </summary>
        private int shownPercent;

        public Collector(Func<int, bool>? progress)
        {
            this.progress = progress;
        }

        public MemoryStream Data { get; } = new();

        public bool Cancelled { get; private set; }

        public int BandedDataCallback(int message, int status, int percentComplete,
            int offset, int length, int reserved, int resLength, nint buffer)
        {
            if (message == ItMsgDataHeader && buffer != IntPtr.Zero)
            {
                // The header's buffer size at offset 20 is the expected total size.
                expected = Marshal.ReadInt32(buffer, 20);
            }
            if (message == ItMsgData && length > 0)
            {
                byte[] data = new byte[length];
                Marshal.Copy(buffer, data, 0, length);
                // Bands are written at their reported offset rather than appended, so the stream
                // length grows to the highest offset plus length.
                Data.Position = offset;
                Data.Write(data, 0, length);
            }
            // When the driver reports no percentage, derive a forward-only
            // percentage from the received bytes instead.
            int computed = percentComplete > 0 || expected <= 0
                ? percentComplete
                : (int)(Data.Length * 100 / expected);
            shownPercent = Math.Max(shownPercent, Math.Clamp(computed, 0, 100));
            // With no progress delegate, the null-conditional yields null, which is not false, so
            // the transfer continues.
            if (progress?.Invoke(shownPercent) == false)
            {
                Cancelled = true;
                return 1; // S_FALSE, transfer cancelled
            }
            return 0; // S_OK
        }
    }
}
