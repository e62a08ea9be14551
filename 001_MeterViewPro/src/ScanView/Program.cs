using ScanView.Classes;
using ScanView.Forms;

namespace ScanView;

static class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        bool selfTest = args.Contains("--selftest");
        // /StiDevice:<id> arrives when Windows starts us for a WIA/STI scan event
        string? sti = args.FirstOrDefault(a => a.StartsWith("/StiDevice:", StringComparison.OrdinalIgnoreCase));
        string? stiDevice = sti?.Substring("/StiDevice:".Length);
        // already running (this instance holds the mutex)? hand the event to it and go away
        using var instance = new Mutex(true, "{6D3A9C0E-52B7-4F81-9A45-C1E87D204B6A}", out bool firstInstance);
        // A self-test starts its own window even while another copy holds the mutex, so it never
        // signals that copy.
        if (firstInstance || selfTest)
        {
            ApplicationConfiguration.Initialize();
            Application.Run(new MainForm(selfTest, stiDevice));
        }
        else
        {
            // Only a launch carrying a device asks the running copy to scan; a plain launch just
            // asks it to show itself.
            NativeMethods.PostMessage(0xFFFF,
                stiDevice != null ? NativeMethods.WM_SCANSCANVIEW : NativeMethods.WM_SHOWSCANVIEW, 0, 0);
        }
    }
}
