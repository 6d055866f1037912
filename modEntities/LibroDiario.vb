''' <summary>
''' One journal line of a posted settlement.
''' </summary>
Public Class LibroDiario
    Public Property Fecha As Date
    Public Property Cuenta As String
    Public Property Debe As Decimal
    Public Property Haber As Decimal
    Public Property FacturaId As Integer
End Class
