using System.Buffers;
using System.Drawing.Imaging;
using ScanView.Classes;
using Tesseract;

namespace ScanView.Forms;

/// <summary>
/// Output format of the scan.
/// </summary>
internal enum SaveFileType
{
    Pdf,
    PdfA,
    Jpeg,
    Png,
    Tiff
}
