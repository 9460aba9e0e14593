/*
 * Handler signature for PanePopupMenu; the sender is the AxDockingPane.
 */
namespace AxXtremeDockingPane
{
    
    
    public delegate void _DDockingPaneEvents_PanePopupMenuEventHandler(object sender, AxXtremeDockingPane._DDockingPaneEvents_PanePopupMenuEvent e);
}
