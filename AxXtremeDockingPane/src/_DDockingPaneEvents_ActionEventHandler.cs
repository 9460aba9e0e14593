/*
 * Handler signature for the Action event; the sender is the AxDockingPane.
 */
namespace AxXtremeDockingPane
{
    
    
    public delegate void _DDockingPaneEvents_ActionEventHandler(object sender, AxXtremeDockingPane._DDockingPaneEvents_ActionEvent e);
}
