/*
 * Handler signature for AttachPaneEvent; the sender is the AxDockingPane.
 */
namespace AxXtremeDockingPane
{
    
    
    public delegate void _DDockingPaneEvents_AttachPaneEventHandler(object sender, AxXtremeDockingPane._DDockingPaneEvents_AttachPaneEvent e);
}
