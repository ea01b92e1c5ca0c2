/*
 * Declares the dual COM interface, with a fixed GUID, through which automation clients push
 * reference marks and transformations, manage links, set datums, read back the last distances and
 * rotations, and switch logging and repeatability. Parameters typed object arrive as COM variants.
 */
using System;
using System.Runtime.InteropServices;

namespace Veltelio.SylaDor.AddIns.RefMarks{ 
    [Guid("6C845A7F-3DCA-4ed0-BC69-52C95C434AF5")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ISylaDorRefMarksAddIn
    {
        bool SendRefMarks([In]object refMarks);
        bool SendTransformation([In]int nCadFileIndex, [In]object vectorX, [In]object vectorY, [In]object origin);
        bool ResetAllLinks();
        bool AddLink([In]int nCadFileIndex, [In] string refMarkName);
        bool SetDatumInitialPosition();
        bool SetDatumTarget();
        /// <summary>
        /// Each distance and rotation component is a separate call, so a client needs three calls
        /// for one full vector.
        /// </summary>
        double GetLastDistanceX();
        double GetLastDistanceY();
        double GetLastDistanceZ();
        double GetLastRotationX();
        double GetLastRotationY();
        double GetLastRotationZ();
        bool LoggingOn([In]string fileName);
        bool LoggingOff();
        bool SetRepeatability([In]bool repeatability);

    }
}
