''' <summary>
''' Helpers of the screens: the progress form and the exports of a grid to CSV and Excel.
''' </summary>
Public Class FuncUtiles

    ''' <summary>
    ''' Shows, not modally, a small centred form with a marquee bar while a long job runs.
    ''' </summary>
    Public Shared Function CargarBarraDeProgreso() As Form
        Dim frm As New Form With {
            .Text = "Procesando...",
            .FormBorderStyle = FormBorderStyle.FixedDialog,
            .ControlBox = False,
            .ShowInTaskbar = False,
            .StartPosition = FormStartPosition.CenterScreen,
            .ClientSize = New Size(260, 60)
        }
        frm.Controls.Add(New Label With {.Text = "Procesando...", .Location = New Point(10, 8), .AutoSize = True})
        frm.Controls.Add(New ProgressBar With {.Style = ProgressBarStyle.Marquee, .Location = New Point(10, 30), .Size = New Size(240, 20)})
        frm.Show()
        frm.Refresh()
        Return frm
    End Function

    Public Shared Sub CerrarBarraDeProgreso(frm As Form)
        frm.Close()
    End Sub

    Private Shared Function ColumnasVisibles(dgv As DataGridView) As List(Of DataGridViewColumn)
        Return dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
    End Function

    ''' <summary>
    ''' Writes the grid's visible columns, headers first, separated by ";", to
    ''' Desktop\nombreArchivo_yyyyMMddHHmmss.csv.
    ''' </summary>
    Public Shared Function ExportDataGridViewToCSV(dgv As DataGridView, nombreArchivo As String) As Boolean
        Dim columnas = ColumnasVisibles(dgv)
        Dim lineas As New List(Of String) From {String.Join(";", columnas.Select(Function(c) c.HeaderText))}
        For Each fila As DataGridViewRow In dgv.Rows
            lineas.Add(String.Join(";", columnas.Select(Function(c) Convert.ToString(fila.Cells(c.Index).FormattedValue))))
        Next

        Dim escritorio = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Directory.CreateDirectory(escritorio)
        File.WriteAllLines(Path.Combine(escritorio, $"{nombreArchivo}_{Now:yyyyMMddHHmmss}.csv"), lineas, Text.Encoding.UTF8)
        Return True
    End Function

    ''' <summary>
    ''' Hands the grid's visible columns, headers in row 1, to a new Excel workbook and shows it.
    ''' </summary>
    Public Shared Function DataGridView2Excel(dgv As DataGridView) As Boolean
        Dim columnas = ColumnasVisibles(dgv)
        Dim excel As Object = CreateObject("Excel.Application")
        Dim libro As Object = excel.Workbooks.Add()
        Dim hoja As Object = libro.ActiveSheet

        For c = 0 To columnas.Count - 1
            hoja.Cells(1, c + 1).Value = columnas(c).HeaderText
            For f = 0 To dgv.Rows.Count - 1
                hoja.Cells(f + 2, c + 1).Value = dgv.Rows(f).Cells(columnas(c).Index).Value
            Next
        Next

        excel.Visible = True
        Return True
    End Function
End Class
