/*
 * Opens the printer driver's own properties dialog over the DEVMODE of the given settings, and
 * writes the edited DEVMODE back into the settings only when the dialog closes with OK.
 */
using System;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace ScanView.Classes
{
    /// <summary>
    /// Zeigt den Eigenschaftendialog des Druckertreibers für die gewählten
    /// Druckereinstellungen und übernimmt die Änderungen, wenn er mit OK schließt.
    /// </summary>
    internal static class PrinterDialog
    {
        private const int DM_OUT_BUFFER = 2;
        private const int DM_IN_PROMPT = 4;
        private const int DM_IN_BUFFER = 8;
        private const int IDOK = 1;

        public static bool ShowProperties(IWin32Window owner, PrinterSettings printerSettings)
        {
            // Starts at zero so that the finally block frees only a handle that was actually
            // obtained.
            IntPtr devmode = IntPtr.Zero;
            try
            {
                devmode = printerSettings.GetHdevmode();
                IntPtr locked = NativeMethods.GlobalLock(devmode);
                // One locked buffer is used for both input and output, so the dialog starts from
                // the current settings and writes its changes over them in place. A missing owner
                // passes handle 0.
                int result = NativeMethods.DocumentProperties(owner?.Handle ?? 0, 0,
                    printerSettings.PrinterName, locked, locked, DM_IN_BUFFER | DM_IN_PROMPT | DM_OUT_BUFFER);
                NativeMethods.GlobalUnlock(devmode);
                if (result != IDOK)
                {
                    return false;
                }
                printerSettings.SetHdevmode(devmode);
                return true;
            }
            catch (InvalidPrinterException)
            {
                return false;
            }
            finally
            {
                if (devmode != IntPtr.Zero)
                {
                    NativeMethods.GlobalFree(devmode);
                }
            }
        }
    }
}
