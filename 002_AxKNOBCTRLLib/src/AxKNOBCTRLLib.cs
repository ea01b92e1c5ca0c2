/*
 * Relays change notifications from the knob's COM event interface into .NET: the multicaster wraps
 * each new value in an event-args object and passes it, with the parent AxKnob as sender, to that
 * parent's RaiseOnOnChange.
 */
using Microsoft.Win32;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxKNOBCTRLLib
{
	public class _IKnobEvents_OnChangeEvent
	{
		public double newValue;

		public _IKnobEvents_OnChangeEvent(double newValue)
		{
			this.newValue = newValue;
		}
	}

	[ClassInterface(ClassInterfaceType.None)]
	public class AxKnobEventMulticaster : KNOBCTRLLib._IKnobEvents
	{
		private AxKnob parent;

		public AxKnobEventMulticaster(AxKnob parent)
		{
			this.parent = parent;
		}

		public virtual void OnChange(double newValue)
		{
			_IKnobEvents_OnChangeEvent e = new _IKnobEvents_OnChangeEvent(newValue);
			this.parent.RaiseOnOnChange(this.parent, e);
		}
	}

	/// <summary>
	/// Signature matches the sender and args pair that OnChange passes to the parent.
	/// </summary>
	public delegate void _IKnobEvents_OnChangeEventHandler(object sender, _IKnobEvents_OnChangeEvent e);
}
