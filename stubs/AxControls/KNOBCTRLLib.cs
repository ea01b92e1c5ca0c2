// Stand-in for the Knob ActiveX control library (outside code): its interop declarations (IKnob, _IKnobEvents)
// and KnobClass, a plain managed rotary knob hosted by ManagedAxHost under the CLSID of AxKnob. It draws a dial for
// Value (0..100 over 270 degrees); dragging it with the mouse turns it and raises OnChange.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AxControls;

namespace KNOBCTRLLib
{
    public interface IKnob
    {
        double Value { get; set; }
    }

    public interface _IKnobEvents
    {
        void OnChange(double newValue);
    }

    [Guid("3a5c0f44-2d1b-4c8e-9f67-0b7e2a91c4d5")]
    public class KnobClass : ManagedOcx, IKnob
    {
        private double value;

        public double Value
        {
            get => value;
            set
            {
                value = Math.Max(0, Math.Min(100, value));
                if (this.value == value) return;
                this.value = value;
                Invalidate();
                Fire<_IKnobEvents>(s => s.OnChange(value));
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            int d = Math.Max(10, Math.Min(Width, Height) - 8);
            Rectangle r = new Rectangle((Width - d) / 2, (Height - d) / 2, d, d);
            g.FillEllipse(Brushes.LightGray, r);
            g.DrawEllipse(Pens.Black, r);
            double a = (225 - value * 2.7) * Math.PI / 180;
            PointF c = new PointF(r.X + d / 2f, r.Y + d / 2f);
            g.DrawLine(new Pen(Color.DarkRed, 3), c, new PointF(c.X + (float)Math.Cos(a) * d / 2.4f, c.Y - (float)Math.Sin(a) * d / 2.4f));
        }

        protected override void OnMouseDown(MouseEventArgs e) { base.OnMouseDown(e); Turn(e.Location); }
        protected override void OnMouseMove(MouseEventArgs e) { if (e.Button == MouseButtons.Left) Turn(e.Location); }

        private void Turn(Point p)
        {
            double a = Math.Atan2(Height / 2.0 - p.Y, p.X - Width / 2.0) * 180 / Math.PI;
            double v = (225 - a) / 2.7;
            if (v > 100 + 45 / 2.7 * 2) v -= 360 / 2.7;
            Value = Math.Round(v, 1);
        }
    }
}
