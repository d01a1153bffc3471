''' <summary>
''' A list item control that shows one payment entry from oXsFkItem as a single prerendered
''' background image. SetValue draws four text bitmaps onto a bitmap cleared to the parent's back
''' colour: the sequence number, the payment id with any card member numbers, the payment method
''' with extra info, and the amount. It then swaps that bitmap in as BackgroundImage. It reruns when
''' the control loads and whenever FkIndex is set, and does nothing while the control has no parent.
''' Click and double-click notifications from the base item are re-raised as ClickItem and
''' DbClickItem, without the index.
''' </summary>
Public Class SaleJzItem

    Inherits GroupTools.iGroupItem
    ''' <summary>
    ''' SetValue reads the Xsfk fields of this object directly, so it must be assigned before the
    ''' control is drawn with a parent.
    ''' </summary>
    Public oXsFkItem As XsClass.XsfkItemInfo
    Public Event Me_SetValue()
    Private _FkIndex As Integer = 0
    ''' <summary>
    ''' Setting this redraws at once, so the padded number in the picture follows it. It is separate
    ''' from the base index shown in labIndex.
    ''' </summary>
    Public Property FkIndex() As Integer
        Get
            Return _FkIndex
        End Get
        Set(ByVal value As Integer)
            _FkIndex = value
            Me.SetValue()
        End Set
    End Property
    '显示付款ID，包含VIP信息，除放回支付外
    Private Function FkIdShow() As String
        ' Each card number that is present gets its own bracket, so with both a VIP and an IC card
        ' the text reads id(vip)(ic).
        Dim sValue As String = oXsFkItem.Xsfk.fkid.value
        If oXsFkItem.Vip IsNot Nothing Then
            sValue = sValue + ("(" + oXsFkItem.Vip.Card.mid.value + ")")
        End If

        If oXsFkItem.IC_Card_Property IsNot Nothing Then
            sValue = sValue & "(" & oXsFkItem.IC_Card_Property.vipInfo.vipMid & ")"
        End If
        Return sValue
    End Function
    '显示付款方式，包含其它付款 如刷卡的最后4位
    Private Function FkFsShow() As String
        Dim sValue As String = ""
        sValue = oXsFkItem.Xsfk.fkfs.value
        ' The bracketed extra info is added only when it is non-empty, so a plain method shows
        ' just its name.
        If oXsFkItem.Xsfk.fkxx.value <> "" Then
            sValue = sValue + ("(" + oXsFkItem.Xsfk.fkxx.value + ")")
        End If
        Return sValue
    End Function


    '保留小数点后连续2位，四舍五入  
    Private Function F2(ByVal dNo As Decimal) As Decimal
        ' Rounds by going through a two-decimal format string, e.g. 3.456 becomes "3.46", which
        ' converts back to the Decimal 3.46.
        Return Format(dNo, "#######0.00")
    End Function

    Private Sub SaleJzItem_IndexChanged(ByVal index As Integer) Handles Me.IndexChanged
        ' The base index is zero-based, so index 0 is shown as 1.
        labIndex.Text = (index + 1).ToString '显示索引号（序号）
    End Sub
    '显示付款信息
    Public Sub SetValue()


        ' Drawing needs the parent's BackColor to clear the canvas, so nothing is drawn until the
        ' control is parented.
        If Me.Parent Is Nothing Then
            Exit Sub
        End If
        Dim img As Bitmap = Nothing
        Dim bmpFkId As Bitmap = Nothing

        Dim bmpFkFs As Bitmap = Nothing
        Dim bmpFkJe As Bitmap = Nothing
        Dim bmpFkIndex As Bitmap = Nothing
        Dim g As Graphics = Nothing
        Dim SolidBrush As New SolidBrush(Color.FromArgb(80, Color.White))
        Try

            img = New Bitmap(Width, Height)

            g = Graphics.FromImage(img)
            g.Clear(Me.Parent.BackColor)
            Using gText As Graphics = Me.CreateGraphics
                Using fIndex As New Font("幼圆", 40, FontStyle.Bold), fId As New Font("幼圆", 22, FontStyle.Bold), fFs As New Font("幼圆", 30, FontStyle.Bold), fJe As New Font("幼圆", 45, FontStyle.Bold)
                    bmpFkIndex = halotextV2(gText, Me.ClientSize, MicrocodeShared.MicrocodeStrIoClass.GetS.BcString(Me.FkIndex.ToString, 3, "0", "Q"), fIndex, Color.FromArgb(60, 0, 0, 0), Color.White, 5, 5, StringAlignment.Center)
                    bmpFkId = halotextV2(gText, Me.ClientSize, FkIdShow, fId, Color.FromArgb(60, 0, 0, 0), Color.White, 4, 5, StringAlignment.Near)
                    bmpFkFs = halotextV2(gText, Me.ClientSize, FkFsShow, fFs, Color.FromArgb(60, 0, 0, 0), Color.White, 4, 5, StringAlignment.Near)
                    bmpFkJe = halotextV2(gText, Me.ClientSize, F2(oXsFkItem.Xsfk.fkje.value), fJe, Color.FromArgb(60, 0, 0, 0), Color.White, 4, 5, StringAlignment.Far)
                End Using
            End Using
            ' The index is centred vertically, e.g. Height 100 and a bitmap 60 high gives y = 20.
            g.DrawImage(bmpFkIndex, 0, 0 + CInt((Height - bmpFkIndex.Height) / 2), bmpFkIndex.Width, bmpFkIndex.Height)

            g.DrawImage(bmpFkId, bmpFkIndex.Width, 0, bmpFkId.Width, bmpFkId.Height)

            ' The method line starts 10 pixels above the bottom of the id bitmap, so the two lines
            ' overlap slightly.
            g.DrawImage(bmpFkFs, bmpFkIndex.Width, (bmpFkId.Height - 10), bmpFkFs.Width, bmpFkFs.Height)

            ' The amount sits flush against the right edge and is stretched to the full control
            ' height.
            g.DrawImage(bmpFkJe, Width - bmpFkJe.Width, 0, bmpFkJe.Width, Height)

            ' img is disposed in Finally, so a clone is assigned. The old image is disposed only
            ' after the new one is in place.
            Dim oldBackground As Image = Me.BackgroundImage
            Me.BackgroundImage = img.Clone
            If oldBackground IsNot Nothing Then
                oldBackground.Dispose()
            End If

        Catch ex As Exception
            ' On failure the error is logged, and the previous background stays because it was not
            ' yet replaced.
            WriteError(ex, "")
        Finally
            If Not bmpFkId Is Nothing Then
                bmpFkId.Dispose()
            End If
            If Not bmpFkFs Is Nothing Then
                bmpFkFs.Dispose()
            End If
            If Not bmpFkIndex Is Nothing Then
                bmpFkIndex.Dispose()
            End If
            If Not bmpFkJe Is Nothing Then
                bmpFkJe.Dispose()
            End If


            If Not SolidBrush Is Nothing Then
                SolidBrush.Dispose()
            End If

            If Not g Is Nothing Then
                g.Dispose()
            End If
            If Not img Is Nothing Then
                img.Dispose()
            End If
        End Try

    End Sub


    '单击选择
    Public Event ClickItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Private Sub SaleJzItem_ItemClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.ItemClick
        RaiseEvent ClickItem(sender, e)
    End Sub
    '双击选择商品
    Public Event DbClickItem(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Private Sub SaleJzItem_ItemDoubleClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.ItemDoubleClick
        RaiseEvent DbClickItem(sender, e)
    End Sub

    Private Sub SaleJzItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' First draw, once the control is loaded and normally parented.
        Me.SetValue()
    End Sub
End Class
