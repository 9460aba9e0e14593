/*
 * Handler signature for ResizeClient; the sender is the AxDockingPane.
 */
namespace AxXtremeDockingPane
{
    
    
    public delegate void _DDockingPaneEvents_ResizeClientEventHandler(object sender, AxXtremeDockingPane._DDockingPaneEvents_ResizeClientEvent e);
}
