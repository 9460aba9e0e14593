/*
 * Describes the tree view's node model to .NET as late-bound IDispatch interfaces, along with the
 * integer enums the control takes. A TreeViewNode's properties either hold its own data or lead to
 * related nodes, so a tree is walked by moving from node to node. TreeViewNodes is the enumerable
 * collection that adds, looks up, removes and clears nodes. Enum values are fixed numbers that
 * must match what the COM control expects.
 */
namespace XtremeSuiteControls {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Reflection;
    using System.Collections;


    /// <summary>
    /// Two label-editing modes. Automatic is 0, which is also the value an unset enum field holds.
    /// </summary>
    [Guid("00923238-4700-44D7-844A-8E77479A2FF0")]
    public enum TreeViewLabelEdit {
        
        xtpTreeViewLabelAutomatic = 0,
        
        xtpTreeViewLabelManual = 1,
    }
    
    /// <summary>
    /// Line display modes numbered 0 to 2. A default-valued field selects xtpTreeViewHideLines.
    /// </summary>
    [Guid("34223403-A6AC-46F6-A791-69522EC9F482")]
    public enum TreeViewLinesStyle {
        
        xtpTreeViewHideLines = 0,
        
        xtpTreeViewShowLines = 1,
        
        xtpTreeViewShowLinesAtRoot = 2,
    }
    
    /// <summary>
    /// Every member is dispatched through IDispatch by its DispId, so the ids, not the member
    /// order, must match the COM node. DefaultMember makes Text the property that late-bound
    /// callers get when they use a node without naming a member.
    /// </summary>
    [ComImport]
    [Guid("BA97E9B7-83BD-4F4C-A9FC-980681153CBB")]
    [TypeLibType(((short)(0x1000)))]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [DefaultMember("Text")]
    public interface TreeViewNode {
        
        [DispId(0)]
        string Text {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            set;
        }
        
        /// <summary>
        /// Tag is carried as a variant, so a caller can attach any value to a node and read it
        /// back.
        /// </summary>
        [DispId(1)]
        object Tag {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            set;
        }
        
        [DispId(2)]
        string Key {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            set;
        }
        
        [DispId(3)]
        bool Checked {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            set;
        }
        
        [DispId(4)]
        bool Expanded {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            set;
        }
        
        [DispId(5)]
        bool Selected {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            set;
        }
        
        [DispId(6)]
        bool Bold {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            set;
        }
        
        [DispId(7)]
        int Image {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(7)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(7)]
            set;
        }
        
        /// <summary>
        /// The colour is an unsigned OLE_COLOR number rather than a System.Drawing.Color, so
        /// callers convert a Color to its OLE value before setting it.
        /// </summary>
        [DispId(8)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint ForeColor {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(8)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(8)]
            set;
        }
        
        /// <summary>
        /// From here on the properties are read-only and describe the node's place in the tree
        /// rather than its own data.
        /// </summary>
        [DispId(9)]
        int Index {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(9)]
            get;
        }
        
        [DispId(10)]
        TreeViewNode FirstSibling {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(10)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(11)]
        TreeViewNode LastSibling {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(11)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Child returns one node, while Children is a count. To walk all children, start at Child
        /// and follow Next, checking against Children.
        /// </summary>
        [DispId(12)]
        TreeViewNode Child {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(12)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(13)]
        int Children {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(13)]
            get;
        }
        
        [DispId(14)]
        TreeViewNode Next {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(14)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(15)]
        TreeViewNode Parent {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(15)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(16)]
        TreeViewNode Previous {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(16)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(17)]
        TreeViewNode Root {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(17)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(18)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EnsureVisible();
        
        [DispId(19)]
        string FullPath {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(19)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
    }
    
    /// <summary>
    /// It extends IEnumerable so foreach works, with the enumerator supplied by the COM object
    /// through GetEnumerator below.
    /// </summary>
    [ComImport]
    [Guid("B8FF2BDA-12FE-4397-874D-BD1AC7ED19E7")]
    [TypeLibType(((short)(0x1000)))]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface TreeViewNodes : IEnumerable {
        
        /// <summary>
        /// The index is marshaled as a VARIANT, so a position number or a string reaches the COM
        /// object with its type intact, and the COM side decides how to resolve it.
        /// </summary>
        [DispId(0)]
        TreeViewNode this[
        [MarshalAs(UnmanagedType.Struct)] [In] object Index] {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(1)]
        int Count {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(1)]
            get;
        }
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Clear();
        
        /// <summary>
        /// All five arguments are optional variants; when a C# caller omits one, a
        /// missing-parameter value is sent so the COM side applies its own default. For example,
        /// passing TreeViewRelationship.xtpTreeViewChild as Relationship sends the number 4 inside
        /// the variant. The created node comes back as a TreeViewNode.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        TreeViewNode Add([MarshalAs(UnmanagedType.Struct)] [Optional, In] object Relative, 
            [MarshalAs(UnmanagedType.Struct)] [Optional, In] object Relationship, 
            [MarshalAs(UnmanagedType.Struct)] [Optional, In] object Key, [MarshalAs(UnmanagedType.Struct)] [Optional, In] object Text, 
            [MarshalAs(UnmanagedType.Struct)] [Optional, In] object Image);
        
        /// <summary>
        /// The index argument is typed like the indexer's, as a variant passed straight to the COM
        /// object.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Remove([MarshalAs(UnmanagedType.Struct)] [In] object Index);
        
        /// <summary>
        /// DispId -4 is the COM id for a new enumerator. The custom marshaler wraps the returned
        /// IEnumVARIANT as a .NET IEnumerator, and new hides IEnumerable.GetEnumerator, so foreach
        /// on TreeViewNodes calls this member.
        /// </summary>
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(((short)(0x1)))]
        new System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Relationship values 0 to 4. They are boxed implicitly when passed as Add's object
    /// Relationship argument.
    /// </summary>
    [Guid("23423434-A6AC-46F6-A791-69522EC9F482")]
    public enum TreeViewRelationship {
        
        xtpTreeViewFirst = 0,
        
        xtpTreeViewLast = 1,
        
        xtpTreeViewNext = 2,
        
        xtpTreeViewPrevious = 3,
        
        xtpTreeViewChild = 4,
    }
}
