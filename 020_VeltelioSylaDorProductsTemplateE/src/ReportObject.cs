/*
 * Wraps an MSHTML document being edited as a report template and answers layout questions about
 * its header and footer areas. Areas are found by name through a table of id prefixes. Their
 * tables are turned into a column-by-row matrix in which a cell spanning several rows or columns
 * fills every slot it covers. Selection rectangles, neighbour lists and coordinate lookups are all
 * computed from that matrix, which is rebuilt on each call. Building the matrix reads the area's
 * column group and can create one, so these reads may change the document. Reading Document, Body
 * or any area sets the flag exposed by TemplateIsModified, and image sources are rewritten before
 * and after saving.
 */
using System;
using System.Collections;
using System.Data;    //DataTable
using System.Drawing;
using mshtml;
using Microsoft.Win32;
using Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit;

namespace Veltelio.SylaDor.Products.TemplateEditor
{
  public class ReportObject
  {

    /// <summary>
    /// Shared by all instances; maps each area name accepted by ReportItem to the prefix its
    /// element id must start with.
    /// </summary>
    private static Hashtable m_id_beginnings = GetIDBeginings;

    /// <summary>
    /// Flattens the selection between two elements into a list of table cells, row by row. Returns
    /// an empty list when either end is not inside a table cell.
    /// </summary>
    public ArrayList SelectedCellsCollection(IHTMLElement a_sel_start, IHTMLElement a_sel_finish, string a_active_area_name)
    {
      ArrayList res = new ArrayList();

      Point[] row_ranges;  //  !!!!  X-is COLUMNS offset, Y - COLUMNS END
      int top = -1;

      // The matrix returned here is indexed [row, slot], and each row's X and Y are DOM cellIndex
      // values, not matrix columns.
      IHTMLTableCell[,] cells = GetSelectedTableCells(a_sel_start, a_sel_finish, out row_ranges, out top, a_active_area_name);

      if (cells != null)
      {
        for (int i = 0; i <= cells.GetUpperBound(0); i++)  // for each row
        {
          if (i < row_ranges.Length)
          {
            // Reads Y - X + 1 slots starting at slot 0 of row i; slots left null, such as cells
            // already taken from an earlier row, are skipped.
            for (int j = row_ranges[i].X; j <= row_ranges[i].Y; j++)
            {
              IHTMLElement item = (IHTMLElement)cells[i, j - row_ranges[i].X];

              if (item != null)
              {
                res.Add(item);
              }
            }
          }
        }
      }

      return res;
   }

   /// <summary>
   /// Created lazily by the property below, though the constructor also fills it.
   /// </summary>
   private ReportVariables m_report_variables = null;
   public ReportVariables ReportVariables
   {
     get
     {
       if (m_report_variables == null)
       {
         m_report_variables = new ReportVariables(this);
       }
       return m_report_variables;
     }
   }

     #region ctor

   public ReportObject(IHTMLDocument2 document)
   {
       m_document = document;
       m_report_variables = new ReportVariables(this);
   }
     #endregion

   /// <summary>
   /// True when the editable target for the element is a table cell or span. FindEditableElement
   /// may wrap a cell's text in a div as it runs, so this check can change the document.
   /// </summary>
   public static bool IsTextualElement(IHTMLElement a_element)
   {
     IHTMLElement editable_element = FindEditableElement(a_element);
     return editable_element is IHTMLTableCell || editable_element is IHTMLSpanElement;
   }

   /// <summary>
   /// Finds the element for an area name. Top-level children of idMainContainer are matched by id
   /// prefix, except the idPageTemplate child, whose idContent element's children are searched
   /// instead. Returns null for unknown names or when nothing matches.
   /// </summary>
   public IHTMLElement ReportItem(string a_name)
   {
     if (!m_id_beginnings.Contains(a_name))
     {
       return null;
     }

     string id_beginning = (string)m_id_beginnings[a_name];

     IHTMLDOMNode main_container = (IHTMLDOMNode)m_document.all.item("idMainContainer", null);
     IHTMLDOMNode result = null;

     foreach (IHTMLDOMNode divs in (IHTMLDOMChildrenCollection)main_container.childNodes)
     {
         if (Utils.get_attr_val(divs, "id") == "idPageTemplate")
         {
           // The break below leaves only this inner loop, so the remaining top-level children are
           // still scanned and a later match replaces this one.
           foreach (IHTMLDOMNode n in (IHTMLDOMChildrenCollection)((IHTMLDOMNode)((IHTMLElementCollection)((IHTMLElement)divs).all).item("idContent", 0)).childNodes)
           {
             string str = Utils.get_attr_val(n, "id");
             if (str != null && str.StartsWith(id_beginning))
             {
               result = n;
               break;
             }
           }
         }
         else
         {
           string str = Utils.get_attr_val(divs, "id");
           if (str != null && str.StartsWith(id_beginning))
           {
             result = divs;
             break;
           }
         }
     }

     // Marks the template as modified even when nothing is found.
     m_dom_objects_were_requested = true;

     return (IHTMLElement)result;
   }
   
   /// <summary>
   /// Climbs offsetParent links to the nearest table cell and returns null if there is none.
   /// </summary>
   public static IHTMLElement FindEditableElement(IHTMLElement a_element)
   {
       IHTMLElement result = a_element;

       while (result != null && !(result is IHTMLTableCell))
       {
           result = result.offsetParent;
       }

       if (result != null)
       {
           // A cell holding bare text with no child elements gets that text wrapped in a div with
           // id Text, so the caller receives an element rather than the cell. This writes to the
           // document.
           if (result.innerText != "")
           {
               if (result.children == null || ((IHTMLElementCollection)result.children).length == 0)
               {
                   result.innerHTML = "<div id=\"Text\">" + result.innerHTML + "</div>";
               }
           }    
           // With exactly one child element, the child is returned when its markup is the whole of
           // the cell's content, ignoring surrounding whitespace; otherwise the cell itself is
           // returned. Right after wrapping, the new div is that child.
           if (result.children != null && ((IHTMLElementCollection)result.children).length == 1)
           {
               foreach (IHTMLElement child in (IHTMLElementCollection)result.children)
               {
                   if (child.outerHTML.Trim() == result.innerHTML.Trim() || result is IHTMLImgElement)
                   {
                       return child;
                   }
               }
           }


           // if there is only one tag inside inner then return it
       }

       return result;
   }

    /// <summary>
    /// Only ancestors are compared, so a node does not count as inside itself; a null node gives
    /// false.
    /// </summary>
    public static bool IsNodeInArea(IHTMLElement a_node, IHTMLElement a_area)
    {
        if (a_node != null)
        {
            while (a_node.parentElement != null)
            {
                a_node = a_node.parentElement;
                if (a_area == a_node)
                {
                    return true;
                }
            }
        }
        return false;
    }

     #region ID Beginnings

   /// <summary>
   /// Builds a new table on every read; the static field above reads it once.
   /// </summary>
   private static Hashtable GetIDBeginings
   {
     get
     {
       return new Hashtable
         {
           {"Header", "idHeader"},
           {"Footer", "idFooter"}
         };
     }
   }

   #endregion

   #region Processing of file containing

   /// <summary>
   /// Removes the base path text from every image source before saving; Replace removes each
   /// occurrence, not only a leading one.
   /// </summary>
   internal void ProcessImgPathsBeforeSave(TemplateInfo ti)
   {
     foreach (IHTMLImgElement img in (IHTMLElementCollection)m_document.all.tags("IMG"))
     {
       string src = img.src;
       img.src = src.Replace(ti.ie_base_path, "");
     }
   }

   /// <summary>
   /// Resolves every image source again after saving through FixedHref.
   /// </summary>
   internal void ProcessImgPathsAfterSave(TemplateManager tm)
   {
     IHTMLElementCollection imgs = (IHTMLElementCollection)m_document.all.tags("IMG");
     foreach (IHTMLImgElement img in imgs)
     {
       img.src = FixedHref(img.src, tm);
     }
   }

   /// <summary>
   /// Strips the document's folder, the location through its last slash, from href and lets the
   /// template manager resolve the rest. For a page at .../t/page.htm, a source .../t/img/a.gif
   /// becomes img/a.gif. Reading Document here sets the modified flag.
   /// </summary>
   internal string FixedHref(string href, TemplateManager tm)
   {
     string doc_uri = this.Document.location.href;
     string start_of_path = doc_uri.Substring(0, doc_uri.LastIndexOf("/") + 1);
     string relative_path = href.Replace(start_of_path, "");

     return tm.LocateFile(relative_path);
   }

   #endregion
   
    /// <summary>
    /// Keys of the id-prefix table: Header and Footer.
    /// </summary>
    public static ICollection ReportItemNames
    {
        get
        {
            return m_id_beginnings.Keys;
        }
    }

    #region Document

    public IHTMLDocument2 Document  //  PV  no need to do all parts of report
    {
      get
      {
        // Any access to the raw document is treated as a possible edit.
        m_dom_objects_were_requested = true;
        return m_document;
      }
    }

    public IHTMLElement2 Body
    {
      get
      {
        m_dom_objects_were_requested = true;
        return ((IHTMLElement2)m_document.body);
      }
    }

    #endregion
    #region Scrolling

    /// <summary>
    /// Uses the root element's scroll offset when a root element exists, else the body's; reading
    /// it also sets the modified flag through Document.
    /// </summary>
    public int scroll_top
    {
      get
      {
        dynamic document = Document;
        return (document.documentElement != null ? (int)document.documentElement.scrollTop : (int)document.body.scrollTop);
      }
    }
   
    public int scroll_left
    {
      get
      {
        dynamic document = Document;
        return (document.documentElement != null ? (int)document.documentElement.scrollLeft : (int)document.body.scrollLeft);
      }
    }

    #endregion

    /// <summary>
    /// Set to true by ReportItem, Document and Body and read back through TemplateIsModified; only
    /// its setter clears it.
    /// </summary>
    private bool m_dom_objects_were_requested;
  
    public bool TemplateIsModified
    {
      set { m_dom_objects_were_requested = value; }
      get { return m_dom_objects_were_requested; }
    }


    /// <summary>
    /// x and y are DOM positions, the cell index within row y and the row index, not matrix
    /// coordinates. Returns null when either is past the end or the area is missing; the guard
    /// rejects only the case where both are negative.
    /// </summary>
    public IHTMLTableCell HeaderCell(int x, int y, string activeAreaName)
    {
      if ((x >= 0 || y >= 0))
      {
        // The area element is cast to a table, so the named area must be a table element.
        IHTMLTable table = (IHTMLTable)ReportItem(activeAreaName);

        if (table != null)
        {
          IHTMLElementCollection rows = table.rows;

          if (rows.length > y)
          {
            rows = ((IHTMLTableRow)rows.item(y, y)).cells;

            if (rows.length > x)
            {
              return (IHTMLTableCell)rows.item(x, x);
            }
          }
        }
      }

      return null;
    }

    /// <summary>
    /// Walks up through GetParent until a cell, row, column or table element is reached, or null if
    /// none.
    /// </summary>
    public static IHTMLElement GetTableParent(IHTMLElement element)
    {
      while ((element != null) && !((element is IHTMLTableCell) || (element is IHTMLTableRow) ||
        (element is IHTMLTableCol) || (element is IHTMLTable)))
      {
        element = GetParent(element);
      }
      return element;
    }

    /// <summary>
    /// offsetParent is tried first with any exception ignored, and parentElement is used when that
    /// yields null.
    /// </summary>
    public static IHTMLElement GetParent(IHTMLElement element)
    {
        IHTMLElement result = null;

        try
        {
            result = element.offsetParent;
        }
        catch { }

        if (result == null)
        {
            result = element.parentElement;
        }
        return result;
    }

    /// <summary>
    /// Page position of the element's table ancestor, found by summing offsets along the
    /// offsetParent chain; the rectangle is moved 2 pixels right and down and shrunk by 1 pixel
    /// each way. Returns Rectangle.Empty when there is no table ancestor.
    /// </summary>
    public static Rectangle GetBorders(IHTMLElement element)
    {
      element = GetTableParent(element);
      IHTMLElement tmpElement = element;
      int top = 0, left = 0;
      while (tmpElement != null)
      {
        top += tmpElement.offsetTop;
        left += tmpElement.offsetLeft;
        tmpElement = tmpElement.offsetParent;
      }

      if (element != null)
      {
        return new Rectangle(left + 2, top + 2, element.offsetWidth - 1, element.offsetHeight - 1);
      }
      return Rectangle.Empty;
    }

    /// <summary>
    /// Fills cells[column, row] so a cell spanning several columns or rows appears in every slot it
    /// covers. The column count comes from the area's column group, which ColGroup may create.
    /// Returns false with a message when a cell finds no free slot in its row or its span runs past
    /// the matrix edge.
    /// </summary>
    public bool GetCellsMatrix(out IHTMLTableCell[,] cells, string activeAreaName, out string errorText)
    {
      IHTMLTable iTable = (IHTMLTable)ReportItem(activeAreaName);
        IHTMLElementCollection col_group_children = (IHTMLElementCollection)ColGroup(activeAreaName).children;
        cells = new IHTMLTableCell[col_group_children.length, iTable.rows.length];
      int row = 0;

      errorText = null;

      foreach (IHTMLTableRow curRow in iTable.rows)
      {
        int num = 0;
        foreach (IHTMLTableCell cell in curRow.cells)
        {
          // Skips slots already filled by cells from rows above. Example: row 0 holds A with
          // rowSpan 2 and B, row 1 holds C; A fills [0,0] and [0,1], B fills [1,0], and C skips
          // [0,1] to land in [1,1].
          while (num <= cells.GetUpperBound(0) && cells[num, row] != null && cell != cells[num, row])
          {
            num++;
          }
          if (num == cells.GetUpperBound(0) + 1)
          {
            //  Cell occupies several rows, but in this row place for it isn't found.
            errorText = LS.Lc("Cell occupies several rows, but in the row with number ") + (row + 1).ToString() + LS.Lc(" place for it couldn't be not found. \nCell's source: \n") + ((IHTMLElement)cell).outerHTML;
            return false;
          }
          for (int j = num; j < num + cell.colSpan; j++)
          {
            for (int k = row; k < row + cell.rowSpan; k++)
            {
              if (j > cells.GetUpperBound(0) || k > cells.GetUpperBound(1))
              {
                // cell exceeds the matrix border
                errorText = LS.Lc("Cell exceeds the border of the table. \nCell's source: \n") + ((IHTMLElement)cell).outerHTML;
                return false;
              }
              cells[j, k] = cell;
            }
          }
          // Moves past the slots just filled, so the next cell starts after this one's span.
          num += cell.colSpan;
        }
        row++;
      }
      return true;
    }

    /// <summary>
    /// Same as above with the error message discarded.
    /// </summary>
    public bool GetCellsMatrix(out IHTMLTableCell[,] cells, string activeAreaName)
    {
      string str;
      return GetCellsMatrix(out cells, activeAreaName, out str);
    }

    /// <summary>
    /// Child elements of the area; the named area must exist.
    /// </summary>
    public IHTMLElementCollection AreaInternals(string activeAreaName)
    {
      return (IHTMLElementCollection)ReportItem(activeAreaName).children;
    }

    /// <summary>
    /// Returns the area's column group, building one when the first column-type child found does
    /// not itself hold a col element. The new group gives each column a share of 100 percent
    /// derived from the cells' widths.
    /// </summary>
    public IHTMLElement ColGroup(string activeAreaName)
    {
      IHTMLTable table = (IHTMLTable)ReportItem(activeAreaName);
      IHTMLElementCollection areaInternals = AreaInternals(activeAreaName);

      IHTMLElement result;
      IHTMLElement internalElement = null;

      // Stops at the first child that is a column element; if none is, internalElement ends as the
      // last child checked.
      int i = 0;
      while (i < areaInternals.length && !(internalElement != null && internalElement is IHTMLTableCol))
      {
        internalElement = (IHTMLElement)areaInternals.item(i, i);
        i++;
      }

      if (((IHTMLElementCollection)internalElement.children).length != 0 && ((IHTMLElementCollection)internalElement.children).item(0, 0) is IHTMLTableCol)
      {
        result = internalElement;
      }
      else
      {
        // Column count is the largest sum of colSpan over the rows; spans coming down from rows
        // above are not added.
        int width = 0;
        foreach (IHTMLTableRow curRow in table.rows)
        {
          int rowCurWidth = 0;
          foreach (IHTMLTableCell curCell in curRow.cells)
          {
            rowCurWidth += curCell.colSpan;
          }

          if (width < rowCurWidth)
          {
            width = rowCurWidth;
          }
        }

        int[] colGroup = new int[width];
        foreach (IHTMLTableRow curRow in table.rows)
        {
          int j = 0;
          foreach (IHTMLTableCell curCell in curRow.cells)
          {
            // A numeric width attribute is used when present, else the rendered offsetWidth.
            object cellWidth = curCell.width;
            if (!(cellWidth is int))
            {
              cellWidth = ((IHTMLElement)curCell).offsetWidth;
            }

            if (cellWidth != null)
            {
              // A spanning cell splits its width evenly and fills only columns still at 0, while a
              // single-column cell overwrites its column, so single cells win over spans. Example:
              // width 90 with colSpan 3 gives 30 to each empty column.
              int widthIfOneCell = (int)cellWidth / curCell.colSpan;

              if (1 != curCell.colSpan)
              {
                for (int k = j; k < j + curCell.colSpan; k++)
                {
                  if (colGroup[k] == 0)
                  {
                    colGroup[k] = widthIfOneCell;
                  }
                }
              }
              else
              {
                colGroup[j] = widthIfOneCell;
              }
            }
            j += curCell.colSpan;
          }
        }
        // Converts widths to integer percentages. Example: three columns of 100 give 33 each,
        // total 99, and the last column is raised to 34 so the sum is exactly 100. If every width
        // is 0, total is 0 and the division throws.
        int total = 0;
        foreach (int col in colGroup)
        {
          total += col;
        }
        for (int l = 0; l < colGroup.Length; l++)
        {
          colGroup[l] *= 100;
          colGroup[l] /= total;
        }
        total = 0;
        foreach (int col in colGroup)
        {
          total += col;
        }
        colGroup[colGroup.Length - 1] += 100 - total;
        // The new group is inserted before the table's first child.
        result = Document.createElement("<colgroup></colgroup>");
        ((IHTMLDOMNode)table).insertBefore((IHTMLDOMNode)result, ((IHTMLElementCollection)((IHTMLElement)table).children).item(0, 0));
        ReplaceColCroup(result, colGroup);
      }

      return result;
    }

    /// <summary>
    /// Replaces every child of the group with one col per entry, its width written as that entry
    /// followed by a percent sign.
    /// </summary>
    public void ReplaceColCroup(IHTMLElement a_col_group, int[] widths)
    {
      IHTMLDOMNode colGroup = (a_col_group as IHTMLDOMNode);// tie col group

      foreach (IHTMLDOMNode col in (colGroup.childNodes as IHTMLDOMChildrenCollection)) //kill all cols
        colGroup.removeChild(col);

      for (int i = 0; i < widths.Length; i++)   // make new cols
      {
        int j = widths[i];
        IHTMLDOMNode cur_col_dom = (IHTMLDOMNode)Document.createElement("<col width=\"" + j.ToString() + "%\"></col>");
        colGroup.appendChild(cur_col_dom);
      }
    }

    /// <summary>
    /// Appends to result the distinct cells along one matrix line: column lineNum when vertical,
    /// else row lineNum. The first cellsMustBeSkippedNumber positions are skipped and up to
    /// numMustBeAdded are collected, each cell counting its span along the line; a negative
    /// numMustBeAdded means the whole line. Nothing is added when the matrix fails or lineNum lies
    /// outside it.
    /// </summary>
    public void GetCellsRangeInLine(ArrayList result, int numMustBeAdded, int lineNum, bool vertical, bool includeCellsFromOtherLines, int cellsMustBeSkippedNumber, string activeAreaName)
    {
      IHTMLTableCell[,] cells;
      if (!GetCellsMatrix(out cells, activeAreaName))
      {
        return;
      }

      IHTMLTableCell headerCell = null;

      int count;
      if (vertical)
      {
        if ((count = cells.GetUpperBound(1) + 1) <= 0)
        {
          return;
        }
      }
      else
      {
        if ((count = cells.GetUpperBound(0) + 1) <= 0)
        {
          return;
        }
      }

      if (lineNum < 0 || lineNum > (vertical ? cells.GetUpperBound(0) : cells.GetUpperBound(1)))
      {
        return;
      }

      if (numMustBeAdded < 0)
      {
        numMustBeAdded = vertical ? cells.GetUpperBound(1) + 1 : cells.GetUpperBound(0) + 1;
      }

      int index = 0;
      int num = 0;

      // Each pass moves index over one run of identical slots; an empty slot counts 1, a cell
      // counts its rowSpan or colSpan.
      while (num < cellsMustBeSkippedNumber)
      {
        if (vertical)
        {
          headerCell = cells[lineNum, index];
          while (index < count && cells[lineNum, index] == headerCell)
            index++;
        }
        else
        {
          headerCell = cells[index, lineNum];
          while (index < count && cells[index, lineNum] == headerCell)
            index++;
        }
        if (headerCell == null)
          num++;
        else
          num += vertical ? headerCell.rowSpan : headerCell.colSpan;
      }

      // When the last skipped cell runs past the skip point it straddles the start and is added,
      // unless includeCellsFromOtherLines is set, the line is not the first, and the cell also
      // fills the previous line at the run's last position. Example on the first row, A (colSpan
      // 2), B, C with skip 1 and 2 to add: A takes num to 2 and is added here, then B brings num
      // to 3 and the loop stops.
      if (headerCell != null && num > cellsMustBeSkippedNumber && !(includeCellsFromOtherLines && lineNum != 0 && (vertical ? cells[lineNum - 1, index - 1] : cells[index - 1, lineNum - 1]) == headerCell))
        result.Add(headerCell);

      while (index < count && num < cellsMustBeSkippedNumber + numMustBeAdded)
      {
        if (vertical)
        {
          headerCell = cells[lineNum, index];
          while (index < count && cells[lineNum, index] == headerCell)
            index++;
        }
        else
        {
          headerCell = cells[index, lineNum];
          while (index < count && cells[index, lineNum] == headerCell)
            index++;
        }
        if (headerCell == null)
          num++;
        else
        {
          // A cell is added once, and only when includeCellsFromOtherLines is set, the line is the
          // first, or the cell does not also fill the previous line at the run's last position.
          if (!result.Contains(headerCell))
          {
            if (includeCellsFromOtherLines || lineNum == 0 || (vertical ? cells[lineNum - 1, index - 1] : cells[index - 1, lineNum - 1]) != headerCell)
              result.Add(headerCell);
          }
          num += vertical ? headerCell.rowSpan : headerCell.colSpan;
        }
      }
    }

    /// <summary>
    /// Collects cells along line lineNum lying beside the cell at DOM position (i, j): the skip is
    /// the cell's matrix start and the count its span along that line.
    /// </summary>
    private ArrayList NeighboursCollectionInLine(int i, int j, int lineNum, bool vertical, string activeAreaName)
    {
      ArrayList result = new ArrayList();
      IHTMLTableCell headerCell = HeaderCell(i, j, activeAreaName);

      if (headerCell != null)
      {
        int cellsMustBeSkippedNumber = RealCellCoordinate(i, j, vertical, activeAreaName);
        int numMustBeAdded = vertical ? headerCell.rowSpan : headerCell.colSpan;
        GetCellsRangeInLine(result, numMustBeAdded, lineNum, vertical, true, cellsMustBeSkippedNumber, activeAreaName);
      }

      return result;
    }

    /// <summary>
    /// Matrix rectangle covering both cells and their spans in either picking order. Example: start
    /// at column 3 with colSpan 2 and finish at column 1 gives startX 4, swapped to columns 1
    /// through 4, width 4. Rows are handled the same way with rowSpan.
    /// </summary>
    public Rectangle GetSelectionRectangle(string activeAreaName, IHTMLTableCell selStart, IHTMLTableCell selFinish)
    {
      int startX = RealCellCoordinate(selStart, false, activeAreaName);
      int finishX = RealCellCoordinate(selFinish, false, activeAreaName);

      if (startX > finishX)
      {
        startX += selStart.colSpan - 1;
        int iswap = startX; startX = finishX; finishX = iswap; //swap startX, finishX.
      }
      else if (startX == finishX)
        finishX += Math.Max(selStart.colSpan - 1, selFinish.colSpan - 1);
      else
        finishX += selFinish.colSpan - 1;

      int startY = RealCellCoordinate(selStart, true, activeAreaName);
      int finishY = RealCellCoordinate(selFinish, true, activeAreaName);

      if (startY > finishY)
      {
        startY += selStart.rowSpan - 1;
        int iswap = startY; startY = finishY; finishY = iswap; //swap startY, finishY.
      }
      else if (startY == finishY)
        finishY += Math.Max(selFinish.rowSpan - 1, selStart.rowSpan - 1);
      else
        finishY += selFinish.rowSpan - 1;

      return new Rectangle(startX, startY, Math.Abs(finishX - startX) + 1, Math.Abs(finishY - startY) + 1);
    }
    // selected[i].X - index of the first selected cell (in i row)
    // selected[i].Y - index of the last selected cell (in i row)
    public IHTMLTableCell[,] GetSelectedTableCells(IHTMLElement selStart, IHTMLElement selFinish, out Point[] selected, out int selTop, string activeAreaName)
    {
      // Both ends must resolve to table cells; otherwise the method returns null with selected
      // null and selTop 0.
      IHTMLElement selStartTableParent = GetTableParent(selStart);
      IHTMLElement selFinishTableParent = GetTableParent(selFinish);

      if (!(selStartTableParent is IHTMLTableCell) || !(selFinishTableParent is IHTMLTableCell))
      {
        // not within table
        selTop = 0;
        selected = null;
        return null;
      }

      // Topmost DOM row of the two cells, used as the first matrix row scanned below.
      selTop = Math.Min(((IHTMLTableRow)selStartTableParent.parentElement).rowIndex, ((IHTMLTableRow)selFinishTableParent.parentElement).rowIndex);

      Rectangle rect = GetSelectionRectangle(activeAreaName, (IHTMLTableCell)selStartTableParent, (IHTMLTableCell)selFinishTableParent);

      selected = new Point[rect.Height];

      // Indexed [row, slot], the reverse of the [column, row] order used by GetCellsMatrix.
      IHTMLTableCell[,] result = new IHTMLTableCell[rect.Height, rect.Width];

      int rowNum = selTop;

      ArrayList earlierRowsCells = new ArrayList();

      for (int i = rect.Y; i < rect.Bottom; i++)
      {
        ArrayList resultCells = new ArrayList();
        // Scans rect.Width positions of this row from the rectangle's left column; cells
        // continuing from the row above are left out, except one straddling the left edge.
        GetCellsRangeInLine(resultCells, rect.Width, rowNum, false, false, rect.Left, activeAreaName);
        if (resultCells.Count > 0)
        {
          // Records the DOM cellIndex of the first and last cell found; a row with none gets (0,
          // 0).
          selected[i - rect.Y] = new Point(((IHTMLTableCell)resultCells[0]).cellIndex, ((IHTMLTableCell)resultCells[resultCells.Count - 1]).cellIndex);

          int col = rect.X;
          foreach (IHTMLTableCell re_cell in resultCells)
          {
            // A cell already taken from an earlier row is not placed again, but col still advances,
            // leaving a gap.
            if (!earlierRowsCells.Contains(re_cell))
            {
              result[i - rect.Y, col - rect.X] = re_cell;
            }

            col++;
          }
        }
        else
        {
          selected[i - rect.Y] = new Point(0, 0);
        }

        rowNum++;

        // All cells of this row, placed or not, count as taken for the rows below.
        earlierRowsCells.AddRange(resultCells);
      }

      return result;
    }

    /// <summary>
    /// Cells bordering the cell at DOM position (i, j) on one side: the row above or below its
    /// span, the column to its left, or for Start the column just past its span. Any other border
    /// value returns null, and a side beyond the table edge gives an empty list.
    /// </summary>
    public ArrayList ElementNeigbours(int i, int j, Border.Btype bordIdx, string activeAreaName)
    {
      switch (bordIdx)
      {
        case Border.Btype.Upper:
          return NeighboursCollectionInLine(i, j, RealCellCoordinate(i, j, true, activeAreaName) - 1, false, activeAreaName);
        case Border.Btype.Lower:
          return NeighboursCollectionInLine(i, j, RealCellCoordinate(i, j, true, activeAreaName) + HeaderCell(i, j, activeAreaName).rowSpan, false, activeAreaName);
        case Border.Btype.Left:
          return NeighboursCollectionInLine(i, j, RealCellCoordinate(i, j, false, activeAreaName) - 1, true, activeAreaName);
        case Border.Btype.Start:
          return NeighboursCollectionInLine(i, j, RealCellCoordinate(i, j, false, activeAreaName) + HeaderCell(i, j, activeAreaName).colSpan, true, activeAreaName);
      }
      return null;
    }

    /// <summary>
    /// Scans columns outermost, so the first hit is the top-left slot of the cell's block; returns
    /// its row when vertical, else its column, and -1 when the matrix fails or the cell is absent.
    /// A null cell matches the first empty slot. Each call rebuilds the matrix.
    /// </summary>
    public int RealCellCoordinate(IHTMLTableCell cell, bool vertical, string activeAreaName)
    {
      IHTMLTableCell[,] cells;
      if (!GetCellsMatrix(out cells, activeAreaName))
      {
        return -1;
      }

      for (int i = 0; i <= cells.GetUpperBound(0); i++)
      {
        for (int j = 0; j <= cells.GetUpperBound(1); j++)
        {
          if (cells[i, j] == cell)
          {
            if (vertical)
            {
              return j;
            }
            else
            {
              return i;
            }
          }
        }
      }
      return -1;
    }

    /// <summary>
    /// Same lookup for the cell at DOM position (i, j), given as cell index and row index.
    /// </summary>
    public int RealCellCoordinate(int i, int j, bool vertical, string activeAreaName)
    {
      return RealCellCoordinate(HeaderCell(i, j, activeAreaName), vertical, activeAreaName);
    }
    /// <summary>
    /// The edited document, set by the constructor.
    /// </summary>
    private IHTMLDocument2 m_document;
    private const int m_line_width_c = 2;
  }
}
