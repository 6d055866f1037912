' Stand-in for Excel, a host program that this machine lacks: only the members that
' modFunciones.FuncUtiles.DataGridView2Excel calls. CreateObject("Excel.Application") makes it.
' Made visible, it writes the cells it holds, tab-separated, to a new file in the temp folder
' and prints that file's path on the console.

<ProgId("Excel.Application")>
Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks

    Public WriteOnly Property Visible As Boolean
        Set(value As Boolean)
            If Not value Then Return
            For Each libro In Workbooks.Libros
                Dim hoja = libro.ActiveSheet
                Dim filas = hoja.Celdas.Keys.Select(Function(k) k.Item1).DefaultIfEmpty(0).Max()
                Dim columnas = hoja.Celdas.Keys.Select(Function(k) k.Item2).DefaultIfEmpty(0).Max()
                Dim lineas = Enumerable.Range(1, filas).Select(Function(f) String.Join(vbTab, Enumerable.Range(1, columnas).Select(Function(c) Convert.ToString(hoja.Cells(f, c).Value))))
                Dim archivo = Path.Combine(Path.GetTempPath(), $"excel_{Guid.NewGuid():N}.txt")
                File.WriteAllLines(archivo, lineas)
                Console.WriteLine(archivo)
            Next
        End Set
    End Property
End Class

Public Class Workbooks
    Friend ReadOnly Libros As New List(Of Workbook)

    Public Function Add() As Workbook
        Dim libro As New Workbook
        Libros.Add(libro)
        Return libro
    End Function
End Class

Public Class Workbook
    Public ReadOnly Property ActiveSheet As New Worksheet
End Class

Public Class Worksheet
    Friend ReadOnly Celdas As New Dictionary(Of Tuple(Of Integer, Integer), Range)

    Public ReadOnly Property Cells(fila As Integer, columna As Integer) As Range
        Get
            Dim clave = Tuple.Create(fila, columna)
            If Not Celdas.ContainsKey(clave) Then Celdas(clave) = New Range
            Return Celdas(clave)
        End Get
    End Property
End Class

Public Class Range
    Public Property Value As Object
End Class
