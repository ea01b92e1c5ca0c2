/*
 * Models the four simple borders of a header cell. Border holds one side's on flag and style text,
 * and Borders keeps one Border per side in an array indexed by the Btype value. Btype also names
 * an All value, derived kinds and an absent kind, but only values below SimpleBordersCount index
 * the array, so GetBorder returns null for the rest.
 */
using System;

namespace Veltelio.SylaDor.Products.TemplateEditor.HeaderEdit
{
    public class Border
    {
        /// <summary>
        /// Right shares value 0 with Start, so the array order is Right, Left, Upper, Lower, and
        /// All equals SimpleBordersCount (4).
        /// </summary>
        public enum Btype
        {
            Start = 0,
            Right = Start,
            Left = 1,
            Upper = 2,
            Lower = 3,
            SimpleBordersCount = 4,
            All = SimpleBordersCount,
            External = 5, // Derived from simple borders
            Internal = 6, // Derived from simple borders
            Absent = 7
        }

        public static Btype OppositeSide(Btype btype)
        {
            switch (btype)
            {
                case Btype.Upper: return Btype.Lower;
                case Btype.Lower: return Btype.Upper;
                // Start is the same value as Right, so Left maps to Right and back. All, External,
                // Internal and Absent reach the default and throw.
                case Btype.Left: return Btype.Start;
                case Btype.Start: return Btype.Left;
                default: throw new Exception();
            }
        }

        public const string UndefinedStyle = "undefined_style";

        /// <summary>
        /// Both start as false and null until set.
        /// </summary>
        private bool on;
        private string style;

        public string Style
        {
            get { return style; }
            set { style = value; }
        }
        public bool On
        {
            get { return on; }
            set { on = value; }
        }
    }
    //-----------
    //-----------
    public class Borders
    {
        private static Border[] initial_borders_value()
        {
            Border[] borders = new Border[(int)Border.Btype.SimpleBordersCount];

            for (Border.Btype i = Border.Btype.Start; i < Border.Btype.SimpleBordersCount; ++i)
            {
                borders[(int)i] = new Border();
            }
            return borders;
        }

        //-----------
        private Border[] borders = initial_borders_value();
        //-----------
        public Border GetBorder(Border.Btype idx)
        {
            if (idx < Border.Btype.SimpleBordersCount)
            {
                return borders[(int)idx];
            }
            return null;
        }
        //-----------
        public bool[] deb_bord_presence()
        {
            // Copies each side's On flag in array order, so with only Upper on the result is
            // false, false, true, false.
            bool[] result = new bool[(int)Border.Btype.SimpleBordersCount];
            for (Border.Btype i = Border.Btype.Start; i < Border.Btype.SimpleBordersCount; ++i)
            {
                result[(int)i] = borders[(int)i].On;
            }
            return result;
        }
        //-----------
    }
}
