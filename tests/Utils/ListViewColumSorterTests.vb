Imports ch.daltador.utils.Divers

Public Class ListViewColumSorterTests

    ''' <summary>
    ''' Column 0 of each item is "x" and column 1 holds the given value. The array is sorted with
    ''' the sorter as its comparer, and the texts of the chosen column come back comma-joined.
    ''' </summary>
    Private Function SortedColumn(ByVal oSorter As clsListViewColumSorter, ByVal iColumn As Integer, ParamArray sValues() As String) As String
        Dim aItems As ListViewItem() = sValues.Select(Function(s) New ListViewItem(New String() {"x", s})).ToArray()
        oSorter.SortColumn = iColumn
        Array.Sort(aItems, oSorter)
        Return String.Join(",", aItems.Select(Function(o) o.SubItems(iColumn).Text))
    End Function

    <Theory>
    <InlineData(SortOrder.Ascending, "a,B,c")>
    <InlineData(SortOrder.Descending, "c,B,a")>
    Public Sub Compare_SortsTextIgnoringCase(ByVal eOrder As SortOrder, ByVal sExpected As String)
        ' The empty constructor argument contrasts with "1;2" below, which the test name treats as
        ' date columns.
        Dim oSorter As New clsListViewColumSorter("")
        oSorter.Order = eOrder

        ' An ordinal sort would give "B,a,c", so "a,B,c" shows that case is ignored.
        Assert.Equal(sExpected, SortedColumn(oSorter, 1, "B", "c", "a"))
    End Sub

    <Fact>
    Public Sub Compare_SortsDateColumnsAsDatesWithEmptyFirst()
        Dim oSorter As New clsListViewColumSorter("1;2")
        oSorter.Order = SortOrder.Ascending

        ' As text, "2020-10-1" would sort before "2020-2-1"; compared as dates, February comes
        ' first. The empty value is expected before both.
        Assert.Equal(",2020-2-1,2020-10-1", SortedColumn(oSorter, 1, "2020-10-1", "", "2020-2-1"))
    End Sub

End Class
