/*
 * Handles left-button presses itself. When a second press falls within the system double-click
 * time and area of the first, it sets the slider to 0 and does not pass that press on, so the base
 * control never moves the thumb for it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ScanView.Classes
{
    /// <summary>
    /// Ein Schieberegler, der bei einem Doppelklick auf den Wert 0 zurückspringt.
    /// </summary>
    internal sealed class ResetTrackBar : TrackBar
    {
        private const int WM_LBUTTONDOWN = 0x0201;

        /// <summary>Tickzahl des letzten Klicks in Millisekunden.</summary>
        private int lastClickTick = int.MinValue;

        private Point lastClickPoint;

        protected override void WndProc(ref Message m)
        {
            if (m.Msg == WM_LBUTTONDOWN)
            {
                // X and Y come from the low and high words of LParam. They are cast to short so
                // that positions left of or above the control stay negative.
                Point point = new((short)(m.LParam & 0xFFFF), (short)((m.LParam >> 16) & 0xFFFF));
                int tick = Environment.TickCount;
                Size doubleClick = SystemInformation.DoubleClickSize;
                // With a DoubleClickSize of 4×4, the second press may drift at most 2 pixels on
                // each axis. int.MinValue means that no first press is pending, and it is set
                // again after a match so that a third press starts a new pair.
                if (lastClickTick != int.MinValue &&
                    tick - lastClickTick <= SystemInformation.DoubleClickTime &&
                    Math.Abs(point.X - lastClickPoint.X) <= doubleClick.Width / 2 &&
                    Math.Abs(point.Y - lastClickPoint.Y) <= doubleClick.Height / 2)
                {
                    // zweiter Klick eines Doppelklicks
                    lastClickTick = int.MinValue;
                    Value = 0;
                    return;
                }
                lastClickTick = tick;
                lastClickPoint = point;
            }
            base.WndProc(ref m);
        }
    }
}
