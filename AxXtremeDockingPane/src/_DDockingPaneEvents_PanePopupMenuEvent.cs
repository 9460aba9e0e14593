/*
 * Carries the pane and the x and y values of a popup-menu request. The handled field starts with
 * the control's value and is copied back after the handlers run.
 */
namespace AxXtremeDockingPane
{
    public class _DDockingPaneEvents_PanePopupMenuEvent
    {
        
        public XtremeDockingPane.Pane pane;
        
        public int x;
        
        public int y;
        
        public bool handled;
        
        public _DDockingPaneEvents_PanePopupMenuEvent(XtremeDockingPane.Pane pane, int x, int y, bool handled)
        {
            this.pane = pane;
            this.x = x;
            this.y = y;
            this.handled = handled;
        }
    }
}
