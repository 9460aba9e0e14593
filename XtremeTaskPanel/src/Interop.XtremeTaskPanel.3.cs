/*
 * Exposes five COM classes of the task panel as managed types: three collections (group items,
 * groups and items), a single item, and a tooltip context. Every member is an extern InternalCall,
 * so the runtime forwards each call to the COM object, and the DispId on each member selects the
 * server method it reaches. The three collection classes share one shape: Remove takes a position,
 * Find (where present) takes an Id, Move takes the object itself plus a target position, and
 * GetEnumerator lets foreach walk the contents. ClassInterface value 0 is ClassInterfaceType.None,
 * so no class interface is generated for these types.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace XtremeTaskPanel
{
    /// <summary>
    /// Collection of the entries inside one group. Because the class is ComImport, creating it with
    /// new asks COM for the class with this Guid, so the Guid must stay exactly as written.
    /// </summary>
    [ComImport, Guid("C138D6BE-3E99-4501-8725-FFE62D9EE0B1"), ClassInterface((short) 0)]
    public class TaskPanelGroupItemsClass : ITaskPanelGroupItems, TaskPanelGroupItems, System.Collections.IEnumerable
    {
        /// <summary>
        /// Index is a position in the collection, not the Id given to Add, Insert and Find, so the
        /// two numbers must not be mixed up.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Remove([In] int Index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Clear();

        /// <summary>
        /// Creates an entry with the given Id, caption and kind and returns it as a
        /// TaskPanelGroupItem for further setup. IconIndex is marshalled as a VARIANT and may be
        /// omitted. XTPTaskPanelItemType has no member for 0, so Type should be Link (1), Text (2)
        /// or Control (3).
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern TaskPanelGroupItem Add([In] int Id, [In, MarshalAs(UnmanagedType.BStr)] string Caption, [In] XTPTaskPanelItemType Type, [In, Optional, MarshalAs(UnmanagedType.Struct)] object IconIndex);

        /// <summary>
        /// Looks up by the Id given to Add or Insert, not by position.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern TaskPanelGroupItem Find([In] int Id);

        /// <summary>
        /// Works like Add but places the new entry at Index. Note that the position comes first
        /// here, before the Id.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern TaskPanelGroupItem Insert(int Index, [In] int Id, [In, MarshalAs(UnmanagedType.BStr)] string Caption, [In] XTPTaskPanelItemType Type, [In, Optional, MarshalAs(UnmanagedType.Struct)] object IconIndex);

        /// <summary>
        /// Takes the entry object rather than its Id or position, so the caller must first obtain
        /// it from Add, Insert, Find or enumeration. Index is the destination position.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void Move([MarshalAs(UnmanagedType.Interface)] TaskPanelGroupItem Item, [In] int Index);

        /// <summary>
        /// DispId -4 is the standard COM DISPID_NEWENUM. The custom marshaler wraps the server's
        /// IEnumVARIANT in a managed IEnumerator, which is what makes foreach over this collection
        /// work. FRestricted marks the member as restricted in the type library.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }

    /// <summary>
    /// Collection of groups. Its Add takes only an Id and a caption and returns a TaskPanelGroup,
    /// and it has no Insert.
    /// </summary>
    [ComImport, Guid("43EA6872-E618-4563-BC00-69C70210472A"), ClassInterface((short) 0)]
    public class TaskPanelGroupsClass : ITaskPanelGroups, TaskPanelGroups, System.Collections.IEnumerable
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Remove([In] int Index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Clear();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern TaskPanelGroup Add([In] int Id, [In, MarshalAs(UnmanagedType.BStr)] string Caption);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern TaskPanelGroup Find([In] int Id);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void Move([MarshalAs(UnmanagedType.Interface)] TaskPanelGroup Item, [In] int Index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }

    /// <summary>
    /// A single panel entry rather than a collection, so it does not implement IEnumerable.
    /// </summary>
    [ComImport, Guid("152587DC-796F-406C-A53F-EF86BE9754EC"), ClassInterface((short) 0)]
    public class TaskPanelItemClass : ITaskPanelItem, TaskPanelItem
    {
        /// <summary>
        /// Arguments run left, top, right, bottom, the same order the panel's margin setters use.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern void SetIconPadding([In] int left, [In] int top, [In] int right, [In] int bottom);

        /// <summary>
        /// Lets code that holds only a TaskPanelItem tell a group from an item.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(102)]
        public virtual extern bool IsGroup();

        /// <summary>
        /// Unlike the collections' Remove(Index), this takes no argument and is called on the entry
        /// object itself.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void Remove();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(105)]
        public virtual extern void EnsureVisible();
    }

    /// <summary>
    /// Unlike the other two collections, this class has no Add, Insert or Find, so entries cannot
    /// be created or looked up through it.
    /// </summary>
    [ComImport, ClassInterface((short) 0), Guid("13EA6872-E618-4563-BC00-69C70210472A")]
    public class TaskPanelItemsClass : ITaskPanelItems, TaskPanelItems, System.Collections.IEnumerable
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Remove([In] int Index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Clear();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void Move([MarshalAs(UnmanagedType.Interface)] TaskPanelItem Item, [In] int Index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }

    [ComImport, ClassInterface((short) 0), Guid("BDDDB4DB-8C00-4F05-AF87-9F05BCB55475")]
    public class ToolTipContextClass : IToolTipContext, ToolTipContext
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void ShowTitleAndDescription(bool ShowTitleAndDescription, XTPToolTipIcon IconTitle);

        /// <summary>
        /// Worth checking before choosing xtpToolTipBalloon from XTPToolTipStyle.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern bool IsBalloonStyleSupported();

        /// <summary>
        /// Same left, top, right, bottom order as the other margin setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern void SetMargin(int left, int top, int right, int bottom);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void ShowImage(bool ShowImage, int ImageBase);
    }
}
