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
End Module
