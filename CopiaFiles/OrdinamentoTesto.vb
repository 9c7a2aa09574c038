Imports System.Collections

Public Class OrdinamentoTesto
  Implements IComparer

  Private col As Integer

  Public Sub New(ByVal column As Integer)
    col = column
  End Sub

  ''' <summary>
  ''' Orders ListView items by the text of their subitem in column col with culture-sensitive
  ''' String.Compare; both arguments must be ListViewItem.
  ''' </summary>
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
    Dim returnVal As Integer
    ' Determina se il primo oggetto comparativo è uguale al
    ' secondo oggetto comparativo.
    Dim stringX As String = CType(x, ListViewItem).SubItems(col).Text
    Dim stringY As String = CType(y, ListViewItem).SubItems(col).Text
    returnVal = String.Compare(stringX, stringY)
    Return returnVal
  End Function 'Compare
End Class
