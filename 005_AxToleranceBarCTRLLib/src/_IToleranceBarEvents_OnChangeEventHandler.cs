/*
 * Signature for OnChange handlers: a sender plus the object carrying the new value.
 */
namespace AxToleranceBarCTRLLib
{
    public delegate void _IToleranceBarEvents_OnChangeEventHandler(object sender, _IToleranceBarEvents_OnChangeEvent e);
}
