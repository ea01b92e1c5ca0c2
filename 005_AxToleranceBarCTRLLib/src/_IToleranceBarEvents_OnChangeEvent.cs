/*
 * Carries the value reported by an OnChange event to handlers in a public field.
 */
namespace AxToleranceBarCTRLLib
{
    public class _IToleranceBarEvents_OnChangeEvent
    {
        public double newValue;

        public _IToleranceBarEvents_OnChangeEvent(double newValue)
        {
            this.newValue = newValue;
        }
    }
}
