/*
 * Carries four border widths as public fields. Handlers may overwrite any of them, and the
 * multicaster copies all four back into the control's by-reference arguments.
 */
namespace AxXtremeDockingPane
{
    public class _DDockingPaneEvents_GetClientBordersWidthEvent
    {
        
        public int left;
        
        public int top;
        
        public int right;
        
        public int bottom;
        
        public _DDockingPaneEvents_GetClientBordersWidthEvent(int left, int top, int right, int bottom)
        {
            this.left = left;
            this.top = top;
            this.right = right;
            this.bottom = bottom;
        }
    }
}
