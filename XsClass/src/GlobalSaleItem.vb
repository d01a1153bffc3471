' Holds one store-wide promotion rule, made of a csta0Info header and its csta1Info detail rows,
' together with the sale lines that take part in it, and decides whether those lines reach the
' rule's threshold. Sale lines are gathered through AddXs and RemoveXs. makeGlobalTj then totals
' them into Value and TjXsJe and sets IsCx. GetCstA1SpSelect reads TjXsJe, so it gives current
' figures only after makeGlobalTj has run. GetSpMc reads products through the DbFactory handed
' over by SetSpTab, which must come first. SaveToFile writes the rule, its state and its sale
' lines' positions through WIni, using Parent to resolve those positions.
Imports DbFactory
Imports seaPosTableInfo
Imports XsClass.XsClassTools
Imports MicrocodeShared

Public Class GlobalSaleItem
    Private _CstA0 As New csta0Info
    Private _CstA1 As New List(Of csta1Info)

    ''' <summary>
    ''' 满足全场促销的设定值
    ''' </summary>
    Private _Value As Decimal = 0

    ''' <summary>
    ''' makeGlobalTj copies the threshold CstA0.je into this field, except when tjtype is "数量+单价";
    ''' SaveToFile also writes it out.
    ''' </summary>
    Private _OldValue As Decimal = 0
    ''' <summary>
    ''' 是否已经满足促销条件
    ''' </summary>
    Private _IsCx As Boolean = False

    ''' <summary>
    ''' Only SetSpTab assigns this, and GetSpMc dereferences it, so SetSpTab must be called before
    ''' any product lookup.
    ''' </summary>
    Private Acc As DbFactory.DbFactory
    ''' <summary>
    ''' GetMeIndex and SaveToFile dereference this without a check, so it must be set before either
    ''' is called.
    ''' </summary>
    Public Parent As GlobalSaleS = Nothing

    ''' <summary>
    ''' 参与全场促销的销售清单
    ''' </summary>
    Private _oXsList As New List(Of XsItemInfo)

    ''' <summary>
    ''' 参与全场促销的金额
    ''' </summary>
    Private _tjXsje As Decimal = 0

    ''' <summary>
    ''' 参与条件的销售项
    ''' </summary>
    ''' <remarks>只包含主要促销参与项，不含辅助商品</remarks>
    Public Property oXsList As List(Of XsItemInfo)
        Get
            Return _oXsList
        End Get
        Set(ByVal value As List(Of XsItemInfo))
            _oXsList = value
        End Set
    End Property
    Public Property OldValue() As Decimal
        Get
            Return _OldValue
        End Get
        Set(ByVal value As Decimal)
            _OldValue = value
        End Set
    End Property

    Public Property IsCx() As Boolean
        Get
            Return _IsCx
        End Get
        Set(ByVal value As Boolean)
            _IsCx = value
        End Set
    End Property


    Public Property Value() As Decimal
        Get
            Return _Value
        End Get
        Set(ByVal value As Decimal)
            _Value = value
        End Set
    End Property
    ''' <summary>
    ''' 符合条件的销售总金额
    ''' </summary>
    Public Property TjXsJe() As Decimal
        Get
            Return _tjXsje
        End Get
        Set(ByVal value As Decimal)
            _tjXsje = value
        End Set
    End Property
    Public Property CstA0() As csta0Info
        Get
            Return _CstA0
        End Get
        Set(ByVal value As csta0Info)
            _CstA0 = value
        End Set
    End Property
    Public Property CstA1() As List(Of csta1Info)
        Get
            Return _CstA1
        End Get
        Set(ByVal value As List(Of csta1Info))
            _CstA1 = value
        End Set
    End Property

    Public Sub New()

    End Sub
    ''' <summary>
    ''' 获取csta1行数
    ''' </summary>
    Public Function GetRowsCsta1() As Integer
        ' Rows whose upper-cased typename is exactly "例外:LW" or "包含:BH" are left out; the next two
        ' functions apply the same filter.
        Dim qDt = (From oCsta1 In CstA1 Where UCase(oCsta1.typename.value) <> "例外:LW" And UCase(oCsta1.typename.value) <> "包含:BH")
        Return qDt.Count
    End Function

    Public Function GetSumCst1SelectNum() As Integer
        ' Each selectnum goes through CInt, which rounds half to even, before summing; no counted
        ' rows gives 0.
        Dim qDt = (From oCsta1 In CstA1 Where UCase(oCsta1.typename.value) <> "例外:LW" And UCase(oCsta1.typename.value) <> "包含:BH" Select CInt(oCsta1.selectnum.value))
        Return qDt.Sum
    End Function
    ''' <summary>
    ''' 获取所有规定的商品总数
    ''' </summary>
    Public Function GetCountCst1Spno() As Integer
        Dim qDt = (From oCsta1 In CstA1 Where UCase(oCsta1.typename.value) <> "例外:LW" And UCase(oCsta1.typename.value) <> "包含:BH")
        Dim nCount As Integer = 0
        For Each oCsta1 As csta1Info In qDt
            ' spz is read as a comma-separated list, so "A,B,C" counts 3; an empty spz still
            ' counts 1 because Split returns one element.
            nCount += (oCsta1.spz.value.ToString).Split(","c).Length
        Next
        Return nCount
    End Function

    Public Function GetMeIndex() As Integer
        ' Returns -1 when this item is not in Parent.Items.
        Return Parent.Items.IndexOf(Me)
    End Function
    Public Sub SetSpTab(ByVal oAcc As DbFactory.DbFactory)
        Acc = Nothing
        Acc = oAcc
    End Sub
    ''' <summary>
    ''' 加入销售项
    ''' </summary>
    ''' <param name="oAddXs"></param>
    Public Sub AddXs(ByVal oAddXs As XsItemInfo)
        ' Matches are found by Equals, so adding the same line twice keeps a single entry.
        Dim qDx = From oxs In oXsList Where oxs.Equals(oAddXs)
        If qDx.Count <= 0 Then
            oXsList.Add(oAddXs)
        End If
    End Sub
    ''' <summary>
    ''' 从已参与全场销售清单中删除
    ''' </summary>
    ''' <param name="oDelXs"></param>
    Public Sub RemoveXs(ByVal oDelXs As XsItemInfo)
        Dim qDr = From oxs In oXsList Where oxs.Equals(oDelXs)
        Dim oDelItem As XsItemInfo
        If qDr.Count > 0 Then
            ' Walks the matches from last to first, removing each one found by Equals.
            For i As Integer = (qDr.Count - 1) To 0 Step -1
                oDelItem = qDr(i)
                oXsList.Remove(oDelItem)
            Next
        End If
    End Sub
    ''' <summary>
    ''' 计算全场促销
    ''' </summary>
    Public Sub makeGlobalTj(ByVal sJzMode As String)

        Dim bFlags As Boolean = True


        ' Resetting first means a rule that exits on the payment-mode check reports Value 0 and
        ' IsCx False.
        Value = 0
        TjXsJe = 0
        IsCx = False

        ' For a payment-mode rule, spz must hold the mode in brackets; both sides are upper-cased,
        ' so spz "[CASH][CARD]" accepts sJzMode "card".
        If UCase(CstA0.cxmode.value) = "支付方式" Then
            If UCase(CstA0.spz.value.ToString).Contains("[" & UCase(sJzMode) & "]") = False Then
                bFlags = False
                Exit Sub
            End If
        End If

        If UCase(CstA0.tjtype.value) <> "数量+单价" Then
            OldValue = CstA0.je.value
        End If
        For Each oXs As XsItemInfo In oXsList
            bFlags = True
            oXs.IsCanGlobalSale = True

            ' When tabletype is "N", a line whose State.M_State has any entries is marked
            ' IsCanGlobalSale False and adds nothing.
            If CstA0.tabletype.value = "N" Then
                If oXs.State.M_State.Count > 0 Then
                    bFlags = False
                    oXs.IsCanGlobalSale = False
                End If
            End If

            ' Unless repeat is "Y", lines with isCanCx False are skipped entirely, while keeping
            ' the IsCanGlobalSale True set above.
            If UCase(CstA0.repeat.value) <> "Y" Then
                If oXs.isCanCx = False Then
                    Continue For
                End If
            End If


            If bFlags = True Then
                TjXsJe += oXs.Xs.xsje.value

                ' tjtype picks what Value counts. With "数量+单价" and dj 10, lines of 2 at 12 and 3
                ' at 8 give Value 2, yet TjXsJe includes both amounts.
                Select Case UCase(CstA0.tjtype.value)
                    Case "金额"
                        Value += oXs.Xs.xsje.value
                    Case "数量"
                        Value += oXs.Xs.xssl.value
                    Case "数量+单价"
                        If oXs.Xs.xsdj.value >= CstA0.dj.value Then
                            Value += oXs.Xs.xssl.value
                        End If
                End Select
            End If
        Next

        ' The comparison is inclusive: je 100 and Value 100 sets IsCx.
        If Value >= CstA0.je.value Then
            IsCx = True
        Else
            IsCx = False
        End If

    End Sub
    ''' <summary>
    ''' 获取购物车标题的字符串
    ''' </summary>
    ''' <param name="sGetReturn"></param>
    ''' <param name="sString"></param>
    ''' <param name="oCstA1"></param>
    Public Function GetCstA1SpSelect(ByRef sGetReturn As String, ByVal sString As String, ByVal oCstA1 As csta1Info) As CanSelectInfo
        '输出可选择的
        Dim sSpno As String = ""
        Dim nCxsl As Decimal = 0
        Dim sTjName As String = ""
        Dim nHyj As Decimal = 0
        Dim sTjsje As String = ""
        Dim sReturn As String = ""
        Dim sType As String = ""
        Dim sType1 As String = ""
        ' typename is split on the colon into a main type and a sub type; any other number of
        ' parts keeps the whole text as sType.
        Dim oSplict() As String = (oCstA1.typename.value).ToString.Split(":"c)
        Dim oDr As DataRow

        If oSplict.Length = 2 Then
            sType = oSplict(0)
            sType1 = oSplict(1)
        Else
            sType = (oCstA1.typename.value).ToString
            sType1 = ""
        End If

        Select Case UCase(sType)
            Case "赠送"
                ' sSpno and nCxsl, passed to GetCxPv with sString, drive the product lookup and
                ' the gift count shown below.
                GlobalTools.GetCxPv(sString, nCxsl, sSpno, "*")
                oDr = GetSpMc(sSpno)
                If Not oDr Is Nothing Then
                    sTjName = oDr("mc").ToString
                    ' The price text is converted implicitly to Decimal when it is assigned to
                    ' nHyj.
                    nHyj = oDr("lsj").ToString
                End If
                oDr = Nothing
                Dim sPlus As String = ""
                If oCstA1.je.value <> 0 Then
                    sPlus = " 加[" & Format(Val(oCstA1.je.value), "######0.00") & "]元 "
                End If

                ' Joins an optional extra charge from je, the gift count, the name padded by
                ' BcString, the product number and the original price.
                sTjsje = sPlus + " 赠送(" & nCxsl.ToString & ")件 " + GlobalTools.BcString(sTjName, 16, " ", "H") + " " + sSpno + " 原价:" & Format(nHyj, "######0.00")
                If UCase(oCstA1.isonce.value) = "Y" Then
                    sTjsje += "(可重复选)"
                End If
            Case "折扣"
                sTjsje = "可以享受【" & oCstA1.je.value.ToString & "】折扣"
            Case "金额优惠"
                sTjsje = "可以优惠【" & oCstA1.je.value.ToString & "】元"
            Case "批发价", "会员价", "配送价", "价格版本", "PFJ", "HYJ", "PSJ", "JGVER", "改变价格"
                sTjsje = "可以实行【" & sType & "(" & sType1 & ")】"
        End Select

        ' A type matching no case leaves an empty string, but a CanSelectInfo is still returned.
        sGetReturn = sTjsje

        Dim oCanSelect As New CanSelectInfo
        oCanSelect.GlobalType = (oCstA1.typename.value)
        oCanSelect.GlobalId = CstA0.id.value
        oCanSelect.nCxsl = nCxsl
        oCanSelect.nMoney = oCstA1.je.value
        ' Copies TjXsJe as it stands, so it reflects the last makeGlobalTj run.
        oCanSelect.Tjje = TjXsJe
        oCanSelect.useTjje = oCstA1.other1.value
        oCanSelect.sSpno = sSpno
        Return oCanSelect

    End Function

    ''' <summary>
    ''' 获取单个商品数据
    ''' </summary>
    ''' <param name="sSpno">商品编号</param>
    Public Function GetSpMc(ByVal sSpno As String) As DataRow
        ' Returns the first sc0 row for the product number, or Nothing when there is none.
        Dim oDt As DataTable = Acc.GetDataTable("select * from sc0 where spno=" & GlobalTools.CsV(sSpno), "Table")
        If oDt.Rows.Count > 0 Then
            Return oDt.Rows(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Every section and key name is built from nIndex, so each rule in the file needs a distinct
    ''' index to avoid overwriting another's entries.
    ''' </summary>
    Public Sub SaveToFile(ByVal sFile As String, ByVal sMode As String, ByVal nIndex As Integer)
        Dim sString As String = XsClassTools.GetSaveString(_CstA0, "*")
        Dim sPointString As String = "GlobalSaleS"
        Dim sSpointString As String = "GlobalSaleS" + nIndex.ToString
        Dim sFlag As String = ""
        Dim nFlag As Integer = 0
        ' Produces text such as "value=120,oldvalue=100,IsCx=True" for the property section.
        sFlag += "value=" & _Value.ToString & ","
        sFlag += "oldvalue=" & _OldValue.ToString & ","
        sFlag += "IsCx=" & _IsCx.ToString
        MicrocodeStrIoClass.GetS.WIni(sFile, sPointString & "_Property", sSpointString + "_CstA0", sFlag)
        MicrocodeStrIoClass.GetS.WIni(sFile, sPointString, sSpointString + "_CstA0", sString)

        nFlag = 0
        For Each oCstA1 As csta1Info In _CstA1
            sString = XsClassTools.GetSaveString(oCstA1, "*")
            ' Writes one key per detail row, numbered from 0 in list order.
            MicrocodeStrIoClass.GetS.WIni(sFile, sSpointString & "_CstA0_CstA1", sSpointString & "_CstA1_" + nFlag.ToString, sString)
            nFlag += 1
        Next

        nFlag = 0
        Dim nPlace As Integer = -1
        For Each oxs As XsItemInfo In oXsList
            ' Only each line's position in Parent is written, not the line itself, so reading it
            ' back depends on Parent's sale lines keeping the same order.
            nPlace = Parent.GetXsIndex(oxs)
            MicrocodeStrIoClass.GetS.WIni(sFile, sSpointString & "_CstA0_XsPoint", sSpointString & "_XsPoint_" + nFlag.ToString, nPlace.ToString)
            nFlag += 1
        Next

    End Sub
End Class
