''' <summary>
''' A BindingList over the given list (the same list, not a copy) that a DataGridView can sort by
''' clicking a column header.
''' </summary>
Public Class SortList(Of T)
    Inherits BindingList(Of T)

    ''' <summary>
    ''' Set only by ApplySortCore; no member of this class ever resets it, so after the first sort
    ''' the list reports itself as sorted.
    ''' </summary>
    Private _ordenada As Boolean
    Private _propiedad As PropertyDescriptor
    Private _direccion As ListSortDirection

    Public Sub New(lista As List(Of T))
        MyBase.New(lista)
    End Sub

    Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsSortedCore As Boolean
        Get
            Return _ordenada
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
        Get
            Return _propiedad
        End Get
    End Property

    Protected Overrides ReadOnly Property SortDirectionCore As ListSortDirection
        Get
            Return _direccion
        End Get
    End Property

    ''' <summary>
    ''' Sorts the wrapped list in place, so the caller's List(Of T) is reordered too.
    ''' Comparer.Default compares the boxed property values, so Nothing sorts first and the values
    ''' must be comparable with each other.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(prop As PropertyDescriptor, direction As ListSortDirection)
        ' Items is the list handed to the constructor, which is why this cast holds.
        Dim lista = DirectCast(Me.Items, List(Of T))
        Dim comparar As Comparison(Of T) = Function(a, b) Collections.Comparer.Default.Compare(prop.GetValue(a), prop.GetValue(b))
        If direction = ListSortDirection.Ascending Then
            lista.Sort(comparar)
        Else
            ' Descending swaps the arguments of the same comparison; List.Sort is not stable, so
            ' equal values may come out in any order.
            lista.Sort(Function(a, b) comparar(b, a))
        End If
        _ordenada = True
        _propiedad = prop
        _direccion = direction
        ' Reset makes the bound grid re-read every row in the new order.
        Me.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub
End Class
