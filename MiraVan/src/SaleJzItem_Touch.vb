' Renders one SaleJzItem entry as a touch tile whose whole face is a generated background bitmap:
' the FkIndex label on the left, the entry's fkid (plus any card mid) and fkfs stacked beside it,
' and the formatted fkje amount on the right. Setting FkIndex and the control's Load both call
' SetValue, so oXsFkItem must be assigned before either. Click and double-click from the base
' class are re-raised as ClickItem and DbClickItem, without the index.
Imports GroupTools

Public Class SaleJzItem_Touch
    Inherits iGroupItem

    ''' <summary>
    ''' Must be set before FkIndex is assigned or the control loads, because SetValue and its
    ''' helpers read it with no null check.
    ''' </summary>
    Public oXsFkItem As XsClass.XsfkItemInfo
    Public Event Me_SetValue()

    Public Sub New()
        InitializeComponent()
    End Sub

    Private _FkIndex As Integer = 0
    ''' <summary>
    ''' Every assignment redraws the tile immediately, even if the value is unchanged.
    ''' </summary>
    Property FkIndex() As Integer
        Get
            Return _FkIndex
        End Get
        Set(ByVal value As Integer)
            _FkIndex = value
            SetValue()
        End Set
    End Property

    ''' <summary>
    ''' Appends each present card's mid in parentheses, so fkid "A01" with a Vip mid "88" gives
    ''' "A01(88)". If both Vip and IC_Card_Property exist, both suffixes are added in that order.
    ''' </summary>
    Private Function FkIdShow() As String
        Dim ss As String

        ss = oXsFkItem.Xsfk.fkid.value

        If Not oXsFkItem.Vip Is Nothing Then
            ss = ss + ("(" + oXsFkItem.Vip.Card.mid.value + ")")
        End If

        If Not oXsFkItem.IC_Card_Property Is Nothing Then
            ss = ss & "(" & oXsFkItem.IC_Card_Property.vipInfo.vipMid & ")"
        End If

        Return ss

    End Function

    Private Function FkFsShow() As String
        Dim ss As String
        ss = oXsFkItem.Xsfk.fkfs.value
        Return ss
    End Function

    Private Sub SaleJzItem_IndexChanged(index As Integer) Handles Me.IndexChanged
        ' Shows the index one-based, so index 0 displays "1".
        Me.labIndex.Text = (index + 1).ToString
    End Sub
    Private Function F2(ByVal dNo As Decimal) As Decimal
        ' Rounds by formatting to two decimals and parsing back, e.g. 3.14159 becomes 3.14.
        Return CDec(Format(dNo, "#######0.00"))
    End Function

    Sub SetValue()
        ' Nothing is drawn until the control has a parent. Load calls SetValue again later.
        If Me.Parent Is Nothing Then
            Exit Sub
        End If

        Dim bg_shap As New SolidBrush(Color.FromArgb(80, Color.White))

        Dim bp As Graphics = Nothing
        Dim bmp_outer_Name As Bitmap = Nothing
        Dim bmp_outer_JE As Bitmap = Nothing
        Dim bmp_outer_FkId As Bitmap = Nothing
        Dim pb_money As Bitmap = Nothing

        Dim Bmp As Bitmap = Nothing
        Try
            ' The tile is composed off-screen at the control's size, and only a clone is handed to
            ' the control.
            Bmp = New Bitmap(Me.Width, Me.Height)
            bp = Drawing.Graphics.FromImage(Bmp)
            bp.Clear(Color.DarkGray)
            '-----------------------------------------
            Using gText As Graphics = Me.CreateGraphics, oFont1 As New Font("幼圆", 20, FontStyle.Bold), oFont2 As New Font("宋体", 16, FontStyle.Bold), _
                  oFont3 As New Font("宋体", 18, FontStyle.Bold), oFont4 As New Font("宋体", 30, FontStyle.Bold)
                ' The graphics and fonts are released at End Using, which is reached only after
                ' all four text bitmaps have been built.
                bmp_outer_Name = halotextV2(gText, Me.ClientSize, MicrocodeShared.MicrocodeStrIoClass.GetS.BcString(FkIndex.ToString, 3, "0", "Q"), oFont1, Color.FromArgb(60, 0, 0, 0), Color.White, 5, 5, StringAlignment.Center)

                bmp_outer_FkId = halotextV2(gText, Me.ClientSize, FkIdShow(), oFont2, Color.FromArgb(60, 0, 0, 0), Color.White, 4, 5, StringAlignment.Near)
                bmp_outer_JE = halotextV2(gText, Me.ClientSize, FkFsShow(), oFont3, Color.FromArgb(60, 0, 0, 0), Color.White, 4, 5, StringAlignment.Near)
                pb_money = halotextV2(gText, Me.ClientSize, F2(oXsFkItem.Xsfk.fkje.value), oFont4, Color.FromArgb(60, 0, 0, 0), Color.White, 4, 5, StringAlignment.Far)
            End Using

            ' Centred vertically: with a control height of 60 and a bitmap height of 40, y = 10.
            bp.DrawImage(bmp_outer_Name, 0, CInt(0 + (Me.Height - bmp_outer_Name.Height) / 2), bmp_outer_Name.Width, bmp_outer_Name.Height)

            bp.DrawImage(bmp_outer_FkId, bmp_outer_Name.Width, 0, bmp_outer_FkId.Width, bmp_outer_FkId.Height)
            ' Placed under the fkid block with a 2-pixel overlap.
            bp.DrawImage(bmp_outer_JE, bmp_outer_Name.Width, bmp_outer_FkId.Height - 2, bmp_outer_JE.Width, bmp_outer_JE.Height)

            ' Right-aligned with a 10-pixel margin and stretched to the full control height.
            bp.DrawImage(pb_money, Me.Width - pb_money.Width - 10, 0, pb_money.Width, Me.Height)

            Dim oldImage As Image = Me.BackgroundImage
            ' A clone is needed because Bmp is disposed in Finally. The old image is disposed only
            ' after it has been replaced.
            Me.BackgroundImage = Bmp.Clone
            If Not oldImage Is Nothing Then
                oldImage.Dispose()
            End If


        Catch ex As Exception
            ' If drawing fails before the swap, the error is logged and the previous background
            ' stays.
            WriteError(ex, "")
        Finally
            If Not bmp_outer_FkId Is Nothing Then
                bmp_outer_FkId.Dispose()
            End If
            If Not bmp_outer_JE Is Nothing Then
                bmp_outer_JE.Dispose()
            End If
            If Not bmp_outer_Name Is Nothing Then
                bmp_outer_Name.Dispose()
            End If
            If Not pb_money Is Nothing Then
                pb_money.Dispose()
            End If
            If Not bg_shap Is Nothing Then
                bg_shap.Dispose()
            End If
            If Not bp Is Nothing Then
                bp.Dispose()
            End If
            If Not Bmp Is Nothing Then
                Bmp.Dispose()
            End If

        End Try
    End Sub

    Public Event ClickItem(sender As Object, e As System.Windows.Forms.MouseEventArgs)
    Private Sub SaleJzItem_ItemClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.ItemClick
        RaiseEvent ClickItem(sender, e)
    End Sub
    Public Event DbClickItem(Sender As Object, e As System.Windows.Forms.MouseEventArgs)
    Private Sub SaleJzItem_ItemDoubleClick(ByVal sender As Object, ByVal index As Integer, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.ItemDoubleClick
        RaiseEvent DbClickItem(sender, e)
    End Sub

    Private Sub SaleJzItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SetValue()
    End Sub
End Class
