''' <summary>
''' Declares an empty class that holds no fields, methods or behaviour.
''' </summary>
Public Class DataDeal

End Class
