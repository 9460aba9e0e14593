/*
 * Handler signature for RClick; the sender is the AxDockingPane.
 */
namespace AxXtremeDockingPane
{
    
    
    public delegate void _DDockingPaneEvents_RClickEventHandler(object sender, AxXtremeDockingPane._DDockingPaneEvents_RClickEvent e);
}
