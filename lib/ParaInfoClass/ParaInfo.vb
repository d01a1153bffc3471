''' <summary>
''' The till's settings. Every setting is a public ParaItem property, so print templates can reach
''' any of them by name ({Para.X}, @PARA.X); VipUseJFTs, used as a Boolean, is a ParaBool. Loaded
''' from the [Para] section of a settings file; a path setting (name ending in Path or File) given
''' relative is taken from the program folder.
''' </summary>
Public Class ParaInfo
    Public Property WcfParaSetupFile As String = ""
    Public Property WcfSetupFile As String = ""
    Public Property WcfSetupPath As String = ""
    Public Property XsDataPath As String = ""
    Public Property XsSharedPath As String = ""
    Public Property XsBackPath As String = ""
    Public Property SpTableName As String = ""
    Public Property isLite As Boolean = False

    Public Property alipay_no_bz As New ParaItem
    Public Property CardHxy As New ParaItem
    Public Property CardQxy As New ParaItem
    Public Property dyJhjSale As New ParaItem
    Public Property hyjDyJhjSale As New ParaItem
    Public Property hyjXyJhjSale As New ParaItem
    Public Property ICCardFillPassword As New ParaItem
    Public Property ICCardPassword As New ParaItem
    Public Property ICCardPort As New ParaItem
    Public Property ICCardQyId As New ParaItem
    Public Property ICCardType As New ParaItem
    Public Property ICVipId As New ParaItem
    Public Property Ifshow As New ParaItem
    Public Property JzMode As New ParaItem
    Public Property kqCardWs As New ParaItem
    Public Property kqScanMode As New ParaItem
    Public Property LshWs As New ParaItem
    Public Property maxNumeric As New ParaItem
    Public Property Mc As New ParaItem
    Public Property MustJzOpenBox As New ParaItem
    Public Property Open As New ParaItem
    Public Property pfjDyJhjSale As New ParaItem
    Public Property PfjPassword As New ParaItem
    Public Property pfjXyJhjSale As New ParaItem
    Public Property platform As New ParaItem
    Public Property Print As New ParaItem
    Public Property reSetPrintXsdj As New ParaItem
    Public Property Scancel As New ParaItem
    Public Property Scno As New ParaItem
    Public Property ShowYhInfo As New ParaItem
    Public Property Skjno As New ParaItem
    Public Property Tend As New ParaItem
    Public Property Thpassword As New ParaItem
    Public Property Tjend As New ParaItem
    Public Property Tjstart As New ParaItem
    Public Property Tlen As New ParaItem
    Public Property Tsign As New ParaItem
    Public Property Tstart As New ParaItem
    Public Property usePrintAid As New ParaItem
    Public Property User1 As New ParaItem
    Public Property User2 As New ParaItem
    Public Property User3 As New ParaItem
    Public Property User4 As New ParaItem
    Public Property User5 As New ParaItem
    Public Property User6 As New ParaItem
    Public Property User7 As New ParaItem
    Public Property User8 As New ParaItem
    Public Property User9 As New ParaItem
    Public Property vipScanMode As New ParaItem
    Public Property VipScanStyle As New ParaItem
    Public Property VipThCanUse As New ParaItem
    Public Property VipUseJFTs As New ParaBool
    Public Property XlMode As New ParaItem
    Public Property XsFileRepeatNum As New ParaItem
    Public Property XsStateMFiledList As New ParaItem
    Public Property Xsxj As New ParaItem
    Public Property xyJhjSale As New ParaItem
    Public Property zeroSale As New ParaItem
    Public Property zsPassword As New ParaItem

    Public Sub New()
    End Sub

    ''' <summary>Loads each key of [Para] in sFile into the property of that name (any case); unknown keys are skipped.</summary>
    Public Sub New(ByVal sFile As String)
        Dim sKey As String
        Dim sValue As String
        Dim oProp As Reflection.PropertyInfo
        For i As Integer = 0 To Ini.NumKeys(sFile, "Para") - 1
            sKey = Ini.GetKey(sFile, "Para", i)
            sValue = GetS.RIni(sFile, "Para", sKey, "")
            oProp = Me.GetType.GetProperty(sKey, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
            If oProp Is Nothing Then Continue For
            If oProp.PropertyType Is GetType(ParaItem) Then
                CType(oProp.GetValue(Me, Nothing), ParaItem).Value = sValue
            ElseIf oProp.PropertyType Is GetType(ParaBool) Then
                CType(oProp.GetValue(Me, Nothing), ParaBool).Value = isTrue(sValue)
            ElseIf oProp.PropertyType Is GetType(Boolean) Then
                oProp.SetValue(Me, isTrue(sValue), Nothing)
            Else
                If (oProp.Name.EndsWith("Path") OrElse oProp.Name.EndsWith("File")) AndAlso sValue <> "" Then
                    sValue = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sValue.Replace("\"c, Path.DirectorySeparatorChar)))
                End If
                oProp.SetValue(Me, sValue, Nothing)
            End If
        Next
    End Sub

    ''' <summary>Y, 1, YES, TRUE and T (any case) are true; anything else is false.</summary>
    Public Function isTrue(ByVal sValue As String) As Boolean
        Return Array.IndexOf({"Y", "1", "YES", "TRUE", "T"}, UCase(Trim(sValue))) >= 0
    End Function
End Class

''' <summary>One setting; its text is Value.</summary>
Public Class ParaItem
    Public Property Value As String = ""

    Public Overrides Function ToString() As String
        Return Value
    End Function
End Class

''' <summary>A yes/no setting whose Value the code uses as a Boolean (Not VipUseJFTs.Value); True for the texts isTrue takes.</summary>
Public Class ParaBool
    Public Property Value As Boolean
End Class
