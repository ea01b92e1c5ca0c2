// Stand-in for the ToleranceColourBand ActiveX control library (outside code): its interop declarations
// (IToleranceColourBand, _IToleranceColourBandEvents) and ToleranceColourBandClass, a plain managed colour band
// hosted by ManagedAxHost under the control's CLSID. It draws one cell per colour (or a gradient through them) and
// the key colours as markers at their positions (percent of the band) below; clicking a cell or a key raises
// OnRequestColour(id, colour) so the host can answer with set_SingleColour. get_ToolTipID is the hit test.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AxControls;

namespace ToleranceColourBandCTRLLib
{
    public interface IToleranceColourBand
    {
        int UseGradient { get; set; }
        uint NormalBorderColour { get; set; }
        uint HighlightBorderColour { get; set; }
        uint DraggingBorderColour { get; set; }
        int BandHeight { get; set; }
        int BandWidth { get; set; }
        int BandGap { get; set; }
        int KeyColourOffset { get; set; }
        int BorderWidth { get; set; }
        int RoundRectHeight { get; set; }
        int RoundRectWidth { get; set; }
        int IconSize { get; set; }
        void put_Variables(ref uint keyC, ref int keyP, int useG, int keyN);
        int NumberColours { get; }
        void set_SingleColour(int a_iID, uint pclr);
        uint get_SingleColour(int a_iID);
        int NumberOfKeyColours { get; }
        void set_SingleKeyPosition(int arID, int retVal);
        int get_SingleKeyPosition(int arID);
        void get_ToolTipID(int cx, int cy, out int value, out int isKey);
    }

    public interface _IToleranceColourBandEvents
    {
        void OnRequestColour(int arID, uint clr);
    }

    [Guid("ee6576d2-9b76-46bc-8b12-552e1c09efe2")]
    public class ToleranceColourBandClass : ManagedOcx, IToleranceColourBand
    {
        private readonly List<uint> colours = new List<uint> { 0x0000FF, 0x00FFFF, 0x00FF00, 0xFFFF00, 0xFF0000 };
        private readonly List<uint> keyColours = new List<uint>();
        private readonly List<int> keyPositions = new List<int>();

        public ToleranceColourBandClass() { BackColor = Color.White; }

        public int UseGradient { get; set; }
        public uint NormalBorderColour { get; set; } = 0x808080;
        public uint HighlightBorderColour { get; set; } = 0xFF0000;
        public uint DraggingBorderColour { get; set; } = 0x0000FF;
        public int BandHeight { get; set; } = 20;
        public int BandWidth { get; set; } = 30;
        public int BandGap { get; set; } = 2;
        public int KeyColourOffset { get; set; } = 6;
        public int BorderWidth { get; set; } = 1;
        public int RoundRectHeight { get; set; }
        public int RoundRectWidth { get; set; }
        public int IconSize { get; set; } = 10;

        /// <summary>keyC and keyP are the first elements of arrays of keyN key colours and positions.</summary>
        public unsafe void put_Variables(ref uint keyC, ref int keyP, int useG, int keyN)
        {
            keyColours.Clear();
            keyPositions.Clear();
            fixed (uint* c = &keyC)
            fixed (int* p = &keyP)
                for (int i = 0; i < keyN; i++)
                {
                    keyColours.Add(c[i]);
                    keyPositions.Add(p[i]);
                }
            UseGradient = useG;
            Invalidate();
        }

        public int NumberColours => colours.Count;
        public void set_SingleColour(int a_iID, uint pclr)
        {
            if (a_iID < colours.Count) colours[a_iID] = pclr;
            else if (a_iID - colours.Count < keyColours.Count) keyColours[a_iID - colours.Count] = pclr;
            Invalidate();
        }
        public uint get_SingleColour(int a_iID) => a_iID < colours.Count ? colours[a_iID] : keyColours[a_iID - colours.Count];
        public int NumberOfKeyColours => keyColours.Count;
        public void set_SingleKeyPosition(int arID, int retVal) { keyPositions[arID] = retVal; Invalidate(); }
        public int get_SingleKeyPosition(int arID) => keyPositions[arID];

        private Rectangle Cell(int i) => new Rectangle(4 + i * (BandWidth + BandGap), 4, BandWidth, BandHeight);

        private Rectangle Key(int k)
        {
            int width = colours.Count * (BandWidth + BandGap) - BandGap;
            int x = 4 + width * keyPositions[k] / 100 - IconSize / 2;
            return new Rectangle(x, 4 + BandHeight + KeyColourOffset, IconSize, IconSize);
        }

        /// <summary>Hit test: value is the colour index under (cx, cy) (keys follow the band colours), -1 for none.</summary>
        public void get_ToolTipID(int cx, int cy, out int value, out int isKey)
        {
            value = -1;
            isKey = 0;
            for (int k = 0; k < keyColours.Count; k++)
                if (Key(k).Contains(cx, cy)) { value = colours.Count + k; isKey = 1; return; }
            for (int i = 0; i < colours.Count; i++)
                if (Cell(i).Contains(cx, cy)) { value = i; return; }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            using (Pen border = new Pen(FromOle(NormalBorderColour), BorderWidth))
            {
                if (UseGradient != 0 && colours.Count > 1)
                {
                    Rectangle all = Rectangle.Union(Cell(0), Cell(colours.Count - 1));
                    using (LinearGradientBrush lg = new LinearGradientBrush(all, Color.Black, Color.White, 0f))
                    {
                        ColorBlend blend = new ColorBlend(colours.Count);
                        for (int i = 0; i < colours.Count; i++)
                        {
                            blend.Colors[i] = FromOle(colours[i]);
                            blend.Positions[i] = i / (float)(colours.Count - 1);
                        }
                        lg.InterpolationColors = blend;
                        g.FillRectangle(lg, all);
                    }
                    g.DrawRectangle(border, all);
                }
                else
                    for (int i = 0; i < colours.Count; i++)
                    {
                        using (Brush b = new SolidBrush(FromOle(colours[i]))) g.FillRectangle(b, Cell(i));
                        g.DrawRectangle(border, Cell(i));
                    }
                for (int k = 0; k < keyColours.Count; k++)
                {
                    using (Brush b = new SolidBrush(FromOle(keyColours[k]))) g.FillRectangle(b, Key(k));
                    g.DrawRectangle(border, Key(k));
                }
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            get_ToolTipID(e.X, e.Y, out int id, out int isKey);
            if (id >= 0) Fire<_IToleranceColourBandEvents>(s => s.OnRequestColour(id, get_SingleColour(id)));
        }
    }
}
