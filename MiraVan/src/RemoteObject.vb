' Copies values between a data object and the child controls of a container by naming convention:
' a child's name prefix (LAB, TEXT, CHE, COM) picks how it is bound, and the rest of the name,
' upper-cased, is the field key. The data object is typed Object, so getValue, getValueDescriptor,
' setvalue and getOldValue are resolved at run time by late binding. InfoToControl fills controls,
' InfoFromControl writes edits back, and isChanged compares control contents against the object's
' old values. Each array overload applies the single-container version to every container in turn,
' while FillDataTable separately appends rows from one DataTable into another.
Imports System.Windows.Forms

Public Class RemoteObject
    Public Shared Sub InfoToControl(ByVal oControl() As Control, ByVal oInfo As Object)
        For Each oo As Control In oControl
            InfoToControl(oo, oInfo)
        Next
    End Sub
    ''' <summary>
    ''' Sets the text of every direct child whose name, upper-cased and with each "TEXT" removed,
    ''' equals the upper-cased field name, so "textPrice" and "Price" both match field "price";
    ''' unlike InfoToControl it does not require the name to start with a prefix.
    ''' </summary>
    Public Shared Sub ValueToControl(ByVal oControl As Control, ByVal sFieldName As String, ByVal value As Object)
        For Each obox As Control In oControl.Controls
            Dim oName As String = Replace(UCase(obox.Name), "TEXT", "")
            If oName = UCase(sFieldName) Then obox.Text = value
        Next obox
    End Sub
    '将信息绑定到对于的控件上
    Public Shared Sub InfoToControl(ByVal oControl As Control, ByVal oInfo As Object)
        For Each obox As Control In oControl.Controls
            ' Only direct children of oControl are visited, so controls inside nested containers
            ' are reached only if those containers are passed in themselves.
            If Mid(UCase(obox.Name), 1, 3) = "LAB" Then '标题控件
                Dim oName As String = Replace(UCase(obox.Name), "LAB", "")
                ' A label named labName gets the descriptor of field NAME followed by a colon, for
                ' example "Name:".
                obox.Text = oInfo.getValueDescriptor(oName) + ":"
            End If
            If Mid(UCase(obox.Name), 1, 4) = "TEXT" Then '绑定TEXT控件 
                Dim oName As String = Replace(UCase(obox.Name), "TEXT", "") '显示控件
                obox.Text = oInfo.getValue(oName)
            End If
            If Mid(UCase(obox.Name), 1, 3) = "CHE" Then '绑定复选框控件 
                Dim oName As String = Replace(UCase(obox.Name), "CHE", "") '显示控件
                obox.Text = oInfo.getValueDescriptor(oName)
                ' A checkbox is checked only when the stored value is "Y" and cleared for any
                ' other value, matching the Y/N pair written back by InfoFromControl.
                If oInfo.getValue(oName) = "Y" Then
                    CType(obox, CheckBox).Checked = True
                Else
                    CType(obox, CheckBox).Checked = False
                End If
            End If
        Next obox

    End Sub
    ''' <summary>
    ''' 从控件里获取数据
    ''' </summary>
    ''' <param name="oControl"></param>
    ''' <param name="oInfo"></param>
    ''' <remarks></remarks>
    Public Shared Sub InfoFromControl(ByVal oControl() As Control, ByRef oInfo As Object)
        For Each oo As Control In oControl
            InfoFromControl(oo, oInfo)
        Next
    End Sub
    ''' <summary>
    ''' Mirror of InfoToControl for TEXT and CHE children: text boxes write their Text under the
    ''' stripped name and checkboxes write "Y" or "N"; LAB children carry no data and are skipped.
    ''' </summary>
    Public Shared Sub InfoFromControl(ByVal oControl As Control, ByRef oInfo As Object)
        Dim oKey As String = ""
        Dim oValue As String = ""
        Dim oNewValue As String = ""
        For Each obox As Control In oControl.Controls
            If Mid(UCase(obox.Name), 1, 4) = "TEXT" Then '绑定TEXT控件 
                oNewValue = Replace(UCase(obox.Name), "TEXT", "") '显示控件
                oInfo.setvalue(oNewValue, obox.Text)
            End If
            If Mid(UCase(obox.Name), 1, 3) = "CHE" Then
                oNewValue = Replace(UCase(obox.Name), "CHE", "")
                If CType(obox, CheckBox).Checked Then
                    oInfo.setvalue(oNewValue, "Y")
                Else
                    oInfo.setvalue(oNewValue, "N")
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' 检查信息是否发生变化，用于提交时判断
    ''' </summary>
    ''' <param name="oControls">绑定信息的控件</param>
    ''' <param name="oInfo">任意类</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function isChanged(ByVal oControls() As Control, ByVal oInfo As Object) As Boolean
        ' True as soon as any container reports a change, so later containers are not checked; an
        ' empty array gives False.
        For Each ocon As Control In oControls
            If isChanged(ocon, oInfo) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' 检查信息是否发生变化，用于提交时判断
    ''' </summary>
    ''' <param name="oControl">绑定信息的父控件</param>
    ''' <param name="oInfo">任意类</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function isChanged(ByVal oControl As Control, ByVal oInfo As Object) As Boolean
        ' Returns True at the first child whose current content differs from getOldValue for its
        ' field, so the remaining children are not examined.
        Dim oNewInfo As Object = Nothing
        Dim oOldInfo As Object = Nothing

        For Each obox As Control In oControl.Controls
            Dim ostr As String
            If Mid(UCase(obox.Name), 1, 4) = "TEXT" Then '绑定TEXT控件 
                ostr = Replace(UCase(obox.Name), "TEXT", "") '显示控件
                oNewInfo = obox.Text
                oOldInfo = oInfo.getOldValue(ostr)
            End If
            If Mid(UCase(obox.Name), 1, 3) = "CHE" Then
                ostr = Replace(UCase(obox.Name), "CHE", "")
                If Not CType(obox, CheckBox).Checked Then
                    oNewInfo = "N"
                    oOldInfo = oInfo.getOldValue(ostr) '显示控件
                Else
                    oNewInfo = "Y"
                    oOldInfo = oInfo.getOldValue(ostr) '显示控件
                End If
            End If
            If Mid(UCase(obox.Name), 1, 3) = "COM" Then
                Dim mComb As ComboBox = CType(obox, ComboBox)
                ostr = Replace(UCase(obox.Name), "COM", "") '显示控件
                ' Combo boxes are compared by SelectedValue rather than by their displayed text.
                oNewInfo = mComb.SelectedValue
                oOldInfo = oInfo.getOldValue(ostr)
            End If
            If oNewInfo <> oOldInfo Then Return True
        Next
        Return False
    End Function
    '*********************************************************************************************************
    '* 以下实现的是整表赋到DATATABLE
    '*********************************************************************************************************
    ''' <summary>
    ''' 用一个已存在的结构来接一个DataTable
    ''' </summary>
    ''' <param name="FilldTab">一个DataTable将其所有结构拷贝到dTab中</param>
    ''' <param name="dTab">接收的DataTable</param>
    ''' <param name="dAcceptChanges">是否提交外部的变更</param>
    ''' <remarks>默认提交</remarks>
    Public Shared Sub FillDataTable(ByRef FilldTab As DataTable, ByVal dTab As DataTable, Optional ByVal dAcceptChanges As Boolean = True)
        ' If either table is Nothing the call does nothing.
        If FilldTab Is Nothing Or dTab Is Nothing Then Exit Sub
        Dim oExit As Boolean = False
        For Each drow As DataRow In dTab.Rows
            ' ImportRow copies each row, values and row state included, into FilldTab, so the
            ' target keeps the source's pending changes unless AcceptChanges runs below.
            FilldTab.ImportRow(drow)
            oExit = True
        Next
        ' AcceptChanges only runs when at least one row was imported, so an empty source leaves
        ' the target's existing pending changes untouched.
        If oExit Then
            If dAcceptChanges Then FilldTab.AcceptChanges()
        End If
    End Sub

End Class
