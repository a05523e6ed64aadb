namespace LordeVel
{
/// <summary>
	/// Connection point container wrapper class.
	/// </summary>
	/// <remarks>
	/// __dtsUser_EventProvider class wraps the IConnectionPointContainer
	/// of a COM object and calls FindConnectionPoint on it to obtain an
	/// IConnectionPoint. It provides mechanism to add 
	/// .NET style event handling on top of COM connection point.
	/// </remarks>
	internal sealed class __dtsUser_EventProvider : 
		System.IDisposable,
		__dtsUser_Event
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
			System.Guid tmp=new System.Guid(new byte[] {103, 44, 7, 38, 114, 105, 212, 17, 186, 112, 0, 0, 100, 101, 115, 116});
			// The connection point is found lazily on first subscription and again after all
			// handlers are gone.
			m_ConnectionPointContainer.FindConnectionPoint(ref tmp,out pTmp);
			m_ConnectionPoint=(System.Runtime.InteropServices.UCOMIConnectionPoint)pTmp;
			m_aEventSinkHelpers=new System.Collections.ArrayList();
		}

		public void add_SendNotice(__dtsUser_SendNoticeEventHandler handler)
		{
			lock(this)
			{
			if (m_ConnectionPoint == null)
				Init();
			__dtsUser_SinkHelper helper=new __dtsUser_SinkHelper();
			 int tmp = 0;
			// Each handler is advised through a separate sink, and the returned cookie is kept for
			// its own Unadvise.
			m_ConnectionPoint.Advise(helper, out tmp);
			helper.m_dwCookie = tmp;
			 helper.m_SendNoticeDelegate=handler;
			m_aEventSinkHelpers.Add(helper);
			}
		}
		
		public void remove_SendNotice(__dtsUser_SendNoticeEventHandler handler)
		{
			lock(this)
			{
			if (m_aEventSinkHelpers == null)
				return;
			int cEventSinks = m_aEventSinkHelpers.Count; 
			for(int i=0; i < cEventSinks;i++)
			{
				__dtsUser_SinkHelper helper=
					(__dtsUser_SinkHelper)m_aEventSinkHelpers[i];
				// Matching uses delegate equality and stops at the first hit, so duplicate
				// handlers are removed one per call.
				if(helper.m_SendNoticeDelegate != null && helper.m_SendNoticeDelegate.Equals(handler))
				{
				m_aEventSinkHelpers.RemoveAt(i);
				m_ConnectionPoint.Unadvise(helper.m_dwCookie);
				// Count was taken before RemoveAt, so 1 means no sinks remain; the next add calls
				// Init again.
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

		
		public __dtsUser_EventProvider(System.Object pUnk)
		{
			m_ConnectionPointContainer=(System.Runtime.InteropServices.UCOMIConnectionPointContainer)pUnk;
		}

		public void Dispose()
		{
			System.GC.SuppressFinalize(this);
		}
	}
}
