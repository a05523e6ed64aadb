/*
 * Receives dropdown events through the TrueDBDropDownEvents interface and hands each one to a
 * delegate held in a public field of matching type. Each event method reads its own delegate field
 * and, when it is non-null, calls it with the same arguments in the same order. Ref parameters are
 * passed on by reference, so whatever a handler writes to them flows back to the event's caller.
 * When the field is null the call does nothing and ref arguments return exactly as they arrived.
 * The class itself only ever sets the delegate fields to null, so any handler has to be assigned
 * through those public fields from outside.
 */
namespace TrueDBGrid50
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// With ClassInterfaceType.None no class interface is exposed to COM; COM callers reach the
	/// object only through the interfaces it implements, here TrueDBDropDownEvents.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	internal sealed class TrueDBDropDownEvents_SinkHelper : TrueDBDropDownEvents
	{


		/// <summary>
		/// Stored but never read within this class; the constructor sets it to 0 and any other
		/// value must be assigned from outside.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// One public delegate field per event; assigning null to a field makes its event method
		/// ignore that event from then on.
		/// </summary>
		public TrueDBDropDownEvents_FetchRowStyleEventHandler m_FetchRowStyleDelegate;

		/// <summary>
		/// Bookmark is passed by reference, so a handler may replace it and the caller sees the new
		/// value; Entry is forwarded as received.
		/// </summary>
		public void FetchRowStyle(ref object Bookmark, Style Entry)
		{
			if (m_FetchRowStyleDelegate != null)
			{
				m_FetchRowStyleDelegate(ref Bookmark, Entry);
			}
		}

		public TrueDBDropDownEvents_RowChangeEventHandler m_RowChangeDelegate;

		public void RowChange()
		{
			if (m_RowChangeDelegate != null)
			{
				m_RowChangeDelegate();
			}
		}

		public TrueDBDropDownEvents_DropDownCloseEventHandler m_DropDownCloseDelegate;

		public void DropDownClose()
		{
			if (m_DropDownCloseDelegate != null)
			{
				m_DropDownCloseDelegate();
			}
		}

		public TrueDBDropDownEvents_DropDownOpenEventHandler m_DropDownOpenDelegate;

		public void DropDownOpen()
		{
			if (m_DropDownOpenDelegate != null)
			{
				m_DropDownOpenDelegate();
			}
		}

		public TrueDBDropDownEvents_PostEventEventHandler m_PostEventDelegate;

		/// <summary>
		/// EventId is forwarded unchanged; nothing here interprets its value.
		/// </summary>
		public void PostEvent(short EventId)
		{
			if (m_PostEventDelegate != null)
			{
				m_PostEventDelegate(EventId);
			}
		}

		public TrueDBDropDownEvents_ColMoveEventHandler m_ColMoveDelegate;

		/// <summary>
		/// Only NewPos is by reference: if a handler writes to it, the new value reaches the
		/// caller, and with no handler a NewPos of 3 comes back as 3.
		/// </summary>
		public void ColMove(short Col, ref short NewPos)
		{
			if (m_ColMoveDelegate != null)
			{
				m_ColMoveDelegate(Col, ref NewPos);
			}
		}

		public TrueDBDropDownEvents_PaintEventHandler m_PaintDelegate;

		public void Paint()
		{
			if (m_PaintDelegate != null)
			{
				m_PaintDelegate();
			}
		}

		public TrueDBDropDownEvents_FetchCellStyleEventHandler m_FetchCellStyleDelegate;

		/// <summary>
		/// Condition and Col are copies, so a handler's changes to them never reach the caller;
		/// only Bookmark can carry a value back.
		/// </summary>
		public void FetchCellStyle(short Condition, ref object Bookmark, short Col, Style Entry)
		{
			if (m_FetchCellStyleDelegate != null)
			{
				m_FetchCellStyleDelegate(Condition, ref Bookmark, Col, Entry);
			}
		}

		public TrueDBDropDownEvents_ValueItemErrorEventHandler m_ValueItemErrorDelegate;

		public void ValueItemError(short Index)
		{
			if (m_ValueItemErrorDelegate != null)
			{
				m_ValueItemErrorDelegate(Index);
			}
		}

		public TrueDBDropDownEvents_FormatTextEventHandler m_FormatTextDelegate;

		public void FormatText(short ColIndex, ref object Text)
		{
			if (m_FormatTextDelegate != null)
			{
				m_FormatTextDelegate(ColIndex, ref Text);
			}
		}

		public TrueDBDropDownEvents_LeftColChangeEventHandler m_LeftColChangeDelegate;

		public void LeftColChange()
		{
			if (m_LeftColChangeDelegate != null)
			{
				m_LeftColChangeDelegate();
			}
		}

		public TrueDBDropDownEvents_FirstRowChangeEventHandler m_FirstRowChangeDelegate;

		public void FirstRowChange()
		{
			if (m_FirstRowChangeDelegate != null)
			{
				m_FirstRowChangeDelegate();
			}
		}

		public TrueDBDropDownEvents_UnboundColumnFetchEventHandler m_UnboundColumnFetchDelegate;

		/// <summary>
		/// Row and Value are both by reference, so a handler can return a value for column Col
		/// through Value.
		/// </summary>
		public void UnboundColumnFetch(ref object Row, short Col, ref object Value)
		{
			if (m_UnboundColumnFetchDelegate != null)
			{
				m_UnboundColumnFetchDelegate(ref Row, Col, ref Value);
			}
		}

		public TrueDBDropDownEvents_ErrorEventHandler m_ErrorDelegate;

		/// <summary>
		/// Response returns to the caller holding whatever the handler last wrote, or the caller's
		/// own value when no handler is set.
		/// </summary>
		public void Error(short DataError, ref short Response)
		{
			if (m_ErrorDelegate != null)
			{
				m_ErrorDelegate(DataError, ref Response);
			}
		}

		public TrueDBDropDownEvents_UnboundFindDataEventHandler m_UnboundFindDataDelegate;

		/// <summary>
		/// All seven arguments are forwarded in order; only Start and Bookmark are ref, so only
		/// those two can return values.
		/// </summary>
		public void UnboundFindData(ref object Start, bool SearchUp, bool Wrap, short Col, object Value, short MatchType, ref object Bookmark)
		{
			if (m_UnboundFindDataDelegate != null)
			{
				m_UnboundFindDataDelegate(ref Start, SearchUp, Wrap, Col, Value, MatchType, ref Bookmark);
			}
		}

		public TrueDBDropDownEvents_ClassicReadEventHandler m_ClassicReadDelegate;

		public void ClassicRead(ref object Bookmark, short Col, ref object Value)
		{
			if (m_ClassicReadDelegate != null)
			{
				m_ClassicReadDelegate(ref Bookmark, Col, ref Value);
			}
		}

		public TrueDBDropDownEvents_UnboundReadDataExEventHandler m_UnboundReadDataExDelegate;

		/// <summary>
		/// RowsRead is by reference, so the handler reports back through it; with no handler it
		/// keeps its incoming value, e.g. 0 stays 0.
		/// </summary>
		public void UnboundReadDataEx(RowBuffer RowBuf, ref object StartLocation, int RowCount, ref int RowsRead)
		{
			if (m_UnboundReadDataExDelegate != null)
			{
				m_UnboundReadDataExDelegate(RowBuf, ref StartLocation, RowCount, ref RowsRead);
			}
		}

		public TrueDBDropDownEvents_UnboundReadDataEventHandler m_UnboundReadDataDelegate;

		public void UnboundReadData(RowBuffer RowBuf, ref object StartLocation, bool ReadPriorRows)
		{
			if (m_UnboundReadDataDelegate != null)
			{
				m_UnboundReadDataDelegate(RowBuf, ref StartLocation, ReadPriorRows);
			}
		}

		public TrueDBDropDownEvents_UnboundGetRelativeBookmarkEventHandler m_UnboundGetRelativeBookmarkDelegate;

		/// <summary>
		/// StartLocation, NewLocation and ApproximatePosition are all ref; Offset is a plain int
		/// copy and cannot be changed for the caller.
		/// </summary>
		public void UnboundGetRelativeBookmark(ref object StartLocation, int Offset, ref object NewLocation, ref int ApproximatePosition)
		{
			if (m_UnboundGetRelativeBookmarkDelegate != null)
			{
				m_UnboundGetRelativeBookmarkDelegate(ref StartLocation, Offset, ref NewLocation, ref ApproximatePosition);
			}
		}

		public TrueDBDropDownEvents_KeyPressEventHandler m_KeyPressDelegate;

		/// <summary>
		/// KeyAscii is by reference, so a handler can replace the key value the caller receives.
		/// </summary>
		public void KeyPress(ref short KeyAscii)
		{
			if (m_KeyPressDelegate != null)
			{
				m_KeyPressDelegate(ref KeyAscii);
			}
		}

		public TrueDBDropDownEvents_KeyDownEventHandler m_KeyDownDelegate;

		/// <summary>
		/// KeyCode is by reference while Shift is a copy; KeyUp below follows the same shape.
		/// </summary>
		public void KeyDown(ref short KeyCode, short Shift)
		{
			if (m_KeyDownDelegate != null)
			{
				m_KeyDownDelegate(ref KeyCode, Shift);
			}
		}

		public TrueDBDropDownEvents_KeyUpEventHandler m_KeyUpDelegate;

		public void KeyUp(ref short KeyCode, short Shift)
		{
			if (m_KeyUpDelegate != null)
			{
				m_KeyUpDelegate(ref KeyCode, Shift);
			}
		}

		public TrueDBDropDownEvents_MouseUpEventHandler m_MouseUpDelegate;

		/// <summary>
		/// MouseUp, MouseDown and MouseMove share one argument shape and forward all four values by
		/// copy, so nothing flows back.
		/// </summary>
		public void MouseUp(short Button, short Shift, int X, int Y)
		{
			if (m_MouseUpDelegate != null)
			{
				m_MouseUpDelegate(Button, Shift, X, Y);
			}
		}

		public TrueDBDropDownEvents_MouseDownEventHandler m_MouseDownDelegate;

		public void MouseDown(short Button, short Shift, int X, int Y)
		{
			if (m_MouseDownDelegate != null)
			{
				m_MouseDownDelegate(Button, Shift, X, Y);
			}
		}

		public TrueDBDropDownEvents_MouseMoveEventHandler m_MouseMoveDelegate;

		public void MouseMove(short Button, short Shift, int X, int Y)
		{
			if (m_MouseMoveDelegate != null)
			{
				m_MouseMoveDelegate(Button, Shift, X, Y);
			}
		}

		public TrueDBDropDownEvents_SelChangeEventHandler m_SelChangeDelegate;

		/// <summary>
		/// If the delegate combines two handlers and the first sets Cancel to 1, the second sees
		/// Cancel as 1, and the caller receives whatever the second leaves.
		/// </summary>
		public void SelChange(ref short Cancel)
		{
			if (m_SelChangeDelegate != null)
			{
				m_SelChangeDelegate(ref Cancel);
			}
		}

		public TrueDBDropDownEvents_ScrollEventHandler m_ScrollDelegate;

		public void Scroll(ref short Cancel)
		{
			if (m_ScrollDelegate != null)
			{
				m_ScrollDelegate(ref Cancel);
			}
		}

		public TrueDBDropDownEvents_RowResizeEventHandler m_RowResizeDelegate;

		public void RowResize(ref short Cancel)
		{
			if (m_RowResizeDelegate != null)
			{
				m_RowResizeDelegate(ref Cancel);
			}
		}

		public TrueDBDropDownEvents_HeadClickEventHandler m_HeadClickDelegate;

		public void HeadClick(short ColIndex)
		{
			if (m_HeadClickDelegate != null)
			{
				m_HeadClickDelegate(ColIndex);
			}
		}

		public TrueDBDropDownEvents_ColResizeEventHandler m_ColResizeDelegate;

		/// <summary>
		/// ColIndex is a copy and Cancel is by reference, so only Cancel can carry a handler's
		/// answer back.
		/// </summary>
		public void ColResize(short ColIndex, ref short Cancel)
		{
			if (m_ColResizeDelegate != null)
			{
				m_ColResizeDelegate(ColIndex, ref Cancel);
			}
		}

		public TrueDBDropDownEvents_DblClickEventHandler m_DblClickDelegate;

		public void DblClick()
		{
			if (m_DblClickDelegate != null)
			{
				m_DblClickDelegate();
			}
		}

		public TrueDBDropDownEvents_ClickEventHandler m_ClickDelegate;

		/// <summary>
		/// Click and DblClick take no arguments, so the handler receives no data and returns none.
		/// </summary>
		public void Click()
		{
			if (m_ClickDelegate != null)
			{
				m_ClickDelegate();
			}
		}

		/// <summary>
		/// Internal, so only code in the same assembly can create a sink. Every delegate starts
		/// null, so each event method is a no-op until a handler is assigned.
		/// </summary>
		internal TrueDBDropDownEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_FetchRowStyleDelegate = null;
			m_RowChangeDelegate = null;
			m_DropDownCloseDelegate = null;
			m_DropDownOpenDelegate = null;
			m_PostEventDelegate = null;
			m_ColMoveDelegate = null;
			m_PaintDelegate = null;
			m_FetchCellStyleDelegate = null;
			m_ValueItemErrorDelegate = null;
			m_FormatTextDelegate = null;
			m_LeftColChangeDelegate = null;
			m_FirstRowChangeDelegate = null;
			m_UnboundColumnFetchDelegate = null;
			m_ErrorDelegate = null;
			m_UnboundFindDataDelegate = null;
			m_ClassicReadDelegate = null;
			m_UnboundReadDataExDelegate = null;
			m_UnboundReadDataDelegate = null;
			m_UnboundGetRelativeBookmarkDelegate = null;
			m_KeyPressDelegate = null;
			m_KeyDownDelegate = null;
			m_KeyUpDelegate = null;
			m_MouseUpDelegate = null;
			m_MouseDownDelegate = null;
			m_MouseMoveDelegate = null;
			m_SelChangeDelegate = null;
			m_ScrollDelegate = null;
			m_RowResizeDelegate = null;
			m_HeadClickDelegate = null;
			m_ColResizeDelegate = null;
			m_DblClickDelegate = null;
			m_ClickDelegate = null;
		}
	}
}
