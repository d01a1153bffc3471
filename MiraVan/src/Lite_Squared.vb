''' <summary>
''' Lets a host react to clicks in this control, either through re-raised events or by having the
''' control fill and show a quick-sale form. ItemClickXs re-raises its arguments as ClickXs, and the
''' QuickSeek click raises ClickMode with "QUICKSEEK". The quick and Platform clicks each query the
''' group rows and the item rows for one fixed group tag through Acc, pass both tables to frmQSV2,
''' then size, show and activate it. Acc, frmQSV2 and _ParentRight are public fields the host must
''' set before those clicks.
''' </summary>
Public Class Lite_Squared
    Public Event ClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
    Private Sub ItemClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
        RaiseEvent ClickXs(nSl, sSpno)
    End Sub
    Public Event ClickMode(ByVal sMode As String)
    Public _ParentRight As Panel = Nothing
    Private Sub quick_MeClick() Handles quick.MeClick, butt_Quick.Click
        Try
            Acc.SetMode(IAccSqliteInterFace.E_SetMode.DownLoad)
            ' Group rows get a constant '@@' meid, so both result tables carry a meid column.
            Dim sql = "select id,mc,RowIndex,'@@' as meid,other1 from spgroup where bz='@SaleGroup' order by id"
            Dim sql2 = "SELECT spgroupmx.parentid,id as meid,spgroupmx.spno AS id, zsp0.LongMc AS mc,spgroupmx.Rowindex,spgroupmx.other1 FROM spgroupmx, zsp0 WHERE ((zsp0.SPNO)=[spgroupmx].[spno]) AND ((spgroupmx.parentbz)='@SaleGroup')"

            sql2 = String.Format(sql2, _Sc)
            ' The two statements run as one batch, and the names are applied in order: Tables(0)
            ' is groups and Tables(1) is items.
            Dim dt = Acc.getDataSet(sql & ";" & sql2, {"SpGroup", "Spgroupmx"})
            ' If frmQSV2 is unset, the query still runs but nothing is shown.
            If Not frmQSV2 Is Nothing Then
                frmQSV2.setDatatableV2(dt.Tables(0), dt.Tables(1), Nothing)
                frmQSV2.GroupBz = "@SaleGroup"
                frmQSV2.Visible = True
                ' A _ParentRight of Nothing throws here and ends in the Catch message.
                frmQSV2.Height = _ParentRight.Height - 70
                frmQSV2.BringToFront()
                frmQSV2.InitData()
                frmQSV2.Activate()
            End If
        Catch ex As Exception
            ' Any failure lands here, whether from the query, Acc or the form.
            MsgBox("数据有问题，可能正在下载!")
        End Try

    End Sub


    Private Sub Platform_MeClick() Handles Platform.MeClick, butt_Platform.Click
        Try
            Acc.SetMode(IAccSqliteInterFace.E_SetMode.DownLoad)
            Dim sql = "select id,mc,RowIndex,'@@' as meid,other1 from spgroup where bz='@Platform' order by id"
            Dim sql2 = "SELECT spgroupmx.parentid,id as meid,spgroupmx.spno AS id, zsp0.LongMc AS mc,spgroupmx.Rowindex,spgroupmx.other1 FROM spgroupmx, zsp0 WHERE ((zsp0.SPNO)=[spgroupmx].[spno]) AND ((spgroupmx.parentbz)='@Platform')"

            sql2 = String.Format(sql2, _Sc)
            Dim dt = Acc.getDataSet(sql & ";" & sql2, {"SpGroup", "Spgroupmx"})
            If Not frmQSV2 Is Nothing Then
                frmQSV2.setDatatableV2(dt.Tables(0), dt.Tables(1), Nothing)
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


    Public Acc As DbFactory.DbFactory
    Public _Sc As String = ""

    Private Sub m_QuickSeek_MeClick() Handles q_QuickSeek.MeClick, m_QuickSeek.Click
        ' Listeners receive the mode only as this string.
        RaiseEvent ClickMode("QUICKSEEK")
    End Sub

    Public frmQSV2 As frmQuickSaleV2
End Class
