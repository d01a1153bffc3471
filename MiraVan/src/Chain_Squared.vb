' A toolbar control that turns clicks on its paired buttons and labels into events or opens a
' product group in the quick-sale form. The mode handlers only raise ClickMode with a fixed code.
' The three group handlers each run the same flow with a different group tag. They query group
' headers and their item rows, and hand both tables to frmQSV2. Acc, _Sc, _ParentRight and frmQSV2
' must be set by the host before a group click, or the catch shows the download message.
Imports XsClass.Info
Public Class Chain_Squared


    ''' <summary>
    ''' Raised through ItemClickXs with a quantity and item number.
    ''' </summary>
    Public Event ClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
    Public Event ClickMode(ByVal sMode As String)
    ''' <summary>
    ''' Its height, less 70, becomes the quick-sale form's height on every group click.
    ''' </summary>
    Public _ParentRight As Panel = Nothing
    ''' <summary>
    ''' Filter value matched against no1. "ALL_" in any letter case switches the item names to zsp0
    ''' instead of sc0.
    ''' </summary>
    Public _Sc As String = ""
    ''' <summary>
    ''' Switched to Demo mode before each group query.
    ''' </summary>
    Public Acc As Dbfactory.Dbfactory
    ''' <summary>
    ''' When Nothing, the query still runs, but nothing is shown.
    ''' </summary>
    Public frmQSV2 As frmQuickSaleV2
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ItemClickXs(ByVal nsl As Decimal, ByVal sspno As String)
        RaiseEvent ClickXs(nsl, sspno)
    End Sub

    ''' <summary>
    ''' Each mode handler serves both a control's MeClick and its label or button Click, so either
    ''' one raises the same mode code.
    ''' </summary>
    Private Sub quickCard_MeClick() Handles quickCard.MeClick, labCard.Click
        RaiseEvent ClickMode("VIP")
    End Sub

    Private Sub QuickFill_MeClick() Handles QuickFill.MeClick, labFill.Click
        RaiseEvent ClickMode("VIPFILL")
    End Sub

    Private Sub quickJfDh_MeClick() Handles quickJfDh.MeClick, labJfdh.Click
        RaiseEvent ClickMode("VIPJFDH")
    End Sub

    Private Sub attenDance_MeClick() Handles attenDance.MeClick, butt_Kq.Click
        RaiseEvent ClickMode("KQ")
    End Sub

    Private Sub QuickQDT_MeClick() Handles quickQdt.MeClick, buttQDT.Click
        RaiseEvent ClickMode("QDT")
    End Sub

    Private Sub quick_MeClick() Handles quick.MeClick, butt_Quick.Click
        Try
            Acc.SetMode(IAccSqliteInterFace.E_SetMode.Demo)
            Dim ds As DataSet
            ' The constant '@@' gives header rows a meid column, which the item query also
            ' returns.
            Dim groupsql As String = "select id,mc,'@@' as meid,RowIndex,other1 from spgroup where bz='@SaleGroup' order by spgroup.Rowindex "
            Dim sql As String = ""
            ' UCase makes "all_" or "All_" take this branch as well.
            If UCase(_Sc) = "ALL_" Then
                sql = "SELECT spgroupmx.parentid,id as meid,spgroupmx.spno AS id, zsp0.LongMc AS mc ,RowIndex,spgroupmx.other1 " _
                    & "FROM spgroupmx, zsp0 WHERE ((zsp0.no1)='{0}') AND ((zsp0.SPNO)=[spgroupmx].[spno]) AND ((spgroupmx.parentbz)='@SaleGroup') order by spgroupmx.Rowindex"
            Else
                sql = "SELECT spgroupmx.parentid,id as meid,spgroupmx.spno AS id, sc0.LongMc AS mc ,RowIndex,spgroupmx.other1 " _
                    & "FROM spgroupmx, sc0 WHERE ((sc0.no1)='{0}') AND ((sc0.SPNO)=[spgroupmx].[spno]) AND ((spgroupmx.parentbz)='@SaleGroup') order by spgroupmx.Rowindex"
            End If
            ' Single quotes are doubled before _Sc fills {0}, so O'Neil becomes O''Neil inside the
            ' quoted literal.
            sql = String.Format(sql, Replace(_Sc, "'", "''"))
            ' Both statements go as one batch split by ";". The names label Tables(0) as the group
            ' headers and Tables(1) as the items, the order setDatatableV2 takes them in.
            ds = Acc.getDataSet(groupsql & ";" & sql, New String() {"SpGroup", "Spgroupmx"})
            If frmQSV2 IsNot Nothing Then
                frmQSV2.setDatatableV2(ds.Tables(0), ds.Tables(1), Nothing)
                '加上分组条件，这样两边的翻页才能一致 加入2017.01.18
                frmQSV2.GroupBz = "@SaleGroup"
                frmQSV2.Visible = True
                ' For example, a 700-pixel parent panel gives a 630-pixel form.
                frmQSV2.Height = _ParentRight.Height - 70
                frmQSV2.BringToFront()
                ' InitData runs after the tables and GroupBz are assigned, so it works on this
                ' group's data.
                frmQSV2.InitData()
                frmQSV2.Activate()
            End If
        Catch ex As Exception
            ' Any failure lands here with this one message, including an unset Acc or
            ' _ParentRight.
            MsgBox("数据有问题，可能正在下载!")
        End Try
    End Sub


    Private Sub Platform_MeClick() Handles Platform.MeClick, butt_Platform.Click
        Try
            Acc.SetMode(IAccSqliteInterFace.E_SetMode.Demo)
            Dim ds As DataSet
            Dim groupsql As String = "select id,mc,RowIndex,'@@' as meid,other1 from spgroup where bz='@Platform' order by spgroup.Rowindex"
            Dim sql As String = ""
            If UCase(_Sc) = "ALL_" Then
                sql = "SELECT spgroupmx.parentid,id as meid,spgroupmx.spno AS id, zsp0.LongMc AS mc,spgroupmx.Rowindex,spgroupmx.other1 " _
                    & "FROM spgroupmx, zsp0 WHERE ((zsp0.no1)='{0}') AND ((zsp0.SPNO)=[spgroupmx].[spno]) AND ((spgroupmx.parentbz)='@Platform') order by spgroupmx.Rowindex"
            Else
                sql = "SELECT spgroupmx.parentid,id as meid,spgroupmx.spno AS id, sc0.LongMc AS mc,spgroupmx.Rowindex,spgroupmx.other1 " _
                    & "FROM spgroupmx, sc0 WHERE ((sc0.no1)='{0}') AND ((sc0.SPNO)=[spgroupmx].[spno]) AND ((spgroupmx.parentbz)='@Platform') order by spgroupmx.Rowindex"
            End If
            sql = String.Format(sql, Replace(_Sc, "'", "''"))
            ds = Acc.getDataSet(groupsql & ";" & sql, New String() {"SpGroup", "Spgroupmx"})
            If frmQSV2 IsNot Nothing Then
                frmQSV2.setDatatableV2(ds.Tables(0), ds.Tables(1), Nothing)
                ' Kept equal to the parentbz filter above, so both sides page through the same
                ' group.
                frmQSV2.GroupBz = "@Platform"
                frmQSV2.Visible = True
                frmQSV2.Height = _ParentRight.Height - 70
                frmQSV2.BringToFront()
                frmQSV2.InitData()
                frmQSV2.Activate()
            End If
        Catch ex As Exception
            MsgBox("数据有问题，可能正在下载!")
        End Try
    End Sub

    Private Sub butt_Fresh_Click() Handles butt_Fresh.Click, Fresh.MeClick
        Try
            Acc.SetMode(IAccSqliteInterFace.E_SetMode.Demo)
            Dim ds As DataSet
            Dim groupsql As String = "select id,mc,RowIndex,'@@' as meid,other1 from spgroup where bz='@FreshGroup' order by spgroup.Rowindex"
            Dim sql As String = ""
            If UCase(_Sc) = "ALL_" Then
                sql = "SELECT spgroupmx.parentid,id as meid,spgroupmx.spno AS id, zsp0.LongMc AS mc,spgroupmx.Rowindex,spgroupmx.other1 " _
                    & "FROM spgroupmx, zsp0 WHERE ((zsp0.no1)='{0}') AND ((zsp0.SPNO)=[spgroupmx].[spno]) AND ((spgroupmx.parentbz)='@FreshGroup') order by spgroupmx.Rowindex"
            Else
                sql = "SELECT spgroupmx.parentid,id as meid,spgroupmx.spno AS id, sc0.LongMc AS mc,spgroupmx.Rowindex,spgroupmx.other1 " _
                    & "FROM spgroupmx, sc0 WHERE ((sc0.no1)='{0}') AND ((sc0.SPNO)=[spgroupmx].[spno]) AND ((spgroupmx.parentbz)='@FreshGroup') order by spgroupmx.Rowindex"
            End If
            sql = String.Format(sql, Replace(_Sc, "'", "''"))
            ds = Acc.getDataSet(groupsql & ";" & sql, New String() {"SpGroup", "Spgroupmx"})
            If frmQSV2 IsNot Nothing Then
                frmQSV2.setDatatableV2(ds.Tables(0), ds.Tables(1), Nothing)
                ' Must match the @FreshGroup filter used in both queries.
                frmQSV2.GroupBz = "@FreshGroup"
                frmQSV2.Visible = True
                frmQSV2.Height = _ParentRight.Height - 70
                frmQSV2.BringToFront()
                frmQSV2.InitData()
                frmQSV2.Activate()
            End If
        Catch ex As Exception
            MsgBox("数据有问题，可能正在下载!")
        End Try
    End Sub
End Class
