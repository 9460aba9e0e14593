/*
 * Turns callbacks from the task panel's COM event interface into events on the hosting AxTaskPanel
 * wrapper. AxTaskPanelEventMulticaster implements _DTaskPanelEvents. For each callback it packs
 * the arguments into a matching event-data object and hands that object to a RaiseOn… method on
 * the parent it was built with. For parameters the control passed by ref, it then copies the
 * object's fields back once that call returns. The event-data classes are plain holders with
 * public mutable fields, so handlers can change what is copied back, and the delegates at the end
 * give each class a handler signature of sender plus that object.
 */
namespace AxXtremeTaskPanel
{
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;
	using AxHost   = System.Windows.Forms.AxHost;
	using Marshal  = System.Runtime.InteropServices.Marshal;
    
    
	#region Event types
	/// <summary>
	/// _DTaskPanelEvents_ItemClickEvent
	/// </summary>
	public class _DTaskPanelEvents_ItemClickEvent
	{
		/// <summary>
		/// Holds the item from the ItemClick callback; the multicaster never reads it back, so
		/// replacing it in a handler has no effect on the control.
		/// </summary>
		public  XtremeTaskPanel.TaskPanelGroupItem item;
		public _DTaskPanelEvents_ItemClickEvent(XtremeTaskPanel.TaskPanelGroupItem item)

		{
			this.item = item;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_ItemRButtonDownEvent
	/// </summary>
	public class _DTaskPanelEvents_ItemRButtonDownEvent
	{
		/// <summary>
		/// Typed as TaskPanelItem rather than TaskPanelGroupItem, matching the parameter type of
		/// the ItemRButtonDown callback.
		/// </summary>
		public  XtremeTaskPanel.TaskPanelItem item;
		public _DTaskPanelEvents_ItemRButtonDownEvent(XtremeTaskPanel.TaskPanelItem item)

		{
			this.item = item;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_BeginDragEvent
	/// </summary>
	public class _DTaskPanelEvents_BeginDragEvent
	{
		public  XtremeTaskPanel.TaskPanelGroupItem item;
		public _DTaskPanelEvents_BeginDragEvent(XtremeTaskPanel.TaskPanelGroupItem item)

		{
			this.item = item;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_ItemDropEvent
	/// </summary>
	public class _DTaskPanelEvents_ItemDropEvent
	{
		public  XtremeTaskPanel.TaskPanelGroupItem item;
		public _DTaskPanelEvents_ItemDropEvent(XtremeTaskPanel.TaskPanelGroupItem item)

		{
			this.item = item;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_GroupExpandingEvent
	/// </summary>
	public class _DTaskPanelEvents_GroupExpandingEvent
	{
		public  XtremeTaskPanel.TaskPanelGroup group;
		/// <summary>
		/// Arrives by value from the control and is never copied back, so a handler can read it but
		/// changing it does nothing.
		/// </summary>
		public  bool expanding;
		/// <summary>
		/// The only field GroupExpanding reads back into its ref parameter; a handler that sets it
		/// to true makes the control receive true.
		/// </summary>
		public  bool cancel;
		public _DTaskPanelEvents_GroupExpandingEvent(XtremeTaskPanel.TaskPanelGroup group, bool expanding, bool cancel)

		{
			this.group = group;
			this.expanding = expanding;
			this.cancel = cancel;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_GroupExpandedEvent
	/// </summary>
	public class _DTaskPanelEvents_GroupExpandedEvent
	{
		public  XtremeTaskPanel.TaskPanelGroup group;
		public _DTaskPanelEvents_GroupExpandedEvent(XtremeTaskPanel.TaskPanelGroup group)

		{
			this.group = group;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_ItemDblClickEvent
	/// </summary>
	public class _DTaskPanelEvents_ItemDblClickEvent
	{
		public  XtremeTaskPanel.TaskPanelGroupItem item;
		public _DTaskPanelEvents_ItemDblClickEvent(XtremeTaskPanel.TaskPanelGroupItem item)

		{
			this.item = item;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_EndRenameItemEvent
	/// </summary>
	public class _DTaskPanelEvents_EndRenameItemEvent
	{
		public  XtremeTaskPanel.TaskPanelItem item;
		/// <summary>
		/// Seeded with the text the control proposes, so a handler can inspect or replace it before
		/// EndRenameItem copies it back.
		/// </summary>
		public  string newString;
		public  bool cancel;
		public _DTaskPanelEvents_EndRenameItemEvent(XtremeTaskPanel.TaskPanelItem item, string newString, bool cancel)

		{
			this.item = item;
			this.newString = newString;
			this.cancel = cancel;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_KeyUpEvent
	/// </summary>
	public class _DTaskPanelEvents_KeyUpEvent
	{
		/// <summary>
		/// Only keyCode is read back into the ref parameter; shift arrives by value, and changes to
		/// it are dropped.
		/// </summary>
		public  short keyCode;
		public  short shift;
		public _DTaskPanelEvents_KeyUpEvent(short keyCode, short shift)

		{
			this.keyCode = keyCode;
			this.shift = shift;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_KeyDownEvent
	/// </summary>
	public class _DTaskPanelEvents_KeyDownEvent
	{
		/// <summary>
		/// As with the key-up object, only keyCode goes back to the control; a handler that sets it
		/// to 0 makes the control receive 0.
		/// </summary>
		public  short keyCode;
		public  short shift;
		public _DTaskPanelEvents_KeyDownEvent(short keyCode, short shift)

		{
			this.keyCode = keyCode;
			this.shift = shift;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_OLEDragOverEvent
	/// </summary>
	public class _DTaskPanelEvents_OLEDragOverEvent
	{
		/// <summary>
		/// Stores the control's own DataObject reference as given, with no conversion.
		/// </summary>
		public  XtremeTaskPanel.DataObject data;
		/// <summary>
		/// Read back into the control's ref parameter after the handlers run: the drop effect
		/// they chose.
		/// </summary>
		public  int effect;
		public  short button;
		public  short shift;
		public  int x;
		public  int y;
		/// <summary>
		/// Present only on the drag-over object; the drop object has no state field.
		/// </summary>
		public  short state;
		public _DTaskPanelEvents_OLEDragOverEvent(XtremeTaskPanel.DataObject data, int effect, short button, short shift, int x, int y, short state)

		{
			this.data = data;
			this.effect = effect;
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
			this.state = state;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_OLEDragDropEvent
	/// </summary>
	public class _DTaskPanelEvents_OLEDragDropEvent
	{
		public  XtremeTaskPanel.DataObject data;
		/// <summary>
		/// Read back into the control's ref parameter after the handlers run: the drop effect
		/// they chose.
		/// </summary>
		public  int effect;
		/// <summary>
		/// Unlike effect, button, shift, x and y are inputs only, and changing them does not reach
		/// the control.
		/// </summary>
		public  short button;
		public  short shift;
		public  int x;
		public  int y;
		public _DTaskPanelEvents_OLEDragDropEvent(XtremeTaskPanel.DataObject data, int effect, short button, short shift, int x, int y)

		{
			this.data = data;
			this.effect = effect;
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_MouseDownEvent
	/// </summary>
	public class _DTaskPanelEvents_MouseDownEvent
	{
		/// <summary>
		/// None of the mouse event fields are read back, because MouseDown, MouseMove and MouseUp
		/// take all four arguments by value.
		/// </summary>
		public  short button;
		public  short shift;
		public  int x;
		public  int y;
		public _DTaskPanelEvents_MouseDownEvent(short button, short shift, int x, int y)

		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_MouseMoveEvent
	/// </summary>
	public class _DTaskPanelEvents_MouseMoveEvent
	{
		public  short button;
		public  short shift;
		public  int x;
		public  int y;
		public _DTaskPanelEvents_MouseMoveEvent(short button, short shift, int x, int y)

		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	
	/// <summary>
	/// _DTaskPanelEvents_MouseUpEvent
	/// </summary>
	public class _DTaskPanelEvents_MouseUpEvent
	{
		public  short button;
		public  short shift;
		public  int x;
		public  int y;
		public _DTaskPanelEvents_MouseUpEvent(short button, short shift, int x, int y)

		{
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	
	#endregion

	#region Event Multicaster Class for AxTaskPanel
	/// <summary>
	/// Helper class to multicast events. 
	/// </summary>
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class AxTaskPanelEventMulticaster: XtremeTaskPanel._DTaskPanelEvents
	{
		/// <summary>
		/// Set once in the constructor and used both as the target of every RaiseOn… call and as
		/// the sender argument passed to it. No null check is made, so a null parent makes every
		/// callback throw NullReferenceException.
		/// </summary>
		AxTaskPanel parent;
        
		public AxTaskPanelEventMulticaster(AxTaskPanel parent) 
		{
			this.parent = parent;
		}
        
        
		/// <summary>
		/// Callbacks without ref parameters share one shape: build the event object, raise it on
		/// the parent and return, with nothing flowing back to the control.
		/// </summary>
		public virtual void ItemClick(XtremeTaskPanel.TaskPanelGroupItem item)
		{
			// Event Declaration
			_DTaskPanelEvents_ItemClickEvent e = new _DTaskPanelEvents_ItemClickEvent(item);
			parent.RaiseOnItemClick(parent, e);
		}
        
        
		public virtual void ItemRButtonDown(XtremeTaskPanel.TaskPanelItem item)
		{
			// Event Declaration
			_DTaskPanelEvents_ItemRButtonDownEvent e = new _DTaskPanelEvents_ItemRButtonDownEvent(item);
			parent.RaiseOnItemRButtonDown(parent, e);
		}
        
        
		public virtual void BeginDrag(XtremeTaskPanel.TaskPanelGroupItem item)
		{
			// Event Declaration
			_DTaskPanelEvents_BeginDragEvent e = new _DTaskPanelEvents_BeginDragEvent(item);
			parent.RaiseOnBeginDrag(parent, e);
		}
        
        
		public virtual void ItemDrop(XtremeTaskPanel.TaskPanelGroupItem item)
		{
			// Event Declaration
			_DTaskPanelEvents_ItemDropEvent e = new _DTaskPanelEvents_ItemDropEvent(item);
			parent.RaiseOnItemDrop(parent, e);
		}
        
        
		/// <summary>
		/// cancel is the one ref input here; its incoming value seeds e.cancel, so handlers see
		/// what the control proposed before deciding.
		/// </summary>
		public virtual void GroupExpanding(XtremeTaskPanel.TaskPanelGroup group, bool expanding, ref bool cancel)
		{
			// Event Declaration
			_DTaskPanelEvents_GroupExpandingEvent e = new _DTaskPanelEvents_GroupExpandingEvent(group, expanding, cancel);
			parent.RaiseOnGroupExpanding(parent, e);
			// Runs only if RaiseOnGroupExpanding returns normally; if a handler throws, this line
			// is skipped and cancel keeps the value the control passed in.
			cancel = e.cancel;
		}
        
        
		public virtual void GroupExpanded(XtremeTaskPanel.TaskPanelGroup group)
		{
			// Event Declaration
			_DTaskPanelEvents_GroupExpandedEvent e = new _DTaskPanelEvents_GroupExpandedEvent(group);
			parent.RaiseOnGroupExpanded(parent, e);
		}
        
        
		public virtual void ItemDblClick(XtremeTaskPanel.TaskPanelGroupItem item)
		{
			// Event Declaration
			_DTaskPanelEvents_ItemDblClickEvent e = new _DTaskPanelEvents_ItemDblClickEvent(item);
			parent.RaiseOnItemDblClick(parent, e);
		}
        
        
		/// <summary>
		/// FocusedItemChanged, ClientHeightChanged and HotItemChanged carry no arguments, so each
		/// call builds a fresh plain EventArgs instead of a task-panel event object.
		/// </summary>
		public virtual void FocusedItemChanged()
		{
			// Event Declaration
			EventArgs e = new EventArgs();
			parent.RaiseOnFocusedItemChanged(parent, e);
		}
        
        
		public virtual void ClientHeightChanged()
		{
			// Event Declaration
			EventArgs e = new EventArgs();
			parent.RaiseOnClientHeightChanged(parent, e);
		}
        
        
		public virtual void EndRenameItem(XtremeTaskPanel.TaskPanelItem item, ref string newString, ref bool cancel)
		{
			// Event Declaration
			_DTaskPanelEvents_EndRenameItemEvent e = new _DTaskPanelEvents_EndRenameItemEvent(item, newString, cancel);
			parent.RaiseOnEndRenameItem(parent, e);
			// Both ref values are written back after the raise. For example, if the control passes
			// "Draft" and false and a handler sets newString to "Final" and leaves cancel alone,
			// the control receives "Final" and false.
			newString = e.newString;
			cancel = e.cancel;
		}
        
        
		/// <summary>
		/// keyCode is ref and shift is not, so only keyCode is written back after the raise.
		/// </summary>
		public virtual void KeyUp(ref short keyCode, short shift)
		{
			// Event Declaration
			_DTaskPanelEvents_KeyUpEvent e = new _DTaskPanelEvents_KeyUpEvent(keyCode, shift);
			parent.RaiseOnKeyUpEvent(parent, e);
			keyCode = e.keyCode;
		}
        
        
		public virtual void KeyDown(ref short keyCode, short shift)
		{
			// Event Declaration
			_DTaskPanelEvents_KeyDownEvent e = new _DTaskPanelEvents_KeyDownEvent(keyCode, shift);
			parent.RaiseOnKeyDownEvent(parent, e);
			keyCode = e.keyCode;
		}
        
        
		public virtual void HotItemChanged()
		{
			// Event Declaration
			EventArgs e = new EventArgs();
			parent.RaiseOnHotItemChanged(parent, e);
		}
        
        
		public virtual void OLEDragOver(XtremeTaskPanel.DataObject data, ref int effect, short button, short shift, int x, int y, short state)
		{
			// Event Declaration
			_DTaskPanelEvents_OLEDragOverEvent e = new _DTaskPanelEvents_OLEDragOverEvent(data, effect, button, shift, x, y, state);
			parent.RaiseOnOLEDragOver(parent, e);
			// Copying e.effect back is how a handler's chosen drop effect reaches the control. For
			// example, if the control passes 1 and a handler sets 0, the control receives 0; if
			// RaiseOnOLEDragOver throws, the original value stays.
			effect = e.effect;
		}
        
        
		public virtual void OLEDragDrop(XtremeTaskPanel.DataObject data, ref int effect, short button, short shift, int x, int y)
		{
			// Event Declaration
			_DTaskPanelEvents_OLEDragDropEvent e = new _DTaskPanelEvents_OLEDragDropEvent(data, effect, button, shift, x, y);
			parent.RaiseOnOLEDragDrop(parent, e);
			// Same write-back as in OLEDragOver, applied to the drop itself.
			effect = e.effect;
		}
        
        
		public virtual void MouseDown(short button, short shift, int x, int y)
		{
			// Event Declaration
			_DTaskPanelEvents_MouseDownEvent e = new _DTaskPanelEvents_MouseDownEvent(button, shift, x, y);
			parent.RaiseOnMouseDownEvent(parent, e);
		}
        
        
		public virtual void MouseMove(short button, short shift, int x, int y)
		{
			// Event Declaration
			_DTaskPanelEvents_MouseMoveEvent e = new _DTaskPanelEvents_MouseMoveEvent(button, shift, x, y);
			parent.RaiseOnMouseMoveEvent(parent, e);
		}
        
        
		public virtual void MouseUp(short button, short shift, int x, int y)
		{
			// Event Declaration
			_DTaskPanelEvents_MouseUpEvent e = new _DTaskPanelEvents_MouseUpEvent(button, shift, x, y);
			parent.RaiseOnMouseUpEvent(parent, e);
		}
	}
	#endregion

	#region Event Handler Delegates
	/// <summary>
	/// Handler types for the event objects above. Each takes the sender and the event object, and a
	/// handler changes the values copied back to the control only by writing that object's public
	/// fields.
	/// </summary>
	public delegate void _DTaskPanelEvents_BeginDragEventHandler(object sender, _DTaskPanelEvents_BeginDragEvent e);
	public delegate void _DTaskPanelEvents_EndRenameItemEventHandler(object sender, _DTaskPanelEvents_EndRenameItemEvent e);
	public delegate void _DTaskPanelEvents_GroupExpandedEventHandler(object sender, _DTaskPanelEvents_GroupExpandedEvent e);
	public delegate void _DTaskPanelEvents_GroupExpandingEventHandler(object sender, _DTaskPanelEvents_GroupExpandingEvent e);
	public delegate void _DTaskPanelEvents_ItemClickEventHandler(object sender, _DTaskPanelEvents_ItemClickEvent e);
	public delegate void _DTaskPanelEvents_ItemDblClickEventHandler(object sender, _DTaskPanelEvents_ItemDblClickEvent e);
	public delegate void _DTaskPanelEvents_ItemDropEventHandler(object sender, _DTaskPanelEvents_ItemDropEvent e);
	public delegate void _DTaskPanelEvents_ItemRButtonDownEventHandler(object sender, _DTaskPanelEvents_ItemRButtonDownEvent e);
	public delegate void _DTaskPanelEvents_KeyDownEventHandler(object sender, _DTaskPanelEvents_KeyDownEvent e);
	public delegate void _DTaskPanelEvents_KeyUpEventHandler(object sender, _DTaskPanelEvents_KeyUpEvent e);
	public delegate void _DTaskPanelEvents_MouseDownEventHandler(object sender, _DTaskPanelEvents_MouseDownEvent e);
	public delegate void _DTaskPanelEvents_MouseMoveEventHandler(object sender, _DTaskPanelEvents_MouseMoveEvent e);
	public delegate void _DTaskPanelEvents_MouseUpEventHandler(object sender, _DTaskPanelEvents_MouseUpEvent e);
	public delegate void _DTaskPanelEvents_OLEDragDropEventHandler(object sender, _DTaskPanelEvents_OLEDragDropEvent e);
	public delegate void _DTaskPanelEvents_OLEDragOverEventHandler(object sender, _DTaskPanelEvents_OLEDragOverEvent e);
	#endregion
}
