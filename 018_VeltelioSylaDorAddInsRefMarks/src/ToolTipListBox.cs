/*
 * A ListBox that sets a tooltip whenever the mouse moves over an item. After SetTooltipType(0) or
 * SetTooltipType(1), the tip is a fixed localized description of the distance view or the XYZ
 * view. With any other type, the tip is the item's own text. The class also declares Win32
 * functions for measuring text in a device context.
 */
using System.Windows.Forms;

namespace Veltelio.SylaDor.AddIns.RefMarks
{
    public class ToolTipListBox : ListBox
    {
        public struct SIZE
        {
            public int cx;
            public int cy;
        };

        [System.Runtime.InteropServices.DllImport("gdi32.dll")]
        public static extern int GetTextExtentPoint32(System.IntPtr hdc, string str, int len, ref SIZE size);
        [System.Runtime.InteropServices.DllImport("user32.dll")]
        public static extern System.IntPtr GetDC(System.IntPtr hWnd);
        [System.Runtime.InteropServices.DllImport("user32.dll")]
        public static extern int ReleaseDC(System.IntPtr hWnd, System.IntPtr hdc);

        private ToolTip m_tp = new ToolTip();
        private int m_lastIndex = -1;
        private int m_tooltipType;

        public ToolTipListBox()
        {
            // The tip appears after half a second, reappears after half a second when moving
            // between items, and hides after three seconds.
            m_tp.InitialDelay = 500;
            m_tp.ReshowDelay = 500;
            m_tp.AutoPopDelay = 3000;
            m_tp.Active = true;

        }

        protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
        {
            // Get the index of the item the mouse is below.
            int index = IndexFromPoint(e.X, e.Y);
            // Nothing is updated over empty space, so the previous tip text stays.
            if (index != -1)
            {
                // The mouse is over an item.
                string s = Items[index].ToString();
                // Measured in managed code: user32/gdi32 are not there on every system.
                System.Drawing.Size extent = TextRenderer.MeasureText(s, Font);
                SIZE size;
                size.cx = extent.Width; size.cy = extent.Height;
                switch (m_tooltipType)
                {
                    case 0:
                        s = LS.Lc("Distance between the Initial Datum and the Target Datum (tolerance in brackets)");
                        break;
                    case 1:
                        s = LS.Lc("Distance between the X,Y,Z coordinates of the Initial datum and the X,Y,Z coordinates of the Target Datum(tolerance in brackets)");
                        break;
                }
                // The tip belongs to the whole control rather than to one item, so each move over
                // an item replaces it.
                m_tp.SetToolTip(this, s);
                m_lastIndex = index;
            }
        }

        public void SetTooltipType(int nType)
        {
            // Defaults to 0, the distance description, until this is called.
            m_tooltipType = nType;
        }
    }
}
