''' <summary>One column of a table-row object: name = column name, value = the data (Decimal for amounts and quantities, String otherwise).</summary>
Public Class InfoBase
    Implements Global.VipTableInfo.VipInfo.InfoBase
    Private _value As Object
    ''' <summary>Value when the row was created or last filled from a DataRow.</summary>
    Friend oOld As Object
    ''' <summary>True for the columns listed as numeric: numeric text set into them is kept as a Decimal.</summary>
    Friend bNum As Boolean
    Friend oOwner As TableInfoBase
    Public Property name As String

    Public Sub New()
    End Sub
    Friend Sub New(ByVal sName As String, ByVal bIsNum As Boolean)
        name = sName
        bNum = bIsNum
        If bIsNum Then
            _value = 0D
        Else
            _value = ""
        End If
        oOld = _value
    End Sub

    Public Property value As Object Implements Global.VipTableInfo.VipInfo.InfoBase.value
        Get
            Return _value
        End Get
        Set(ByVal oValue As Object)
            ' Numeric text (the callers set DataRow values with ToString) is kept as a number.
            If bNum AndAlso TypeOf oValue Is String AndAlso IsNumeric(oValue) Then oValue = CDec(oValue)
            _value = oValue
            If oOwner IsNot Nothing Then oOwner.OnValueChanged(name, oValue)
        End Set
    End Property

    Public Overrides Function ToString() As String
        If _value Is Nothing Then Return ""
        Return _value.ToString()
    End Function
End Class

Namespace Global.VipTableInfo
    ''' <summary>XsSetInfo.PrintFields.vb reads the member card's columns as VipTableInfo.InfoBase. The type sits in a module
    ''' so that a file importing both VipTableInfo and seaPosTableInfo still finds InfoBase as seaPosTableInfo.InfoBase.</summary>
    Public Module VipInfo
        Public Interface InfoBase
            Property value As Object
        End Interface
    End Module
End Namespace

''' <summary>Common work of the table-row classes. Each Public property of type InfoBase is a column of the table,
''' named like the property; New creates them all ("" for text, 0D for the columns listed as numeric).</summary>
Public MustInherit Class TableInfoBase
    Private ReadOnly _table As String

    Protected Sub New(ByVal sTable As String, ByVal sNumCols As String)
        Dim aryNum() As String = sNumCols.ToLower.Split(","c)
        Dim oPro As Reflection.PropertyInfo
        Dim oInfo As InfoBase
        _table = sTable
        For Each oPro In Me.GetType.GetProperties()
            If oPro.PropertyType Is GetType(InfoBase) Then
                oInfo = New InfoBase(oPro.Name, Array.IndexOf(aryNum, oPro.Name.ToLower) >= 0)
                oInfo.oOwner = Me
                oPro.SetValue(Me, oInfo, Nothing)
            End If
        Next
    End Sub

    Private Function Columns() As List(Of InfoBase)
        Dim oList As New List(Of InfoBase)
        Dim oPro As Reflection.PropertyInfo
        For Each oPro In Me.GetType.GetProperties()
            If oPro.PropertyType Is GetType(InfoBase) Then oList.Add(CType(oPro.GetValue(Me, Nothing), InfoBase))
        Next
        Return oList
    End Function
    Private Function Col(ByVal sField As String) As InfoBase
        Dim oInfo As InfoBase
        For Each oInfo In Columns()
            If String.Equals(oInfo.name, sField, StringComparison.OrdinalIgnoreCase) Then Return oInfo
        Next
        Return Nothing
    End Function

    Protected Friend Overridable Sub OnValueChanged(ByVal sName As String, ByVal oValue As Object)
    End Sub

    ''' <summary>Fills the columns from the same-named columns of dRow (case-insensitive); DBNull gives the empty value.</summary>
    Public Sub Convert(ByVal dRow As DataRow)
        Dim oInfo As InfoBase
        Dim oValue As Object
        For Each oInfo In Columns()
            If dRow.Table.Columns.Contains(oInfo.name) Then
                oValue = dRow(oInfo.name)
                If oInfo.bNum Then
                    If IsNumeric(oValue) Then
                        oValue = CDec(oValue)
                    Else
                        oValue = 0D
                    End If
                ElseIf IsDBNull(oValue) Then
                    oValue = ""
                Else
                    oValue = oValue.ToString()
                End If
                oInfo.value = oValue
                oInfo.oOld = oValue
            End If
        Next
    End Sub

    ''' <summary>Writes the columns of oSource into the same-named columns of dRow (for report tables).</summary>
    Public Sub Convert(ByVal oSource As TableInfoBase, ByRef dRow As DataRow)
        Dim oInfo As InfoBase
        For Each oInfo In oSource.Columns()
            If dRow.Table.Columns.Contains(oInfo.name) Then
                If dRow.Table.Columns(oInfo.name).DataType Is GetType(String) Then
                    dRow(oInfo.name) = oInfo.ToString()
                ElseIf IsNumeric(oInfo.value) Then
                    dRow(oInfo.name) = oInfo.value
                Else
                    dRow(oInfo.name) = DBNull.Value
                End If
            End If
        Next
    End Sub

    ''' <summary>INSERT statement for this row, values written as SQL literals ('' doubled inside text), since the
    ''' callers run it as plain text (RunSqlIud / the "runsql" column of RunSqlMore). sKeyField is the key column: an
    ''' empty key gets a new GUID. sExclude: comma list of columns left out. The two flags are passed False by every caller.</summary>
    Public Function InsertString(ByVal sKeyField As String, ByVal sExclude As String, ByVal bFlag1 As Boolean, ByVal bFlag2 As Boolean) As String
        Dim aryEx() As String = sExclude.ToLower.Split(","c)
        Dim oCols As New List(Of String)
        Dim oVals As New List(Of String)
        Dim nValue As Decimal
        Dim oInfo As InfoBase
        For Each oInfo In Columns()
            If Array.IndexOf(aryEx, oInfo.name.ToLower) < 0 Then
                If String.Equals(oInfo.name, sKeyField, StringComparison.OrdinalIgnoreCase) AndAlso oInfo.ToString() = "" Then
                    oInfo.value = Guid.NewGuid.ToString()
                End If
                oCols.Add("[" & oInfo.name & "]")
                If oInfo.bNum Then
                    nValue = 0D
                    If IsNumeric(oInfo.value) Then nValue = CDec(oInfo.value)
                    oVals.Add(nValue.ToString(Globalization.CultureInfo.InvariantCulture))
                Else
                    oVals.Add("'" & oInfo.ToString().Replace("'", "''") & "'")
                End If
            End If
        Next
        Return "insert into " & _table & "(" & String.Join(",", oCols) & ") values (" & String.Join(",", oVals) & ")"
    End Function

    ''' <summary>Stamps chgdate / chgtime with the current date and time.</summary>
    Public Sub SetDateTime()
        Dim dNow As Date = Date.Now
        setvalue("chgdate", dNow.ToString("yyyy-MM-dd"))
        setvalue("chgtime", dNow.ToString("HH:mm:ss"))
    End Sub

    ''' <summary>Value of column sField (any case); Nothing when the row has no such column.</summary>
    Public Function getValue(ByVal sField As String) As Object
        Dim oInfo As InfoBase = Col(sField)
        If oInfo Is Nothing Then Return Nothing
        Return oInfo.value
    End Function
    Public Sub setvalue(ByVal sField As String, ByVal oValue As Object)
        Dim oInfo As InfoBase = Col(sField)
        If oInfo IsNot Nothing Then oInfo.value = oValue
    End Sub
    ''' <summary>Value the column had when the row was created or last filled by Convert(DataRow).</summary>
    Public Function getOldValue(ByVal sField As String) As Object
        Dim oInfo As InfoBase = Col(sField)
        If oInfo Is Nothing Then Return Nothing
        Return oInfo.oOld
    End Function
    ''' <summary>Caption of a column: the tables carry no captions, so it is the column name.</summary>
    Public Function getValueDescriptor(ByVal sField As String) As String
        Dim oInfo As InfoBase = Col(sField)
        If oInfo Is Nothing Then Return sField
        Return oInfo.name
    End Function

    ''' <summary>Copy of this row (values and loaded values) as a new object of type T.</summary>
    Protected Function CloneAs(Of T As {TableInfoBase, New})() As T
        Dim oNew As New T
        Dim oInfo As InfoBase
        Dim oNewInfo As InfoBase
        For Each oInfo In Columns()
            oNewInfo = oNew.Col(oInfo.name)
            oNewInfo.value = oInfo.value
            oNewInfo.oOld = oInfo.oOld
        Next
        Return oNew
    End Function
End Class
