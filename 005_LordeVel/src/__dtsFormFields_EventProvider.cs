namespace LordeVel
{
	/// <summary>
	/// Connection point container wrapper class.
	/// </summary>
	/// <remarks>
	/// __dtsFormFields_EventProvider class wraps the IConnectionPointContainer
	/// of a COM object and calls FindConnectionPoint on it to obtain an
	/// IConnectionPoint. It provides mechanism to add 
	/// .NET style event handling on top of COM connection point.
	/// </remarks>
	internal sealed class __dtsFormFields_EventProvider : 
		System.IDisposable,
		__dtsFormFields_Event
	{
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		private System.Collections.ArrayList m_aEventSinkHelpers;
		private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Initialization of handles and IConnectionPointContainer.
		/// </summary>
		private void  Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint pTmp;
			System.Guid tmp=new System.Guid(new byte[] {154, 152, 185, 196, 14, 11, 212, 17, 185, 224, 0, 0, 100, 101, 115, 116});
			// The connection point is looked up only on the first subscription, and again after
			// the last handler is removed.
			m_ConnectionPointContainer.FindConnectionPoint(ref tmp,out pTmp);
			m_ConnectionPoint=(System.Runtime.InteropServices.UCOMIConnectionPoint)pTmp;
			m_aEventSinkHelpers=new System.Collections.ArrayList();
		}

		public void add_ValueChanged(__dtsFormFields_ValueChangedEventHandler handler)
		{
			lock(this)
			{
			if (m_ConnectionPoint == null)
				Init();
			__dtsFormFields_SinkHelper helper=new __dtsFormFields_SinkHelper();
			 int tmp = 0;
			// Each handler gets its own sink and Advise cookie; the cookie lets Unadvise detach
			// just that sink.
			m_ConnectionPoint.Advise(helper, out tmp);
			helper.m_dwCookie = tmp;
			 helper.m_ValueChangedDelegate=handler;
			m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_ValueChanged(__dtsFormFields_ValueChangedEventHandler handler)
		{
			lock(this)
			{
			if (m_aEventSinkHelpers == null)
				return;
			int cEventSinks = m_aEventSinkHelpers.Count; 
			for(int i=0; i < cEventSinks;i++)
			{
				__dtsFormFields_SinkHelper helper=
					(__dtsFormFields_SinkHelper)m_aEventSinkHelpers[i];
				// Only the first sink whose delegate equals the handler is removed, so a handler
				// added twice needs two removes.
				if(helper.m_ValueChangedDelegate != null && helper.m_ValueChangedDelegate.Equals(handler))
				{
				m_aEventSinkHelpers.RemoveAt(i);
				m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				// The count was read before RemoveAt, so 1 means the list is now empty; nulling
				// both fields makes the next add run Init.
				if(cEventSinks == 1)
				{
				System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
				m_ConnectionPoint=null;
				m_aEventSinkHelpers=null;
				}
				break;
				}
			}
			}
			return;
}

		
		public __dtsFormFields_EventProvider(System.Object pUnk)
		{
			m_ConnectionPointContainer=(System.Runtime.InteropServices.UCOMIConnectionPointContainer)pUnk;
		}

		public void Dispose()
		{
			System.GC.SuppressFinalize(this);
		}
	}
}
