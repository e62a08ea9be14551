using System.Windows.Forms;

namespace ScanView.Classes
{
    /// <summary>
    /// Das Vorschau-Band: ein FlowLayoutPanel, das den Fokus bekommen darf.
    /// </summary>
    internal sealed class PageFlowPanel : FlowLayoutPanel
    {
        public PageFlowPanel()
        {
            // Panels are not selectable by default, so without this the strip cannot take keyboard
            // focus.
            SetStyle(ControlStyles.Selectable, true);
            TabStop = true;
        }
    }
}
