/*
 * Holds the pane that the control reports in its RClick event; nothing is copied back.
 */
namespace AxXtremeDockingPane
{
    public class _DDockingPaneEvents_RClickEvent
    {
        
        public XtremeDockingPane.Pane pane;
        
        public _DDockingPaneEvents_RClickEvent(XtremeDockingPane.Pane pane)
        {
            this.pane = pane;
        }
    }
}
