/*
 * Static methods that edit a report area's table in place through the MSHTML DOM: dragging a
 * column border, splitting and merging cells, and adding or removing rows and columns. Column
 * widths are kept as whole percentages in the area's colgroup. Column inserts and deletes build a
 * new percent list with CalculateColumnInsertion or CalculateColumnDeletion and hand it to
 * ReportObject.ReplaceColCroup. They then walk each row against the [column, row] cell grid from
 * GetCellsMatrix to fix colSpans. Cells, rows and tables are reached by climbing from a clicked
 * element's enclosing cell. The ReportObject and activeAreaName pair selects the table, and
 * CellWidthForm and ChooseCellForm ask the user for split counts and for the cell whose content
 * survives a merge.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;
using mshtml;
using MSXML2;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit.Inplace
{
    public class TableStructure
    {
        /// <summary>
        /// Gray prompt used as the content of new cells. m_new_cell_internals_c wraps it in a span
        /// with id idText, and SplitCell, CreateCell and AddRow write that markup into the cells
        /// they create.
        /// </summary>
        public const string m_please_type_phrase_c = "<FONT color=gray>[type your text here]</FONT>";
        public const string m_new_cell_internals_c = "<span id=\"idText\">" + m_please_type_phrase_c + "</span>";

        #region widths
        /// <summary>
        /// Accepts a drag of the border right of column a_moved_column_idx only when the click,
        /// measured from the table's left edge, lies between the left edge of that column and the
        /// right edge of the next, bounds included. This keeps both new widths in ApplyColumnResize
        /// from going negative. a_click_x is set even when false is returned. Example: columns 100,
        /// 200 and 300 px wide with index 1 give bounds 100 and 600, so a click at 650 is refused.
        /// </summary>
        public static bool ValidateColumnResize(int a_moved_column_idx, IHTMLEventObj2 a_click, out int a_click_x,
                                                string activeAreaName, ReportObject reportObject)
        {
            int l_left_bound;
            int l_right_bound;
            GetNeigborColumns(a_moved_column_idx, out l_left_bound, out l_right_bound, activeAreaName, reportObject);

            a_click_x = ClickCoordRelativeToTable(a_click, activeAreaName, reportObject);

            if (a_click_x > l_right_bound || a_click_x < l_left_bound)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Moves the border between column a_moved_column_idx and the next one. Only these two
        /// widths change, and their sum stays the same, so the colgroup keeps its total.
        /// </summary>
        public static void ApplyColumnResize(int a_moved_column_idx, IHTMLEventObj2 a_click, 
                                                string activeAreaName, ReportObject reportObject)
        {
            // Всё высчитывается в процентах от ВСЕЙ таблицы.
            // Проверяем перемещение на корректность.
            int l_click_x;

            if (ValidateColumnResize(a_moved_column_idx, a_click, out l_click_x, activeAreaName, reportObject))
            {
                // The bounds are fetched again because ValidateColumnResize keeps them local and
                // returns only the click coordinate.
                int l_left_bound;
                int l_right_bound;
                GetNeigborColumns(a_moved_column_idx, out l_left_bound, out l_right_bound, activeAreaName, reportObject);

                // Both widths are read from the colgroup as percent strings such as "30%"; a width
                // in another form, such as px, makes WidthToInt throw.
                IHTMLElementCollection l_columns = (IHTMLElementCollection)reportObject.ColGroup(activeAreaName).children;
                IHTMLTableCol l_left_columns = (IHTMLTableCol)l_columns.item(a_moved_column_idx, a_moved_column_idx);
                IHTMLTableCol l_right_columns = (IHTMLTableCol)l_columns.item(a_moved_column_idx + 1, a_moved_column_idx + 1);

                // Округление 46% и 54%. Округ должно происходить не только в меньшую сторону, но и в большую. Разница остается правому столбцу.

                // Новая ширина будет выражена в процентах от ширины ВСЕЙ ТАБЛИЦЫ.
                int l_new_width_of_both = WidthToInt(l_left_columns.width) + WidthToInt(l_right_columns.width);
                // Pixel span of the two columns together; the click divides it, and each side gets
                // the same fraction of the pair's combined percent.
                int l_overal_width = l_right_bound - l_left_bound;

                // Example: bounds 0 and 300, a pair total of 50% and a click at 100 give left =
                // 100*50/300 = 16.67, truncated to 16, and right = 200*50/300 = 33.33, truncated
                // to 33.
                int l_new_width_left = (int)((double)((l_click_x - l_left_bound) * l_new_width_of_both) / l_overal_width);
                int l_new_width_right = (int)((double)(l_right_bound - l_click_x) * l_new_width_of_both / l_overal_width);
                // Truncation can lose up to a percent on each side. Giving the difference to the
                // right column makes it exactly both minus left, so in the example right becomes
                // 34 and the pair still sums to 50.
                l_new_width_right += l_new_width_of_both - l_new_width_right - l_new_width_left;

                l_left_columns.width = IntToWidth(l_new_width_left);
                l_right_columns.width = IntToWidth(l_new_width_right);
            }
        }

        /// <summary>
        /// Converts the event's x into a distance from the left edge of the active area's table
        /// rectangle. The column edges summed from 0 in the methods below are measured in this
        /// frame.
        /// </summary>
        public static int ClickCoordRelativeToTable(IHTMLEventObj2 a_click, string activeAreaName, ReportObject reportObject)
        {
            Rectangle l_table_rectangle = ReportObject.GetBorders(reportObject.ReportItem(activeAreaName));
            return a_click.x - l_table_rectangle.Left;
        }

        /// <summary>
        /// Returns the index of the column whose right border lies within 2 px of the click, or -1.
        /// Borders are found by summing column widths from the table's left edge. The table's own
        /// left edge (coordinate 0) and any edge at or past the table width are never matched, and
        /// the walk ends before the last column's right edge is tested. Example: widths 100 and 200
        /// with a click at x 101 match the edge at 100 and return 0.
        /// </summary>
        public static int ClickInColumnResizeArea(IHTMLEventObj2 a_click, string activeAreaName, ReportObject reportObject)
        {
            Rectangle l_table_rectangle = ReportObject.GetBorders(reportObject.ReportItem(activeAreaName));

            int l_click_x = ClickCoordRelativeToTable(a_click, activeAreaName, reportObject);

            IHTMLTableCol l_columns = (IHTMLTableCol)reportObject.ColGroup(activeAreaName);

            int l_coord = 0;
            int l_number = 0;
            // Clicked column is located on the right hand side of the current column.
            foreach (IHTMLTableCol l_column in (IHTMLElementCollection)((IHTMLElement)l_columns).children)
            {
                Rectangle l_rectangle = ReportObject.GetBorders((IHTMLElement)l_column);

                // Here l_coord is the left edge of the current column, which is the right edge of
                // column l_number - 1, hence the - 1 in the result.
                if (l_coord != 0 && l_coord < l_table_rectangle.Width && Math.Abs(l_coord - l_click_x) < 3)
                {
                    return l_number - 1;
                }
                l_coord += l_rectangle.Width;
                l_number++;
            }

            return -1;
        }

        /// <summary>
        /// Sums column widths from the left; after column n is added, the running total is that
        /// column's right edge. a_left_bound becomes the right edge of column a_first_idx, and
        /// a_right_bound the right edge of column a_second_idx, where the walk stops. An index that
        /// is never reached leaves its default: 0 for the left bound, as with index -1, and the
        /// table rectangle's Right for the right bound. Because of the else, equal indices set only
        /// the left bound.
        /// </summary>
        public static void GetTwoColumnBounds(int a_first_idx, int a_second_idx, out int a_left_bound, out int a_right_bound, 
                                             string activeAreaName, ReportObject reportObject)
        {
            Rectangle l_report_rectangle = ReportObject.GetBorders(reportObject.ReportItem(activeAreaName));
            a_left_bound = 0; 
            a_right_bound = l_report_rectangle.Right;
            IHTMLTableCol l_columns = (IHTMLTableCol)reportObject.ColGroup(activeAreaName);

            int l_cur_left_bound = 0;
            int l_number = 0;

            foreach (IHTMLTableCol l_column in (IHTMLElementCollection)((IHTMLElement)l_columns).children)
            {
                Rectangle l_rectangle = ReportObject.GetBorders((IHTMLElement)l_column);
                l_cur_left_bound += l_rectangle.Width;

                if (l_number == a_first_idx)
                {
                    a_left_bound = l_cur_left_bound;
                }
                else if (l_number == a_second_idx)
                {
                    a_right_bound = l_cur_left_bound;
                    return;
                }
                l_number++;
            }       
        }

        // Get the right and left border of the selected column
        public static void GetNeigborColumns(int a_moved_column_idx, out int a_left_bound, out int a_right_bound,
                                                            string activeAreaName, ReportObject reportObject)
        {
            // Passing the previous and the next index makes the left bound the left edge of
            // a_moved_column_idx and the right bound the right edge of the column after it, the
            // span the two resized columns share. Example: widths 100, 200 and 300 with index 1
            // give 100 and 600; index 0 gives a left bound of 0.
            GetTwoColumnBounds(a_moved_column_idx - 1, a_moved_column_idx + 1, out a_left_bound, out a_right_bound,
                                                                                            activeAreaName, reportObject);
        }

        #endregion


        /// <summary>
        /// For a vertical split, returns the rectangle of the piece SplitCell will cut from the
        /// right of the cell holding element: the last width columns of that cell, with the cell's
        /// top and height, and x shifted by the table's left edge into GetBorders coordinates. Any
        /// other request gets Rectangle.Empty.
        /// </summary>
        public static Rectangle GetSeparatedCellBorders(IHTMLElement element, int width, bool vertical, ReportObject reportObject, string activeAreaName)
        {
            if (vertical)
            {
                IHTMLTableCell l_table_parent = (IHTMLTableCell)ReportObject.GetTableParent(element);
                Rectangle l_parent_rect = ReportObject.GetBorders((IHTMLElement)l_table_parent);

                // l_col_idx is one past the cell's last column, taking RealCellCoordinate as its
                // first one. The bounds call then spans columns l_col_idx - width to l_col_idx -
                // 1. Example: a cell at column 2 with colSpan 3 and width 1 gives l_col_idx 5 and
                // the bounds of column 4 alone.
                int l_col_idx = reportObject.RealCellCoordinate(l_table_parent, false, activeAreaName) 
                                    + l_table_parent.colSpan;

                int l_left_bound;
                int l_right_bound;

                // справа от того что выделялось
                GetTwoColumnBounds(l_col_idx - width - 1, l_col_idx - 1, out l_left_bound, out l_right_bound, activeAreaName, reportObject);
                // The extra pixel in the width makes the rectangle reach its right bound as well.
                return new Rectangle(
                    ReportObject.GetBorders(reportObject.ReportItem(activeAreaName)).Left + l_left_bound,
                    l_parent_rect.Top,
                    l_right_bound - l_left_bound + 1, l_parent_rect.Height);
            }
            return Rectangle.Empty;
        }

        // WARNING table constructs
        public static void SplitCell(bool vertically, IHTMLElement lastClickedElement, 
                                                ReportObject reportObject, string activeAreaName,
                                                CssStyles styles, CellWidthForm.WidthChanged widthChanged)
        {
            // Splits the cell enclosing lastClickedElement. Vertically, the right part of its
            // colSpan becomes a new cell in the same row; otherwise, the bottom part of its
            // rowSpan becomes a new cell in the row where that part starts. CellWidthForm gets the
            // span minus one and returns the count to split off; a Number of -1 cancels with the
            // table untouched. An element outside any cell is ignored.
            IHTMLTableCell l_cell_to_split = ReportObject.GetTableParent(lastClickedElement) as IHTMLTableCell;

            if (l_cell_to_split != null)
            {
                IHTMLElement l_cur = null;

                if (vertically)
                {
                    IHTMLTableRow l_tr;
                    IHTMLTable l_table;

                    GetRowAndTable(lastClickedElement, out l_tr, out l_table);

                    CellWidthForm l_widForm = new CellWidthForm();
                    l_widForm.GetCellWidth(l_cell_to_split.colSpan - 1, "columns", true, widthChanged);

                    if (l_widForm.Number == -1)
                    {
                        return;
                    }

                    int l_width = l_widForm.Number;

                    // Example: colSpan 4 and a width of 1 leave the old cell 3 columns and put a
                    // 1-column cell right after it at cellIndex + 1, so the row still covers the
                    // same columns.
                    l_cell_to_split.colSpan -= l_width;
                    int l_cell_idx = l_cell_to_split.cellIndex + 1;
                    l_tr.insertCell(l_cell_idx);
                    l_cur = (IHTMLElement)l_tr.cells.item(l_cell_idx, l_cell_idx);
                    ((IHTMLTableCell)l_cur).colSpan = l_width;

                    IHTMLElement l_parent = (IHTMLElement)l_cell_to_split;
                    // The new cell takes the original's full style. Then the borders along the cut
                    // are cleared on both sides so no line is drawn inside what was one cell, and
                    // in the same block the new cell gets the same rowSpan.
                    l_cur.style.cssText = CssMshtml.get_full_style(l_parent, styles).style;

                    if (l_parent.style != null)
                    {
                        l_parent.style.borderRight = "";
                        l_cur.style.borderLeft = "";
                        ((IHTMLTableCell)l_cur).rowSpan = ((IHTMLTableCell)l_parent).rowSpan;
                    }
                }
                else
                {
                    IHTMLTableRow l_tr;
                    IHTMLTable l_table;

                    GetRowAndTable(lastClickedElement, out l_tr, out l_table);

                    ArrayList l_selection = new ArrayList();

                    CellWidthForm l_heiForm = new CellWidthForm();
                    l_heiForm.GetCellWidth(l_cell_to_split.rowSpan - 1, "rows", false, widthChanged);

                    if (l_heiForm.Number == -1)
                    {
                        return;
                    }

                    int l_height = l_heiForm.Number;

                    // The freed bottom part starts at row rowIndex + rowSpan - height. Example: a
                    // cell in row 2 with rowSpan 3 and a height of 1 keeps rows 2 and 3, and the
                    // new cell goes in row 4. GetCellsRangeInLine is queried for that row with the
                    // split cell's cellIndex - 1. The first cell it returns, if any, sets both the
                    // row and the insertion point just after that cell.
                    reportObject.GetCellsRangeInLine(l_selection, 1, l_tr.rowIndex + l_cell_to_split.rowSpan - l_height,
                                                        false, true, l_cell_to_split.cellIndex - 1, activeAreaName);

                    int l_next_row_start;
                    int l_row_idx;

                    // With no such cell, the new cell becomes the first cell of the computed row.
                    if (l_selection.Count == 0)
                    {
                        l_next_row_start = 0;
                        l_row_idx = l_tr.rowIndex + l_cell_to_split.rowSpan - l_height;
                    }
                    else
                    {
                        l_next_row_start = ((IHTMLTableCell)l_selection[0]).cellIndex + 1;
                        IHTMLTableRow l_tmp;
                        GetRowAndTable((IHTMLElement)l_selection[0], out l_tmp, out l_table);
                        l_row_idx = l_tmp.rowIndex;
                    }

                    // создаем новый ряд для ячейки который ниже
                    if (l_row_idx >= l_table.rows.length)
                    {
                        l_table.insertRow(l_row_idx);
                    }

                    IHTMLTableRow l_row_to_insert =
                        (IHTMLTableRow)l_table.rows.item(l_row_idx, l_row_idx);

                    // The old cell gives up its bottom height rows, and the new cell takes that
                    // rowSpan and the old colSpan, so it fills exactly the freed area.
                    l_cell_to_split.rowSpan -= l_height;
                    l_row_to_insert.insertCell(l_next_row_start);
                    l_cur = (IHTMLElement)(l_row_to_insert.cells.item(l_next_row_start, l_next_row_start));
                    ((IHTMLTableCell)l_cur).rowSpan = l_height;
                    ((IHTMLTableCell)l_cur).colSpan = l_cell_to_split.colSpan;

                    IHTMLElement l_parent = (IHTMLElement)l_cell_to_split;
                    // As in the vertical case, the full style is copied and the borders along the
                    // horizontal cut are cleared.
                    l_cur.style.cssText = CssMshtml.get_full_style(l_parent, styles).style;

                    if (l_parent.style != null)
                    {
                        l_parent.style.borderBottom = "";
                        l_cur.style.borderTop = "";
                    }                   
                }

                // Both branches end with the placeholder as the new cell's only content; the old
                // cell keeps what it had.
                l_cur.innerHTML = m_new_cell_internals_c;
            }
        }

        /// <summary>
        /// Reports the size of the grid rectangle spanned by selStart and selFinish and checks that
        /// no cell inside it also occupies a slot just outside it. The matrix is indexed [column,
        /// row], so a spanned cell shows up in several slots. checkCell holds the last cell seen,
        /// so a run of one cell down a column is tested once. Returns false, with the sizes already
        /// set, when the matrix can't be built or a cell crosses the border.
        /// </summary>
        private static bool GetSelectionRectangleDimensions(ReportObject reportObject, string activeAreaName,
                                                    IHTMLTableCell selStart, IHTMLTableCell selFinish,
                                                    out int selWidth, out int selHeight)
        {
            Rectangle r = reportObject.GetSelectionRectangle(activeAreaName, selStart, selFinish);

            selHeight = r.Height;
            selWidth = r.Width;

            IHTMLTableCell[,] matrix;
            if (!reportObject.GetCellsMatrix(out matrix, activeAreaName))
            {
                return false;
            }

            IHTMLTableCell checkCell = null;

            for (int x = r.Left; x < r.Right; ++x)
            {
                for (int y = r.Top; y < r.Bottom; ++y)
                {
                    if (checkCell != matrix[x, y])
                    {
                        checkCell = matrix[x, y];

                        // Each test compares the slot just past one edge, in this slot's row or
                        // column, with the current cell; the guards keep the indices inside the
                        // matrix. Example: a cell spanning columns 1 and 2 with a rectangle
                        // starting at column 2 has matrix[1, y] equal to it, so the selection is
                        // not rectangular.
                        if (r.Left > 0 && matrix[r.Left - 1, y] == checkCell ||
                            r.Right - 1 < matrix.GetUpperBound(0) && matrix[r.Right, y] == checkCell ||
                            r.Top > 0 && matrix[x, r.Top - 1] == checkCell ||
                            r.Bottom - 1 < matrix.GetUpperBound(1) && matrix[x, r.Bottom] == checkCell)
                        {
                            return false;
                        }
                    }
                }
            }

            return true;
        }

        // работа с таблицами здесь.
        public static void UniteCells(ref IHTMLElement selStart, ref IHTMLElement selFinish, ReportObject reportObject,
                                        string activeAreaName, ChooseCellForm.PreliminarySelectedCell preliminarySelectedCell)
        {
            // Merges the rectangular block between the cells holding selStart and selFinish into
            // one cell. Each non-null selected cell is deleted, and a new cell is inserted where
            // the first one stood, with colSpan and rowSpan set to the rectangle's size. It takes
            // the contents, style and class of the cell picked in ChooseCellForm. Nothing changes
            // if either end is outside a cell, if the block is not rectangular (an error box is
            // shown) or if no cell is picked.
            IHTMLTableCell l_start_cell = ReportObject.GetTableParent(selStart) as IHTMLTableCell;
            IHTMLTableCell l_finish_cell = ReportObject.GetTableParent(selFinish) as IHTMLTableCell;

            if (l_finish_cell == null || l_start_cell == null)
            {
                return;
            }

            int l_width, l_height;

            if (!GetSelectionRectangleDimensions(reportObject, activeAreaName,
                                                    l_start_cell, l_finish_cell, out l_width, out l_height))
            {
                MessageBox.Show(LS.Lc("Can not unite cells. Selection must be rectangular to do that.\nNow it contains cell exceeding its border."),
                    LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            Point[] l_row_ranges;
            int l_top_row;

            IHTMLTableCell[,] selection = reportObject.GetSelectedTableCells(selStart, selFinish,
                out l_row_ranges, out l_top_row, activeAreaName);

            ChooseCellForm chooseFormElementOfJoinedOnes = new ChooseCellForm();
            IHTMLElement l_element_to_unite = chooseFormElementOfJoinedOnes.ChooseCell(l_row_ranges, selection,
                                                                                            preliminarySelectedCell);

            if (l_element_to_unite != null)
            {
                IHTMLTableRow l_creator_row = null;
                int nCreatorCellIdx = -1;

                // The picked cell's contents are saved before the loop below deletes that cell.
                string l_contents = l_element_to_unite.innerHTML;
                
                bool l_first_cell = true;

                IHTMLTableRow l_row;

                // Delete excess.
                for (int i = 0; i < selection.Length; i++)
                {
                    // Rows past l_row_ranges carry no column range and are skipped.
                    if (i < l_row_ranges.Length)
                    {
                        // l_row_ranges[i] holds the inclusive range X..Y for selection row i, and
                        // the row's cells are read at offset j - X. Example: a range of 2..4 reads
                        // selection[i, 0] to selection[i, 2].
                        for (int j = l_row_ranges[i].X; j <= l_row_ranges[i].Y; j++)
                        {
                            IHTMLElement l_element = (IHTMLElement)selection[i,
                                                        j - l_row_ranges[i].X];

                            if (l_element != null)
                            {
                                // The first non-null cell fixes the row and cellIndex for the
                                // merged cell. The cells deleted after it in the same row sit at
                                // higher indices, so their removal leaves that slot where it was.
                                if (l_first_cell)
                                {
                                    GetRow(l_element, out l_creator_row);
                                    nCreatorCellIdx = ((IHTMLTableCell)l_element).cellIndex;

                                    l_first_cell = false;
                                }

                                // cellIndex is read just before each delete, since each removal
                                // shifts the indices of the cells after it.
                                GetRow(l_element, out l_row);
                                l_row.deleteCell(((IHTMLTableCell)l_element).cellIndex);
                            }
                        }
                    }
                }

                // Inserting at the first cell's old index puts the merged cell where that cell
                // was.
                l_creator_row.insertCell(nCreatorCellIdx);

                IHTMLTableCell l_current_cell =
                    (IHTMLTableCell)l_creator_row.cells.item(nCreatorCellIdx, nCreatorCellIdx);

                ((IHTMLElement)l_current_cell).innerHTML = l_contents;

                // Spans come from the rectangle measured in GetSelectionRectangleDimensions.
                // Example: a block 2 columns wide and 3 rows high becomes one cell with colSpan 2
                // and rowSpan 3.
                l_current_cell.colSpan = l_width;
                l_current_cell.rowSpan = l_height;
                
                // Apply style of cell which was chosen to hold content. 
                if (l_element_to_unite.style != null)
                {
                    ((IHTMLElement)l_current_cell).style.cssText = l_element_to_unite.style.cssText;
                }
                // The class is copied alongside the cssText. The borders set next override those
                // the cssText brought: left and top come from the start cell, bottom and right
                // from the finish cell. They must come after the cssText copy, which replaces the
                // whole style.
                if (l_element_to_unite.className != null)
                {
                    ((IHTMLElement)l_current_cell).className = l_element_to_unite.className;
                }

                // Apply style of borders.
                if (((IHTMLElement)l_start_cell).style != null)
                {
                    ((IHTMLElement)l_current_cell).style.borderLeft = ((IHTMLElement)l_start_cell).style.borderLeft;
                    ((IHTMLElement)l_current_cell).style.borderTop = ((IHTMLElement)l_start_cell).style.borderTop;
                }
                if (((IHTMLElement)l_finish_cell).style != null)
                {
                    ((IHTMLElement)l_current_cell).style.borderBottom = ((IHTMLElement)l_finish_cell).style.borderBottom;
                    ((IHTMLElement)l_current_cell).style.borderRight = ((IHTMLElement)l_finish_cell).style.borderRight;
                }

                // Both ends now point to the merged cell, so the caller's selection becomes that
                // one cell.
                selFinish = selStart = (IHTMLElement)l_current_cell;

                // A merge can leave rows with no cells at all; DeleteEmptyLines removes them and
                // shortens the spans that crossed them.
                DeleteEmptyLines(reportObject, activeAreaName);
            }
        }

        /// <summary>
        /// Parses a colgroup width such as "25%" or "25" to 25. Anything that is not a whole number
        /// once "%" is removed, such as "25.5%" or "100px", makes int.Parse throw FormatException,
        /// and a null width throws on ToString.
        /// </summary>
        public static int WidthToInt(object width)
        {
            string x = width.ToString();
            x = x.Replace("%", "");
            return int.Parse(x);
        }

        /// <summary>
        /// Inverse of WidthToInt: 25 gives "25%".
        /// </summary>
        public static string IntToWidth(int width)
        {
            return width.ToString() + "%";
        }

        /// <summary>
        /// Removes the active table's rows that hold no cells, and its columns for which
        /// GetCellsRangeInLine finds nothing, shortening the spans that crossed them. Both walks
        /// run from the last index down, so removing one entry does not shift the ones still to
        /// visit.
        /// </summary>
        private static void DeleteEmptyLines(ReportObject reportObject, string activeAreaName)
        {
            // Rows and columns both come from activeAreaName.
            IHTMLTable l_item = (IHTMLTable)reportObject.ReportItem(activeAreaName);

            for (int i = l_item.rows.length - 1; i >= 0; i--)
            {
                IHTMLTableRow l_row = (IHTMLTableRow)l_item.rows.item(i, i);

                // Each cell GetCellsRangeInLine lists for this row loses one row of span before
                // the row is deleted, so the spans still end inside the table.
                if (l_row.cells.length == 0) // This means that there is an empty string.
                {
                    ArrayList l_spanning_cells = new ArrayList();
                    reportObject.GetCellsRangeInLine(l_spanning_cells, -1, i, false, true, 0, activeAreaName);

                    foreach (IHTMLTableCell l_spanning_cell in l_spanning_cells)
                    {
                        l_spanning_cell.rowSpan = l_spanning_cell.rowSpan - 1;
                    }

                    l_item.deleteRow(l_row.rowIndex);
                }
            }

            IHTMLElement l_cols;

            l_cols = reportObject.ColGroup(activeAreaName);

            IHTMLElementCollection l_columns = (IHTMLElementCollection)l_cols.children;

            for (int i = l_columns.length - 1; i >= 0; i--)
            {
                ArrayList l_column_cells = new ArrayList();
                reportObject.GetCellsRangeInLine(l_column_cells, -1, i, true, false, 0, activeAreaName);

                // When the query with the fifth argument false finds nothing, the query with it
                // true supplies the cells whose colSpan is cut by one, and the col element is
                // removed.
                if (l_column_cells.Count == 0)
                {
                    reportObject.GetCellsRangeInLine(l_column_cells, -1, i, true, true, 0, activeAreaName);

                    foreach (IHTMLTableCell l_column_cell in l_column_cells)
                    {
                        l_column_cell.colSpan = l_column_cell.colSpan - 1;
                    }

                    IHTMLTableCol l_column_width_to_delete = (IHTMLTableCol)l_columns.item(i, i);
                    int l_width = WidthToInt(l_column_width_to_delete.width);

                    ((IHTMLDOMNode)l_cols).removeChild((IHTMLDOMNode)l_column_width_to_delete);

                    // The removed column's percent goes to the column on its left, keeping the
                    // total. Example: 20%, 30% and 50% with column 1 removed become 50% and 50%.
                    IHTMLTableCol l_column_width_to_backup = (IHTMLTableCol)l_columns.item(i - 1, i - 1);

                    l_column_width_to_backup.width = IntToWidth(WidthToInt(l_column_width_to_backup.width) + l_width);
                }
            }
        }

        /// <summary>
        /// Deletes the table row of each selection line, from the bottom line up, so a deletion
        /// does not shift the index of rows still to go. For each line, only the first non-null
        /// cell is used, since RemoveRow deletes that cell's whole row. Lines with no cell are
        /// skipped, and a null selection does nothing.
        /// </summary>
        public static void RemoveRows(IHTMLElement selStart, IHTMLElement selFinish, ReportObject reportObject,
                                        string activeAreaName)
        {
            Point[] l_row_ranges;
            int l_top_row;

            IHTMLTableCell[,] selection =
                reportObject.GetSelectedTableCells(selStart, selFinish,
                    out l_row_ranges, out l_top_row, activeAreaName);

            if (selection != null)
            {
                // selection.Length counts every element of the two-dimensional array, so lines
                // past l_row_ranges are filtered out below.
                for (int line_number = selection.Length - 1; line_number >= 0 ; --line_number)
                {
                    if (line_number < l_row_ranges.Length)
                    {
                        for (int j = l_row_ranges[line_number].X; j <= l_row_ranges[line_number].Y;
                            j++)
                        {
                            IHTMLElement cell = (IHTMLElement)selection[line_number,
                                                                                j - l_row_ranges[line_number].X];
                            if (cell != null)
                            {
                                RemoveRow(cell);

                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes the columns under the first selection line only, walking its range from right to
        /// left so each RemoveCol call finds the cells still to remove at their old column
        /// coordinates.
        /// </summary>
        public static void RemoveCols(IHTMLElement selStart, IHTMLElement selFinish,
                                                ReportObject reportObject, string activeAreaName)
        {
            Point[] l_row_ranges;
            int l_top_row;

            IHTMLTableCell[,] selection = reportObject.GetSelectedTableCells(selStart, selFinish,
                out l_row_ranges, out l_top_row, activeAreaName);

            if (selection != null)
            {
                if (l_row_ranges.Length != 0)
                {
                    for (int j = l_row_ranges[0].Y; j >= l_row_ranges[0].X; j--)
                    {
                        IHTMLElement tested = (IHTMLElement)selection[0, j - l_row_ranges[0].X];

                        if (tested != null)
                        {
                            RemoveCol(tested, reportObject, activeAreaName);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Deletes the colSpan columns of the cell holding lastClickedElement. The colgroup is
        /// rebuilt without them. Then, in each row, the cell covering each removed column is
        /// deleted, or narrowed by one if it spans more. A row whose cells end short of the new
        /// column count has its last cell widened to fill the gap.
        /// </summary>
        private static void RemoveCol(IHTMLElement lastClickedElement, ReportObject a_report_object,
                                                            string activeAreaName)
        {
            IHTMLElement l_colGroup;
            int l_first_idx_to_remove;
            IHTMLTableSection l_tbody;
            IHTMLTableCell cellToRemove;

            if (FindColumn(out l_first_idx_to_remove, out cellToRemove, out l_colGroup, out l_tbody,
                            lastClickedElement, a_report_object, activeAreaName))
            {
                int[] widths;
                // Returns false when the cell covers every column, so a table can never lose its
                // last column.
                if (!CalculateColumnDeletion(l_colGroup, out widths, l_first_idx_to_remove, cellToRemove.colSpan))
                {
                    MessageBox.Show(LS.Lc("Can't delete column because its the only column of the table."), 
                        LS.error_c, MessageBoxButtons.OK, MessageBoxIcon.Error);

                    return;
                }

                // The grid before the change tells which slots of a row belong to cells of rows above.
                IHTMLTableCell[,] l_cells;
                a_report_object.GetCellsMatrix(out l_cells, activeAreaName);
                a_report_object.ReplaceColCroup(l_colGroup, widths);

                // Example: a cell at column 1 with colSpan 2 removes columns 2 and then 1 in each
                // row.
                int l_last_idx_to_remove = l_first_idx_to_remove + cellToRemove.colSpan - 1;

                foreach (IHTMLTableRow row in l_tbody.rows)
                {
                    for (int col_idx = l_last_idx_to_remove; col_idx >= l_first_idx_to_remove; col_idx--)
                    {
                        int l_cur_pos = 0;
                        bool l_found_column = false;

                        foreach (IHTMLTableCell l_current_cell in row.cells)
                        {
                            while (l_cur_pos < l_cells.GetLength(0) && l_cells[l_cur_pos, row.rowIndex] != l_current_cell) l_cur_pos++;
                            // The while above moves l_cur_pos to the first grid slot this cell
                            // takes in this row, skipping slots held by cells from rows above;
                            // l_next_pos is the slot just after its span.
                            int l_next_pos = l_cur_pos + l_current_cell.colSpan;

                            // Only the first cell covering col_idx is changed per pass. A wider
                            // cell is narrowed, and l_cur_pos is set to its new end so the scan
                            // goes on from the right place.
                            if (!l_found_column && l_cur_pos <= col_idx && l_next_pos > col_idx)
                            {
                                if (l_current_cell.colSpan == 1)
                                {
                                    ((IHTMLDOMNode)row).removeChild((IHTMLDOMNode)l_current_cell);
                                }
                                else
                                {
                                    l_current_cell.colSpan = l_current_cell.colSpan - 1;
                                    l_cur_pos = l_next_pos - 1;
                                }

                                l_found_column = true;
                            }
                            else
                            {
                                l_cur_pos = l_next_pos;
                            }
                        }

                        // Example: with three columns left, a row whose cells end at column 2 gets
                        // one more column on its last cell.
                        if (l_cur_pos < widths.Length && row.cells.length > 0)
                        {
                            IHTMLTableCell lastCell = ((IHTMLTableCell)row.cells.item(row.cells.length - 1, row.cells.length - 1));
                            lastCell.colSpan = lastCell.colSpan + widths.Length - l_cur_pos;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Gathers what the column operations need: the area's colgroup, the first table section
        /// found in AreaInternals, and the cell enclosing a_last_clicked_element with its column
        /// coordinate from RealCellCoordinate. Returns false, with colCoord 0 and a null cell, when
        /// the element is not inside a cell; col_group and tbody are set either way.
        /// </summary>
        private static bool FindColumn(out int colCoord, out IHTMLTableCell cell, out IHTMLElement col_group,
                                        out IHTMLTableSection tbody, IHTMLElement a_last_clicked_element,
                                        ReportObject a_report_object, string a_active_area_name)
        {
            IHTMLElementCollection elements = a_report_object.AreaInternals(a_active_area_name);
            col_group = a_report_object.ColGroup(a_active_area_name);

            int i = 0;
            IHTMLElement tmp = null;

            while (i < elements.length && (tmp == null || !(tmp is IHTMLTableSection)))
            {
                tmp = (IHTMLElement)elements.item(i, i);

                i++;
            }

            tbody = (IHTMLTableSection)tmp;
            colCoord = 0;
            cell = null;

            IHTMLElement testtable = ReportObject.GetTableParent(a_last_clicked_element);

            if (testtable is IHTMLTableCell)
            {
                cell = (IHTMLTableCell)testtable;
                IHTMLTableRow l_tr = (IHTMLTableRow)testtable.parentElement;
                colCoord = a_report_object.RealCellCoordinate(cell.cellIndex, l_tr.rowIndex, false, a_active_area_name);

                return true;
            }

            return false;
        }

        /// <summary>
        /// Inserts a column left of the cell holding lastClickedElement, or right of its span when
        /// left is false. CalculateColumnInsertion rebuilds the colgroup with the new column at
        /// 10%. A row gets a one-column placeholder cell where one of its own cells starts at the
        /// insertion column, or where its cells end there. A row still short of the new column
        /// count has its last cell widened.
        /// </summary>
        public static void AddCol(bool left, IHTMLElement lastClickedElement, ReportObject reportObject, 
                                                                string activeAreaName)
        {
            IHTMLElement col_group;
            int colCoord;
            IHTMLTableSection tbody;
            IHTMLTableCell colToInsertBefore;

            if (FindColumn(out colCoord, out colToInsertBefore, out col_group, out tbody, lastClickedElement, reportObject, activeAreaName))
            {
                // Example: a cell at column 2 with colSpan 3 gives colIdx 2 when inserting left
                // and 5 when inserting right.
                int colIdx = left ? colCoord : colCoord + colToInsertBefore.colSpan;

                IHTMLTableCol cellToInsert =
                    (IHTMLTableCol)((IHTMLElementCollection)col_group.children).item(colIdx, colIdx);

                int[] widths;

                if (!CalculateColumnInsertion(col_group, out widths, colIdx))
                {
                    MessageBox.Show(LS.Lc("Can't add column. There is too many column's in template"), LS.error_c, 
                                        MessageBoxButtons.OK, MessageBoxIcon.Error);

                    return;
                }

                reportObject.ReplaceColCroup(col_group, widths);

                IHTMLTableCell[,] table;
                // The grid is read after the colgroup change and is indexed [column, row] below to
                // find where each cell starts.
                reportObject.GetCellsMatrix(out table, activeAreaName);

                // row index
                int row = 0;

                foreach (IHTMLTableRow l_row in tbody.rows)
                {
                    // column index
                    int col = 0;
                    
                    int curCellIdx = 0;
                    int needSpan = 0;

                    foreach (IHTMLTableCell l_current_cell in l_row.cells)
                    {
                        // col moves to the current cell's first slot, past slots taken by cells
                        // from rows above.
                        for (; col <= table.GetUpperBound(0) && table[col, row] != l_current_cell; ++col) ;

                        curCellIdx = l_current_cell.cellIndex;

                        // A cell starting at the insertion column gets the new cell inserted
                        // before it, and insertCell at its cellIndex pushes it one place right.
                        // needSpan keeps the new cell's span of 1 so the width check below counts
                        // it.
                        if (col == colIdx)
                        {
                            needSpan = CreateCell(l_row, curCellIdx).colSpan;
                        }

                        while (col <= table.GetUpperBound(0) && table[col, row] == l_current_cell)
                        {
                            ++col;
                        }
                    }

                    // After the loop, col is where the row's own cells end; if that equals colIdx,
                    // the new cell goes after the last cell, as when adding right of the rightmost
                    // cell.
                    if (col == colIdx)
                    {
                        needSpan = CreateCell(l_row, curCellIdx + 1).colSpan;
                    }

                    // Slots past the last own cell that are still held by cells from above are
                    // skipped; then the new cell's span is added.
                    while (col <= table.GetUpperBound(0) && table[col, row] != null)
                    {
                        ++col;
                    }

                    col += needSpan;

                    // Example: a row whose cells reach column 4 of a 5-column colgroup gets one
                    // more column on its last cell, so the row spans all widths.Length columns.
                    if (col < widths.Length)
                    {
                        IHTMLTableCell lastCell = ((IHTMLTableCell)l_row.cells.item(l_row.cells.length - 1, l_row.cells.length - 1));
                        lastCell.colSpan = lastCell.colSpan + widths.Length - col;
                    }

                    ++row;
                }
            }
        }

        /// <summary>
        /// Inserts a placeholder cell at cellIdx with colSpan 1 and returns it; the cells from
        /// cellIdx on move one place right.
        /// </summary>
        private static IHTMLTableCell CreateCell(IHTMLTableRow curRow, int cellIdx)
        {
            curRow.insertCell(cellIdx);
            IHTMLTableCell l_new_cell =
                (IHTMLTableCell)curRow.cells.item(cellIdx, cellIdx);
            ((IHTMLElement)l_new_cell).innerHTML = m_new_cell_internals_c;
            l_new_cell.colSpan = 1;

            return l_new_cell;
        }

        /// <summary>
        /// Builds the widths for the colgroup without deletedColumnCount columns from
        /// deletedColumnCoord on; the removed percents go to the last column, so the total stays
        /// the same. Example: 30,40,30 with column 1 removed gives 30,70.
        /// </summary>
        private static bool CalculateColumnDeletion(IHTMLElement colGroup, out int[] widths, int deletedColumnCoord, int deletedColumnCount)
        {
            // Count of kept columns. Zero means the deleted span covered the whole table, which is
            // reported as false before anything changes.
            widths = new int[((IHTMLElementCollection)colGroup.children).length - deletedColumnCount];

            if (widths.Length == 0)
            {
                return false;
            }

            int j = 0;

            foreach (IHTMLTableCol l_column in ((IHTMLElementCollection)colGroup.children))
            {
                int width = WidthToInt(l_column.width);

                // j counts kept columns and stays put while deleting. Each of the consecutive
                // columns from deletedColumnCoord therefore matches until deletedColumnCount
                // reaches 0, and their widths all go to the last entry. Example: 20, 30, 40 and 10
                // with coord 1 and count 2 give 20 and 80.
                if (j == deletedColumnCoord && deletedColumnCount > 0)
                {
                    widths[widths.Length - 1] += width;
                    deletedColumnCount--;
                }
                else
                {
                    widths[j] += width;
                    j++;
                }

            }

            return true;
        }

        /// <summary>
        /// Builds widths for one more column. The new column at insertionPointCoord gets 10%, taken
        /// from the old columns in proportion to their widths: each gives up about a tenth of its
        /// percent, with the rounding loss carried in remainder. Returns false when some column
        /// would be left at 0%, before the colgroup is touched.
        /// </summary>
        private static bool CalculateColumnInsertion(IHTMLElement colGroup, out int[] widths, int insertionPointCoord)
        {
            widths = new int[((IHTMLElementCollection)colGroup.children).length + 1];

            int total = 0;
            double remainder = 0;
            int j = 0;
            // The new column's slot is filled first, and the loop below steps j past it.
            widths[insertionPointCoord] = 10;

            foreach (IHTMLTableCol l_column in ((IHTMLElementCollection)colGroup.children))
            {
                int width = WidthToInt(l_column.width);

                // Reaching the insertion slot moves j past it, so this and the later old columns
                // land one slot to the right.
                if (j == insertionPointCoord)
                {
                    j++;

                    // w' is a width of old column. w is a width of new one.
                    // (w' + w) * old_percents = w' * "old_percents" - was in old table, as well as it will
                    // be in a new one. "old_percents" - often it won't be exactly old percentage, rounding
                    // approximates it to 9, 10, 11.

                    // (w' + w) * old_percents / 100 = w'
                    // old_percents = w' * 100 / (w' + w)
                    // (w' + w) * old_percents / 100 = (w' + w) - (w' + w) * (100 - old_percents) / 100 = (w' + w) - (w' + w) * new_percents / 100
                    //                              = w' => (w' + w) * new_percents / 100 = w => new per = w * 100 / (w' + w).
                }

                // w' * 100 / (w' + w) - is a PERCENT. The percent of just old width.
                // That means that all values which are less than 90, 100, 110 will be deleted. The absense of round will result
                // in 89.9, 99.9, 109.9. That means somethinp like 18 may be added too.

                int l_old_width = width; // w'
                int l_new_width; // w
                
                // When an old column lands in the final slot, it gives up whatever is left of the
                // 10, so the shares sum to exactly 10 and the total is unchanged. Example: 50 and
                // 50 inserted at 0: the first gives round(5) = 5 and keeps 45, the last gives 10 -
                // 5 = 5, and the result is 10, 45, 45.
                if (j == widths.Length - 1)
                {
                    l_new_width = 10 - total;
                }
                else
                {
                    // Math.Round rounds halves to even, so a 25% column gives round(2.5) = 2 and
                    // adds 0.5 to remainder; once the carried loss reaches 1, the current column
                    // gives one extra. Example: 33, 33 and 34 inserted at 1 give shares 3, 3 and
                    // 10 - 6 = 4, and widths 30, 10, 30, 30.
                    l_new_width = (int)(System.Math.Round(10.0 * l_old_width / 100.0));
                    remainder += 10.0 * l_old_width / 100.0 - l_new_width;

                    if (remainder >= 1)
                    {
                        l_new_width += 1;
                        remainder -= 1;
                    }

                    // A share equal to the column's whole width would zero it, so one percent less
                    // is taken and that percent is carried on through remainder.
                    if (l_new_width == l_old_width)
                    {
                        l_new_width--;
                        remainder += 1;
                    }
                }

                // new width = w + width_delta
                // width_delta = w'
                widths[j] = l_old_width - l_new_width; // (w' + w) * old_percents / 100 - (w' + w) * new_percents / 100.

                // A zero width, which the final-slot share can still produce, aborts with false.
                if (widths[j] == 0)
                {
                    return false;
                }

                total += l_new_width;
                j++;
            }

            return true;
        }

        /// <summary>
        /// Row of the cell that encloses element, or null when GetTableParent gives null or its
        /// parent is not a row.
        /// </summary>
        private static void GetRow(IHTMLElement element, out IHTMLTableRow row)
        {
            IHTMLElement l_element = ReportObject.GetTableParent(element);
            
            if (l_element != null)
            {
                l_element = l_element.parentElement;
            }

            if (l_element is IHTMLTableRow)
            {
                row = (IHTMLTableRow)l_element;
            }
            else
            {
                row = null;
            }
        }

        /// <summary>
        /// The table is the row's parent when the row sits directly in the table, otherwise its
        /// grandparent, as when the row is inside a tbody, thead or tfoot. A null row gives a null
        /// table.
        /// </summary>
        private static void GetRowAndTable(IHTMLElement element, out IHTMLTableRow row, out IHTMLTable table)
        {
            GetRow(element, out row);

            if (row != null)
            {
                if (((IHTMLElement)row).parentElement is IHTMLTable)
                {
                    table = (IHTMLTable)((IHTMLElement)row).parentElement;
                }
                else
                {
                    table = (IHTMLTable)((IHTMLElement)row).parentElement.parentElement;
                }
            }
            else
            {
                table = null;
            }
        }

        /// <summary>
        /// Deletes the whole row holding element's cell; nothing is done when the row or the table
        /// can't be found.
        /// </summary>
        private static void RemoveRow(IHTMLElement element)
        {
            IHTMLTableRow l_tr;
            IHTMLTable l_table;
            GetRowAndTable(element, out l_tr, out l_table);

            if (l_tr != null && l_table != null)
            {
                l_table.deleteRow(l_tr.rowIndex);
            }
        }


        /// <summary>
        /// Inserts a row above or below the row of element's cell, with one placeholder cell per
        /// cell of that row. colSpan and the cell attributes that are set are copied so the new row
        /// lines up with the old one.
        /// </summary>
        public static void AddRow(bool above, IHTMLElement element)
        {
            IHTMLTableRow l_tr;
            IHTMLTable l_table;
            GetRowAndTable(element, out l_tr, out l_table);

            if (l_tr != null && l_table != null)
            {
                int l_new_row_idx;

                if (above)
                {              
                    // insertRow at the current index pushes l_tr down one, so its rowIndex, read
                    // after the insert, is one higher and the new row sits at rowIndex - 1.
                    // Example: l_tr at 3 moves to 4 and the new row is 3.
                    l_table.insertRow(l_tr.rowIndex);
                    l_new_row_idx = l_tr.rowIndex - 1;                   
                }
                else
                {
                    l_table.insertRow(l_tr.rowIndex + 1);
                    l_new_row_idx = l_tr.rowIndex + 1;
                }

                IHTMLTableRow l_new_tr = (IHTMLTableRow)l_table.rows.item(l_new_row_idx, l_new_row_idx);

                int l_cell_idx = 0;

                // Должна быть по крайней мере одна ячейка в ряду.
                foreach (IHTMLTableCell l_current_cell in l_tr.cells)
                {
                    // Cells are added in order at l_cell_idx, so the new row's n-th cell mirrors
                    // the n-th cell of l_tr.
                    l_new_tr.insertCell(l_cell_idx);

                    IHTMLTableCell l_new_element = (IHTMLTableCell)l_new_tr.cells.item(l_cell_idx, l_cell_idx);

                    // Only set attributes are copied; a colSpan of 0 and a noWrap of false leave
                    // the new cell's defaults.
                    if (l_current_cell.colSpan != 0)
                    {
                        l_new_element.colSpan = l_current_cell.colSpan;
                    }

                    if (l_current_cell.height != null)
                    {
                        l_new_element.height = l_current_cell.height;
                    }

                    if (l_current_cell.align != null)
                    {
                        l_new_element.align = l_current_cell.align;
                    }

                    if (l_current_cell.bgColor != null)
                    {
                        l_new_element.bgColor = l_current_cell.bgColor;
                    }

                    if (l_current_cell.width != null)
                    {
                        l_new_element.width = l_current_cell.width;
                    }

                    if (l_current_cell.vAlign != null)
                    {
                        l_new_element.vAlign = l_current_cell.vAlign;
                    }

                    if (l_current_cell.background != null)
                    {
                        l_new_element.background = l_current_cell.background;
                    }

                    if (l_current_cell.noWrap == true)
                    {
                        l_new_element.noWrap = l_current_cell.noWrap;
                    }

                    if (l_current_cell.borderColor != null)
                    {
                        l_new_element.borderColor = l_current_cell.borderColor;
                    }

                    ((IHTMLElement)l_new_element).insertAdjacentHTML(@"beforeEnd", m_new_cell_internals_c);

                    l_cell_idx++;
                }
            }
        }
    }
}
