namespace XtremePropertyGrid
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// An item of the grid (category or value row). Its members are those of IPropertyGridItem;
    /// there is no creatable class behind it, the grid hands items out.
    /// </summary>
    [Guid("FBA49F02-30A2-44EC-80AB-2ED11DD3D998")]
    [ComImport()]
    public interface PropertyGridItem : IPropertyGridItem
    {
    }

    [Guid("DEDD39EA-6750-4257-A80A-A33F44022395")]
    [ComImport()]
    public interface PropertyGridItemColor : IPropertyGridItemColor
    {
    }

    [Guid("1BA49F02-30A2-44EC-80AB-2ED11DD3D998")]
    [ComImport()]
    public interface PropertyGridItemConstraints : IPropertyGridItemConstraints
    {
    }

    [Guid("73542F85-D8D8-48ED-9397-65164AEF95F3")]
    [ComImport()]
    public interface PropertyGridItemDate : IPropertyGridItemDate
    {
    }

    [Guid("28D7901A-8BC9-475B-85B2-771576A360FB")]
    [ComImport()]
    public interface PropertyGridItemDouble : IPropertyGridItemDouble
    {
    }

    [Guid("66A56C95-B523-4761-9C95-15FE8CB667CB")]
    [ComImport()]
    public interface PropertyGridItemFont : IPropertyGridItemFont
    {
    }

    [Guid("DCDB9842-AE6D-46A8-BC77-CEE7D5CE9ED7")]
    [ComImport()]
    public interface ImageManagerIcons : IImageManagerIcons
    {
    }
}
