' Stand-in for the head-office service (member cards, points, vouchers, stored value, IC-card fills).
' It keeps the head office's tables (Wcf.sql) in its own SQLite file, named by the settings file given to New
' (DbFile=..., relative to the program folder; FillPassword=... the top-up password, empty = none), and answers
' every call by queries and updates of that file. Replies as the callers read them: 2-byte status codes, "OK:..."
' texts, or DataSets/DataTables serialized by BinaryFormatter (binary remoting format) and gzipped.
Imports System.IO
Imports System.IO.Compression
Imports System.Globalization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class AccWcfData
    Implements IDisposable
    Private ReadOnly sDbFile As String = "Wcf.db"
    Private ReadOnly sFillPassword As String = ""
    Private oConn As SqliteConnection

    Public Sub New(ByVal sSetupFile As String)
        Dim sKv As String()
        If File.Exists(sSetupFile) Then
            For Each sLine As String In File.ReadAllLines(sSetupFile)
                sKv = sLine.Split(New Char() {"="c}, 2)
                If sKv.Length < 2 Then Continue For
                If sKv(0).Trim.ToLower = "dbfile" Then sDbFile = sKv(1).Trim
                If sKv(0).Trim.ToLower = "fillpassword" Then sFillPassword = sKv(1).Trim
            Next
        End If
        sDbFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sDbFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If oConn IsNot Nothing Then
            oConn.Dispose()
            oConn = Nothing
        End If
    End Sub

#Region "database and zip helpers"
    Private Function Db() As SqliteConnection
        If oConn IsNot Nothing Then Return oConn
        Dim bNew As Boolean = Not File.Exists(sDbFile)
        oConn = New SqliteConnection("Data Source=" & sDbFile)
        oConn.Open()
        If bNew Then
            Using oReader As New StreamReader(GetType(AccWcfData).Assembly.GetManifestResourceStream("Wcf.sql"))
                Run(oReader.ReadToEnd)
            End Using
        End If
        Return oConn
    End Function

    Private Function Cmd(ByVal sSql As String, ByVal oArgs() As Object) As SqliteCommand
        Dim oCmd As New SqliteCommand(sSql, Db())
        For i As Integer = 0 To oArgs.Length - 1
            oCmd.Parameters.AddWithValue("@p" & i, oArgs(i))
        Next
        Return oCmd
    End Function

    Private Function Tab(ByVal sName As String, ByVal sSql As String, ByVal ParamArray oArgs() As Object) As DataTable
        Dim dTab As New DataTable(sName)
        Using oCmd As SqliteCommand = Cmd(sSql, oArgs)
            Using oAdapter As New SqliteDataAdapter(oCmd)
                oAdapter.Fill(dTab)
            End Using
        End Using
        Return dTab
    End Function

    Private Function Run(ByVal sSql As String, ByVal ParamArray oArgs() As Object) As Integer
        Using oCmd As SqliteCommand = Cmd(sSql, oArgs)
            Return oCmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function One(ByVal sSql As String, ByVal ParamArray oArgs() As Object) As Object
        Using oCmd As SqliteCommand = Cmd(sSql, oArgs)
            Return oCmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>The server's SQL Server dialect "select top n ..." becomes SQLite's "select ... limit n".</summary>
    Private Shared Function Lite(ByVal sSql As String) As String
        Dim oMatch As Match = Regex.Match(sSql, "^\s*select\s+top\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If oMatch.Success Then Return "select " & oMatch.Groups(2).Value & " limit " & oMatch.Groups(1).Value
        Return sSql
    End Function

    Private Shared Function Code(ByVal sText As String) As Byte()
        Return System.Text.Encoding.Default.GetBytes(sText)
    End Function

    Private Shared Function Num(ByVal oValue As Object) As String
        Return CDec(oValue).ToString(CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Zip(ByVal oData As Object) As Byte()
        Dim oFormatter As New BinaryFormatter
        oData.RemotingFormat = SerializationFormat.Binary
        Using oMs As New MemoryStream
            Using oGz As New GZipStream(oMs, CompressionMode.Compress, True)
                oFormatter.Serialize(oGz, oData)
            End Using
            Return oMs.ToArray
        End Using
    End Function

    Private Shared Function UnZip(ByVal bData As Byte()) As Object
        Dim oFormatter As New BinaryFormatter
        Using oGz As New GZipStream(New MemoryStream(bData), CompressionMode.Decompress)
            Return oFormatter.Deserialize(oGz)
        End Using
    End Function

    Public Function UnZipDataTable(ByVal bData As Byte()) As DataTable
        Return UnZip(bData)
    End Function

    Public Function GetZipSDataSet(ByVal bData As Byte()) As DataSet
        Return UnZip(bData)
    End Function

    Private Sub Log(ByVal sGuid As String, ByVal sVipId As String, ByVal sMode As String, ByVal sTag As String, ByVal sType As String, ByVal nJe As Decimal, ByVal nJe1 As Decimal,
                    ByVal sSc As String, ByVal sSkj As String, ByVal sSky As String, ByVal sNy As String, ByVal sLsh As String)
        Run("insert into vip_sub(guid,vipid,mode,tag,viptype,je,je1,sc,skj,sky,ny,lsh,ctime) values(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12)",
            sGuid, sVipId, sMode, sTag, sType, nJe, nJe1, sSc, sSkj, sSky, sNy, sLsh, Format(Date.Now, "HH:mm:ss"))
    End Sub
#End Region

#Region "member lookups"
    ''' <summary>Card (or ticket) with its business group, rules, exception/limit lists and packages; or a status code.</summary>
    Private Function VipSet(ByVal sKind As String, ByVal sId As String, ByVal bTicket As Boolean) As Byte()
        Dim dSet As New DataSet("VIP")
        Dim sPid As String
        Dim dTab As DataTable
        Dim sWhere As String
        Dim sZt As String
        If bTicket Then
            dTab = Tab("VIP_PQ_LISTS", "select id,pid,zt from vip_pq_lists where id=@p0", sId)
            If dTab.Rows.Count = 0 Then Return Code("NO")
            If UCase(dTab.Rows(0)("zt").ToString) = "N" Then Return Code("QN")
            sPid = dTab.Rows(0)("pid").ToString
            dSet.Tables.Add(dTab)
        Else
            sWhere = If(UCase(sKind) = "TEL", "tel", "id") & "=@p0"
            dTab = Tab("S", "select id,pid,zt,yxq from card where " & sWhere, sId)
            If dTab.Rows.Count = 0 Then Return Code("NO")
            sZt = UCase(dTab.Rows(0)("zt").ToString)
            If sZt <> "Y" And sZt <> "" Then Return Code(sZt)
            If dTab.Rows(0)("yxq").ToString <> "" AndAlso dTab.Rows(0)("yxq").ToString < Format(Date.Today, "yyyy-MM-dd") Then Return Code("GQ")
            sPid = dTab.Rows(0)("pid").ToString
            dSet.Tables.Add(Tab("CARD", "select id,mid,mc,kl,jfds,syje,sycs,sr,other3 from card where id=@p0", dTab.Rows(0)("id")))
        End If
        If sPid = "" Then Return Code("ND")
        Dim dGroup As DataTable = Tab("YW_GROUP", "select id,name from yw_group where id=@p0", sPid)
        If dGroup.Rows.Count = 0 Then Return Code("NG")
        Dim dLists As DataTable = Tab("YW_LISTS", "select id,pid,type,valuefield,valuemain,qyvalue,value1,je1,doandnodo,other1,ms from yw_lists where pid=@p0", sPid)
        If dLists.Rows.Count = 0 Then Return Code("NL")
        dSet.Tables.Add(dGroup)
        dSet.Tables.Add(dLists)
        dSet.Tables.Add(Tab("VIP_LW_LISTS", "select pid,field,type,value1 from vip_lw_lists where pid in (select id from yw_lists where pid=@p0)", sPid))
        dSet.Tables.Add(Tab("VIP_XZ_LISTS", "select pid,field,type,value1 from vip_xz_lists where pid in (select id from yw_lists where pid=@p0)", sPid))
        dSet.Tables.Add(Tab("SPGROUPMX", "select id,parentid,spno,ishaveson,jg from spgroupmx where parentid in (select valuemain from yw_lists where pid=@p0)", sPid))
        dSet.Tables.Add(Tab("SPGROUPMX2", "select pid,spno,bz,longmc,jg,lsj from spgroupmx2 where pid in (select s.id from spgroupmx s, yw_lists y where s.parentid=y.valuemain and y.pid=@p0)", sPid))
        Return Zip(dSet)
    End Function

    ''' <summary>Member card for a sale: s1 = lookup kind (VIP = card id, TEL = phone), s2 = the id.</summary>
    Public Function GetZVip(ByVal sMode As String, ByVal sSc As String, ByVal sSkj As String, ByVal sSky As String, ByVal s1 As String, ByVal s2 As String) As Byte()
        Try
            Return VipSet(s1, s2, False)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>Ticket (票券) lookup, sTicket without its Q/O prefix.</summary>
    Public Function GetQVip(ByVal sMode As String, ByVal sSc As String, ByVal sSkj As String, ByVal sSky As String, ByVal s1 As String, ByVal sTicket As String) As Byte()
        Try
            Return VipSet(s1, sTicket, True)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>"VOU_PAY"/"vouchers_get" (voucher pay / check, sSc = request CSV), "KarGo" (card activation, sSc = CSV); else a member lookup.</summary>
    Public Function GetSeekZVip(ByVal sMode As String, ByVal sSc As String, ByVal sSkj As String, ByVal sSky As String, ByVal s1 As String, ByVal s2 As String) As Byte()
        Try
            Select Case UCase(sMode)
                Case "VOU_PAY", "VOUCHERS_GET"
                    Return Code(Voucher(sSc.Split(","c)))
                Case "KARGO"
                    Return Code(KarGo(sSc.Split(","c)))
                Case Else
                    Return VipSet(s1, s2, False)
            End Select
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>sArgs: SEEK_VOU|VOU_PAY, sc, skj, sky, voucher id, ny, date, time, client[, fkje, lsh, onlyid].</summary>
    Private Function Voucher(ByVal sArgs() As String) As String
        Dim dTab As DataTable = Tab("V", "select id,pid,je,zt,onlyid from vouchers where id=@p0", sArgs(4))
        If dTab.Rows.Count = 0 Then Return "代金券不存在:" & sArgs(4)
        Dim dRow As DataRow = dTab.Rows(0)
        Dim bPay As Boolean = UCase(sArgs(0)) = "VOU_PAY"
        If UCase(dRow("zt").ToString) = "N" AndAlso Not (bPay AndAlso dRow("onlyid").ToString = sArgs(11)) Then Return "代金券已经使用:" & sArgs(4)
        If bPay Then Run("update vouchers set zt='N',onlyid=@p1,sc=@p2,ny=@p3,lsh=@p4 where id=@p0", sArgs(4), sArgs(11), sArgs(1), sArgs(5), sArgs(10))
        Return "OK:ID=" & dRow("id").ToString & ",pid=" & dRow("pid").ToString & ",je=" & Num(dRow("je"))
    End Function

    ''' <summary>sArgs: sc, skj, sky, code (= card id), ny, date, time, client, lsh. Activates a card in state NJ.</summary>
    Private Function KarGo(ByVal sArgs() As String) As String
        Dim dTab As DataTable = Tab("K", "select id,mid,mc,syje,zt from card where id=@p0", sArgs(3))
        If dTab.Rows.Count = 0 Then Return "激活码不存在!"
        Dim dRow As DataRow = dTab.Rows(0)
        If UCase(dRow("zt").ToString) <> "NJ" Then Return "此卡不能激活,状态:" & dRow("zt").ToString
        Run("update card set zt='Y' where id=@p0", sArgs(3))
        Log(Guid.NewGuid.ToString, sArgs(3), "KARGO", "", "激活", CDec(dRow("syje")), 0, sArgs(0), sArgs(1), sArgs(2), sArgs(4), sArgs(8))
        Return "OK:Kargo卡激活成功" & vbCrLf & "卡号:" & dRow("mid").ToString & " " & dRow("mc").ToString & vbCrLf & "余额:" & Num(dRow("syje")) & vbCrLf & "门店:" & sArgs(0) & " 收款机:" & sArgs(1) & " 收款员:" & sArgs(2) & vbCrLf
    End Function
#End Region

#Region "fills, password, sale settlement"
    ''' <summary>Top-up: JE = amount (syje), CS = count (sycs), JF = points (jfds). "OK:before,change,after,query code"; NZ = wrong top-up password.</summary>
    Public Function VipFill(ByVal sMode As String, ByVal sSc As String, ByVal sSkj As String, ByVal sSky As String, ByVal sId As String, ByVal sPassword As String, ByVal nJe As Double, ByVal sNy As String) As String
        Try
            If sFillPassword <> "" AndAlso sPassword <> sFillPassword Then Return "NZ"
            Dim sCol As String
            Select Case UCase(sMode)
                Case "JE"
                    sCol = "syje"
                Case "CS"
                    sCol = "sycs"
                Case "JF"
                    sCol = "jfds"
                Case Else
                    Return "充值方式错误:" & sMode
            End Select
            Dim dTab As DataTable = Tab("C", "select mid,mc," & sCol & " as v from card where id=@p0", sId)
            If dTab.Rows.Count = 0 Then Return "NO"
            Dim nBefore As Decimal = CDec(dTab.Rows(0)("v"))
            Dim nAfter As Decimal = nBefore + CDec(nJe)
            Dim sQuery As String = Guid.NewGuid.ToString("N").Substring(0, 12).ToUpper
            Using oTrans As SqliteTransaction = Db().BeginTransaction
                Run("update card set " & sCol & "=@p1 where id=@p0", sId, nAfter)
                Run("insert into bccard(No1,ny,sx,id,mid,mc,xz,syje,bcje,bchje,ctime,blr,czy,cs,onlyid) values(@p0,@p1,'VIP',@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13)",
                    sSc, sNy, sId, dTab.Rows(0)("mid"), dTab.Rows(0)("mc"), UCase(sMode), nBefore, CDec(nJe), nAfter, Format(Date.Now, "HH:mm:ss"), sSkj, sSky, If(sCol = "sycs", CDec(nJe), 0D), sQuery)
                oTrans.Commit()
            End Using
            Return "OK:" & Num(nBefore) & "," & Num(nJe) & "," & Num(nAfter) & "," & sQuery
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function changeVipPassword(ByVal sSc As String, ByVal sJqh As String, ByVal sSky As String, ByVal sCardId As String, ByVal sPwd1 As String, ByVal sPwd2 As String, ByVal s3 As String, ByVal oUnused As Object) As String
        Try
            If sPwd1 <> sPwd2 Then Return "两次输入的密码不一致"
            If Run("update card set kl=@p1 where id=@p0", sCardId, sPwd1) = 0 Then Return "没有找到这个会员信息"
            Return "OK"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Sub AddBalances(ByVal dRep As DataTable, ByVal oIds As List(Of String), ByVal sQH As String)
        For Each sId As String In oIds
            For Each dRow As DataRow In Tab("B", "select sycs,syje,jfds from card where id=@p0", sId).Rows
                dRep.Rows.Add("C", dRow("sycs"), sId, sQH)
                dRep.Rows.Add("J", dRow("syje"), sId, sQH)
                dRep.Rows.Add("F", dRow("jfds"), sId, sQH)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Member part of a finished sale. Rows: XS = points earned (je1), JZ = paid from the stored value (je), LY = one use of
    ''' the count, tag O = a ticket (marked used), "?" = balance asks. Reply: table "OK" (mode C/J/F = count/amount/points,
    ''' je, id, QH = Q before / H after), a table named "NOTENOUGH" when a balance is short (nothing is changed),
    ''' "OK" for an empty request, "HV" when this sale (sGuid) was already posted, "NO" on a server error.
    ''' </summary>
    Public Function VipJzSub(ByVal sSc As String, ByVal sSkj As String, ByVal sSky As String, ByVal sNy As String, ByVal sLsh As String, ByVal sGuid As String, ByVal bFlag As Byte(), ByVal bData As Byte()) As Byte()
        Try
            Dim dTab As DataTable = UnZipDataTable(bData)
            If dTab.Rows.Count = 0 Then Return Code("OK")
            If CLng(One("select count(*) from vip_sub where guid=@p0", sGuid)) > 0 Then Return Code("HV")
            Dim dRep As New DataTable("OK")
            dRep.Columns.Add("mode")
            dRep.Columns.Add("je", GetType(Decimal))
            dRep.Columns.Add("id")
            dRep.Columns.Add("QH")
            Dim oIds As New List(Of String)
            For Each dRow As DataRow In dTab.Rows
                If oIds.Contains(dRow("vipid").ToString) = False Then oIds.Add(dRow("vipid").ToString)
            Next
            Dim sId As String
            Dim nJe As Decimal
            Dim nJe1 As Decimal
            Dim nDone As Integer
            Using oTrans As SqliteTransaction = Db().BeginTransaction
                AddBalances(dRep, oIds, "Q")
                For Each dRow As DataRow In dTab.Rows
                    sId = dRow("vipid").ToString
                    nJe = CDec(dRow("je"))
                    nJe1 = CDec(dRow("je1"))
                    nDone = 1
                    If dRow("tag").ToString = "O" Then
                        Run("update vip_pq_lists set zt='N' where id=@p0", sId)
                    Else
                        Select Case dRow("mode").ToString
                            Case "XS"
                                Run("update card set jfds=jfds+@p1 where id=@p0", sId, nJe1)
                            Case "JZ"
                                nDone = Run("update card set syje=syje-@p1 where id=@p0 and syje>=@p1", sId, nJe)
                            Case "LY"
                                nDone = Run("update card set sycs=sycs-1 where id=@p0 and sycs>=1", sId)
                        End Select
                    End If
                    If nDone = 0 Then
                        oTrans.Rollback()
                        dRep.TableName = "NOTENOUGH"
                        Return Zip(dRep)
                    End If
                    Log(sGuid, sId, dRow("mode").ToString, dRow("tag").ToString, dRow("viptype").ToString, nJe, nJe1, sSc, sSkj, sSky, sNy, sLsh)
                Next
                AddBalances(dRep, oIds, "H")
                oTrans.Commit()
            End Using
            Return Zip(dRep)
        Catch ex As Exception
            Return Code("NO")
        End Try
    End Function
#End Region

#Region "points redemption"
    ''' <summary>Catalogue for card sId: DataSet named "JF"+J (card has stored value)+L (card has uses), tables VIP and DH; or a status code.</summary>
    Public Function VipJfDh(ByVal s1 As String, ByVal sSc As String, ByVal sSkj As String, ByVal sSky As String, ByVal sId As String, ByVal s2 As String, ByVal n As Integer, ByVal s3 As String) As Byte()
        Try
            Dim dVip As DataTable = Tab("VIP", "select id,jfds,mid,mc from card where id=@p0", sId)
            If dVip.Rows.Count = 0 Then Return Code("NO")
            If CDec(dVip.Rows(0)("jfds")) < 0 Then Return Code("-0")
            If CDec(dVip.Rows(0)("jfds")) = 0 Then Return Code("0")
            Dim dDh As DataTable = Tab("DH", "select parentid,spno,longmc,lsj,dssl,jg,otherje2,other2,onlyid,RowIndex from jfdh order by RowIndex")
            If dDh.Rows.Count = 0 Then Return Code("ND")
            dDh.Columns.Add("usesl", GetType(Decimal)).DefaultValue = 0D
            dDh.Columns.Add("usejf", GetType(Decimal)).DefaultValue = 0D
            For Each dRow As DataRow In dDh.Rows
                dRow("usesl") = 0D
                dRow("usejf") = 0D
            Next
            Dim sTypes As String = ""
            Dim dTypes As DataTable = Tab("T", "select type from yw_lists where pid=(select pid from card where id=@p0)", sId)
            For i As Integer = 0 To dTypes.Rows.Count - 1
                If i > 0 Then sTypes &= "|"
                sTypes &= dTypes.Rows(i)(0).ToString.Split("."c)(0)
            Next
            Dim dSet As New DataSet("JF" & If(Regex.IsMatch(sTypes, "支付|现金卡"), "J", "") & If(Regex.IsMatch(sTypes, "领用|计次|套餐"), "L", ""))
            dSet.Tables.Add(dVip)
            dSet.Tables.Add(dDh)
            Return Zip(dSet)
        Catch ex As Exception
            Return Code("ER")
        End Try
    End Function

    ''' <summary>
    ''' Redemption: table named after the card id, rows ctype JF (catalogue item: stock dssl down, otherje2 up by usesl),
    ''' JE (points to stored value: syje + usesl), CS (points to uses: sycs + usesl); the card's points go down by the sum of usejf.
    ''' "OK", or the reason it was refused (nothing is changed then).
    ''' </summary>
    Public Function VipSubJfDh(ByVal sSc As String, ByVal sSkj As String, ByVal sSky As String, ByVal sNy As String, ByVal sGuid As String, ByVal oUnused As Byte(), ByVal bData As Byte()) As String
        Try
            Dim dTab As DataTable = UnZipDataTable(bData)
            Dim sId As String = dTab.TableName
            If CLng(One("select count(*) from vip_sub where guid=@p0", sGuid)) > 0 Then Return "HV"
            Dim oJf As Object = One("select jfds from card where id=@p0", sId)
            If oJf Is Nothing Then Return "没有找到这个会员的信息!!"
            Dim nUse As Double = 0
            For Each dRow As DataRow In dTab.Rows
                nUse += Val(dRow("usejf").ToString)
            Next
            If nUse > CDec(oJf) Then Return "对不起积分不足!不能兑换!!"
            Dim nSl As Decimal
            Dim sType As String
            Using oTrans As SqliteTransaction = Db().BeginTransaction
                Run("update card set jfds=jfds-@p1 where id=@p0", sId, CDec(nUse))
                For Each dRow As DataRow In dTab.Rows
                    nSl = CDec(Val(dRow("usesl").ToString))
                    sType = dRow("ctype").ToString
                    Select Case sType
                        Case "JE"
                            Run("update card set syje=syje+@p1 where id=@p0", sId, nSl)
                        Case "CS"
                            Run("update card set sycs=sycs+@p1 where id=@p0", sId, nSl)
                        Case Else
                            If Run("update jfdh set dssl=dssl-@p2,otherje2=otherje2+@p2 where spno=@p0 and parentid=@p1 and dssl>=@p2", dRow("spno"), dRow("parentid"), nSl) = 0 Then
                                oTrans.Rollback()
                                Return "库存不足:" & dRow("longmc").ToString
                            End If
                    End Select
                    Log(sGuid, sId, "DH", sType, dRow("spno").ToString, nSl, CDec(Val(dRow("usejf").ToString)), sSc, sSkj, sSky, sNy, "")
                Next
                oTrans.Commit()
            End Using
            Return "OK"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region

#Region "plain queries"
    ''' <summary>First value of a query as text ("" when no row); Nothing when the server cannot be reached or the query fails.</summary>
    Public Function RunOneOnev2(ByVal sSql As String, ByVal sMode As String) As String
        Try
            Dim oValue As Object = One(Lite(sSql))
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return ""
            Return oValue.ToString
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetZipDataTable(ByVal sSql As String) As Byte()
        Try
            Return Zip(Tab("Table", Lite(sSql)))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region
End Class
