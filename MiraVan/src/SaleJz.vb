' A checkout payment panel: it totals the payment items held in the iSale group, compares that
' total with the sale amount, and paints a top strip with the sale amount and a bottom strip with
' a prompt, shortfall or change beside the amount received. Callers change the items through this
' class. ItemSetValue recomputes the totals in GetJe and enables a 10 ms timer. On its tick,
' DrawNum plays a size-pulse animation by calling DrawTop or DrawBottom once per frame with
' shifting offsets. Every frame is rendered off-screen and copied straight onto a panel. The Paint
' handlers redraw the resting frame.
Imports System.Drawing.Imaging

Public Class SaleJz

    ''' <summary>
    ''' Sale amount set by callers through Xsje. GetJe subtracts this unrounded value from the
    ''' payment total to get the change.
    ''' </summary>
    Dim _Xsje As Decimal = 0
    ''' <summary>
    ''' One-shot timer. ItemSetValue enables it and DrawNum disables it at once, so several changes
    ''' made before the first tick give only one animation.
    ''' </summary>
    Dim _Timer As New Timer
    Dim _Bm As Bitmap = Nothing
    Dim iWidth As Integer = 10
    Dim _BackImage As Bitmap = Nothing
    Dim _Bimage As Bitmap = Nothing
    ''' <summary>
    ''' Holds a clone of the last change-text bitmap drawn by DrawBottom. The previous clone is
    ''' disposed before it is replaced.
    ''' </summary>
    Dim _ZqImage As Bitmap = Nothing
    Dim _Alpha As Single = 0
    Dim _AJJ As Boolean = False
    ''' <summary>
    ''' Picks which strip DrawNum animates: 1 gives the bottom strip, any other value gives the top
    ''' strip.
    ''' </summary>
    Dim _DrawMode As Int16 = 0  '0不动,1动
    ''' <summary>
    ''' Change amount: payments minus sale amount. A negative value is a shortfall, which LZq shows
    ''' as a positive number.
    ''' </summary>
    Private _Zqje As Decimal = 0
    Private _Skje As Decimal = 0

    ''' <summary>
    ''' Resets the mode to 0 before ItemSetValue, so the top strip animates. Because no items
    ''' remain, DrawNum then also plays ShowBottomDh4 on the top strip. After this, received is 0
    ''' and change is the negative sale amount.
    ''' </summary>
    Public Sub DeleteAll()
        iSale.Items.Clear()
        iSale.Controls.Clear()
        iSale.SelectItem = Nothing
        _DrawMode = 0
        ItemSetValue()
    End Sub
    ''' <summary>
    ''' Unlike DeleteAll, this does not recompute totals or start the timer, so Skje and Zqje keep
    ''' their old values until ItemSetValue is next called.
    ''' </summary>
    Public Sub ClearMe()
        iSale.Items.Clear()
        iSale.Clear()
    End Sub

    Public Property Zqje() As Decimal
        Get
            ' Rounds only the returned view to two decimals through a format-and-parse round trip,
            ' for example 3.456 becomes 3.46. The stored field keeps full precision.
            Return CDec(Format(_Zqje, "######0.00"))
        End Get
        Set(ByVal value As Decimal)
            _Zqje = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses the bottom-left text and may override the caller's colors. No items gives an orange
    ''' prompt on translucent white. A positive sale amount with negative change gives red shortfall
    ''' text. Any other case gives the change, in the caller's colors.
    ''' </summary>
    Private Function LZq(ByRef Fcolor As Color, ByRef Bcolor As Color) As String
        If iSale.Items.Count <= 0 Then
            Fcolor = Color.FromArgb(255, Color.Orange)
            Bcolor = Color.FromArgb(120, Color.White)
            Return "没有付款信息.请输入..."
        End If
        If Xsje > 0 Then
            If Zqje < 0 Then
                '不足
                Fcolor = Color.Red
                ' The shortfall is shown as a positive amount, for example sale 100 and payments
                ' 80 give _Zqje of -20 and the text ends in 20.00. When the sale amount is zero or
                ' negative, a negative change falls through to the change text instead.
                Return "金额不足还差" & Format(0 - _Zqje, "######0.00").ToString
            End If
        End If
        '超出有找零..
        Return "找零:" & Zqje.ToString
    End Function

    Public Property Skje() As Decimal
        Get
            Return CDec(Format(_Skje, "######0.00"))
        End Get
        Set(ByVal value As Decimal)
            _Skje = value
        End Set
    End Property
    Public Property Xsje() As Decimal
        Get
            ' Rounded to four decimals, not two like the other amounts, and this is the value
            ' printed in the top strip.
            Return CDec(Format(_Xsje, "######0.0000"))
        End Get
        Set(ByVal value As Decimal)
            _Xsje = value
        End Set
    End Property

    Public Sub SelectUp()
        iSale.SelectUp()
    End Sub
    Public Sub SelectDown()
        iSale.SelectDown()
    End Sub
    Public Sub RemoveItem()
        iSale.RemoveItem()
        ' Both branches set mode 1, so the bottom strip animates whether or not items remain.
        If iSale.Items.Count <= 0 Then
            _DrawMode = 1
        Else
            _DrawMode = 1
        End If
        ItemSetValue()

    End Sub
    ''' <summary>
    ''' 获取销售分组
    ''' </summary>
    Public Function SelectItem() As Object
        Return iSale.SelectItem
    End Function
    ''' <summary>
    ''' Sets the mode, but totals and animation wait until a caller runs ItemSetValue.
    ''' </summary>
    Public Sub Additem(ByVal oItem As Control)
        iSale.Additem(oItem)
        _DrawMode = 1
    End Sub
    Public Function Count() As Integer
        Return iSale.Items.Count
    End Function
    Public Sub SelectItem(ByVal oItem As Object)
        iSale.SelectItem = oItem
    End Sub

    Public ReadOnly Property ISaleI() As GroupTools.IGroupI
        Get
            Return iSale
        End Get
    End Property
    Public ReadOnly Property GetSelectItem() As SaleItemGroup
        Get
            Return iSale.SelectItem
        End Get
    End Property
    ''' <summary>
    ''' 获取选择中付款对象
    ''' </summary>
    Public ReadOnly Property GetXsFkItem() As XsClass.XsfkItemInfo
        Get
            If iSale.SelectItem Is Nothing Then Return Nothing
            ' The selection is cast to SaleJzItem, so a selected object of another type throws
            ' InvalidCastException.
            Return CType(iSale.SelectItem, SaleJzItem).oXsFkItem
        End Get
    End Property
    ''' <summary>
    ''' The tick handler is attached here, so the timer only draws once the control has loaded.
    ''' </summary>
    Private Sub SaleView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        iSale.AutoScroll = False
        _Bm = Pb.BackgroundImage
        _Timer.Enabled = False
        _Timer.Interval = 10
        AddHandler _Timer.Tick, AddressOf DrawNum
    End Sub
    Private Sub DrawNum(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Disabled before drawing, because the animation frames run synchronously and could
        ' otherwise overlap with further ticks.
        _Timer.Enabled = False
        ShowBottomDh6(_DrawMode)
        If iSale.Items.Count > 0 Then
        Else
            ShowBottomDh4(0)
        End If
    End Sub

    ''' <summary>
    ''' The offsets shift the text image's position and grow or shrink its drawn size, which is how
    ''' each animation frame is made. Rendering happens on an off-screen bitmap so the panel gets a
    ''' whole frame in a single copy. Any exception is swallowed, leaving the panel as it was.
    ''' </summary>
    Private Sub DrawTop(ByVal xAdd As Short, ByVal yAdd As Short, ByVal wAdd As Short, ByVal hAdd As Short)

        Dim Bm As New Bitmap(PTop.Width, PTop.Height)
        Dim G As Graphics = Graphics.FromImage(Bm)
        Dim Sb As Brush = New SolidBrush(Color.FromArgb(80, Color.SkyBlue))
        Try
            G.Clear(Color.Black)
            G.FillRectangle(Sb, 0, 0, PTop.Width, PTop.Height)

            Dim Fnt As New Font("幼圆", 40, FontStyle.Bold)
            Dim Bim As Bitmap = UiTools.halotextV2(G, Me.ClientSize, "本次销售额:" & Xsje.ToString & "元", Fnt, Color.FromArgb(60, 0, 0, 0), Color.Lime, 4, 5, StringAlignment.Near)
            Fnt.Dispose()
            G.DrawImage(Bim, 0 + xAdd, 0 + yAdd, Bim.Width + wAdd, Bim.Height + hAdd)

            Using Pg As Graphics = PTop.CreateGraphics
                Pg.DrawImage(Bm, 0, 0)
            End Using
            Bim.Dispose()
            Bm.Dispose()
            G.Dispose()
            Sb.Dispose()

        Catch ex As Exception

        End Try

    End Sub
    Private Sub DrawBottom(ByVal xAdd As Short, ByVal yAdd As Short, ByVal wAdd As Short, ByVal hAdd As Short)
        Dim Bm As New Bitmap(PBottom.Width, PBottom.Height)
        Dim G As Graphics = Graphics.FromImage(Bm)
        Dim Sb As Brush = New SolidBrush(Color.FromArgb(80, Color.SkyBlue))
        Dim cx As String = ""
        Dim txtColor As Color = Color.White
        Dim BackColor As Color = Color.FromArgb(80, Color.SkyBlue)
        Try
            G.Clear(Color.Black)

            ' Called before the fill, because LZq can replace the background color used for the
            ' whole strip and the text color used for both texts.
            cx = LZq(txtColor, BackColor)

            CType(Sb, SolidBrush).Color = BackColor
            G.FillRectangle(Sb, 0, 0, PBottom.Width, PBottom.Height)

            Dim Fnt As New Font("幼圆", 40, FontStyle.Bold)
            Dim Bzq As Bitmap = UiTools.halotextV2(G, Me.ClientSize, cx, Fnt, Color.FromArgb(60, 0, 0, 0), txtColor, 4, 5, StringAlignment.Near)
            If _ZqImage IsNot Nothing Then _ZqImage.Dispose()
            _ZqImage = Bzq.Clone

            ' Vertically centered, for example a 60-pixel text image in an 80-pixel panel is
            ' placed at y=10 before yAdd. The -5 pulls it slightly past the left edge.
            G.DrawImage(Bzq, -5 + xAdd, CInt((PBottom.Height - Bzq.Height) / 2) + yAdd, Bzq.Width + wAdd, Bzq.Height + hAdd)

            Dim Bim As Bitmap = UiTools.halotextV2(G, Me.ClientSize, "收款:" & Skje.ToString, Fnt, Color.FromArgb(60, 0, 0, 0), txtColor, 4, 5, StringAlignment.Far)
            Fnt.Dispose()

            ' Right-aligned by subtracting the image width from the panel width.
            G.DrawImage(Bim, PBottom.Width - Bim.Width + xAdd, CInt((PBottom.Height - Bim.Height) / 2) + yAdd, Bim.Width + wAdd, Bim.Height + hAdd)
            Using Pg As Graphics = PBottom.CreateGraphics
                Pg.DrawImage(Bm, 0, 0)
            End Using
            Bim.Dispose()
            Bzq.Dispose()
            G.Dispose()
            Bm.Dispose()
            Sb.Dispose()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Totals must be computed before the timer fires, because every frame reads Skje and Zqje.
    ''' </summary>
    Public Sub ItemSetValue()
        GetJe()
        _Timer.Enabled = True
    End Sub
    Private Sub GetJe()
        Dim _xf As Decimal = 0
        Dim xt As SaleJzItem
        ' Each item is converted to SaleJzItem as it is enumerated, so an item of another type
        ' throws.
        For Each xt In iSale.Items
            _xf += xt.oXsFkItem.Xsfk.fkje.value
        Next
        _Skje = _xf
        ' Example: sale 100 with payments 50 and 70 gives a received total of 120 and change of
        ' 20.
        _Zqje = _xf - _Xsje
    End Sub

    ''' <summary>
    ''' GetThumbnailImage requires an abort callback. This one returns False, so scaling is never
    ''' cut short.
    ''' </summary>
    Private GTACB As Image.GetThumbnailImageAbort = New Image.GetThumbnailImageAbort(AddressOf GetThumbnailAbort_Callback)
    Private Function GetThumbnailAbort_Callback() As Boolean
        Return False
    End Function
    Private Function BlurBackground(ByVal oBit As Bitmap) As Bitmap

        Dim processedBitmap As Bitmap = New Bitmap(oBit.Width, oBit.Height, oBit.PixelFormat)
        ' Scales to a fifth of the width and a third of the height, for example 500×300 becomes
        ' 100×100.
        processedBitmap = oBit.GetThumbnailImage(oBit.Width / 5, oBit.Height / 3, GTACB, IntPtr.Zero)
        Return processedBitmap
    End Function
    Private Sub ShowBottomDh2(ByVal iT As Int16)
        '利用旋转不规则曲线制作动画
        Dim xAdd, yAdd As Int16
        xAdd = 0
        yAdd = 0
        Dim wAdd, hAdd As Int16
        wAdd = 0
        hAdd = 0

        ' Each step moves the image 2 pixels right and down and shrinks it by 4, so its center
        ' stays fixed. The three loops end at offsets 22, then -20, then 2, before the resting
        ' frame.
        For i As Integer = 0 To 10
            xAdd += 2
            yAdd += 2
            wAdd -= 4
            hAdd -= 4
            If iT = 1 Then
                DrawBottom(xAdd, yAdd, wAdd, hAdd)
            Else
                DrawTop(xAdd, yAdd, wAdd, hAdd)
            End If
        Next
        For i As Integer = 0 To 20
            xAdd -= 2
            yAdd -= 2
            wAdd += 4
            hAdd += 4
            If iT = 1 Then
                DrawBottom(xAdd, yAdd, wAdd, hAdd)
            Else
                DrawTop(xAdd, yAdd, wAdd, hAdd)
            End If
        Next

        For i As Integer = 0 To 10
            xAdd += 2
            yAdd += 2
            wAdd -= 4
            hAdd -= 4
            If iT = 1 Then
                DrawBottom(xAdd, yAdd, wAdd, hAdd)
            Else
                DrawTop(xAdd, yAdd, wAdd, hAdd)
            End If
        Next

        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
            DrawTop(0, 0, 0, 0)
        End If
    End Sub
    Public Sub ShowBottomDh6(ByVal iT As Int16)
        '利用旋转不规则曲线制作动画
        Dim xAdd, yAdd As Int16
        xAdd = 0
        yAdd = 0
        Dim wAdd, hAdd As Int16
        wAdd = 0
        hAdd = 0

        ' Grows about the center for 11 steps, to xAdd -22 and wAdd +44, then shrinks back to
        ' zero, giving one pulse.
        For i As Integer = 0 To 10
            xAdd -= 2
            yAdd -= 2
            wAdd += 4
            hAdd += 4
            If iT = 1 Then
                DrawBottom(xAdd, yAdd, wAdd, hAdd)
            Else
                DrawTop(xAdd, yAdd, wAdd, hAdd)
            End If

        Next
        For i As Integer = 0 To 10
            xAdd += 2
            yAdd += 2
            wAdd -= 4
            hAdd -= 4
            If iT = 1 Then
                DrawBottom(xAdd, yAdd, wAdd, hAdd)
            Else
                DrawTop(xAdd, yAdd, wAdd, hAdd)
            End If

        Next
        '0,0停留
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
            DrawTop(0, 0, 0, 0)
        End If
    End Sub
    Public Sub ShowBottomDh1(ByVal iT As Int16)
        '利用旋转不规则曲线制作动画
        Dim xAdd, yAdd As Int16
        xAdd = 0
        yAdd = 0
        Dim wAdd, hAdd As Int16
        wAdd = 0
        hAdd = 0

        ' The same grow-and-shrink pulse as ShowBottomDh6, played twice in a row.
        For i As Integer = 0 To 10
            xAdd -= 2
            yAdd -= 2
            wAdd += 4
            hAdd += 4
            If iT = 1 Then
                DrawBottom(xAdd, yAdd, wAdd, hAdd)
            Else
                DrawTop(xAdd, yAdd, wAdd, hAdd)
            End If

        Next
        For i As Integer = 0 To 10
            xAdd += 2
            yAdd += 2
            wAdd -= 4
            hAdd -= 4
            If iT = 1 Then
                DrawBottom(xAdd, yAdd, wAdd, hAdd)
            Else
                DrawTop(xAdd, yAdd, wAdd, hAdd)
            End If

        Next
        For i As Integer = 0 To 10
            xAdd -= 2
            yAdd -= 2
            wAdd += 4
            hAdd += 4
            If iT = 1 Then
                DrawBottom(xAdd, yAdd, wAdd, hAdd)
            Else
                DrawTop(xAdd, yAdd, wAdd, hAdd)
            End If

        Next
        For i As Integer = 0 To 10
            xAdd += 2
            yAdd += 2
            wAdd -= 4
            hAdd -= 4
            If iT = 1 Then
                DrawBottom(xAdd, yAdd, wAdd, hAdd)
            Else
                DrawTop(xAdd, yAdd, wAdd, hAdd)
            End If

        Next
        '0,0停留
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
            DrawTop(0, 0, 0, 0)
        End If
    End Sub
    Private Sub ShowBottomDh3(ByVal iT As Int16)
        '利用旋转不规则曲线制作动画
        Dim ij As Int16 = 0
        Dim iH As Int16 = 5
        Dim sName As String = "-"
        ' ij walks down to -5, turns, climbs to 5, turns, and after 21 frames stops at -2. The
        ' final call then snaps it to rest. The 10 ms sleep blocks the UI thread for each frame.
        For i As Integer = 0 To 20
            If sName = "-" Then
                ij -= 1
            Else
                ij += 1
            End If
            If ij = -iH Then sName = "+"
            If ij = iH Then sName = "-"
            Threading.Thread.Sleep(10)
            If iT = 1 Then
                DrawBottom(0, ij, ij * 3, 0)
            Else
                DrawTop(0, ij, ij * 3, 0)
            End If
        Next
        '0,0停留
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
            DrawTop(0, 0, 0, 0)
        End If
    End Sub


    ''' <summary>
    ''' 看起来X型正转..
    ''' </summary>
    Private Sub ShowBottomDh4(ByVal iT As Int16)

        Dim w, h, ib, ih As Int16
        w = 0
        h = 0
        ib = 0
        ih = 0
        Dim gm As Int16 = 1
        Dim stepNum As Int16 = 10

        ' Each step moves x by -4 and width by +8, a horizontal stretch about the center, while y
        ' +1 and height -2 squash it vertically about the center. Phases 1 and 2 go out to x -44
        ' and back; phases 3 and 4 mirror this to x +44 and back.
        For i As Integer = 0 To stepNum

            w -= (1 * gm * 4)
            h += (1 * gm)
            ib += (2 * gm * 4)
            ih -= (2 * gm)
            If iT = 1 Then
                DrawBottom(w, h, ib, ih)
            Else
                DrawTop(w, h, ib, ih)
            End If
        Next
        For i As Integer = 0 To stepNum
            w += (1 * gm * 4)
            h -= (1 * gm)
            ib -= (2 * gm * 4)
            ih += (2 * gm)
            If iT = 1 Then
                DrawBottom(w, h, ib, ih)
            Else
                DrawTop(w, h, ib, ih)
            End If
        Next
        For i As Integer = 0 To stepNum
            w += (1 * gm * 4)
            h -= (1 * gm)
            ib -= (2 * gm * 4)
            ih += (2 * gm)
            If iT = 1 Then
                DrawBottom(w, h, ib, ih)
            Else
                DrawTop(w, h, ib, ih)
            End If
        Next
        For i As Integer = 0 To stepNum
            w -= (1 * gm * 4)
            h += (1 * gm)
            ib += (2 * gm * 4)
            ih -= (2 * gm)
            If iT = 1 Then
                DrawBottom(w, h, ib, ih)
            Else
                DrawTop(w, h, ib, ih)
            End If
        Next

        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
            DrawTop(0, 0, 0, 0)
        End If
    End Sub
    Private Sub ShowBottomDh5(ByVal iT As Int16)

        Dim w, h, ib, ih As Int16
        w = 0
        h = 0
        ib = 0
        ih = 0
        Dim gm As Int16 = 1
        Dim stepNum As Int16 = 10

        For i As Integer = 0 To stepNum

            ' With y +1 and height -1 the bottom edge stays fixed while the top drops.
            w -= (1 * gm)
            h += (1 * gm)
            ib += (2 * gm)
            ih -= (1 * gm)
            If iT = 1 Then
                DrawBottom(w, h, ib, ih)
            Else
                DrawTop(w, h, ib, ih)
            End If
        Next
        For i As Integer = 0 To stepNum
            w += (1 * gm)
            h -= (1 * gm)
            ib -= (2 * gm)
            ih += (1 * gm)
            If iT = 1 Then
                DrawBottom(w, h, ib, ih)
            Else
                DrawTop(w, h, ib, ih)
            End If
        Next
        For i As Integer = 0 To stepNum
            ' The zero factor freezes x and width, so phases 3 and 4 only raise the top edge by 11
            ' pixels and lower it back.
            w += (1 * gm * 0)
            h -= (1 * gm)
            ib -= (2 * gm * 0)
            ih += (1 * gm)
            If iT = 1 Then
                DrawBottom(w, h, ib, ih)
            Else
                DrawTop(w, h, ib, ih)
            End If
        Next
        For i As Integer = 0 To stepNum
            w -= (1 * gm * 0)
            h += (1 * gm)
            ib += (2 * gm * 0)
            ih -= (1 * gm)
            If iT = 1 Then
                DrawBottom(w, h, ib, ih)
            Else
                DrawTop(w, h, ib, ih)
            End If
        Next

        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
            DrawTop(0, 0, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Drawing bypasses e.Graphics, so this redraw at rest offsets is what restores the strip after
    ''' the panel is repainted.
    ''' </summary>
    Private Sub PTop_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PTop.Paint
        DrawTop(0, 0, 0, 0)
    End Sub

    Private Sub PBottom_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PBottom.Paint
        DrawBottom(0, 0, 0, 0)
    End Sub
End Class
