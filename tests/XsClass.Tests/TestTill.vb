Imports XsClass
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Builds the sale with the start's own composition over fresh stores in a temporary folder.</summary>
Public Module TestTill
    Public Function NewTill() As Pos.Till
        Dim sBase = IO.Path.Combine(IO.Path.GetTempPath(), "PosTest_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(sBase, "Setup"))
        For Each f In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Setup"))
            IO.File.Copy(f, IO.Path.Combine(sBase, "Setup", IO.Path.GetFileName(f)))
        Next
        Return New Pos.Till(sBase)
    End Function

    ''' <summary>Puts one item into the goods store of this till's store (no1 = the till's store).</summary>
    Public Sub AddGoods(ByVal oTill As Pos.Till, ByVal sSpno As String, ByVal sBz As String, ByVal sMc As String, ByVal nLsj As Decimal, Optional ByVal sMore As String = "", Optional ByVal sMoreValues As String = "")
        oTill.Acc.SetMode(IAccSqliteInterFace.E_SetMode.销售)
        oTill.Acc.RunSqlIud("insert into sc0 (no1,spno,bz,mc,longmc,lsj,jhj,hyj,pfj,ifxs" & sMore & ") values ('" & oTill.Para.Scno.Value & "','" & sSpno & "','" & sBz & "','" & sMc & "','" & sMc & "'," & nLsj & ",1," & nLsj & "," & nLsj & ",'Y'" & sMoreValues & ")")
    End Sub

    ''' <summary>Sells by code or barcode as the Enter key does.</summary>
    Public Function Sell(ByVal oTill As Pos.Till, ByVal sCode As String) As String
        oTill.Sale.XsUse.Text = sCode
        Return oTill.Sale.AddSp()
    End Function

    ''' <summary>Runs SQL on the head-office stand-in's own file (Wcf.Ini DbFile); returns the first value.</summary>
    Public Function Hq(ByVal t As Pos.Till, ByVal sSql As String, ParamArray a() As Object) As Object
        Call New GetWcfDataSet.AccWcfData(t.Para.WcfSetupFile).RunOneOnev2("select 1", "") ' creates the file when missing
        Using cn = CType(Activator.CreateInstance(Type.GetType("Mono.Data.Sqlite.SqliteConnection, Mono.Data.Sqlite, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756")), IDbConnection)
            cn.ConnectionString = "Data Source=" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, MicrocodeShared.MicrocodeStrIoClass.GetS.RIni(t.Para.WcfSetupFile, "Wcf", "DbFile", "Wcf.db"))
            cn.Open()
            Using c = cn.CreateCommand
                c.CommandText = sSql
                For i = 0 To a.Length - 1
                    Dim p = c.CreateParameter
                    p.ParameterName = "@p" & i : p.Value = a(i)
                    c.Parameters.Add(p)
                Next
                Return c.ExecuteScalar
            End Using
        End Using
    End Function

End Module
