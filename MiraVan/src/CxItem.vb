' Draws a promotion item as a framed panel showing two lines of text taken from oCx. DrawMe passes
' a full-size bitmap to UiTools.DropShadow, with red as the frame colour when oCx.IsOk and white
' otherwise. It then renders the text in lime on black into a second bitmap the size of an inset
' rectangle and draws both onto the target Graphics. When the parent is selected, the item is
' drawn slightly larger and gets an outline whose transparency comes from Alpha. Both DrawMe and
' OldDrawMe take their text from GetShowString, log exceptions through XsSetInfo.WriteError and
' dispose their GDI objects in Finally.
Imports System.Drawing.Drawing2D
Imports XsClass
Imports ObjBitMapGroup
Imports TouchPro
Imports System.runtime.InteropServices
Imports CxCritical

''' <summary>
''' 促销Item
''' </summary>
Public Class CxItem
    Inherits ObjItem


    Public oCx As Critical
    Public BackImage As Bitmap
    Public BackSelectImage As Bitmap

    ''' <summary>
    ''' The default 250 gives an outline alpha of 250 - 10 = 240; Alpha - 10 must stay within 0 to
    ''' 255, or FromArgb throws and the Catch logs it.
    ''' </summary>
    Private _alpha As Single = 250

    Public Property Alpha() As Single
        Set(ByVal Value As Single)
            _alpha = Value
        End Set
        Get
            Return _alpha
        End Get
    End Property

    Public Overrides Sub DrawMe(ByVal e As System.Drawing.Graphics, ByVal colorFore As System.Drawing.Color)
        Dim PnLight As New Pen(Color.Black, 2)
        ' The text area is inset from the item, so an item at (0,0) sized 100×60 gives
        ' (5,5,86,46). A Width or Height of 14 or less gives a non-positive size, and the bmpCx
        ' constructor then throws before the Try.
        Dim rect As New Rectangle(x + 5, y + 5, Width - 14, Height - 14)
        Dim ft As New Font("宋体", 9)
        Dim br As New SolidBrush(Color.Black)
        Dim strShow As String = GetShowString(e, rect)
        Dim bmp As Bitmap = New Bitmap(Width, Height)
        Dim bmpCx As Bitmap = New Bitmap(rect.Width, rect.Height)
        Dim gCx As Graphics = Graphics.FromImage(bmpCx)
        Dim c1 As Color = Color.White
        Try
            ' A red frame marks an oCx whose IsOk is True; a missing or not-ok oCx keeps white.
            If oCx IsNot Nothing AndAlso oCx.IsOk Then
                c1 = Color.Red
            End If
            If Parent.IsSelected Then
                UiTools.DropShadow(bmp, c1, Color.Black, UiTools.ShadowDirections.ARound, Alpha, 7, 20, True)
            Else
                UiTools.DropShadow(bmp, c1, Color.Black, UiTools.ShadowDirections.ARound, 250, 8, 23, True)
            End If
            br.Color = Color.Black
            gCx.FillRectangle(br, 0, 0, rect.Width, rect.Height)
            br.Color = Color.Lime
            gCx.DrawString(strShow, ft, br, New RectangleF(0, 0, rect.Width, rect.Height))
            ' Selected items grow by 2 pixels on each side, so 100×60 at (0,0) is drawn as 104×64
            ' at (-2,-2).
            If Parent.IsSelected Then
                e.DrawImage(bmp, x - 2, y - 2, Width + 4, Height + 4)
            Else
                e.DrawImage(bmp, x, y, Width, Height)
            End If
            e.DrawImage(bmpCx, rect.X, rect.Y)
            If Parent.IsSelected Then
                ' The outline sits 5 pixels further inside rect, so rect (5,5,86,46) gives
                ' (10,10,82,42).
                PnLight.Color = Color.FromArgb(Alpha - 10, c1)
                e.DrawRectangle(PnLight, rect.X + 5, rect.Y + 5, rect.Width - 4, rect.Height - 4)
            End If
        Catch ex As Exception
            Call XsSetInfo.WriteError(ex, "")
        Finally
            If Not ft Is Nothing Then
                ft.Dispose()
            End If
            If Not PnLight Is Nothing Then
                PnLight.Dispose()
            End If
            If Not br Is Nothing Then
                br.Dispose()
            End If
            If Not bmpCx Is Nothing Then
                bmpCx.Dispose()
            End If
            If Not bmp Is Nothing Then
                bmp.Dispose()
            End If
            If Not gCx Is Nothing Then
                gCx.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 旧的画CxItem的函数
    ''' </summary>
    ''' <param name="e"></param>
    Public Sub OldDrawMe(ByVal e As System.Drawing.Graphics)
        Dim pn As New Pen(Color.Blue, 1)
        Dim rect As New Rectangle(x + 10, y + 10, Width - 22, Height - 22)
        Dim ft As New Font("黑体", 9)
        Dim br As New SolidBrush(Color.Black)

        Dim strShow As String = GetShowString(e, rect)
        Dim bmp As Bitmap = Nothing
        Try
            br.Color = Color.Black
            If Parent.IsSelected Then
                If Not BackSelectImage Is Nothing Then
                    If Alpha <> 1 Then
                        bmp = UiTools.AlphaImage(BackSelectImage, Alpha)
                    Else
                        ' Cloning keeps BackSelectImage intact, because bmp is disposed in
                        ' Finally.
                        bmp = BackSelectImage.Clone
                    End If
                    e.DrawImage(bmp, x - 8, y - 6, Width + 14, Height + 10)
                End If
                pn.Color = Color.Black
                pn.Width = 1
            Else
                If Not BackImage Is Nothing Then
                    e.DrawImage(BackImage, x, y, Width, Height)
                End If
                pn.Color = Color.Black
            End If
            e.FillRectangle(br, rect)
            e.DrawRectangle(pn, rect)

            br.Color = Color.White

            e.DrawString(strShow, ft, br, rect)
        Catch ex As Exception
            Call XsSetInfo.WriteError(ex, "")
        Finally
            If Not ft Is Nothing Then
                ft.Dispose()
            End If
            If Not pn Is Nothing Then
                pn.Dispose()
            End If
            If Not br Is Nothing Then
                br.Dispose()
            End If
            If Not bmp Is Nothing Then
                bmp.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns empty text when oCx or its Cst0 is Nothing, so both draw methods still paint a blank
    ''' panel. Otherwise it joins Cst0TjShow() and AddSmCst1SpzV2 on two lines; e and rect are not
    ''' read.
    ''' </summary>
    Private Function GetShowString(ByVal e As Graphics, ByVal rect As Rectangle) As String
        Dim strRe As String
        If oCx Is Nothing Then
            Return ""
        End If
        If oCx.Cst0 Is Nothing Then
            Return ""
        End If
        strRe = oCx.Cst0TjShow() & vbCrLf & oCx.AddSmCst1SpzV2
        Return strRe
    End Function
End Class
