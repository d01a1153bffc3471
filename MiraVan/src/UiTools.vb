' Collects WinForms drawing helpers for glow, halo text, drop shadow, fading, grayscale, cropping
' and box blur, plus daily text logging and modal password dialogs. Most image routines copy a
' locked bitmap's bytes into an array, walk them in blue-green-red order with the stride, and copy
' the result back. Glows are built in stages: a solid or outlined rectangle is drawn on a
' key-coloured canvas, spread outward by stamping a copy with the key made transparent, then
' softened either by the byte-level blend in CreateGlowV2 or by GetBlurBitMapV2. GetBlurBitMapV2
' and GetBlurBitMap run four sliding-window passes, alternating row and column, through the
' StartBlur helpers.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Module UiTools

    ''' <summary>
    ''' When it gets past its first check, appends a timestamped line to the day's _List.Log file in
    ''' a Log\yyyyMMdd folder under the application base, creating that folder first. Any failure
    ''' shows a message box and returns without rethrowing.
    ''' </summary>
    Public Sub WriteString(ByVal sText As String)
        If sText <> "..." Then Exit Sub
        Dim LogPath As String = ""
        Dim sw As StreamWriter = Nothing
        Dim sMsg As String = ""
        Dim sLogFile As String = "APP"

        Try

            ' The path is ApplicationBase + "Log\" + day + "\" + day + "_List.Log", where day is
            ' the current date as yyyyMMdd, so each day gets its own folder and file.
            LogPath = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Log\" + Format(DateTime.Now, "yyyyMMdd") + "\" + Format(DateTime.Now, "yyyyMMdd") + "_List.Log"
            If Not Directory.Exists(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Log\" + Format(DateTime.Now, "yyyyMMdd")) Then
                Directory.CreateDirectory(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Log\" + Format(DateTime.Now, "yyyyMMdd"))
            End If

            ' sLogFile is fixed to "APP" in this method, so the writer opens in append mode and
            ' earlier entries in the day's file are kept.
            If sLogFile = "APP" Then
                sw = New StreamWriter(LogPath, True, System.Text.Encoding.Default)
            Else
                sw = New StreamWriter(LogPath, False, System.Text.Encoding.Default)
            End If
            ' WriteLine already ends the line, so the extra vbCrLf leaves a blank line after each
            ' entry.
            sw.WriteLine(DateTime.Now.ToString & ":" & sText & vbCrLf)
        Catch ex As Exception
            MsgBox("WriteString Error!!")
            Exit Sub
        Finally
            ' The Finally closes the writer whether the write succeeded or failed, so the file is
            ' not left open.
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()
                sw = Nothing
            End If
        End Try
    End Sub


    '写日志 ******************************************************************************
    Public Sub WriteError(ByVal oEx As Exception, Optional ByVal sText As String = "")
        ' Appends an exception report to the day's .Log file, which sits in the same dated folder
        ' as the _List.Log file. The report is a separator line, the optional text if it is not
        ' blank, then the time, source, stack trace and message, plus the inner exception's
        ' message and source when there is one, then a closing separator.
        Dim LogPath As String = ""

        Dim sw As StreamWriter = Nothing
        Dim sMsg As String = ""
        Dim sLogFile As String = "APP"

        Try
            LogPath = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Log\" + Format(DateTime.Now, "yyyyMMdd") + "\" + Format(DateTime.Now, "yyyyMMdd") + ".Log"
            If Not Directory.Exists(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Log\" + Format(DateTime.Now, "yyyyMMdd")) Then
                Directory.CreateDirectory(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase + "Log\" + Format(DateTime.Now, "yyyyMMdd"))
            End If
            If sLogFile = "APP" Then
                sw = New StreamWriter(LogPath, True, Text.Encoding.Default)
            Else
                sw = New StreamWriter(LogPath, False, Text.Encoding.Default)
            End If


            ' The separator lines mark the start and end of each report, so reports written on one
            ' day can be told apart in the shared file.
            sMsg = "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
            ' Text that is only whitespace is left out. A caller may pass Nothing for oEx and only
            ' text, and then just the text is written between the separators.
            If sText.Trim <> "" Then sMsg &= sText & vbCrLf

            If Not (oEx Is Nothing) Then
                sMsg &= "[Error:]" & DateTime.Now.ToString & vbCrLf
                sMsg &= "[错误源]" & oEx.Source & vbCrLf
                sMsg &= "[堆栈跟踪]" & oEx.StackTrace & vbCrLf
                sMsg &= "[1级错误描述]" & oEx.Message & vbCrLf
                If Not (oEx.InnerException Is Nothing) Then
                    sMsg &= "[2级错误描述]" & oEx.InnerException.Message & vbCrLf
                    ' The inner exception's Source is checked before ToString is called because
                    ' Source can be Nothing.
                    If Not oEx.InnerException.Source Is Nothing Then
                        sMsg &= "[2级Source]" & oEx.InnerException.Source.ToString & vbCrLf
                    End If
                End If
            End If
            sMsg &= "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbCrLf
            sw.WriteLine(sMsg)
        Catch ex As Exception
            ' If logging itself fails, the details of that failure are shown in a message box
            ' instead of being written. The original exception being reported is not shown.
            sMsg = ""
            If Not (ex Is Nothing) Then
                sMsg &= "[Error:]" & DateTime.Now.ToString & vbCrLf
                sMsg &= "[错误源]" & ex.Source & vbCrLf
                sMsg &= "[堆栈跟踪]" & ex.StackTrace & vbCrLf
                sMsg &= "[1级错误描述]" & ex.Message & vbCrLf
                If Not (ex.InnerException Is Nothing) Then
                    sMsg &= "[2级错误描述]" & ex.InnerException.Message & vbCrLf
                    If Not ex.InnerException.Source Is Nothing Then
                        sMsg &= "[2级Source]" & ex.InnerException.Source.ToString & vbCrLf
                    End If
                End If
            End If
            MsgBox(sMsg)
            Exit Sub
        Finally
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()
                sw = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Shows frmGetPassWord modally with the given title and returns its sPassWord after the dialog
    ''' closes. If an exception occurs, its message is shown and the empty string is returned. The
    ''' form is disposed in every case.
    ''' </summary>
    Public Function GetPassWord(ByVal sTitle As String) As String
        Dim oForm As New frmGetPassWord
        Dim tempStr As String = ""
        Try
            oForm.SetValue(sTitle)
            oForm.ShowDialog()
            tempStr = oForm.sPassWord
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If oForm IsNot Nothing Then
                oForm.Dispose()
            End If
        End Try
        Return tempStr
    End Function

    ''' <summary>
    ''' Works like GetPassWord but uses frmChgPassWord and hands it the current password through
    ''' sOldPassword before the dialog opens. It returns the form's sPassWord, or the empty string
    ''' after an exception.
    ''' </summary>
    Public Function getChgPassword(ByVal sTitle As String, ByVal sOldPassword As String) As String
        Dim oForm As New frmChgPassWord
        Dim tempStr As String = ""
        Try
            oForm.sOldPassword = sOldPassword
            oForm.SetValue(sTitle)
            oForm.ShowDialog()
            tempStr = oForm.sPassWord
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If oForm IsNot Nothing Then
                oForm.Dispose()
            End If
        End Try
        Return tempStr
    End Function


    ''' <summary>
    ''' Copies the pixels under rect into a new bitmap of rect's size, drawing them at 0,0 with no
    ''' scaling, because the source and target rectangles have the same size in pixels. The caller
    ''' owns the returned bitmap. A zero or negative width or height makes the Bitmap constructor
    ''' throw.
    ''' </summary>
    Public Function GetPartOfImage(ByVal oBmp As Bitmap, ByVal rect As System.Drawing.Rectangle) As Bitmap
        Dim bmpOutput As Bitmap = New Bitmap(rect.Width, rect.Height)
        Dim g As Graphics = Graphics.FromImage(bmpOutput)
        g.DrawImage(oBmp, New Rectangle(0, 0, rect.Width, rect.Height), rect, GraphicsUnit.Pixel)
        g.Dispose()
        Return bmpOutput
    End Function
    ''' <summary>
    ''' Builds the rectangle from x, y, w and h and delegates to the Rectangle overload.
    ''' </summary>
    Public Function GetPartOfImage(ByVal oBmp As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Bitmap
        Return GetPartOfImage(oBmp, New Rectangle(x, y, w, h))
    End Function

    ''' <summary>
    ''' 按行截取或者按列截取
    ''' </summary>
    ''' <param name="oBmp"></param>
    ''' <param name="fromxy"></param>
    ''' <param name="wh"></param>
    ''' <param name="FromMode">为Row，为行截取，为COl为列截取</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPartOfImage(ByVal oBmp As Bitmap, ByVal fromxy As Integer, ByVal wh As Integer, Optional ByVal FromMode As String = "COL") As Bitmap
        ' Only the exact upper-case "ROW" cuts a horizontal strip; any other value, including the
        ' default "COL", cuts a vertical strip. For example, fromxy 10 and wh 20 in ROW mode give
        ' Rectangle(0, 10, oBmp.Width, 20), and in COL mode Rectangle(10, 0, 20, oBmp.Height).
        If FromMode = "ROW" Then
            Return GetPartOfImage(oBmp, New Rectangle(0, fromxy, oBmp.Width, wh))
        Else
            Return GetPartOfImage(oBmp, New Rectangle(fromxy, 0, wh, oBmp.Height))
        End If

    End Function

    ''' <summary>
    ''' These are user32 imports. GetDCEx supplies the device context that GetOverGraphics wraps,
    ''' and ReleaseDC is declared beside it for handing a device context back.
    ''' </summary>
    Public Declare Function GetDCEx Lib "user32" (ByVal hwnd As IntPtr, ByVal hrgnclip As IntPtr, ByVal fdwOptions As Integer) As IntPtr
    Public Declare Function ReleaseDC Lib "user32" (ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As Integer


    ''' <summary>
    ''' Renders text with a soft halo and returns a new bitmap. The outline and fill of the text
    ''' path are drawn in haloColor at one fifth scale, that small image is stretched back to full
    ''' size with bicubic interpolation so the halo edges blur, and the same path is then filled at
    ''' full size in foreColor on top. gGraphics is used only to measure the text and is not
    ''' disposed here.
    ''' </summary>
    Public Function halotextOutline(ByVal gGraphics As Graphics, ByVal oSizeF As SizeF, ByVal text As String, ByVal fnt As Font, ByVal haloColor As Color, ByVal foreColor As Color, ByVal OffX As Short, ByVal OFFy As Short) As Bitmap
        Dim path As New GraphicsPath()
        Dim g As Graphics = gGraphics
        Dim textSize As Size = Size.Round(g.MeasureString(text, fnt, oSizeF))
        Dim drawPoint As New Point(5, 5)
        Dim rect As New Rectangle(drawPoint, textSize)
        ' The temporary bitmap is one fifth of the measured size to match the 0.2 scale of the
        ' matrix below. For example, text measuring 100x20 draws its halo into a 20x4 bitmap.
        Dim tempBitmap As New Bitmap(textSize.Width \ 5, textSize.Height \ 5)

        g = Graphics.FromImage(tempBitmap)
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim drawMatrix As New Matrix(0.2F, 0.0F, 0.0F, 0.2F, -0.2F, -0.2F)
        g.Transform = drawMatrix
        Dim tempPath As New GraphicsPath
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        tempPath.AddString(text, fnt.FontFamily, fnt.Style, fnt.Size, rect, sf)
        Using haloPen As New Pen(haloColor, 1), haloBrush As New SolidBrush(haloColor)
            g.DrawPath(haloPen, tempPath)
            g.FillPath(haloBrush, tempPath)
        End Using
        g.Dispose()
        Dim destBitMap As New Bitmap(rect.Width, rect.Height)
        g = Graphics.FromImage(destBitMap)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        ' The stretched halo is drawn six pixels up and left of the text rectangle, which starts
        ' at 5,5. For a 100x20 text the halo image lands at -1,-1 with size 100x20.
        rect.Offset(-6, -6)
        g.DrawImage(tempBitmap, rect)
        Using foreBrush As New SolidBrush(foreColor)
            ' tempPath is still in full-size coordinates, because the 0.2 transform belonged to
            ' the disposed small Graphics, so the crisp text lands on the destination bitmap at
            ' its true size.
            g.FillPath(foreBrush, tempPath)
        End Using
        tempBitmap.Dispose()
        tempPath.Dispose()
        sf.Dispose()
        g.Dispose()
        drawMatrix.Dispose()
        path.Dispose()
        Return destBitMap
    End Function

    ''' <summary>
    ''' Turns the bitmap to grayscale in place by setting each pixel's first three bytes to their
    ''' average. Bytes after the third, such as alpha, are left unchanged. The pixel format must
    ''' have at least three bytes per pixel.
    ''' </summary>
    Public Sub fan_fastV2(ByRef pic As Bitmap)
        Dim r, g, b, Gray As Integer
        Dim mycolor As Color
        Dim i As Integer
        Dim _bmpInfo As BitmapData
        Dim _ptr As IntPtr
        Dim _byte As Integer
        Dim pixSize As Integer
        Dim _rect As Rectangle
        Dim _rgbValues() As Byte
        Dim _cpr = pic.Width
        Dim _rows As Integer = pic.Height
        _rect = New Rectangle(0, 0, _cpr, _rows)
        _bmpInfo = pic.LockBits(_rect, ImageLockMode.ReadWrite, pic.PixelFormat) '加锁
        _ptr = _bmpInfo.Scan0 '扫描首地址
        ' Stride can be wider than Width times pixSize because rows are padded, so the buffer
        ' holds Stride times the row count bytes.
        _byte = _bmpInfo.Stride * _rows ' 为实际所占字节数
        pixSize = Image.GetPixelFormatSize(pic.PixelFormat) \ 8 '位转字节，将位图中的像素单位由位转为字节(bit-byte)；
        ReDim _rgbValues(_byte - 1)
        Dim oldX, oldY As Integer, currentX, currentY As Integer
        Dim newX As Integer, detaX As Integer, detaY As Integer
        Dim k As Integer = 0
        Dim j As Integer = 0


        Runtime.InteropServices.Marshal.Copy(_ptr, _rgbValues, 0, _byte) '从输入指针复制源,结果存放于数组rgbValues中

        newX = 0
        For k = 0 To _rect.Width * _rows - 1
            ' The pixel number k is split into row k \ Width and column k Mod Width, and padding
            ' bytes are never visited. For example, with Width 100, Stride 300 and 3-byte pixels,
            ' k = 205 is row 2, column 5, so i = 600 + 15 = 615.
            i = (k \ _rect.Width) * _bmpInfo.Stride + (k Mod _rect.Width) * pixSize
            r = _rgbValues(i)
            g = _rgbValues(i + 1)
            b = _rgbValues(i + 2)
            ' The division is floating point and the result is rounded into an Integer. For
            ' example, (10 + 20 + 31) / 3 = 20.33 gives 20. Because all three bytes receive the
            ' same value, the red and blue byte order does not matter here.
            Gray = (b + g + r) / 3
            mycolor = Color.FromArgb(Gray, Gray, Gray)
            _rgbValues(i) = mycolor.B
            _rgbValues(i + 1) = mycolor.G
            _rgbValues(i + 2) = mycolor.R
        Next
        ' The edited bytes must be copied back before UnlockBits, or the changes never reach the
        ' bitmap.
        Runtime.InteropServices.Marshal.Copy(_rgbValues, 0, _ptr, _byte)
        pic.UnlockBits(_bmpInfo) '解锁！！！
    End Sub

    ''' <summary>
    ''' 分层绘制的图层画布
    ''' </summary>
    ''' <param name="nHandle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOverGraphics(ByVal nHandle As IntPtr) As Graphics
        ' Gets a device context for the window handle with the given GetDCEx options and wraps it
        ' in a Graphics for drawing over that window. The caller owns the returned Graphics.
        Dim hDC = GetDCEx(nHandle, IntPtr.Zero, &H3 Or &H400)
        Dim g As Graphics = Graphics.FromHdc(hDC)
        Return g
    End Function

    ''' <summary>
    ''' 光线条
    ''' </summary>
    ''' <param name="width"></param>
    ''' <param name="height"></param>
    ''' <param name="LineColor"></param>
    ''' <param name="BackColor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LightLine(ByVal width As Integer, ByVal height As Integer, ByVal LineColor As Color, ByVal BackColor As Color) As Bitmap
        ' Returns a width by height bitmap holding a horizontal gradient that goes from BackColor
        ' at the left edge to LineColor at the middle and back to BackColor at the right edge. For
        ' example, with a width of 200, column 100 is the full LineColor.
        Dim bmp As New Bitmap(width, height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(BackColor)
        Dim mRect As Rectangle = New Rectangle(0, 0, width, height)
        ' Both gradient points lie on the same row, so the colour changes only along x and every
        ' row is identical.
        Dim pp1 As Point = New Point(0, height)
        Dim pp2 As Point = New Point(width, height)
        Dim juBian(2) As Color
        juBian(0) = BackColor
        juBian(1) = LineColor
        juBian(2) = BackColor
        Dim wideData(2) As Single
        wideData(0) = 0F
        wideData(1) = 0.5F
        wideData(2) = 1F
        Dim cb As ColorBlend = New ColorBlend()
        cb.Colors = juBian
        cb.Positions = wideData
        Using beijing As LinearGradientBrush = New LinearGradientBrush(pp1, pp2, LineColor, LineColor)
            ' Setting InterpolationColors replaces the two colours passed to the constructor with
            ' the three-stop blend at positions 0, 0.5 and 1.
            beijing.InterpolationColors = cb
            g.FillRectangle(beijing, mRect)
            beijing.Dispose()
        End Using
        g.Dispose()
        cb = Nothing
        Return bmp
    End Function

    '新发光效果
    ''' <summary>
    ''' 创建发光对象(可溢出)
    ''' </summary>
    ''' <param name="nWidth">宽度</param>
    ''' <param name="nHeight">高度</param>
    ''' <param name="Tcolor">选中透明色(minColor)</param>
    ''' <param name="GlowColor">发光部分主色调(maxColor)</param>
    ''' <param name="iOffset">溢出大小</param>
    ''' <param name="nBlur">模糊度</param>
    ''' <returns></returns>
    Private Function CreateObjectGlow(ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal Tcolor As Color, ByVal GlowColor As Color, ByVal iOffset As Integer, ByVal nBlur As Integer, Optional ByVal nMode As Short = 0, Optional ByVal nLineWidth As Short = 0) _
          As Image
        ' Builds a glow for an nWidth by nHeight rectangle. The shape is drawn in GlowColor on a
        ' Tcolor canvas with a margin of iOffset + nBlur on each side, and then CreateGlowV2
        ' spreads and blends it. nMode 0 fills the rectangle; any other mode draws its outline
        ' with a pen nLineWidth wide.
        Dim poutBitMap As Bitmap
        Dim tBitMap As Bitmap
        ' For nMode 0 or 1, nOver is -1, which shrinks the canvas by one pixel and the outline
        ' rectangle by one. GDI+ outlines cover width + 1 pixels, so a mode 1 outline spans
        ' exactly nWidth pixels. For example, nWidth 100, iOffset 5 and nBlur 11 in mode 0 give a
        ' 131-pixel-wide canvas with the shape starting at 16,16.
        Dim nOver As Short = 0
        If nMode <= 1 Then
            nOver = -1
        End If
        tBitMap = New Bitmap(nWidth + 2 * (iOffset + nBlur) + nOver, nHeight + 2 * (iOffset + nBlur) + nOver, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(tBitMap)
        Dim myBrush = New SolidBrush(GlowColor)
        Dim myPen = New Pen(GlowColor, nLineWidth)
        ' The whole canvas is cleared to Tcolor so that later steps can treat that colour as
        ' transparent and pick out the shape by comparing against it.
        g.Clear(Tcolor) '把整个画布刷成纯色作为透明色
        If nMode = 0 Then
            g.FillRectangle(myBrush, iOffset + nBlur, iOffset + nBlur, nWidth, nHeight)
        Else
            g.DrawRectangle(myPen, iOffset + nBlur, iOffset + nBlur, nWidth + nOver, nHeight + nOver)
        End If
        ' The caller owns the returned bitmap. The canvas and drawing objects are disposed here
        ' after CreateGlowV2 has produced its separate output.
        poutBitMap = CreateGlowV2(tBitMap, Nothing, Tcolor, GlowColor, iOffset, nBlur) '创建等比整体扩大一定像素的图形
        tBitMap.Dispose()
        myBrush.Dispose()
        g.Dispose()
        myPen.Dispose()
        Return poutBitMap
    End Function
    ''' <summary>
    ''' 创建发光对象(可溢出)
    ''' </summary>
    ''' <param name="nWidth">宽度</param>
    ''' <param name="nHeight">高度</param>
    ''' <param name="Tcolor">选中透明色(minColor)</param>
    ''' <param name="GlowColor">发光部分主色调(maxColor)</param>
    ''' <param name="iOffset">溢出大小</param>
    ''' <param name="nBlur">模糊度</param>
    ''' <returns></returns>
    Public Function CreateObjectGlowV2(ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal Tcolor As Color, ByVal GlowColor As Color, ByVal iOffset As Integer, ByVal nBlur As Integer, Optional ByVal nMode As Short = 0, Optional ByVal nLineWidth As Short = 0) _
          As Image
        ' Uses the same canvas and shape as CreateObjectGlow, but spreads the shape with
        ' OffSetImageOk and then softens it with GetBlurBitMapV2 using nBlur as the box size. The
        ' result is a new bitmap owned by the caller. The intermediate spread bitmap is disposed
        ' before returning.
        Dim poutBitMap As Bitmap
        Dim tBitMap As Bitmap
        Dim nOver As Short = 0
        If nMode <= 1 Then
            nOver = -1
        End If
        tBitMap = New Bitmap(nWidth + 2 * (iOffset + nBlur) + nOver, nHeight + 2 * (iOffset + nBlur) + nOver, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(tBitMap)
        Dim myBrush = New SolidBrush(GlowColor)
        Dim myPen = New Pen(GlowColor, nLineWidth)
        g.Clear(Tcolor) '把整个画布刷成纯色作为透明色
        If nMode = 0 Then
            g.FillRectangle(myBrush, iOffset + nBlur, iOffset + nBlur, nWidth, nHeight)
        Else
            g.DrawRectangle(myPen, iOffset + nBlur, iOffset + nBlur, nWidth + nOver, nHeight + nOver)
        End If
        Dim spreadBitMap As Bitmap = OffSetImageOk(tBitMap, Tcolor, iOffset)
        poutBitMap = GetBlurBitMapV2(spreadBitMap, nBlur)
        spreadBitMap.Dispose()
        tBitMap.Dispose()
        myBrush.Dispose()
        g.Dispose()
        myPen.Dispose()
        Return poutBitMap
    End Function
    ''' <summary>
    ''' 稍微扩大原图
    ''' </summary>
    ''' <param name="oImage">原图</param>
    ''' <param name="Tcolor">选中透明色</param>
    ''' <param name="iOffSet">偏移大小</param>
    ''' <returns></returns>
    Private Function OffSetImage(ByVal oImage As Bitmap, ByVal Tcolor As Color, ByVal iOffSet As Short) As Bitmap
        ' Returns a same-size bitmap on which a copy of oImage, with Tcolor made transparent, is
        ' stamped at every whole-pixel shift from -iOffSet to +iOffSet along x and then along y.
        ' This grows the shape by iOffSet pixels in a plus-shaped pattern. Areas that no shifted
        ' copy covers keep the new bitmap's initial content.
        Dim oNewBitMap As Bitmap
        Dim tBitMap As Bitmap
        oNewBitMap = New Bitmap(oImage.Width, oImage.Height, oImage.PixelFormat)
        tBitMap = New Bitmap(oImage)
        '把输出图的背景改成输入图像的透明色
        tBitMap.MakeTransparent(Tcolor)
        Dim g As Graphics = Graphics.FromImage(oNewBitMap)
        ' The x = 0 and y = 0 positions are each drawn by two of the four loops. Because every
        ' copy is drawn on top, repeating a position changes nothing.
        For x As Integer = -iOffSet To 0
            g.DrawImage(tBitMap, x, 0)
        Next
        For x As Integer = 0 To iOffSet
            g.DrawImage(tBitMap, x, 0)
        Next
        For y As Integer = -iOffSet To 0
            g.DrawImage(tBitMap, 0, y)
        Next
        For y As Integer = 0 To iOffSet
            g.DrawImage(tBitMap, 0, y)
        Next
        tBitMap.Dispose()
        Return oNewBitMap
    End Function

    ''' <summary>
    ''' Returns the point on an ellipse centred at x, y, with half-axes width/2 and height/2, at jd
    ''' degrees. Dividing by 57.29577951308232 turns degrees into radians. For example, x = y = 0,
    ''' width = height = 8 and jd = 90 give the point 0,4. CInt rounds each coordinate.
    ''' </summary>
    Private Function GetTyXy(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal jd As Short) As Point
        Dim dx As Single = 0
        Dim dy As Single = 0
        dx = x + (width / 2) * System.Math.Cos(jd / 57.29577951308232)
        dy = y + (height / 2) * System.Math.Sin(jd / 57.29577951308232)
        Return New Point(CInt(dx), CInt(dy))
    End Function


    ''' <summary>
    ''' 替换指定颜色值点为其他颜色的点
    ''' </summary>
    ''' <param name="oImage"></param>
    ''' <param name="ReplaceColor"></param>
    ''' <param name="NewColor"></param>
    ''' <returns></returns>
    Private Function MakeColorToOther(ByVal oImage As Bitmap, ByVal ReplaceColor As Color, ByVal NewColor As Color) As Bitmap
        ' Returns a clone of oImage in which every pixel whose RGB differs from ReplaceColor is
        ' set to NewColor, while pixels equal to ReplaceColor keep their colour. The input is only
        ' read. Both locks must cover the same size and format, since one stride indexes both
        ' buffers.
        Dim oNewMap As Bitmap = oImage.Clone
        Dim rct As New Rectangle(0, 0, oImage.Width, oImage.Height)
        Dim bmpDatat As BitmapData = oNewMap.LockBits(rct, ImageLockMode.ReadWrite, oNewMap.PixelFormat)
        Dim ptr As IntPtr = bmpDatat.Scan0()
        Dim totalBytes = bmpDatat.Stride * oNewMap.Height
        Dim rgbValuest(totalBytes - 1) As Byte
        Dim bmpData As BitmapData = oImage.LockBits(rct, ImageLockMode.ReadWrite, oImage.PixelFormat)
        Dim ptrtemp As IntPtr = bmpData.Scan0()
        Dim totalBytes1 = bmpData.Stride * oImage.Height
        Dim rgbValuest1(totalBytes1 - 1) As Byte
        Dim pixSize As Integer = Image.GetPixelFormatSize(oNewMap.PixelFormat) \ 8
        Marshal.Copy(ptr, rgbValuest, 0, totalBytes)
        Marshal.Copy(ptrtemp, rgbValuest1, 0, totalBytes1)
        Dim startY = 0
        Dim rowIndex As Int32 = 0
        Dim colIndex As Int32 = 0
        Dim centerColor As Color
        Dim iR As Byte
        Dim iG As Byte
        Dim iB As Byte
        For y = 0 To oImage.Height - 1
            startY = 0
            For x = 0 To oImage.Width - 1
                ' colIndex holds the byte offset of the row and startY holds the byte offset
                ' within the row. Their sum is the first of the pixel's blue, green and red bytes.
                rowIndex = colIndex + startY
                iB = rgbValuest1(rowIndex)
                iG = rgbValuest1(rowIndex + 1)
                iR = rgbValuest1(rowIndex + 2)
                ' Or makes a pixel count as different when any one channel differs. For example,
                ' with ReplaceColor 0,0,0, a pixel 0,0,1 is recoloured and a pixel 0,0,0 is kept.
                If iR <> ReplaceColor.R Or iG <> ReplaceColor.G Or iB <> ReplaceColor.B Then
                    rgbValuest(rowIndex) = NewColor.B
                    rgbValuest(rowIndex + 1) = NewColor.G
                    rgbValuest(rowIndex + 2) = NewColor.R
                End If
                startY += pixSize
            Next
            colIndex += bmpDatat.Stride
        Next
        Marshal.Copy(rgbValuest, 0, ptr, totalBytes)
        oNewMap.UnlockBits(bmpDatat)
        rgbValuest = Nothing
        bmpDatat = Nothing
        oImage.UnlockBits(bmpData)
        rgbValuest1 = Nothing
        bmpData = Nothing
        Return oNewMap
    End Function

    ''' <summary>
    ''' Spreads the shape like OffSetImage but more evenly. A transparent-keyed copy is stamped at
    ''' 361 points, one per degree, on a circle of radius iOffSet/2 computed by GetTyXy. For
    ''' example, iOffSet 8 stamps at 4,0, at 0,4 and so on, so edges grow by about four pixels in
    ''' every direction.
    ''' </summary>
    Private Function OffSetImageOk(ByVal oImage As Bitmap, ByVal Tcolor As Color, ByVal iOffSet As Short) As Bitmap
        Dim oNewBitMap As Bitmap
        Dim tBitMap As Bitmap
        oNewBitMap = New Bitmap(oImage.Width, oImage.Height, oImage.PixelFormat)
        tBitMap = New Bitmap(oImage)
        '把输出图的背景改成输入图像的透明色
        tBitMap.MakeTransparent(Tcolor)
        Dim g As Graphics = Graphics.FromImage(oNewBitMap)
        Dim i As Short = 0
        For i = 0 To 360
            Dim daos As Point = GetTyXy(0, 0, iOffSet, iOffSet, i)
            g.DrawImage(tBitMap, daos.X, daos.Y)
        Next
        g.Dispose()
        tBitMap.Dispose()
        Return oNewBitMap
    End Function


    ''' <summary>
    ''' 创建等比整体扩大一定像素的图形
    ''' </summary>
    ''' <param name="oImage">原图</param>
    ''' <param name="transparentColor">透明色</param>
    ''' <param name="iOffSet">扩大大小</param>
    ''' <returns></returns>
    Private Function CreateGlowV2(ByVal oImage As Bitmap, ByVal oZdColorImage As Bitmap, ByVal transparentColor As Color, ByVal glowColor As Color, ByVal iOffSet As Short, Optional ByVal iBlur As Short = 11) As Bitmap
        ' Combines three byte buffers that share one size and pixel format: oImage, a spread copy
        ' of the shape, and an output that starts as a drawing of the spread copy. First each
        ' interior output pixel gets the box average of the spread copy, and then pixels that are
        ' not transparent in oImage are overwritten with a blend of oImage and the spread copy.
        ' When oZdColorImage is given, it is spread instead of oImage.
        Dim RectAngle As New Rectangle(0, 0, oImage.Width, oImage.Height)
        Dim rowStart As Integer = 0
        Dim colStart As Integer = 0
        Dim rowIndex As Integer = 0
        Dim glowR As Byte = glowColor.R
        Dim glowG As Byte = glowColor.G
        Dim glowB As Byte = glowColor.B
        Dim offsetBitMap As Bitmap
        If oZdColorImage Is Nothing Then
            ' Offsets of three or less use the shift-based OffSetImage, and larger offsets use the
            ' circular OffSetImageOk.
            If iOffSet <= 3 Then
                offsetBitMap = OffSetImage(oImage, transparentColor, iOffSet)
            Else
                offsetBitMap = OffSetImageOk(oImage, transparentColor, iOffSet)
            End If
        Else
            If iOffSet <= 3 Then
                offsetBitMap = OffSetImage(oZdColorImage, transparentColor, iOffSet)
            Else
                offsetBitMap = OffSetImageOk(oZdColorImage, transparentColor, iOffSet)
            End If
        End If
        Dim bmpDatat As BitmapData = oImage.LockBits(RectAngle, ImageLockMode.ReadWrite, oImage.PixelFormat)
        Dim ptr As IntPtr = bmpDatat.Scan0()
        Dim totalBytes = bmpDatat.Stride * oImage.Height
        Dim rgbValuest(totalBytes - 1) As Byte
        Dim pixSize As Integer = Image.GetPixelFormatSize(oImage.PixelFormat) \ 8
        Marshal.Copy(ptr, rgbValuest, 0, totalBytes)
        ' The spread bitmap is unlocked as soon as its bytes are copied, because it is drawn into
        ' toImage next, which cannot happen while it is locked.
        Dim bmpData As BitmapData = offsetBitMap.LockBits(RectAngle, ImageLockMode.ReadWrite, offsetBitMap.PixelFormat)
        Dim ptrtemp As IntPtr = bmpData.Scan0()
        Dim totalBytes1 = bmpData.Stride * offsetBitMap.Height
        Dim rgbValuest1(totalBytes1 - 1) As Byte
        Marshal.Copy(ptrtemp, rgbValuest1, 0, totalBytes1)
        offsetBitMap.UnlockBits(bmpData)
        Dim toImage As New Bitmap(oImage.Width, oImage.Height, oImage.PixelFormat)
        Dim ng As Graphics = Graphics.FromImage(toImage)
        ng.DrawImage(offsetBitMap, 0, 0)
        ng.Dispose()
        Dim bmpData_Bolder As BitmapData = toImage.LockBits(RectAngle, ImageLockMode.ReadWrite, toImage.PixelFormat)
        Dim ptr_Bolder As IntPtr = bmpData_Bolder.Scan0()
        Dim totalBytes_Bolder = bmpData_Bolder.Stride * toImage.Height
        Dim rgbValuest_bolder(totalBytes_Bolder - 1) As Byte

        Marshal.Copy(ptr_Bolder, rgbValuest_bolder, 0, totalBytes_Bolder)
        '-----------------

        Dim dFenZi, dRatio As Double
        Dim nBlurSize, nHalf As Integer
        Dim arX, arY As Integer
        Dim blurIndex As Integer
        Dim blurRow, blurCol As Integer
        Dim loInt As Integer
        Dim Olx As Integer
        Dim centerOffset As Integer
        nBlurSize = iBlur
        nHalf = nBlurSize >> 1
        loInt = nHalf * pixSize
        ' centerOffset moves from a window's top-left byte to its centre byte. For example, with
        ' iBlur 11 and 3-byte pixels, nHalf = 5, so the centre is 5 rows and 15 bytes further on.
        Olx = nHalf * bmpDatat.Stride
        centerOffset = Olx + loInt
        Dim rr, gg, bb As Integer
        rowStart = 0
        '----------------------------整体模糊------------------
        For arY = nHalf To oImage.Height - nHalf - 1
            colStart = 0
            For arX = nHalf To oImage.Width - nHalf - 1
                rowIndex = rowStart + colStart
                '把透明区域模糊到非透明区域
                If arY >= nHalf And arY < oImage.Height - nHalf And arX >= nHalf And arX < oImage.Width - nHalf Then
                    rr = 0
                    gg = 0
                    bb = 0
                    blurRow = rowStart
                    ' The window is 2 * nHalf + 1 pixels on each side. For the default iBlur of 11
                    ' that is 11x11, or 121 samples, which matches the divisor nBlurSize *
                    ' nBlurSize.
                    For blurY As Integer = -nHalf To nHalf
                        blurCol = colStart
                        For blurX As Integer = -nHalf To nHalf
                            '计算平均值
                            blurIndex = blurRow + blurCol
                            rr += rgbValuest1(blurIndex)
                            gg += rgbValuest1(blurIndex + 1)
                            bb += rgbValuest1(blurIndex + 2)
                            blurCol += pixSize
                        Next
                        blurRow += bmpDatat.Stride
                    Next
                    ' Dividing by the sample count gives a Double that CByte rounds to the nearest
                    ' byte.
                    rgbValuest_bolder(rowIndex + centerOffset) = CByte(rr / (nBlurSize * nBlurSize))
                    rgbValuest_bolder(rowIndex + 1 + centerOffset) = CByte(gg / (nBlurSize * nBlurSize))
                    rgbValuest_bolder(rowIndex + 2 + centerOffset) = CByte(bb / (nBlurSize * nBlurSize))
                End If
                colStart += pixSize
            Next
            rowStart += bmpDatat.Stride
        Next

        rowStart = 0
        dFenZi = 1.0
        Dim cStart, dNum, dGrayValue As Double

        ' dGrayValue is the glow colour's mean channel value. For example, pure red 255,0,0 gives
        ' 85.
        dGrayValue = (CInt(glowR) + glowG + glowB) / 3

        For arY = 0 To oImage.Height - 1
            colStart = 0
            For arX = 0 To oImage.Width - 1
                rowIndex = rowStart + colStart
                If rgbValuest(rowIndex + 2) <> transparentColor.R Or rgbValuest(rowIndex + 1) <> transparentColor.G Or rgbValuest(rowIndex) <> transparentColor.B Then
                    cStart = (CInt(rgbValuest(rowIndex)) + rgbValuest(rowIndex + 1) + rgbValuest(rowIndex + 2)) / 3
                    ' dNum measures how far the pixel is from white compared with how far the glow
                    ' colour is from white. Because both differences are zero or negative, dNum is
                    ' never negative, and the clamp limits it to 0.5. For example, a pixel equal
                    ' to pure red gives 85 - 255 over 85 - 255, which is 1, clamped to 0.5. A
                    ' white pixel gives 0.
                    dNum = (cStart - 255) / (dGrayValue - 255)
                    If System.Math.Abs(dNum) > 0.5 Then dNum = 0.5 * (System.Math.Abs(dNum) / dNum)
                    ' A white glow colour would make the denominator zero, so dRatio is set to 0
                    ' in that case and the original pixel is kept unchanged.
                    If dGrayValue = 255 Then dRatio = 0 Else dRatio = dFenZi * dNum

                    Dim g1, r1, b1 As Byte
                    ' dRatio weights the spread copy's byte and 1 - dRatio weights the original's
                    ' byte, and each byte position is blended with the same position. With dRatio
                    ' 0.5, a byte pair of 200 and 100 gives 150.
                    r1 = dRatio * rgbValuest1(rowIndex) + (1 - dRatio) * rgbValuest(rowIndex)
                    g1 = dRatio * rgbValuest1(rowIndex + 1) + (1 - dRatio) * rgbValuest(rowIndex + 1)
                    b1 = dRatio * rgbValuest1(rowIndex + 2) + (1 - dRatio) * rgbValuest(rowIndex + 2)

                    rgbValuest_bolder(rowIndex) = r1
                    rgbValuest_bolder(rowIndex + 1) = g1
                    rgbValuest_bolder(rowIndex + 2) = b1
                End If
                colStart += pixSize
            Next
            rowStart += bmpDatat.Stride
        Next

        ' Only the output buffer is written back. oImage and the spread bitmap keep their pixels,
        ' and the caller owns toImage.
        Marshal.Copy(rgbValuest_bolder, 0, ptr_Bolder, totalBytes_Bolder)
        toImage.UnlockBits(bmpData_Bolder)
        oImage.UnlockBits(bmpDatat)
        rgbValuest = Nothing
        rgbValuest_bolder = Nothing
        rgbValuest1 = Nothing
        Return toImage
    End Function

    ''' <summary>
    ''' Chooses the side on which DropShadow shows the shadow. ARound puts the image in the middle
    ''' of a canvas that is ShadowDistance larger on every side.
    ''' </summary>
    Public Enum ShadowDirections
        TOP_RIGHT = 1
        BOTTOM_RIGHT = 2
        BOTTOM_LEFT = 3
        TOP_LEFT = 4
        ARound = 5
    End Enum

    ''' <summary>
    ''' Replaces SourceImage with a new bitmap showing the image over a soft shadow on a
    ''' BackgroundColor canvas. The previous bitmap is not disposed here, so it stays the caller's
    ''' to dispose. When SourceImage is Nothing, nothing happens. On any exception the temporary
    ''' objects are disposed, the exception is not rethrown, and SourceImage is left as it was.
    ''' </summary>
    Public Sub DropShadow(ByRef SourceImage As Bitmap, ByVal ShadowColor As Color, ByVal BackgroundColor As Color, Optional ByVal ShadowDirection As ShadowDirections = UiTools.ShadowDirections.BOTTOM_RIGHT, Optional ByVal ShadowOpacity As Integer = 190, Optional ByVal ShadowSoftness As Integer = 4, Optional ByVal ShadowDistance As Integer = 5, Optional ByVal ShadowRoundedEdges As Boolean = True)

        Dim oShadowBitmap As Bitmap = Nothing
        Dim oShadow2Bitmap As Bitmap = Nothing
        Dim oShadowGraphics As Graphics = Nothing
        Dim iShadowHeight, iShadowWidth, iShadow2Height, iShadow2Width As Integer

        Try
            If Not (SourceImage Is Nothing) Then
                ' Out-of-range inputs are clamped: opacity to 0 through 255, softness to 1 through
                ' 30, and distance to 1 through 50. Transparent colours are replaced with black
                ' for the shadow and white for the background.
                If (ShadowOpacity < 0) Then ShadowOpacity = 0
                If (ShadowOpacity > 255) Then ShadowOpacity = 255
                If ShadowSoftness < 1 Then ShadowSoftness = 1
                If ShadowSoftness > 30 Then ShadowSoftness = 30
                If (ShadowDistance < 1) Then ShadowDistance = 1
                If (ShadowDistance > 50) Then ShadowDistance = 50
                If (ShadowColor = Color.Transparent) Then ShadowColor = Color.Black
                If (BackgroundColor = Color.Transparent) Then BackgroundColor = Color.White

                Dim YYsnum As Short = 1
                If ShadowDirection = UiTools.ShadowDirections.ARound Then YYsnum = 2 Else YYsnum = 1
                '先生成经过模糊效果作用后的背景阴影图像S
                iShadowWidth = CInt((SourceImage.Width + (YYsnum - 1) * ShadowDistance) / ShadowSoftness)
                iShadowHeight = CInt((SourceImage.Height + (YYsnum - 1) * ShadowDistance) / ShadowSoftness)

                oShadowBitmap = New Bitmap(iShadowWidth, iShadowHeight)
                oShadowGraphics = Graphics.FromImage(oShadowBitmap)
                oShadowGraphics.Clear(Color.Transparent)
                oShadowGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                oShadowGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

                Dim iOffset As Integer = 0
                ' With rounded edges, the small fill starts one pixel in. After stretching, that
                ' gap becomes a soft margin about ShadowSoftness pixels wide at the top left.
                If ShadowRoundedEdges Then iOffset = 1
                '先用背景阴影颜色填充
                If ShadowDirection = UiTools.ShadowDirections.ARound Then
                    oShadowGraphics.FillRectangle(New SolidBrush(Color.FromArgb(ShadowOpacity, ShadowColor)), iOffset, iOffset, iShadowWidth - (2 * iOffset), iShadowHeight - (2 * iOffset))
                Else
                    oShadowGraphics.FillRectangle(New SolidBrush(Color.FromArgb(ShadowOpacity, ShadowColor)), iOffset, iOffset, iShadowWidth, iShadowHeight)
                End If

                '释放Graphics
                oShadowGraphics.Dispose()
                '前面已经把'小图片'放大到'大图片',现在把'大图片'变成阴影图片,把图片整体颜色变为背景颜色
                iShadow2Width = SourceImage.Width + (YYsnum * ShadowDistance)
                iShadow2Height = SourceImage.Height + (YYsnum * ShadowDistance)
                oShadow2Bitmap = New Bitmap(iShadow2Width, iShadow2Height)
                oShadowGraphics = Graphics.FromImage(oShadow2Bitmap)
                oShadowGraphics.Clear(BackgroundColor)
                oShadowGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                oShadowGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

                '把S图片及边缘被上色的整个画到背景图像上
                If ShadowDirection = UiTools.ShadowDirections.ARound Then
                    oShadowGraphics.DrawImage(oShadowBitmap, New Rectangle(0, 0, iShadow2Width, iShadow2Height), 0, 0, oShadowBitmap.Width, oShadowBitmap.Height, GraphicsUnit.Pixel)
                Else
                    oShadowGraphics.DrawImage(oShadowBitmap, New Rectangle(0, 0, iShadow2Width, iShadow2Height), 0, 0, oShadowBitmap.Width, oShadowBitmap.Height, GraphicsUnit.Pixel)
                End If

                ' The shadow is laid out for the bottom-right case. The other directions flip the
                ' canvas to move the shadow, then draw the image where the shadow is hidden. For
                ' example, TOP_LEFT rotates the canvas by 180 degrees and draws the image at
                ' distance,distance. Each flipping branch disposes its Graphics first and opens a
                ' new one on the flipped bitmap.
                Select Case ShadowDirection
                    Case UiTools.ShadowDirections.TOP_RIGHT
                        oShadowGraphics.Dispose()
                        oShadow2Bitmap.RotateFlip(RotateFlipType.Rotate180FlipX)
                        oShadowGraphics = Graphics.FromImage(oShadow2Bitmap)
                        oShadowGraphics.DrawImage(SourceImage, New Rectangle(0, ShadowDistance, SourceImage.Width, SourceImage.Height), 0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel)
                    Case UiTools.ShadowDirections.BOTTOM_RIGHT
                        oShadowGraphics.DrawImage(SourceImage, New Rectangle(0, 0, SourceImage.Width, SourceImage.Height), 0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel)
                    Case UiTools.ShadowDirections.BOTTOM_LEFT
                        oShadowGraphics.Dispose()
                        oShadow2Bitmap.RotateFlip(RotateFlipType.RotateNoneFlipX)
                        oShadowGraphics = Graphics.FromImage(oShadow2Bitmap)
                        oShadowGraphics.DrawImage(SourceImage, New Rectangle(ShadowDistance, 0, SourceImage.Width, SourceImage.Height), 0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel)
                    Case UiTools.ShadowDirections.TOP_LEFT
                        oShadowGraphics.Dispose()
                        oShadow2Bitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
                        oShadowGraphics = Graphics.FromImage(oShadow2Bitmap)
                        oShadowGraphics.DrawImage(SourceImage, New Rectangle(ShadowDistance, ShadowDistance, SourceImage.Width, SourceImage.Height), 0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel)
                    Case (UiTools.ShadowDirections.ARound)
                        oShadowGraphics.Dispose()
                        oShadow2Bitmap.RotateFlip(RotateFlipType.RotateNoneFlipNone)
                        oShadowGraphics = Graphics.FromImage(oShadow2Bitmap)
                        oShadowGraphics.DrawImage(SourceImage, New Rectangle(ShadowDistance, ShadowDistance, SourceImage.Width, SourceImage.Height), 0, 0, SourceImage.Width, SourceImage.Height, GraphicsUnit.Pixel)
                End Select

                oShadowGraphics.Dispose()
                oShadowGraphics = Nothing

                oShadowBitmap.Dispose()
                oShadowBitmap = Nothing

                ' A copy is made so that the new SourceImage does not depend on oShadow2Bitmap,
                ' which is disposed on the next line.
                SourceImage = New Bitmap(oShadow2Bitmap)
                oShadow2Bitmap.Dispose()
                oShadow2Bitmap = Nothing
            End If
        Catch ex As Exception
            If Not (oShadowGraphics Is Nothing) Then
                oShadowGraphics.Dispose()
                oShadowGraphics = Nothing
            End If
            If Not (oShadowBitmap Is Nothing) Then
                oShadowBitmap.Dispose()
                oShadowBitmap = Nothing
            End If
            If Not (oShadow2Bitmap Is Nothing) Then
                oShadow2Bitmap.Dispose()
                oShadow2Bitmap = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Works like halotextOutline but lets the caller choose the text alignment and the halo shift.
    ''' With Far alignment the layout rectangle is eight pixels narrower, and that narrower width
    ''' also sets the output bitmap's width. The stretched halo is shifted by OffX and OFFy before
    ''' the crisp text is filled on top.
    ''' </summary>
    Public Function halotextV2(ByVal gGraphics As Graphics, ByVal oSizeF As SizeF, ByVal text As String, ByVal fnt As Font, ByVal haloColor As Color, ByVal foreColor As Color, ByVal OffX As Short, ByVal OFFy As Short, Optional ByVal SA As StringAlignment = Drawing.StringAlignment.Near) As Bitmap
        Dim path As New GraphicsPath()
        Dim g As Graphics = gGraphics
        Dim textSize As Size = Size.Round(g.MeasureString(text, fnt, oSizeF))
        Dim drawPoint As New Point(5, 5)
        Dim rect As New Rectangle(drawPoint, textSize)
        ' Width and height are both divided by 5 to match the 0.2 scale of the matrix.
        Dim tempBitmap As New Bitmap(textSize.Width \ 5, textSize.Height \ 5)

        Dim myPen As New Pen(haloColor, 1)
        Dim halBr As New SolidBrush(haloColor)
        Dim txtBr As New SolidBrush(foreColor)

        If SA = Drawing.StringAlignment.Far Then
            rect.Width = rect.Width - 8
        End If
        g = Graphics.FromImage(tempBitmap)
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim drawMatrix As New Matrix(0.2F, 0.0F, 0.0F, 0.2F, -0.2F, -0.2F)
        g.Transform = drawMatrix
        Dim tempPath As New GraphicsPath
        Dim sf As New StringFormat
        sf.Alignment = SA
        tempPath.AddString(text, fnt.FontFamily, fnt.Style, fnt.Size, rect, sf)
        g.DrawPath(myPen, tempPath)
        g.FillPath(halBr, tempPath)
        g.Dispose()
        Dim destBitMap As New Bitmap(rect.Width, rect.Height)
        g = Graphics.FromImage(destBitMap)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.InterpolationMode = InterpolationMode.HighQualityBicubic

        ' The shift moves only the halo image. tempPath keeps its coordinates, so the foreground
        ' text is not moved.
        rect.Offset(OffX, OFFy)
        g.DrawImage(tempBitmap, rect)
        g.FillPath(txtBr, tempPath)
        tempBitmap.Dispose()

        tempPath.Dispose()
        sf.Dispose()

        myPen.Dispose()
        halBr.Dispose()
        txtBr.Dispose()
        drawMatrix.Dispose()
        g.Dispose()
        drawMatrix.Dispose()
        path.Dispose()
        Return destBitMap
    End Function

    ''' <summary>
    ''' Returns a copy of oImage whose alpha channel is multiplied by nAlpha, while red, green and
    ''' blue pass through unchanged. With the default of 0.5, an opaque pixel becomes about half
    ''' transparent. The caller owns the result, and oImage is only read.
    ''' </summary>
    Public Function AlphaImage(ByVal oImage As Bitmap, Optional ByVal nAlpha As Single = 0.5F) As Bitmap
        '创建一张位图.大小与原图片相同
        Dim bmpOutput As New Bitmap(oImage.Width, oImage.Height)
        '创建画图类,用于在bmpOutput上作画
        Dim g As Graphics = Graphics.FromImage(bmpOutput)
        '创建一个颜色矩阵.改变其值,就可以改变图片的色彩空间.应该能找到各种滤镜效果实现的颜色矩阵模式,
        ''也可以推断从 ColorMatrix ColorMatrix=new ColorMatrix(new float [][]{})创建的默认颜色矩阵是多少,
        '然后改变在默认情况下能得到的颜色值,以达到更佳的效果.
        Dim cm As ColorMatrix = New ColorMatrix(New Single()() {New Single() {1.0F, 0, 0, 0, 0}, _
                                                                       New Single() {0, 1.0F, 0, 0, 0}, _
                                                                       New Single() {0, 0, 1.0F, 0, 0}, _
                                                                       New Single() {0, 0, 0, nAlpha, 0}, _
                                                                       New Single() {0, 0, 0, 0, 1.0F}})
        '创建图形图片属性(ImageAttribute),用于设置相应的属性
        Dim ia As ImageAttributes = New ImageAttributes()
        '根据颜色矩阵设置图片的颜色矩阵
        ia.SetColorMatrix(cm, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
        '作画:从原图片中复制矩形区域(和目标矩形相同大小),矩形区域中的所有像素按照颜色矩阵信息指定新的像素信息,画到目标图片上 

        g.DrawImage(oImage, New Rectangle(0, 0, oImage.Width, oImage.Height), 0, 0, oImage.Width, oImage.Height, GraphicsUnit.Pixel, ia)
        '画的信息都在bmpOutput中,所以画图类就不需要了.但是这个画图类是和原图片关联的(虽然关联的原图片对象我们没有传递任何引用参数).如果要回收内存的话,需要先回收画图类对象,才能回收原图片对象
        g.Dispose()
        Return bmpOutput
    End Function

    ''' <summary>
    ''' Splits sStr on commas and returns the sum of the parts, each parsed with Val, which reads a
    ''' part with no leading number as 0. For example, "10,20,30" returns 60.
    ''' </summary>
    Private Function GetAverage(ByVal sStr As String) As Single
        Dim nSum As Single
        Dim sValues() As String
        sValues = sStr.Split(","c)
        nSum = 0
        For Each sValue As String In sValues
            nSum += Val(sValue)
        Next
        Return nSum
    End Function

    ''' <summary>
    ''' Returns the part at index IRgb of the comma-separated string, parsed with Val. For example,
    ''' "10,20,30" with IRgb 1 returns 20. An index past the last part throws.
    ''' </summary>
    Private Function GetAverageRGB(ByVal sStr As String, ByVal IRgb As Short) As Single
        Dim nSum As Single
        Dim sValues() As String
        sValues = sStr.Split(","c)
        nSum = 0
        nSum += Val(sValues(IRgb))
        Return nSum
    End Function

    ''' <summary>
    ''' Copies every pixel of oImage whose colour is not Tcolor onto BlurBitMap in place, leaving
    ''' BlurBitMap's other pixels untouched. Both bitmaps must have the same size and pixel format,
    ''' because one rectangle, one stride and one byte count are used for both.
    ''' </summary>
    Private Sub DrawTBitMap(ByRef BlurBitMap As Bitmap, ByVal oImage As Bitmap, ByVal Tcolor As Color)
        Dim RectAngle As New Rectangle(0, 0, BlurBitMap.Width, BlurBitMap.Height)
        Dim bmpDatat As BitmapData = oImage.LockBits(RectAngle, ImageLockMode.ReadWrite, oImage.PixelFormat)
        Dim ptr As IntPtr = bmpDatat.Scan0()
        Dim totalBytes = bmpDatat.Stride * oImage.Height
        Dim rgbValuest(totalBytes - 1) As Byte
        Marshal.Copy(ptr, rgbValuest, 0, totalBytes)
        Dim bmpData As BitmapData = BlurBitMap.LockBits(RectAngle, ImageLockMode.ReadWrite, BlurBitMap.PixelFormat)
        Dim ptrtemp As IntPtr = bmpData.Scan0()
        Dim totalBytes1 = bmpData.Stride * BlurBitMap.Height
        Dim rgbValuest1(totalBytes - 1) As Byte
        Marshal.Copy(ptrtemp, rgbValuest1, 0, totalBytes1)
        Dim centerIndex As Int32 = 0
        Dim rowIndex As Int32 = 0
        Dim colIndex As Int32 = 0
        Dim pixSize As Integer = Image.GetPixelFormatSize(BlurBitMap.PixelFormat) \ 8

        colIndex = 0
        For y = 0 To oImage.Height - 1
            rowIndex = 0
            For x = 0 To oImage.Width - 1
                centerIndex = colIndex + rowIndex
                ' Bytes are stored as blue, green, red, so byte +2 is compared with R and byte 0
                ' with B.
                If rgbValuest(centerIndex + 2) <> Tcolor.R Or rgbValuest(centerIndex + 1) <> Tcolor.G Or rgbValuest(centerIndex) <> Tcolor.B Then
                    rgbValuest1(centerIndex) = rgbValuest(centerIndex)
                    rgbValuest1(centerIndex + 1) = rgbValuest(centerIndex + 1)
                    rgbValuest1(centerIndex + 2) = rgbValuest(centerIndex + 2)
                End If
                rowIndex += pixSize
            Next
            colIndex += bmpDatat.Stride
        Next
        Marshal.Copy(rgbValuest1, 0, ptrtemp, totalBytes1)
        BlurBitMap.UnlockBits(bmpData)
        oImage.UnlockBits(bmpDatat)
    End Sub

    ''' <summary>
    ''' 灰度平均移动
    ''' </summary>
    ''' <param name="arrInput"></param>
    ''' <param name="intWidth"></param>
    ''' <param name="intHeight"></param>
    ''' <param name="intBoxWidth"></param>
    ''' <param name="intBoxHeight"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function StartBlur_Y(ByVal arrInput(,) As Integer, _
                                 ByVal intWidth As Integer, ByVal intHeight As Integer, _
                                 ByVal intBoxWidth As Integer, ByVal intBoxHeight As Integer) As Integer(,)
        ' Box-averages each row horizontally with a sliding sum. The first intBoxWidth values are
        ' summed, and each step then drops column x and adds column x + intBoxWidth, wrapping at
        ' the row end. intBoxWidth must not exceed intWidth.
        Dim outArr(intWidth - 1, intHeight - 1) As Integer
        For y As Integer = 0 To intHeight - 1 Step 1
            Dim suma As Single = 0
            For x As Integer = 0 To intBoxWidth - 1 Step 1
                suma += arrInput(x, y)
            Next
            For x As Integer = 0 To intWidth - 1 Step 1
                ' The mean of columns x through x + box - 1 is stored in their middle column, so
                ' the window is centred. For example, with width 10 and box 7, the mean of columns
                ' 0 to 6 goes to column 3. At x = 9 the window wraps around to columns 9 and 0
                ' through 5, and the mean goes to column 2, so the left and right edges mix.
                outArr((x + Int(intBoxWidth / 2)) Mod intWidth, y) = CInt(suma / intBoxWidth)
                suma -= arrInput(x, y)
                suma += arrInput((x + intBoxWidth) Mod intWidth, y)
            Next
        Next
        Return outArr
    End Function

    ''' <summary>
    ''' Does the same as StartBlur_Y down each column instead of along each row, wrapping from the
    ''' bottom back to the top. intBoxHeight must not exceed intHeight.
    ''' </summary>
    Friend Function StartBlur_X(ByVal arrInput(,) As Integer, _
                                 ByVal intWidth As Integer, ByVal intHeight As Integer, _
                                 ByVal intBoxWidth As Integer, ByVal intBoxHeight As Integer) As Integer(,)
        Dim outArr(intWidth - 1, intHeight - 1) As Integer
        For x As Integer = 0 To intWidth - 1 Step 1
            Dim suma As Single = 0
            For y As Integer = 0 To intBoxHeight - 1 Step 1
                suma += arrInput(x, y)
            Next
            For y As Integer = 0 To intHeight - 1 Step 1
                outArr(x, (y + Int(intBoxHeight / 2)) Mod intHeight) = CInt(suma / intBoxHeight)
                suma -= arrInput(x, y)
                suma += arrInput(x, (y + intBoxHeight) Mod intHeight)
            Next
        Next
        Return outArr
    End Function


    '横向扫描的均值模糊
    Friend Function StartBlur_YV2(ByVal arrInput(,) As Color, _
                                 ByVal intWidth As Integer, ByVal intHeight As Integer, _
                                 ByVal intBoxWidth As Integer, ByVal intBoxHeight As Integer) As Color(,)
        ' Does the horizontal sliding-window average of StartBlur_Y separately on the R, G and B
        ' values of a Color array. Color.FromArgb with three values gives alpha 255, so every
        ' output pixel is opaque.
        Dim outArr(intWidth - 1, intHeight - 1) As Color
        Dim fR, fG, FB As Single
        For y As Integer = 0 To intHeight - 1 Step 1
            fR = 0
            fG = 0
            FB = 0
            For x As Integer = 0 To intBoxWidth - 1 Step 1
                fR += arrInput(x, y).R
                fG += arrInput(x, y).G
                FB += arrInput(x, y).B
            Next
            For x As Integer = 0 To intWidth - 1 Step 1
                ' Each average of values from 0 to 255 stays in that range, so FromArgb does not
                ' throw. For example, with a box of 7, seven reds of 70 sum to 490, and 490 / 7
                ' gives 70.
                outArr((x + Int(intBoxWidth / 2)) Mod intWidth, y) = Color.FromArgb(CInt(fR / intBoxWidth), CInt(fG / intBoxWidth), CInt(FB / intBoxWidth))
                fR -= arrInput(x, y).R
                fG -= arrInput(x, y).G
                FB -= arrInput(x, y).B
                fR += arrInput((x + intBoxWidth) Mod intWidth, y).R
                fG += arrInput((x + intBoxWidth) Mod intWidth, y).G
                FB += arrInput((x + intBoxWidth) Mod intWidth, y).B
            Next
        Next
        Return outArr
    End Function

    ''' <summary>
    ''' Does the vertical sliding-window average on Color arrays, wrapping from the bottom to the
    ''' top. GetBlurBitMapV2 passes the same box size for both the width and the height arguments.
    ''' </summary>
    Friend Function StartBlur_XV2(ByVal arrInput(,) As Color, _
                                 ByVal intWidth As Integer, ByVal intHeight As Integer, _
                                 ByVal intBoxWidth As Integer, ByVal intBoxHeight As Integer) As Color(,)
        Dim outArr(intWidth - 1, intHeight - 1) As Color
        Dim fR, fG, FB As Single
        For x As Integer = 0 To intWidth - 1 Step 1
            fR = 0
            fG = 0
            FB = 0
            For y As Integer = 0 To intBoxHeight - 1 Step 1
                fR += arrInput(x, y).R
                fG += arrInput(x, y).G
                FB += arrInput(x, y).B
            Next
            For y As Integer = 0 To intHeight - 1 Step 1
                outArr(x, (y + Int(intBoxHeight / 2)) Mod intHeight) = Color.FromArgb(CInt(fR / intBoxWidth), CInt(fG / intBoxWidth), CInt(FB / intBoxWidth))
                fR -= arrInput(x, y).R
                fG -= arrInput(x, y).G
                FB -= arrInput(x, y).B
                fR += arrInput(x, (y + intBoxHeight) Mod intHeight).R
                fG += arrInput(x, (y + intBoxHeight) Mod intHeight).G
                FB += arrInput(x, (y + intBoxHeight) Mod intHeight).B
            Next
        Next
        Return outArr
    End Function

    ''' <summary>
    ''' Returns a blurred, opaque copy of image_original with the same size and pixel format. Pixels
    ''' are read with GetPixel, averaged by four alternating row and column box passes of box_Size,
    ''' and written with SetPixel. Repeating box blurs gives a smoother, roughly Gaussian falloff.
    ''' box_Size must not exceed the width or the height.
    ''' </summary>
    Public Function GetBlurBitMapV2(ByVal image_original As Bitmap, Optional ByVal box_Size As Short = 7) As Bitmap
        Dim grayarr1(,) As Color = Nothing
        Dim grayarr3(,) As Color = Nothing
        Dim image_blur As Bitmap = Nothing
        Dim mColor As Color
        mColor = New Color
        ReDim grayarr1(image_original.Width - 1, image_original.Height - 1)
        '加载原始图片到数组
        For x As Integer = 0 To image_original.Width - 1 Step 1
            For y As Integer = 0 To image_original.Height - 1 Step 1
                mColor = image_original.GetPixel(x, y)
                ' A pixel is kept unless all three channels are zero. Pure black is left as empty,
                ' which blurs the same as black.
                If mColor.R <> 0 Or mColor.G <> 0 Or mColor.B <> 0 Then
                    grayarr1(x, y) = mColor
                End If
            Next
        Next
        '得到滤波数组
        grayarr3 = StartBlur_YV2(grayarr1, image_original.Width, image_original.Height, box_Size, box_Size)
        grayarr3 = StartBlur_XV2(grayarr3, image_original.Width, image_original.Height, box_Size, box_Size)
        grayarr3 = StartBlur_YV2(grayarr3, image_original.Width, image_original.Height, box_Size, box_Size)
        grayarr3 = StartBlur_XV2(grayarr3, image_original.Width, image_original.Height, box_Size, box_Size)
        '加载滤波后数组到图片
        image_blur = New Bitmap(image_original.Width, image_original.Height, image_original.PixelFormat)
        For x As Integer = 0 To image_blur.Width - 1 Step 1
            For y As Integer = 0 To image_blur.Height - 1 Step 1
                mColor = grayarr3(x, y)
                image_blur.SetPixel(x, y, mColor)
            Next
        Next
        grayarr1 = Nothing
        grayarr3 = Nothing
        Return image_blur
    End Function


    ''' <summary>
    ''' Works like GetBlurBitMapV2 but keeps only each pixel's red value and returns a gray image.
    ''' The three output channels all take the blurred red value. The output uses the default Bitmap
    ''' pixel format, not the input's format.
    ''' </summary>
    Public Function GetBlurBitMap(ByVal image_original As Bitmap, Optional ByVal box_Size As Short = 7) As Bitmap
        Dim grayarr1(,) As Integer = Nothing
        Dim grayarr3(,) As Integer = Nothing
        Dim image_blur As Bitmap = Nothing
        Dim mColor As Color
        mColor = New Color
        ReDim grayarr1(image_original.Width - 1, image_original.Height - 1)
        '加载原始图片到数组
        For x As Integer = 0 To image_original.Width - 1 Step 1
            For y As Integer = 0 To image_original.Height - 1 Step 1
                mColor = image_original.GetPixel(x, y)
                ' Only the red channel is read, so the result is a gray version of the red channel
                ' rather than a mix of all three channels.
                grayarr1(x, y) = mColor.R
            Next
        Next
        '得到滤波数组
        grayarr3 = StartBlur_Y(grayarr1, image_original.Width, image_original.Height, box_Size, box_Size)
        grayarr3 = StartBlur_X(grayarr3, image_original.Width, image_original.Height, box_Size, box_Size)
        grayarr3 = StartBlur_Y(grayarr3, image_original.Width, image_original.Height, box_Size, box_Size)
        grayarr3 = StartBlur_X(grayarr3, image_original.Width, image_original.Height, box_Size, box_Size)
        '加载滤波后数组到图片
        image_blur = New Bitmap(image_original.Width, image_original.Height)
        For x As Integer = 0 To image_blur.Width - 1 Step 1
            For y As Integer = 0 To image_blur.Height - 1 Step 1
                mColor = Color.FromArgb(grayarr3(x, y), grayarr3(x, y), grayarr3(x, y))
                image_blur.SetPixel(x, y, mColor)
            Next
        Next

        Return image_blur
    End Function

End Module
