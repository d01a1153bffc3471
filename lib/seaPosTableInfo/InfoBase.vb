''' <summary>One column of a table-row object: name = column name, value = the data (Decimal for amounts and quantities, String otherwise).</summary>
Public Class InfoBase
    Implements Global.VipTableInfo.InfoBase
    Private _value As Object
    Friend Old As Object, IsNum As Boolean, Owner As TableInfoBase
    Public Property name As String

    Public Sub New()
    End Sub
    Friend Sub New(sName As String, bNum As Boolean)
        name = sName : IsNum = bNum
        _value = If(bNum, CObj(0D), "") : Old = _value
    End Sub

    Public Property value As Object Implements Global.VipTableInfo.InfoBase.value
        Get
            Return _value
        End Get
        Set(v As Object)
            _value = v
            If Owner IsNot Nothing Then Owner.OnValueChanged(name, v)
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return If(_value Is Nothing, "", _value.ToString())
    End Function
End Class

Namespace Global.VipTableInfo
    ''' <summary>Column of a member-database row. The columns are seaPosTableInfo.InfoBase objects, so they can be
    ''' read both as this type and as exactly seaPosTableInfo.InfoBase (the suspended-sale INI writer needs that).</summary>
    Public Interface InfoBase
        Property value As Object
    End Interface
End Namespace

''' <summary>Common work of the table-row classes. Each Public property of type InfoBase is a column of the table,
''' named like the property; New creates them all ("" for text, 0D for the columns listed as numeric).</summary>
Public MustInherit Class TableInfoBase
    Private ReadOnly _table As String

    Protected Sub New(sTable As String, sNumCols As String)
        _table = sTable
        Dim aNum = sNumCols.ToLower.Split(","c)
        For Each p In Me.GetType.GetProperties()
            If p.PropertyType IsNot GetType(InfoBase) Then Continue For
            p.SetValue(Me, New InfoBase(p.Name, aNum.Contains(p.Name.ToLower)) With {.Owner = Me}, Nothing)
        Next
    End Sub

    Private Function Columns() As List(Of InfoBase)
        Return (From p In Me.GetType.GetProperties() Where p.PropertyType Is GetType(InfoBase)
                Select CType(p.GetValue(Me, Nothing), InfoBase)).ToList()
    End Function
    Private Function Col(sField As String) As InfoBase
        Return Columns().FirstOrDefault(Function(c) String.Equals(c.name, sField, StringComparison.OrdinalIgnoreCase))
    End Function

    Protected Friend Overridable Sub OnValueChanged(sName As String, value As Object)
    End Sub

    ''' <summary>Fills the columns from the same-named columns of dRow (case-insensitive); DBNull gives the empty value.</summary>
    Public Sub Convert(dRow As DataRow)
        For Each c In Columns()
            If Not dRow.Table.Columns.Contains(c.name) Then Continue For
            Dim v = dRow(c.name)
            If c.IsNum Then
                v = If(IsNumeric(v), CDec(v), 0D)
            Else
                v = If(IsDBNull(v), "", v.ToString())
            End If
            c.value = v : c.Old = v
        Next
    End Sub

    ''' <summary>Writes the columns of oSource into the same-named columns of dRow (for report tables).</summary>
    Public Sub Convert(oSource As TableInfoBase, ByRef dRow As DataRow)
        For Each c In oSource.Columns()
            If Not dRow.Table.Columns.Contains(c.name) Then Continue For
            Dim bText = dRow.Table.Columns(c.name).DataType Is GetType(String)
            dRow(c.name) = If(bText, c.ToString(), If(IsNumeric(c.value), c.value, DBNull.Value))
        Next
    End Sub

    ''' <summary>INSERT statement for this row, values written as SQL literals ('' doubled inside text), since the
    ''' callers run it as plain text (RunSqlIud / the "runsql" column of RunSqlMore). sKeyField is the key column: an
    ''' empty key gets a new GUID. sExclude: comma list of columns left out. The two flags are passed False by every caller.</summary>
    Public Function InsertString(sKeyField As String, sExclude As String, bFlag1 As Boolean, bFlag2 As Boolean) As String
        Dim aEx = sExclude.ToLower.Split(","c)
        Dim sCols As New List(Of String), sVals As New List(Of String)
        For Each c In Columns()
            If aEx.Contains(c.name.ToLower) Then Continue For
            If String.Equals(c.name, sKeyField, StringComparison.OrdinalIgnoreCase) AndAlso c.ToString() = "" Then c.value = Guid.NewGuid.ToString()
            sCols.Add("[" & c.name & "]")
            If c.IsNum Then
                sVals.Add(If(IsNumeric(c.value), CDec(c.value), 0D).ToString(Globalization.CultureInfo.InvariantCulture))
            Else
                sVals.Add("'" & c.ToString().Replace("'", "''") & "'")
            End If
        Next
        Return "insert into " & _table & "(" & String.Join(",", sCols) & ") values (" & String.Join(",", sVals) & ")"
    End Function

    ''' <summary>Stamps chgdate / chgtime with the current date and time.</summary>
    Public Sub SetDateTime()
        Dim dNow = Date.Now
        setvalue("chgdate", dNow.ToString("yyyy-MM-dd"))
        setvalue("chgtime", dNow.ToString("HH:mm:ss"))
    End Sub

    ''' <summary>Value of column sField (any case); Nothing when the row has no such column.</summary>
    Public Function getValue(sField As String) As Object
        Dim c = Col(sField)
        Return If(c Is Nothing, Nothing, c.value)
    End Function
    Public Sub setvalue(sField As String, value As Object)
        Dim c = Col(sField)
        If c IsNot Nothing Then c.value = value
    End Sub
    ''' <summary>Value the column had when the row was created or last filled by Convert(DataRow).</summary>
    Public Function getOldValue(sField As String) As Object
        Dim c = Col(sField)
        Return If(c Is Nothing, Nothing, c.Old)
    End Function
    ''' <summary>Caption of a column: the tables carry no captions, so it is the column name.</summary>
    Public Function getValueDescriptor(sField As String) As String
        Dim c = Col(sField)
        Return If(c Is Nothing, sField, c.name)
    End Function

    ''' <summary>Copy of this row (values and loaded values) as a new object of type T.</summary>
    Protected Function CloneAs(Of T As {TableInfoBase, New})() As T
        Dim o As New T
        For Each c In Columns()
            Dim n = o.Col(c.name)
            n.value = c.value : n.Old = c.Old
        Next
        Return o
    End Function
End Class
