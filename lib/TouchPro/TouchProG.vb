''' <summary>
''' Pager over rows for a panel of ItemCountOfPage buttons: ShowData raises ItemShow once per button
''' of the current page, with the row for it (mode SHOW) or without one (mode NoData).
''' </summary>
Public Class TouchProG
    ''' <summary>SHOW, 数据中 and dataBind are the same mode: the button has a row.</summary>
    Public Enum ItemShowMode
        SHOW = 0
        数据中 = 0
        dataBind = 0
        NoData = 1
    End Enum

    Private _NowPage As Integer = 1
    Private _AllPage As Integer = 1

    Public Property FirstItemNumOfPage As Integer
    Public Property ItemCountOfPage As Integer = 1

    Public Event ItemShow(ByVal oRow As DataRow, ByVal Showmode As ItemShowMode, ByVal DataIndex As Integer, ByVal ItemIndex As Integer)

    ''' <summary>Current page, 1-based.</summary>
    Public ReadOnly Property NowPage As Integer
        Get
            Return _NowPage
        End Get
    End Property
    Public ReadOnly Property AllPage As Integer
        Get
            Return _AllPage
        End Get
    End Property

    Public Sub ShowData(ByVal dTab As DataTable)
        Dim dRows(dTab.Rows.Count - 1) As DataRow
        dTab.Rows.CopyTo(dRows, 0)
        ShowData(dRows)
    End Sub
    Public Sub ShowData(ByVal dRows As DataRow())
        Dim nIndex As Integer
        SetNowPage(_NowPage, dRows.Length)
        For i As Integer = 0 To ItemCountOfPage - 1
            nIndex = (_NowPage - 1) * ItemCountOfPage + i
            If nIndex < dRows.Length Then
                RaiseEvent ItemShow(dRows(nIndex), ItemShowMode.SHOW, nIndex, FirstItemNumOfPage + i)
            Else
                RaiseEvent ItemShow(Nothing, ItemShowMode.NoData, -1, FirstItemNumOfPage + i)
            End If
        Next
    End Sub
    ''' <summary>Goes to page nPage, kept within 1 .. the page count of nRowCount rows.</summary>
    Public Sub SetNowPage(ByVal nPage As Integer, ByVal nRowCount As Integer)
        _AllPage = Math.Max(1, (nRowCount + ItemCountOfPage - 1) \ ItemCountOfPage)
        _NowPage = Math.Max(1, Math.Min(nPage, _AllPage))
    End Sub
End Class
