/*
 * Handler signature for GetClientBordersWidth; the sender is the AxDockingPane.
 */
namespace AxXtremeDockingPane
{
    
    
    public delegate void _DDockingPaneEvents_GetClientBordersWidthEventHandler(object sender, AxXtremeDockingPane._DDockingPaneEvents_GetClientBordersWidthEvent e);
}
