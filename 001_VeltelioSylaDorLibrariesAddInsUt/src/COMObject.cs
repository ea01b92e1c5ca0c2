using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace Veltelio.SylaDor.Libraries.AddInsUtils
{
	public class COMObject : IDisposable
	{
		//this is the wrapping COM object
		private COMLifeTimeManager m_lifeManager;		
		private object m_o;
		
		//this is a static hash table that ensures that there should be only one instance of
		//wrapping class that wraps a COM object		
        private static Hashtable ComObjects = new Hashtable();
		/// <summary>
		/// Kept false while DisposeAll enumerates, so dispose callbacks do not remove entries from
		/// the table being iterated.
		/// </summary>
		private static bool g_bRemove=true;
		

		public static int Count
		{
			get{return ComObjects.Count;}
		}

		public static bool IsComObject(object o)
		{
			return Marshal.IsComObject(o);
		}

        public static void DisposeAll()
		{
			if(ComObjects!=null)
			{
				g_bRemove = false;
				foreach(IDisposable i in ComObjects.Values)
				{
					if(i!=null)
						i.Dispose();
				}

				ComObjects.Clear();
				g_bRemove = true;
			}
			GC.Collect();
			GC.WaitForPendingFinalizers();
		
		}

		// get or create a COMLifeTimeManager for a given COM objbect
		private static COMLifeTimeManager GetOrCreate(object o)
		{
			COMLifeTimeManager mgr;
			// Keyed by the COM object itself, so all wrappers of one object share one manager and
			// one count.
			if(ComObjects.ContainsKey(o))
			{
				mgr = (COMLifeTimeManager)ComObjects[o];
			}
			else
			{
				mgr = new COMLifeTimeManager(o);
				ComObjects.Add(o,mgr);
			}
			return mgr;
		}

		public static void Remove(object o)
		{
			if(g_bRemove && o!=null && ComObjects.ContainsKey(o))
			{
				ComObjects.Remove(o);
			}
		}

		public static void COMLifeTimeManager_OnBeforeDisposing(object sender,COMObjectBeforeDisposedEventArgs e)
		{
			Remove(e.Object);
			e.Dispose();
		}

		//returns COM object
		public object Object
		{
			get{return m_o;}
		}

		public int ReferenceCounting
		{
			get{return m_lifeManager.RefCount;}
		}


		//construcs wrapping class by from COM object
		public COMObject(object o)
		{			
			m_lifeManager = GetOrCreate(o);
			// Each wrapper adds the handler again. Remove checks the object (cleared by the first call) and
			// the key first, so repeated calls do no harm.
			m_lifeManager.OnBeforeDisposing+=new COMObjectBeforeDisposedEventHandler(COMLifeTimeManager_OnBeforeDisposing);
			// Reading Object adds one to the shared count. Dispose(true) takes it off again.
			m_o = m_lifeManager.Object;			
		}

		~COMObject()
		{
			Dispose(false);
		}

		//dispose wrapping class
		public void Dispose()
		{			
			Dispose(true);
			GC.SuppressFinalize(this);
		}

	    protected virtual void Dispose(bool disposing)
		{
			// The finalizer path never calls Release, so the shared count only drops on explicit
			// Dispose.
			if(disposing)
			{
				if(m_lifeManager!=null)
				{
					m_lifeManager.Release();
				}
			}
			m_lifeManager = null;
			m_o = null;			
		}
	}
}
