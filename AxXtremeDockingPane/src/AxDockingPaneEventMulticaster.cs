/*
 * Receives the COM control's event calls through the _DDockingPaneEvents interface and turns each
 * into an event on the owning AxDockingPane. Each call packs its arguments into an event-args
 * object and raises the matching event with the wrapper as sender. For by-reference arguments it
 * then copies the handlers' changes back, so the control sees them.
 */
namespace AxXtremeDockingPane
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ClassInterfaceType.None stops COM from generating a class interface, so the control reaches
    /// this object only through the event interface it implements.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class AxDockingPaneEventMulticaster : XtremeDockingPane._DDockingPaneEvents
    {
        
        /// <summary>
        /// Wrapper whose internal Raise methods are called; it is also passed as the sender to
        /// every handler.
        /// </summary>
        private AxDockingPane parent;
        
        public AxDockingPaneEventMulticaster(AxDockingPane parent)
        {
            this.parent = parent;
        }
        
        public virtual void AttachPane(XtremeDockingPane.Pane item)
        {
            AxXtremeDockingPane._DDockingPaneEvents_AttachPaneEvent e = new AxXtremeDockingPane._DDockingPaneEvents_AttachPaneEvent(item);
            this.parent.RaiseOnAttachPaneEvent(this.parent, e);
        }
        
        public virtual void GetClientBordersWidth(ref int left, ref int top, ref int right, ref int bottom)
        {
            AxXtremeDockingPane._DDockingPaneEvents_GetClientBordersWidthEvent e = new AxXtremeDockingPane._DDockingPaneEvents_GetClientBordersWidthEvent(left, top, right, bottom);
            this.parent.RaiseOnGetClientBordersWidth(this.parent, e);
            // Copying back lets handlers set the border widths. If the control passes left as 0
            // and a handler sets e.left to 4, the control receives 4. With no handler attached,
            // all four values return unchanged.
            left = e.left;
            top = e.top;
            right = e.right;
            bottom = e.bottom;
        }
        
        public virtual void Resize()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnResizeEvent(this.parent, e);
        }
        
        public virtual void Action(XtremeDockingPane.DockingPaneAction action, XtremeDockingPane.Pane pane, XtremeDockingPane.PaneActionContainer container, ref bool cancel)
        {
            AxXtremeDockingPane._DDockingPaneEvents_ActionEvent e = new AxXtremeDockingPane._DDockingPaneEvents_ActionEvent(action, pane, container, cancel);
            this.parent.RaiseOnAction(this.parent, e);
            // A handler that sets e.cancel to true returns true to the control through the ref
            // argument; the same copy-back gives handled its value below.
            cancel = e.cancel;
        }
        
        public virtual void ResizeClient(int left, int top, int right, int bottom)
        {
            AxXtremeDockingPane._DDockingPaneEvents_ResizeClientEvent e = new AxXtremeDockingPane._DDockingPaneEvents_ResizeClientEvent(left, top, right, bottom);
            this.parent.RaiseOnResizeClient(this.parent, e);
        }
        
        public virtual void RClick(XtremeDockingPane.Pane pane)
        {
            AxXtremeDockingPane._DDockingPaneEvents_RClickEvent e = new AxXtremeDockingPane._DDockingPaneEvents_RClickEvent(pane);
            this.parent.RaiseOnRClick(this.parent, e);
        }
        
        public virtual void PanePopupMenu(XtremeDockingPane.Pane pane, int x, int y, ref bool handled)
        {
            AxXtremeDockingPane._DDockingPaneEvents_PanePopupMenuEvent e = new AxXtremeDockingPane._DDockingPaneEvents_PanePopupMenuEvent(pane, x, y, handled);
            this.parent.RaiseOnPanePopupMenu(this.parent, e);
            handled = e.handled;
        }
    }
}
