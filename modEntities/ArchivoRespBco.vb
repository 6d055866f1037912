''' <summary>
''' One charge of a bank's settlement file, joined with the customer's data from the database.
''' </summary>
Public Class ArchivoRespBco
    Public Property FechaRendicion As Date
    Public Property FacturaId As Integer
    Public Property vAyN As String
    Public Property vNDoc As String
    Public Property vCuit As String
    Public Property CuentaConvenio As String
    Public Property vTelefono As String
    Public Property Importe As Decimal
    Public Property CBU As String
    Public Property v_Convenio As String
    Public Property NroTarjeta As String
    Public Property NroTarjetaNuevo As String
    ''' <summary>"SI" or "NO".</summary>
    Public Property Confirmado As String
    Public Property DescripcionConfirmacion As String = ""
    Public Property vVendedor As String
    Public Property EsUnaReversion As Boolean
End Class
