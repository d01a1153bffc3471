' Keeps the price-adjustment states of a sale (discounts, set prices, member-card prices,
' promotions), along with the XsItemState ids that name them. SaleStateClass holds an ordered list
' of M_SaleStateItem objects. Set_MState either merges a new item into an existing one with the
' same Id through CopyToMe, or appends it. Items are saved to an INI file as one property string,
' with the promotion index in a parallel section, or to a DataTable as generated insert SQL.
' Listeners learn of additions, deletions and changes only through the events the container and
' items raise.
Imports System
Imports System.Drawing
Imports System.Collections
Imports System.Windows.Forms
Imports System.Data

Imports VipTableInfo
Imports seaPosTableInfo
Imports Microsoft.VisualBasic
Imports ICCard_APP
Imports MicrocodeShared
Imports System.Xml.Serialization


<Serializable()> _
Public Class M_SaleStateItem
    Inherits StateItemBase

    ''' <summary>
    ''' Shadows hides the base class events of the same name, so handlers attached through a
    ''' StateItemBase reference do not receive these.
    ''' </summary>
    Public Shadows Event StateChanging(ByVal MState As M_SaleStateItem)
    Public Shadows Event StateChanged(ByVal MState As M_SaleStateItem)

    ''' <summary>
    ''' 初始化StateItem对象
    ''' </summary>
    ''' <param name="sId">StateItem对象所表示的操作标识</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sId As XsItemState)
        MyBase.New(sId)
    End Sub
    ''' <summary>
    ''' 初始化StateItem对象
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' 将对象中的值复制给目先的对象
    ''' </summary>
    ''' <param name="newZt">需要复制的对象</param>
    ''' <remarks></remarks>
    Public Sub CopyToMe(ByVal newZt As M_SaleStateItem)
        ' StateChanging fires before any field is overwritten, so handlers still see the old
        ' values; StateChanged fires after every field has been copied. Id and CxState are not
        ' copied.
        RaiseEvent StateChanging(Me)
        Me.other2 = newZt.other2
        Me.ZKL = newZt.ZKL
        Me.oldLsj = newZt.oldLsj
        Me.newLsj = newZt.newLsj
        Me.oldJe = newZt.oldJe
        Me.newJe = newZt.newJe
        Me.oldSl = newZt.oldSl
        Me.newSl = newZt.newSl
        Me.UseSl = newZt.UseSl
        Me.CxMode = newZt.CxMode
        Me.CxLx = newZt.CxLx
        Me.CxJustShow = newZt.CxJustShow
        Me.CxjustShowText = newZt.CxjustShowText
        Me.XpointSl = newZt.XpointSl
        Me.XpointIndex = newZt.XpointIndex
        Me.Ms = newZt.Ms
        Me.Value = newZt.Value
        Me.AddMoney = newZt.AddMoney
        ' When the source has no VipItem, the current VipItem is kept rather than cleared;
        ' otherwise it is replaced by the result of clone.
        If newZt.VipItem IsNot Nothing Then
            Me.VipItem = newZt.VipItem.clone
        End If
        RaiseEvent StateChanged(Me)
    End Sub
    ''' <summary>
    ''' 保存该对象的属性到指定的INI文件中
    ''' </summary>
    ''' <param name="sFile">INI文件名称</param>
    ''' <param name="sSection">sIdKey参数所在的段落名称</param>
    ''' <param name="sIdKey">INI文件中商品标识名称</param>
    ''' <param name="nIndex">商品标识所对应的商品列表中位置</param>
    ''' <param name="XsCxstateIndex">促销动作的序号</param>
    ''' <remarks></remarks>
    Public Sub SaveToFile(ByVal sFile As String, ByVal sSection As String, ByVal sIdKey As String, ByVal nIndex As Integer, ByVal XsCxstateIndex As Integer)

        ' All properties are flattened into one "name=value,..." string, which LoadFromFile parses
        ' back through SetPropertyValueFromString.
        Dim sValue As String = XsClassTools.GetObjPropertyString(Me, GetType(XsCxState))
        MicrocodeStrIoClass.GetS.WIni(sFile, sSection, sIdKey, sValue)
        If Me.CxState IsNot Nothing Then
            ' The promotion index is written to a parallel "<section>_XsCxState" section under
            ' the same key, and -1 is written there when no promotion is set. LoadFromFile reads a missing key
            ' as -1, meaning no promotion.
            MicrocodeStrIoClass.GetS.WIni(sFile, sSection & "_XsCxState", sIdKey, XsCxstateIndex.ToString)
        Else
            MicrocodeStrIoClass.GetS.WIni(sFile, sSection & "_XsCxState", sIdKey, "-1")
        End If

    End Sub
    ''' <summary>
    ''' Everything goes under the fixed section "XsStateItems", so nIndex alone tells items apart,
    ''' for example key "XsState3". No promotion index is written here.
    ''' </summary>
    Public Sub SaveToFileAll(ByVal sFile As String, ByVal nIndex As Integer)

        Dim sValue As String = XsClassTools.GetObjPropertyString(Me, GetType(XsCxState))
        MicrocodeStrIoClass.GetS.WIni(sFile, "XsStateItems", "XsState" & nIndex.ToString, sValue)

    End Sub
    ''' <summary>
    ''' Nothing is written when the table is Nothing. Otherwise one row is added whose "runsql"
    ''' column holds the insert statement, and AcceptChanges marks the table's rows as unchanged.
    ''' </summary>
    Public Sub SaveToMdbAll(ByVal dRunTable As DataTable)

        Dim sValue As String = XsClassTools.GetObjPropertyString(Me, GetType(XsCxState))
        If dRunTable IsNot Nothing Then
            Dim dr As DataRow = dRunTable.NewRow
            Dim xInfo As New seaPosTableInfo.xsstateInfo
            SetValueFromString(sValue, xInfo)
            dr("runsql") = xInfo.InsertString("onlyid", "", False, False)
            xInfo = Nothing
            dRunTable.Rows.Add(dr)
            dRunTable.AcceptChanges()
        End If
    End Sub
    Private Sub SetValueFromString(ByVal sString As String, ByVal oItem As Object)
        ' Splitting on every comma means a value that itself contains a comma is cut into extra
        ' pieces. For example, "Ms=a,Value=5" yields the two pairs (Ms, a) and (Value, 5).
        Dim sText() As String = sString.Split(CType(",", Char))
        Dim sV1 As String = ""
        Dim sV2 As String = ""
        For Each sX As String In sText
            If sX Is Nothing Then
                Continue For
            End If
            XsClassTools.GetPv(sX, sV1, sV2, "=")
            SetItemValue(oItem, sV1, sV2)
        Next
    End Sub
    Private Sub SetItemValue(ByVal obj As Object, ByVal sName As String, ByVal sValue As Object)

        ' The lookup ignores case and only sees public instance properties; a name with no
        ' matching property is skipped silently.
        Dim oP As Reflection.PropertyInfo = obj.GetType.GetProperty(sName, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)

        If oP Is Nothing Then
            Return
        End If
        ' The property must already hold an InfoBase object, because its value is set in place
        ' rather than the object being replaced. A non-InfoBase value fails the cast, and Nothing
        ' fails on the next line.
        Dim mObject As InfoBase = CType(oP.GetValue(obj, Nothing), InfoBase)
        mObject.value = sValue

    End Sub
    ''' <summary>
    ''' 从ini文件中取销售状态值
    ''' </summary>
    ''' <param name="sFile">正在操作的实时的INI文件名</param>
    ''' <param name="sSection">段名称</param>
    ''' <param name="sIdKey">标识值</param>
    ''' <remarks></remarks>
    Public Sub LoadFromFile(ByVal sFile As String, ByVal sSection As String, ByVal sIdKey As String, ByVal oCx As List(Of XsCxState))


        Dim sValue As String = ""

        ' -1 means "no promotion", and it stays -1 unless the item entry exists.
        Dim sCxState As String = "-1"
        sValue = MicrocodeStrIoClass.GetS.RIni(sFile, sSection, sIdKey, "")
        ' An empty or missing entry leaves this object untouched and the promotion section is
        ' never read.
        If Not (sValue.Trim = "") Then
            sCxState = MicrocodeStrIoClass.GetS.RIni(sFile, sSection & "_XsCxState", sIdKey, "-1")
            XsClassTools.SetPropertyValueFromString(sValue, Me)
            ' Val parses the stored index; "2" selects oCx.Item(2), the third promotion. The index
            ' must lie within oCx, or Item throws. When oCx is Nothing, CxState keeps its previous
            ' value.
            If Val(sCxState) >= 0 Then
                If Not (oCx Is Nothing) Then
                    Me.CxState = oCx.Item(CInt(Val(sCxState)))
                End If
            End If

        End If

    End Sub
End Class
''' <summary>
''' 预留加行类,主要用于会员卡，酒店，赌场等情况下，加新单用的
''' 每行一个，主要用于新单时保存数据，商品编号，内码，及其它信息的对像
''' </summary>
''' <remarks></remarks>
Public Class A_SaleStateItem
    Inherits StateItemBase
    ''' <summary>
    ''' The string id goes through CInt, so a non-numeric sId throws.
    ''' </summary>
    Public Sub New(ByVal sId As String)
        MyBase.New(CInt(sId))

    End Sub

    
End Class
''' <summary>
''' 销售的业务代码
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class SaleStateBase

    Private _XsItemState As XsItemState
    ''' <summary>
    ''' Although typed Object, the property always stores an XsItemState; the setter's CType accepts
    ''' the enum or a value convertible to it.
    ''' </summary>
    Public Property XsState() As Object
        Get
            Return _XsItemState
        End Get

        Set(ByVal Value As Object)
            _XsItemState = CType(Value, XsItemState)
        End Set
    End Property


    Public Sub New()
        ' New states start in TmzYh (0).
        _XsItemState = XsItemState.TmzYh
    End Sub
End Class
<Serializable()> _
Public Enum XsItemState
    TmzYh = 0  '条码状态
    Xs = 1      '销售状态
    Th = 2      '退货状态,
    Cx = 3        '促销状态
    DPJEZK = 4  '单品金额折扣
    DPBFBZK = 5 '单品百分比折扣
    IC_DPBFBZK = 6 '单品IC百分比折扣
    DPZDJG = 7  '单品指定价格=7
    DPZDJE = 8  '单品指定总金额
    DPZDJECHGXSSL = 9  '单品指定总金额改变销售数量
    DPZDPFJ = 10 '=10指定批发价
    XJBFBZK = 11 '小计金额百分比折扣
    VIPZK = 12  '会员卡打折

    VIPJG = 13 '会员卡指定价格 =13
    IC_VIPJG = 14 '会员卡指定价格   2017-06-09,会员卡折扣，按联动设计规则
    VIPLY = 15  '会员卡用金额抵扣
    XJQL = 16   '小计全免
    XJJEZK = 17 '小计金额折扣
    '加全局销售状态，在销售时，用这位置就0,表示它对商品对像无效
    GloBalSale = 18 '全局销售
    cstTime = 19
    cstTime_JE = 20
    IC_POINTLSJ = 21 'IC卡领用价
    IC_LSJ = 22      'IC卡会员价
    POINTLSJ = 23    '会员卡价格
    POINTZK = 24     '会员卡折扣率
    DPJEYHDJ = 25    '单品金额优惠
    ZDJGXJ = 26      '优惠到新价格
    DPZDSLJE = 27    '改数量到指定金额
    YH_PFJ = 28      '使用批发价销售
    CXSHOW = 29      '促销显示
    GLOBAL_CX = 30   '全局促销显示
    TMZ = 31         '条码组优惠
    SXJG = 32        '时效价格
    Del = 33         '删除
    DelJe = 34       '删除金额
    DelName = 35     '删除名称
    DelSl = 36       '删除数量
    ZDZJE = 37       '指定总金额
    DPBJ = 38        '单品变价
End Enum
<Serializable()> _
Public Class SaleStateClass
    Inherits SaleStateBase
#Region "修改的内容"
#Region "事件定义"
    Public Event MStateAdded(ByVal oMState As M_SaleStateItem, ByVal sMode As String, ByVal sHfMode As String, ByVal sShowYhInfo As String)
    Public Event MStateDeleted(ByVal oMState As M_SaleStateItem, ByVal sMode As String)
    Public Event MStateDeletedALL(ByVal oSaveState() As XsItemState, ByVal isNotList As Boolean)
    ''状态改变事件
    Public Event MStateChanged(ByVal oMState As M_SaleStateItem, ByVal sMode As String) '定单事件，用做一些辅助信息显示
    Public Event MStateChangedAll(ByVal sMode As String)
#End Region


    ''' <summary>
    ''' Each item serializes as its own repeated &lt;M_State&gt; element. A_State is excluded from
    ''' XML, so it is not restored on deserialization.
    ''' </summary>
    <XmlElement("M_State", GetType(M_SaleStateItem))> _
     Public Property M_State() As List(Of M_SaleStateItem)
        Get
            Return _M_State
        End Get
        Set(ByVal value As List(Of M_SaleStateItem))
            _M_State = value
        End Set
    End Property
    Private _M_State As List(Of M_SaleStateItem)

    <XmlIgnore()> _
    Public Property A_State() As IList(Of A_SaleStateItem)
        Get
            Return _A_State
        End Get
        Set(ByVal value As IList(Of A_SaleStateItem))
            _A_State = value
        End Set
    End Property
    Dim _A_State As IList(Of A_SaleStateItem)

    Sub New()
        _M_State = New List(Of M_SaleStateItem)
        _A_State = New List(Of A_SaleStateItem)
    End Sub
    ''' <summary>
    ''' An IfOnly item whose Id matches an existing entry, compared as upper-cased strings, is
    ''' copied into that entry and "CHG" is returned. No MStateAdded is raised then, only the item's
    ''' own StateChanging and StateChanged. Otherwise Indexid becomes the list length before adding:
    ''' with 3 entries the new one gets 3. Indexid is not renumbered after deletions.
    ''' </summary>
    Public Function [Set_MState](ByVal oItem As M_SaleStateItem, ByVal sMode As String, ByVal sShowYhInfo As String) As String
        Dim IfAdd As Boolean = False
        If oItem.IfOnly Then
            For Each X As M_SaleStateItem In Me.M_State
                If UCase$(CStr(X.Id)) = UCase$(CStr(oItem.Id)) Then
                    IfAdd = True
                    X.CopyToMe(oItem)
                    Return "CHG"
                End If
            Next
        End If

        oItem.Indexid = _M_State.Count
        _M_State.Add(oItem)
        RaiseEvent MStateAdded(oItem, sMode, "SALE", sShowYhInfo)
        Return "ADD"
    End Function
    Public Function GetMstateMinLsj() As Decimal
        ' The sentinel marks "nothing found", and entries whose newLsj is 0 are skipped. For
        ' example, newLsj values 12, 0, 8 give 8, and all zeros give 0.
        Dim Ls As Decimal = 9999999999D
        For Each Y As M_SaleStateItem In Me.M_State

            If Y.newLsj <> 0 Then
                If Y.newLsj <= Ls Then
                    Ls = Y.newLsj
                End If
            End If
        Next
        If Ls = 9999999999D Then
            Ls = 0
        End If
        Return Ls
    End Function
    ''' <summary>
    ''' Returns the last non-zero newLsj in list order. For example, 12, 8, 0 gives 8, and an empty
    ''' list gives 0.
    ''' </summary>
    Public Function GetMstateLastLsj() As Decimal
        Dim Ls As Decimal = 0
        For Each Y As M_SaleStateItem In Me.M_State

            If Y.newLsj <> 0 Then
                Ls = Y.newLsj
            End If
        Next
        Return Ls
    End Function
    ''' <summary>
    ''' Non-IfOnly items always yield 0. Otherwise it sums Value over every entry for which Equals
    ''' returns True.
    ''' </summary>
    Public Function GetStateValue(ByVal _MState As M_SaleStateItem) As Decimal
        If Not _MState.IfOnly Then
            Return 0
        End If
        Dim je As Decimal = 0
        For Each Y As M_SaleStateItem In Me.M_State
            If Y.Equals(_MState) Then
                je += Y.Value
            End If
        Next
        Return je

    End Function
    ''' <summary>
    ''' Only raises MStateDeletedALL; the list itself is left unchanged.
    ''' </summary>
    Public Sub DeleteAllMState(ByVal oSaveState() As XsItemState, ByVal isNotList As Boolean)
        RaiseEvent MStateDeletedALL(oSaveState, isNotList)
    End Sub
    ''' <summary>
    ''' Handlers get MStateDeletedALL before anything is removed. oSaveState lists ids. With
    ''' isNotList False, listed ids are kept and all others removed; with isNotList True, listed ids
    ''' are removed. For example, ids [Xs, Cx, VIPZK] with {Cx} and False leave only Cx. A Nothing
    ''' oSaveState or an empty list clears everything.
    ''' </summary>
    Public Sub ClearMState(ByVal oSaveState() As XsItemState, ByVal isNotList As Boolean)
        Dim isDel As Boolean = True
        Dim idx As Integer = 0
        Dim isTf As Boolean = True
        RaiseEvent MStateDeletedALL(oSaveState, isNotList)
        If Not (oSaveState Is Nothing) And Me.M_State.Count > 0 Then
            Do While idx <= Me.M_State.Count - 1
                isTf = Not isNotList
                For Each X As XsItemState In oSaveState

                    If X = Me.M_State.Item(idx).Id Then
                        isTf = isNotList
                        Exit For
                    End If
                Next
                If isTf Then
                    Me.M_State.RemoveAt(idx)
                    ' After each removal the scan restarts from 0 rather than adjusting idx, so no
                    ' entry is skipped after the list shifts.
                    idx = 0
                Else
                    idx += 1
                End If

            Loop
        Else
            Me.M_State.Clear()
        End If

    End Sub
    ''' <summary>
    ''' These relay methods let code outside the class raise the container's change events.
    ''' </summary>
    Public Sub StateChanged(ByVal oMState As M_SaleStateItem, ByVal sMode As String)
        RaiseEvent MStateChanged(oMState, sMode)
    End Sub
    Public Sub StateChangedAll(ByVal sMode As String)
        RaiseEvent MStateChangedAll(sMode)
    End Sub
    ''' <summary>
    ''' 删除一个状态项目
    ''' </summary>
    ''' <param name="oMState">指明了被删除的项目本身</param>
    ''' <param name="sMode">指定删除的方式 All 等于所有 邮局的 one等于仅仅删除这一个</param>
    ''' <remarks>根据某种条件删除某种类型的状态项目,本方法适用所有状态类</remarks>
    Public Sub DeleteMState(ByVal oMState As M_SaleStateItem, ByVal sMode As String)
        ' The Return right after Remove matters: continuing the For Each over a list modified
        ' during enumeration would throw InvalidOperationException.
        For Each X As M_SaleStateItem In Me.M_State
            If X.Equals(oMState) Then
                Me.M_State.Remove(oMState)
                RaiseEvent MStateDeleted(oMState, sMode)
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only the first entry with the given Id is deleted, through the other overload, so
    ''' MStateDeleted fires once.
    ''' </summary>
    Public Sub DeleteMState(ByVal sId As XsItemState, ByVal sMode As String)
        For Each X As M_SaleStateItem In Me.M_State
            If X.Id = sId Then
                Me.DeleteMState(X, sMode)
                Return
            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns the first entry with the Id, or Nothing when none matches.
    ''' </summary>
    Public Function GetMStateById(ByVal sId As XsItemState) As M_SaleStateItem
        For Each X As M_SaleStateItem In Me.M_State
            If X.Id = sId Then
                Return X
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' 判断是否有状态 __是没有状态
    ''' M_代表主状态
    ''' A_代表辅助状态
    ''' Z_则代表主辅助状态
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetZtBz() As String
        ' "__" means both lists are empty. The three tests are mutually exclusive, so at most one
        ' reassigns SBz.
        Dim SBz As String = "__"
        If Me.M_State.Count > 0 And Me.A_State.Count <= 0 Then
            SBz = "M_"
        End If
        If Me.M_State.Count <= 0 And Me.A_State.Count > 0 Then
            SBz = "A_"
        End If
        If Me.M_State.Count > 0 And Me.A_State.Count > 0 Then
            SBz = "Z_"
        End If
        Return SBz
    End Function
#End Region

End Class
