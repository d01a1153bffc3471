' Settles member-card (VIP) charges for a sale with a remote WCF service and reads back the card
' balances. VipJzSub drives the whole path. It checks that a card is involved and verifies
' consumption passwords. It then fills a table from CreateJzSubDataTable through
' AddItemIntoVipSubTab, which calls AddVipSubTabAskRow for each card, and compresses it with
' ZipDataTable. After the service call, MakeAllSyVipInfo turns the returned rows into XsUse
' totals. The shared state is _SaleCardItems, of which only item 0 is read, and the XsFkItems
' payment lines that carry a Vip, along with the balance fields on XsUse.
Imports System
Imports System.Data
Imports System.Math
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Drawing.Printing
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Text
Imports System.Data.SqlClient
Imports System.Runtime.Serialization.Formatters.Binary

Imports DbFunc
Imports ParaIni
Imports CxCriPortal

Partial Public Class XsSetInfo
    Implements IDisposable

#Region "---事件声明"

#End Region '---事件声明


    ''' <summary>
    ''' 会员折扣后，用于第三方支付
    ''' </summary>
    Public Function VipJzSub() As Boolean
        ' Reset first, so any early return leaves the flag False; it becomes True only once the
        ' password check has passed.
        _HaveVipJz = False

        ' No card is involved in this sale, so there is nothing to settle and True lets the sale
        ' go on.
        If Not checkHaveVip() Then Return True

        '---验证VIP消费密码
        If Not checkVipPassword() Then
            RaiseEvent ShowVipFormFix("Vip消费密码验证", "【消费密码】输入【错误】!!", "", 0)
            Return False
        End If
        ' Once set, the flag stays True even if the service call below fails.
        _HaveVipJz = True
        ' The points rules get this sale's amount and points (je1, value1) for AddItemIntoVipSubTab.
        GetVipJf()
        ' These zeroes must come before AddItemIntoVipSubTab, which adds to VipNowJf. They also
        ' matter for the Q fields, because MakeAllSyVipInfo adds to them without resetting them.
        XsUse.VipAllJf = 0
        XsUse.VipSyje = 0
        XsUse.VipSycs = 0
        XsUse.VipNowJf = 0
        XsUse.VipSycsQ = 0
        XsUse.VipSyjeQ = 0
        XsUse.VipJfQ = 0

        Dim dSubJz As DataTable = Nothing

        '----初始化wcf接口
        Dim wcf As New GetWcfDataSet.AccWcfData(XsUse.Para.WcfSetupFile)
        '建立服务连接
        '声明一个数组准备存储返回的数据
        Dim responseData As Byte() = Nothing
        ' The single character "P" in the system default encoding, sent to the service as its own
        ' argument next to the zipped table.
        Dim buffer As Byte() = System.Text.Encoding.Default.GetBytes("P")
        Dim zipedData As Byte()
        ' Any failure while building, compressing or sending is logged and shown, and the sale
        ' gets False.
        Try
            dSubJz = CreateJzSubDataTable()
            AddItemIntoVipSubTab(dSubJz)
            zipedData = ZipDataTable(dSubJz)

            ' The call is identified by the XsUse values for shop, register, cashier, date and
            ' serial number plus the GUID string.
            responseData = wcf.VipJzSub(XsUse.Sc, XsUse.Skj, XsUse.Sky, XsUse.Ny, XsUse.Lsh, XsUse.Guidstring, buffer, zipedData)

        Catch ex As Exception
            WriteError(ex, "")
            smartOneLight.Tools.ShowErr(ex, "")
            Return False
        End Try
        ' Nothing back means the service gave no reply.
        If responseData Is Nothing Then
            RaiseEvent ShowVipFormFix("VIP", "网络发生错误!!", "", 0)
            XsUse.DisplayText = "网络发生错误!!"
            Return False
        ElseIf responseData.Length <= 2 Then
            Dim sTemp As String = System.Text.Encoding.Default.GetString(responseData)
            If sTemp = "NO" Then
                XsUse.DisplayText = "服务器处理会员数据出错!!"
                RaiseEvent ShowVipFormFix("VIP", "服务器处理会员数据出错!!", "", 0)
                Return False
            ElseIf sTemp = "OK" Then
                XsUse.DisplayText = "会员数据处理成功!!"
                Return True
            ElseIf sTemp = "HV" Then
                XsUse.DisplayText = "网络中存在相同的未提交的会员信息!!"
                RaiseEvent ShowVipFormFix("VIP", "网络中存在相同的未提交的会员信息!!", "", 0)
                Return False
            ElseIf sTemp = "FF" Then
                XsUse.DisplayText = "网络没有正常连接!!"
                RaiseEvent ShowVipFormFix("VIP", "网络没有正常连接!!", "", 0)
                Return False
            Else
                XsUse.DisplayText = "不能识别的错误号:" & sTemp
                RaiseEvent ShowVipFormFix("VIP", "不能识别的错误号:" & sTemp, "", 0)
                Return False
            End If
        End If

        ' A longer reply is a compressed table. Its TableName, compared case-insensitively, must
        ' be "OK" before its rows are trusted as balances.
        Dim dSyTable As DataTable = wcf.UnZipDataTable(responseData)
        If UCase(dSyTable.TableName) <> "OK" Then
            XsUse.DisplayText = "服务器检测到会员信息错误"
            RaiseEvent ShowVipFormFix("VIP检测", "金额/次数可能不足，因网络原因造成的多次结账,请查询余额并报告公司!!", "", 0)
            Return False
        End If

        '创建余额信息
        MakeAllSyVipInfo(dSyTable)
        dSyTable.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Adds the returned rows into XsUse by mode: C counts, J amounts and F points. A QH of "H"
    ''' (any case) goes to the main field and any other QH to the matching Q field. The key
    ''' mode+QH+","+id counts each combination once. For example, two rows with mode J, QH H, id 7
    ''' and je 50 give VipSyje = 50, not 100. Val turns non-numeric je into 0. Other modes are
    ''' skipped, but their keys are still recorded.
    ''' </summary>
    Private Sub MakeAllSyVipInfo(ByVal dSyTable As DataTable)
        Dim sTag As String = ""
        Dim sJe As String = ""
        Dim sId As String
        Dim sQh As String


        ' Only the main fields are reset here; the Q fields start from the zeroes set in VipJzSub.
        XsUse.VipAllJf = 0 '合计积分
        XsUse.VipSyje = 0 '余额
        XsUse.VipSycs = 0 '余次数
        sId = ""
        sQh = ""

        Dim lsCx As New List(Of String)
        Dim cxName As String = ""
        For Each dr As DataRow In dSyTable.Rows 'VipSubTab每一行
            sTag = dr("mode")
            sJe = dr("je")
            sId = dr("id")
            sQh = dr("QH")
            cxName = sTag & sQh & "," & sId
            If lsCx.IndexOf(cxName) = -1 Then
                Select Case sTag
                    Case "C"
                        If UCase(sQh) = "H" Then
                            XsUse.VipSycs += Val(sJe)
                        Else
                            XsUse.VipSycsQ += Val(sJe)
                        End If
                    Case "J"
                        If UCase(sQh) = "H" Then
                            XsUse.VipSyje += Val(sJe)
                        Else
                            XsUse.VipSyjeQ += Val(sJe)
                        End If
                    Case "F"
                        If UCase(sQh) = "H" Then
                            XsUse.VipAllJf += Val(sJe)
                        Else
                            XsUse.VipJfQ += Val(sJe)
                        End If
                End Select
                lsCx.Add(cxName)
            End If
        Next
        lsCx.Clear()
    End Sub

    ''' <summary>
    ''' Builds the request rows. A Q_Z of "O" adds one zero row for the sold card. Each points item
    ''' of the sold card adds an XS row with je1 and value1. Each payment line with a Vip adds one
    ''' row, based only on the first item of that Vip. Last come the ask rows for every card seen.
    ''' Points rows add value1 to XsUse.VipNowJf.
    ''' </summary>
    Private Sub AddItemIntoVipSubTab(ByRef vipSubTab As DataTable)
        Dim sType0 As String = ""
        Dim dR As DataRow = Nothing
        If _SaleCardItems.Count > 0 Then
            If _SaleCardItems(0).Q_Z = "O" Then '再来一单时，没有消费，只是取押金
                dR = vipSubTab.NewRow
                dR("note") = "Ver:20121101"
                dR("mode") = "XS"
                dR("tag") = "O"
                dR("vipid") = _SaleCardItems(0).Card.id.value
                dR("pid") = _SaleCardItems(0).Yw_Group.id.value
                dR("ywlistid") = "MainList"
                dR("viptype") = "Maintype"
                dR("je") = 0
                dR("je1") = 0
                vipSubTab.Rows.Add(dR)
            End If
            ' Only items whose type group is 积分 add rows here; other item types of the sold card
            ' are skipped.
            For Each _item As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
                sType0 = GetVipType(_item)
                Select Case UCase(sType0)
                    Case UCase("积分")
                        dR = vipSubTab.NewRow
                        dR("note") = "Ver:20121101"
                        dR("mode") = "XS"
                        dR("tag") = _SaleCardItems(0).Q_Z
                        dR("vipid") = _SaleCardItems(0).Card.id.value
                        dR("pid") = _SaleCardItems(0).Yw_Group.id.value
                        dR("ywlistid") = _item.id.value
                        dR("viptype") = _item.type.value
                        dR("je") = _item.je1.value
                        dR("je1") = _item.value1.value
                        XsUse.VipNowJf += _item.value1.value
                        vipSubTab.Rows.Add(dR)
                End Select
            Next
        End If
        For Each _item As XsfkItemInfo In XsFkItems
            If _item.Vip Is Nothing Then Continue For
            ' The type group of the payment's first item picks the mode. Types not listed below
            ' keep mode JZ with je 0.
            sType0 = GetVipType(_item.Vip.Yw_lists(0))
            dR = vipSubTab.NewRow
            dR("note") = "Ver:20121101"
            dR("mode") = "JZ"
            dR("tag") = _item.Vip.Q_Z
            dR("pid") = _item.Vip.Yw_Group.id.value
            dR("vipid") = _item.Vip.Card.id.value
            dR("ywlistid") = _item.Vip.Yw_lists(0).id.value
            dR("viptype") = _item.Vip.Yw_lists(0).type.value
            dR("je") = 0
            dR("je1") = 0
            Select Case UCase(sType0)
                Case "领用", "计次", "套餐"
                    dR("mode") = "LY"
                    dR("je") = _item.Xsfk.fkje.value
                Case "支付", "现金卡", "代金"
                    dR("mode") = "JZ"
                    dR("je") = _item.Xsfk.fkje.value
                Case "积分"
                    dR("mode") = "XS"
                    dR("je") = _item.Vip.Yw_lists(0).je1.value
                    dR("je1") = _item.Vip.Yw_lists(0).value1.value
                    XsUse.VipNowJf += _item.Vip.Yw_lists(0).value1.value
            End Select
            vipSubTab.Rows.Add(dR)
        Next
        ' AddVipSubTabAskRow runs once per item with the same card id. The first call adds any
        ' missing ask rows. Their viptypes split to 支付 and 积分, so every later call finds both
        ' groups and exits at once.
        If _SaleCardItems.Count > 0 Then
            For Each _item As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
                AddVipSubTabAskRow(vipSubTab, _SaleCardItems(0).Card.id.value)
            Next
        End If
        For Each _item As XsfkItemInfo In XsFkItems
            If _item.Vip Is Nothing Then Continue For
            AddVipSubTabAskRow(vipSubTab, _item.Vip.Card.id.value)
        Next

        ' Marks all rows Unchanged before the table is serialized.
        vipSubTab.AcceptChanges()
    End Sub
    ''' <summary>
    ''' 根据数据表VipSubTab中已包含的数据，添加询问行
    ''' </summary>
    Private Sub AddVipSubTabAskRow(ByRef dSubTab As DataTable, ByVal sCardId As String)
        ' Looks only at rows for sCardId, matched case-insensitively, and groups them by the
        ' viptype text before the first ".". For example, "积分.询问" counts as 积分. A "?" row is added
        ' for each missing group, so every card ends up with at least one payment-group row and
        ' one points-group row.
        Dim isHaveSF As Boolean = False
        Dim isHaveJf As Boolean = False
        Dim dR As DataRow
        Dim sType As String = ""
        '1----建立查找
        For Each vipRow As DataRow In dSubTab.Rows
            If UCase(vipRow("vipid")) <> UCase(sCardId) Then Continue For
            sType = vipRow("viptype").ToString.Split(CChar("."))(0)

            Select Case sType
                Case "积分"
                    isHaveJf = True
                Case "支付", "现金卡", "代金"
                    isHaveSF = True
            End Select

            ' Both groups are found, so no ask row is needed.
            If isHaveSF And isHaveJf Then Exit Sub
        Next

        If Not isHaveSF Then
            dR = dSubTab.NewRow
            dR("note") = "Ver:20131224"
            dR("mode") = "?"
            dR("tag") = "?"
            dR("pid") = ""
            dR("vipid") = sCardId
            dR("ywlistid") = ""
            dR("viptype") = "支付.询问"
            dR("je") = 0
            dR("je1") = 0
            dSubTab.Rows.Add(dR)
        End If
        If Not isHaveJf Then
            dR = dSubTab.NewRow
            dR("note") = "Ver:20131224"
            dR("mode") = "?"
            dR("tag") = "?"
            dR("pid") = ""
            dR("vipid") = sCardId
            dR("ywlistid") = ""
            dR("viptype") = "积分.询问"
            dR("je") = 0
            dR("je1") = 0
            dSubTab.Rows.Add(dR)
        End If
        dSubTab.AcceptChanges()

    End Sub

    '---判断所销售的卡的次项目，是否已消费过，所消费过的项目，则提示'不允许销售'
    '---直接返回 : True 项目已销售,不能再销售
    '---直接返回 : False 项目未销售,正常返回
    '---仅由 【注册模式】 调用
    Private Function checkPqinXsItem() As Boolean
        ' Returns True when some item of the sold card, matched by card id and item id
        ' case-insensitively, is already the first item of a payment line whose VipId equals that
        ' card. It reads _SaleCardItems(0) without a count check, so callers must have a card in
        ' the list.
        Dim vipId, vipIdInLish As String
        Dim vipYwId, vipYwIdInLish As String
        Dim isHaveItemIsYxs As Boolean

        vipYwId = ""
        vipId = _SaleCardItems(0).Card.id.value
        vipYwIdInLish = ""
        vipIdInLish = ""
        isHaveItemIsYxs = False

        For Each tt As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists '---查找销售的卡所有的项目
            vipYwId = tt.id.value
            '---进入查找退货流水表
            For Each sf As XsfkItemInfo In XsFkItems
                If sf.Vip Is Nothing Then Continue For

                vipYwIdInLish = sf.Vip.Yw_lists(0).id.value
                vipIdInLish = sf.VipId
                If UCase(vipId) = UCase(vipIdInLish) And UCase(vipYwId) = UCase(vipYwIdInLish) Then
                    '---发现XS,则不允许销售
                    isHaveItemIsYxs = True
                    Exit For
                End If
            Next
            ' One match settles the answer, so the outer loop stops too.
            If isHaveItemIsYxs Then Exit For

        Next

        '-其他  'False 没有项目 or 项目已退货 则允许销售
        Return isHaveItemIsYxs
    End Function

    ''' <summary>
    ''' Serializes the table with BinaryFormatter and then gzip-compresses the bytes. On an
    ''' exception it logs and shows the error and returns Nothing.
    ''' </summary>
    Private Function ZipDataTable(ByVal dTab As DataTable) As Byte()
        Dim rStream As New System.IO.MemoryStream
        Dim binaryDataSet As Byte() = Nothing
        Try

            ' Binary remoting format makes the DataTable write its contents in binary rather than
            ' XML inside the formatter stream.
            dTab.RemotingFormat = SerializationFormat.Binary


            Dim binaryFormatter As New BinaryFormatter()
            binaryFormatter.Serialize(rStream, dTab)

            Dim data As Byte() = rStream.ToArray() '二进制DataTable
            Dim totalLength As Integer = data.Length
            '压缩
            Dim ms As New MemoryStream()
            ' leaveOpen True keeps ms usable after zipout.Close. That Close flushes the gzip
            ' trailer and must come before ms.ToArray, or the output is cut short.
            Dim zipout As New Compression.GZipStream(ms, IO.Compression.CompressionMode.Compress, True)
            zipout.Write(data, 0, totalLength)
            zipout.Close()

            rStream.Close()
            ms.Close()
            ' MemoryStream.ToArray still returns the bytes after Close.
            binaryDataSet = ms.ToArray()

            Return binaryDataSet
        Catch ex As Exception
            WriteError(ex, "")
            smartOneLight.Tools.ShowErr(ex, "")

        End Try
        Return binaryDataSet
    End Function

    ''' <summary>
    ''' Defines the ten-column layout shared by both row builders. je and je1 are Decimal and the
    ''' rest are strings. The rows built in this file fill every column except mark, which stays
    ''' DBNull.
    ''' </summary>
    Private Function CreateJzSubDataTable() As DataTable
        Dim dSubTab As New DataTable
        Dim dCol As DataColumn

        dCol = New DataColumn("mode", GetType(String))
        dSubTab.Columns.Add(dCol)
        dCol = New DataColumn("tag", GetType(String))
        dSubTab.Columns.Add(dCol)
        dCol = New DataColumn("pid", GetType(String))
        dSubTab.Columns.Add(dCol)
        dCol = New DataColumn("ywlistid", GetType(String))
        dSubTab.Columns.Add(dCol)
        dCol = New DataColumn("vipid", GetType(String))
        dSubTab.Columns.Add(dCol)
        dCol = New DataColumn("viptype", GetType(String))
        dSubTab.Columns.Add(dCol)
        dCol = New DataColumn("je", GetType(Decimal))
        dSubTab.Columns.Add(dCol)
        dCol = New DataColumn("je1", GetType(Decimal))
        dSubTab.Columns.Add(dCol)
        dCol = New DataColumn("mark", GetType(String))
        dSubTab.Columns.Add(dCol)
        dCol = New DataColumn("note", GetType(String))
        dSubTab.Columns.Add(dCol)

        Return dSubTab
    End Function

    ''' <summary>
    ''' True as soon as any item of the sold card falls in the payment type group (支付, 现金卡 or 代金).
    ''' Returns False when there is no sold card.
    ''' </summary>
    Private Function isJZVip() As Boolean
        Dim isXsJf As Boolean = False
        Dim Type0 As String = ""

        If _SaleCardItems Is Nothing Then Return False
        If _SaleCardItems.Count <= 0 Then Return False

        For Each tt As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
            Type0 = GetVipType(tt)

            Select Case UCase(Type0)
                Case "支付", "现金卡", "代金"
                    Return True
            End Select

        Next
        Return False
    End Function
    ''' <summary>
    ''' A forced flag wins. Otherwise it compares each item's raw type value, not its group, with
    ''' the full text "模式.结账模式".
    ''' </summary>
    Private Function isCanAutoJz(ByVal dForceAutoJz As Boolean) As Boolean '---自动结账
        Dim isXsJf As Boolean
        Dim Type0 As String

        If dForceAutoJz Then Return True '强制自动结账

        isXsJf = False
        Type0 = ""
        If _SaleCardItems Is Nothing Then Return False
        If _SaleCardItems.Count <= 0 Then Return False

        '判断 模式 ： 自动结账
        For Each tt As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
            Type0 = tt.type.value

            Select Case UCase(Type0)
                Case "模式.结账模式"
                    Return True
            End Select
        Next
        Return False
    End Function

    ''' <summary>
    ''' Cards with an empty password are skipped. The first wrong entry returns False. Card ids are
    ''' uppercased, so case variants of one id are asked for only once.
    ''' </summary>
    Private Function checkVipPassword() As Boolean
        Dim password As String = ""
        Dim allPW As String = ""
        Dim checkedIds As New List(Of String)
        ' Each paying card's password is asked for in turn, once per card.
        For Each _xsf As XsfkItemInfo In XsFkItems
            If _xsf.Vip Is Nothing Then Continue For
            If checkedIds.Contains(UCase(_xsf.Vip.Card.id.value)) Then Continue For
            checkedIds.Add(UCase(_xsf.Vip.Card.id.value))
            password = _xsf.Vip.Card.kl.value.ToString

            If password.Trim = "" Then Continue For

            ' Without a password prompt, the check passes for this card and every card after it.
            If GetPassword Is Nothing Then Return True
            allPW = GetPassword.Invoke("请输入消费密码")

            If allPW <> password Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' 是否有vip记录
    ''' </summary>
    Private Function checkHaveVip() As Boolean
        ' True when the sold card is a deposit-only "O" sale or has a points item, or when any
        ' payment line carries a Vip. VipJzSub treats False as nothing to settle.
        Dim hv As Boolean = False
        Dim types As String = ""

        If _SaleCardItems.Count > 0 Then
            If _SaleCardItems(0).Q_Z = "O" Then Return True
            For Each _item As VipTableInfo.Yw_ListsInfo In _SaleCardItems(0).Yw_lists
                types = GetVipType(_item)
                Select Case UCase(types)
                    Case "积分"
                        hv = True
                        Exit For
                    Case ""
                        Continue For
                End Select
            Next
        End If
        If hv Then Return hv
        For Each _item As XsfkItemInfo In XsFkItems
            If Not _item.Vip Is Nothing Then
                hv = True
                Exit For
            End If
        Next


        Return hv
    End Function

End Class
