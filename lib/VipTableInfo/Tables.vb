''' <summary>Member card row (id, name, balance syje, count sycs, points jfds, birthday sr).</summary>
Public Class cardInfo
    Inherits seaPosTableInfo.TableInfoBase
    Public Property id As seaPosTableInfo.InfoBase
    Public Property mid As seaPosTableInfo.InfoBase
    Public Property mc As seaPosTableInfo.InfoBase
    Public Property kl As seaPosTableInfo.InfoBase
    Public Property sr As seaPosTableInfo.InfoBase
    Public Property other3 As seaPosTableInfo.InfoBase
    Public Property syje As seaPosTableInfo.InfoBase
    Public Property sycs As seaPosTableInfo.InfoBase
    Public Property jfds As seaPosTableInfo.InfoBase

    Public Sub New()
        ' The constructor makes one column per InfoBase property. syje, sycs and jfds start at 0D
        ' and keep numeric text as a Decimal; the other six columns start as "".
        MyBase.New("card", "syje,sycs,jfds")
    End Sub

    Public Function clone() As cardInfo
        ' The copy carries each column's current and loaded value, so getOldValue on the clone
        ' gives the same result as on this row.
        Return CloneAs(Of cardInfo)()
    End Function
End Class

''' <summary>Member business group (id, name).</summary>
Public Class Yw_GroupInfo
    Inherits seaPosTableInfo.TableInfoBase
    Public Property id As seaPosTableInfo.InfoBase
    ''' <summary>
    ''' The brackets only escape the keyword; the column is named "name", since PropertyInfo.Name
    ''' has no brackets.
    ''' </summary>
    Public Property [name] As seaPosTableInfo.InfoBase

    Public Sub New()
        ' With an empty list, Split gives a single "" entry that no property name matches, so both
        ' columns are text.
        MyBase.New("yw_group", "")
    End Sub

    Public Function clone() As Yw_GroupInfo
        Return CloneAs(Of Yw_GroupInfo)()
    End Function
End Class

''' <summary>Member business line: what a card entitles to (type text like "储值.1").</summary>
Public Class Yw_ListsInfo
    Inherits seaPosTableInfo.TableInfoBase
    Public Property id As seaPosTableInfo.InfoBase
    Public Property pid As seaPosTableInfo.InfoBase
    ''' <summary>
    ''' The column is called "type"; the brackets only escape the keyword.
    ''' </summary>
    Public Property [type] As seaPosTableInfo.InfoBase
    Public Property valuefield As seaPosTableInfo.InfoBase
    Public Property valuemain As seaPosTableInfo.InfoBase
    Public Property qyvalue As seaPosTableInfo.InfoBase
    Public Property doandnodo As seaPosTableInfo.InfoBase
    Public Property other1 As seaPosTableInfo.InfoBase
    Public Property ms As seaPosTableInfo.InfoBase
    Public Property je1 As seaPosTableInfo.InfoBase
    Public Property value1 As seaPosTableInfo.InfoBase

    Public Sub New()
        ' InsertString writes je1 and value1 as unquoted invariant numbers, and any non-numeric
        ' value as 0.
        MyBase.New("yw_lists", "je1,value1")
    End Sub

    Public Function clone() As Yw_ListsInfo
        Return CloneAs(Of Yw_ListsInfo)()
    End Function
End Class

''' <summary>Exception list of a member rule (field = a sc0 column).</summary>
Public Class Vip_Lw_ListsInfo
    Inherits seaPosTableInfo.TableInfoBase
    Public Property pid As seaPosTableInfo.InfoBase
    Public Property [type] As seaPosTableInfo.InfoBase
    Public Property field As seaPosTableInfo.InfoBase
    Public Property value1 As seaPosTableInfo.InfoBase

    Public Sub New()
        MyBase.New("vip_lw_lists", "")
    End Sub
End Class

''' <summary>Restriction list of a member rule (field = a sc0 column).</summary>
Public Class Vip_Xz_ListsInfo
    Inherits seaPosTableInfo.TableInfoBase
    Public Property pid As seaPosTableInfo.InfoBase
    Public Property [type] As seaPosTableInfo.InfoBase
    Public Property field As seaPosTableInfo.InfoBase
    Public Property value1 As seaPosTableInfo.InfoBase

    Public Sub New()
        ' The columns are the same as in Vip_Lw_ListsInfo, but the rows go to vip_xz_lists and
        ' every column is text.
        MyBase.New("vip_xz_lists", "")
    End Sub
End Class
