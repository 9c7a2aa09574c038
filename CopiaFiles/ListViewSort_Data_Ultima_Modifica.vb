Imports System.Collections

Class ListViewSort_Data_Ultima_Modifica
   Implements IComparer

   Public Sub New(ByVal column As Integer)
      ' Costruttore. È possibile personalizzare l'ordinamento della colonna specifica.
   End Sub

   Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
      ' Le seguenti sei linee di codice consentono di scambiare l'ordine delle date per ordinare correttamente l'elenco.
      '"06/06/2006 00:01:31"
      '"05/06/2006 20:01:59"
      Dim DateX As String
      Dim DateY As String
      ' Column 4 text must start with a ten-character dd/MM/yyyy date, or Substring throws.
      Dim TestoDataX As String = CType(x, ListViewItem).SubItems(4).Text
      Dim TestoDataY As String = CType(y, ListViewItem).SubItems(4).Text
      ' Rebuilds the date as yyyyMMdd so string order matches date order, e.g. "05/06/2006
      ' 20:01:59" becomes "20060605". The time is dropped, so items from the same day compare
      ' equal.
      DateX = TestoDataX.Substring(0, 2)
      DateX = TestoDataX.Substring(3, 2) + DateX ' mesi
      DateX = TestoDataX.Substring(6, 4) + DateX ' anni
      DateY = TestoDataY.Substring(0, 2)
      DateY = TestoDataY.Substring(3, 2) + DateY ' mesi
      DateY = TestoDataY.Substring(6, 4) + DateY ' anni
      ' Determina se il primo oggetto comparativo è uguale al
      ' secondo oggetto comparativo.
      Dim returnVal As Integer = String.Compare(DateX, DateY)
      Return returnVal
   End Function
End Class
