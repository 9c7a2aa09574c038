''' <summary>
''' What the tests share: the main form started through My.Forms, the folders made for a test on
''' the system drive, the backup drive that "run.sh test" mounts at /media/usb, and the user's
''' actions on the trees.
''' </summary>
Friend Module Ambiente
    Public Const Disco As String = "/media/usb/"

    Public Function Avvia() As CopiaFiles.Form1
        Dim f As CopiaFiles.Form1 = CopiaFiles.My.MyProject.Forms.Form1
        f.Show()
        Return f
    End Function

    Public Function NuovaCartella() As String
        Dim Cartella As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Cartella)
        Return Cartella
    End Function

    Public Sub Scrivi(ByVal Percorso As String, ByVal Testo As String)
        Directory.CreateDirectory(Path.GetDirectoryName(Percorso))
        File.WriteAllText(Percorso, Testo)
    End Sub

    Public Sub SvuotaDisco()
        For Each Cartella As String In Directory.GetDirectories(Disco)
            Directory.Delete(Cartella, True)
        Next
    End Sub

    ''' <summary>
    ''' Opens the tree from the root down to the folder, as a user expands each node.
    ''' </summary>
    Public Function Nodo(ByVal Albero As TreeView, ByVal Radice As String, ByVal Cartella As String) As TreeNode
        Dim n As TreeNode = Albero.Nodes(Radice)
        Dim Percorso As String = Radice.TrimEnd("/"c)
        For Each Parte As String In Cartella.Substring(Radice.Length).Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
            n.Expand()
            Percorso = Percorso & "/" & Parte
            n = n.Nodes(Percorso & "\")
        Next
        Return n
    End Function

    ''' <summary>
    ''' The user ticks or clears a node's box; the program skips the change made in code.
    ''' </summary>
    Public Sub Spunta(ByVal n As TreeNode)
        n.Checked = Not n.Checked
        Invoca(n.TreeView, "OnAfterCheck", New TreeViewEventArgs(n, TreeViewAction.ByMouse))
    End Sub

    Public Sub Scegli(ByVal n As TreeNode)
        n.TreeView.SelectedNode = n
        Invoca(n.TreeView, "OnAfterSelect", New TreeViewEventArgs(n, TreeViewAction.ByMouse))
    End Sub

    Public Function Invoca(ByVal Oggetto As Object, ByVal Metodo As String, ByVal ParamArray Argomenti() As Object) As Object
        Return Oggetto.GetType().GetMethod(Metodo, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(Oggetto, Argomenti)
    End Function
End Module

''' <summary>
''' Answers the dialogs that open while a test runs: each message box gets the next answer (OK
''' once none is left) and its caption and text are kept; Dialogo acts on any other modal form.
''' </summary>
Friend Class Risposte
    Implements IDisposable

    Public ReadOnly Messaggi As New List(Of String)
    Public Dialogo As Action(Of Form)
    Private ReadOnly Coda As New Queue(Of DialogResult)
    Private ReadOnly Visti As New List(Of Form)
    Private WithEvents Orologio As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray Risposte() As DialogResult)
        For Each r As DialogResult In Risposte
            Coda.Enqueue(r)
        Next
        Orologio.Start()
    End Sub

    Private Sub Orologio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Orologio.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Visti.Contains(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Visti.Add(f)
                Dim Testo As Object = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
                Messaggi.Add(f.Text & ": " & CStr(Testo))
                f.DialogResult = If(Coda.Count > 0, Coda.Dequeue(), DialogResult.OK)
            ElseIf Dialogo IsNot Nothing Then
                Dialogo(f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Orologio.Dispose()
    End Sub
End Class
