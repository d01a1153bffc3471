' Groups GlobalSaleItem entries under a Type label that defaults to "金额"; the constructor starts
' Items as an empty list.
Option Strict On
Imports System.Collections.Generic

Public Class GlobalGroup
    Private _items As List(Of GlobalSaleItem)

    Public Property Items() As List(Of GlobalSaleItem)
        Get
            Return _items
        End Get
        Set(ByVal value As List(Of GlobalSaleItem))
            ' Keeps the caller's list reference rather than a copy, and accepts Nothing.
            _items = value
        End Set
    End Property


    Private _Type As String = "金额"
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            _Type = value
        End Set
    End Property
    Public Sub New()
        _items = New List(Of GlobalSaleItem)()
    End Sub
End Class
