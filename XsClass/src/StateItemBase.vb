''' <summary>
''' Holds the state of one sale-line change (its kind in Id, the old and new unit price, old and new
''' amount, quantities, the signed difference Value and promotion settings) and turns it into text
''' for display and for the receipt. Callers fill the fields and then read Ms. Its getter picks a
''' wording by Id, and for promotion and global-sale kinds it hands off to GetCxShow or
''' GetGlobalSale. As a side effect it overwrites the shorter receipt text in XpMs, and for the
''' point-price kinds also oldLsj and newLsj, so XpMs is only current after Ms has been read. The
''' class is marked Serializable, so all its fields, including oLyClass and VipItem, travel with it
''' when it is serialized.
''' </summary>
<Serializable()> _
Public Class StateItemBase
    ''' <summary>
    ''' Read by the Ms getter for IC_POINTLSJ and POINTLSJ: its JgList must hold two numbers
    ''' separated by a colon, old price first. When it is Nothing, those kinds show fixed
    ''' placeholder text instead.
    ''' </summary>
    Public oLyClass As LyClass = Nothing
    ''' <summary>
    ''' Ms dereferences VipItem.type.value for IC_POINTLSJ and POINTLSJ (when oLyClass is set) and
    ''' always for POINTZK, so it must be assigned before Ms is read for those kinds.
    ''' </summary>
    Public VipItem As VipTableInfo.Yw_ListsInfo = Nothing


    Private _other2 As String = "" '小票第2行内容自由描述
    Public Property other2() As String
        Get
            Return _other2
        End Get
        Set(ByVal value As String)
            _other2 = value
        End Set
    End Property

    Private _chgMod As String = "N"
    Public Property ChgMod() As String
        Get
            Return _chgMod
        End Get
        Set(value As String)
            _chgMod = value
        End Set
    End Property


    Private _chgMode As String = "N" '是否修改过, N没修改过0手程序其他表示修改过
    Public Property ChgMode() As String
        Get
            Return _chgMode
        End Get
        Set(value As String)
            _chgMode = value
        End Set
    End Property

    ''' <summary>
    ''' Field initializers run when the instance is created, so the default is the creation date as
    ''' text such as "2024-05-01", not the time of any later change.
    ''' </summary>
    Private _ChgDate As String = Format(Date.Now, "yyyy-MM-dd") '修改日期
    Public Property ChgDate() As String
        Get
            Return _ChgDate
        End Get
        Set(value As String)
            _ChgDate = value
        End Set
    End Property

    ''' <summary>
    ''' Same creation-time default, on a 24-hour clock ("HH"), so a change at 3 pm reads "15:00:00".
    ''' </summary>
    Private _ChgTime As String = Format(Date.Now, "HH:mm:ss") '修改时间
    Public Property ChgTime() As String
        Get
            Return _ChgTime
        End Get
        Set(value As String)
            _ChgTime = value
        End Set
    End Property

    Private _Onlyid As String = ""
    Public Property OnlyId() As String
        Get
            Return _Onlyid
        End Get
        Set(ByVal value As String)
            _Onlyid = value
        End Set
    End Property

    Private _ParentOnlyid As String = ""
    Public Property ParentOnlyid() As String
        Get
            Return _ParentOnlyid
        End Get
        Set(ByVal value As String)
            _ParentOnlyid = value
        End Set
    End Property

    Private _Ny As String = ""
    Public Property Ny() As String
        Get
            Return _Ny
        End Get
        Set(ByVal value As String)
            _Ny = value
        End Set
    End Property

    Private _Skj As String = ""
    Public Property Skj() As String
        Get
            Return _Skj
        End Get
        Set(ByVal value As String)
            _Skj = value
        End Set
    End Property

    Private _Sc As String = ""
    Public Property Sc() As String
        Get
            Return _Sc
        End Get
        Set(ByVal value As String)
            _Sc = value
        End Set
    End Property

    Private _Sky As String = ""
    Public Property Sky() As String
        Get
            Return _Sky
        End Get
        Set(ByVal value As String)
            _Sky = value
        End Set
    End Property

    Private _lsh As String = ""
    Public Property lsh() As String
        Get
            Return _lsh
        End Get
        Set(ByVal value As String)
            _lsh = value
        End Set
    End Property

    Private _GlobalCx As Boolean = False
    Public Property GlobalCx() As Boolean
        Get
            Return _GlobalCx
        End Get
        Set(ByVal value As Boolean)
            _GlobalCx = value
        End Set
    End Property

    Private _Indexid As Integer = 0
    Public Property Indexid() As Integer
        Get
            Return _Indexid
        End Get
        Set(ByVal value As Integer)
            _Indexid = value
        End Set
    End Property

    ''' <summary>
    ''' Field initializers have already run when this body executes, so only the state kind is set
    ''' here. The parameterless overload leaves Id at the enum's zero value.
    ''' </summary>
    Public Sub New(ByVal sId As XsItemState)
        _Id = sId
    End Sub

    Public Sub New()

    End Sub

#Region "多收的钱"

    ''' <summary>
    ''' A nonzero AddMoney switches the gift wording in GetCxShow to the "pay extra, then receive
    ''' the gift" form. At zero, the plain gift form is shown.
    ''' </summary>
    Private _AddMoney As Decimal = 0
    Public Property AddMoney() As Decimal
        Get
            Return _AddMoney
        End Get
        Set(ByVal value As Decimal)
            _AddMoney = value
        End Set
    End Property
#End Region

#Region "促销状态"

    ''' <summary>
    ''' Holds a reference only; nothing in this class reads it when building text.
    ''' </summary>
    Private _CxState As XsCxState = Nothing
    Public Property CxState() As XsCxState
        Get
            Return _CxState
        End Get
        Set(ByVal value As XsCxState)
            _CxState = value
        End Set
    End Property

#End Region


#Region "状态"

    ''' <summary>
    ''' Selects the branch in the Ms getter. Any value not listed there makes Ms return the stored
    ''' _Ms text unchanged and leaves XpMs as it was.
    ''' </summary>
    Private _Id As XsItemState
    Public Property Id() As XsItemState
        Get
            Return _Id
        End Get
        Set(ByVal value As XsItemState)
            _Id = value
        End Set
    End Property

#End Region


#Region "其他降价显示"

    ''' <summary>
    ''' Shown in place of the price details by GetCxShow for the 其他降价 and 赠送 modes whenever
    ''' CxJustShow is True.
    ''' </summary>
    Private _CxJustShowText As String = ""
    Public Property CxjustShowText() As String
        Get
            Return _CxJustShowText
        End Get
        Set(ByVal value As String)
            _CxJustShowText = value
        End Set
    End Property

    ''' <summary>
    ''' When True, GetCxShow shows only the condition text in CxjustShowText, with no old/new price
    ''' or difference.
    ''' </summary>
    Private _CxJustShow As Boolean = False
    Public Property CxJustShow() As Boolean
        Get
            Return _CxJustShow
        End Get
        Set(ByVal value As Boolean)
            _CxJustShow = value
        End Set
    End Property


#End Region

#Region "促销模式"

    ''' <summary>
    ''' Compared after UCase in GetCxShow and GetGlobalSale, so "global" and "GLOBAL" both match the
    ''' GLOBAL branch. The Chinese mode names are unaffected by the case change.
    ''' </summary>
    Private _CxMode As String = ""
    Public Property CxMode() As String
        Get
            Return _CxMode
        End Get
        Set(ByVal value As String)
            _CxMode = value
        End Set
    End Property

    ''' <summary>
    ''' In the GLOBAL branches, the value 赠送 chooses the gift wording. Any other text is printed as
    ''' the label of a discount.
    ''' </summary>
    Private _CxLx As String = ""
    Public Property CxLx() As String
        Get
            Return _CxLx
        End Get
        Set(ByVal value As String)
            _CxLx = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing in this class reads XpointIndex. XpointSl, unlike it, is printed by GetCxShow as the
    ''' N in the Nth-item mode and as the required count in the count-reached modes.
    ''' </summary>
    Private _XpointIndex As Integer
    Public Property XpointIndex() As Integer
        Get
            Return _XpointIndex
        End Get
        Set(ByVal value As Integer)
            _XpointIndex = value
        End Set
    End Property

    Private _XpointSl As Decimal
    Public Property XpointSl() As Decimal
        Get
            Return _XpointSl
        End Get
        Set(ByVal value As Decimal)
            _XpointSl = value
        End Set
    End Property

    ''' <summary>
    ''' Printed in square brackets at the start of every GetCxShow wording, as plain ToString
    ''' without fixed decimals.
    ''' </summary>
    Private _UseSl As Decimal = 0
    Public Property UseSl() As Decimal
        Get
            Return _UseSl
        End Get
        Set(ByVal value As Decimal)
            _UseSl = value
        End Set
    End Property

    Private _IfOnly As Boolean = False
    Public Property IfOnly() As Boolean
        Get
            Return _IfOnly
        End Get
        Set(ByVal value As Boolean)
            _IfOnly = value
        End Set
    End Property

    Private _IfAllOnly As Boolean = False
    Public Property IfAllOnly() As Boolean
        Get
            Return _IfAllOnly
        End Get
        Set(ByVal value As Boolean)
            _IfAllOnly = value
        End Set
    End Property

#End Region

#Region "旧"
    ''' <summary>
    ''' Printed as stored followed by 折 (for example 8.5 gives "8.5折") in the POINTZK, IC_DPBFBZK,
    ''' DPBFBZK and XJBFBZK texts. It is not scaled or rounded.
    ''' </summary>
    Private _Nzk As Decimal = 0
    ''' <summary>
    ''' 售价变为
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ZKL() As Decimal
        Get
            Return _Nzk
        End Get
        Set(ByVal value As Decimal)
            _Nzk = value
        End Set
    End Property

#End Region

#Region "新"
    ''' <summary>
    ''' Set by callers for most kinds, but overwritten from oLyClass.JgList each time Ms is read for
    ''' IC_POINTLSJ or POINTLSJ.
    ''' </summary>
    Private _oldLsj As Decimal = 0
    Public Property oldLsj() As Decimal
        Get
            Return _oldLsj
        End Get
        Set(ByVal value As Decimal)
            _oldLsj = value
        End Set
    End Property


    Private _newLsj As Decimal = 0
    Public Property newLsj() As Decimal
        Get
            Return _newLsj
        End Get
        Set(ByVal value As Decimal)
            _newLsj = value
        End Set
    End Property


#End Region


    ''' <summary>
    ''' Written only as a side effect of the Ms getter, GetCxShow or GetGlobalSale. Reading it
    ''' before Ms gives whatever the last such call left.
    ''' </summary>
    Private _XpMs As String = ""
    Public Property XpMs() As String
        Get
            Return _XpMs
        End Get
        Set(ByVal value As String)
            _XpMs = value
        End Set
    End Property


    Private _Ms As String
    Public Property Ms() As String
        Get
            ' Starts from the stored text, so kinds not handled below return exactly what was
            ' assigned. SXJG appends it after its own wording.
            Dim yh = _Ms
            Dim duoshou = "多收"
            Dim money As String = ""
            ' Value -3.5 gives the undercharge label 少收 with money "3.50", because the sign is
            ' moved into the label and the amount is shown positive. Value 2 keeps 多收 with "2.00".
            money = Format(Me.Value, "######0.00")
            If Me.Value < 0 Then
                duoshou = "少收"
                money = Format(0 - Me.Value, "######0.00")
            End If

            ' A zero difference drops the label entirely and shows "0.00", so the text ends in
            ' "0.00元" with no over- or undercharge word.
            If Me.Value = 0 Then
                duoshou = ""
                money = "0.00"
            End If

            Select Case Id
                Case XsItemState.IC_POINTLSJ
                    ' JgList "12.50:10.00" sets oldLsj 12.50 and newLsj 10.00 through implicit
                    ' string-to-Decimal conversion. A JgList without a colon has no index 1 to
                    ' read.
                    If Not oLyClass Is Nothing Then
                        oldLsj = oLyClass.JgList.Split(":")(0)
                        newLsj = oLyClass.JgList.Split(":")(1)
                        yh = "(领)" + VipItem.type.value + ": 原价" _
                         + Format(oldLsj, "######0.00") + " 新价" _
                         + Format(newLsj, "######0.00") + "元 " _
                         + duoshou + money + "元"
                        _XpMs = VipItem.type.value + ":" + Format(oldLsj, "######0.00") + "->" + Format(newLsj, "######0.00") + duoshou + money
                    Else
                        yh = "(领)Nothing"
                        _XpMs = "(领)Nothing"
                    End If
                ' Unlike the point-price kinds, this uses the oldLsj and newLsj already set by the
                ' caller and does not parse JgList.
                Case XsItemState.IC_LSJ
                    yh = "(ICVIP): " _
                      & "原价" & Format(oldLsj, "######0.00") & " " _
                      & "新价" & Format(newLsj, "######0.00") & "元 " _
                      & duoshou & money & "元"
                    _XpMs = "IC会员价:" & Format(oldLsj, "######0.00") & "->" & Format(newLsj, "######0.00") & " " & duoshou & money

                ' Same parsing of JgList as IC_POINTLSJ. Only the 领/VIP prefixes, the placeholder
                ' text and the space before the difference in XpMs differ.
                Case XsItemState.POINTLSJ
                    If Not oLyClass Is Nothing Then
                        oldLsj = oLyClass.JgList.Split(":")(0)
                        newLsj = oLyClass.JgList.Split(":")(1)
                        yh = "(VIP)" + VipItem.type.value + ": 原价" _
                          + Format(oldLsj, "######0.00") + " 新价" _
                          + Format(newLsj, "######0.00") + "元 " _
                          + duoshou + money + "元"
                        _XpMs = VipItem.type.value + ":" + Format(oldLsj, "######0.00") + "->" + Format(newLsj, "######0.00") + " " + duoshou + money
                    Else
                        yh = "(价)Nothing"
                        _XpMs = "(价)Nothing"
                    End If
                ' The discount rate comes from ZKL and the money from Value, so callers must set
                ' both. The prices are not used here.
                Case XsItemState.POINTZK
                    yh = "(Vip)" + VipItem.type.value + ":" + Me.ZKL.ToString + "折 " _
                        + duoshou + money + "元"
                    _XpMs = "(Vip)" + VipItem.type.value + ":" + Me.ZKL.ToString + "折 " _
                        + duoshou + money
                Case XsItemState.IC_DPBFBZK
                    If Id = XsItemState.IC_DPBFBZK Then
                        '请注意:单品百分比与小计百分比折扣在lsj.value中的值已经是百分比后的价钱了
                        yh = "IC会员折扣:" & Me.ZKL.ToString & "折 " _
                           & duoshou & money & "元"
                        _XpMs = "IC折扣:" & Me.ZKL.ToString & "折 " _
                           & duoshou & money
                    End If
                ' Both percentage kinds share this case. The inner checks pick the on-screen
                ' wording, while both write the same short "折扣:" receipt text.
                Case XsItemState.DPBFBZK, XsItemState.XJBFBZK
                    If Id = XsItemState.DPBFBZK Then
                        '请注意:单品百分比与小计百分比折扣在lsj.value中的值已经是百分比后的价钱了
                        yh = "单品百分比折扣(百分比优惠):" & Me.ZKL.ToString & "折 " _
                           & duoshou & money & "元"
                        _XpMs = "折扣:" & Me.ZKL.ToString & "折 " _
                           & duoshou & money
                    End If
                    If Id = XsItemState.XJBFBZK Then
                        '请注意:单品百分比与小计百分比折扣在lsj.value中的值已经是百分比后的价钱了
                        yh = "小计百分比折扣(百分比优惠):" & Me.ZKL.ToString & "折 " _
                           & duoshou & money & "元"
                        _XpMs = "折扣:" & Me.ZKL.ToString & "折 " _
                           & duoshou & money
                    End If
                ' Only the signed difference is shown; no prices or rate.
                Case XsItemState.DPJEYHDJ
                    yh = "单品金额优惠(金额优惠):" & duoshou & money & "元"
                    _XpMs = "优惠:" & duoshou & money
                ' Here the label follows the price comparison rather than the sign of Value. Old
                ' 10, new 8 and Value -2 give "少收:2.00元". Old equal to new gives "无差价" whatever
                ' Value holds.
                Case XsItemState.ZDJGXJ
                    Dim okxxmoney As String = "0.00"
                    If Me.oldLsj > Me.newLsj Then
                        okxxmoney = Format(-Me.Value, "######0.00") & "元"
                        duoshou = "少收:" & okxxmoney
                    End If

                    If Me.oldLsj < Me.newLsj Then
                        okxxmoney = Format(Me.Value, "######0.00") & "元"
                        duoshou = "多收:" & okxxmoney
                    End If

                    If Me.oldLsj = Me.newLsj Then
                        duoshou = "无差价"
                    End If

                    yh = "优惠到新价格:" _
                        & "原价" & Format(oldLsj, "######0.00") & "新价" & Format(newLsj, "######0.00") & "元 " _
                        & duoshou

                    ' A raised price gets only the fixed "指定价格" on the receipt; a lowered or
                    ' unchanged price gets the full "old->new" line.
                    If Me.oldLsj < Me.newLsj Then
                        _XpMs = "指定价格"
                    Else
                        _XpMs = Format(oldLsj, "######0.00") & "->" & Format(newLsj, "######0.00") & " " & duoshou
                    End If

                ' Shows the new amount newJe with four-digit-free two-decimal format, followed by
                ' the signed difference worked out above.
                Case XsItemState.DPZDJE, XsItemState.DPZDJE
                    yh = "单品指定金额:新金额" & Format(Me.newJe, "######0.00") & "元" _
                        & duoshou & money & "元"
                    _XpMs = "优惠:" & Format(Me.newJe, "######0.00") & " " & duoshou & money

                ' Shows amount and quantities with four decimals (for example 1.5 prints "1.5000")
                ' and writes no difference. The receipt text is fixed.
                Case XsItemState.DPZDSLJE
                    yh = "单品指定金额:新金额" & Format(Me.newJe, "######0.0000") & "数量由原来的" & Format(Me.oldSl, "######0.0000") & "改变为" & Format(Me.newSl, "######0.0000")
                    _XpMs = "单品指定金额"
                ' The difference is taken from the two prices, not from Value. Old 12, new 9.5
                ' gives "少收:2.50元".
                Case XsItemState.YH_PFJ
                    Dim okxxmoney As String = "0.00"
                    If Me.oldLsj > Me.newLsj Then
                        okxxmoney = Format(Me.oldLsj - Me.newLsj, "######0.00") & "元"
                        duoshou = "少收:" & okxxmoney
                    End If

                    If Me.oldLsj < Me.newLsj Then
                        okxxmoney = Format(Me.newLsj - Me.oldLsj, "######0.00") & "元"
                        duoshou = "多收:" & okxxmoney
                    End If

                    If Me.oldLsj = Me.newLsj Then
                        duoshou = "无差价"
                    End If

                    yh = "使用批发价销售:原价" & Format(oldLsj, "######0.00") & "新价" & Format(newLsj, "######0.00") & "元 " _
                        & duoshou

                    If Me.oldLsj < Me.newLsj Then
                        _XpMs = "批发价"
                    Else
                        _XpMs = "批发价:" _
                            & Format(oldLsj, "######0.00") & "->" & Format(newLsj, "######0.00") & "元 " _
                            & duoshou
                    End If

                ' GetCxShow and GetGlobalSale write XpMs themselves. An unmatched CxMode makes
                ' them return "" and leaves XpMs unchanged.
                Case XsItemState.CXSHOW
                    yh = GetCxShow()
                Case XsItemState.GLOBAL_CX
                    yh = GetGlobalSale()
                ' oldSl is printed as the quantity bought and the negated Value as the saving, so
                ' Value -4 reads as a saving of "4.00".
                Case XsItemState.TMZ
                    yh = "条码组:买" & Format(Me.oldSl, "######0.00") & "个 优惠" & Format(0 - Me.Value, "######0.00") & "元"
                    _XpMs = "条码组:买" & Format(Me.oldSl, "######0.00") & "个 优惠" & Format(0 - Me.Value, "######0.00")
                ' A zero Value falls into the else branch and is worded as a saving of "0.00". The
                ' stored _Ms text is appended after either wording.
                Case XsItemState.SXJG
                    Dim sxMs As String = yh
                    If Me.Value > 0 Then
                        yh = "时效价格 多收 " & Format(Me.Value, "######0.00") & "元" & sxMs
                        _XpMs = "时效价格"
                    Else
                        yh = "时效价格 优惠 " & Format(0 - Me.Value, "######0.00") & "元" & sxMs
                        _XpMs = "时效价格优惠"
                    End If

            End Select
            Return yh
        End Get
        Set(ByVal value As String)
            _Ms = value
        End Set
    End Property

    ''' <summary>
    ''' Produces text only when CxMode is GLOBAL (any case). Every other mode returns an empty
    ''' string and leaves XpMs untouched.
    ''' </summary>
    Private Function GetGlobalSale() As String
        Dim yh As String = ""
        Dim duoshou As String = ""

        Select Case UCase(CxMode)
            Case "GLOBAL"
                If CxLx = "赠送" Then
                    ' The 赠送 wording treats Value as the extra charge for the gift: 0 prints the
                    ' free-gift text, 5 prints "加5.00元赠送".
                    yh = "【整体促销】" + CxLx + ":" + IIf(Value = 0, "(免费赠送)", "加" & Format(Value, "#####0.00") & "元赠送")
                    _XpMs = "【整体促销】" + CxLx + ":" + IIf(Value = 0, "(免费赠送)", "加" & Format(Value, "#####0.00") & "元赠送")
                Else
                    yh = "【整体促销】" & CxLx & ":[优惠:" & Format(Value, "######0.00") & "]"
                    _XpMs = "【整体促销】" & CxLx & ":[优惠:" & Format(Value, "######0.00") & "]"
                End If
        End Select
        Return yh
    End Function


    ''' <summary>
    ''' Builds the promotion wording for the CXSHOW kind from CxMode. The price-based modes compare
    ''' oldLsj with newLsj, while 够数变金额 and 整体优惠 compare oldJe with newJe.
    ''' </summary>
    Private Function GetCxShow() As String
        Dim yh As String = ""
        Dim duoshou As String = ""
        Select Case UCase(CxMode)
            ' Old 10, new 7.5 and Value -2.5 give "少收:2.50元". The label follows the price
            ' comparison, while the amount is taken from Value.
            Case "本身降价" '其它降价是针对至尊价
                Dim okxxmoney As String = "0.00"
                If Me.oldLsj > Me.newLsj Then
                    okxxmoney = Format(-Me.Value, "######0.00") & "元"
                    duoshou = "少收:" & okxxmoney
                End If

                If Me.oldLsj < Me.newLsj Then
                    okxxmoney = Format(Me.Value, "######0.00") & "元"
                    duoshou = "多收:" & okxxmoney
                End If

                If Me.oldLsj = Me.newLsj Then
                    duoshou = "无差价"
                End If

                yh = "促销(本身降价):[" & Me.UseSl.ToString & "]" _
                    & "原价" & Format(oldLsj, "######0.00") & "新价" & Format(newLsj, "######0.00") & "元 " _
                    & duoshou
                _XpMs = "降价促销:[" & Me.UseSl.ToString & "]" _
                        & "原价" & Format(oldLsj, "######0.00") & "新价" & Format(newLsj, "######0.00") & "元 " _
                        & duoshou
            Case "其他降价" '其它降价是针对至尊价
                Dim okxxmoney As String = "0.00"
                If Me.oldLsj > Me.newLsj Then
                    okxxmoney = Format(-Me.Value, "######0.00") & "元"
                    duoshou = "少收:" & okxxmoney
                End If

                If Me.oldLsj < Me.newLsj Then
                    okxxmoney = Format(Me.Value, "######0.00") & "元"
                    duoshou = "多收:" & okxxmoney
                End If

                If Me.oldLsj = Me.newLsj Then
                    duoshou = "无差价"
                End If

                ' With CxJustShow set, only the condition text is shown and XpMs is exactly
                ' CxjustShowText, with no prices.
                If Not CxJustShow Then
                    yh = "促销(其他降价):[" & Me.UseSl.ToString & "]" _
                      & "原价" & Format(oldLsj, "######0.00") & "新价" & Format(newLsj, "######0.00") & "元 " _
                      & duoshou
                    _XpMs = "促销降价:[" & Me.UseSl.ToString & "]" _
                           & "原价" & Format(oldLsj, "######0.00") & "新价" & Format(newLsj, "######0.00") & "元 " _
                           & duoshou
                Else
                    yh = "其他降价依赖条件:[" & Me.UseSl.ToString & "]" & Me.CxjustShowText
                    _XpMs = Me.CxjustShowText
                End If

            Case "赠送"
                Dim xxmoney As String = ""
                ' Any nonzero AddMoney, including a negative one, selects the extra-payment
                ' wording. Both wordings show the original price oldLsj.
                If Me.AddMoney <> 0 Then
                    xxmoney = "加[" & Format(AddMoney, "######0.00") & "]元之后赠送本商品[原价:" & Format(oldLsj, "######0.00") & "]"
                Else
                    xxmoney = "赠送本商品[原价:" & Format(oldLsj, "######0.00") & "]"
                End If

                If Not CxJustShow Then
                    yh = "促销(赠送商品):[" & Me.UseSl.ToString & "]" & xxmoney
                    _XpMs = "赠送:[" & Me.UseSl.ToString & "]" & xxmoney
                Else
                    yh = "赠送商品依赖条件:[" & Me.UseSl.ToString & "]" & Me.CxjustShowText
                    _XpMs = Me.CxjustShowText
                End If
            ' XpointSl is printed as the position of the discounted item, for example "第[3]个" for
            ' the third one.
            Case "第N个降价" '其它降价是针对至尊价
                Dim okxxmoney As String = "0.00"
                If Me.oldLsj > Me.newLsj Then
                    okxxmoney = Format(-Me.Value, "######0.00") & "元"
                    duoshou = "少收:" & okxxmoney
                End If

                If Me.oldLsj < Me.newLsj Then
                    okxxmoney = Format(Me.Value, "######0.00") & "元"
                    duoshou = "多收:" & okxxmoney
                End If

                If Me.oldLsj = Me.newLsj Then
                    duoshou = "无差价"
                End If

                yh = "促销(第N个降价):[" & Me.UseSl.ToString & "]" _
                   & "第[" & Me.XpointSl.ToString & "]个[原价:" & Format(oldLsj, "######0.00") & "]" _
                   & "新价" & Format(newLsj, "######0.00") & "元 " _
                   & duoshou
                _XpMs = "促销:[" & Me.UseSl.ToString & "]" _
                       & "第[" & Me.XpointSl.ToString & "]个[原价:" & Format(oldLsj, "######0.00") & "]" _
                       & "新价" & Format(newLsj, "######0.00") & "元 " _
                       & duoshou

            ' Same comparison as the other price modes, but XpointSl is printed as the count
            ' already reached.
            Case "够数全降价" '其它降价是针对至尊价
                Dim okxxmoney As String = "0.00"
                If Me.oldLsj > Me.newLsj Then
                    okxxmoney = Format(-Me.Value, "######0.00") & "元"
                    duoshou = "少收:" & okxxmoney
                End If

                If Me.oldLsj < Me.newLsj Then
                    okxxmoney = Format(Me.Value, "######0.00") & "元"
                    duoshou = "多收:" & okxxmoney
                End If

                If Me.oldLsj = Me.newLsj Then
                    duoshou = "无差价"
                End If


                yh = "促销(够数全降价):[" & Me.UseSl.ToString & "]" _
                     & "已买够[" & Me.XpointSl.ToString & "]个[原价:" & Format(oldLsj, "######0.00") & "]" _
                     & "新价" & Format(newLsj, "######0.00") & "元 " _
                     & duoshou

                _XpMs = "促销:[" & Me.UseSl.ToString & "]" _
                         & "已买够[" & Me.XpointSl.ToString & "]个[原价:" & Format(oldLsj, "######0.00") & "]" _
                         & "新价" & Format(newLsj, "######0.00") & "元 " _
                         & duoshou

            ' This mode compares amounts instead of prices and uses the saving label 可省. Old
            ' amount 30, new 25 and Value -5 give "可省:5.00元".
            Case "够数变金额"
                Dim okxxmoney As String = "0.00"
                If Me.oldJe > Me.newJe Then
                    okxxmoney = Format(-Me.Value, "######0.00") & "元"
                    duoshou = "可省:" & okxxmoney
                End If

                If Me.oldJe < Me.newJe Then
                    okxxmoney = Format(Me.Value, "######0.00") & "元"
                    duoshou = "多收:" & okxxmoney
                End If

                If Me.oldJe = Me.newJe Then
                    duoshou = "无差价"
                End If

                yh = "促销(够数变金额):[" & Me.UseSl.ToString & "]" _
                    & "买够[" & Me.XpointSl.ToString & "]个" _
                    & duoshou

                _XpMs = "促销:[" & Me.UseSl.ToString & "]" _
                    & "买够[" & Me.XpointSl.ToString & "]个" _
                    & duoshou
            ' Same amount comparison and labels as 够数变金额, but without the required count.
            Case "整体优惠"
                '在整体优惠活动中 newJe 是还没有优惠时的商品金额之和
                Dim okxxmoney As String = "0.00"
                If Me.oldJe > Me.newJe Then
                    okxxmoney = Format(-Me.Value, "######0.00") & "元"
                    duoshou = "可省:" & okxxmoney
                End If

                If Me.oldJe < Me.newJe Then
                    okxxmoney = Format(Me.Value, "######0.00") & "元"
                    duoshou = "多收:" & okxxmoney
                End If

                If Me.oldJe = Me.newJe Then
                    duoshou = "无差价"
                End If

                '整体优惠不管商品个数，一次性扣一个
                yh = "促销(整体优惠):[" & Me.UseSl.ToString & "]" & duoshou
                _XpMs = "促销:[" & Me.UseSl.ToString & "]" & duoshou

            ' Same decisions as GetGlobalSale, without the 【整体促销】 prefix.
            Case "GLOBAL"
                If CxLx = "赠送" Then
                    yh = CxLx + ":" + IIf(Value = 0, "(免费赠送)", "加" & Format(Value, "#####0.00") & "元赠送")
                    _XpMs = CxLx + ":" + IIf(Value = 0, "(免费赠送)", "加" & Format(Value, "#####0.00") & "元赠送")
                Else
                    yh = CxLx & ":[优惠:" & Format(Value, "######0.00") & "]"
                    _XpMs = CxLx & ":[优惠:" & Format(Value, "######0.00") & "]"
                End If
        End Select
        ' Empty when CxMode matched none of the cases.
        Return yh
    End Function

#Region "多收金额"
    ' 在只新旧的值基础上得出
    'oldlsj【旧零时价】          & "->"
    'newlsj【新零时价值】        & "多收"
    'money【多收或少收的钱数】    & "元"
    '固定用在单品能点击到的列表上
#End Region

#Region "新旧的钱"

    ''' <summary>
    ''' Compared with newJe by the amount-based promotion modes in GetCxShow, and the base that
    ''' NewValue adds Value to.
    ''' </summary>
    Private _oldJe As Decimal = 0
    Public Property oldJe() As Decimal
        Get
            Return _oldJe
        End Get
        Set(ByVal value As Decimal)
            _oldJe = value
        End Set
    End Property

    Private _newJe As Decimal = 0
    Public Property newJe() As Decimal
        Get
            Return _newJe
        End Get
        Set(ByVal value As Decimal)
            _newJe = value
        End Set
    End Property


    ''' <summary>
    ''' The over- or undercharge labels throughout the Ms getter and GetCxShow treat a negative
    ''' Value as charging less and a positive one as charging more.
    ''' </summary>
    Private _Value As Decimal = 0
    ''' <summary>
    ''' 更改的金额
    ''' 对于单品百分比折扣,value表示更改的差额
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Value() As Decimal
        Get
            Return _Value
        End Get
        Set(ByVal value As Decimal)
            _Value = value
        End Set
    End Property

#End Region

#Region "新金额，不用于保存数据库"
    Private _NewValue As Decimal
    ''' <summary>
    ''' 只用于内存
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NewValue() As Decimal
        Get
            ' Derived on every read: oldJe 10 with Value -2 gives 8. Nothing is stored for it.
            Return _oldJe + _Value
        End Get
        Set(ByVal value As Decimal)
        End Set

    End Property


#End Region

#Region "修改数量"

    ''' <summary>
    ''' Used by the DPZDSLJE text as the changed quantity. oldSl is also printed as the bought
    ''' quantity for TMZ.
    ''' </summary>
    Private _newSl As Decimal = 0
    Public Property newSl() As Decimal
        Get
            Return _newSl
        End Get
        Set(ByVal value As Decimal)
            _newSl = value
        End Set
    End Property

    Private _oldSl As Decimal = 0
    Public Property oldSl() As Decimal
        Get
            Return _oldSl
        End Get
        Set(ByVal value As Decimal)
            _oldSl = value
        End Set
    End Property

#End Region

#Region "在列表上要显示的名称标题"

    Private _ShowText As String = ""
    Public Property ShowText() As String
        Get
            Return _ShowText
        End Get
        Set(ByVal value As String)
            _ShowText = value
        End Set
    End Property

#End Region

End Class
