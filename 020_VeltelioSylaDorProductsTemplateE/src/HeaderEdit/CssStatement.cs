/*
 * Sorts CSS property names into font, border or neutral groups and maps between border sides,
 * border property names, and paired CSS and HTML attribute names. StatementType checks a name
 * against fixed lowercase property lists. The border helpers chain Border.Btype to BorderAttr to a
 * property name through two index tables whose order must match the enums.
 */
using System;


namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit
{
    public class CssStatement
    {
        /// <summary>
        /// Border here covers box and layout properties as well as borders; StatementType shows
        /// which lists fall in each group.
        /// </summary>
        public enum CssStatementType
        {
            Font,
            Border,
            Neutral
        }
        //------------------------
        public const string m_solid_c = "solid";
        public const string m_none_c = "none";
        public const string m_black_c = "black";
        public const string m_medium_c = "medium";
        public const string m_pixel_c = "px";
        public const string m_percent_c = "%";
        //------------------------
        public static string[] borderDescriptions = new string[] { "thin", "medium", "thick"};
        //------------------------
        static private string[] backgroundStatements = new string[] {
				"background"
				, "background-attachment"
				,"background-color"
				,"background-image"
				,"background-position"
				,"background-repeat"
		    };
        //------------------------
        static private string[] borderStatements = new string[] {
				 "border"
				,"border-top"
				,"border-bottom"
				,"border-left"
				,"border-right"
				,"border-bottom-color"
				,"border-bottom-style"
				,"border-bottom-width"
				,"border-color"
				,"border-left-color"
				,"border-left-style"
				,"border-left-width"
				,"border-right-color"
				,"border-right-style"
				,"border-right-width"
				,"border-style"
				,"border-top-color"
				,"border-top-style"
				,"border-top-width"
				,"border-width"
		    };

        /// <summary>
        /// Built from enum values only, so it does not depend on the order of the other static
        /// fields.
        /// </summary>
        static private CssStatement.BorderAttr[] cssBindingToBorderType = get_css_binding_to_border_type();

        static private string[] fontStatements = new string[]{
            "font",
            "font-family",
            "font-size",
            "font-size-adjust",
            "font-stretch",
            "font-style",
            "font-variant",
            "font-weight"
        };

        static private string[] counterStatements = new string[]{
            "content",
            "counter-increment",
            "counter-reset",
            "quotes"
        };

        static private string[] listStatements = new string[]{
            "list-style",
            "list-style-image",
            "list-style-position",
            "list-style-type",
            "marker-offset"
        };

        static private string[] marginStatements = new string[]{
            "margin",
            "margin-bottom",
            "margin-left",
            "margin-right",
            "margin-top"
        };
        //------------------------
        public enum AttrLangs { Css, Html }

        /// <summary>
        /// Css and Html are the column indexes of the name table, and Align and Valign are its row
        /// indexes.
        /// </summary>
        public enum AttrPair { Align, Valign, Length }
        
        private static string[,] get_attr_pairs_strings()
        {
            // Rows follow AttrPair order and columns follow AttrLangs order, so Attr(Valign, Html)
            // reads row 1, column 1 and gives valign.
            return new string[,] 
                {
                    { "text-align", "align" },
                    { "vertical-align", "valign" }
                };
        }

        private static string[,] m_attr_pairs_strings = get_attr_pairs_strings();

        public static string Attr(AttrPair id, AttrLangs lang)
        {
            return m_attr_pairs_strings[(int)id, (int)lang];
        }
        //------------------------
        //------------------------
        

        static private string[] outlineStatements = new string[]{
            "outline",
            "outline-color",
            "outline-style",
            "outline-width"
        };

        static private string[] paddingStatements = new string[]{
            "padding",
            "padding-bottom",
            "padding-left",
            "padding-right",
            "padding-top"
        };

        /// <summary>
        /// vertical-align is listed here, so StatementType puts it in the border group even though
        /// it is also in the attribute-pair table.
        /// </summary>
        static private string[] positioningStatements = new string[]{
            "bottom",
            "clip",
            "left",
            "overflow",
            "right",
            "top",
            "vertical-align",
            "z-index"
        };

        static private string[] tableStatements = new string[]{
            "border-collapse",
            "border-spacing",
            "caption-side",
            "empty-cells",
            "table-layout"
        };

        /// <summary>
        /// Text properties, like counter and outline ones, are in no list that StatementType
        /// checks, so they come out Neutral.
        /// </summary>
        static private string[] textStatements = new string[]{
            "color",
            "direction",
            "letter-spacing",
            "text-align",
            "text-decoration",
            "text-indent",
            "text-shadow",
            "text-transform",
            "unicode-bidi",
            "white-space",
            "word-spacing"
        };

        public enum BorderAttr {Border, BorderTop, BorderBottom, BorderLeft, BorderRight}
        // Add first Border and then BorderTop, BorderBottom, BorderLeft, BorderRight
        // otherwise the 'border={BorderAttribute}' statement in ExportTemplateAttributes would be wrong.

        public static string[] BorderDescriptions
        {
            get
            {
                return borderDescriptions;
            }
        }

        public static CssStatementType StatementType(string statement)
        {
            // Table, border, margin, padding, positioning and background properties all count as
            // Border, for example margin-top or z-index.
            if (list_includes_string(tableStatements, statement) ||
                list_includes_string(borderStatements, statement) ||
                list_includes_string(marginStatements, statement) ||
                list_includes_string(paddingStatements, statement) ||
                list_includes_string(tableStatements, statement) ||
                list_includes_string(positioningStatements, statement) ||
                list_includes_string(backgroundStatements, statement))
            {
                return CssStatementType.Border;
            }
            else
            {
                // Only font and list properties give Font, and anything unmatched, such as color,
                // gives Neutral.
                if (list_includes_string(fontStatements, statement) ||
                    list_includes_string(listStatements, statement))
                {
                    return CssStatementType.Font;
                }
                else
                {
                    return CssStatementType.Neutral;
                }
            }
        }

        public static string BorderAttrName(BorderAttr idx)
        {
            // Works because BorderAttr values equal the indexes of the first five borderStatements
            // entries, so BorderLeft (3) gives border-left.
            return borderStatements[(int)idx];
        }

        public static BorderAttr CssBindingToBorderType(Border.Btype idx)
        {
            // Only the four simple sides are valid. All (4) and the derived values fall past the
            // end of the four-entry table and throw IndexOutOfRangeException.
            return cssBindingToBorderType[(int)idx];
        }



        private static bool list_includes_string(string[] array, string val)
        {
            // Lowercases the candidate before an exact match, so Font-Size matches font-size, and
            // a null name throws in ToLower.
            return !(Array.IndexOf(array, val.ToLower()) == -1);
        }

        private static BorderAttr[] get_css_binding_to_border_type()
        {
            BorderAttr[] result = new BorderAttr[(int)Border.Btype.SimpleBordersCount] ;
            // Indexed by Btype, so Right (0) maps to BorderRight and Upper (2) to BorderTop.
            // Combined with BorderAttrName, Upper yields border-top.
            result[(int)Border.Btype.Left] = BorderAttr.BorderLeft;
            result[(int)Border.Btype.Right] = BorderAttr.BorderRight;
            result[(int)Border.Btype.Upper] = BorderAttr.BorderTop;
            result[(int)Border.Btype.Lower] = BorderAttr.BorderBottom;

            return result;
        }
    }
}
