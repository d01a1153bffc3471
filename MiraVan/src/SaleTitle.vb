''' <summary>
''' Declares the class; this part adds no fields, methods or events.
''' </summary>
Public Class SaleTitle

End Class
