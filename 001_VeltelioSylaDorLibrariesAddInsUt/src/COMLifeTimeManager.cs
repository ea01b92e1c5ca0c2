using System;

namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
	public class COMLifeTimeManager : IDisposable
	{
		//COM object - ref count can be greater than 1. it is ref count of interop COM object
		private object m_o;
		//Ref count can be greater than 1 - this is COM managed object ref count
		private int m_refCount;

		public event COMObjectBeforeDisposedEventHandler OnBeforeDisposing;

		public object Object
		{
			//ref count incremented
			get{
				// Every read counts as one more user, so each read of Object must be matched by
				// exactly one Release call.
				m_refCount++;
				return m_o;}
		}

		public int RefCount
		{
			get{return m_refCount;}
		}


		//post : construct a new COMLifeTimeManager object from COM object
		public COMLifeTimeManager(object o)
		{
			m_o = o;
		}

		//Release COM Object
		~COMLifeTimeManager()
		{
			Dispose(false);
		}

		//Release COM Object
		//ref count decremented
		//returns the remaining ref count, 0 once the object has been released
		public int Release()
		{
			m_refCount--;
			// A Release without an earlier Object read takes the count from 0 to -1 and releases
			// the COM object at once.
			if(m_refCount<=0)
			{
				Dispose();
				return 0;
			}
			return m_refCount;
		}


		private void FireOnBeforeDisposing()
		{
			if(OnBeforeDisposing!=null)
				OnBeforeDisposing(this,new COMObjectBeforeDisposedEventArgs(m_o));			
		}

		public void Dispose()
		{			
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		public void Dispose(bool disposing)
		{
			if(m_o!=null)
			{
				// Listeners are only told on an explicit Dispose, never from the finalizer.
				if(disposing)
				{
					FireOnBeforeDisposing();					
				}

				try
				{
					int cnt = 0;
					// A managed object (the host stand-in's) holds no COM reference to give back.
					if(System.Runtime.InteropServices.Marshal.IsComObject(m_o))
					do
					{
						// Repeats until the runtime wrapper's count reaches 0, so no extra
						// references remain.
						cnt = System.Runtime.InteropServices.Marshal.ReleaseComObject(m_o);
					}while(cnt>0);               
				}
				finally
				{
					// Cleared even if releasing throws, so later Dispose calls do nothing.
					m_o = null;					
				}			
			}
		}
	}
}
