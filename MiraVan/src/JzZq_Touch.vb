' A Windows Forms panel that shows a checkout status line: on the left a prompt, a shortfall or
' the change due, and on the right the amount received. A caller sets the due amount and the
' payment item count, assigns the GetXsFkJe delegate and calls ItemSetValue. That call pulls the
' received amount, computes change as received minus due, and starts a one-shot timer. The timer
' tick runs a pulse animation that calls DrawBottom repeatedly with offsets that move and resize
' both text images, ending on a zero-offset frame. Each frame is composed off-screen in a fresh
' bitmap and then copied onto the panel, and Paint redraws that frame with no offsets.
Imports System.Threading
Public Class JzZq_Touch
    Inherits System.Windows.Forms.Panel

    Private _Xsje As Decimal = 0 '销售金额
    Private _Timer As New System.Windows.Forms.Timer     '设置定时器控件 
    Private iWidth As Integer = 10
    Private _BackImage As Bitmap = Nothing
    Private _Bimage As Bitmap = Nothing
    Private _ZqImage As Bitmap = Nothing '设定动态数字
    Private _Alpha As Single = 0.0 '设置背景颜色透明度
    Private _AJJ As Boolean = False
    Private _DrawMode As Short = 1 '1放大 2 缩小(注意 缩小要上级函数里面cztype=2)
    Private _Zqje As Decimal = 0
    Private _Skje As Decimal = 0
    ''' <summary>
    ''' Each animation phase draws iSpeed + 1 frames because the loops run 0 To iSpeed. With the
    ''' default 10, a growth phase ends 22 pixels left and up and 44 pixels wider and taller. A
    ''' negative value skips every loop, leaving only the final reset frame.
    ''' </summary>
    Public iSpeed As Short = 10
    Private _XsFkItemCount As Integer
    Public Sub New()
        '设置定时器(缓慢 缩小)
        Me.InitializeComponent()
        _Timer.Enabled = False
        ' The 10 ms interval only defers the animation until the current call has returned.
        ' DrawNum disables the timer at once, so each ItemSetValue yields one animation run.
        _Timer.Interval = 10
        AddHandler _Timer.Tick, AddressOf DrawNum '设置执行的函数
    End Sub
    Property XsFkItemCount As Integer
        Get
            Return _XsFkItemCount
        End Get
        Set(value As Integer)
            _XsFkItemCount = value
        End Set
    End Property
    Property Zqje As Decimal
        Get
            ' Format returns a string that is converted back to Decimal, so the getter yields the
            ' value rounded to two places; for example, 3.456 becomes 3.46. Skje does the same,
            ' and Xsje keeps four places.
            Return Format(_Zqje, "######0.00")
        End Get
        Set(value As Decimal)
            _Zqje = value
        End Set
    End Property
    ''' <summary>
    ''' Builds the status text and may override the colours passed in by reference. With no payment
    ''' items it shows the prompt in orange on 120-alpha white. When a due amount exists and change
    ''' is negative, the text turns red and shows the shortfall: due 10 and received 7 give change
    ''' -3 and the text 金额不足还差3.00. Otherwise it shows 找零: with the rounded change, which also
    ''' covers a zero or negative due amount.
    ''' </summary>
    Private Function LZq(ByRef Fcolor As Color, ByRef Bcolor As Color) As String
        If _XsFkItemCount <= 0 Then
            Fcolor = Color.FromArgb(255, Color.Orange)
            Bcolor = Color.FromArgb(120, Color.White)
            Return "没有付款信息.请输入..."
        ElseIf Me.Xsje > 0 Then
            If Me.Zqje < 0 Then
                Fcolor = Color.Red
                Return "金额不足还差" & Format(0 - _Zqje, "######0.00").ToString
            End If
        End If
        Return "找零:" & Me.Zqje.ToString
    End Function
    Property Skje As Decimal
        Get
            Return Format(_Skje, "######0.00")
        End Get
        Set(value As Decimal)
            _Skje = value
        End Set
    End Property
    Property Xsje() As Decimal
        Get
            Return Format(_Xsje, "######0.0000")
        End Get
        Set(ByVal Value As Decimal)
            _Xsje = Value
        End Set
    End Property
    Private Sub DrawNum(ByVal sender As Object, ByVal e As EventArgs)
        _Timer.Enabled = False '停止定时器 
        ' _DrawMode is 1 here, so frames are actually drawn. The tick runs on the UI thread, so
        ' that thread is busy until the last frame is drawn.
        ShowBottomDh6(_DrawMode)
        If _XsFkItemCount <= 0 Then
            ShowBottomDh4(0)
        End If
    End Sub
    ''' <summary>
    ''' Renders one frame. xAdd and yAdd shift both text images, and wAdd and hAdd stretch them from
    ''' their natural size. Negative x and y with positive w and h twice as large therefore enlarge
    ''' a text evenly around its usual position.
    ''' </summary>
    Private Sub DrawBottom(ByVal xAdd As Short, ByVal yAdd As Short, ByVal wAdd As Short, ByVal hAdd As Short)
        Dim BackM As New Bitmap(Me.Width, Me.Height)
        Dim G As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(BackM)
        Dim SB As New System.Drawing.SolidBrush(Color.FromArgb(80, Color.SkyBlue))
        Dim strT As String = ""
        Dim fcl As New Color
        fcl = Color.White
        Dim bcl As New Color
        bcl = Color.FromArgb(80, Color.SkyBlue)
        Try
            ' Clearing to opaque black gives the translucent background brush a dark base; without
            ' it the new bitmap would be transparent.
            G.Clear(Color.Black)
            '计算条数
            strT = LZq(fcl, bcl)
            SB.Color = bcl '设置背景颜色
            '(使用画刷SB绘制 背景的Rectangle)
            G.FillRectangle(SB, New Rectangle(0, 0, Me.Width, Me.Height))
            Dim Fnt As New Font("幼圆", 20, FontStyle.Bold)
            ' The returned text bitmap is drawn at the left edge and centred vertically: a panel
            ' 60 high, an image 30 high and yAdd -2 give a top of 13.
            Dim ImageZq2 As Bitmap = UiTools.halotextV2(G, Me.ClientSize, strT, Fnt, Color.FromArgb(60, 0, 0, 0), fcl, 4, 5, StringAlignment.Near)
            ' The previous clone is disposed before being replaced, so each redraw keeps a single
            ' copy of the status image.
            If _ZqImage IsNot Nothing Then _ZqImage.Dispose()
            _ZqImage = ImageZq2.Clone
            G.DrawImage(ImageZq2, xAdd, _
                        CInt((Me.Height - ImageZq2.Height) / 2) + yAdd, ImageZq2.Width + wAdd, ImageZq2.Height + hAdd) '绘制背景图片

            '销售应收
            Dim Ybz As String = "收款:" + Me.Skje.ToString
            Dim ImageZq21 As Bitmap = UiTools.halotextV2(G, Me.ClientSize, Ybz, Fnt, Color.FromArgb(60, 0, 0, 0), fcl, 4, 5, StringAlignment.Near)
            ' The received-amount image is right-aligned by subtracting its width from the panel
            ' width. It also gets 10 extra pixels of width in every frame, so even the zero-offset
            ' frame extends it 10 pixels past the right edge.
            G.DrawImage(ImageZq21, Me.Width - ImageZq21.Width + xAdd, _
                        CInt((Me.Height - ImageZq21.Height) / 2) + yAdd, ImageZq21.Width + wAdd + 10, ImageZq21.Height + hAdd) '绘制背景图片
            '显示到界面
            Using GS As Graphics = CreateGraphics()
                GS.DrawImage(BackM, 0, 0)
            End Using
            ImageZq21.Dispose()
            ImageZq2.Dispose()
            Fnt.Dispose()
            G.Dispose() '同时释放这个2个
            BackM.Dispose()
            SB.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Call this after setting Xsje, XsFkItemCount and GetXsFkJe. The amounts are refreshed first,
    ''' and then the timer schedules the animation that displays them.
    ''' </summary>
    Sub ItemSetValue()
        GetJe()
        _Timer.Enabled = True
    End Sub

    ''' <summary>
    ''' The owner supplies this callback to report the total received; within this class only GetJe
    ''' calls it.
    ''' </summary>
    Public Delegate Function DGetXsFkJe() As Decimal
    Public GetXsFkJe As DGetXsFkJe
    ''' <summary>
    ''' With no delegate assigned, it returns early and leaves received and change at their previous
    ''' values. Otherwise change comes from the unrounded fields and may be negative; for example,
    ''' received 50 and due 42.35 give 7.65.
    ''' </summary>
    Private Sub GetJe()
        If GetXsFkJe Is Nothing Then Exit Sub
        _Skje = GetXsFkJe()
        _Zqje = _Skje - _Xsje
    End Sub
    ''' <summary>
    ''' GetThumbnailImage requires this abort callback; returning False means the thumbnail is never
    ''' cancelled.
    ''' </summary>
    Private Function GetThumbnailAbort_Callback() As Boolean
        Return False
    End Function
    Private GTACB As New Image.GetThumbnailImageAbort(AddressOf GetThumbnailAbort_Callback)
    ''' <summary>
    ''' Produces a thumbnail at one fifth of the width and one third of the height, so 500 by 90
    ''' becomes 100 by 30.
    ''' </summary>
    Private Function BlurBackground(ByVal oBit As Bitmap) As Bitmap
        Dim bitImage As New Bitmap(oBit.Width, oBit.Height, oBit.PixelFormat)
        bitImage = oBit.GetThumbnailImage(CInt(oBit.Width / 5), CInt(oBit.Height / 3), GTACB, IntPtr.Zero)
        Return bitImage
    End Function
    ''' <summary>
    ''' Shrink, grow, shrink. It draws 11 frames down to 44 pixels smaller, 21 frames up to 40
    ''' pixels larger, and 11 frames down to 4 pixels smaller; a final reset frame then restores the
    ''' natural size. The step counts are fixed and do not follow iSpeed.
    ''' </summary>
    Private Sub ShowBottomDh2(ByVal iT As Short)

        Dim iX As Short = 0
        Dim iy As Short = 0
        Dim iW As Short = 0
        Dim iH As Short = 0
        For iI As Integer = 0 To 10
            iX = iX + 2
            iy = iy + 2
            iW = iW - 4
            iH = iH - 4
            If iT = 1 Then
                DrawBottom(iX, iy, iW, iH)
            Else

            End If
        Next

        For iI As Integer = 0 To 20
            iX = iX - 2
            iy = iy - 2
            iW = iW + 4
            iH = iH + 4
            If iT = 1 Then
                DrawBottom(iX, iy, iW, iH)
            Else

            End If
        Next
        For iI As Integer = 0 To 10
            iX = iX + 2
            iy = iy + 2
            iW = iW - 4
            iH = iH - 4
            If iT = 1 Then
                DrawBottom(iX, iy, iW, iH)
            Else

            End If
        Next
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else

        End If
    End Sub
    ''' <summary>
    ''' One pulse. It draws iSpeed + 1 frames that grow each image by 4 pixels per frame about its
    ''' centre, the same number shrinking back to zero offset, and one more zero-offset frame. Any
    ''' iT other than 1 runs the loops without drawing.
    ''' </summary>
    Public Sub ShowBottomDh6(ByVal iT As Short)
        Dim iX As Short = 0
        Dim iy As Short = 0
        Dim iW As Short = 0
        Dim iH As Short = 0
        For iI As Integer = 0 To iSpeed
            iX = iX - 2
            iy = iy - 2
            iW = iW + 4
            iH = iH + 4
            If iT = 1 Then
                DrawBottom(iX, iy, iW, iH)
            Else

            End If
        Next

        For iI As Integer = 0 To iSpeed
            iX = iX + 2
            iy = iy + 2
            iW = iW - 4
            iH = iH - 4
            If iT = 1 Then
                DrawBottom(iX, iy, iW, iH)
            Else

            End If
        Next

        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else

        End If
    End Sub
    ''' <summary>
    ''' Two consecutive pulses of the same shape as ShowBottomDh6: four phases of iSpeed + 1 frames
    ''' before the reset frame.
    ''' </summary>
    Public Sub ShowBottomDh1(ByVal iT As Short)

        Dim iX As Short = 0
        Dim iy As Short = 0
        Dim iW As Short = 0
        Dim iH As Short = 0
        For iI As Integer = 0 To iSpeed
            iX = iX - 2
            iy = iy - 2
            iW = iW + 4
            iH = iH + 4
            If iT = 1 Then
                DrawBottom(iX, iy, iW, iH)
            Else

            End If
        Next

        For iI As Integer = 0 To iSpeed
            iX = iX + 2
            iy = iy + 2
            iW = iW - 4
            iH = iH - 4
            If iT = 1 Then
                DrawBottom(iX, iy, iW, iH)
            Else

            End If
        Next
        For iI As Integer = 0 To iSpeed
            iX = iX - 2
            iy = iy - 2
            iW = iW + 4
            iH = iH + 4
            If iT = 1 Then
                DrawBottom(iX, iy, iW, iH)
            Else

            End If
        Next

        For iI As Integer = 0 To iSpeed
            iX = iX + 2
            iy = iy + 2
            iW = iW - 4
            iH = iH - 4
            If iT = 1 Then
                DrawBottom(iX, iy, iW, iH)
            Else

            End If
        Next
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else

        End If
    End Sub
    ''' <summary>
    ''' Vertical wobble over iSpeed*2 + 1 frames. d steps by 1 and reverses at -5 and +5, shifting
    ''' the images down by d and widening them by 3d. Unlike the other animations, it sleeps 10 ms
    ''' per frame and blocks the calling thread. With iSpeed 10 that adds about 210 ms to the
    ''' drawing time, and d ends at -1 before the reset frame.
    ''' </summary>
    Private Sub ShowBottomDh3(ByVal iT As Short)
        Dim d As Short = 0
        Dim dI As Short = 5
        Dim c As String = "-"
        For iI As Integer = 0 To iSpeed * 2
            If c = "-" Then
                d = d - 1
            Else
                d = d + 1
            End If

            If d = -dI Then
                c = "+"
            End If

            If d = dI Then
                c = "-"
            End If

            Thread.Sleep(10)

            If iT = 1 Then
                DrawBottom(0, d, d * 3, 0)
            Else

            End If
        Next

        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else

        End If
    End Sub

    ''' <summary>
    ''' Squash and stretch. Each first-phase frame moves the image 4 pixels left and 1 down, adds 8
    ''' to its width and removes 2 from its height, so it widens and flattens about its centre. The
    ''' second phase undoes this, the third continues past zero into narrower and taller, and the
    ''' fourth returns to zero. With iSpeed 10 the extremes are ±88 pixels of width and ±22 of
    ''' height.
    ''' </summary>
    Private Sub ShowBottomDh4(ByVal iT As Short)
        Dim iX As Short = 0
        Dim iY As Short = 0
        Dim iW As Short = 0
        Dim iH As Short = 0
        Dim iBs As Short
        Dim iDt As Short
        iBs = 1
        iDt = iSpeed
        For iI As Integer = 0 To iDt
            iX = iX - iBs * 4
            iY = iY + iBs
            iW = iW + 2 * iBs * 4
            iH = iH - 2 * iBs
            If iT = 1 Then
                DrawBottom(iX, iY, iW, iH)
            Else

            End If
        Next

        For iI As Integer = 0 To iDt
            iX = iX + iBs * 4
            iY = iY - iBs
            iW = iW - 2 * iBs * 4
            iH = iH + 2 * iBs
            If iT = 1 Then
                DrawBottom(iX, iY, iW, iH)
            Else

            End If
        Next
        For iI As Integer = 0 To iDt
            iX = iX + iBs * 4
            iY = iY - iBs
            iW = iW - 2 * iBs * 4
            iH = iH + 2 * iBs
            If iT = 1 Then
                DrawBottom(iX, iY, iW, iH)
            Else

            End If
        Next

        For iI As Integer = 0 To iDt
            iX = iX - iBs * 4
            iY = iY + iBs
            iW = iW + 2 * iBs * 4
            iH = iH - 2 * iBs
            If iT = 1 Then
                DrawBottom(iX, iY, iW, iH)
            Else

            End If
        Next
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else

        End If
    End Sub
    ''' <summary>
    ''' Works like ShowBottomDh4 but with fixed 11-frame phases and smaller steps. First the image
    ''' widens by 2 and loses 1 pixel from its top per frame, keeping its bottom edge fixed, and
    ''' then returns. Next, only its top rises 1 pixel per frame, stretching it upward from a fixed
    ''' bottom, and then returns. Each pair of phases brings every offset back to zero.
    ''' </summary>
    Private Sub ShowBottomDh5(ByVal iT As Short)
        Dim iX As Short = 0
        Dim iY As Short = 0
        Dim iW As Short = 0
        Dim iH As Short = 0
        Dim iBs As Short
        Dim iDt As Short
        iBs = 1
        iDt = 10
        For iI As Integer = 0 To iDt
            iX = iX - iBs * 1
            iY = iY + iBs
            iW = iW + 2 * iBs * 1
            iH = iH - 1 * iBs
            If iT = 1 Then
                DrawBottom(iX, iY, iW, iH)
            Else

            End If
        Next

        For iI As Integer = 0 To iDt
            iX = iX + iBs * 1
            iY = iY - iBs
            iW = iW - 2 * iBs * 1
            iH = iH + 1 * iBs
            If iT = 1 Then
                DrawBottom(iX, iY, iW, iH)
            Else

            End If
        Next
        For iI As Integer = 0 To iDt
            iX = iX + iBs * 0
            iY = iY - iBs
            iW = iW - 2 * iBs * 0
            iH = iH + 1 * iBs
            If iT = 1 Then
                DrawBottom(iX, iY, iW, iH)
            Else

            End If
        Next

        For iI As Integer = 0 To iDt
            iX = iX - iBs * 0
            iY = iY + iBs
            iW = iW + 2 * iBs * 0
            iH = iH - 1 * iBs
            If iT = 1 Then
                DrawBottom(iX, iY, iW, iH)
            Else

            End If
        Next
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else

        End If

    End Sub
    ''' <summary>
    ''' Repaints with the zero-offset frame whenever the panel is invalidated, so the current
    ''' amounts show even without an animation.
    ''' </summary>
    Private Sub PBottom_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        DrawBottom(0, 0, 0, 0)
    End Sub

End Class
