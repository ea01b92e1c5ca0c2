/*
 * Declares the event handler delegate types used by the add-in's events. Most take plain
 * EventArgs, so subscribers learn only that something changed. The datum, reference-mark and PYR
 * change handlers instead receive DatumsEventArgs, RefMarksEventArgs and PYREventArgs.
 */
using System;

namespace Veltelio.SylaDor.AddIns.RefMarks
{
    /// <summary>
    /// Handlers with the same signature are still distinct delegate types, so one cannot be
    /// assigned to another's variable without wrapping.
    /// </summary>
    public delegate void AppliedPYRSettingsEventHandler(object sender, EventArgs e);
    public delegate void CanceledPYRSettingsEventHandler(object sender, EventArgs e);
    public delegate void ChangedDatumsEventHandler(object sender, DatumsEventArgs e);
    public delegate void ChangedEventHandler(object sender, RefMarksEventArgs e);
    public delegate void ChangedNamesEventHandler(object sender, EventArgs e);
    public delegate void ChangedPYREventHandler(object sender, PYREventArgs e);
    public delegate void ChangedPYROpacityEventHandler(object sender, EventArgs e);
    public delegate void ChangedPYRSettingsEventHandler(object sender, EventArgs e);
    public delegate void ChangedPYRWindowEventHandler(object sender, EventArgs e);
    public delegate void ChangedXYZOpacityEventHandler(object sender, EventArgs e);
    public delegate void ChangedXYZWindowEventHandler(object sender, EventArgs e);
}
