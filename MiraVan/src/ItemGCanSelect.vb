' Models one row of a two-level selection list, where child rows point to a root row through
' MyFather and share its selection limit. MakeAdd and MakeSub change a child's SelectNum and its
' root's SelectNum together, so the root holds the running total for its group. MakeAdd checks
' that total against the limit in oCx.selectnum. DrawMe paints a root as a shaded band with a
' summary label and a child as right-aligned text with its count. When Parent.IsSelected, DrawMe
' also underlines the text to its measured width.
Imports System.Drawing.Font
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Control
Imports System.Drawing

Imports ObjBitMapGroup
Imports seaPosTableInfo

Public Class ItemGCanSelect
    Inherits ObjItem
    '
    Public oCx As csta1Info
    Public oCx0 As csta0Info
    Public oSelectInfo As CanSelectInfo
    '
    Private _FinishNum As Short
    Public Property FinishNum() As Short
        Get
            Return Me._FinishNum
        End Get
        Set(ByVal value As Short)
            Me._FinishNum = value
        End Set
    End Property
    '
    Private _isDisable As Boolean = False
    Public Property isDisable() As Boolean
        Get
            Return Me._isDisable
        End Get
        Set(ByVal value As Boolean)
            Me._isDisable = value
        End Set
    End Property
    '
    Public Function MakeAdd() As Boolean
        If Me.MyFather.isDisable = True Then
            Return False
        End If
        ' Callers must set MyFather and oCx first. The cap is checked against the root's running
        ' total, not this row's count. For example, with a limit of 3 and the root already at 3,
        ' nothing more can be added anywhere in the group.
        If Me.MyFather.SelectNum >= Me.oCx.selectnum.value Then
            Return False
        End If
        ' UCase makes the flag test case-insensitive. Only "Y" lets the same child be picked
        ' again; any other value stops a child at one pick.
        If UCase(Me.oCx.isonce.value) <> "Y" Then
            If Me.SelectNum > 0 Then
                Return False
            End If
        End If
        ' Both counters move together so that the root total always equals the sum of its
        ' children's counts.
        Me.SelectNum += 1
        Me.MyFather.SelectNum += 1
        Return True
    End Function
    '
    Public Function MakeSub() As Boolean
        If Me.MyFather.isDisable = True Then
            Return False
        End If
        ' A count that is already zero is left unchanged, so neither counter can go negative.
        If Me.SelectNum > 0 Then
            Me.SelectNum -= 1
            Me.MyFather.SelectNum -= 1
            ' Taking a pick away clears this row's isDisable flag.
            Me.isDisable = False
            Return True
        End If
        Return False
    End Function
    '
    Private _MyFather As ItemGCanSelect = Nothing
    Private _isLast As Boolean = False '是父亲行的最后一个子节点
    ''' <summary>
    ''' Outline drawn by DrawHaveSon for rows that have children.
    ''' </summary>
    Private _ZRect As Rectangle
    Private _isLine As Boolean
    Private _Xh As Integer = 1
    ''' <summary>
    ''' On a child this is its own pick count. On a root it is the group total kept by MakeAdd and
    ''' MakeSub.
    ''' </summary>
    Private _SelectNum As Short = 0
    Private _Text As String
    Private _HaveSon As Boolean = False
    Private _IsRoot As Boolean = False
    '
    Public Property isLast() As Boolean
        Get
            Return Me._isLast
        End Get
        Set(ByVal value As Boolean)
            Me._isLast = value
        End Set
    End Property
    Public Property ZRect() As Rectangle
        Get
            Return Me._ZRect
        End Get
        Set(ByVal value As Rectangle)
            Me._ZRect = value
        End Set
    End Property
    '
    Public Property MyFather() As ItemGCanSelect
        Get
            Return Me._MyFather
        End Get
        Set(ByVal value As ItemGCanSelect)
            Me._MyFather = value
        End Set
    End Property
    Public Property isLine() As Boolean
        Get
            Return Me._isLine
        End Get
        Set(ByVal value As Boolean)
            Me._isLine = value
        End Set
    End Property
    Public Property Xh() As Integer
        Get
            Return Me._Xh
        End Get
        Set(ByVal value As Integer)
            Me._Xh = value
        End Set
    End Property
    ' Public property
    Public Property SelectNum() As Short
        Get
            Return Me._SelectNum
        End Get
        Set(ByVal value As Short)
            Me._SelectNum = value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return Me._Text
        End Get
        Set(ByVal value As String)
            Me._Text = value
        End Set
    End Property
    Public Property HaveSon() As Boolean
        Get
            Return Me._HaveSon
        End Get
        Set(ByVal value As Boolean)
            Me._HaveSon = value
        End Set
    End Property
    Public Property isRoot() As Boolean
        Get
            Return Me._IsRoot
        End Get
        Set(ByVal value As Boolean)
            Me._IsRoot = value
        End Set
    End Property
    '
    Private Function GetRootRect(ByVal o As ItemGCanSelect) As Rectangle
        Dim rc As Rectangle = Nothing
    End Function
    '
    Public Overrides Sub DrawMe(ByVal e As System.Drawing.Graphics, ByVal colorFore As System.Drawing.Color)
        Dim font1 As Font = Nothing
        Dim sText As String = ""
        Dim DrawBrushForeFit As New SolidBrush(System.Drawing.Color.White)
        Dim timeStringFormat As New StringFormat()
        Dim pen As New Pen(Color.White, 3)

        Dim TextWidth As Integer = 0
        Dim TextHeight As Integer = 0
        Dim PaddingAdd As Integer = 0
        '
        Dim sText1 As String = ""
        Dim img1 As Bitmap = Nothing
        If Me.isRoot = True Then
            font1 = New Font("黑体", 18, System.Drawing.FontStyle.Bold)
            sText = ""
            timeStringFormat.Alignment = StringAlignment.Near
            DrawBrushForeFit.Color = Color.FromArgb(150, System.Drawing.Color.DarkCyan)
            ' The band is filled from the surface origin, 0,0, rather than from x,y. Its alpha of
            ' 150 lets the background show through.
            e.FillRectangle(DrawBrushForeFit, 0, 0, Me.Width, Me.Height)


            pen.Color = Color.White
            DrawBrushForeFit.Color = Color.White
            If Me.isDisable Then
                sText1 = "禁选此项！"
            Else
                ' The summary label shows Xh, the limit from oCx formatted without decimals, and
                ' the current group total.
                sText1 = "第" & Me.Xh.ToString & "项:可选" & Microsoft.VisualBasic.Format(Me.oCx.selectnum.value, "####0") & "已选(" & Me.SelectNum.ToString & ")"
            End If

        Else
            DrawBrushForeFit.Color = Color.Yellow
            font1 = New Font("幼圆", 12, System.Drawing.FontStyle.Bold)
            ' Far alignment puts child text against the right edge of rc. The underline below
            ' depends on this placement.
            timeStringFormat.Alignment = StringAlignment.Far
            If Me.SelectNum > 0 Then
                sText1 = "(已选" & Me.SelectNum.ToString & ") " & Me._Text
            Else
                sText1 = "(X) " & Me._Text
            End If
        End If
        Dim rc As New Rectangle(Me.x + PaddingAdd, Me.y, Me.Width, Me.Height)
        ' The label is laid out in a rectangle the size of the row, so long text wraps inside it.
        e.DrawString(sText1, font1, DrawBrushForeFit, rc, timeStringFormat)
        '
        If Me.Parent.IsSelected Then
            pen.Color = Color.FromArgb(255, System.Drawing.Color.White)
            ' Text is measured against the same row size that DrawString uses, so wrapped text
            ' gets matching width and height. The measured height places the underline under the
            ' last line of text.
            TextWidth = Me.GetTxtBitMapWidth(sText1, e, font1, Me.MeSizeF)
            TextHeight = Me.GetTxtBitMapHeight(sText1, e, font1, Me.MeSizeF)
            pen.Width = 4
            ' The underline is a 2-pixel-high strip of this generated bitmap, stretched to the
            ' measured text width.
            img1 = UiTools.LightLine(6, 4, Color.White, Color.Black)
            If Me.isRoot Then
                e.DrawImage(img1, Me.x, Me.y + TextHeight, TextWidth, 2)
            Else
                ' The underline ends at the right edge, e.g. a row 300 wide with text 120 wide is
                ' underlined from 180 past the row's x.
                e.DrawImage(img1, Me.x + Me.Width - TextWidth + PaddingAdd, Me.y + TextHeight, TextWidth, 2)
            End If

        End If
        '
        font1.Dispose()
        ' The brush, format and pen are created on every paint and released here.
        DrawBrushForeFit.Dispose()
        timeStringFormat.Dispose()
        pen.Dispose()
        ' img1 is created only when the parent is selected, so it may still be Nothing here.
        If Not img1 Is Nothing Then
            img1.Dispose()
        End If

    End Sub
    Public Sub DrawHaveSon(ByVal e As System.Drawing.Graphics)
        ' Rows without children draw nothing.
        If Me.HaveSon = False Then
            Return
        End If
        Dim brushS1 As SolidBrush = New SolidBrush(System.Drawing.Color.FromArgb(100, Color.Red))
        Dim pen1 As Pen = New Pen(Color.Red, 1)
        If Me.HaveSon = True Then
            e.DrawRectangle(pen1, Me.ZRect)
        End If
        brushS1.Dispose()
        pen1.Dispose()
    End Sub
    Private Function MeSizeF() As SizeF
        ' The Size is widened to SizeF on return. It serves as the layout limit for MeasureString.
        Dim oSize As Size = New Size(Me.Width, Me.Height)
        Return oSize
    End Function
    Private Function GetTxtBitMapWidth(ByVal sText As String, ByVal g As Graphics, ByVal fnt As Font, ByVal oSizeF As SizeF) As Integer
        Dim sSizeF As SizeF = g.MeasureString(sText, fnt, oSizeF)
        ' Size.Round rounds to the nearest pixel, so a measured width of 119.6 becomes 120.
        Dim oImageSize As Size = Size.Round(sSizeF)
        Return oImageSize.Width
        '
    End Function
    Private Function GetTxtBitMapHeight(ByVal sText As String, ByVal g As Graphics, ByVal fnt As Font, ByVal oSizeF As SizeF) As Integer
        ' Repeats the same measurement as the width helper, so each underline measures the text
        ' twice.
        Dim sSizeF As SizeF = g.MeasureString(sText, fnt, oSizeF)
        Dim oImageSize As Size = Size.Round(sSizeF)
        Return oImageSize.Height
        '
    End Function


End Class
