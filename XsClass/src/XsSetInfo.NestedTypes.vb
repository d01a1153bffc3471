' Nested helper types for XsSetInfo that handle quantity-point (xPoint) tiers, plus the delegate
' and enum types it declares. XpointList groups Cx1Selected tiers by sSpno into XpointSpnoList
' lists, sorts each list by xPoint, and then answers price and amount lookups for a product and
' quantity. XpointSlUseList takes one such list and spreads a number of used units over its tiers,
' keeping only the tiers that received units. The lookups assume CovertToMe or CovertDownJeToMe
' ran first, because GetMaxSl reads the last tier as the highest. The other classes are plain
' field holders, and GetSpClass also reads one column of its DataRow.
Option Strict Off
Imports System.Windows.Forms
Imports CxCritical
Imports VipTableInfo
Imports ParaInfoClass
Imports seaPosTableInfo
Imports Esc_Print
Imports GetWcfDataSet
Imports System.Xml.Serialization
Imports ProcInfoClass
Imports IniGale
Imports System.Data.SqlClient
Imports IAccSqliteInterFace
Imports EnDe
Imports WeiXinPayClass
Imports AliPayClass
Imports ICCard_APP
Partial Public Class XsSetInfo
	Implements IDisposable

	Partial Private Class XpointSlUseList

		''' <summary>
		''' Rebuilds Items with one entry per tier of XSL, sorted by xPoint. It then hands out
		''' nUsesl units one at a time, starting just after position nTotalSl Mod the highest
		''' xPoint, and wraps back to 0 once it reaches the highest tier. Example: with tiers 1, 2,
		''' 3, nTotalSl 4 and nUsesl 3, the start is 1, so the units go to tiers 2 and 3, then to 1
		''' after the wrap. A position with no tier of that exact xPoint gets nothing. Tiers left
		''' with zero use are removed.
		''' </summary>
		Public Sub CovertToMe(ByVal XSL As XpointSpnoList, ByVal nTotalSl As Decimal, ByVal nUsesl As Decimal)
			Items.Clear()
			Dim iStart As Short
			Dim nMaxPoint As Decimal = 0
			For Each oPointItem As XpointItem In XSL.Items
				If oPointItem.xPoint > nMaxPoint Then nMaxPoint = oPointItem.xPoint
				Dim oUse As New XpointSlUse
				oUse.xPoint = oPointItem.xPoint
				oUse.nJg = oPointItem.nJg
				oUse.nUsesl = 0
				Items.Add(oUse)
			Next
			Items.Sort(AddressOf CompareX)
			' XSL needs at least one tier with a positive xPoint; otherwise nMaxPoint stays 0 and
			' the Decimal Mod throws DivideByZeroException. CShort rounds fractional counts to
			' whole numbers.
			iStart = CShort(nTotalSl Mod nMaxPoint)
			For iIndex As Short = 1 To CShort(nUsesl)
				iStart += 1
				SetSl(iStart, 1)
				If iStart >= nMaxPoint Then iStart = 0
			Next
			' Runs backwards so that RemoveAt does not shift entries that have not been checked
			' yet.
			For iDel As Short = CShort(Items.Count - 1) To 0 Step -1
				If Items(iDel).nUsesl = 0 Then Items.RemoveAt(iDel)
			Next
		End Sub

		''' <summary>
		''' Adds nSl to the first entry whose xPoint equals the position exactly; if no entry
		''' matches, nothing changes.
		''' </summary>
		Private Sub SetSl(ByVal xPoint As Decimal, ByVal nSl As Decimal)
			For Each oUse As XpointSlUse In Items
				If oUse.xPoint = xPoint Then
					With oUse
						.nUsesl = .nUsesl + nSl
					End With
					Exit Sub
				End If
			Next
		End Sub

		''' <summary>
		''' Orders entries ascending by xPoint. The difference goes through CInt, so it is rounded
		''' to a whole number.
		''' </summary>
		Private Function CompareX(ByVal x As Object, ByVal y As Object) As Integer
			Dim oFirst As XpointSlUse = CType(x, XpointSlUse)
			Dim oSecond As XpointSlUse = CType(y, XpointSlUse)
			Return CInt(oFirst.xPoint - oSecond.xPoint)
		End Function
	End Class

	''' <summary>
	''' One tier in XpointSlUseList: its quantity point, the units assigned to it, and the nJg
	''' copied from the source XpointItem.
	''' </summary>
	Private Class XpointSlUse
		Public xPoint As Decimal = 0
		Public nUsesl As Decimal = 0
		Public nJg As Decimal = 0
	End Class

	Private Class AllSaleDownCanUseItem
		Public oXs As XsItemInfo = Nothing
		Public nCanUseSl As Decimal = 0
		Public xPointSl As Decimal = 0
	End Class

	Private Class CxXsPartner
		Public Usesl As Decimal = 0
		Public Xsitem As XsItemInfo = Nothing
		Public sGudi As String = ""
		Public dJustShow As Boolean = False
		Public sJustShowText As String = ""
		Public nValue As Decimal = 0
		Public nXpointSl As Decimal = 0
		Public nXpointIndex As Decimal = 0
		Public dUse As Boolean = True
		Public dJumpCx As Boolean = False
	End Class

	''' <summary>
	''' Holds one XpointSpnoList per distinct sSpno. Items is only ever added to, so each conversion
	''' call builds on the earlier ones until Dispose clears it.
	''' </summary>
	Private Class XpointList
		Implements IDisposable

		Public Items As New List(Of XpointSpnoList)
		Private disposedValue As Boolean = False

		''' <summary>
		''' Each selection's nMoney becomes the tier's nJg. After everything is added, every group
		''' is sorted ascending by xPoint, which GetMaxSl depends on.
		''' </summary>
		Public Sub CovertToMe(ByVal oCx1SelectEd As List(Of Cx1Selected))
			For Each oCx As Cx1Selected In oCx1SelectEd
				AddItems(oCx)
			Next
			For Each oList As XpointSpnoList In Items
				oList.Items.Sort(AddressOf Compare)
			Next
		End Sub

		''' <summary>
		''' Groups the same way as CovertToMe, but keeps nMoney as nJe and nOtherJe as nJg, which is
		''' the layout GetOtherJeBySpno reads.
		''' </summary>
		Public Sub CovertDownJeToMe(ByVal oCx1SelectEd As List(Of Cx1Selected))
			For Each oCx As Cx1Selected In oCx1SelectEd
				AddDownJeItems(oCx)
			Next
			For Each oList As XpointSpnoList In Items
				oList.Items.Sort(AddressOf Compare)
			Next
		End Sub

		''' <summary>
		''' Appends to the group with a matching sSpno or starts a new group. A repeated xPoint is
		''' added again, not merged.
		''' </summary>
		Private Sub AddDownJeItems(ByVal oCx As Cx1Selected)
			Dim oNewList As XpointSpnoList
			Dim oItem As XpointItem = Nothing
			For Each oList As XpointSpnoList In Items
				If oList.sSpno = oCx.sSpno Then
					oItem = New XpointItem
					oItem.nJe = oCx.nMoney
					oItem.nJg = oCx.nOtherJe
					oItem.xPoint = oCx.nXpoint
					oList.Items.Add(oItem)
					Exit Sub
				End If
			Next
			oNewList = New XpointSpnoList
			oNewList.sSpno = oCx.sSpno
			oItem = New XpointItem
			oItem.nJe = oCx.nMoney
			oItem.nJg = oCx.nOtherJe
			oItem.xPoint = oCx.nXpoint
			oNewList.Items.Add(oItem)
			Items.Add(oNewList)
		End Sub

		Private Function JsOtherJe() As Decimal
			Dim nOtherJe As Decimal
			Return nOtherJe
		End Function

		''' <summary>
		''' Returns the last tier's xPoint, which is the highest once the list is sorted. Returns 0
		''' for an unknown sSpno or an empty group.
		''' </summary>
		Public Function GetMaxSl(ByVal sSpno As String) As Decimal
			For Each oList As XpointSpnoList In Items
				If oList.sSpno = sSpno Then
					If oList.Items.Count <= 0 Then Return 0
					Return oList.Items(oList.Items.Count - 1).xPoint
				End If
			Next
			Return 0
		End Function

		''' <summary>
		''' Returns nJg of the first tier whose xPoint is exactly nSl, or -1 when the product or
		''' tier is absent. GetJgByJe does the same lookup but returns 0 instead.
		''' </summary>
		Public Function GetJgBySpno(ByVal sSpno As String, ByVal nSl As Decimal) As Decimal
			For Each oList As XpointSpnoList In Items
				If oList.sSpno = sSpno Then
					For Each oItem As XpointItem In oList.Items
						If oItem.xPoint = nSl Then Return oItem.nJg
					Next
				End If
			Next
			Return -1
		End Function

		''' <summary>
		''' Walks the tiers in ascending order. Each step computes nJe - xPoint*nLsj minus the
		''' previous step's result, and the value at tier nSl is returned. Example with nLsj 10 and
		''' tiers (1, nJe 9) and (2, nJe 17): step one gives -1, and step two gives 17-20-(-1) = -2.
		''' Returns -1 when nothing matches.
		''' </summary>
		Public Function GetOtherJeBySpno(ByVal sSpno As String, ByVal nSl As Decimal, ByVal nLsj As Decimal) As Decimal
			Dim nOther As Decimal = 0
			For Each oList As XpointSpnoList In Items
				If oList.sSpno = sSpno Then
					For Each oItem As XpointItem In oList.Items
						nOther = oItem.nJe - oItem.xPoint * nLsj - nOther
						If oItem.xPoint = nSl Then Return nOther
					Next
				End If
			Next
			Return -1
		End Function

		''' <summary>
		''' Sums nJe - xPoint*nLsj over the tiers strictly below nSl. With the tiers from the
		''' example above and nSl 3, that is -1 + -3 = -4.
		''' </summary>
		Private Function GetOtherAll(ByVal oL As XpointSpnoList, ByVal nSl As Decimal, ByVal nLsj As Decimal) As Decimal
			Dim nOther As Decimal = 0
			For Each oItem As XpointItem In oL.Items
				If oItem.xPoint < nSl Then nOther = nOther + (oItem.nJe - oItem.xPoint * nLsj)
			Next
			Return nOther
		End Function

		Public Function GetJgByJe(ByVal sSpno As String, ByVal nSl As Decimal) As Decimal
			Dim nJg As Decimal = 0
			For Each oList As XpointSpnoList In Items
				If oList.sSpno = sSpno Then
					For Each oItem As XpointItem In oList.Items
						If oItem.xPoint = nSl Then Return oItem.nJg
					Next
				End If
			Next
			Return nJg
		End Function

		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer
			Dim oFirst As XpointItem = CType(x, XpointItem)
			Dim oSecond As XpointItem = CType(y, XpointItem)
			Return CInt(oFirst.xPoint - oSecond.xPoint)
		End Function

		Private Sub AddItems(ByVal oCx As Cx1Selected)
			Dim oNewList As XpointSpnoList
			Dim oItem As XpointItem = Nothing
			For Each oList As XpointSpnoList In Items
				If oList.sSpno = oCx.sSpno Then
					oItem = New XpointItem
					oItem.nJg = oCx.nMoney
					oItem.xPoint = oCx.nXpoint
					oList.Items.Add(oItem)
					Exit Sub
				End If
			Next
			oNewList = New XpointSpnoList
			oNewList.sSpno = oCx.sSpno
			oItem = New XpointItem
			oItem.nJg = oCx.nMoney
			oItem.xPoint = oCx.nXpoint
			oNewList.Items.Add(oItem)
			Items.Add(oNewList)
		End Sub

		''' <summary>
		''' Clears Items only on an explicit Dispose. The flag is set either way, so later calls do
		''' nothing.
		''' </summary>
		Protected Overridable Sub Dispose(ByVal disposing As Boolean)
			If Not disposedValue Then
				If disposing Then
					Items.Clear()
				End If
			End If
			disposedValue = True
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub
	End Class

	''' <summary>
	''' The tiers for one product; they are in ascending xPoint order only after XpointList sorts
	''' them.
	''' </summary>
	Private Class XpointSpnoList
		Public sSpno As String
		Public Items As New List(Of XpointItem)
	End Class

	Private Class XpointItem
		Public xPoint As Decimal = 0
		Public nJg As Decimal = 0
		Public nJe As Decimal = 0
	End Class

	Private Class GetSpClass
		Public TmC As Boolean = False
		Public Tmz As Boolean = False
		Public dRow As DataRow = Nothing
		Public nDySl As Decimal = 0
		Public nYh As Decimal = 0
		Public nXsje As Decimal = 0
		Public nXssl As Decimal = 0
		Public tmz_mc As String = ""
		Public tmz_spgg As String = ""
		Public tmz_dw As String = ""

		''' <summary>
		''' Returns the spsx column as text, or an empty string when there is no row or the value is
		''' DBNull.
		''' </summary>
		Public Function getSpSx() As String
			If dRow Is Nothing Then
				Return ""
			Else
				If IsDBNull(dRow("spsx")) Then
					Return ""
				Else
					Return dRow("spsx").ToString()
				End If
			End If
		End Function
	End Class

	''' <summary>
	''' Callback and event-handler signatures; each one fixes the parameter list a handler must
	''' match.
	''' </summary>
	Public Delegate Sub DD_ShowVipJfDh(ByVal sVipInfo As String(), ByRef dSet As DataSet)
	Public Delegate Function D_GetCardId(ByVal sSaleMode As String) As String()
	Public Delegate Function D_GetPassWord(ByVal sTitle As String) As String
	Public Delegate Function D_getPlatformValueBySpxx(ByVal dSpDataRow As DataRow) As DZCdata
	Public Delegate Sub EAllStateBeginChangeEventHandler(ByVal sMode As String)
	Public Delegate Sub EAllStateBeginDeleteEventHandler(ByVal sMode As String)
	Public Delegate Sub EAllStateEndChangeEventHandler(ByVal sMode As String)
	Public Delegate Sub EAllStateEndDeleteEventHandler(ByVal sMode As String)
	Public Delegate Sub EBeginChangeEventHandler(ByVal sMode As String)
	Public Delegate Sub EClearXjEventHandler()
	Public Delegate Sub ECxAddedEventHandler(ByVal oCx As Critical, ByVal iNow As Integer, ByVal iAll As Integer, ByVal dbIsOpened As Boolean)
	Public Delegate Sub ECxChangedEventHandler(ByVal oCx As Critical)
	Public Delegate Sub ECxClearEventHandler()
	Public Delegate Sub ECxDeletedEventHandler(ByVal oCx As Critical)
	Public Delegate Sub ECxHavedEventHandler(ByVal oCx As Critical)
	Public Delegate Sub ECxMakeCxslAfterEventHandler()
	Public Delegate Sub ECxShowEndEventHandler()
	Public Delegate Sub ECxStartEventHandler()
	Public Delegate Sub EDeleteAllXsFkEventHandler(ByVal sMode As String)
	Public Delegate Sub EEndChangeEventHandler(ByVal sMode As String)
	Public Delegate Sub EFkFsChangeEventHandler(ByVal oXsFkItem As XsfkItemInfo)
	Public Delegate Sub EHideXjZkEventHandler()
	Public Delegate Sub EJzOkEventHandler(ByVal sMode As String)
	Public Delegate Sub ELoadXsItemAllEventHandler(ByVal sMode As String)
	Public Delegate Sub EShowXjZkEventHandler()
	Public Delegate Sub ESpeedEventHandler(ByVal sMode As String, ByVal sValue As String)
	Public Delegate Sub EXjZkBeginChangeEventHandler()
	Public Delegate Sub EXjZkBeginDeleteedEventHandler(ByVal oDeleteXj As XjZkItemInfo, ByVal sMode As String)
	Public Delegate Sub EXjZkEndChangeEventHandler(ByVal sMode As String, ByVal oChangeXj As XjZkItemInfo)
	Public Delegate Sub EXjZkEndDeleteedEventHandler(ByVal oDeleteXj As XjZkItemInfo, ByVal sMode As String)
	Public Delegate Sub E_DoReportsEventHandler(ByVal sReportId As String)
	Public Delegate Sub FBeginChangeEventHandler(ByVal sMode As String)
	Public Delegate Sub FEndChangeEventHandler(ByVal sMode As String)

	Public Enum HjMode
		XS
		OLDXSHJ
		ZK
		SK
		ZQ
		XJZK
		NoZkXs
	End Enum

	Public Delegate Sub JzErrorEventHandler(ByVal dVip As Boolean, ByVal sVipOnlyid As String)
	Public Delegate Sub LshSeekFormEventHandler(ByVal oLshSeek As LshSeekClass)
	Public Delegate Sub RightModeChangedEventHandler(ByVal oRightMode As _RightMode)
	Public Delegate Sub SetGlobalCxValueEventHandler(ByVal oGItem As GlobalSaleItem)
	Public Delegate Sub ShowMustEventHandler(ByVal sShow As String)
	Public Delegate Sub ShowSeekICVipEventHandler(ByVal sBz As String, ByVal sShow As String, ByVal oIC As ICCard_APP.ICProperty, ByVal oxsSet As XsSetInfo)
	Public Delegate Sub ShowSeekVipEventHandler(ByVal sBz As String, ByVal sShow As String, ByVal oCardItem As XsCardItemInfo, ByVal oXsSet As XsSetInfo)
	Public Delegate Sub ShowVipFormEventHandler(ByVal sTitle As String, ByVal sShow As String, ByVal sMode As String, ByVal dClose As Boolean)
	Public Delegate Sub ShowVipFormFixEventHandler(ByVal sTitle As String, ByVal sShow As String, ByVal sMode As String, ByVal dClose As Boolean)

	Public Enum UiMode
		SaleMode
		JzMode
		PEIJIAN
		''' <summary>
		''' MIRAVAN shares SaleMode's underlying value 0, so the two cannot be told apart at
		''' runtime, and any test for one also matches the other.
		''' </summary>
		MIRAVAN = SaleMode 'SaleItemGroup offers the package swap in the sale mode
	End Enum

	Public Delegate Sub XsFkItemAddedEventHandler(ByVal oXsFkItem As XsfkItemInfo)
	Public Delegate Sub XsFkItemDeletedEventHandler(ByVal sMode As String)
	Public Delegate Sub XsFkToXsEventHandler()
	Public Delegate Sub XsItemAddedEventHandler(ByVal oXsItem As XsItemInfo)
	Public Delegate Sub XsItemDeletedEventHandler(ByVal sMode As String)
	Public Delegate Sub XsModeChangedEventHandler(ByVal oMode As UiMode, ByVal sJzMode As String)
	Public Delegate Sub XsOtherItemDeletedEventHandler(ByVal oDel As XsItemInfo, ByVal sMode As String)
	Public Delegate Sub XsToXsfkEventHandler()
	Public Delegate Sub _ClearMeEventHandler(ByVal sClear As String)

	Public Enum _RightMode
		CX
		Para
		XX
	End Enum
End Class
