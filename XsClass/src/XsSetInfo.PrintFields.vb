' Resolves print-template placeholders for the current sale into text and builds the empty DataSet
' layout a report template expects. ReplFieldValue passes a field reference to GetPv with a "."
' separator to get a tag and a member name. GetReplValue then dispatches on the tag and reads the
' value by reflection from sale items, payment items, cards, parameters or extended print blocks;
' anything else falls to ReplGlobalValue for totals and date keywords. GetForNum and GetSonForNum
' give callers the last row index for each loop tag. The reflection helpers return the sentinel
' "NO_DATA" for unknown members, and GetReplValue turns that into the default plus "(Err)".
' make_FRX_Print_Data_Stru reads the template's ".config" file and builds one table per field list
' through AddTable.
Imports seaPosTableInfo

Partial Public Class XsSetInfo
    Implements IDisposable


#Region "函数列表"

#Region "公共函数"


    '////////////////打印处理开始///////////////////////////////
    '打印结构
    '1. 对象部分 {xs.}  或 {xsfk.} 
    '2 参数部分 {para}
    '3 系统全局配置参数[XsSetup] <XsTool>
    '4. 其它



    Public Function ReplFieldValue(ByVal nForNum As Integer, ByVal RowAttach As Esc_Print._RowAttach, ByVal sField As String, ByVal dIsFormat As Boolean, ByVal sFormat As String, ByVal sDefalutValue As String, ByVal ParentBz As String, ByVal ParentForNum As Integer, ByVal sSend As String) As String
        Dim sValue As String
        Dim sBz As String
        Dim sName As String
        sBz = ""
        sName = ""

        ' The default is set first so that a failure in GetPv still returns sDefalutValue through
        ' the final Return.
        ReplFieldValue = sDefalutValue
        sValue = sDefalutValue
        Try

            Call GetPv(sField, sBz, sName, ".")

            '通过函数获取值
            sValue = GetReplValue(nForNum, sBz, sName, sDefalutValue, ParentBz, ParentForNum, sFormat)
            ' Formatting needs three things: dIsFormat is set, sFormat is not blank, and the field
            ' name does not contain USERFORMAT (in any case). USERFORMAT fields are left alone
            ' here because sFormat already went into GetReplValue, where ReplGlobalValue uses it
            ' for @DateUserFormat.
            If dIsFormat = True Then
                If sFormat.Trim <> "" Then
                    If UCase(sField).Contains("USERFORMAT") = False Then

                        ' Numeric text goes through Val first so that a numeric pattern applies,
                        ' e.g. "12.5" with "0.00" gives "12.50". Other text is formatted as a
                        ' string.
                        If IsNumeric(sValue) = True Then
                            sValue = Format(Val(sValue), sFormat)
                        Else
                            sValue = Format(sValue, sFormat)
                        End If

                    End If

                End If
            End If

            Return sValue
        Catch ex As Exception
            ' The error is logged and shown to the user, and then the function falls through to
            ' return whatever sValue held when the exception happened.
            WriteError(ex, "")
            MsgBox("计算数据值出问题:" & ex.Message)

        End Try

        Return sValue
    End Function
    '特殊的打印功能扩展
    Private Function print_Ext(Optional ByVal sPrintBz As String = "EXT") As String
        '优惠券这个要灵活处理..
        Dim sPrintA As String = ""

        Dim sValue As String = ""
        ' Sentinel default for RIni: getting it back means the key does not exist.
        Dim sErr As String = "_END_" '截取字符串..
        Dim dBeginFor As Integer = 1
        Dim sText As String

        ' The base key print_<sPrintBz> in section 扩展打印 must be non-blank. Its text is also the
        ' list checked against the scanner on the next test.
        sText = RIni(XsUse.Para.WcfParaSetupFile, "扩展打印", "print_" & sPrintBz, "")

        '检查是否有该小票打印数据
        If sText.Trim = "" Then Return ""

        '检查是否在扫描枪清单内.
        If CheckStrInList(sText, XsUse.Sc, EvAll.ENUM_STRINLIST.SCLIST) = False Then
            ' The block prints only when CheckStrInList accepts XsUse.Sc against that text.
            Return ""

        End If


        '要按顺序打印..
        sValue = ""
        sPrintA = ""

        ' The numbered keys print_<bz>_1, _2 and so on are read in order, up to 100. The loop
        ' stops at the first missing key, so any key after a gap is ignored.
        For dBeginFor = 1 To 100
            sValue = RIni(XsUse.Para.WcfParaSetupFile, "扩展打印", "print_" & sPrintBz & "_" & dBeginFor.ToString, sErr)
            If sValue = sErr Then Exit For
            ' The loop looks ahead one key so that lines are joined with CRLF and no line break
            ' trails. With _1="A", _2="B" and no _3, the result is "A" & vbCrLf & "B".
            If RIni(XsUse.Para.WcfParaSetupFile, "扩展打印", "print_" & sPrintBz & "_" & (dBeginFor + 1).ToString, sErr) <> sErr Then  '不是最后一个
                sPrintA = sPrintA & sValue & vbCrLf
            Else
                '最后一个..不加行..
                sPrintA = sPrintA & sValue

            End If


        Next


        ' An empty result returns "", so nothing is printed for this block.
        If sPrintA = "" Then
            '返回空值..就不打印电子小票上
            Return ""

        End If
        '处理属性值
        Call repl_PropertyValue(sPrintA, "xsUse", XsUse)

        Call repl_FieldValue(sPrintA, "xsUse", XsUse)
        Call repl_PropertyValue(sPrintA, "Para", XsUse.Para)
        Call repl_FieldValue(sPrintA, "Para", XsUse.Para)

        sPrintA = ReplaceExp(sPrintA, "{date}", Format(Date.Now, "yyyy-MM-dd"))
        sPrintA = ReplaceExp(sPrintA, "{time}", Format(Date.Now, "HH:mm:ss"))
        ' {datetime} uses the default ToString of the current culture, unlike the fixed patterns
        ' above.
        sPrintA = ReplaceExp(sPrintA, "{datetime}", Date.Now.ToString)


        Return sPrintA
    End Function
    '获取 替换的值
    Private Function GetReplValue(ByVal nForNum As Integer, ByVal sBz As String, _
                    ByVal sName As String, _
                    ByVal sDefaultValue As String, _
                    ByVal ParentBz As String, ByVal ParentForNum As Integer, _
                    ByVal sFormat As String) As String



        Dim sBzA As String
        ' The default stays the result for any tag that finds no data. Examples are empty
        ' collections or a missing NowXs.
        GetReplValue = sDefaultValue


        ' A blank member name skips the tag dispatch, and global keywords are then replaced inside
        ' the default text itself.
        If sName.Trim <> "" Then
            sBzA = UCase(sBz)

            Select Case sBzA
                Case "@PRINT"
                    '如果是函数方式 计算出值
                    GetReplValue = print_Ext(sName)
                Case "@@XS"
                    '做系统特殊函数..
                    Select Case UCase(sName)
                        Case "OLDJE"
                            ' nForNum indexes XsItems directly. The caller must pass an index that
                            ' is in range.
                            GetReplValue = XsItems(nForNum).Xs.getOldJe
                        Case Else
                    End Select

                Case "@XS"
                    If XsItems.Count > 0 Then
                        Select Case UCase(sName)
                            Case "XSDJ"
                                ' Parameter reSetPrintXsdj equal to "Y" (in any case) prints
                                ' getPrintXsdj instead of the raw xsdj value.
                                If UCase(XsUse.Para.reSetPrintXsdj.Value) = "Y" Then
                                    GetReplValue = XsItems(nForNum).getPrintXsdj
                                Else
                                    GetReplValue = XsItems(nForNum).Xs.xsdj.value.ToString
                                End If
                            Case Else
                                GetReplValue = GetItemValue(XsItems(nForNum).Xs, sName)
                        End Select
                    End If
                Case "@NOWXS"
                    If NowXs Is Nothing = False Then
                        GetReplValue = GetItemValue(NowXs.Xs, sName)
                    End If
                Case "@NOWXSFK"
                    If NowXsfk Is Nothing = False Then
                        GetReplValue = GetItemValue(NowXsfk.Xsfk, sName)
                    End If
                Case "@NOWSC0", "@NOWZSP0"

                    If NowXs Is Nothing = False Then
                        GetReplValue = GetItemValue(NowXs.sc0, sName)
                    End If
                ' State rows exist only inside a parent loop: ParentForNum picks the sale item and
                ' nForNum picks its state entry.
                Case "@STATE"
                    If ParentBz <> "" Then
                        If XsItems.Count > 0 Then
                            GetReplValue = GetPropertyValue(XsItems(ParentForNum).State.M_State(nForNum), sName)
                        End If
                    End If

                Case "@PARA"
                    GetReplValue = GetParaItemValue(XsUse.Para, sName)

                Case "@XSUSE"
                    GetReplValue = GetPropertyValue(XsUse, sName)

                Case "@XSFK"
                    If XsFkItems.Count > 0 Then
                        GetReplValue = GetItemValue(XsFkItems(nForNum).Xsfk, sName)
                    End If

                Case "@SC0", "@ZSP0"
                    If XsItems.Count > 0 Then
                        GetReplValue = GetItemValue(XsItems(nForNum).sc0, sName)
                    End If

                Case "@VIP", "@CARD", "@会员"
                    If _SaleCardItems.Count > 0 Then
                        GetReplValue = GetVipItemValue(_SaleCardItems(0).Card, sName)
                    End If

                    ' When an IC card is present it overrides the card value assigned just above,
                    ' because it is assigned second.
                    If Xs_IC_Card Is Nothing = False Then
                        GetReplValue = ReplIC_Value(sName)
                    End If


                Case "@XJZK"
                    If XjZkItems.Count > 0 Then
                        GetReplValue = GetItemValue(XjZkItems(nForNum).XjZk, sName)
                    End If

                Case Else

                    ' An unknown tag means the default text is run through the global keyword
                    ' replacement.
                    GetReplValue = ReplGlobalValue(GetReplValue, sFormat)
            End Select
        Else
            GetReplValue = ReplGlobalValue(GetReplValue, sFormat)

        End If
        ' "NO_DATA" comes from the reflection helpers when the member name does not exist. With
        ' default "0" the output becomes "0(Err)".
        If GetReplValue = "NO_DATA" Then
            GetReplValue = sDefaultValue & "(Err)"
        End If
    End Function
    Public Function ReplIC_Value(ByVal sName As String) As String
        ' Only ID and MC are mapped. Any other name returns "".
        Select Case UCase(sName)
            Case "ID"
                Return Xs_IC_Card.vipInfo.vipId
            Case "MC"
                Return Xs_IC_Card.vipInfo.vipMc
            Case Else

        End Select
        Return ""
    End Function
    '获取全局替换的值
    Public Function ReplGlobalValue(ByVal sValue As String, ByVal sFormat As String) As String
        ' Each keyword is replaced in the running result, so a value can hold several keywords at
        ' once.
        ReplGlobalValue = sValue

        '替换项目中的固定的关键字..
        '替换基本面板上的值....
        ' @xsCount
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@XsCount", XsItems.Count.ToString)
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@XsfkCount", XsFkItems.Count.ToString)

        '使用总原价..
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@Sumxsje", Hjje(XsSetInfo.HjMode.OLDXSHJ).ToString)
        '不是成交金额..而是合计金额...
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@Xjje", Hjje(XsSetInfo.HjMode.XS).ToString)
        '不是成交金额..而是合计金额...
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@Xsje", Hjje(XsSetInfo.HjMode.XS).ToString)
        '没有折扣商品的合计..不含金额..
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@NoZkxs", Hjje(XsSetInfo.HjMode.NoZkXs).ToString)


        ' @SumYhje is the ZK total plus the XJZK total.
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@SumYhje", (Hjje(XsSetInfo.HjMode.ZK) + Hjje(XsSetInfo.HjMode.XJZK)).ToString)
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@Xjje", Hjje(XsSetInfo.HjMode.XS).ToString)
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@fkje", Hjje(XsSetInfo.HjMode.SK).ToString)

        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@zqje", Hjje(XsSetInfo.HjMode.ZQ).ToString)

        ' @NowDateTime and @NowDateLong are handled before @NowDate, which is a prefix of both.
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@NowDateTime", Format(Date.Now, "yyyy-MM-dd HH:mm:ss"))
        '当前时间
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@NowTime", Format(Date.Now, "HH:mm:ss"))
        '当前时间
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@NowDateLong", Format(Date.Now, "yyyy年MM月dd日 HH时mm分ss秒  dddd"))

        '当前日期
        ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@NowDate", Format(Date.Now, "yyyy-MM-dd"))
        '当前时间
        If sFormat.Trim <> "" Then
            ' @DateUserFormat is replaced only when a format is given. Otherwise the keyword stays
            ' in the text.
            ReplGlobalValue = ReplaceExp(ReplGlobalValue, "@DateUserFormat", Format(Date.Now, sFormat))
        End If

    End Function

    '在数组列表xsItems 中的元素引用对象
    Public Function GetForNum(ByVal RowAttach As Esc_Print._RowAttach, _
                              ByVal nForBz As String, _
                            ByVal ParentBz As String, ByVal ParentForNum As Integer) As Integer
        Dim sBz As String
        ' The result is the last index of the collection a loop tag refers to, so an empty
        ' collection gives -1. A blank or Nothing tag gives 0, and CARD, unknown tags and STATE
        ' without a parent all keep -1.
        GetForNum = -1
        If nForBz Is Nothing = True Then Return 0
        If nForBz.Trim = "" Then
            Return 0

        End If
        sBz = UCase(nForBz)

        Select Case sBz
            Case "XS"
                GetForNum = XsItems.Count - 1
            Case "XSFK"
                GetForNum = XsFkItems.Count - 1
            Case "STATE"

                '如果连接到上一级次
                If ParentBz.Trim <> "" Then

                    ' Nested STATE loops count entries of the parent row, so the work is handed to
                    ' GetSonForNum.
                    GetForNum = GetSonForNum(nForBz, ParentBz, ParentForNum)
                End If
            Case "CARD"
            Case "XJZK"
                GetForNum = XjZkItems.Count - 1
            Case Else


        End Select
    End Function
    '获取子循环..
    Public Function GetSonForNum(ByVal nForBz As String, _
                          ByVal ParentBz As String, ByVal ParentForNum As Integer)
        Dim sBz As String

        ' Same conventions as GetForNum: last index, -1 when nothing matches, 0 for a blank tag.
        GetSonForNum = -1

        If nForBz Is Nothing = True Then Return 0

        If nForBz.Trim = "" Then

            Return 0

        End If

        sBz = UCase(nForBz)

        Select Case sBz
            Case "XS"
                GetSonForNum = XsItems.Count - 1
            Case "XSFK"
                GetSonForNum = XsFkItems.Count - 1
            Case "STATE"
                '加一个行数判定...
                If XsItems.Count > 0 Then
                    ' ParentForNum must be a valid XsItems index. The result is that item's state
                    ' entry count minus one.
                    GetSonForNum = XsItems(ParentForNum).State.M_State.Count - 1

                End If
            Case "CARD"


        End Select

    End Function

#End Region


#Region "打印数据表构架"

    ''' <summary>
    ''' The config file sits next to the template under the same base name. For example,
    ''' "C:\t\sale.frx" is read as "C:\t\sale.config", and Nothing is returned when that file does
    ''' not exist.
    ''' </summary>
    Public Function make_FRX_Print_Data_Stru(ByVal printerTemplate As String) As DataSet
        Dim myIni As IniGale.IniGale
        Dim biaoXinxi As IniGale.IniGale.IniSection
        Dim sConfigFile As String
        '定义表..
        '在每一个表下面会有对应的字段列表
        '到时打印的时候可以临时增加标记.
        'XsTable
        'XsTable_Fields=nForNum,order,state,name,desc,biaoti,fieldList

        sConfigFile = System.IO.Path.GetFileNameWithoutExtension(printerTemplate) + ".config"
        Dim sTemplatePath As String = My.Computer.FileSystem.GetParentPath(printerTemplate)

        '这个模板目录是一个逻辑目录..可能是相对目录
        sConfigFile = sTemplatePath & "\" & sConfigFile


        Dim dsNew As New DataSet()

        Dim sTablename As String
        Dim sType As String

        If My.Computer.FileSystem.FileExists(sConfigFile) = False Then
            Return Nothing
        End If

        myIni = New IniGale.IniGale

        sTablename = ""
        sType = ""

        myIni.Load(sConfigFile, False)

        ' Each key in tables, paras and fixparas must be named "<table>_<suffix>" with an
        ' underscore, or Split(...)(1) throws. Only keys whose suffix is Fields (in any case)
        ' create tables.
        biaoXinxi = myIni.GetSection("tables")


        If biaoXinxi Is Nothing = False Then
            For Each a As IniGale.IniGale.IniSection.IniKey In biaoXinxi.Keys
                sTablename = a.Name.Split("_")(0)
                sType = a.Name.Split("_")(1)
                '整理处理.并加入到dataset中
                If UCase(sType) = UCase("Fields") Then

                    '加其他列.
                    AddTable("Table", dsNew, sTablename, a.Value)

                End If

            Next


        End If


        biaoXinxi = myIni.GetSection("paras")

        If biaoXinxi Is Nothing = False Then
            For Each a As IniGale.IniGale.IniSection.IniKey In biaoXinxi.Keys
                sTablename = a.Name.Split("_")(0)
                sType = a.Name.Split("_")(1)
                '整理处理.并加入到dataset中
                If UCase(sType) = UCase("Fields") Then

                    '加其他列.
                    AddTable("Para", dsNew, sTablename, a.Value)

                End If

            Next


        End If


        biaoXinxi = myIni.GetSection("fixparas")

        If biaoXinxi Is Nothing = False Then
            For Each a As IniGale.IniGale.IniSection.IniKey In biaoXinxi.Keys
                sTablename = a.Name.Split("_")(0)
                sType = a.Name.Split("_")(1)
                '整理处理.并加入到dataset中
                If UCase(sType) = UCase("Fields") Then

                    '加其他列.
                    AddTable("FixPara", dsNew, sTablename, a.Value)

                End If

            Next


        End If

        Return dsNew
    End Function

    Private Sub AddTable(ByVal sBz As String, ByRef dset As DataSet, ByVal sTablename As String, _
                         ByVal sFieldList As String)
        Dim dTempTable As New DataTable

        Dim sFieldName As String = ""
        Dim sCaption As String = ""
        Dim sValue As String

        Dim sType As System.Type = Nothing

        Dim dtCol As DataColumn


        ' The field list is comma-separated entries of "name=caption[=value]", and each entry
        ' needs at least one "=". Every column is typed String whatever the entry says.
        dTempTable.TableName = sBz & "_" & sTablename

        For Each sName As String In sFieldList.Split(",")
            sValue = sName
            sFieldName = sValue.Split("=")(0)
            sCaption = sValue.Split("=")(1)


            '1 字段名 = 标题=类型()

            dtCol = New DataColumn()

            dtCol.ColumnName = sFieldName

            dtCol.DataType = GetType(String)


            dtCol.Caption = sCaption

            dTempTable.Columns.Add(dtCol)
        Next

        ' Only FixPara tables get a data row. Make_XsPara_ToFRX receives the table for the PARA
        ' table, and MakeFix_Ms fills the row for any other table.
        If UCase(sBz) = UCase("fixpara") Then
            '追加数据..
            Dim oNewRow As DataRow
            oNewRow = dTempTable.NewRow()

            If UCase(sTablename) = "PARA" Then
                '系统配置参数..
                Make_XsPara_ToFRX(dTempTable, sTablename)

            Else
                MakeFix_Ms(oNewRow, sFieldList)

            End If


            ' The row from NewRow is added in both branches, and the PARA branch leaves it
            ' unfilled here. AcceptChanges marks the rows as unchanged.
            dTempTable.Rows.Add(oNewRow)
            dTempTable.AcceptChanges()

        End If

        dset.Tables.Add(dTempTable)
    End Sub

    Private Sub MakeFix_Ms(ByRef oNewRow As DataRow, ByVal sFieldList As String)
        Dim sFieldName As String = ""
        Dim sValue As String
        Dim SValue2 As String = ""
        For Each sName As String In sFieldList.Split(",")
            sValue = sName
            sFieldName = sValue.Split("=")(0)
            ' Fixed tables need a third part holding the value. For example, "shop=Shop Name=Main"
            ' sets column shop to "Main".
            SValue2 = sValue.Split("=")(2)
            oNewRow.Item(sFieldName) = SValue2
        Next


    End Sub
    '获取值
    Private Function GetItemType(ByVal obj As Object, ByVal sName As String) As Type
        Dim pi As Reflection.PropertyInfo
        ' Property lookup ignores case. The property must hold an InfoBase, and the result is the
        ' runtime type of its value, or Nothing when no such property exists.
        pi = obj.GetType.GetProperty(sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or _
                                     Reflection.BindingFlags.IgnoreCase)

        Dim o As InfoBase
        If pi Is Nothing Then
            Return Nothing
        Else
            o = pi.GetValue(obj, Nothing)
            Return o.value.GetType()
        End If

    End Function


    '获取值
    Private Function GetItemValue(ByVal obj As Object, ByVal sName As String) As String

        Dim pi As Reflection.PropertyInfo
        ' Case-insensitive lookup of a property that holds an InfoBase. Its value is returned as
        ' text, or "NO_DATA" when the name is unknown.
        pi = obj.GetType.GetProperty(sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or _
                                     Reflection.BindingFlags.IgnoreCase)

        Dim o As InfoBase

        If pi Is Nothing Then
            Return "NO_DATA"
        Else
            o = pi.GetValue(obj, Nothing)


            Return o.value.ToString
        End If

    End Function
    '获取值
    Private Function GetVipItemValue(ByVal obj As Object, ByVal sName As String) As String

        Dim pi As Reflection.PropertyInfo
        ' Same as GetItemValue, but for card objects whose properties hold VipTableInfo.InfoBase.
        pi = obj.GetType.GetProperty(sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or _
                                     Reflection.BindingFlags.IgnoreCase)

        Dim o As VipTableInfo.InfoBase


        If pi Is Nothing Then
            Return "NO_DATA"
        Else

            o = pi.GetValue(obj, Nothing)


            Return o.value.ToString
        End If

    End Function
    '获取值
    Private Function GetParaItemValue(ByVal obj As Object, ByVal sName As String) As String

        Dim pi As Reflection.PropertyInfo
        pi = obj.GetType.GetProperty(sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or _
                                     Reflection.BindingFlags.IgnoreCase)
        Dim o As ParaInfoClass.ParaItem


        If pi Is Nothing Then
            Return "NO_DATA"
        Else

            o = pi.GetValue(obj, Nothing)


            ' The ParaItem value is returned as a new string built from its characters.
            Return New String(o.Value.ToCharArray)
        End If

    End Function

    '获取属性值
    Private Function GetPropertyValue(ByVal obj As Object, ByVal sName As String) As String

        Dim pi As Reflection.PropertyInfo

        Dim o As Object = ""
        Dim sValue As String = ""

        ' Any public instance property, returned through ToString; "NO_DATA" marks an unknown
        ' name.
        pi = obj.GetType.GetProperty(sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or _
                                    Reflection.BindingFlags.IgnoreCase)

        If pi Is Nothing Then
            Return "NO_DATA"
        Else


            sValue = pi.GetValue(obj, Nothing).ToString


            Return sValue
        End If

    End Function
    Private Function GetFieldValue(ByVal obj As Object, ByVal sName As String) As String


        Dim fi As Reflection.FieldInfo

        Dim o As Object = ""
        Dim sValue As String = ""

        ' Same as GetPropertyValue, but reads a public instance field.
        fi = obj.GetType.GetField(sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or _
                                    Reflection.BindingFlags.IgnoreCase)


        If fi Is Nothing Then
            Return "NO_DATA"
        Else


            o = fi.GetValue(obj)
            sValue = o.ToString
            Return sValue
        End If

    End Function
    '获取值
    Public Sub repl_PropertyValue(ByRef sString As String, ByVal className As String, ByVal obj As Object)
        '优化
        Dim o As Object
        o = ""


        ' Every public instance property value replaces the token {className.PropertyName}, using
        ' the property's declared name. Properties whose value is Nothing are skipped.
        For Each p As System.Reflection.PropertyInfo In obj.GetType.GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or _
                                    Reflection.BindingFlags.IgnoreCase)


            o = p.GetValue(obj, Nothing)


            If o Is Nothing Then GoTo nextrow
            o = o.ToString

            sString = ReplaceExp(sString, "{" & className & "." & p.Name & "}", o)
nextrow:
        Next

    End Sub
    '获取值
    Public Sub repl_FieldValue(ByRef sString As String, ByVal className As String, ByVal obj As Object)

        '字段值

        Dim o As Object

        o = ""

        ' Same replacement as repl_PropertyValue, applied to public instance fields.
        For Each f As System.Reflection.FieldInfo In obj.GetType.GetFields(Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)

            o = f.GetValue(obj)
            If o Is Nothing Then GoTo nextrow
            o = o.ToString

            sString = ReplaceExp(sString, "{" & className & "." & f.Name & "}", o)
nextrow:
        Next

    End Sub


    Public Sub repl_Para_PropertyValue(ByRef sString As String, ByVal className As String, ByVal obj As Object)

        Dim oP As ParaInfoClass.ParaItem
        Dim pValue As String = ""

        '优化
        Dim sValue As Object
        sValue = Nothing


        For Each p As System.Reflection.PropertyInfo In obj.GetType.GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or _
                                    Reflection.BindingFlags.IgnoreCase)


            sValue = p.GetValue(obj, Nothing)
            If sValue Is Nothing Then GoTo NEXTROW
            ' Only properties whose runtime type is exactly ParaItem are used; subclasses are
            ' skipped by this comparison. The token gets the item's Value rather than the object's
            ' ToString.
            If sValue.GetType IsNot GetType(ParaInfoClass.ParaItem) Then GoTo NEXTROW

            If sValue Is Nothing Then Exit Sub

            oP = sValue
            If oP Is Nothing Then GoTo NEXTROW
            pValue = oP.Value.ToString

            sString = ReplaceExp(sString, "{" & className & "." & p.Name & "}", pValue)
NEXTROW:

        Next

    End Sub
#End Region

#End Region


End Class
