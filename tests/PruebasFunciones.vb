''' <summary>
''' Checks grid sorting and both exports against one small grid built by Grilla: three rows bound
''' through SortList, with the DNI column hidden. Sorting by Importe must reorder the rows both
''' ways. The CSV and Excel outputs must each drop the hidden column and keep the row order. The
''' Excel test captures the console, where the created Excel object prints the path of the file it
''' wrote, then reads that file back.
''' </summary>
Public Class PruebasFunciones
    Private Shared Function Grilla(frm As Form) As DataGridView
        Dim dgv As New DataGridView With {.AutoGenerateColumns = False, .AllowUserToAddRows = False}
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "vAyN", .HeaderText = "Cliente"})
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "vNDoc", .HeaderText = "DNI", .Visible = False})
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Importe", .HeaderText = "Importe"})
        frm.Controls.Add(dgv)
        frm.Show()
        dgv.DataSource = New SortList(Of ArchivoRespBco)(New List(Of ArchivoRespBco) From {
            New ArchivoRespBco With {.vAyN = "Ana", .vNDoc = "1", .Importe = 20},
            New ArchivoRespBco With {.vAyN = "Luis", .vNDoc = "2", .Importe = 10},
            New ArchivoRespBco With {.vAyN = "Eva", .vNDoc = "3", .Importe = 30}})
        Return dgv
    End Function

    ''' <summary>
    ''' Reads column 0, the customer, of each row in display order.
    ''' </summary>
    Private Shared Function Clientes(dgv As DataGridView) As String()
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray
    End Function

    <Fact>
    Public Sub OrdenarPorImporteEnAmbosSentidos()
        Using frm As New Form
            Dim dgv = Grilla(frm)
            dgv.Sort(dgv.Columns(2), ListSortDirection.Ascending)
            ' Importe values 20, 10 and 30 give Luis, Ana, Eva ascending and the reverse
            ' descending.
            Assert.Equal({"Luis", "Ana", "Eva"}, Clientes(dgv))
            dgv.Sort(dgv.Columns(2), ListSortDirection.Descending)
            Assert.Equal({"Eva", "Ana", "Luis"}, Clientes(dgv))
        End Using
    End Sub

    <Fact>
    Public Sub ElCsvLlevaSoloLasColumnasVisibles()
        ' A unique name, so the Single match on the Desktop finds only this run's file.
        Dim nombre = "Prueba" & Guid.NewGuid().ToString("N")
        Using frm As New Form
            Assert.True(FuncUtiles.ExportDataGridViewToCSV(Grilla(frm), nombre))
        End Using
        Dim archivo = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), nombre & "_*.csv").Single
        Assert.Equal({"Cliente;Importe", "Ana;20", "Luis;10", "Eva;30"}, File.ReadAllLines(archivo))
        File.Delete(archivo)
    End Sub

    <Fact>
    Public Sub ExcelRecibeEncabezadosYCeldas()
        Dim salida As New StringWriter
        Dim consola = Console.Out
        Console.SetOut(salida)
        Try
            Using frm As New Form
                Assert.True(FuncUtiles.DataGridView2Excel(Grilla(frm)))
            End Using
        Finally
            Console.SetOut(consola)
        End Try
        ' The captured console holds only the path printed when Excel was made visible.
        Dim archivo = salida.ToString.Trim
        Assert.Equal({"Cliente" & vbTab & "Importe", "Ana" & vbTab & "20", "Luis" & vbTab & "10", "Eva" & vbTab & "30"}, File.ReadAllLines(archivo))
    End Sub
End Class
