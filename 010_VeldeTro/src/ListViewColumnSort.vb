''' <summary>Compares two rows of a ListView by the text of one column, ascending or descending.</summary>
Public Class ListViewColumnSort
    Implements IComparer

    Private ReadOnly piColumn As Integer
    Public bAscending As Boolean = True

    Public Sub New(ByVal iColumn As Integer)
        piColumn = iColumn
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim iResult As Integer = String.Compare(CType(x, ListViewItem).SubItems(piColumn).Text, CType(y, ListViewItem).SubItems(piColumn).Text, StringComparison.CurrentCulture)
        Return If(bAscending, iResult, -iResult)
    End Function

End Class
