// Stands in for the image manager's icons collection as part 005 (docking panes) sees it: the
// program hands the image manager's Icons to AxDockingPane.Icons.
using System;
using System.Drawing;
using XtremeDockingPane;

namespace XtremeSuite
{
    internal sealed partial class ImageManagerIconsImpl : XtremeDockingPane.ImageManagerIcons
    {
        void IImageManagerIcons.AddIcon(int Handle, int Command, XtremeDockingPane.XTPImageState imageState)
        {
            AddIcon(Handle, Command, (XtremeCommandBars.XTPImageState)imageState);
        }

        void IImageManagerIcons.LoadIcon(string Path, int Command, XtremeDockingPane.XTPImageState imageState)
        {
            LoadIcon(Path, Command, (XtremeCommandBars.XTPImageState)imageState);
        }

        /// <summary>Not called by the program.</summary>
        void IImageManagerIcons.AddBitmap(int Handle, object Commands, XtremeDockingPane.XTPImageState imageState, bool Alpha)
        {
        }

        void IImageManagerIcons.LoadBitmap(string Path, object Commands, XtremeDockingPane.XTPImageState imageState)
        {
            LoadBitmap(Path, Commands, (XtremeCommandBars.XTPImageState)imageState);
        }

        /// <summary>Not called by the program.</summary>
        void IImageManagerIcons.LoadBitmapFromResource(int Module, int Resource, object Commands, XtremeDockingPane.XTPImageState imageState)
        {
        }

        void IImageManagerIcons.RemoveAll()
        {
            RemoveAll();
        }

        /// <summary>Not called by the program.</summary>
        void IImageManagerIcons.AddIcons(XtremeDockingPane.ImageManagerIcons Icons)
        {
        }

        void IImageManagerIcons.RemoveIcon(int Command)
        {
            RemoveIcon(Command);
        }

        void IImageManagerIcons.RefreshAll()
        {
        }

        XtremeDockingPane.ImageManagerIcon IImageManagerIcons.GetImage(int Command, int Width)
        {
            return GetImage(Command, Width) as XtremeDockingPane.ImageManagerIcon;
        }
    }

    internal sealed partial class ImageManagerIconImpl : XtremeDockingPane.ImageManagerIcon
    {
    }
}
