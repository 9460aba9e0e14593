// Stands in for the task panel ActiveX control object (part 002's _DTaskPanel) that AxTaskPanel
// (part 006) hosts. The program reaches none of its members; it only has to exist, so the
// wrapper works and nothing throws.
using System;
using System.Runtime.InteropServices;
using XtremeTaskPanel;

namespace XtremeSuite
{
    [Guid("dc589f84-e5d0-42e8-9c4f-0e2f8d0000b2")]
    internal sealed class TaskPanelControl : StandInControl, _DTaskPanel
    {
        public void SetImageList(object ImageList)
        {
        }

        public void AddIconHandle(int Handle)
        {
        }

        public void SetMargins(int left, int top, int right, int bottom, int Middle)
        {
        }

        public void SetGroupImageList(object ImageList)
        {
        }

        public void Reposition()
        {
            Host.PerformLayout();
        }

        public void SetIconSize(int cx, int cy)
        {
        }

        public void SetGroupInnerMargins(int left, int top, int right, int bottom)
        {
        }

        public void SetGroupOuterMargins(int left, int top, int right, int bottom)
        {
        }

        public void SetItemInnerMargins(int left, int top, int right, int bottom)
        {
        }

        public void SetItemOuterMargins(int left, int top, int right, int bottom)
        {
        }

        public void RenameItem(TaskPanelItem Item)
        {
        }

        public TaskPanelGroupItem CreateItemFromDropArray(object ByteArray)
        {
            return null;
        }

        public void SetItemTextFormat(XTPItemAlignment Format)
        {
        }

        public void SetImageLayoutIconPadding(int left, int top, int right, int bottom)
        {
        }

        public void SetGroupIconSize(int cx, int cy)
        {
        }

        public void AboutBox()
        {
        }

        public void DoPropExchange(PropExchange pPX)
        {
        }

        /// <summary>The stand-in holds no groups, so no item is found.</summary>
        public TaskPanelGroupItem Find(int Id)
        {
            return null;
        }
    }
}
