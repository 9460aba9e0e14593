Imports System.Windows.Forms

Namespace Divers
Public Class clsListViewColumSorter
  Implements IComparer
  Private ColumnToSort As Integer
  Private OrderOfSort As SortOrder
  Private ObjectCompare As CaseInsensitiveComparer
  ''' <summary>
  ''' Semicolon-separated indexes of the columns to compare as dates, for example "2;4". An empty or
  ''' blank value means every column sorts as text.
  ''' </summary>
  Private m_sDateColums As String
  Private m_ILogError As Log.Error.ILogError

  ''' <summary>
  ''' Sorting starts on column 0 with SortOrder.None, so Compare returns 0 for every pair until
  ''' Order is set.
  ''' </summary>
  Public Sub New(ByVal sDateColums As String)
    Dim ex As Exception
    Try
      m_ILogError = Log.Error.clsLogError.GetInstance
      m_sDateColums = sDateColums
      ColumnToSort = 0
      OrderOfSort = SortOrder.None
      ObjectCompare = New CaseInsensitiveComparer
    Catch ex
      Log.Error.clsLogError.ErrorOccured("clsListViewColumSorter", "Sub New", "", True, m_ILogError, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Compare compares the SortColumn subitem texts of two ListViewItems and applies Order. On any
  ''' error it logs the problem and returns 0.
  ''' </summary>
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    Dim iCompareResult As Integer
    Dim iCompareResultReturn As Integer
    Dim listviewX As ListViewItem
    Dim listviewY As ListViewItem
    Dim sDateColums() As String
    Dim b, i As Integer
    Dim ex As Exception
    Dim bSortDates As Boolean
    Try
      listviewX = CType(x, ListViewItem)
      listviewY = CType(y, ListViewItem)

      sDateColums = Split(m_sDateColums, ";")
      ' Split of an empty or blank setting yields a single blank element; that case is detected
      ' here.
      If sDateColums.GetUpperBound(0) = 0 AndAlso sDateColums(0).Trim = "" Then
        iCompareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
      Else

        ' Each pass overwrites iCompareResult. Only a listed date column with both cells filled
        ' returns from inside the loop; every other pass ends in a text comparison. With "2;4" and
        ' SortColumn 4, the second pass matches and returns.
        For i = 0 To sDateColums.GetUpperBound(0)
          'check if this colum should be sorted as date
          If SortColumn = sDateColums(i) Then
            ' When either cell is empty, the texts are compared directly instead of as dates.
            bSortDates = ((listviewX.SubItems(ColumnToSort).Text = "") Or (listviewY.SubItems(ColumnToSort).Text = ""))
            If bSortDates Then
              iCompareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
            Else
              ' In ascending order, valid dates sort after text that is not a date: a date x
              ' against a non-date y gives 1.
              If IsDate(listviewX.SubItems(ColumnToSort).Text) And IsDate(listviewY.SubItems(ColumnToSort).Text) Then
                iCompareResult = CompareDates(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
              ElseIf IsDate(listviewX.SubItems(ColumnToSort).Text) Then
                iCompareResult = 1
              ElseIf IsDate(listviewY.SubItems(ColumnToSort).Text) Then
                iCompareResult = -1
              Else
                iCompareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
              End If
              ' Calculate correct return value based on object comparison
              If OrderOfSort = SortOrder.Ascending Then
                Return iCompareResult
              ElseIf OrderOfSort = SortOrder.Descending Then
                ' Descending sort is selected, -return extreme negative
                Return (-iCompareResult)
              Else
                ' Return '0' to indicate they are equal
                Return 0
              End If
            End If
          Else
            iCompareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
          End If
        Next

      End If

      ' Calculate correct return value based on object comparison
      If OrderOfSort = SortOrder.Ascending Then
        Return iCompareResult
      ElseIf OrderOfSort = SortOrder.Descending Then
        ' Descending sort is selected, -return extreme negative
        Return (-iCompareResult)
      Else
        ' Return '0' to indicate they are equal
        Return 0
      End If

    Catch ex
      Log.Error.clsLogError.ErrorOccured("clsListViewColumSorter", "Compare", "", True, m_ILogError, ex)
    End Try
  End Function

  ''' <summary>
  ''' CompareDates receives its arguments as Date, so the subitem text is converted at the call. It
  ''' returns -1, 0 or 1 following Date.Compare.
  ''' </summary>
  Private Function CompareDates(ByVal x As Date, ByVal y As Date) As Integer
    Dim dtTempX As Date
    Dim dtTempY As Date
    Try
      dtTempX = Date.Parse(x.ToString)
      x = dtTempX
    Catch ex As FormatException
    End Try
    Try
      dtTempY = Date.Parse(y.ToString)
      y = dtTempY
    Catch ex As FormatException
    End Try

    If x.ToString = String.Empty Then
      'X is empty
      If y.ToString = String.Empty Then
        'Y is empty
        Return 0
      Else
        'Y is not empty
        Return -1
      End If
    Else
      'X is filled
      If y.ToString = String.Empty Then
        'Y is empty
        Return 1
      Else
        'X and Y are filled
        If Date.Compare(x, y) < 0 Then
          Return -1
        ElseIf Date.Compare(x, y) = 0 Then
          Return 0
        Else
          Return 1
        End If
      End If
    End If
  End Function

  ''' <summary>
  ''' Setting SortColumn only changes which subitem later comparisons use.
  ''' </summary>
  Public Property SortColumn() As Integer
    Set(ByVal Value As Integer)
      ColumnToSort = Value
    End Set
    Get
      Return ColumnToSort
    End Get
  End Property

  Public Property Order() As SortOrder
    Set(ByVal Value As SortOrder)
      OrderOfSort = Value
    End Set
    Get
      Return OrderOfSort
    End Get
  End Property
End Class
End Namespace
