/*
 * Carries the arguments of the control's Action event to handlers. After all handlers have run,
 * the multicaster copies cancel back to the control.
 */
namespace AxXtremeDockingPane
{
    public class _DDockingPaneEvents_ActionEvent
    {
        
        public XtremeDockingPane.DockingPaneAction action;
        
        public XtremeDockingPane.Pane pane;
        
        public XtremeDockingPane.PaneActionContainer container;
        
        /// <summary>
        /// Starts with the value the control passed; setting it to true returns cancel as true to
        /// the control.
        /// </summary>
        public bool cancel;
        
        public _DDockingPaneEvents_ActionEvent(XtremeDockingPane.DockingPaneAction action, XtremeDockingPane.Pane pane, XtremeDockingPane.PaneActionContainer container, bool cancel)
        {
            this.action = action;
            this.pane = pane;
            this.container = container;
            this.cancel = cancel;
        }
    }
}
