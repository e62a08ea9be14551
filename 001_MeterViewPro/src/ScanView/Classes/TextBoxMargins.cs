using System.Windows.Forms;

namespace ScanView.Classes
{
    /// <summary>
    /// Rand links und rechts in allen TextBox-Feldern unter einem Steuerelement.
    /// TextBox.Padding verschiebt die Schrift nicht, daher EM_SETMARGINS.
    /// </summary>
    internal static class TextBoxMargins
    {
        private const uint EM_SETMARGINS = 0x00D3;
        private const int EC_LEFTMARGIN = 0x0001;
        private const int EC_RIGHTMARGIN = 0x0002;

        public static void Apply(Control root)
        {
            // Reading Handle creates the window if needed. The margins live on that window and
            // must be set again if the handle is recreated.
            if (root is TextBox textBox)
            {
                int gap = textBox.LogicalToDeviceUnits(2); // 2 logische Pixel pro Seite
                NativeMethods.SendMessage(textBox.Handle, EM_SETMARGINS,
                    EC_LEFTMARGIN | EC_RIGHTMARGIN, gap | (gap << 16)); // LOWORD links, HIWORD rechts
                // Controls inside a TextBox are not visited.
                return;
            }
            foreach (Control child in root.Controls)
            {
                Apply(child);
            }
        }
    }
}
