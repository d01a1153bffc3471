' Draws one discount tile for a sale item as three centred lines of text on black: longmc, mc, and
' the zkje amount to four decimals. The text is lime when the item has an oGlobalSale and white
' when it does not. SaleXjZk sets the tile's item, size and position, then has it paint onto the
' shared off-screen canvas, and calls DrawLast only for the final tile.
Imports XsClass
Public Class SaleXjItem
    Inherits SaleXjZkBase

    Public oXjZkItem As XjZkItemInfo

    Public sMode As String = "SALE"



    ''' <summary>
    ''' Outlines the tile at its own x, y, Width and Height on the caller's canvas, using the same
    ''' white-or-lime rule as the text.
    ''' </summary>
    Public Sub DrawLast(ByVal gR As Graphics)
        Dim Pen As Pen
        If oXjZkItem.oGlobalSale Is Nothing Then
            Pen = New Pen(Color.White, 1)
        Else
            Pen = New Pen(Color.Lime, 1)
        End If
        gR.DrawRectangle(Pen, x, y, Width, Height)
        Pen.Dispose()
    End Sub
    Public Sub DrawMe(ByVal gR As Graphics)
        Dim Layer As Bitmap
        Dim LayerGraph As Graphics
        Dim PenOuter As Pen
        Dim FontText As Font
        Dim BrushBg As SolidBrush
        Dim BrushText As SolidBrush
        Dim SF As StringFormat
        Dim ostr As String
        Dim ImageRec As Rectangle = Nothing
        Dim TextRec As Rectangle = Nothing
        Dim nMgV As Int16 = 5
        PenOuter = New Pen(Color.White, 1)
        BrushBg = New SolidBrush(Color.FromArgb(255, Color.Black))

        FontText = New Font("Arial", 9, FontStyle.Regular)
        BrushText = New SolidBrush(Color.FromArgb(255, Color.Lime))
        SF = New StringFormat
        ostr = ""
        If oXjZkItem.oGlobalSale Is Nothing Then
            BrushText.Color = Color.White
        End If
        ostr &= oXjZkItem.XjZk.longmc.value.ToString & vbCrLf
        ostr &= oXjZkItem.XjZk.mc.value.ToString & vbCrLf
        ' The format pads to four decimals, so 12.5 shows as 12.5000 and 0 as 0.0000.
        ostr &= Format(oXjZkItem.XjZk.zkje.value, "######0.0000")
        SF.Alignment = StringAlignment.Center

        ' Width and Height must be positive here because a Bitmap cannot have a zero side;
        ' SaleXjZk.AddItems sets them to 110 and 50.
        Layer = New Bitmap(Width, Height)
        LayerGraph = Graphics.FromImage(Layer)

        ' The text is inset by nMgV on every side, so a 110 by 50 tile gets a 100 by 40 text box
        ' at (5, 5).
        TextRec.X = 0 + nMgV
        TextRec.Y = 0 + nMgV
        TextRec.Width = Width - 2 * nMgV
        TextRec.Height = Height - 2 * nMgV


        LayerGraph.FillRectangle(BrushBg, 1, 1, Width - 1, Height - 1)
        LayerGraph.DrawString(ostr, FontText, BrushText, TextRec, SF)

        LayerGraph.DrawRectangle(PenOuter, ImageRec)
        gR.DrawImage(Layer, Me.x, Me.y)
        Layer.Dispose()
        LayerGraph.Dispose()
        BrushBg.Dispose()
        PenOuter.Dispose()

        SF.Dispose()
        BrushText.Dispose()
        FontText.Dispose()
        ImageRec = Nothing
        TextRec = Nothing

    End Sub
End Class
