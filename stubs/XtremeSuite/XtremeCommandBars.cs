// Stands in for the absent interop assembly XtremeCommandBars (the command bars and image manager
// ActiveX controls' type library): only the types and members the program calls.
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace XtremeCommandBars
{
    public enum XTPControlType
    {
        xtpControlButton = 1,
        xtpControlPopup = 2,
        xtpControlComboBox = 5,
        xtpControlLabel = 8
    }

    public enum XTPBarPosition
    {
        xtpBarTop = 0,
        xtpBarBottom = 1,
        xtpBarPopup = 5
    }

    public enum XTPVisualTheme
    {
        xtpThemeOffice2000 = 0,
        xtpThemeOfficeXP = 1,
        xtpThemeOffice2003 = 2,
        xtpThemeNativeWinXP = 3,
        xtpThemeWhidbey = 4
    }

    public enum XTPImageState
    {
        xtpImageNormal = 0,
        xtpImageDisabled = 1,
        xtpImageHot = 2,
        xtpImageChecked = 3,
        xtpImagePressed = 4
    }

    public interface CommandBarControl
    {
        int Id { get; set; }
        XTPControlType Type { get; }
        string Caption { get; set; }
        bool Enabled { get; set; }
        bool Checked { get; set; }
        bool Visible { get; set; }
        bool BeginGroup { get; set; }
        string DescriptionText { get; set; }
        string ToolTipText { get; set; }
        int IconId { get; set; }
        object Tag { get; set; }
        CommandBar Parent { get; }
        int Index { get; }
        void Execute();
        void Delete();
    }

    public interface CommandBarButton : CommandBarControl
    {
    }

    public interface CommandBarPopup : CommandBarControl
    {
        CommandBar CommandBar { get; }
    }

    public interface CommandBarComboBox : CommandBarControl
    {
        void AddItem(string Text, object Index = null);
        void Clear();
        int ListCount { get; }
        string List(int Index);
        int ListIndex { get; set; }
        string Text { get; set; }
        int FindItem(string Text);
        bool DropDownListStyle { get; set; }
        int Width { get; set; }
    }

    public interface CommandBarControls : IEnumerable
    {
        CommandBarControl Add(XTPControlType Type, int Id, string Caption, object Before = null, object Temporary = null);
        int Count { get; }
        [System.Runtime.CompilerServices.IndexerName("Item")]
        CommandBarControl this[int Index] { get; }
        void DeleteAll();
    }

    public interface CommandBar
    {
        CommandBarControls Controls { get; }
        string Title { get; set; }
        bool Visible { get; set; }
        XTPBarPosition Position { get; }
        int BarID { get; }
        void ShowPopup(object Flags = null, object x = null, object y = null);
        CommandBarControl FindControl(object Type = null, int Id = 0, bool Visible = false, bool Recursive = true);
        void Delete();
    }

    public interface ImageManagerIcon
    {
        int Id { get; }
        int Width { get; }
        int Height { get; }
    }

    public interface ImageManagerIcons
    {
        void AddIcon(int Handle, int Command, XTPImageState imageState);
        void LoadIcon(string Path, int Command, XTPImageState imageState);
        void LoadBitmap(string Path, object Commands, XTPImageState imageState);
        void RemoveAll();
        void RemoveIcon(int Command);
        int Count { get; }
        ImageManagerIcon GetImage(int Command, int Width);
    }

    /// <summary>The command bars control's own interface (the Ax wrapper's ocx).</summary>
    public interface _DCommandBars
    {
        /// <summary>
        /// Unlike an interface that tlbimp generates from a type library, which carries ComImport
        /// and Guid attributes tying it to the control's COM interface, this one has neither, so
        /// here it is just a plain managed interface.
        /// </summary>
        CommandBar ActiveMenuBar { get; }
        CommandBar Add(string Name, XTPBarPosition Position);
        int Count { get; }
        CommandBar Item(int Index);
        CommandBarControl FindControl(object Type, int Id, bool Visible, bool Recursive);
        void DeleteAll();
        void RecalcLayout();
        ImageManagerIcons Icons { get; set; }
        XTPVisualTheme VisualTheme { get; set; }
        string SaveStateToString();
        void LoadStateFromString(string State);
    }

    /// <summary>Events of the command bars control.</summary>
    [Guid("6C8E1F3A-2B47-4C1D-9E5A-0F3B7D2A8C41")]
    public interface _DCommandBarsEvents
    {
        /// <summary>
        /// The event interface that tlbimp generates is marked as a dispatch interface and gives
        /// each method a DispId; this stub has only a Guid, with neither of those.
        /// </summary>
        void Execute(CommandBarControl control);
        void Update(CommandBarControl control);
    }

    /// <summary>The image manager control's own interface (the Ax wrapper's ocx).</summary>
    public interface _DImageManager
    {
        ImageManagerIcons Icons { get; }
    }
}
