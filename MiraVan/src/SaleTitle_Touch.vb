''' <summary>
''' Declares SaleTitle_Touch with an empty class body.
''' </summary>
Public Class SaleTitle_Touch

End Class
