''' <summary>
''' Business class of FrmRendiciones: reads the bank's settlement files and posts the settlement
''' in one transaction.
''' </summary>
Public Class ClsRendiciones
    ''' <summary>
    ''' LeerArchivos fills this list and ProcesarRptaBco reads it. ImportarArchivo empties it before
    ''' the dialog opens, so a cancelled dialog leaves nothing to post.
    ''' </summary>
    Public lstArchivoRespBco As New List(Of ArchivoRespBco)
    Public ArchivosAProcesar As New List(Of String)
    ''' <summary>
    ''' These are rebuilt at the start of each ProcesarRptaBco, so they hold only the last run's
    ''' credits and journal lines. They are Nothing until the first run.
    ''' </summary>
    Public lstSaldoAFavor As List(Of ArchivoRespBco)
    Public lstLibroDiario As List(Of LibroDiario)

    ''' <summary>
    ''' IniciarTrn opens this and it stays open between calls, so every Ejecutar of ProcesarRptaBco
    ''' runs inside the one transaction.
    ''' </summary>
    Private cnn As NpgsqlConnection
    Private trn As NpgsqlTransaction

    Public ReadOnly Property gettrn As NpgsqlTransaction
        Get
            Return trn
        End Get
    End Property

    Public Sub ImportarArchivo(multiSeleccion As Boolean)
        ' Both lists are cleared first. A cancelled dialog, or a file that throws in LeerArchivos,
        ' leaves them empty.
        lstArchivoRespBco = New List(Of ArchivoRespBco)
        ArchivosAProcesar = New List(Of String)
        Using dlg As New OpenFileDialog With {.Multiselect = multiSeleccion, .Title = "Archivo de rendición del banco"}
            If dlg.ShowDialog() = DialogResult.OK Then LeerArchivos(dlg.FileNames)
        End Using
    End Sub

    ''' <summary>
    ''' Reads each line "Tipo;FechaRendicion;FacturaId;Importe;Estado;Mensaje[;NroTarjetaNuevo]" of
    ''' the files and joins it with the invoice's customer.
    ''' </summary>
    Public Sub LeerArchivos(archivos() As String)
        ' Rows are gathered in a local list and assigned only at the end. A FormatException on any
        ' line therefore leaves both public lists as they were.
        Dim lista As New List(Of ArchivoRespBco)
        Using con As New NpgsqlConnection(ClsVariablesSesion.Instancia.CadenaConexion)
            con.Open()
            Dim cmd As New NpgsqlCommand("SELECT c.apellido_nombre, c.nro_doc, c.cuit, c.telefono, c.cbu, c.nro_tarjeta, c.convenio, c.cuenta_convenio, c.vendedor " &
                                         "FROM facturas f JOIN clientes c ON c.id = f.cliente_id WHERE f.id = @factura", con)
            ' One command and one parameter serve every line; only the parameter's value changes
            ' per lookup.
            Dim parFactura = cmd.Parameters.Add("factura", NpgsqlTypes.NpgsqlDbType.Integer)
            For Each archivo In archivos
                Dim nroLinea = 0
                For Each linea In File.ReadAllLines(archivo)
                    nroLinea += 1
                    ' Blank lines are skipped but still counted, so the line number in an error
                    ' message matches the file.
                    If String.IsNullOrWhiteSpace(linea) Then Continue For
                    Dim campos = linea.Split(";"c).Select(Function(c) c.Trim).ToArray
                    Dim item As New ArchivoRespBco
                    Dim fecha As Date, factura As Integer, importe As Decimal
                    ' Any line that breaks the layout rejects the whole import. Tipo must be D or
                    ' R and Estado must be A or R. The date must be exactly dd/MM/yyyy, so an
                    ' impossible day fails. FacturaId must be an integer. Importe must be an
                    ' invariant-culture number with '.' as the decimal point.
                    If campos.Length < 6 OrElse campos.Length > 7 OrElse Not {"D", "R"}.Contains(campos(0)) OrElse Not {"A", "R"}.Contains(campos(4)) OrElse
                       Not Date.TryParseExact(campos(1), "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fecha) OrElse
                       Not Integer.TryParse(campos(2), factura) OrElse
                       Not Decimal.TryParse(campos(3), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, importe) Then
                        Throw New FormatException($"El archivo {Path.GetFileName(archivo)} tiene un error en la línea {nroLinea}: {linea}")
                    End If
                    item.EsUnaReversion = campos(0) = "R"
                    item.FechaRendicion = fecha
                    item.FacturaId = factura
                    item.Importe = importe
                    ' With only six fields the new card number is empty, which ProcesarRptaBco
                    ' treats as no change.
                    item.NroTarjetaNuevo = If(campos.Length = 7, campos(6), "")

                    parFactura.Value = factura
                    Using dr = cmd.ExecuteReader()
                        ' An unknown invoice is still listed but marked NO, so it is never posted;
                        ' its customer fields stay Nothing.
                        If Not dr.Read() Then
                            item.Confirmado = "NO"
                            item.DescripcionConfirmacion = "Factura inexistente"
                        Else
                            ' GetString needs a non-null name. The other columns go through
                            ' Convert.ToString, which turns DBNull into an empty string.
                            item.vAyN = dr.GetString(0)
                            item.vNDoc = Convert.ToString(dr(1))
                            item.vCuit = Convert.ToString(dr(2))
                            item.vTelefono = Convert.ToString(dr(3))
                            item.CBU = Convert.ToString(dr(4))
                            item.NroTarjeta = Convert.ToString(dr(5))
                            item.v_Convenio = Convert.ToString(dr(6))
                            item.CuentaConvenio = Convert.ToString(dr(7))
                            item.vVendedor = Convert.ToString(dr(8))
                            ' Estado R, the bank's rejection, becomes NO; only rows marked SI are
                            ' posted.
                            item.Confirmado = If(campos(4) = "R", "NO", "SI")
                            item.DescripcionConfirmacion = campos(5)
                        End If
                    End Using
                    lista.Add(item)
                Next
            Next
        End Using
        ArchivosAProcesar = archivos.ToList
        lstArchivoRespBco = lista
    End Sub

    ''' <summary>
    ''' Opens the connection and the transaction that ProcesarRptaBco works in; the caller ends it
    ''' through gettrn.
    ''' </summary>
    Public Sub IniciarTrn()
        ' Any earlier transaction and connection are disposed first; an uncommitted transaction is
        ' rolled back when disposed.
        trn?.Dispose()
        cnn?.Dispose()
        cnn = New NpgsqlConnection(ClsVariablesSesion.Instancia.CadenaConexion)
        cnn.Open()
        trn = cnn.BeginTransaction()
    End Sub

    Private Function Ejecutar(sql As String, ParamArray valores() As Object) As Object
        Using cmd As New NpgsqlCommand(sql, cnn, trn)
            For i = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("p" & i, valores(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' This only queues the line, dated today rather than on the settlement date. ProcesarRptaBco
    ''' writes the queue at its end.
    ''' </summary>
    Private Sub Asentar(cuenta As String, debe As Decimal, haber As Decimal, facturaId As Integer)
        lstLibroDiario.Add(New LibroDiario With {.Fecha = ClsMain.FechaHoy, .Cuenta = cuenta, .Debe = debe, .Haber = haber, .FacturaId = facturaId})
    End Sub

    ''' <summary>
    ''' Posts the confirmed rows inside gettrn: debits pay their invoices (an excess becomes a
    ''' credit), reversals undo the newest matching cobro. monto is the total of the debits posted;
    ''' reversals without a cobro are listed in mensajeError and skipped.
    ''' </summary>
    Public Sub ProcesarRptaBco(ByRef monto As Decimal, ByRef mensajeError As String)
        lstLibroDiario = New List(Of LibroDiario)
        lstSaldoAFavor = New List(Of ArchivoRespBco)

        ' Rows marked NO are skipped, which covers bank rejections and unknown invoices.
        For Each item In lstArchivoRespBco.Where(Function(x) x.Confirmado = "SI")
            If item.EsUnaReversion Then
                ' This picks the newest unreversed cobro of the invoice with exactly this amount.
                ' Of two equal cobros, only the later one is flagged.
                Dim cobroId = Ejecutar("SELECT id FROM cobros WHERE factura_id = @p0 AND importe = @p1 AND NOT revertido ORDER BY fecha DESC, id DESC LIMIT 1",
                                       item.FacturaId, item.Importe)
                ' When no cobro matches, nothing is changed for this row and it is reported
                ' instead. Reversals never add to monto.
                If cobroId Is Nothing Then
                    mensajeError &= $"Factura: {item.FacturaId} Cliente: {item.vAyN} DNI: {item.vNDoc} Importe: {item.Importe}" & vbCrLf
                    Continue For
                End If
                Ejecutar("UPDATE cobros SET revertido = TRUE WHERE id = @p0", cobroId)
                ' The reversed amount goes back onto saldo. The journal mirrors a debit: Deudores
                ' por Ventas is debited and Banco credited.
                Ejecutar("UPDATE facturas SET saldo = saldo + @p0 WHERE id = @p1", item.Importe, item.FacturaId)
                Asentar("Deudores por Ventas", item.Importe, 0, item.FacturaId)
                Asentar("Banco", 0, item.Importe, item.FacturaId)
            Else
                ' FOR UPDATE locks the invoice row until the transaction ends, so the saldo read
                ' here cannot change before the update below.
                Dim saldo = CDec(Ejecutar("SELECT saldo FROM facturas WHERE id = @p0 FOR UPDATE", item.FacturaId))
                ' Example: saldo 100 and Importe 150 give aplicado 100 and excedente 50. A
                ' negative saldo counts as 0, so the whole Importe becomes a credit.
                Dim aplicado = Math.Min(item.Importe, Math.Max(saldo, 0))
                Dim excedente = item.Importe - aplicado
                Ejecutar("UPDATE facturas SET saldo = saldo - @p0 WHERE id = @p1", aplicado, item.FacturaId)
                ' The cobro records the full Importe, not just the applied part, so a later
                ' reversal of the same amount finds it.
                Ejecutar("INSERT INTO cobros (factura_id, fecha, importe) VALUES (@p0, @p1, @p2)", item.FacturaId, item.FechaRendicion, item.Importe)
                Asentar("Banco", item.Importe, 0, item.FacturaId)
                If aplicado > 0 Then Asentar("Deudores por Ventas", 0, aplicado, item.FacturaId)
                If excedente > 0 Then
                    ' The credit goes to the invoice's customer, whose cliente_id is taken from
                    ' facturas.
                    Ejecutar("INSERT INTO saldos_a_favor (cliente_id, factura_id, fecha, importe) SELECT cliente_id, id, @p1, @p2 FROM facturas WHERE id = @p0",
                             item.FacturaId, item.FechaRendicion, excedente)
                    Asentar("Saldos a Favor", 0, excedente, item.FacturaId)
                    Dim credito As New ArchivoRespBco
                    ' Every property is copied, so the credit carries the row's customer data with
                    ' only Importe changed to the excess.
                    For Each p In GetType(ArchivoRespBco).GetProperties
                        p.SetValue(credito, p.GetValue(item))
                    Next
                    credito.Importe = excedente
                    lstSaldoAFavor.Add(credito)
                End If
                ' A new card number from the file replaces the customer's stored one; a blank
                ' value leaves it unchanged.
                If Not String.IsNullOrWhiteSpace(item.NroTarjetaNuevo) Then
                    Ejecutar("UPDATE clientes SET nro_tarjeta = @p0 WHERE id = (SELECT cliente_id FROM facturas WHERE id = @p1)", item.NroTarjetaNuevo, item.FacturaId)
                End If
                ' monto adds to whatever value the caller passed in, and counts the full Importe,
                ' excess included.
                monto += item.Importe
            End If
        Next

        ' Journal lines are inserted after all rows are handled, in the order they were queued.
        For Each asiento In lstLibroDiario
            Ejecutar("INSERT INTO libro_diario (fecha, cuenta, debe, haber, factura_id) VALUES (@p0, @p1, @p2, @p3, @p4)",
                     asiento.Fecha, asiento.Cuenta, asiento.Debe, asiento.Haber, asiento.FacturaId)
        Next
    End Sub

    ''' <summary>
    ''' Writes mensaje to a new text file on the Desktop.
    ''' </summary>
    Public Sub GuardarArchivoLog(mensaje As String)
        Dim escritorio = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Directory.CreateDirectory(escritorio)
        ' The file is named by the current time to the second.
        File.WriteAllText(Path.Combine(escritorio, $"Rendicion_{Now:yyyyMMddHHmmss}.log"), mensaje)
    End Sub
End Class
