/*
 * Exercises the template editor end to end and checks the rules it rests on. Each test in the
 * first class copies the sample template folder into a fresh temporary folder and opens it through
 * the main form. It then drives the editor through private handlers reached by reflection, through
 * mouse events raised by the report control's multicaster, and through modal dialogs answered from
 * a timer. Open must run before Report, Cell, Click or Unite, because they read the editor it
 * returns; Pump runs the message loop until loading finishes. The second class checks CSS parsing,
 * culture-independent font sizes, border sides, cell-matrix validation and image URL normalizing
 * without opening any form.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AxReportBrowser;
using mshtml;
using Veltelio.SylaDor.Products.TemplateEditor;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace;
using Xunit;

namespace CSharpTests.TemplateEditor
{
    /// <summary>The editor's jobs, run on a copy of the sample template through the program's own forms.</summary>
    public class TemplateEditorTests : IDisposable
    {
        /// <summary>
        /// The copy keeps the folder name "Sample" under a unique "te-&lt;guid&gt;" parent, because
        /// the editor refuses a config file not named after its folder; Dispose deletes the whole
        /// parent.
        /// </summary>
        private readonly string m_dir;
        private readonly string m_pxm;
        /// <summary>
        /// Set by Open or by the EditorEdit test so that Dispose closes whichever main form a test
        /// created.
        /// </summary>
        private EditorMain m_main;
        /// <summary>
        /// Only the timer from the latest Answer call is kept and disposed.
        /// </summary>
        private Timer m_answering;
        /// <summary>
        /// Text of a message box that appeared where a dialog was expected; it is checked only
        /// after cleanup.
        /// </summary>
        private string m_unexpected;

        /// <summary>The repository's root folder.</summary>
        private static string Root
        {
            get
            {
                string root = AppDomain.CurrentDomain.BaseDirectory;
                // The tests must run from a folder below the repository root; the climb stops at
                // the first ancestor that holds the sample templates.
                while (!Directory.Exists(Path.Combine(root, "020_VeltelioSylaDorProductsTemplateE", "templates")))
                    root = Path.GetDirectoryName(root);
                return root;
            }
        }

        public TemplateEditorTests()
        {
            string sample = Path.Combine(Root, "020_VeltelioSylaDorProductsTemplateE", "templates", "Sample");
            m_dir = Path.Combine(Path.GetTempPath(), "te-" + Guid.NewGuid().ToString("N"), "Sample");
            Directory.CreateDirectory(m_dir);
            // Only top-level files are copied, so subfolders of the sample are not part of the
            // copy.
            foreach (string f in Directory.GetFiles(sample))
                File.Copy(f, Path.Combine(m_dir, Path.GetFileName(f)));
            m_pxm = Path.Combine(m_dir, "Sample.pxm");
        }

        public void Dispose()
        {
            // The timer is disposed before the forms so that no pending answer ticks against
            // closed forms.
            m_answering?.Dispose();
            m_main?.Dispose();
            // Recursive delete of the guid parent also removes files a test placed beside the
            // template, such as stamp.png.
            Directory.Delete(Path.GetDirectoryName(m_dir), true);
            // Thrown last so the folder is always deleted before the test fails.
            if (m_unexpected != null) throw new Exception("A message box in the dialog's place: " + m_unexpected);
        }

        internal static T Get<T>(object o, string field)
        {
            // The lookup searches the runtime type for a private instance field; a wrong name
            // makes GetField return null and the call fails with NullReferenceException.
            return (T)o.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        internal static object Call(object o, string method, params object[] args)
        {
            // GetMethod throws AmbiguousMatchException when the name is overloaded, which is why
            // the font test selects its method by parameter count instead.
            return o.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, args);
        }

        internal static void Pump(Func<bool> done)
        {
            Stopwatch w = Stopwatch.StartNew();
            // Returns quietly after five seconds; a load that never finishes shows up in the
            // caller's next assertion, not here.
            while (!done() && w.ElapsedMilliseconds < 5000)
            {
                // DoEvents lets the browser control process its messages so that the awaited state
                // can change on this thread.
                Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
        }

        /// <summary>Answers the next modal dialog of type T from a timer; a message box met in its place is
        /// closed and fails the test with its text.</summary>
        internal void Answer<T>(Action<T> answer) where T : Form
        {
            // Each call replaces m_answering, so only one pending answer is expected at a time.
            Timer t = m_answering = new Timer { Interval = 100 };
            t.Tick += (s, e) =>
            {
                Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(x => x.GetType().Name == "MessageBoxForm");
                // A message box is found by type name, its text is recorded for Dispose, and
                // closing it lets the blocked modal call return.
                if (box != null) { m_unexpected = Get<string>(box, "msgbox_text"); box.Close(); }
                T f = Application.OpenForms.OfType<T>().FirstOrDefault(x => x.Visible);
                if (f == null) return;
                // Stopping before answering makes the handler act once, even if answer itself
                // opens another modal loop.
                t.Stop();
                // The handler runs inside the dialog's own modal loop, so Answer must be called
                // before the action that shows the dialog.
                answer(f);
            };
            t.Start();
        }

        private ReportTemplateEditor Open()
        {
            m_main = new EditorMain();
            m_main.Show();
            // Loading goes through the main form's private LoadTemplate, the same path the open
            // command uses.
            Call(m_main, "LoadTemplate", m_pxm);
            ReportTemplateEditor editor = Get<ReportTemplateEditor>(m_main.MdiChildren[0], "m_report_editor");
            // The report object appears only after the page has loaded, so the helper waits for
            // it.
            Pump(() => Get<ReportObject>(editor, "m_report_object") != null);
            return editor;
        }

        private static ReportObject Report(ReportTemplateEditor editor) { return Get<ReportObject>(editor, "m_report_object"); }

        private static IHTMLElement Cell(ReportTemplateEditor editor, string area, int row, int cell)
        {
            // HeaderCell takes cell, row, area, the reverse of this helper's parameter order.
            return (IHTMLElement)Report(editor).HeaderCell(cell, row, area);
        }

        /// <summary>A press and release on an element, as the report control raises them.</summary>
        private static void Click(ReportTemplateEditor editor, IHTMLElement down, IHTMLElement up = null)
        {
            AxWebScreenEventMulticaster events = new AxWebScreenEventMulticaster(Get<AxWebScreen>(editor, "m_reporter"));
            // Presses land 4 pixels inside the element's top-left corner, away from a column
            // border where a press starts a resize drag.
            System.Drawing.Rectangle r = ReportObject.GetBorders(down);
            events.OnMouseDown(new HTMLEventObj { srcElement = down, button = 1, clientX = r.X + 4, clientY = r.Y + 4, x = r.X + 4 });
            // Releasing on a different element than the press selects the range between the two
            // cells.
            r = ReportObject.GetBorders(up ?? down);
            events.OnMouseUp(new HTMLEventObj { srcElement = up ?? down, button = 1, clientX = r.X + 4, clientY = r.Y + 4, x = r.X + 4 });
        }

        /// <summary>Merges the selected cells, keeping the content of the cell listed at index keep.</summary>
        private void Unite(ReportTemplateEditor editor, int keep)
        {
            // The answer is registered first because m_unite_cells_Click blocks in the cell
            // chooser dialog.
            Answer<ChooseCellForm>(f =>
            {
                Get<ListBox>(f, "m_cell_list").SelectedIndex = keep;
                Call(f, "m_ok_but_Click", null, EventArgs.Empty);
            });
            Call(editor, "m_unite_cells_Click", null, EventArgs.Empty);
        }

        private static int[] Widths(ReportObject report, string area)
        {
            // Reads each col of the area's colgroup as an integer width, for example percentages
            // 25 and 75 give {25, 75}.
            return ((IHTMLElementCollection)report.ColGroup(area).children).Cast<IHTMLTableCol>().Select(c => TableStructure.WidthToInt(c.width)).ToArray();
        }

        [Fact]
        public void OpenTemplate_ShowsItAndListsItInRecentFiles()
        {
            Open();
            Assert.Equal("Sample", m_main.MdiChildren[0].Text);
            MenuItem recent = Get<MenuItem>(m_main, "m_recent_files");
            // The newly opened template appears first in the recent-files submenu.
            Assert.Equal(m_pxm, recent.MenuItems[0].Text);
        }

        [Fact]
        public void OpenTemplate_ConfigNotNamedAfterFolder_IsRefused()
        {
            string other = Path.Combine(m_dir, "Other.pxm");
            // After the rename the config file name no longer matches its folder name "Sample".
            File.Move(m_pxm, other);
            using (EditorWindow window = new EditorWindow())
            {
                InvalidOperationException e = Assert.Throws<InvalidOperationException>(() => window.Template = new TemplateInfo(other));
                Assert.Contains("rename file Other.pxm to Sample.pxm", e.Message);
            }
        }

        [Fact]
        public void ContextMenu_InsertsAndDeletesRowsAndColumns()
        {
            ReportTemplateEditor editor = Open();
            ReportObject report = Report(editor);
            // Inserting below header row 1 raises the row count from 2 to 3; the new row gets only
            // 2 cells because the logo cell spans the rows above.
            Click(editor, Cell(editor, "Header", 1, 0));
            Call(editor, "m_ins_row_below_Click", null, EventArgs.Empty);
            Assert.Equal(3, ((IHTMLTable)report.ReportItem("Header")).rows.length);
            Assert.Equal(2, ((IHTMLTableRow)((IHTMLTable)report.ReportItem("Header")).rows.item(2, 2)).cells.length);
            Click(editor, Cell(editor, "Header", 2, 0));
            Call(editor, "m_del_row_Click", null, EventArgs.Empty);
            Assert.Equal(2, ((IHTMLTable)report.ReportItem("Header")).rows.length);

            Click(editor, Cell(editor, "Footer", 0, 0));
            // The footer goes from [first, "Checked by quality control"] to [first, new,
            // "Checked…"], with widths rescaled to total 100 and the new cell holding placeholder
            // text.
            Call(editor, "m_ins_col_right_Click", null, EventArgs.Empty);
            Assert.Equal(3, Widths(report, "Footer").Length);
            Assert.Equal(100, Widths(report, "Footer").Sum());
            Assert.Contains("[type your text here]", Cell(editor, "Footer", 0, 1).innerText);

            Click(editor, Cell(editor, "Footer", 0, 0));
            // Deleting column 0 leaves [new, "Checked…"], so the kept caption is now at index 1.
            Call(editor, "m_del_col_Click", null, EventArgs.Empty);
            Assert.Equal(2, Widths(report, "Footer").Length);
            Assert.Equal(100, Widths(report, "Footer").Sum());
            Assert.Equal("Checked by quality control", Cell(editor, "Footer", 0, 1).innerText);
            IHTMLTableCell[,] matrix;
            // GetCellsMatrix returning true means every cell still fits the grid after the edits.
            Assert.True(report.GetCellsMatrix(out matrix, "Footer"));
        }

        [Fact]
        public void DeleteColumn_BesideARowSpanningCell_AndUnderACellSpanningTwoColumns()
        {
            ReportTemplateEditor editor = Open();
            ReportObject report = Report(editor);
            IHTMLTableCell[,] matrix;
            // The logo spans both header rows, so in the second row "Part name" is in the title's column.
            Click(editor, Cell(editor, "Header", 0, 1));
            // Removing the title column leaves the logo and parameter columns at 25 and 75, and
            // "Operator" moves to index 0 of the second row.
            Call(editor, "m_del_col_Click", null, EventArgs.Empty);
            Assert.Equal(new[] { 25, 75 }, Widths(report, "Header"));
            Assert.Equal("Operator", Cell(editor, "Header", 1, 0).innerText);
            Assert.True(report.GetCellsMatrix(out matrix, "Header"));

            Click(editor, Cell(editor, "Footer", 0, 0));
            Call(editor, "m_ins_col_right_Click", null, EventArgs.Empty);
            Call(editor, "m_ins_row_below_Click", null, EventArgs.Empty);
            // The inserted footer row has a cell per column; merging its first two cells gives one
            // cell spanning columns 0 and 1.
            Click(editor, Cell(editor, "Footer", 1, 0), Cell(editor, "Footer", 1, 1));
            Unite(editor, 0);
            Click(editor, Cell(editor, "Footer", 1, 0));
            // Deleting under the spanning cell removes both columns it covers, so only the
            // caption's column remains at 100.
            Call(editor, "m_del_col_Click", null, EventArgs.Empty);
            Assert.Equal(new[] { 100 }, Widths(report, "Footer"));
            Assert.Equal("Checked by quality control", Cell(editor, "Footer", 0, 0).innerText);
            Assert.True(report.GetCellsMatrix(out matrix, "Footer"));
        }

        [Fact]
        public void MergeCells_KeepsTheChosenContentInOneSpanningCell()
        {
            ReportTemplateEditor editor = Open();
            // The range runs from the parameter cell in row 0 to "Operator" in row 1; choosing
            // index 1 keeps "Operator", as the assertions show.
            Click(editor, Cell(editor, "Header", 0, 2), Cell(editor, "Header", 1, 1));
            Unite(editor, 1);
            IHTMLTableCell merged = (IHTMLTableCell)Cell(editor, "Header", 0, 2);
            Assert.Equal(2, merged.rowSpan);
            Assert.Equal("Operator", ((IHTMLElement)merged).innerText);
            // The second header row keeps one cell because the merged cell now reaches down into
            // it.
            Assert.Equal(1, ((IHTMLTableRow)((IHTMLTable)Report(editor).ReportItem("Header")).rows.item(1, 1)).cells.length);

            // In the footer, a merge that empties a row removes that row, and the cell spans one row again.
            Click(editor, Cell(editor, "Footer", 0, 0));
            Call(editor, "m_ins_row_below_Click", null, EventArgs.Empty);
            // With two footer columns, this selection covers both whole rows, so the merge leaves
            // row 1 without cells.
            Click(editor, Cell(editor, "Footer", 0, 0), Cell(editor, "Footer", 1, 1));
            Unite(editor, 1);
            Assert.Equal(1, ((IHTMLTable)Report(editor).ReportItem("Footer")).rows.length);
            Assert.Equal(1, ((IHTMLTableCell)Cell(editor, "Footer", 0, 0)).rowSpan);
        }

        [Fact]
        public void SplitCellHorizontally_PutsTheNewCellUnderTheOldOne()
        {
            ReportTemplateEditor editor = Open();
            Click(editor, Cell(editor, "Header", 0, 0));
            // The context menu acts on the element that was right-clicked.
            editor.GetType().GetField("m_last_clicked_element", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(editor, Cell(editor, "Header", 0, 0));
            // The logo spans both header rows; splitting it gives it a row span of 1 and puts a
            // new placeholder cell at the start of row 1, so the row count stays 2.
            Call(editor, "m_split_cell_horiz_Click", null, EventArgs.Empty);
            Assert.Equal(1, ((IHTMLTableCell)Cell(editor, "Header", 0, 0)).rowSpan);
            Assert.Equal(2, ((IHTMLTable)Report(editor).ReportItem("Header")).rows.length);
            Assert.Contains("[type your text here]", Cell(editor, "Header", 1, 0).innerText);
            IHTMLTableCell[,] matrix;
            Assert.True(Report(editor).GetCellsMatrix(out matrix, "Header"));
        }

        [Fact]
        public void DraggingAColumnBorder_ResizesTheTwoColumns()
        {
            ReportTemplateEditor editor = Open();
            ReportObject report = Report(editor);
            AxWebScreenEventMulticaster events = new AxWebScreenEventMulticaster(Get<AxWebScreen>(editor, "m_reporter"));
            System.Drawing.Rectangle table = ReportObject.GetBorders(report.ReportItem("Header"));
            IHTMLElement col = (IHTMLElement)((IHTMLElementCollection)report.ColGroup("Header").children).item(0, 0);
            // The border between the first two columns lies at the table's left edge plus the
            // first column's pixel width.
            int border = table.Left + col.offsetWidth;
            IHTMLElement title = Cell(editor, "Header", 0, 1);
            // Pressing exactly on the border starts a resize drag rather than a cell selection.
            events.OnMouseDown(new HTMLEventObj { srcElement = title, button = 1, x = border, clientX = border, clientY = table.Top + 4 });
            // Releasing at 40% of the table width should make the first column about 40; the range
            // 37 to 43 allows for pixel rounding.
            int target = table.Left + table.Width * 40 / 100;
            events.OnMouseUp(new HTMLEventObj { srcElement = title, button = 1, x = target, clientX = target, clientY = table.Top + 4 });
            int[] widths = Widths(report, "Header");
            Assert.InRange(widths[0], 37, 43);
            // Only the two columns beside the border change, so together they keep their original
            // 75 and the other column is untouched.
            Assert.Equal(75, widths[0] + widths[1]);
            Assert.True(report.TemplateIsModified);
        }

        [Fact]
        public void CellContent_TextFontBorderParameterAndImage()
        {
            ReportTemplateEditor editor = Open();
            ReportTemplateEditor.CellContentType shown = ReportTemplateEditor.CellContentType.None;
            // The handler keeps only the latest type, so each assertion sees the type of the cell
            // just clicked.
            editor.SelectedCellTypeChanged += t => shown = t;

            Click(editor, Cell(editor, "Header", 0, 2));
            Assert.Equal(ReportTemplateEditor.CellContentType.PiParam, shown);
            Click(editor, Cell(editor, "Header", 0, 0));
            Assert.Equal(ReportTemplateEditor.CellContentType.Img, shown);
            // Selecting an image cell brings up the "Image options" panel in the main form.
            Assert.NotNull(m_main.GetPanel("Image options"));

            Click(editor, Cell(editor, "Footer", 0, 1));
            // Switching the footer cell to text creates the caption editor read on the next line.
            editor.ChangeCellContentType(ReportTemplateEditor.CellContentType.Text);
            CaptionEdit caption = Get<CaptionEdit>(editor, "m_textBox");
            Get<TextBox>(caption, "m_text_box").Text = "Approved <QC>";
            caption.end_editing(false);
            // Angle brackets come back as plain text, so the caption is not parsed as markup.
            Assert.Equal("Approved <QC>", Cell(editor, "Footer", 0, 1).innerText);
            // Escape puts back the caption that typing had already changed on the page.
            Call(editor, "EditText", ReportObject.FindEditableElement(Cell(editor, "Footer", 0, 1)));
            caption = Get<CaptionEdit>(editor, "m_textBox");
            Get<TextBox>(caption, "m_text_box").Text = "Rejected";
            // The 'd' key press pushes the typed text to the page; character 27 is Escape, which
            // must restore the committed caption.
            Call(caption, "m_text_edit_KeyPress", null, new KeyPressEventArgs('d'));
            Call(caption, "m_text_edit_KeyPress", null, new KeyPressEventArgs((char)27));
            Assert.Equal("Approved <QC>", Cell(editor, "Footer", 0, 1).innerText);

            // OnFontChanged is overloaded, so the helper Call would be ambiguous; the
            // six-parameter overload is chosen explicitly.
            editor.GetType().GetMethods(BindingFlags.NonPublic | BindingFlags.Instance).First(m => m.Name == "OnFontChanged" && m.GetParameters().Length == 6).Invoke(editor, new object[] { new System.Drawing.Font("Arial", 12, System.Drawing.FontStyle.Bold), System.Drawing.Color.Red,
                 System.Drawing.Color.White, AlignmentControl.AlignmentType.Right, AlignmentControl.ValignType.Top, FontControl.FontPart.All });
            // Font style is written on the editable element inside the cell, not on the cell
            // itself.
            IHTMLElement text = ReportObject.FindEditableElement(Cell(editor, "Footer", 0, 1));
            Assert.Equal("bold", text.style.fontWeight);
            // The CSS color string is parsed back with black as the fallback, so a failed parse
            // would also fail the comparison.
            Assert.Equal(System.Drawing.Color.Red, CssColorEditor.StringToColor((string)text.style.color, System.Drawing.Color.Black));

            editor.ShowBordersPanel();
            Call(editor, "OnBorderChanged", new Border { On = true, Style = "black medium solid" }, Border.Btype.Lower, true, true);
            // The lower border is written as the cell's border-bottom style.
            Assert.Equal("black medium solid", Cell(editor, "Footer", 0, 1).style.borderBottom);
        }

        [Fact]
        public void ImagePath_FileOutsideTheTemplate_IsCopiedIntoIt()
        {
            ReportTemplateEditor editor = Open();
            // The picture sits in the guid parent, outside the template folder, so path_to_image
            // copies it in under the same name.
            string picture = Path.Combine(Path.GetDirectoryName(m_dir), "stamp.png");
            File.Copy(Path.Combine(m_dir, "logo.png"), picture);
            string src = ImagePathUtil.path_to_image(picture, Get<TemplateManager>(editor, "m_template_manager"));
            Assert.Equal(Path.Combine(m_dir, "stamp.png"), src);
            Assert.True(File.Exists(src));
            // A file that does not exist gives an empty path.
            Assert.Equal("", ImagePathUtil.path_to_image(Path.Combine(m_dir, "missing.png"), Get<TemplateManager>(editor, "m_template_manager")));
        }

        [Fact]
        public void ReportVariable_RecordedInCells_IsFoundByItsName()
        {
            ReportTemplateEditor editor = Open();
            ReportVariables variables = Report(editor).ReportVariables;
            IHTMLElement first = variables.RecordVariable(Cell(editor, "Header", 1, 0), new PIVariable("v1", "Batch", "B-7", PIVariable.VariableCaptionType.Title));
            // Both records use the name v1; the Title kind shows the caption "Batch" and the Value
            // kind shows the value "B-7".
            IHTMLElement second = variables.RecordVariable(Cell(editor, "Footer", 0, 0), new PIVariable("v1", "Batch", "B-7", PIVariable.VariableCaptionType.Value));
            Assert.Equal(2, variables.ReportVariableByName("v1").Count);
            Assert.Equal("Batch", first.innerText);
            Assert.Equal("B-7", second.innerText);
            bool isVariable;
            // var_is_value reports the Value record as a variable value, through both its return
            // value and its out flag.
            Assert.True(ReportVariables.var_is_value(second, out isVariable));
            Assert.True(isVariable);
        }

        [Fact]
        public void Save_ThenReopen_KeepsTheChange()
        {
            ReportTemplateEditor editor = Open();
            // The title text is changed directly on the page, as in-place editing would change it.
            ReportObject.FindEditableElement(Cell(editor, "Header", 0, 1)).innerText = "Final report";
            Assert.True(editor.SaveTemplateEditedInplace());
            // The saved page keeps the logo's relative src, so the template folder stays movable.
            Assert.Contains("src=\"logo.png\"", File.ReadAllText(Path.Combine(m_dir, "Sample.htm")));
            m_main.Dispose();
            // A new main form loads the file from disk, so the assertion sees what was saved, not
            // the page in memory.
            editor = Open();
            Assert.Equal("Final report", Cell(editor, "Header", 0, 1).innerText);
        }

        [Fact]
        public void Preview_NeedsAnInspectionSession_ThenShowsItsDocument()
        {
            // The warning path below depends on this variable being unset.
            Assert.Null(Environment.GetEnvironmentVariable("SYLADOR_DOCUMENT"));
            using (Form f = new Form())
            {
                ReportPreview preview = new ReportPreview();
                f.Controls.Add(preview);
                f.Show();
                preview.UpdatePreview(m_pxm);
                // Without an open inspection session the preview shows a warning instead of a
                // report.
                Assert.True(Get<Label>(preview, "m_warning").Visible);
                Assert.StartsWith("Cannot find an opened inspection session", Get<Label>(preview, "m_warning").Text);

                string sydoc = Directory.GetFiles(Path.Combine(Root, "stubs", "Host"), "*.sydoc", SearchOption.AllDirectories)[0];
                // Opening the first stub .sydoc and fetching the application through the lifetime
                // manager gives the preview a session to read.
                global::SylaDor.ApplicationClass.Instance.Documents.Open(sydoc);
                new PILifeTimeManager.ManagerClass().GetApplication(true);
                preview.UpdatePreview(m_pxm);
                AxWebScreen screen = Get<AxWebScreen>(preview, "m_report");
                Assert.True(screen.Visible);
                IHTMLDocument2 page = (IHTMLDocument2)screen.DHTMLBridge.ReportDocument;
                string docName = global::SylaDor.ApplicationClass.Instance.ActiveDocument.Name;
                // The preview page shows the active document's name and a data table with more
                // than one row.
                Assert.Equal(docName, ((IHTMLElement)page.all.item("idDocumentName", 0)).innerText);
                Assert.True(((IHTMLTable)page.all.item("idDataTable", 0)).rows.length > 1);
            }
        }

        [Fact]
        public void EditorEdit_OpensTheTemplateInAnEditorWindow()
        {
            new Editor().Edit(m_pxm);
            // Last picks the window that Edit just opened; its MDI parent is kept so that Dispose
            // closes it.
            EditorWindow window = Application.OpenForms.OfType<EditorWindow>().Last();
            m_main = (EditorMain)window.MdiParent;
            ReportTemplateEditor editor = Get<ReportTemplateEditor>(window, "m_report_editor");
            Pump(() => Get<ReportObject>(editor, "m_report_object") != null);
            Click(editor, Cell(editor, "Header", 0, 1));
            // Clicking a header cell shows the area's name in the window's label and brings up the
            // "Font" panel.
            Assert.Equal("Header", Get<Label>(window, "m_area_name_label").Text);
            Assert.NotNull(m_main.GetPanel("Font"));
        }
    }

    /// <summary>The rules the jobs rest on: CSS parsing, border sides, the cell matrix, image paths.</summary>
    public class TemplateEditorRuleTests
    {
        [Fact]
        public void CssStyles_ParseBlocksAndRejectMalformedText()
        {
            CssStyles styles = new CssStyles();
            styles.parse_styles("h1 { Color: red } .note { font-size: 8pt; color: blue } .note { color: green }");
            // Property names match regardless of case: "Color" is read back as "color" and
            // "COLOR".
            Assert.Equal("red", styles.entity_desc("h1")["color"]);
            // A later .note block overrides color but keeps the earlier block's font-size.
            Assert.Equal("green", styles.class_desc("note")["COLOR"]);
            Assert.Equal("8pt", styles.class_desc("note")["font-size"]);
            // An unclosed block and a url() value are each rejected with
            // ReportHeaderFormatException.
            Assert.Throws<ReportHeaderFormatException>(() => new CssStyles().parse_styles(".a { color: red"));
            Assert.Throws<ReportHeaderFormatException>(() => new CssStyle().apply_style_desc("background: url(c:/x)"));

            CssStyle inline = new CssStyle();
            inline.set_style_desc("COLOR: black; WIDTH: 10px");
            // Values already set inline win; only missing ones such as font-size are taken from
            // the class.
            inline.concatenate_with(styles.class_desc("note"));
            Assert.Equal("black", inline["color"]);
            Assert.Equal("8pt", inline["font-size"]);
        }

        [Fact]
        public void FontSizes_AreReadAndWrittenAsCssWhateverTheCulture()
        {
            System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentCulture;
            // German culture uses a comma as its decimal separator, so passing here shows that
            // sizes are parsed and written in invariant CSS form; the finally block restores the
            // culture for other tests.
            System.Globalization.CultureInfo.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
            try
            {
                CssStyle style = new CssStyle();
                style.set_style_desc("font-size: 12");
                // A size without a unit is read as the plain number 12.
                Assert.Equal(12f, FontControl.StyleToFont(style).Size);
                style.set_style_desc("font-size: 10.5pt");
                System.Drawing.Font font = FontControl.StyleToFont(style);
                Assert.Equal(10.5f, font.Size);
                CssStyle written = new CssStyle();
                FontControl.FontToStyleObject(font, written);
                Assert.Equal("10.5pt", written["font-size"]);
            }
            finally
            {
                System.Globalization.CultureInfo.CurrentCulture = culture;
            }
        }

        [Fact]
        public void Border_OppositeSides()
        {
            Assert.Equal(Border.Btype.Lower, Border.OppositeSide(Border.Btype.Upper));
            Assert.Equal(Border.Btype.Left, Border.OppositeSide(Border.Btype.Right));
            // A new Borders has no entry for All; Absent has no opposite and throws exactly
            // Exception.
            Assert.Null(new Borders().GetBorder(Border.Btype.All));
            Assert.Throws<Exception>(() => Border.OppositeSide(Border.Btype.Absent));
        }

        [Fact]
        public void CellMatrix_ReportsSpansThatDoNotFit()
        {
            // In the header, row 1 has only one free column beside the row-spanning "a", so "d"
            // has no place; the footer's colspan 2 exceeds its single column.
            string html = "<html><body><div id=\"idMainContainer\"><table id=\"idHeader\"><colgroup><col width=\"50%\"><col width=\"50%\"></colgroup>" +
                          "<tr><td rowspan=\"2\">a</td><td>b</td></tr><tr><td>c</td><td>d</td></tr></table>" +
                          "<table id=\"idFooter\"><colgroup><col width=\"100%\"></colgroup><tr><td colspan=\"2\">e</td></tr></table></div></body></html>";
            ReportObject report = new ReportObject(new HTMLDocument(html, "file:///t/t.htm"));
            IHTMLTableCell[,] cells;
            string error;
            Assert.False(report.GetCellsMatrix(out cells, "Header", out error));
            Assert.Contains("place for it couldn't be not found", error);
            // The error text quotes the markup of the cell that could not be placed.
            Assert.Contains("<td>d</td>", error);
            Assert.False(report.GetCellsMatrix(out cells, "Footer", out error));
            Assert.Contains("exceeds the border", error);
        }

        [Fact]
        public void ImagePath_NormalizesBrowserUrls()
        {
            // The file URL loses its scheme, %20 becomes a space, and slashes become the
            // platform's separator.
            Assert.Equal("/tmp/t/a b.png".Replace('/', Path.DirectorySeparatorChar), ImagePathUtil.normalized_src("file:////tmp/t/a%20b.png"));
        }
    }
}
