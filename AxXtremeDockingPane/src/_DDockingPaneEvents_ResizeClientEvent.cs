/*
 * Carries the four values from the control's ResizeClient event. The multicaster does not read
 * them back, so changes made by handlers stay on the .NET side.
 */
namespace AxXtremeDockingPane
{
    public class _DDockingPaneEvents_ResizeClientEvent
    {
        
        public int left;
        
        public int top;
        
        public int right;
        
        public int bottom;
        
        public _DDockingPaneEvents_ResizeClientEvent(int left, int top, int right, int bottom)
        {
            this.left = left;
            this.top = top;
            this.right = right;
            this.bottom = bottom;
        }
    }
}
