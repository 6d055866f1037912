' Against the database that db/crear.sh makes; each test adds its own rows.
Public Class PruebasRendiciones
    ''' <summary>
    ''' The constructor copies this into the session, so ClsRendiciones connects to the same
    ''' database.
    ''' </summary>
    Private Const CadenaConexion = "Host=localhost;Database=rendiciones;Username=rendiciones;Password=rendiciones"

    Public Sub New()
        ClsVariablesSesion.Instancia.CadenaConexion = CadenaConexion
    End Sub

    ''' <summary>
    ''' Runs on its own connection, outside any transaction of ClsRendiciones, so it sees only
    ''' committed rows. Each row comes back as an object array.
    ''' </summary>
    Private Shared Function Consultar(sql As String, ParamArray valores() As Object) As List(Of Object())
        Using cnn As New NpgsqlConnection(CadenaConexion)
            cnn.Open()
            Using cmd As New NpgsqlCommand(sql, cnn)
                For i = 0 To valores.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, valores(i))
                Next
                Dim filas As New List(Of Object())
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        Dim fila(dr.FieldCount - 1) As Object
                        dr.GetValues(fila)
                        filas.Add(fila)
                    End While
                End Using
                Return filas
            End Using
        End Using
    End Function

    ''' <summary>A customer with one invoice that owes saldo; returns the invoice's id.</summary>
    Private Shared Function CrearFactura(nombre As String, dni As String, saldo As Decimal) As Integer
        ' The CUIT is built from the DNI as '20-' plus dni plus '-3', which the import test
        ' checks. The first cell of the first row is the new id.
        Dim cliente = Consultar("INSERT INTO clientes (apellido_nombre, nro_doc, cuit, telefono, cbu, nro_tarjeta, convenio, cuenta_convenio, vendedor) " &
                                "VALUES (@p0, @p1, '20-' || @p1 || '-3', '351-555', '0110', '4500', 'VISA', 'C-1', 'Gómez') RETURNING id", nombre, dni)(0)(0)
        Return CInt(Consultar("INSERT INTO facturas (cliente_id, saldo) VALUES (@p0, @p1) RETURNING id", cliente, saldo)(0)(0))
    End Function

    ''' <summary>
    ''' Writes the lines to a uniquely named temp file and returns its path.
    ''' </summary>
    Private Shared Function Archivo(ParamArray lineas() As String) As String
        Dim ruta = Path.Combine(Path.GetTempPath(), $"rendicion_{Guid.NewGuid():N}.txt")
        File.WriteAllLines(ruta, lineas)
        Return ruta
    End Function

    Private Shared Function Saldo(factura As Integer) As Decimal
        Return CDec(Consultar("SELECT saldo FROM facturas WHERE id = @p0", factura)(0)(0))
    End Function

    <Fact>
    Public Sub ImportarDaElEstadoDeCadaCobro()
        Dim f = CrearFactura("Pérez, Juan", "20111222", 100)
        ' The lines are: an accepted debit, a blank line, a rejected debit, a reversal with an
        ' empty message, and a debit on invoice Integer.MaxValue that carries a new card number.
        Dim ruta = Archivo($"D;15/12/2026;{f};100.00;A;Cobrado", "", $"D;15/12/2026;{f};50.00;R;Fondos insuficientes",
                           $"R;15/12/2026;{f};30.00;A;", $"D;15/12/2026;{Integer.MaxValue};10.00;A;;4111")
        Dim cls As New ClsRendiciones
        cls.LeerArchivos({ruta})

        Assert.Equal({ruta}, cls.ArchivosAProcesar)
        Dim l = cls.lstArchivoRespBco
        ' The blank line yields no row, so four remain. The rejected debit is NO through its
        ' Estado, and the last row is NO through the failed lookup.
        Assert.Equal({"SI", "NO", "SI", "NO"}, l.Select(Function(x) x.Confirmado))
        Assert.Equal({"Cobrado", "Fondos insuficientes", "", "Factura inexistente"}, l.Select(Function(x) x.DescripcionConfirmacion))
        Assert.Equal({False, False, True, False}, l.Select(Function(x) x.EsUnaReversion))
        Assert.Equal({"Pérez, Juan", "20111222", "20-20111222-3", "4500"}, {l(0).vAyN, l(0).vNDoc, l(0).vCuit, l(0).NroTarjeta})
        Assert.Equal(New Date(2026, 12, 15), l(0).FechaRendicion)
        Assert.Equal(f, l(0).FacturaId)
        Assert.Equal(100D, l(0).Importe)
        ' The unknown invoice leaves its customer fields Nothing but still keeps the card number
        ' from the file.
        Assert.Null(l(3).vAyN)
        Assert.Equal("4111", l(3).NroTarjetaNuevo)
    End Sub

    <Fact>
    Public Sub UnaLineaIlegibleNombraArchivoYLinea()
        Dim ruta = Archivo("D;15/12/2026;1;10.00;A;", "D;31/02/2026;1;10.00;A;")
        Dim ex = Assert.Throws(Of FormatException)(Sub() Call New ClsRendiciones().LeerArchivos({ruta}))
        Assert.Contains(Path.GetFileName(ruta), ex.Message)
        Assert.Contains("línea 2", ex.Message)
    End Sub

    <Fact>
    Public Sub ConfirmarAsientaCobrosSaldosAFavorYReversiones()
        Dim conExcedente = CrearFactura("López, Ana", "27333444", 100)
        Dim revertida = CrearFactura("Díaz, Luis", "23555666", 200)
        ' Two equal cobros of 80, so the reversal must flag only the newer one.
        Consultar("INSERT INTO cobros (factura_id, fecha, importe) VALUES (@p0, '2026-11-01', 80), (@p0, '2026-11-02', 80) RETURNING id", revertida)
        ' Saldo 0 and no cobros, so its reversal of 40 matches nothing and lands in mensajeError.
        Dim sinCobro = CrearFactura("Ruiz, Eva", "30999888", 0)
        Dim rechazada = CrearFactura("Sosa, Leo", "31000111", 60)
        Dim cls As New ClsRendiciones
        cls.LeerArchivos({Archivo($"D;15/12/2026;{conExcedente};150.00;A;;4111222233334444", $"R;15/12/2026;{revertida};80.00;A;",
                                  $"R;15/12/2026;{sinCobro};40.00;A;", $"D;15/12/2026;{rechazada};60.00;R;Sin fondos")})

        Dim monto As Decimal
        Dim mensajeError = ""
        ' IniciarTrn must come before ProcesarRptaBco, and the commit goes through gettrn.
        cls.IniciarTrn()
        cls.ProcesarRptaBco(monto, mensajeError)
        cls.gettrn.Commit()

        ' Only the accepted debit counts, so monto is 150.
        Assert.Equal(150D, monto)
        ' Worked: 100 owed minus 150 paid leaves 0, with 50 as a credit. The inserted cobros did
        ' not touch saldo, so 200 plus the reversed 80 gives 280. The rejected debit leaves 60 as
        ' it was.
        Assert.Equal({0D, 280D, 0D, 60D}, {Saldo(conExcedente), Saldo(revertida), Saldo(sinCobro), Saldo(rechazada)})
        Assert.Equal("4111222233334444", CStr(Consultar("SELECT c.nro_tarjeta FROM clientes c JOIN facturas f ON f.cliente_id = c.id WHERE f.id = @p0", conExcedente)(0)(0)))
        Assert.Equal(150D, CDec(Consultar("SELECT importe FROM cobros WHERE factura_id = @p0", conExcedente).Single()(0)))
        ' Ordered by id, the second, later cobro is the reversed one.
        Assert.Equal({False, True}, Consultar("SELECT revertido FROM cobros WHERE factura_id = @p0 ORDER BY id", revertida).Select(Function(r) CBool(r(0))))
        Assert.Equal(50D, CDec(Consultar("SELECT importe FROM saldos_a_favor WHERE factura_id = @p0", conExcedente).Single()(0)))
        Assert.Equal(50D, cls.lstSaldoAFavor.Single().Importe)
        Assert.Equal("López, Ana", cls.lstSaldoAFavor.Single().vAyN)
        ' Lines come in queue order: the debit's Banco, Deudores and Saldos a Favor lines, then
        ' the reversal's pair. The rejected and unmatched rows add none. The filter uses today's
        ' date because Asentar dates every line today.
        Assert.Equal({"Banco 150.00 0.00", "Deudores por Ventas 0.00 100.00", "Saldos a Favor 0.00 50.00", "Deudores por Ventas 80.00 0.00", "Banco 0.00 80.00"},
                     Consultar("SELECT cuenta || ' ' || debe || ' ' || haber FROM libro_diario " &
                               "WHERE factura_id IN (@p0, @p1, @p2, @p3) AND fecha = @p4 ORDER BY id", conExcedente, revertida, sinCobro, rechazada, Date.Today).Select(Function(r) CStr(r(0))))
        Assert.Contains($"Factura: {sinCobro} Cliente: Ruiz, Eva DNI: 30999888", mensajeError)
        ' The matched reversal must not be reported.
        Assert.DoesNotContain($"Factura: {revertida}", mensajeError)
    End Sub

    <Fact>
    Public Sub RollbackDejaLaBaseComoEstaba()
        Dim f = CrearFactura("Gil, Ema", "32000222", 100)
        Dim cls As New ClsRendiciones
        cls.LeerArchivos({Archivo($"D;15/12/2026;{f};130.00;A;")})

        cls.IniciarTrn()
        ' VB passes the literals through temporaries, so monto and mensajeError are discarded
        ' here.
        cls.ProcesarRptaBco(0D, "")
        ' After Rollback, nothing of the 130 debit may remain: not the saldo change, the cobro,
        ' the credit or the journal lines.
        cls.gettrn.Rollback()

        Assert.Equal(100D, Saldo(f))
        Assert.Empty(Consultar("SELECT id FROM cobros WHERE factura_id = @p0 UNION ALL SELECT id FROM saldos_a_favor WHERE factura_id = @p0 " &
                               "UNION ALL SELECT id FROM libro_diario WHERE factura_id = @p0", f))
    End Sub

    <Fact>
    Public Sub TrasConfirmarUnaExportacionNoVuelveAHabilitarConfirmar()
        Dim f = CrearFactura("Vera, Noe", "33000444", 100)
        ' A WinForms timer still ticks inside each message box's modal loop, which is how the
        ' boxes get answered while PerformClick has not returned.
        Using frm As New FrmRendiciones, contestador As New Timer With {.Interval = 50}
            ' Answers each message box Yes, the progress form left alone.
            AddHandler contestador.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name.Contains("MessageBox")).ToList.ForEach(Sub(x) x.DialogResult = DialogResult.Yes)
            contestador.Start()
            frm.Show()
            ' Reaches the form's private Cls field by reflection, so the file is read into that
            ' instance rather than a new one.
            Dim cls = CType(GetType(FrmRendiciones).GetField("Cls", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), ClsRendiciones)
            cls.LeerArchivos({Archivo($"D;15/12/2026;{f};100.00;A;", $"D;15/12/2026;{f};40.00;R;Sin fondos")})
            ' SortList wraps lstArchivoRespBco itself, so the grid shows exactly the rows just
            ' read.
            CType(frm.Controls("dgvConvenio"), DataGridView).DataSource = New SortList(Of ArchivoRespBco)(cls.lstArchivoRespBco)
            Dim confirmar = CType(frm.Controls("btnConfirmar"), Button)
            confirmar.PerformClick()
            ' Only the accepted 100 is posted; the rejected 40 leaves saldo at 0.
            Assert.Equal(0D, Saldo(f))
            Assert.False(confirmar.Enabled)

            ' mnuNoConfExcel is a non-public property, reached by reflection before it is clicked.
            CType(GetType(FrmRendiciones).GetProperty("mnuNoConfExcel", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), ToolStripMenuItem).PerformClick()
            Assert.False(confirmar.Enabled)
        End Using
    End Sub
End Class
