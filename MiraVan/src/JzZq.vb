' Shows the checkout change panel: it holds the amount due, the amount received and the change,
' and paints them as glowing text on a translucent fill. A caller sets Xsje and XsFkItemCount,
' assigns the GetXsFkJe delegate and then calls ItemSetValue. ItemSetValue pulls the received
' amount, computes the change and starts the one-shot timer. On the next tick the panel plays a
' pulse animation made of repeated DrawBottom calls with shifting offsets. Each DrawBottom frame
' asks LZq for the message text and colours, renders off-screen, and copies the result to the
' panel; Paint redraws the resting frame.
Imports System.Drawing.Drawing2D
Imports System.Threading
''' <summary>
''' 结帐找零
''' </summary>
''' <remarks></remarks>
Partial Public Class JzZq
    Inherits System.Windows.Forms.Panel


    Private _Xsje As Decimal = 0        '应收
    ''' <summary>
    ''' One-shot trigger: DrawNum turns it off on its first tick, so each ItemSetValue call yields
    ''' exactly one animation run, started after the caller has returned.
    ''' </summary>
    Private _Timer As New System.Windows.Forms.Timer
    Private iWidth As Integer = 10 '测试用以后会由用户产生不同值
    Private _BackImage As System.Drawing.Bitmap = Nothing
    Private _Bimage As System.Drawing.Bitmap = Nothing
    ''' <summary>
    ''' Copy of the most recent change-text image from DrawBottom; the previous copy is disposed
    ''' before each replacement, so only one is held at a time.
    ''' </summary>
    Private _ZqImage As Bitmap = Nothing
    Private _Alpha As Single = 0
    Private _AJJ As Boolean = False
    ''' <summary>
    ''' Passed as the draw flag to ShowBottomDh6; only the value 1 makes its frames actually paint.
    ''' </summary>
    Private _DrawMode As Int16 = 1
    Private _Zqje As Decimal = 0        '找零
    Private _Skje As Decimal = 0        '实收金额
    ''' <summary>
    ''' Each animation phase runs iSpeed + 1 frames; with 10, ShowBottomDh6 paints 11 growing, 11
    ''' shrinking and 1 resting frame.
    ''' </summary>
    Public iSpeed As Int16 = 10

    ''' <summary>
    ''' Number of payment entries, set by the caller; zero or less switches LZq to the "no payment"
    ''' prompt and makes DrawNum also run ShowBottomDh4.
    ''' </summary>
    Private _XsFkItemCount As Integer
    Public Property XsFkItemCount() As Integer
        Get
            Return _XsFkItemCount
        End Get
        Set(ByVal value As Integer)
            _XsFkItemCount = value
        End Set
    End Property

    ''' <summary>
    ''' 获取或者设置找零
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Zqje() As Decimal
        Get
            ' Format returns a string that is implicitly converted back to Decimal, so the getter
            ' yields the change rounded to two decimals, e.g. 3.456 reads back as 3.46.
            Return Format(_Zqje, "######0.00")
        End Get
        Set(ByVal Value As Decimal)
            _Zqje = Value
        End Set
    End Property
    ''' <summary>
    ''' Picks the message for DrawBottom and may overwrite the caller's text colour (Fcolor) and
    ''' fill colour (Bcolor) through ByRef.
    ''' </summary>
    Private Function LZq(ByRef Fcolor As Color, ByRef Bcolor As Color) As String
        ' With no payment entries, the prompt wins over any amount and is shown in orange on
        ' semi-transparent white.
        If _XsFkItemCount <= 0 Then
            Fcolor = Color.FromArgb(255, Color.Orange)
            Bcolor = Color.FromArgb(120, Color.White)
            Return "没有付款信息.请输入..."
        End If

        ' A shortfall is reported only when something is due. Example: due 100 and received 80
        ' gives _Zqje = -20, shown in red as "金额不足还差20.00". With nothing due, a negative change
        ' falls through to the "找零:" line.
        If Me.Xsje > 0 Then
            If Me.Zqje < 0 Then
                Fcolor = Color.Red
                Return "金额不足还差" & Format(0 - (_Zqje), "######0.00").ToString
            End If
        End If
        Return "找零:" & Me.Zqje.ToString
    End Function

    ''' <summary>
    ''' 获取或者设置实收金额
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Skje() As Decimal
        Get
            ' Same string round-trip as Zqje: reads back rounded to two decimals.
            Return Format(_Skje, "######0.00")
        End Get
        Set(ByVal Value As Decimal)
            _Skje = Value
        End Set
    End Property

    ''' <summary>
    '''获取或设置当前金额 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Xsje() As Decimal
        Get
            ' Rounds to four decimals rather than two; GetJe still subtracts the unrounded _Xsje.
            Return Format(_Xsje, "######0.0000")
        End Get
        Set(ByVal Value As Decimal)
            _Xsje = Value
        End Set
    End Property

    ''' <summary>
    ''' Tick handler: stops the timer first so the animation below is not re-entered by later ticks
    ''' while it is still drawing.
    ''' </summary>
    Private Sub DrawNum(ByVal sender As Object, ByVal e As System.EventArgs)
        Me._Timer.Enabled = False
        ShowBottomDh6(Me._DrawMode)
        ' ShowBottomDh4 is given 0 here, so its loops run but paint no frame.
        If _XsFkItemCount > 0 Then
        Else
            ShowBottomDh4(0)
        End If
    End Sub
    ''' <summary>
    ''' Renders one full frame off-screen. The change text is drawn at the left, with its position
    ''' shifted by xAdd/yAdd and its size stretched by wAdd/hAdd; the received amount is drawn at
    ''' the right. The finished bitmap is then copied onto the panel.
    ''' </summary>
    Private Sub DrawBottom(ByVal xAdd As Int16, ByVal yAdd As Int16, ByVal wAdd As Int16, ByVal hAdd As Int16)
        Dim hTextImage As Bitmap = Nothing
        Dim midImage As Bitmap = Nothing
        Dim bimage As Bitmap = Nothing
        Dim g As Graphics = Nothing
        Dim b As SolidBrush = Nothing
        Dim fnt As Font = Nothing
        Dim sText As String = ""
        Dim Fcolor As Color = Color.White

        ' Default fill of translucent sky blue over the black clear; LZq replaces it only in the
        ' no-payment case.
        Dim bColor As Color = Color.FromArgb(80, Color.SkyBlue)

        Try
            ' The buffer is sized to the whole panel and built from scratch on every frame, so a
            ' frame never depends on earlier ones.
            bimage = New Bitmap(Me.Width, Me.Height)
            g = Graphics.FromImage(bimage)
            b = New SolidBrush(Color.FromArgb(80, Color.SkyBlue))
            g.Clear(Color.Black)
            ' Must run before the fill, because it may change bColor, which is applied to the
            ' brush on the next line.
            sText = LZq(Fcolor, bColor)
            b.Color = bColor

            g.FillRectangle(b, 0, 0, Me.Width, Me.Height)
            fnt = New Font("幼圆", 30, FontStyle.Bold)
            midImage = UiTools.halotextV2(g, Me.ClientSize, sText, fnt, Color.FromArgb(60, 0, 0, 0), Fcolor, 4, 5, StringAlignment.Near)
            ' The old copy is disposed before reassignment so only one cached image stays alive;
            ' midImage itself is disposed in Finally.
            If _ZqImage IsNot Nothing Then _ZqImage.Dispose()
            _ZqImage = CType(midImage.Clone, Bitmap)

            ' Vertical centring uses CInt on a Double. Example: panel height 80 and image height
            ' 45 give 17.5, which CInt rounds to 18 before yAdd is added.
            g.DrawImage(midImage, xAdd, CInt((Me.Height - midImage.Height) / 2) + yAdd, midImage.Width + wAdd, midImage.Height + hAdd)

            hTextImage = UiTools.halotextV2(g, Me.ClientSize, "收款:" & Me.Skje.ToString(), fnt, Color.FromArgb(60, 0, 0, 0), Fcolor, 4, 5, StringAlignment.Near)
            ' Right-aligned: x = Width - textWidth + xAdd + 20, and this image gets 10 extra
            ' pixels of width beyond wAdd.
            g.DrawImage(hTextImage, Me.Width - hTextImage.Width + xAdd + 20, CInt((Me.Height - hTextImage.Height) / 2) + yAdd, hTextImage.Width + wAdd + 10, hTextImage.Height + hAdd)
            ' Draws through a new Graphics from CreateGraphics instead of a PaintEventArgs, so the
            ' same path serves both Paint and the animation loops.
            Using sg As Graphics = Me.CreateGraphics
                sg.DrawImage(bimage, 0, 0)
            End Using
        Catch ex As Exception
            UiTools.WriteError(ex, "")
        Finally
            ' Every GDI object is released whether or not drawing succeeded; bimage is disposed
            ' only after it has been copied to the screen.
            If (hTextImage Is Nothing) Then
            Else
                hTextImage.Dispose()
            End If
            If midImage Is Nothing Then
            Else
                midImage.Dispose()
            End If
            If g Is Nothing Then
            Else
                g.Dispose()
            End If
            If bimage Is Nothing Then
            Else
                bimage.Dispose()
            End If
            If b Is Nothing Then
            Else
                b.Dispose()
            End If
            If fnt IsNot Nothing Then fnt.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Supplied by the caller to report the total received; GetJe does nothing while it is unset.
    ''' </summary>
    Public Delegate Function DGetXsFkJe() As Decimal
    Public GetXsFkJe As DGetXsFkJe
    ''' <summary>
    ''' Amounts are refreshed synchronously, but painting waits for the timer tick.
    ''' </summary>
    Public Sub ItemSetValue()
        GetJe()
        _Timer.Enabled = True
    End Sub

    ''' <summary>
    ''' If GetXsFkJe is Nothing, the previous _Skje and _Zqje stay in place and the timer still
    ''' replays them.
    ''' </summary>
    Private Sub GetJe()
        If GetXsFkJe Is Nothing Then
        Else
            _Skje = GetXsFkJe.Invoke()
            ' Change = received minus due. Example: due 50 and received 100 give 50, shown as
            ' "找零:50.00".
            _Zqje = _Skje - _Xsje
        End If
    End Sub
    ''' <summary>
    ''' Shrinks for 11 frames (x reaches +22, w reaches -44), grows for 21 (x reaches -20), then
    ''' shrinks for 11 (x ends at +2). The final call snaps back to the unshifted frame.
    ''' </summary>
    Private Sub ShowBottomDh2(ByVal iT As Int16)
        Dim i As Int32 = 0
        Dim x As Int16 = 0, y As Int16 = 0, w As Int16 = 0, h As Int16 = 0
        Dim j As Int32 = 0
        Dim c As Int32 = 0
        For j = 0 To 10
            x = x + 2
            y = y + 2
            w = w - 4
            h = h - 4
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        For i = 0 To 20
            x = x - 2
            y = y - 2
            w = w + 4
            h = h + 4
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        For c = 0 To 10
            x = x + 2
            y = y + 2
            w = w - 4
            h = h - 4
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
        End If
    End Sub
    ''' <summary>
    ''' Single pulse: the text grows symmetrically, since x moves -2 while w grows +4, and then
    ''' returns. It ends on an unshifted frame.
    ''' </summary>
    Public Sub ShowBottomDh6(ByVal iT As Int16)
        Dim i As Int32 = 0
        Dim x As Int16 = 0, y As Int16 = 0, w As Int16 = 0, h As Int16 = 0
        Dim j As Int32 = 0

        ' With iSpeed 10, the offsets reach x = y = -22 and w = h = +44, and the second loop
        ' brings them back to exactly 0.
        For j = 0 To iSpeed
            x = x - 2
            y = y - 2
            w = w + 4
            h = h + 4
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next

        For i = 0 To iSpeed
            x = x + 2
            y = y + 2
            w = w - 4
            h = h - 4
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
        End If
    End Sub

    ''' <summary>
    ''' Two grow-and-shrink pulses in a row, each phase iSpeed + 1 frames, ending on the unshifted
    ''' frame.
    ''' </summary>
    Public Sub ShowBottomDh1(ByVal iT As Int16)
        Dim i As Int32 = 0
        Dim x As Int16 = 0, y As Int16 = 0, w As Int16 = 0, h As Int16 = 0
        Dim j As Int32 = 0
        Dim c As Int32 = 0
        Dim f As Int32 = 0
        For j = 0 To iSpeed
            x = x - 2
            y = y - 2
            w = w + 4
            h = h + 4
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        For i = 0 To iSpeed
            x = x + 2
            y = y + 2
            w = w - 4
            h = h - 4
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        For c = 0 To iSpeed
            x = x - 2
            y = y - 2
            w = w + 4
            h = h + 4
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        For f = 0 To iSpeed
            x = x + 2
            y = y + 2
            w = w - 4
            h = h - 4
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
        End If
    End Sub
    ''' <summary>
    ''' Wobble: i steps between -5 and +5, shifting the text down by i and widening it by 3*i.
    ''' </summary>
    Private Sub ShowBottomDh3(ByVal iT As Int16)
        Dim i As Int16 = 0
        Dim q As Int16 = 5
        Dim s As String = "-"
        ' With iSpeed 10 there are 21 frames. i falls to -5 and flips direction, climbs to +5 and
        ' flips again, then ends at -1 before the reset draw.
        For j As Int32 = 0 To iSpeed * 2
            If s = "-" Then
                i = i - 1
            Else
                i = i + 1
            End If
            If i = -q Then
                s = "+"
            End If
            If i = q Then
                s = "-"
            End If

            ' Unlike the other animations, this one pauses 10 ms per frame on the calling thread.
            Thread.Sleep(10)
            If iT = 1 Then
                DrawBottom(0, i, i * 3, 0)
            Else
            End If
        Next
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
        End If
    End Sub

    ''' <summary>
    ''' Stretches wide and flat, returns, then squashes narrow and tall, and returns again; offsets
    ''' are back to 0 after the fourth loop.
    ''' </summary>
    Private Sub ShowBottomDh4(ByVal iT As Int16)
        Dim x As Int16 = 0
        Dim y As Int16 = 0
        Dim w As Int16 = 0
        Dim h As Int16 = 0
        Dim sY As Int16 = 1
        Dim sj As Int16 = iSpeed
        ' Per step x -4, y +1, w +8, h -2; with iSpeed 10, after 11 steps x = -44, y = 11, w = 88
        ' and h = -22.
        For j As Int32 = 0 To sj
            x = x - 1 * sY * 4
            y = y + 1 * sY * 1
            w = w + 2 * sY * 4
            h = h - 2 * sY * 1
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        ' The second and third loops apply identical steps: the first undoes the stretch and the
        ' next overshoots into the opposite shape.
        For j As Int32 = 0 To sj
            x = x + 1 * sY * 4
            y = y - 1 * sY * 1
            w = w - 2 * sY * 4
            h = h + 2 * sY * 1
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        For j As Int32 = 0 To sj
            x = x + 1 * sY * 4
            y = y - 1 * sY * 1
            w = w - 2 * sY * 4
            h = h + 2 * sY * 1
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        For j As Int32 = 0 To sj
            x = x - 1 * sY * 4
            y = y + 1 * sY * 1
            w = w + 2 * sY * 4
            h = h - 2 * sY * 1
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
        End If
    End Sub
    ''' <summary>
    ''' Uses a fixed 10 (11 frames per phase) rather than iSpeed, with steps of 1 pixel.
    ''' </summary>
    Private Sub ShowBottomDh5(ByVal iT As Int16)
        Dim x As Int16 = 0
        Dim y As Int16 = 0
        Dim w As Int16 = 0
        Dim h As Int16 = 0
        Dim sY As Int16 = 1
        Dim sj As Int16 = 10

        ' First pair of loops widens while flattening, then undoes it.
        For j As Int32 = 0 To sj
            x = x - 1 * sY * 1
            y = y + 1 * sY * 1
            w = w + 2 * sY * 1
            h = h - 1 * sY * 1
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        For j As Int32 = 0 To sj
            x = x + 1 * sY * 1
            y = y - 1 * sY * 1
            w = w - 2 * sY * 1
            h = h + 1 * sY * 1
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        ' Second pair leaves x and w alone (multiplied by 0), raising the text by up to 11 pixels
        ' while growing its height, then undoes that.
        For j As Int32 = 0 To sj
            x = x + 1 * sY * 0
            y = y - 1 * sY * 1
            w = w - 2 * sY * 0
            h = h + 1 * sY * 1
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next
        For j As Int32 = 0 To sj
            x = x - 1 * sY * 0
            y = y + 1 * sY * 1
            w = w + 2 * sY * 0
            h = h - 1 * sY * 1
            If iT = 1 Then
                DrawBottom(x, y, w, h)
            Else
            End If
        Next

        If iT = 1 Then
            DrawBottom(0, 0, 0, 0)
        Else
        End If
    End Sub
    ''' <summary>
    ''' Repaints redraw the resting frame with no offsets.
    ''' </summary>
    Private Sub PBottom_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawBottom(0, 0, 0, 0)
    End Sub

    Public Sub New()
        InitializeComponent()

        Me._Timer.Enabled = False
        ' 10 ms interval, though only the first tick matters, since DrawNum disables the timer.
        Me._Timer.Interval = 10
        AddHandler Me._Timer.Tick, AddressOf DrawNum
    End Sub
End Class
