/*
 * Holds the pane that the control reports in its AttachPane event; nothing is copied back.
 */
namespace AxXtremeDockingPane
{
    public class _DDockingPaneEvents_AttachPaneEvent
    {
        
        public XtremeDockingPane.Pane item;
        
        public _DDockingPaneEvents_AttachPaneEvent(XtremeDockingPane.Pane item)
        {
            this.item = item;
        }
    }
}
