' Models one selectable item that is drawn onto a Graphics surface and keeps selection counts.
' MakeAdd and MakeSub change the item's SelectNum and MyFather's SelectNum together, so the parent
' holds the running total for its children, capped by oCx.selectnum.value. DrawMe draws a root
' item as a translucent dark-cyan band with a header and count, and a child as right-aligned text
' prefixed with its count. When the parent row is selected, a root also gets an underline sized
' from its measured text. MyFather must be set before MakeAdd or MakeSub, and oCx before MakeAdd
' or drawing an enabled root.
Option Strict Off

Imports System.Drawing.Drawing2D
Imports ObjBitMapGroup
Imports System.Drawing

Public Class ItemCanSelect
    Inherits ObjBitMapGroup.ObjItem
    ''' <summary>
    ''' Supplies the selection cap (selectnum) and the repeat flag (isonce) read by MakeAdd and by
    ''' the root header in DrawMe.
    ''' </summary>
    Public oCx As seaPosTableInfo.cst1Info
    Public oCx0 As seaPosTableInfo.cst0Info
    Public oSelectInfo As seaPosTableInfo.CanSelectInfo

    Private _FinishNum As Short
    Public Property FinishNum() As Short
        Get
            Return _FinishNum
        End Get
        Set(ByVal Value As Short)
            _FinishNum = Value
        End Set
    End Property
    Private _isDisable As Boolean = False
    Public Property isDisable() As Boolean
        Get
            Return _isDisable
        End Get
        Set(ByVal Value As Boolean)
            _isDisable = Value
        End Set
    End Property
    Private _isLast As Boolean = False
    Public Property isLast() As Boolean
        Get
            Return _isLast
        End Get
        Set(ByVal Value As Boolean)
            _isLast = Value
        End Set
    End Property

    Private _ZRect As Rectangle
    Public Property ZRect() As Rectangle
        Get
            Return _ZRect
        End Get
        Set(ByVal Value As Rectangle)
            _ZRect = Value
        End Set
    End Property
    Private _MyFather As ItemCanSelect = Nothing
    Public Property MyFather() As ItemCanSelect
        Get
            Return _MyFather
        End Get
        Set(ByVal Value As ItemCanSelect)
            _MyFather = Value
        End Set
    End Property
    Private _isLine As Boolean
    Public Property isLine() As Boolean
        Get
            Return _isLine
        End Get
        Set(ByVal Value As Boolean)
            _isLine = Value
        End Set
    End Property
    ''' <summary>
    ''' Item number shown in the root header as the "第N项" prefix; it starts at 1.
    ''' </summary>
    Private _Xh As Integer = 1
    Public Property Xh() As Integer
        Get
            Return _Xh
        End Get
        Set(ByVal Value As Integer)
            _Xh = Value
        End Set
    End Property

    ''' <summary>
    ''' On a child, this counts its own selections; on a parent, MakeAdd and MakeSub keep it equal
    ''' to the sum over the children that changed it.
    ''' </summary>
    Private _SelectNum As Short = 0
    Public Property SelectNum() As Short
        Get
            Return _SelectNum
        End Get
        Set(ByVal Value As Short)
            _SelectNum = Value
        End Set
    End Property
    Private _Text As String
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Fails if the parent is disabled or the parent's total has reached the cap. When isonce is
    ''' not "Y" (any case), it also fails if this item was already picked once. Example: with a cap
    ''' of 2 and the parent at 1, a fresh child goes to 1 and the parent to 2, so every later
    ''' MakeAdd fails.
    ''' </summary>
    Public Function MakeAdd() As Boolean
        If Me.MyFather.isDisable Then
            Return False
        End If
        If Me.MyFather.SelectNum >= Me.oCx.selectnum.value Then
            Return False
        End If
        If UCase(Me.oCx.isonce.value) <> "Y" Then
            If Me.SelectNum > 0 Then
                Return False
            End If
        End If
        Me.SelectNum += 1
        Me.MyFather.SelectNum += 1
        Return True
    End Function
    ''' <summary>
    ''' Never takes a count below zero. On success it also clears this item's own isDisable, but not
    ''' the parent's.
    ''' </summary>
    Public Function MakeSub() As Boolean
        If Me.MyFather.isDisable Then
            Return False
        End If
        If Me.SelectNum > 0 Then
            Me.SelectNum -= 1
            Me.MyFather.SelectNum -= 1
            Me.isDisable = False
            Return True
        Else
            Return False
        End If
    End Function
    Private _HaveSon As Boolean = False
    Public Property HaveSon() As Boolean
        Get
            Return _HaveSon
        End Get
        Set(ByVal Value As Boolean)
            _HaveSon = Value
        End Set
    End Property
    Private _IsRoot As Boolean = False
    Public Property isRoot() As Boolean
        Get
            Return _IsRoot
        End Get
        Set(ByVal Value As Boolean)
            _IsRoot = Value
        End Set
    End Property
    '********************************
    '功能：获得依附的头
    '********************************
    Private Function GetRootRect(ByVal o As ItemCanSelect) As Rectangle
        Dim oRvalue As New Rectangle
        Return oRvalue

    End Function
    Public Overrides Sub DrawMe(ByVal e As System.Drawing.Graphics, ByVal colorFore As System.Drawing.Color)
        Dim fnt As Font = Nothing
        Dim sText As String = ""
        Dim brush As New SolidBrush(Color.White)
        Dim strF As New StringFormat
        Dim w As Integer
        Dim pen1 As New Pen(Color.White, 3)
        Dim Zw, Zh As Integer
        w = 0
        Zw = 0 : Zh = 0
        Dim stxt As String = ""
        Dim image2 As Bitmap = Nothing
        ' Root items paint their whole bounds first and then draw the header text over it in
        ' white.
        If Me.isRoot Then
            fnt = New Font("黑体", 18, FontStyle.Bold)
            sText = ""
            strF.Alignment = StringAlignment.Near
            brush.Color = Color.FromArgb(150, Color.DarkCyan)
            e.FillRectangle(brush, 0, 0, Me.Width, Me.Height)
            pen1.Color = Color.White
            brush.Color = Color.White
            If Me.isDisable Then
                stxt = "禁选此项！"
            Else
                ' The "####0" format prints the cap as a plain integer with no leading zeros.
                stxt = "第" + Xh.ToString + "项:可选" + Format(Me.oCx.selectnum.value, "####0") + "已选(" & Me.SelectNum.ToString & ")"
            End If
        Else
            brush.Color = colorFore
            fnt = New Font("宋体", 10, FontStyle.Regular)
            strF.Alignment = StringAlignment.Far
            If Me.SelectNum > 0 Then
                stxt = "(已选" + Me.SelectNum.ToString + ") " + _Text
            Else
                stxt = "(X) " + _Text
            End If
        End If

        ' w stays 0, so the text box starts exactly at the item's x and y.
        Dim rect As New Rectangle(Me.x + w, Me.y, Width, Me.Height)

        e.DrawString(stxt, fnt, brush, rect, strF)

        ' Parent must be a RowBase, otherwise this cast throws.
        If CType(Me.Parent, ObjBitMapGroup.RowBase).IsSelected Then
            pen1.Color = Color.FromArgb(255, Color.White)
            ' Measuring within the item's own size accounts for wrapping, so Zw and Zh match the
            ' drawn text block.
            Zw = GetTxtBitMapWidth(stxt, e, fnt, Me.MeSizeF())
            Zh = GetTxtBitMapHeight(stxt, e, fnt, Me.MeSizeF())
            pen1.Width = 4
            image2 = UiTools.LightLine(6, 4, Color.White, Color.Black)
            If Me.isRoot Then
                ' Places a 2-pixel-high strip directly below the measured text and stretches it to
                ' the text width.
                e.DrawImage(image2, Me.x, Me.y + Zh, Zw, 2)
            End If
        End If

        ' Every GDI object created above is released here. image2 is only released when the
        ' selected branch created it.
        fnt.Dispose()
        brush.Dispose()
        strF.Dispose()
        pen1.Dispose()
        If image2 IsNot Nothing Then image2.Dispose()
    End Sub
    ''' <summary>
    ''' Draws only an outline of ZRect in red when HaveSon is set; the translucent brush is created
    ''' but never used to fill.
    ''' </summary>
    Public Sub DrawHaveSon(ByVal e As System.Drawing.Graphics)
        If HaveSon = False Then Exit Sub
        Dim brush As New SolidBrush(Color.FromArgb(100, Color.Red))
        Dim pe As New Pen(Color.Red, 1)
        If HaveSon Then
            e.DrawRectangle(pe, ZRect)

        End If

        brush.Dispose()
        pe.Dispose()
    End Sub
    ''' <summary>
    ''' The Size built here widens implicitly to the SizeF return type.
    ''' </summary>
    Private Function MeSizeF() As SizeF
        Dim oSize As New System.Drawing.Size(Me.Width, Me.Height)
        Return oSize
    End Function
    Private Function GetTxtBitMapWidth(ByVal sText As String, ByVal g As Graphics, ByVal fnt As Font, ByVal oSizeF As SizeF) As Integer
        ' Rounds the floating-point measurement to whole pixels, for example 57.6 becomes 58.
        Dim old_Size As Size = Size.Round(g.MeasureString(sText, fnt, oSizeF))
        Return old_Size.Width
    End Function

    Private Function GetTxtBitMapHeight(ByVal sText As String, ByVal g As Graphics, ByVal fnt As Font, ByVal oSizeF As SizeF) As Integer
        Dim old_Size As Size = Size.Round(g.MeasureString(sText, fnt, oSizeF))
        Return old_Size.Height
    End Function
End Class
