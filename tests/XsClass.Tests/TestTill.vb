Imports XsClass
Imports System.Windows.Forms
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Builds the sale with the start's own composition over fresh stores in a temporary folder; the helpers the tests share.</summary>
Public Module TestTill
    ''' <summary>A fresh folder for a till: Setup\ holds a copy of the program's settings; the stores are made in it.</summary>
    Public Function NewFolder() As String
        Dim sBase As String = IO.Path.Combine(IO.Path.GetTempPath(), "PosTest_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(sBase, "Setup"))
        For Each sFile As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Setup"))
            IO.File.Copy(sFile, IO.Path.Combine(sBase, "Setup", IO.Path.GetFileName(sFile)))
        Next
        Return sBase
    End Function

    Public Function NewTill() As Pos.Till
        Return New Pos.Till(NewFolder())
    End Function

    ''' <summary>Puts one item into the goods store of this till's store (no1 = the till's store); sMore: one more
    ''' column (",ifzs"), sMoreValue its value.</summary>
    Public Sub AddGoods(ByVal oTill As Pos.Till, ByVal sSpno As String, ByVal sBz As String, ByVal sMc As String, ByVal nLsj As Decimal, Optional ByVal sMore As String = "", Optional ByVal sMoreValue As String = "")
        Dim sSql As String = "insert into sc0 (no1,spno,bz,mc,longmc,lsj,jhj,hyj,pfj,ifxs" & sMore & ") values (@p0,@p1,@p2,@p3,@p3,@p4,1,@p4,@p4,'Y'" & If(sMore = "", "", ",@p5") & ")"
        Hq(oTill.Acc, sSql, oTill.Para.Scno.Value, sSpno, sBz, sMc, nLsj, sMoreValue)
    End Sub

    ''' <summary>Sells by code or barcode as the Enter key does.</summary>
    Public Function Sell(ByVal oTill As Pos.Till, ByVal sCode As String) As String
        oTill.Sale.XsUse.Text = sCode
        Return oTill.Sale.AddSp()
    End Function

    ''' <summary>Types the text and presses the key: on a MainForm into its input box, on a Till as the key table runs
    ''' it (the message line cleared first); returns the message line.</summary>
    Public Function Key(ByVal o As Object, ByVal sId As String, Optional ByVal sText As String = "") As String
        If TypeOf o Is Pos.MainForm Then
            Dim f As Pos.MainForm = o
            f.TextInput.Text = sText
            f.RunKey(sId)
            Return f.oTill.Sale.XsUse.DisplayText
        End If
        Dim t As Pos.Till = o
        t.Sale.XsUse.DisplayText = ""
        t.Sale.XsUse.Text = sText
        t.Run(sId)
        Return t.Sale.XsUse.DisplayText
    End Function

    ''' <summary>Runs SQL with @p0.. parameters; returns the first value. oDb: a till for its head-office stand-in's own
    ''' file (Wcf.Ini DbFile), or the till's Acc (goods) or AccXs (the store its mode picks) for that store.</summary>
    Public Function Hq(ByVal oDb As Object, ByVal sSql As String, ByVal ParamArray a() As Object) As Object
        Dim sFile As String
        If TypeOf oDb Is Pos.Till Then
            Dim t As Pos.Till = oDb
            Call New GetWcfDataSet.AccWcfData(t.Para.WcfSetupFile).RunOneOnev2("select 1", "") ' creates the file when missing
            sFile = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(t.Para.WcfSetupFile, "Wcf", "DbFile", "Wcf.db"))
        Else
            Dim oAcc As DbFactory.DbFactory = oDb
            sFile = IO.Path.Combine(oAcc.Path, oAcc.DbName)
        End If
        Using cn As IDbConnection = Activator.CreateInstance(Type.GetType("Mono.Data.Sqlite.SqliteConnection, Mono.Data.Sqlite, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756"))
            cn.ConnectionString = "Data Source=" & sFile
            cn.Open()
            Using c As IDbCommand = cn.CreateCommand
                c.CommandText = sSql
                For i As Integer = 0 To a.Length - 1
                    Dim p As IDbDataParameter = c.CreateParameter
                    p.ParameterName = "@p" & i
                    p.Value = a(i)
                    c.Parameters.Add(p)
                Next
                Return c.ExecuteScalar
            End Using
        End Using
    End Function

    ''' <summary>An item promotion sId of mode sMode on sSpz0 (je nJe, dj nDj), all day from 2000 to 2099 in every store;
    ''' with its cst1 row on sSpz1 (je nJe1) when sSpz1 is given.</summary>
    Public Sub Rule(ByVal t As Pos.Till, ByVal sId As String, ByVal sMode As String, ByVal sSpz0 As String, ByVal nJe As Decimal, ByVal nDj As Decimal, ByVal sSpz1 As String, ByVal nJe1 As Decimal)
        Hq(t.Acc, "insert into cst0 (id,subject,cxmode,no1,ny1,ny2,time1,time2,spz,isonce,cxsl,je,dj,selectrow,selectspz) values " &
                  "(@p0,'t',@p1,'ALL','2000-01-01','2099-12-31','00:00:00','23:59:59',@p2,'N',0,@p3,@p4,1,1)", sId, sMode, sSpz0, nJe, nDj)
        If sSpz1 <> "" Then Hq(t.Acc, "insert into cst1 (id,typename,spz,isonce,ifmustselect,other1,cxsl,je,selectnum) values (@p0,'',@p1,'N','N','',0,@p2,1)", sId, sSpz1, nJe1)
    End Sub

    ''' <summary>The whole-order promotion G1 on a sTjtype of nJe, with its csta1 rows "typename,spz,je", set as the start sets it.</summary>
    Public Sub GlobalRule(ByVal t As Pos.Till, ByVal sTjtype As String, ByVal nJe As Decimal, ByVal ParamArray sRows() As String)
        Hq(t.Acc, "insert into csta0 (id,subject,cxmode,no1,ny1,ny2,time1,time2,spz,tjtype,tabletype,repeat,guid,je,dj,selectrow) values " &
                  "('G1','t','ALL','ALL','2000-01-01','2099-12-31','00:00:00','23:59:59','ALL',@p0,'','Y','a1b2',@p1,0,1)", sTjtype, nJe)
        For Each sRow As String In sRows
            Dim s() As String = sRow.Split(","c)
            Hq(t.Acc, "insert into csta1 (id,typename,idsp,lw,spz,isonce,ifmustselect,other1,je,selectnum) values ('G1',@p0,'ALL','',@p1,'N','N','',@p2,1)", s(0), s(1), s(2))
        Next
        t.Sale.GlobalSale.SetDataTableV2(t.Acc.GetDataTable("select * from csta0", "csta0"), t.Acc.GetDataTable("select * from csta1", "csta1"))
    End Sub

    ''' <summary>The control of this name on the form or control.</summary>
    Public Function Find(ByVal f As Control, ByVal sName As String) As Control
        Return f.Controls.Find(sName, True)(0)
    End Function

    ''' <summary>Calls a protected member of a control (its key, mouse or click handling) as Windows would.</summary>
    Public Function Raise(ByVal o As Object, ByVal sName As String, ByVal ParamArray a() As Object) As Object
        Return o.GetType.GetMethod(sName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(o, a)
    End Function

    ''' <summary>A fresh card id.</summary>
    Public Function NewId() As String
        Return "C" & Guid.NewGuid.ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Turns IC cards on (M1, a port of this test's own) and puts the card sId with these key=value lines in
    ''' the reader; returns the card's file.</summary>
    Public Function IcCard(ByVal t As Pos.Till, ByVal sId As String, ByVal ParamArray sKv() As String) As String
        t.Para.ICCardType.Value = "M1"
        t.Para.ICCardPort.Value = "COM" & (1000 + (Guid.NewGuid.GetHashCode And &HFFFFF))
        Dim sFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ICCard_" & t.Para.ICCardPort.Value & ".txt")
        Dim sLines As New List(Of String) From {"type=M1", "company=" & t.Para.ICCardQyId.Value, "vipId=" & sId, "vipMid=" & sId, "vipMc=王"}
        sLines.AddRange(sKv)
        IO.File.WriteAllLines(sFile, sLines)
        Return sFile
    End Function

    ''' <summary>A card in its own business group with one rule (type, valuefield, valuemain); 100 of stored value and
    ''' 100 points. A till without the window (no GetCardId of its own) is handed this card when it asks for one.</summary>
    Public Function NewCard(ByVal t As Pos.Till, ByVal sType As String, Optional ByVal sField As String = "", Optional ByVal sMain As String = "") As String
        Dim sId As String = NewId()
        Hq(t, "insert into card(id,mid,mc,pid,syje,jfds) values(@p0,@p0,'张三',@p0,100,100); insert into yw_group values(@p0,'金卡');" &
              "insert into yw_lists(id,pid,type,valuefield,valuemain) values(@p0||'L',@p0,@p1,@p2,@p3)", sId, sType, sField, sMain)
        If t.Sale.GetCardId Is Nothing Then t.Sale.GetCardId = Function(m) New String() {m, "VIP", sId}
        Return sId
    End Function

    ''' <summary>What the job appends to the device file sDevice.txt in the program's folder (the file is shared by the tests).</summary>
    Public Function Output(ByVal sDevice As String, ByVal oJob As Action) As String
        Dim sFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sDevice & ".txt")
        Dim n As Integer = 0
        If IO.File.Exists(sFile) Then n = CInt(New IO.FileInfo(sFile).Length)
        oJob()
        If Not IO.File.Exists(sFile) Then Return ""
        Dim b() As Byte = IO.File.ReadAllBytes(sFile)
        Return System.Text.Encoding.UTF8.GetString(b, n, b.Length - n)
    End Function

    ''' <summary>Texts of the message boxes answered.</summary>
    Public Boxes As New List(Of String)

    ''' <summary>Answers each dialog named in the map once its answer returns True (after the key it runs);
    ''' message boxes are answered with their first button (Yes/OK) and their texts kept in Boxes.</summary>
    Public Function Answering(ByVal ParamArray a() As KeyValuePair(Of String, Func(Of Form, Boolean))) As Timer
        Dim tm As New Timer With {.Interval = 150}
        Dim oDone As New HashSet(Of Form)
        AddHandler tm.Tick, Sub() AnswerForms(a, oDone)
        tm.Start()
        Return tm
    End Function

    Private Sub AnswerForms(ByVal a() As KeyValuePair(Of String, Func(Of Form, Boolean)), ByVal oDone As HashSet(Of Form))
        Dim oForms As New List(Of Form)
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso Not oDone.Contains(f) Then oForms.Add(f)
        Next
        For Each f As Form In oForms
            Dim oForm As Form = f
            If f.GetType.Name.Contains("MessageBox") Then
                oDone.Add(f)
                For Each oField As Reflection.FieldInfo In f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If oField.FieldType Is GetType(String) Then Boxes.Add(CStr(oField.GetValue(f)))
                Next
                Dim oYes As Button = Nothing
                For Each c As Control In f.Controls
                    If oYes Is Nothing AndAlso TypeOf c Is Button Then oYes = c ' Yes or OK comes first
                Next
                f.BeginInvoke(Sub() If oYes IsNot Nothing Then oYes.PerformClick() Else oForm.Close())
            Else
                For Each p As KeyValuePair(Of String, Func(Of Form, Boolean)) In a
                    If p.Key = f.GetType.Name Then
                        Dim fn As Func(Of Form, Boolean) = p.Value
                        oDone.Add(f)
                        f.BeginInvoke(Sub() If Not fn(oForm) Then oDone.Remove(oForm))
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    Public Function Answer(ByVal sForm As String, ByVal fn As Func(Of Form, Boolean)) As KeyValuePair(Of String, Func(Of Form, Boolean))
        Return New KeyValuePair(Of String, Func(Of Form, Boolean))(sForm, fn)
    End Function

    ''' <summary>The texts the sale shows in its message box (ShowVipFormFix), in order.</summary>
    Public Function Fix(ByVal t As Pos.Till) As List(Of String)
        Dim l As New List(Of String)
        AddHandler t.Sale.ShowVipFormFix, Sub(a, sShow, c, d) l.Add(sShow)
        Return l
    End Function
End Module
