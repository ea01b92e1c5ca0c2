// Stand-in for the ToleranceBar ActiveX control library (outside code): its interop declarations (IToleranceBar,
// _IToleranceBarEvents) and ToleranceBarClass, a plain managed vertical gauge hosted by ManagedAxHost under the
// control's CLSID. It draws the value within MinValue..MaxValue over the two tolerance bands with a scale, and
// raises OnChange when the value changes.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AxControls;

namespace ToleranceBarCTRLLib
{
    public interface IToleranceBar
    {
        bool AutoSize { get; set; }
        uint BackColor { get; set; }
        int BackStyle { get; set; }
        uint BorderColor { get; set; }
        int BorderStyle { get; set; }
        int BorderWidth { get; set; }
        uint FillColor { get; set; }
        int FillStyle { get; set; }
        stdole.IFontDisp Font { get; set; }
        uint ForeColor { get; set; }
        bool Enabled { get; set; }
        string Text { get; set; }
        string Caption { get; set; }
        bool BorderVisible { get; set; }
        short Appearance { get; set; }
        int MousePointer { get; set; }
        stdole.IPictureDisp MouseIcon { get; set; }
        stdole.IPictureDisp Picture { get; set; }
        bool Valid { get; set; }
        double Value { get; set; }
        double MaxValue { get; set; }
        double MinValue { get; set; }
        double ToleranceLowerLimit1 { get; set; }
        double ToleranceUpperLimit1 { get; set; }
        double ToleranceLowerLimit2 { get; set; }
        double ToleranceUpperLimit2 { get; set; }
        int NumberOfDivision { get; set; }
        int NumberOfSubdivision { get; set; }
        bool DisplayValue { get; set; }
        bool DisplayScale { get; set; }
        bool LogarithmicScale { get; set; }
        uint RectangleColour { get; set; }
        uint Tolerance1Colour { get; set; }
        uint Tolerance2Colour { get; set; }
        stdole.IFontDisp FontValue { get; set; }
        stdole.IFontDisp FontScale { get; set; }
        bool Flat { get; set; }
    }

    public interface _IToleranceBarEvents
    {
        void OnChange(double newValue);
    }

    [Guid("6f0d558c-50d6-4abb-acf7-92a53ef4f7be")]
    public class ToleranceBarClass : ManagedOcx, IToleranceBar
    {
        private double value, minValue = -1, maxValue = 1;
        private double lower1 = -0.5, upper1 = 0.5, lower2 = -0.8, upper2 = 0.8;
        private int divisions = 4, subdivisions = 2;
        private bool displayValue = true, displayScale = true, logarithmic;
        private Color rectangle = Color.Black, tolerance1 = Color.LimeGreen, tolerance2 = Color.Gold, fill = Color.SteelBlue, border = Color.Black;
        private Font fontValue = new Font(FontFamily.GenericSansSerif, 9f, FontStyle.Bold), fontScale = new Font(FontFamily.GenericSansSerif, 7f);
        private string caption = "";

        public ToleranceBarClass()
        {
            BackColor = Color.White;
        }

        bool IToleranceBar.AutoSize { get => AutoSize; set => AutoSize = value; }
        uint IToleranceBar.BackColor { get => ToOle(BackColor); set { BackColor = FromOle(value); } }
        int IToleranceBar.BackStyle { get; set; } = 1;
        uint IToleranceBar.BorderColor { get => ToOle(border); set { border = FromOle(value); Invalidate(); } }
        int IToleranceBar.BorderStyle { get; set; } = 1;
        int IToleranceBar.BorderWidth { get; set; } = 1;
        uint IToleranceBar.FillColor { get => ToOle(fill); set { fill = FromOle(value); Invalidate(); } }
        int IToleranceBar.FillStyle { get; set; }
        stdole.IFontDisp IToleranceBar.Font { get => new FontDisp(Font); set { if (value is FontDisp f) Font = f.Font; } }
        uint IToleranceBar.ForeColor { get => ToOle(ForeColor); set { ForeColor = FromOle(value); } }
        bool IToleranceBar.Enabled { get => Enabled; set => Enabled = value; }
        string IToleranceBar.Text { get => Text ?? ""; set => Text = value; }
        string IToleranceBar.Caption { get => caption; set { caption = value ?? ""; Invalidate(); } }
        bool IToleranceBar.BorderVisible { get; set; } = true;
        short IToleranceBar.Appearance { get; set; }
        int IToleranceBar.MousePointer { get; set; }
        stdole.IPictureDisp IToleranceBar.MouseIcon { get; set; }
        stdole.IPictureDisp IToleranceBar.Picture { get; set; }
        bool IToleranceBar.Valid { get; set; } = true;

        public double Value
        {
            get => value;
            set
            {
                if (this.value == value) return;
                this.value = value;
                Invalidate();
                Fire<_IToleranceBarEvents>(s => s.OnChange(value));
            }
        }
        public double MaxValue { get => maxValue; set { maxValue = value; Invalidate(); } }
        public double MinValue { get => minValue; set { minValue = value; Invalidate(); } }
        public double ToleranceLowerLimit1 { get => lower1; set { lower1 = value; Invalidate(); } }
        public double ToleranceUpperLimit1 { get => upper1; set { upper1 = value; Invalidate(); } }
        public double ToleranceLowerLimit2 { get => lower2; set { lower2 = value; Invalidate(); } }
        public double ToleranceUpperLimit2 { get => upper2; set { upper2 = value; Invalidate(); } }
        public int NumberOfDivision { get => divisions; set { divisions = value; Invalidate(); } }
        public int NumberOfSubdivision { get => subdivisions; set { subdivisions = value; Invalidate(); } }
        public bool DisplayValue { get => displayValue; set { displayValue = value; Invalidate(); } }
        public bool DisplayScale { get => displayScale; set { displayScale = value; Invalidate(); } }
        public bool LogarithmicScale { get => logarithmic; set { logarithmic = value; Invalidate(); } }
        uint IToleranceBar.RectangleColour { get => ToOle(rectangle); set { rectangle = FromOle(value); Invalidate(); } }
        uint IToleranceBar.Tolerance1Colour { get => ToOle(tolerance1); set { tolerance1 = FromOle(value); Invalidate(); } }
        uint IToleranceBar.Tolerance2Colour { get => ToOle(tolerance2); set { tolerance2 = FromOle(value); Invalidate(); } }
        stdole.IFontDisp IToleranceBar.FontValue { get => new FontDisp(fontValue); set { if (value is FontDisp f) { fontValue = f.Font; Invalidate(); } } }
        stdole.IFontDisp IToleranceBar.FontScale { get => new FontDisp(fontScale); set { if (value is FontDisp f) { fontScale = f.Font; Invalidate(); } } }
        bool IToleranceBar.Flat { get; set; }

        /// <summary>Maps a value to a y coordinate of the bar area (top = MaxValue).</summary>
        private float ToY(double v, Rectangle bar)
        {
            double lo = minValue, hi = maxValue;
            if (logarithmic)
            {
                Func<double, double> f = x => Math.Sign(x) * Math.Log10(1 + Math.Abs(x));
                v = f(v); lo = f(lo); hi = f(hi);
            }
            if (hi == lo) return bar.Bottom;
            double t = Math.Max(0, Math.Min(1, (v - lo) / (hi - lo)));
            return (float)(bar.Bottom - t * bar.Height);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            int top = fontValue.Height + 4, scaleWidth = displayScale ? 40 : 0;
            Rectangle bar = new Rectangle(4, top, Math.Max(8, Width - scaleWidth - 10), Math.Max(8, Height - top - 6));
            using (Brush b2 = new SolidBrush(tolerance2)) g.FillRectangle(b2, bar.X, ToY(upper2, bar), bar.Width, ToY(lower2, bar) - ToY(upper2, bar));
            using (Brush b1 = new SolidBrush(tolerance1)) g.FillRectangle(b1, bar.X, ToY(upper1, bar), bar.Width, ToY(lower1, bar) - ToY(upper1, bar));
            float y = ToY(value, bar);
            using (Brush fb = new SolidBrush(fill)) g.FillRectangle(fb, bar.X + bar.Width / 4, y - 2, bar.Width / 2, 4);
            using (Pen p = new Pen(rectangle)) g.DrawRectangle(p, bar);
            if (displayScale && divisions > 0)
            {
                using (Brush tb = new SolidBrush(ForeColor))
                    for (int i = 0; i <= divisions; i++)
                    {
                        double v = minValue + (maxValue - minValue) * i / divisions;
                        float ty = bar.Bottom - (float)bar.Height * i / divisions;
                        g.DrawLine(Pens.Black, bar.Right, ty, bar.Right + 5, ty);
                        g.DrawString(v.ToString("0.###"), fontScale, tb, bar.Right + 6, ty - fontScale.Height / 2f);
                    }
            }
            string text = caption.Length > 0 ? caption + " " : "";
            if (displayValue) text += value.ToString("0.###");
            using (Brush tb = new SolidBrush(ForeColor)) g.DrawString(text, fontValue, tb, 2, 1);
        }
    }
}
