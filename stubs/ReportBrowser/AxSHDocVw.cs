// Stand-in for the web browser ActiveX wrapper AxSHDocVw.AxWebBrowser (outside code): Navigate loads a local page
// (or about:blank) into the DOM of HtmlDom.cs, Document gives it (loaded at once, so ReadyState is then complete), and the page is drawn with the plain layout.
using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using mshtml;

namespace AxSHDocVw
{
    public class AxWebBrowser : Control, ISupportInitialize
    {
        private HTMLDocument document;
        private ReportBrowser.Layout layout;

        public AxHost.State OcxState { get; set; }
        public Control ContainingControl { get; set; }
        public object Document { get { return document; } }
        public SHDocVw.tagREADYSTATE ReadyState { get { return document == null ? SHDocVw.tagREADYSTATE.READYSTATE_UNINITIALIZED : SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE; } }

        public AxWebBrowser()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
        }

        public void BeginInit() { }
        public void EndInit() { }

        public virtual void Navigate(string URL, ref object Flags, ref object TargetFrameName, ref object PostData, ref object Headers)
        {
            string file = HTMLDocument.LocalPath(URL);
            bool blank = URL.StartsWith("about:", StringComparison.OrdinalIgnoreCase);
            document = new HTMLDocument(blank ? "<html><body></body></html>" : File.ReadAllText(file), blank ? URL : HTMLDocument.FileUrl(Path.GetFullPath(file)));
            layout = new ReportBrowser.Layout(document) { ViewWidth = ClientSize.Width };
            document.Changed += (o, e) => Invalidate();
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (layout == null) { e.Graphics.Clear(System.Drawing.Color.White); return; }
            layout.ViewWidth = ClientSize.Width;
            layout.Invalidate();
            layout.Paint(e.Graphics, 0);
        }
    }
}

namespace SHDocVw
{
    public enum tagREADYSTATE
    {
        READYSTATE_UNINITIALIZED = 0,
        READYSTATE_COMPLETE = 4
    }
}
