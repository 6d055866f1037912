' Loads a bank settlement response file, shows its rows in a grid with totals, and posts it when
' the user confirms. Importing goes through Cls, which fills lstArchivoRespBco; the grid binds to
' that list, and ActualizarTotales and the DataBindingComplete handler decide whether Confirmar is
' enabled. Confirming runs ProcesarRptaBco on a background task inside the transaction opened by
' IniciarTrn, then commits or rolls back. After a commit it exports unconfirmed rows and credit
' balances and renames the source files. Exports rebind the shared grid to a subset and restore it
' afterwards, so each export also runs the binding handler.
Imports modReportes
Imports modEntities
Imports modFunciones

Public Class FrmRendiciones
    ''' <summary>
    ''' Holds all state shared by the handlers: the imported rows, the credit-balance list, the
    ''' transaction and the list of files to rename.
    ''' </summary>
    Dim Cls As New ClsRendiciones
    Dim toolTipExportar As New ToolTip
    ''' <summary>
    ''' Message shown by the manual tooltip in FrmRendiciones_MouseMove; it is empty whenever the
    ''' export button is enabled.
    ''' </summary>
    Dim _motivoExportarDeshabilitado As String = ""
    ''' <summary>
    ''' Tracks whether the manual tooltip is showing, so it is shown once on entering the button and
    ''' hidden once on leaving it.
    ''' </summary>
    Dim _tooltipExportarVisible As Boolean = False
    ''' <summary>
    ''' Set only after a successful commit and cleared by VaciarRegistros. While it is True, neither
    ''' ActualizarTotales nor the binding handler can re-enable Confirmar.
    ''' </summary>
    Dim _rendicionProcesada As Boolean = False

    Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.dgvConvenio.AutoGenerateColumns = False
        Cls.lstLibroDiario = Nothing
    End Sub

    Private Sub FrmRendiciones_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call modEstilos.ClsEstilo.AplicarEstilo(Me, modEntities.ClsVariablesSesion.Instancia)
        Me.lblError.Visible = False
        Me.LblErrEntidad.Visible = False
        ' Confirmar stays disabled until an import produces rows.
        Me.btnConfirmar.Enabled = False
    End Sub

    Private Sub btnSeleArchivo_Click(sender As Object, e As EventArgs) Handles btnSeleArchivo.Click
        Try

            ' Clears the previous import first, so a failed import leaves an empty grid and a
            ' disabled Confirmar.
            VaciarRegistros()

            Cls.ImportarArchivo(False)
            ' Wrapped in a SortList before binding; binding raises DataBindingComplete, which
            ' paints the unconfirmed rows.
            Me.dgvConvenio.DataSource = New SortList(Of ArchivoRespBco)(Cls.lstArchivoRespBco)

            ActualizarTotales()

            ActualizarColumnaNroTarjetaNuevo()

        Catch ex As Exception
            ' Any import error is only reported; the grid stays as VaciarRegistros left it.
            MessageBox.Show("Error en la importación" & vbCrLf & ex.Message, "Error Importar", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try


    End Sub

    ''' <summary>
    ''' Example: rows of 100 (non-reversal, SI), 30 (reversal, SI) and 50 (NO) give Rendiciones 100,
    ''' Reversiones 30, Registros 3, Confirmados 2 and No Confirmados 1. Rows with any value other
    ''' than SI or NO count only in Registros.
    ''' </summary>
    Private Sub ActualizarTotales()
        Dim totalConfirmado As Decimal = Cls.lstArchivoRespBco.Where(Function(l) l.EsUnaReversion = False AndAlso l.Confirmado = "SI").Sum(Function(l) l.Importe)
        Me.lblTotalConfir.Text = $"Total Rendiciones: {Math.Round(totalConfirmado, 2):c}"

        Dim lstReversiones = Cls.lstArchivoRespBco.Where(Function(l) l.EsUnaReversion = True AndAlso l.Confirmado = "SI").ToList
        Dim totalReversiones = lstReversiones.Sum(Function(x) x.Importe)
        Me.lblTotalReversiones.Text = $"Total Reversiones: {Math.Round(totalReversiones, 2):c}"

        Me.lblRegistros.Text = "Cantidad de Registros: " & Cls.lstArchivoRespBco.Count

        Dim CantConfir As Integer = Cls.lstArchivoRespBco.Where(Function(l) l.Confirmado = "SI").ToList.Count
        Me.LblCantConfir.Text = "Cantidad de Confirmados: " & CantConfir

        Dim CantErrorConfir As Integer = Cls.lstArchivoRespBco.Where(Function(l) l.Confirmado = "NO").ToList.Count
        ' With no rows, Confirmar keeps whatever state it already has.
        If Cls.lstArchivoRespBco.Count > 0 Then

            If CantErrorConfir > 0 Then
                Me.lblError.Visible = True
                Me.lblError.Text = "No Confirmados: " & CantErrorConfir & " Cliente"
            End If
            ' Re-running totals after a posted settlement, for example after removing duplicates,
            ' must not allow a second confirmation.
            Me.btnConfirmar.Enabled = Not _rendicionProcesada
        End If

    End Sub

    Private Sub ActualizarColumnaNroTarjetaNuevo()
        ' The new-card column is shown only if at least one row carries a non-blank
        ' NroTarjetaNuevo.
        Dim hayTarjetaNueva = Cls.lstArchivoRespBco IsNot Nothing AndAlso Cls.lstArchivoRespBco.Exists(Function(x) Not String.IsNullOrWhiteSpace(x.NroTarjetaNuevo))
        Me.colNroTarjetaNuevo.Visible = hayTarjetaNueva
    End Sub

    ''' <summary>
    ''' Runs after every non-empty binding, because rebinding recreates the rows and their colours.
    ''' </summary>
    Private Sub Pintar()
        For Each rpt As DataGridViewRow In Me.dgvConvenio.Rows
            ' Every bound item is cast to ArchivoRespBco, whatever list is bound.
            If (CType(rpt.DataBoundItem, ArchivoRespBco).Confirmado = "NO") Then
                rpt.DefaultCellStyle.BackColor = Color.Red
            End If
        Next
    End Sub

    Private Sub VaciarRegistros()
        Me.btnConfirmar.Enabled = False
        Me.btnExportar.Visible = False
        _rendicionProcesada = False

        Cls.lstLibroDiario = Nothing
        Cls.lstSaldoAFavor = Nothing

        ' Binding Nothing empties the grid and raises DataBindingComplete with zero rows, which
        ' disables Confirmar and the duplicate search.
        Me.dgvConvenio.DataSource = Cls.lstLibroDiario
        Me.dgvConvenio.Refresh()

        Me.lblTotalConfir.Text = "Total Rendiciones: 0"
        Me.lblRegistros.Text = "Cant. de Registros: 0"
        Me.LblCantConfir.Text = "Cant. de Confirmados: 0"
        Me.lblTotalCobrados.Text = "Total Cobrados: 0"
        Me.lblError.Text = ""
        Me.LblErrEntidad.Text = ""

    End Sub

    Private Sub btnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click

        ' The warning about open files matters because the source files are copied and deleted
        ' after posting.
        If MessageBox.Show("Esta seguro que desea procesar la rendicón del Banco." & vbCrLf &
                           "Si es asi asegurese de que los archivos a procesar no esten siendo ocupados por otro programa. ", "Generación", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
            Dim ok As Boolean
            ' Nothing is posted unless every child control passes validation.
            If Me.ValidateChildren = True Then

                ' The transaction opened here is committed or rolled back through Cls.gettrn
                ' below.
                Cls.IniciarTrn()

                ok = True
                Dim frmProgres As Form
                Dim mensajeError As String = ""
                Dim monto As Decimal
                Dim TaskImport As Task

                frmProgres = New Form
                Try
                    frmProgres = FuncUtiles.CargarBarraDeProgreso()
                    ' The lambda passes monto and mensajeError to ProcesarRptaBco; the form reads
                    ' both only after the task has completed.
                    TaskImport = New Task(Sub()
                                              Cls.ProcesarRptaBco(monto, mensajeError)
                                          End Sub)

                    TaskImport.Start()
                    ' Polls the task while DoEvents keeps the UI and the progress form responsive.
                    ' A faulted task rethrows its AggregateException, and the catch below rolls
                    ' back.
                    Do Until TaskImport.Status = TaskStatus.RanToCompletion
                        ''ejecutarlo mientras esta ejecutando el task
                        Application.DoEvents()
                        If TaskImport.IsFaulted Then
                            Throw TaskImport.Exception
                        End If
                    Loop

                    ' The commit happens only after the task has run to completion.
                    Cls.gettrn.Commit()
                    FuncUtiles.CerrarBarraDeProgreso(frmProgres)

                    MessageBox.Show("Se procesó correctamente el archivo de liquidación ",
                                 "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    Cls.gettrn.Rollback()
                    FuncUtiles.CerrarBarraDeProgreso(frmProgres)
                    ' With ok False, nothing after the Try runs: no exports, no flag, no file
                    ' renaming.
                    ok = False
                    MessageBox.Show(ex.Message)
                End Try


                If ok Then
                    _rendicionProcesada = True
                    ' A non-empty mensajeError means some reversions failed even though the commit
                    ' succeeded. They are written to a log and reported as a warning, not as a
                    ' failure.
                    If Not String.IsNullOrWhiteSpace(mensajeError) Then
                        Dim mensaje = String.Format("REVERSIONES NO REALIZADAS:{0}{1}", vbCrLf, mensajeError)
                        Cls.GuardarArchivoLog(mensaje)
                        MessageBox.Show(String.Format("No se pudo relizar las reversiones de algunas cuotas.{0}Se generó un Archivo en el Escritorio con más detalles acerca del error. ", vbCrLf), "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                    ' monto holds the amount reported by ProcesarRptaBco, not the preview total
                    ' from ActualizarTotales.
                    Me.lblTotalCobrados.Text = $"Total Rendiciones: {Math.Round(monto, 2):c}"
                    Me.btnConfirmar.Enabled = False
                    Me.btnExportar.Visible = True
                    ' Must run after the exported lists are final, because it reads them to enable
                    ' the menu items.
                    ActualizarEstadoExportar()

                    ' Export errors do not undo the posting; the user is pointed to the manual
                    ' export button instead.
                    Try
                        ExportarNoConfirmados()
                        ExportarSaldosAFavor()
                    Catch ex As Exception
                        MessageBox.Show($"El archivo se procesó correctamente, pero ocurrió un error al exportar los resultados.{vbCrLf}{vbCrLf}Puede volver a exportarlos manualmente con el botón ""Exportar Resultados"".{vbCrLf}{vbCrLf}Detalle: {ex.Message}", "Error al exportar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try

                    'Renombrar Archivo a procesado
                    For Each archivo As String In Cls.ArchivosAProcesar
                        ' Files whose path already contains "procesado" are skipped, so a renamed
                        ' file is never renamed again.
                        If Not archivo.ToLower.Contains("procesado") Then
                            Dim FechaProc As String = ""
                            ' Day, month and year are joined with no separators or zero padding.
                            FechaProc = ClsMain.FechaHoy.Day & ClsMain.FechaHoy.Month & ClsMain.FechaHoy.Year
                            ' Copy-then-delete keeps the data if the delete fails; the user is
                            ' then asked to remove the original by hand.
                            My.Computer.FileSystem.CopyFile(archivo, archivo & "_procesado" & FechaProc)
                            Try
                                My.Computer.FileSystem.DeleteFile(archivo)
                            Catch ex As Exception
                                MessageBox.Show("No se pudo elimiar el archivo procesado. Por favor recuerde borrarlo para no volver a procesarlo.", "Borrando archivo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End Try
                        End If
                    Next
                End If
            End If

        End If
    End Sub

    Private Enum FormatoExportacion
        Excel
        Csv
    End Enum

    ''' <summary>
    ''' Only the CSV path uses nombreArchivo; the Excel path exports the grid without it.
    ''' </summary>
    Private Function ExportarGrilla(dgv As DataGridView, formato As FormatoExportacion, Optional nombreArchivo As String = "") As Boolean
        Select Case formato
            Case FormatoExportacion.Csv
                Return FuncUtiles.ExportDataGridViewToCSV(dgv, nombreArchivo)
        End Select
        Return FuncUtiles.DataGridView2Excel(dgv)
    End Function

    Private Function ExportarSaldosAFavor(Optional formato As FormatoExportacion = FormatoExportacion.Excel) As Boolean
        ' An empty or missing credit-balance list exports nothing and returns False.
        If Cls.lstSaldoAFavor Is Nothing OrElse Cls.lstSaldoAFavor.Count = 0 Then Return False

        Me.dgvConvenio.DataSource = Cls.lstSaldoAFavor
        ' Hides the response-only columns so the export holds only columns that apply to credit
        ' balances.
        Me.colFechaRendicion.Visible = False
        Me.colCBU.Visible = False
        Me.colConfirmado.Visible = False
        Me.ColError.Visible = False
        Me.colNroTarjeta.Visible = False
        Me.colNroTarjetaNuevo.Visible = False

        Try
            Return ExportarGrilla(Me.dgvConvenio, formato, "SaldosAFavor")
        Finally
            Me.colFechaRendicion.Visible = True
            Me.colCBU.Visible = True
            Me.colConfirmado.Visible = True
            Me.ColError.Visible = True
            Me.colNroTarjeta.Visible = True
            Me.dgvConvenio.DataSource = Cls.lstArchivoRespBco

            ActualizarColumnaNroTarjetaNuevo()
        End Try
    End Function

    Private Function ExportarNoConfirmados(Optional formato As FormatoExportacion = FormatoExportacion.Excel) As Boolean
        ' A row counts as unconfirmed when Confirmado is NO, or when it is not a reversion and has
        ' a confirmation description. ExportarManual and ActualizarEstadoExportar use the same
        ' test.
        Me.dgvConvenio.DataSource = Cls.lstArchivoRespBco.FindAll(Function(x) x.Confirmado = "NO" OrElse (Not x.EsUnaReversion AndAlso x.DescripcionConfirmacion.Length > 0))
        ' When the filter matches nothing, the grid is rebound and nothing is exported.
        If dgvConvenio.RowCount > 0 Then
            Try
                Return ExportarGrilla(Me.dgvConvenio, formato, "ResultadosRendicion")
            Finally
                Me.dgvConvenio.DataSource = Cls.lstArchivoRespBco
            End Try
        Else
            Me.dgvConvenio.DataSource = Cls.lstArchivoRespBco
            Return False
        End If
    End Function


    Private Sub btnExportar_Click(sender As Object, e As EventArgs) Handles btnExportar.Click
        ' Opens the format menu just below the button.
        cmsExportar.Show(Me.btnExportar, New Point(0, Me.btnExportar.Height))
    End Sub

    Private Sub mnuNoConfExcel_Click(sender As Object, e As EventArgs) Handles mnuNoConfExcel.Click
        Me.ExportarManual(FormatoExportacion.Excel, False)
    End Sub

    Private Sub mnuNoConfCsv_Click(sender As Object, e As EventArgs) Handles mnuNoConfCsv.Click
        Me.ExportarManual(FormatoExportacion.Csv, False)
    End Sub

    Private Sub mnuSaldosExcel_Click(sender As Object, e As EventArgs) Handles mnuSaldosExcel.Click
        Me.ExportarManual(FormatoExportacion.Excel, True)
    End Sub

    Private Sub mnuSaldosCsv_Click(sender As Object, e As EventArgs) Handles mnuSaldosCsv.Click
        Me.ExportarManual(FormatoExportacion.Csv, True)
    End Sub

    ''' <summary>
    ''' Checks for data first, so an empty selection gets an explanation. The success message
    ''' appears only when the exporter returns True.
    ''' </summary>
    Private Sub ExportarManual(formato As FormatoExportacion, esSaldosAFavor As Boolean)
        Try
            Dim exportado As Boolean
            If esSaldosAFavor Then
                If Cls.lstSaldoAFavor Is Nothing OrElse Cls.lstSaldoAFavor.Count = 0 Then
                    MessageBox.Show("No hay saldos a favor para exportar.", "Exportar Resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
                exportado = ExportarSaldosAFavor(formato)
            Else
                If Not Cls.lstArchivoRespBco.Exists(Function(x) x.Confirmado = "NO" OrElse (Not x.EsUnaReversion AndAlso x.DescripcionConfirmacion.Length > 0)) Then
                    MessageBox.Show("No hay clientes no confirmados para exportar.", "Exportar Resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
                exportado = ExportarNoConfirmados(formato)
            End If

            If exportado Then
                MessageBox.Show("El archivo se exportó correctamente.", "Exportar Resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show($"Ocurrió un error al exportar los resultados.{vbCrLf}{vbCrLf}Detalle: {ex.Message}", "Error al exportar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub ActualizarEstadoExportar()
        ' Computes the same two conditions the exporters check. Each menu item is disabled, with a
        ' reason in its tooltip, when its list is empty.
        Dim hayNoConfirmados = Cls.lstArchivoRespBco IsNot Nothing AndAlso Cls.lstArchivoRespBco.Exists(Function(x) x.Confirmado = "NO" OrElse (Not x.EsUnaReversion AndAlso x.DescripcionConfirmacion.Length > 0))
        Dim haySaldosAFavor = (Cls.lstSaldoAFavor IsNot Nothing AndAlso Cls.lstSaldoAFavor.Count > 0)

        Me.mnuNoConfirmados.Enabled = hayNoConfirmados
        Me.mnuNoConfirmados.ToolTipText = If(hayNoConfirmados, "", "No hay clientes no confirmados para exportar.")

        Me.mnuSaldosAFavor.Enabled = haySaldosAFavor
        Me.mnuSaldosAFavor.ToolTipText = If(haySaldosAFavor, "", "No hay saldos a favor para exportar.")

        ' The button is enabled if either export has data. Otherwise the reason is stored for the
        ' manual tooltip.
        If hayNoConfirmados OrElse haySaldosAFavor Then
            Me.btnExportar.Enabled = True
            _motivoExportarDeshabilitado = ""
            toolTipExportar.SetToolTip(Me.btnExportar, "Exportar los resultados a Excel o CSV.")
        Else
            Me.btnExportar.Enabled = False
            _motivoExportarDeshabilitado = "No hay datos para exportar."
            toolTipExportar.SetToolTip(Me.btnExportar, _motivoExportarDeshabilitado)
        End If
    End Sub

    ''' <summary>
    ''' A disabled button does not raise its own mouse events, so the form checks whether the
    ''' pointer is over the button's Bounds itself.
    ''' </summary>
    Private Sub FrmRendiciones_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If Me.btnExportar.Visible AndAlso Not Me.btnExportar.Enabled AndAlso
           Not String.IsNullOrEmpty(_motivoExportarDeshabilitado) AndAlso
           Me.btnExportar.Bounds.Contains(e.Location) Then
            If Not _tooltipExportarVisible Then
                ' Shows the reason below the button for three seconds.
                toolTipExportar.Show(_motivoExportarDeshabilitado, Me, Me.btnExportar.Left, Me.btnExportar.Bottom + 2, 3000)
                _tooltipExportarVisible = True
            End If
        Else
            If _tooltipExportarVisible Then
                toolTipExportar.Hide(Me)
                _tooltipExportarVisible = False
            End If
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        If MessageBox.Show("¿Esta seguro que desea salir?", "Salir", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' This runs on every DataSource change, including the temporary rebinding during exports and
    ''' the Nothing binding in VaciarRegistros. Once the settlement is posted, confirmation stays
    ''' disabled until the next import.
    ''' </summary>
    Private Sub dgvConvenio_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvConvenio.DataBindingComplete

        ' Any non-empty binding, including a temporary export subset, re-enables the duplicate
        ' search and repaints the rows.
        If Not (Me.dgvConvenio.RowCount = 0) Then
            Me.btnConfirmar.Enabled = Not _rendicionProcesada
            Me.btnBuscarDuplicado.Enabled = True
            Pintar()
        Else
            Me.btnConfirmar.Enabled = False
            Me.btnBuscarDuplicado.Enabled = False
        End If
    End Sub

    Private Sub btnBuscarDuplicado_Click(sender As Object, e As EventArgs) Handles btnBuscarDuplicado.Click
        ' Groups rows by document and amount and keeps the first row of each group with more than
        ' one member.
        Dim lst = Cls.lstArchivoRespBco.GroupBy(Function(a) New With {Key a.vNDoc, Key a.Importe}, Function(a, c) New With {Key a.vNDoc, Key a.Importe, Key .Group = c}) _
                    .Where(Function(a) a.Group.Count > 1).Select(Function(a) a.Group.First).ToList

        Dim texto As String
        texto = "Atencion, existen " & lst.Count & " Clientes duplicados " & vbCrLf
        For Each ref As ArchivoRespBco In lst
            texto &= "Nombre: " & ref.vAyN & " DNI: " & ref.vNDoc & " Importe: " & ref.Importe & vbCrLf
        Next

        If lst.Count > 0 Then
            Dim rpta = MessageBox.Show(texto & "Desea Quitarlos del proceso", "Atencion", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If rpta = Windows.Forms.DialogResult.Yes Then

                ' Removes one row per duplicated group, found again by document, amount and
                ' FacturaId. With three identical rows, one is removed and two remain.
                For Each ref As ArchivoRespBco In lst
                    Dim item As ArchivoRespBco
                    item = Cls.lstArchivoRespBco.Find(Function(x) x.vNDoc = ref.vNDoc And x.Importe = ref.Importe And
                                                          x.FacturaId = ref.FacturaId)
                    Cls.lstArchivoRespBco.Remove(item)
                Next
                ' Rebinding and recalculating the totals keep the grid and labels in step with the
                ' trimmed list, while _rendicionProcesada still blocks re-confirmation.
                Me.dgvConvenio.DataSource = New SortList(Of ArchivoRespBco)(Cls.lstArchivoRespBco)
                ActualizarTotales()
                ' The clipboard receives the same listing that was shown in the prompt.
                My.Computer.Clipboard.SetText(texto)
                MessageBox.Show("Actualizacion exitosa, en el portapapeles quedo el detalle, haga Ctrl + V en un blog de notas", "Atencion")


            End If
        End If

    End Sub
End Class
