Imports System.Collections

Public Class OrdinamentoTesto
  Implements IComparer

  Private col As Integer

  Public Sub New(ByVal column As Integer)
  End Sub

  ''' <summary>
  ''' Orders ListView items by their first subitem text with culture-sensitive String.Compare; both
  ''' arguments must be ListViewItem.
  ''' </summary>
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
    Dim returnVal As Integer
    ' Determina se il primo oggetto comparativo è uguale al
    ' secondo oggetto comparativo.
    Dim stringX As String = CType(x, ListViewItem).SubItems(0).Text
    Dim stringY As String = CType(y, ListViewItem).SubItems(0).Text
    returnVal = String.Compare(stringX, stringY)
    Return returnVal
  End Function 'Compare
End Class
