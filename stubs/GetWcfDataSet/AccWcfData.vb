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
    Private cn As SqliteConnection

    Public Sub New(sSetupFile As String)
        If File.Exists(sSetupFile) Then
            For Each sLine In File.ReadAllLines(sSetupFile)
                Dim kv = sLine.Split(New Char() {"="c}, 2)
                If kv.Length < 2 Then Continue For
                If kv(0).Trim.ToLower = "dbfile" Then sDbFile = kv(1).Trim
                If kv(0).Trim.ToLower = "fillpassword" Then sFillPassword = kv(1).Trim
            Next
        End If
        sDbFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sDbFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If cn IsNot Nothing Then cn.Dispose() : cn = Nothing
    End Sub

#Region "database and zip helpers"
    Private Function Db() As SqliteConnection
        If cn IsNot Nothing Then Return cn
        Dim bNew = Not File.Exists(sDbFile)
        cn = New SqliteConnection("Data Source=" & sDbFile)
        cn.Open()
        If bNew Then
            Using s = New StreamReader(GetType(AccWcfData).Assembly.GetManifestResourceStream("Wcf.sql"))
                Run(s.ReadToEnd)
            End Using
        End If
        Return cn
    End Function

    Private Function Cmd(sSql As String, a() As Object) As SqliteCommand
        Dim c As New SqliteCommand(sSql, Db())
        For i = 0 To a.Length - 1
            c.Parameters.AddWithValue("@p" & i, a(i))
        Next
        Return c
    End Function

    Private Function Tab(sName As String, sSql As String, ParamArray a() As Object) As DataTable
        Dim t As New DataTable(sName)
        Using c = Cmd(sSql, a), ad As New SqliteDataAdapter(c)
            ad.Fill(t)
        End Using
        Return t
    End Function

    Private Function Run(sSql As String, ParamArray a() As Object) As Integer
        Using c = Cmd(sSql, a)
            Return c.ExecuteNonQuery()
        End Using
    End Function

    Private Function One(sSql As String, ParamArray a() As Object) As Object
        Using c = Cmd(sSql, a)
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>The server's SQL Server dialect "select top n ..." becomes SQLite's "select ... limit n".</summary>
    Private Shared Function Lite(sSql As String) As String
        Dim m = Regex.Match(sSql, "^\s*select\s+top\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Return If(m.Success, "select " & m.Groups(2).Value & " limit " & m.Groups(1).Value, sSql)
    End Function

    Private Shared Function Code(s As String) As Byte()
        Return System.Text.Encoding.Default.GetBytes(s)
    End Function

    Private Shared Function Num(o As Object) As String
        Return CDec(o).ToString(CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Zip(o As Object) As Byte()
        o.RemotingFormat = SerializationFormat.Binary
        Using ms As New MemoryStream
            Using gz As New GZipStream(ms, CompressionMode.Compress, True)
                Call New BinaryFormatter().Serialize(gz, o)
            End Using
            Return ms.ToArray
        End Using
    End Function

    Private Shared Function UnZip(bData As Byte()) As Object
        Using gz As New GZipStream(New MemoryStream(bData), CompressionMode.Decompress)
            Return New BinaryFormatter().Deserialize(gz)
        End Using
    End Function

    Public Function UnZipDataTable(bData As Byte()) As DataTable
        Return UnZip(bData)
    End Function

    Public Function GetZipSDataSet(bData As Byte()) As DataSet
        Return UnZip(bData)
    End Function

    Private Sub Log(sGuid As String, sVipId As String, sMode As String, sTag As String, sType As String, nJe As Decimal, nJe1 As Decimal, sSc As String, sSkj As String, sSky As String, sNy As String, sLsh As String)
        Run("insert into vip_sub(guid,vipid,mode,tag,viptype,je,je1,sc,skj,sky,ny,lsh,ctime) values(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12)",
            sGuid, sVipId, sMode, sTag, sType, nJe, nJe1, sSc, sSkj, sSky, sNy, sLsh, Format(Date.Now, "HH:mm:ss"))
    End Sub
#End Region

#Region "member lookups"
    ''' <summary>Card (or ticket) with its business group, rules, exception/limit lists and packages; or a status code.</summary>
    Private Function VipSet(sKind As String, sId As String, bTicket As Boolean) As Byte()
        Dim ds As New DataSet("VIP")
        Dim sPid As String
        If bTicket Then
            Dim t = Tab("VIP_PQ_LISTS", "select id,pid,zt from vip_pq_lists where id=@p0", sId)
            If t.Rows.Count = 0 Then Return Code("NO")
            If UCase(t.Rows(0)("zt").ToString) = "N" Then Return Code("QN")
            sPid = t.Rows(0)("pid").ToString
            ds.Tables.Add(t)
        Else
            Dim sWhere = If(UCase(sKind) = "TEL", "tel", "id") & "=@p0"
            Dim s = Tab("S", "select id,pid,zt,yxq from card where " & sWhere, sId)
            If s.Rows.Count = 0 Then Return Code("NO")
            Dim sZt = UCase(s.Rows(0)("zt").ToString)
            If sZt <> "Y" And sZt <> "" Then Return Code(sZt)
            If s.Rows(0)("yxq").ToString <> "" AndAlso s.Rows(0)("yxq").ToString < Format(Date.Today, "yyyy-MM-dd") Then Return Code("GQ")
            sPid = s.Rows(0)("pid").ToString
            ds.Tables.Add(Tab("CARD", "select id,mid,mc,kl,jfds,syje,sycs,sr,other3 from card where id=@p0", s.Rows(0)("id")))
        End If
        If sPid = "" Then Return Code("ND")
        Dim g = Tab("YW_GROUP", "select id,name from yw_group where id=@p0", sPid)
        If g.Rows.Count = 0 Then Return Code("NG")
        Dim l = Tab("YW_LISTS", "select id,pid,type,valuefield,valuemain,qyvalue,value1,je1,doandnodo,other1,ms from yw_lists where pid=@p0", sPid)
        If l.Rows.Count = 0 Then Return Code("NL")
        ds.Tables.Add(g)
        ds.Tables.Add(l)
        ds.Tables.Add(Tab("VIP_LW_LISTS", "select pid,field,type,value1 from vip_lw_lists where pid in (select id from yw_lists where pid=@p0)", sPid))
        ds.Tables.Add(Tab("VIP_XZ_LISTS", "select pid,field,type,value1 from vip_xz_lists where pid in (select id from yw_lists where pid=@p0)", sPid))
        ds.Tables.Add(Tab("SPGROUPMX", "select id,parentid,spno,ishaveson,jg from spgroupmx where parentid in (select valuemain from yw_lists where pid=@p0)", sPid))
        ds.Tables.Add(Tab("SPGROUPMX2", "select pid,spno,bz,longmc,jg from spgroupmx2 where pid in (select s.id from spgroupmx s, yw_lists y where s.parentid=y.valuemain and y.pid=@p0)", sPid))
        Return Zip(ds)
    End Function

    ''' <summary>Member card for a sale: s1 = lookup kind (VIP = card id, TEL = phone), s2 = the id.</summary>
    Public Function GetZVip(sMode As String, sSc As String, sSkj As String, sSky As String, s1 As String, s2 As String) As Byte()
        Try
            Return VipSet(s1, s2, False)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>Ticket (票券) lookup, sTicket without its Q/O prefix.</summary>
    Public Function GetQVip(sMode As String, sSc As String, sSkj As String, sSky As String, s1 As String, sTicket As String) As Byte()
        Try
            Return VipSet(s1, sTicket, True)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>"VOU_PAY"/"vouchers_get" (voucher pay / check, sSc = request CSV), "KarGo" (card activation, sSc = CSV); else a member lookup.</summary>
    Public Function GetSeekZVip(sMode As String, sSc As String, sSkj As String, sSky As String, s1 As String, s2 As String) As Byte()
        Try
            Select Case UCase(sMode)
                Case "VOU_PAY", "VOUCHERS_GET" : Return Code(Voucher(sSc.Split(","c)))
                Case "KARGO" : Return Code(KarGo(sSc.Split(","c)))
                Case Else : Return VipSet(s1, s2, False)
            End Select
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>a: SEEK_VOU|VOU_PAY, sc, skj, sky, voucher id, ny, date, time, client[, fkje, lsh, onlyid].</summary>
    Private Function Voucher(a() As String) As String
        Dim t = Tab("V", "select id,pid,je,zt,onlyid from vouchers where id=@p0", a(4))
        If t.Rows.Count = 0 Then Return "代金券不存在:" & a(4)
        Dim r = t.Rows(0)
        Dim bPay = UCase(a(0)) = "VOU_PAY"
        If UCase(r("zt").ToString) = "N" AndAlso Not (bPay AndAlso r("onlyid").ToString = a(11)) Then Return "代金券已经使用:" & a(4)
        If bPay Then Run("update vouchers set zt='N',onlyid=@p1,sc=@p2,ny=@p3,lsh=@p4 where id=@p0", a(4), a(11), a(1), a(5), a(10))
        Return "OK:ID=" & r("id").ToString & ",pid=" & r("pid").ToString & ",je=" & Num(r("je"))
    End Function

    ''' <summary>a: sc, skj, sky, code (= card id), ny, date, time, client, lsh. Activates a card in state NJ.</summary>
    Private Function KarGo(a() As String) As String
        Dim t = Tab("K", "select id,mid,mc,syje,zt from card where id=@p0", a(3))
        If t.Rows.Count = 0 Then Return "激活码不存在!"
        Dim r = t.Rows(0)
        If UCase(r("zt").ToString) <> "NJ" Then Return "此卡不能激活,状态:" & r("zt").ToString
        Run("update card set zt='Y' where id=@p0", a(3))
        Log(Guid.NewGuid.ToString, a(3), "KARGO", "", "激活", CDec(r("syje")), 0, a(0), a(1), a(2), a(4), a(8))
        Return "OK:Kargo卡激活成功" & vbCrLf & "卡号:" & r("mid").ToString & " " & r("mc").ToString & vbCrLf & "余额:" & Num(r("syje")) & vbCrLf & "门店:" & a(0) & " 收款机:" & a(1) & " 收款员:" & a(2) & vbCrLf
    End Function
#End Region

#Region "fills, password, sale settlement"
    ''' <summary>Top-up: JE = amount (syje), CS = count (sycs), JF = points (jfds). "OK:before,change,after,query code"; NZ = wrong top-up password.</summary>
    Public Function VipFill(sMode As String, sSc As String, sSkj As String, sSky As String, sId As String, sPassword As String, nJe As Double, sNy As String) As String
        Try
            If sFillPassword <> "" AndAlso sPassword <> sFillPassword Then Return "NZ"
            Dim sCol As String
            Select Case UCase(sMode)
                Case "JE" : sCol = "syje"
                Case "CS" : sCol = "sycs"
                Case "JF" : sCol = "jfds"
                Case Else : Return "充值方式错误:" & sMode
            End Select
            Dim t = Tab("C", "select mid,mc," & sCol & " as v from card where id=@p0", sId)
            If t.Rows.Count = 0 Then Return "NO"
            Dim nBefore = CDec(t.Rows(0)("v")), nAfter = nBefore + CDec(nJe)
            Dim sQuery = Guid.NewGuid.ToString("N").Substring(0, 12).ToUpper
            Using tr = Db().BeginTransaction
                Run("update card set " & sCol & "=@p1 where id=@p0", sId, nAfter)
                Run("insert into bccard(No1,ny,sx,id,mid,mc,xz,syje,bcje,bchje,ctime,blr,czy,cs,onlyid) values(@p0,@p1,'VIP',@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13)",
                    sSc, sNy, sId, t.Rows(0)("mid"), t.Rows(0)("mc"), UCase(sMode), nBefore, CDec(nJe), nAfter, Format(Date.Now, "HH:mm:ss"), sSkj, sSky, If(sCol = "sycs", CDec(nJe), 0D), sQuery)
                tr.Commit()
            End Using
            Return "OK:" & Num(nBefore) & "," & Num(nJe) & "," & Num(nAfter) & "," & sQuery
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function changeVipPassword(sSc As String, sJqh As String, sSky As String, sCardId As String, sPwd1 As String, sPwd2 As String, s3 As String, oUnused As Object) As String
        Try
            If sPwd1 <> sPwd2 Then Return "两次输入的密码不一致"
            If Run("update card set kl=@p1 where id=@p0", sCardId, sPwd1) = 0 Then Return "没有找到这个会员信息"
            Return "OK"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Sub AddBalances(rep As DataTable, oIds As IEnumerable(Of String), sQH As String)
        For Each sId In oIds
            For Each r As DataRow In Tab("B", "select sycs,syje,jfds from card where id=@p0", sId).Rows
                rep.Rows.Add("C", r("sycs"), sId, sQH)
                rep.Rows.Add("J", r("syje"), sId, sQH)
                rep.Rows.Add("F", r("jfds"), sId, sQH)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Member part of a finished sale. Rows: XS = points earned (je1), JZ = paid from the stored value (je), LY = one use of
    ''' the count, tag O = a ticket (marked used), "?" = balance asks. Reply: table "OK" (mode C/J/F = count/amount/points,
    ''' je, id, QH = Q before / H after), a table named "NOTENOUGH" when a balance is short (nothing is changed),
    ''' "OK" for an empty request, "HV" when this sale (sGuid) was already posted, "NO" on a server error.
    ''' </summary>
    Public Function VipJzSub(sSc As String, sSkj As String, sSky As String, sNy As String, sLsh As String, sGuid As String, bFlag As Byte(), bData As Byte()) As Byte()
        Try
            Dim t = UnZipDataTable(bData)
            If t.Rows.Count = 0 Then Return Code("OK")
            If CLng(One("select count(*) from vip_sub where guid=@p0", sGuid)) > 0 Then Return Code("HV")
            Dim rep As New DataTable("OK")
            rep.Columns.Add("mode") : rep.Columns.Add("je", GetType(Decimal)) : rep.Columns.Add("id") : rep.Columns.Add("QH")
            Dim oIds = t.Rows.Cast(Of DataRow).Select(Function(r) r("vipid").ToString).Distinct.ToList
            Using tr = Db().BeginTransaction
                AddBalances(rep, oIds, "Q")
                For Each r As DataRow In t.Rows
                    Dim sId = r("vipid").ToString, nJe = CDec(r("je")), nJe1 = CDec(r("je1")), n = 1
                    If r("tag").ToString = "O" Then
                        Run("update vip_pq_lists set zt='N' where id=@p0", sId)
                    Else
                        Select Case r("mode").ToString
                            Case "XS" : Run("update card set jfds=jfds+@p1 where id=@p0", sId, nJe1)
                            Case "JZ" : n = Run("update card set syje=syje-@p1 where id=@p0 and syje>=@p1", sId, nJe)
                            Case "LY" : n = Run("update card set sycs=sycs-1 where id=@p0 and sycs>=1", sId)
                        End Select
                    End If
                    If n = 0 Then
                        tr.Rollback()
                        rep.TableName = "NOTENOUGH"
                        Return Zip(rep)
                    End If
                    Log(sGuid, sId, r("mode").ToString, r("tag").ToString, r("viptype").ToString, nJe, nJe1, sSc, sSkj, sSky, sNy, sLsh)
                Next
                AddBalances(rep, oIds, "H")
                tr.Commit()
            End Using
            Return Zip(rep)
        Catch ex As Exception
            Return Code("NO")
        End Try
    End Function
#End Region

#Region "points redemption"
    ''' <summary>Catalogue for card sId: DataSet named "JF"+J (card has stored value)+L (card has uses), tables VIP and DH; or a status code.</summary>
    Public Function VipJfDh(s1 As String, sSc As String, sSkj As String, sSky As String, sId As String, s2 As String, n As Integer, s3 As String) As Byte()
        Try
            Dim v = Tab("VIP", "select id,jfds,mid,mc from card where id=@p0", sId)
            If v.Rows.Count = 0 Then Return Code("NO")
            If CDec(v.Rows(0)("jfds")) < 0 Then Return Code("-0")
            If CDec(v.Rows(0)("jfds")) = 0 Then Return Code("0")
            Dim dh = Tab("DH", "select parentid,spno,longmc,lsj,dssl,jg,otherje2,other2,onlyid,RowIndex from jfdh order by RowIndex")
            If dh.Rows.Count = 0 Then Return Code("ND")
            dh.Columns.Add("usesl", GetType(Decimal)).DefaultValue = 0D
            dh.Columns.Add("usejf", GetType(Decimal)).DefaultValue = 0D
            For Each r As DataRow In dh.Rows
                r("usesl") = 0D : r("usejf") = 0D
            Next
            Dim sTypes = String.Join("|", Tab("T", "select type from yw_lists where pid=(select pid from card where id=@p0)", sId).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString.Split("."c)(0)))
            Dim ds As New DataSet("JF" & If(Regex.IsMatch(sTypes, "支付|现金卡"), "J", "") & If(Regex.IsMatch(sTypes, "领用|计次|套餐"), "L", ""))
            ds.Tables.Add(v)
            ds.Tables.Add(dh)
            Return Zip(ds)
        Catch ex As Exception
            Return Code("ER")
        End Try
    End Function

    ''' <summary>
    ''' Redemption: table named after the card id, rows ctype JF (catalogue item: stock dssl down, otherje2 up by usesl),
    ''' JE (points to stored value: syje + usesl), CS (points to uses: sycs + usesl); the card's points go down by the sum of usejf.
    ''' "OK", or the reason it was refused (nothing is changed then).
    ''' </summary>
    Public Function VipSubJfDh(sSc As String, sSkj As String, sSky As String, sNy As String, sGuid As String, oUnused As Byte(), bData As Byte()) As String
        Try
            Dim t = UnZipDataTable(bData)
            Dim sId = t.TableName
            If CLng(One("select count(*) from vip_sub where guid=@p0", sGuid)) > 0 Then Return "HV"
            Dim oJf = One("select jfds from card where id=@p0", sId)
            If oJf Is Nothing Then Return "没有找到这个会员的信息!!"
            Dim nUse = t.Rows.Cast(Of DataRow).Sum(Function(r) Val(r("usejf").ToString))
            If nUse > CDec(oJf) Then Return "对不起积分不足!不能兑换!!"
            Using tr = Db().BeginTransaction
                Run("update card set jfds=jfds-@p1 where id=@p0", sId, CDec(nUse))
                For Each r As DataRow In t.Rows
                    Dim nSl = CDec(Val(r("usesl").ToString)), sType = r("ctype").ToString
                    Select Case sType
                        Case "JE" : Run("update card set syje=syje+@p1 where id=@p0", sId, nSl)
                        Case "CS" : Run("update card set sycs=sycs+@p1 where id=@p0", sId, nSl)
                        Case Else
                            If Run("update jfdh set dssl=dssl-@p2,otherje2=otherje2+@p2 where spno=@p0 and parentid=@p1 and dssl>=@p2", r("spno"), r("parentid"), nSl) = 0 Then
                                tr.Rollback()
                                Return "库存不足:" & r("longmc").ToString
                            End If
                    End Select
                    Log(sGuid, sId, "DH", sType, r("spno").ToString, nSl, CDec(Val(r("usejf").ToString)), sSc, sSkj, sSky, sNy, "")
                Next
                tr.Commit()
            End Using
            Return "OK"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region

#Region "plain queries"
    ''' <summary>First value of a query as text ("" when no row); Nothing when the server cannot be reached or the query fails.</summary>
    Public Function RunOneOnev2(sSql As String, sMode As String) As String
        Try
            Dim o = One(Lite(sSql))
            Return If(o Is Nothing OrElse IsDBNull(o), "", o.ToString)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetZipDataTable(sSql As String) As Byte()
        Try
            Return Zip(Tab("Table", Lite(sSql)))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region
End Class
