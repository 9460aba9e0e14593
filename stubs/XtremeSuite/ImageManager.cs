// Stands in for the image manager ActiveX control object and its icons collection. No icon files
// exist, so what cannot be loaded is kept as a blank placeholder image.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using XtremeCommandBars;

namespace XtremeSuite
{
    [Guid("fec88ca6-75a7-4a63-bea6-d9cb31fbf4e8")]
    internal sealed class ImageManagerControl : StandInControl, _DImageManager
    {
        private readonly ImageManagerIconsImpl m_oIcons = new ImageManagerIconsImpl();

        protected override void OnAttach()
        {
            Host.Visible = false;
        }

        public ImageManagerIcons Icons
        {
            get { return m_oIcons; }
        }
    }

    internal sealed partial class ImageManagerIconsImpl : ImageManagerIcons
    {
        private readonly Dictionary<int, ImageManagerIconImpl> m_dictIcons = new Dictionary<int, ImageManagerIconImpl>();

        private void Put(int iCommand, Image oImage)
        {
            m_dictIcons[iCommand] = new ImageManagerIconImpl(iCommand, oImage ?? new Bitmap(16, 16));
        }

        /// <summary>
        /// The image state is ignored here, so each command keeps a single image and a later call
        /// for the same command replaces it, whereas the real collection keeps a separate image for
        /// each state of a command.
        /// </summary>
        public void AddIcon(int Handle, int Command, XtremeCommandBars.XTPImageState imageState)
        {
            Image oImage = null;
            try
            {
                oImage = Icon.FromHandle(new IntPtr(Handle)).ToBitmap();
            }
            catch (Exception)
            {
            }
            Put(Command, oImage);
        }

        public void LoadIcon(string Path, int Command, XtremeCommandBars.XTPImageState imageState)
        {
            Image oImage = null;
            try
            {
                if (File.Exists(Path))
                {
                    using (Icon oIcon = new Icon(Path))
                    {
                        oImage = oIcon.ToBitmap();
                    }
                }
            }
            catch (Exception)
            {
            }
            Put(Command, oImage);
        }

        /// <summary>A strip of square images, one per command in Commands (an array).</summary>
        public void LoadBitmap(string Path, object Commands, XtremeCommandBars.XTPImageState imageState)
        {
            List<int> lstCommands = new List<int>();
            if (Commands is IEnumerable)
            {
                foreach (object oCommand in (IEnumerable)Commands)
                {
                    lstCommands.Add(Convert.ToInt32(oCommand));
                }
            }
            else if (Commands != null)
            {
                lstCommands.Add(Convert.ToInt32(Commands));
            }
            Bitmap oStrip = null;
            try
            {
                if (File.Exists(Path))
                {
                    oStrip = new Bitmap(Path);
                }
            }
            catch (Exception)
            {
            }
            for (int i = 0; i < lstCommands.Count; i++)
            {
                Image oImage = null;
                if (oStrip != null && (i + 1) * oStrip.Height <= oStrip.Width)
                {
                    oImage = oStrip.Clone(new Rectangle(i * oStrip.Height, 0, oStrip.Height, oStrip.Height), oStrip.PixelFormat);
                }
                Put(lstCommands[i], oImage);
            }
        }

        public void RemoveAll()
        {
            m_dictIcons.Clear();
        }

        public void RemoveIcon(int Command)
        {
            m_dictIcons.Remove(Command);
        }

        public int Count
        {
            get { return m_dictIcons.Count; }
        }

        /// <summary>
        /// Width is ignored here and the one image stored for the command is returned, whereas the
        /// real collection can hold several sizes for a command and picks among them by width.
        /// </summary>
        public ImageManagerIcon GetImage(int Command, int Width)
        {
            ImageManagerIconImpl oIcon;
            return m_dictIcons.TryGetValue(Command, out oIcon) ? oIcon : null;
        }
    }

    internal sealed partial class ImageManagerIconImpl : ImageManagerIcon
    {
        internal ImageManagerIconImpl(int iId, Image oImage)
        {
            Id = iId;
            Image = oImage;
        }

        internal Image Image { get; private set; }

        public int Id { get; private set; }

        public int Width
        {
            get { return Image.Width; }
        }

        public int Height
        {
            get { return Image.Height; }
        }
    }
}
