' Keeps an ordered list of discount tiles for one panel, lays them out in wrapped rows and paints
' them all to that panel in one pass. AddItems and both RemoveItem overloads change the list and
' then call SetXy, which gives each tile its x and y from Parent.Width and raises SetHight. DrawMe
' reads those positions, so Parent must be set and SetXy must have run before drawing.
Imports XsClass
Imports System.Drawing
Imports System.Drawing.Drawing2D
Public Class SaleXjZk
    ''' <summary>
    ''' Carries the pixel height computed by SetXy, or iOldHeight when the list is empty.
    ''' </summary>
    Public Event SetHight(ByVal iReSet As Integer)
    Dim _Items As IList(Of SaleXjItem)

    Public sMode As String = "SALE"   '销售模式
    Dim RowSpace As Integer = 12
    Dim ColSpace As Integer = 12
    Dim nItemWidth As Integer = 110
    Dim nItemHeight As Integer = 50
    Dim BmGlow As Bitmap = Nothing
    Dim LastBmGlow As Bitmap = Nothing
    Dim GBmGlow As Bitmap = Nothing
    Dim GLastBmGlow As Bitmap = Nothing
    Dim EffectOffSet As Int16 = 3
    Dim EffectBlur As Int16 = 3
    Dim IoffsetAdd As Int16 = 2
    Dim iBluradd As Int16 = 2

    Public iOldHeight As Integer = 0
    Public Parent As Panel
    ''' <summary>
    ''' 清除成员对象
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        _Items.Clear()
    End Sub
    ''' <summary>
    ''' 添加具有限时折扣差异的商品项
    ''' </summary>
    ''' <param name="oXjzkItem"></param>
    ''' <remarks></remarks>
    Public Sub AddItems(ByVal oXjzkItem As XjZkItemInfo, ByVal sMode As String)
        Dim Item As New SaleXjItem
        ' The sale mode is stored on both the collection and the tile; the sMode parameter of
        ' SetXy is a separate layout mode.
        Me.sMode = sMode
        Item.sMode = sMode
        Item.Width = nItemWidth
        Item.Height = nItemHeight
        Item.oXjZkItem = oXjzkItem
        Item.EffectBitMap = BmGlow
        Item.EffectBlur = EffectBlur
        Item.EffectOffSet = EffectOffSet
        Item.SelectEffectBitmap = LastBmGlow
        _Items.Add(Item)
        SetXy("ADD")   '释放坐标
    End Sub
    ''' <summary>
    ''' 获得数目
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCount() As Integer
        Return _Items.Count
    End Function
    ''' <summary>
    ''' 移除对象
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveItem()
        If _Items.Count > 0 Then
            _Items.RemoveAt(_Items.Count - 1)
            SetXy("REMOVE")   '释放坐标
        End If
    End Sub
    ''' <summary>
    ''' 移除指定的对象
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveItem(ByVal oXjZkItem As XjZkItemInfo)
        For Each Item As SaleXjItem In _Items
            ' Returning straight after the removal keeps the For Each from advancing over the
            ' changed list, which would throw; only the first matching tile is removed.
            If Item.oXjZkItem.Equals(oXjZkItem) Then
                _Items.Remove(Item)
                SetXy("REMOVE")   '释放坐标
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' 重新计算坐标.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetXy(ByVal sMode As String)
        Dim nColX As Integer = 0
        Dim nRowY As Integer = 0
        Dim bNewRow As Boolean = False
        nColX = 0
        nRowY = RowSpace
        For Each Item As SaleXjItem In _Items
            ' ColSpace is added before every tile, and a tile that would pass Parent.Width wraps
            ' to a new row. On a 400-pixel panel, 110-wide tiles land at x 12, 134 and 256 on row
            ' y 12, and the fourth wraps to x 12, y 74.
            nColX += ColSpace
            If nColX + Item.Width > Parent.Width Then
                nRowY += RowSpace + nItemHeight
                nColX = ColSpace
            End If
            Item.x = nColX
            Item.y = nRowY

            nColX += Item.Width
            ' bNewRow ends True whenever at least one tile was placed, so the Else branch below
            ' handles the empty list.
            bNewRow = True
        Next
        ' REDRAW only repositions the tiles. The mode comparison ignores case.
        If UCase(sMode) = "REDRAW" Then Return
        If bNewRow Then
            ' In the four-tile example, ADD reports a height only when 74 + 12 + 50 = 136 exceeds
            ' Parent.Height, and the reported height is 74 + 24 + 50 = 148. REMOVE always reports
            ' it.
            If nRowY + RowSpace + nItemHeight > Parent.Height Then
                RaiseEvent SetHight(nRowY + 2 * RowSpace + nItemHeight)
            Else
                If UCase(sMode) = "REMOVE" Then
                    RaiseEvent SetHight(nRowY + 2 * RowSpace + nItemHeight)
                End If
            End If
        Else
            RaiseEvent SetHight(iOldHeight)
        End If
    End Sub
    Public Sub New()
        _Items = New List(Of SaleXjItem)()
    End Sub
    ''' <summary>
    ''' 动态画图函数,注意判断对象控件的大小，然后再调用次函数.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DrawMe()
        If _Items.Count <= 0 Then Return
        Dim OnceBitMap As Bitmap = Nothing
        Dim OnceGraph As Graphics = Nothing
        Try
            Dim Item As SaleXjItem
            Dim Layer As Bitmap
            Dim i As Integer = 0
            ' Everything is composed off-screen at the panel's size, so Parent needs a non-zero
            ' size; otherwise the Bitmap constructor throws and control goes to the Catch.
            OnceBitMap = New Bitmap(Parent.Width, Parent.Height)
            OnceGraph = Graphics.FromImage(OnceBitMap)
            OnceGraph.Clear(Parent.BackColor)

            For Each Item In _Items
                'Create the Drop-Shadow Layer
                Layer = New Bitmap(nItemWidth, nItemHeight)
                'DropShadow(Layer, Shadow Color, Cast Color, Shadow Direction, Cast Darkness, Cast Distance, Blur Size, [Start Small?])
                If Item.oXjZkItem.oGlobalSale Is Nothing Then
                    UiTools.DropShadow(Layer, Color.White, Color.Black, UiTools.ShadowDirections.ARound, 180, 4, 6, True)
                Else
                    UiTools.DropShadow(Layer, Color.Lime, Color.Black, UiTools.ShadowDirections.ARound, 255, 4, 6, True)
                End If

                ' The shadow layer is tile-sized but placed 6 pixels up and left, and it is drawn
                ' before the tile so the tile covers its middle.
                OnceGraph.DrawImage(Layer, Item.x - 6, Item.y - 6)
                Layer.Dispose()
                Item.DrawMe(OnceGraph)
                ' GetCount() - 1 is the last entry in the list, which is the most recently added
                ' tile because AddItems appends.
                If i = GetCount() - 1 Then
                    Item.DrawLast(OnceGraph)
                End If
                i = i + 1
            Next

            Using ParentGraph As Graphics = Parent.CreateGraphics()
                ParentGraph.DrawImage(OnceBitMap, 0, 0)
            End Using
        Catch ex As Exception
            UiTools.WriteError(ex, "")
            MsgBox(ex.Message)
        Finally
            If Not OnceBitMap Is Nothing Then
                OnceBitMap.Dispose()
            End If
            If Not OnceGraph Is Nothing Then
                OnceGraph.Dispose()
            End If
        End Try
    End Sub
End Class
