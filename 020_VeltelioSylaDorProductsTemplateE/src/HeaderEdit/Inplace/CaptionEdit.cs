/*
 * An in-place caption editor: a panel holding a multiline TextBox is laid over an HTML element of
 * a report, placed from the element's borders less the report's scroll offsets. The constructor
 * turns the element's full CSS style into a font, and start_editing saves the element's HTML and
 * CSS and its table parent's CSS, fills the box with the element's text and hooks the font control
 * and text box events. Each other key press writes the encoded text and the current font, colours
 * and alignment back into the element and re-places the panel. Enter, or focus leaving both
 * editors, commits; Escape restores the saved HTML and CSS; either way end_editing unhooks the
 * handlers and removes the panel.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using mshtml;
using System.Drawing;
using System.Xml;
using System.Xml.Xsl;
using Veltelio.SylaDor.Products.TemplateEditor;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
    public class CaptionEdit : Panel,
                               Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace.IRefreshable
    {
        /// <summary>
        /// Element under edit; caption_is_edited compares against it by reference.
        /// </summary>
        private IHTMLElement m_html_text_box;
        /// <summary>
        /// Parent collection the panel adds itself to in start_editing and removes itself from in
        /// end_editing.
        /// </summary>
        private Control.ControlCollection m_controls;
        private ReportObject m_report_object;
        private FontControl m_font_control;
        private AlignmentControl.AlignmentType m_alignment;
        private AlignmentControl.ValignType m_valign;

        /// <summary>
        /// Kept in step with Font, because the Font setter writes each new font into it.
        /// </summary>
        protected CssStyle m_style_desc = new CssStyle();
        /// <summary>
        /// The TextBox border is not counted in the element's size, so fetch_placement adds one
        /// pixel to the width and two to the height.
        /// </summary>
        private int m_line_width_c = 1;
        private int m_two_line_widths_c = 2;
        private TextBox m_text_box = new TextBox();
        private Rectangle m_old_borders = Rectangle.Empty;
        /// <summary>
        /// Snapshots taken in start_editing and written back only when editing is cancelled.
        /// </summary>
        private string m_original_html;
        private string m_original_css;
        private string m_original_table_css;

        /// <summary>
        /// CR LF pair that html_encode turns into a line break tag.
        /// </summary>
        private static string m_crlf = '\r'.ToString() + '\n'.ToString();

        /// <summary>
        /// Placement is recomputed before repainting, so the panel follows the element after
        /// scrolling or layout changes.
        /// </summary>
        public void Refresh()
        {
            this.fetch_placement();
            base.Refresh();
        }

        public bool caption_is_edited(IHTMLElement a_html_text_box)
        {
            return m_html_text_box == a_html_text_box;
        }

        #region Constructor
        public CaptionEdit(Control.ControlCollection a_controls,
                           CssStyles a_styles,
                           IHTMLElement a_html_text_box,
                           ReportObject a_report_object,
                           FontControl a_font_control)
        {
            m_font_control = a_font_control;
            m_report_object = a_report_object;
            m_html_text_box = a_html_text_box;
            m_controls = a_controls;
            this.Font = Control.DefaultFont;
            m_style_desc = CssMshtml.get_full_style(m_html_text_box, a_styles);
            // The Font setter also passes the font to FontToStyleObject with m_style_desc, so this
            // sets the box font and writes it back into the style just read.
            this.Font = FontControl.StyleToFont(m_style_desc);
            fetch_placement();
            this.Controls.Add(m_text_box);
            m_text_box.Dock = DockStyle.Fill;
            m_text_box.BorderStyle = BorderStyle.FixedSingle;
            m_text_box.Multiline = true;
            m_text_box.WordWrap = true;
            start_editing(a_styles);
        }
        #endregion

        #region Start editing
        private void start_editing(CssStyles a_styles)
        {
            // Hidden while the snapshots, colours and handlers are set up; shown only at the end.
            this.Visible = false;
            m_original_html = m_html_text_box.innerHTML;
            m_original_css = m_html_text_box.style.cssText;
            m_original_table_css = ReportObject.GetTableParent(m_html_text_box).style.cssText;
            // Black text and a white background are the fallbacks passed to StringToColor; the
            // background comes from the table parent, not the element.
            m_text_box.ForeColor = CssColorEditor.StringToColor((string)m_html_text_box.style.color,
                                                                Color.Black);
            m_text_box.BackColor = CssColorEditor.StringToColor((string)ReportObject.GetTableParent(m_html_text_box).style.backgroundColor,
                                                                Color.White);
            // The font control's LostFocus goes to the same handler, so moving from the text box
            // into the font control keeps editing and only leaving both ends it.
            m_font_control.LostFocus += new EventHandler(m_text_edit_LostFocus);
            m_alignment = AlignmentControl.GetAlignmentType(m_html_text_box,
                                                            a_styles);
            m_valign = AlignmentControl.GetValignType(m_html_text_box,
                                                      a_styles);
            m_font_control.set_font(this.Font,
                                    m_text_box.ForeColor,
                                    m_text_box.BackColor,
                                    m_alignment,
                                    m_valign,
                                    FontControl.FontPart.All);
            m_font_control.OnFontDisplayed += new FontControl.FontDisplayed(FontDisplayed);
            m_controls.Add(this);
            m_text_box.LostFocus += new EventHandler(m_text_edit_LostFocus);
            m_text_box.KeyPress += new KeyPressEventHandler(m_text_edit_KeyPress);
            m_text_box.Name = "m_text_edit";
            m_text_box.Text = get_text_of_component();
            ShowAlignment();
            m_text_box.Visible = true;
            this.Visible = true;
        }
        #endregion

        /// <summary>
        /// Puts the caret after the last character and scrolls there before giving the text box
        /// focus.
        /// </summary>
        public void Focus()
        {
            m_text_box.SelectionStart = m_text_box.Text.Length;
            m_text_box.ScrollToCaret();
            m_text_box.Focus();
        }

        /// <summary>
        /// The font lives on the inner text box; setting it also updates m_style_desc.
        /// </summary>
        public override Font Font
        {
            get
            {
                return m_text_box.Font;
            }
            set
            {
                m_text_box.Font = value;
                FontControl.FontToStyleObject(value,
                                              m_style_desc);
            }
        }

        public override Color ForeColor
        {
            get
            {
                return base.ForeColor;
            }
            set
            {
                base.ForeColor = value;
            }
        }

        #region End editing
        public void end_editing(bool a_cancel)
        {
            // Handlers are removed before the panel is taken out, so focus changes caused by the
            // removal cannot call end_editing again.
            m_text_box.LostFocus -= m_text_edit_LostFocus;
            m_text_box.KeyPress -= m_text_edit_KeyPress;
            m_font_control.LostFocus -= m_text_edit_LostFocus;
            // A new delegate instance still unsubscribes, since delegates compare equal by target
            // and method.
            m_font_control.OnFontDisplayed -= new FontControl.FontDisplayed(FontDisplayed);
            if (!a_cancel)
            {
                set_text_of_component(m_text_box.Text);
            }
            else
            {
                m_html_text_box.innerHTML = m_original_html;
                m_html_text_box.style.cssText = m_original_css;
                ReportObject.GetTableParent(m_html_text_box).style.cssText = m_original_table_css;
            }
            m_controls.Remove(this);
            // Processes pending window messages before returning.
            Application.DoEvents();
        }
        #endregion end_editing

        /// <summary>
        /// Plain text of the element without its tags, which the text box shows for editing.
        /// </summary>
        protected string get_text_of_component()
        {
            return m_html_text_box.innerText;
        }

        /// <summary>
        /// Turns typed text into HTML for the element's innerHTML.
        /// </summary>
        public static string html_encode(string text)
        {
            XmlDocument doc = new XmlDocument();
            XmlElement div_node = doc.CreateElement("topnode");
            div_node.InnerText = text;
            // InnerXml escapes &, < and >, so the typed text cannot inject markup. A typed "a<b"
            // followed by Enter and then "c" becomes "a&lt;b<br>c". Only CR LF pairs become line
            // breaks, and a lone CR or LF stays as it is.
            return div_node.InnerXml.Replace(CaptionEdit.m_crlf, "<br>");
        }

        /// <summary>
        /// Fills an XML element from the HTML through the helper and returns its text content.
        /// </summary>
        public static string html_decode(String html)
        {
            XmlDocument doc = new XmlDocument();
            XmlElement div_node = doc.CreateElement("topnode");
            Veltelio.SylaDor.Libraries.csharptools.HtmlDocument.SetInnerHtml(div_node,
                                                                                html);
            return div_node.InnerText;
        }

        private void set_text_of_component(string a_text)
        {
            a_text = html_encode(a_text);
            // Clearing all text writes a non-breaking space, so the element never gets empty HTML.
            if (a_text == "")
            {
                a_text = "&nbsp;";
            }
            m_html_text_box.innerHTML = a_text;
            // Font, colours and alignment go to the element's style and the table parent's style,
            // matching where start_editing read the colours.
            FontControl.FontToStyle(this.Font,
                                    m_text_box.ForeColor,
                                    m_text_box.BackColor,
                                    m_alignment,
                                    m_valign,
                                    FontControl.FontPart.All,
                                    m_html_text_box.style,
                                    ReportObject.GetTableParent(m_html_text_box).style);
        }

        /// <summary>
        /// Example: borders at (120, 80), size 200 by 20, report scrolled 20 right and 30 down,
        /// gives the panel location (100, 50) and size 201 by 22.
        /// </summary>
        private void fetch_placement()
        {
            Rectangle borders = ReportObject.GetBorders(m_html_text_box);
            borders.X = borders.Left - m_report_object.scroll_left;
            borders.Y = borders.Top - m_report_object.scroll_top;
            this.Location = borders.Location;
            this.Size = borders.Size;
            this.Width += m_line_width_c;  // Because size of TextBox does not include border
            this.Height += m_two_line_widths_c;  // Because size of TextBox does not include border
        }

        private void ShowAlignment()
        {
            // TextBox cannot justify, so Width is shown as Left; any other value leaves TextAlign
            // unchanged, and vertical alignment is not shown at all.
            switch (m_alignment)
            {
                case AlignmentControl.AlignmentType.Left:
                case AlignmentControl.AlignmentType.Width:
                    m_text_box.TextAlign = HorizontalAlignment.Left;
                    break;
                case AlignmentControl.AlignmentType.Right:
                    m_text_box.TextAlign = HorizontalAlignment.Right;
                    break;
                case AlignmentControl.AlignmentType.Center:
                    m_text_box.TextAlign = HorizontalAlignment.Center;
                    break;
            }
        }

        #region Event handlers
        /// <summary>
        /// Choices made in the font control change only the text box and the stored alignment; the
        /// element is updated at the next key press or on commit.
        /// </summary>
        private void FontDisplayed(Font newFont,
                                   Color  newForecolor,
                                   Color  newBackcolor,
                                   AlignmentControl.AlignmentType newAlignment,
                                   AlignmentControl.ValignType    newValign,
                                   FontControl.FontPart a_defined_parts)
        {
            Font = newFont;
            m_text_box.ForeColor = newForecolor;
            m_text_box.BackColor = newBackcolor;
            m_alignment          = newAlignment;
            m_valign             = newValign;
            ShowAlignment();
        }

        private void m_text_edit_LostFocus(object sender, EventArgs e)
        {
            // Focus may have moved between the text box and the font control, so editing ends only
            // when neither holds it.
            if ( (!m_font_control.has_focus) &&
                 (!m_text_box.Focused) )
            {
                end_editing(false);
            }
        }

        private void m_text_edit_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter commits and Escape (27) cancels; any other key pushes the text into the
            // element and re-places the panel, as the element may have resized.
            if (e.KeyChar == '\r')
            {
                end_editing(false);
            }
            else if (e.KeyChar == 27)
            {
                end_editing(true);
            }
            else
            {
                set_text_of_component(m_text_box.Text);
                this.fetch_placement();
            }
        }
        #endregion
    }
}
