' Builds a list of source folders from a checkbox tree of drives, then copies their files into a
' numbered Backup_n folder on another drive. Each backup keeps a hidden list file, so a later run
' can refresh the folder list and copy only new or changed files. Load fills the source tree
' (TreeView1) and the destination tree (TreeView2). Selecting a destination runs CaricaInfo, which
' sets PathDestinazione and detects an existing backup. Checking a source runs CaricaLista and
' CheckAllChildNodes, which fill ListBox1 and add up numByte; BackupFiles, ImportLista and WndProc
' then share that state.
Imports System.IO
Imports ExplorDirFiles
Imports System.Runtime.InteropServices
Imports System.Media
Imports Microsoft.Win32

Public Class Form1
    Dim SpazioLabel As String = ":)  "
    ''' <summary>
    ''' FullPath of the last child that AddDirectories1 added under each node it filled. Finding a
    ''' node's current last child here means the node is already populated. Count1 is the next free
    ''' slot; LastNode2 and Count2 do the same for TreeView2.
    ''' </summary>
    Dim LastNode1() As String
    Dim LastNode2() As String
    Dim Count1 As Long = 0
    Dim Count2 As Long = 0
    ''' <summary>
    ''' Destination folder chosen in TreeView2. An empty string means none is chosen, and
    ''' TreeView1_AfterCheck then refuses sources. CaricaInfo shortens it when a backup list is
    ''' found, and ImportLista replaces it with the folder read from the list.
    ''' </summary>
    Dim PathDestinazione As String = ""
    ''' <summary>
    ''' DriveInfo of the destination, set by CaricaInfo, TreeView1_AfterCheck and ImportLista for
    ''' the free-space lines.
    ''' </summary>
    Dim cdrive As System.IO.DriveInfo
    ''' <summary>
    ''' Captured when the form is built; the sound files and the help file are looked up under this
    ''' folder.
    ''' </summary>
    Dim Directory_Corrente As String = My.Computer.FileSystem.CurrentDirectory
    ''' <summary>
    ''' Summary lines shown in ListBox2 by VisuaLeggenda. Slot 1 holds the destination, 2 the free
    ''' space, 3 the size to copy or copied, 4 the space left and 5 the file count; slots left
    ''' Nothing are not shown.
    ''' </summary>
    Dim LeggendaMatrice(6) As String
    ''' <summary>
    ''' Total size in bytes of the files directly inside each listed source folder. CaricaLista and
    ''' ImportLista add to it, CaricaLista subtracts, and Aggiorna_stato sets it back to 0.
    ''' </summary>
    Dim numByte As Long = 0
    ''' <summary>
    ''' Set by VisuaPathSorgent to the destination path cut just after its first component
    ''' containing "Backup_".
    ''' </summary>
    Dim PO As String = "0"
    ''' <summary>
    ''' Set True by a device removal while sources are listed, or by a confirmed exit. BackupFiles
    ''' tests it after every file and every directory and returns at once.
    ''' </summary>
    Dim FlagOut As Boolean = False
    Dim MessageSound As New SoundPlayer
    Dim IndiceFile As Integer = 0
    Dim EstensioneFile As String = ""
    ''' <summary>
    ''' Destination path cut after its first component containing "Backup_", with a trailing
    ''' backslash, or the whole path if no component matches. ImportLista and VisuaLista build their
    ''' file paths from it, and LeggiCartelle stores it as the second line of a refreshed list.
    ''' </summary>
    Dim PathDirBackup_n As String = ""
    ''' <summary>
    ''' Every backup folder holds this hidden subfolder. It contains NamefileList, the list of
    ''' source folders written by SaveList, and Lista_Files, the copy log written by BackupFiles.
    ''' </summary>
    Const Cartella_ListBackup = "$ListBackup$\"
    Const Lista_Files = "Lista_Files.txt"
    Const NamefileList = "$$LisDir$$.list"
    ''' <summary>
    ''' Name (path) of the last node passed to ControlloDriver. AutoLoadDriver compares it with a
    ''' removed drive to decide whether to clear the views showing it.
    ''' </summary>
    Dim NodoSelect As String
    ''' <summary>
    ''' Accumulator filled by LeggiCartelle across calls. DirectoryCount is both the number of
    ''' filled slots and the index of the next one, so each append is a ReDim Preserve to
    ''' DirectoryCount followed by an increment.
    ''' </summary>
    Dim DirectList() As String
    Dim DirectoryCount As Long = 0
    ''' <summary>
    ''' The system drive's root: "C:\" on a standard Windows, "/" under Mono.
    ''' </summary>
    Dim DriveSistema As String = Path.GetPathRoot(Environment.SystemDirectory & Path.DirectorySeparatorChar)

    ' modifica del 13/06/2009 
    <StructLayout(LayoutKind.Sequential)> _
        Private Structure DEV_BROADCAST_HDR
        ''' <summary>
        ''' Laid out sequentially so Marshal.PtrToStructure can read it over the block that LParam
        ''' points to. Only dbch_devicetype is used, to tell whether the event concerns a volume
        ''' before the longer structure is read.
        ''' </summary>
        Public dbch_size As Integer
        Public dbch_devicetype As Integer
        Public dbch_reserved As Integer
    End Structure

    ''' <summary>
    ''' Read over the same LParam once the header names a volume. In dbcv_unitmask, bit i set means
    ''' drive letter "A" plus i; FirstDriveFromMask decodes it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure DEV_BROADCAST_VOLUME
        Public dbcv_size As Integer
        Public dbcv_devicetype As Integer
        Public dbcv_reserved As Integer
        Public dbcv_unitmask As Integer
        Public dbcv_flags As Int16
    End Structure

    ''' <summary>
    ''' Decimal forms of the Win32 WM_DEVICECHANGE message and its DBT_ codes. WParam carries the
    ''' event code and LParam points to a DEV_BROADCAST_HDR.
    ''' </summary>
    Const WM_DEVICECHANGE As Integer = 537
    Const DBT_DEVICEARRIVAL As Integer = 32768
    Const DBT_DEVICEREMOVECOMPLETE As Integer = 32772
    Const DBT_DEVTYP_VOLUME As Integer = 2

    ''' <summary>
    ''' Tells AutoLoadDriver whether the current device event is an arrival (True) or a removal
    ''' (False).
    ''' </summary>
    Dim PerifericaArrivata As Boolean = False

    '----------------------- CHIUSURA del CD-ROM -------------------
    Public Declare Ansi Function OpenClosedCDROM Lib "winmm.dll" Alias "mciSendStringA" (ByVal command As String, ByVal buffer As String, _
                                       ByVal bufferSize As Integer, ByVal hwndCallback As IntPtr) As Integer

    ''' <summary>
    ''' Resets both node caches to one "0" entry, so the For Each loops in AddDirectories1/2 always
    ''' have an array and no previously seen node is treated as populated. It must run before the
    ''' trees are rebuilt, or nodes matching old entries would be left unfilled.
    ''' </summary>
    Private Sub InizializzaMatriciLastNode()
        Count1 = 0
        ReDim LastNode1(0)
        LastNode1(0) = "0"
        Count2 = 0
        ReDim LastNode2(0)
        LastNode2(0) = "0"
    End Sub

    ''' <summary>
    ''' Registry.GetValue returns Nothing when the SetMioCD key is absent and the "NoCD" default
    ''' when a value is absent. Either case, or an Access.Rife result on ValCD that differs from
    ''' ValRIF, marks the title [DEMO]. Otherwise the registration menu item is disposed.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TreeView1.HideSelection = False
        TreeView2.HideSelection = False

        Dim CodeReq As Object = Registry.GetValue("HKEY_CURRENT_USER\SetMioCD", "ValCD", "NoCD")
        If CodeReq Is Nothing Then
            GoTo DEMO_VERS
        End If
        If CodeReq = "NoCD" Then
            GoTo DEMO_VERS
        End If

        Dim RcodeReq As Object = Registry.GetValue("HKEY_CURRENT_USER\SetMioCD", "ValRIF", "NoCD")
        If RcodeReq Is Nothing Then
            GoTo DEMO_VERS
        End If
        If RcodeReq = "NoCD" Then
            GoTo DEMO_VERS
        End If

        ' The result is compared with ValRIF using VB's Object comparison, so both sides are
        ' compared as strings.
        Dim ChiaveReq As Object = Access.Rife(CodeReq)

        If ChiaveReq <> RcodeReq Then
DEMO_VERS:
            Me.Text = "Copia File          [DEMO] "
        Else
            Me.Text = "Copia File"
            Registrazione.Dispose()
        End If

        ' Import, view, backup and stop start disabled; selecting a destination and checking
        ' sources enable them.
        ImportaListaToolStripMenuItem1.Enabled = False
        VisualizzaListaToolStripMenuItem1.Enabled = False
        Visua_Lista.Enabled = False
        Importa_Lista.Enabled = False
        ListBox2.BackColor = Color.AliceBlue
        ListBox1.BackColor = Color.AliceBlue
        Backup.Enabled = False
        BackupToolStripMenuItem1.Enabled = False
        Stop_Lista.Enabled = False
        StopListaToolStripMenuItem.Enabled = False
        ToolStripStatusLabel1.Text = "Pronto"
        ' The caches are reset before either tree is filled, so every drive node gets populated.
        InizializzaMatriciLastNode()
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ' Only the source tree has checkboxes; a user check goes through TreeView1_AfterCheck.
        TreeView1.CheckBoxes = True
        ' The column order matches the SubItems order in aggListView. ListView1_ColumnClick relies
        ' on index 0 being the name and index 4 the last-write date.
        ListView1.Columns.Add("Nome", 150, HorizontalAlignment.Left)
        ListView1.Columns.Add("Tipo", 70, HorizontalAlignment.Left)
        ListView1.Columns.Add("Data Creazione", 90, HorizontalAlignment.Left)
        ListView1.Columns.Add("Ora Creazione", 90, HorizontalAlignment.Left)
        ListView1.Columns.Add("Data Ultima Modifica", 110, HorizontalAlignment.Left)
        ListView1.Columns.Add("Ora Ultima Modifica", 110, HorizontalAlignment.Left)
        LoadTreeView1()
        LoadTreeView2()

    End Sub

    ''' <summary>
    ''' Lists every logical drive as a source and selects the system drive at the start.
    ''' </summary>
    Private Sub LoadTreeView1()

        ' Vengono pulite le liste.
        ListBox1.Items.Clear()
        ListView1.Items.Clear()

        ' Iniziamo con il pulire la treeview e viene bloccato l'aggiornamento visuale.
        TreeView1.Nodes.Clear()
        TreeView1.BeginUpdate()

        ' Vengono caricati i drivers veri e presenti sulla macchina su cui gira il programma.

        Dim Posizione As Integer = 0

        ' Each node's key (Name) is the drive's path and its text is the display name from
        ' IconSystem. The rest of the form uses a node's Name as a filesystem path.
        Dim dirs As String() = Directory.GetLogicalDrives()
        For Each dir As String In dirs

            Dim iconIndex As Integer = IconSystem.GetIcon.IndexTV(dir, False, False)
            Dim FName As String = IconSystem.GetIcon.FileName

            ' Viene aggiunto al treeview un ramo per ognuno dei drivers presenti.
            AddDirectories1(TreeView1.Nodes.Insert(Posizione, dir, FName, iconIndex, iconIndex))

            ' Ogni ciclo incrementa il Counter.
            Posizione = Posizione + 1

        Next dir

        ' GetLogicalDrives gives roots such as "C:\", which match DriveSistema, so the system
        ' drive's node is found and selected; its contents fill the list view at start.
        Dim SNodo As TreeNode = TreeView1.Nodes(TreeView1.Nodes.IndexOfKey(DriveSistema))
        TreeView1.SelectedNode = SNodo

        ' Viene sbloccato l'aggiornamento della treeview.
        TreeView1.EndUpdate()
        IconSystem.GetIcon.SetTreeView(TreeView1)

    End Sub

    ''' <summary>
    ''' The destination tree leaves out CD drives and the system drive, and the first remaining
    ''' drive is selected. Each key ends with a separator, as a drive's root does on Windows.
    ''' </summary>
    Private Sub LoadTreeView2()

        TreeView2.Nodes.Clear()
        TreeView2.BeginUpdate()

        Dim driveInfos As IO.DriveInfo() = IO.DriveInfo.GetDrives()
        Dim Posizione As Integer = 0
        For Each driveInfo As IO.DriveInfo In driveInfos
            ' CD-ROM drives are not offered as destinations, and neither is the system drive.
            If driveInfo.DriveType <> IO.DriveType.CDRom Then
                If driveInfo.Name <> DriveSistema Then
                    Dim iconIndex As Integer = IconSystem.GetIcon.IndexTV(driveInfo.Name, False, False)
                    Dim FName As String = IconSystem.GetIcon.FileName

                    Dim Radice As String = driveInfo.Name
                    If Not Radice.EndsWith(Path.DirectorySeparatorChar) Then Radice = Radice & Path.DirectorySeparatorChar
                    AddDirectories2(TreeView2.Nodes.Insert(Posizione, Radice, FName, iconIndex, iconIndex))
                    Posizione = Posizione + 1
                End If
            End If
        Next

        ' With no eligible drive nothing is selected, PathDestinazione stays empty, and
        ' TreeView1_AfterCheck then refuses every source.
        If Posizione > 0 Then
            Dim SNodo As TreeNode = TreeView2.Nodes(0)
            TreeView2.SelectedNode = SNodo
            TreeView2.Select()
        End If
        TreeView2.EndUpdate()
        IconSystem.GetIcon.SetTreeView(TreeView2)

    End Sub

    ''' <summary>
    ''' Fills a source node with its subfolders, lazily. If the node's last child has a FullPath
    ''' already recorded in LastNode1, the node was filled before and is left alone. Otherwise its
    ''' children are rebuilt from CShItem, system folders and "$ListBackup$" are skipped, and the
    ''' new last child's path is recorded. For example, a folder holding only the "Temp" placeholder
    ''' is rebuilt on first expansion, and later expansions return early.
    ''' </summary>
    Public Sub AddDirectories1(ByVal tn As TreeNode)
        If tn.LastNode IsNot Nothing Then
            For Each str As String In LastNode1
                If str = tn.LastNode.FullPath Then
                    Exit Sub
                End If
            Next
        End If
        ' Clearing removes the "Temp" placeholder before the real children go in.
        tn.Nodes.Clear()

        Dim Name As String = tn.Name

        Dim i As Integer = 0
        Dim cs2 As CShItem = CShItem.GetCShItem(Name)
        ' When no CShItem is found, the node is left with no children.
        If cs2 Is Nothing Then
            Exit Sub
        End If

        Dim SottoCartelle As ArrayList = cs2.GetDirectories(True)
        If SottoCartelle.Count > 0 Then

            ' The sort uses CShItem's own comparison.
            SottoCartelle.Sort()

            For Each cs As CShItem In SottoCartelle
                ' A folder that throws, for example when Directory.GetDirectories is denied, is
                ' skipped; i is not advanced, so the inserted positions stay contiguous.
                Try
                    If cs.IsSystem OrElse cs.DisplayName = "$ListBackup$" Then
                        Continue For
                    End If

                    Dim imageIndex1 As Integer = cs.IconIndexNormal
                    Dim imageIndex2 As Integer = cs.IconIndexOpen
                    ' The key gets a trailing backslash, so every folder node's Name is a path
                    ' ending in a separator, just as drive keys do.
                    Dim Nam = cs.Path & "\"
                    ' le directory con sottodirectory ricevono un nodo temporaneo per poter essere espanse
                    tn.Nodes.Insert(i, Nam, cs.DisplayName, imageIndex1, imageIndex2)
                    ' Any subfolder counts here, including ones the loop above would skip, so a
                    ' folder can show an expander that yields no children.
                    Dim dirs As String() = Directory.GetDirectories(cs.Path)
                    If dirs.Length > 0 Then
                        tn.Nodes(i).Nodes.Add("Temp")
                    End If
                    i = i + 1
                Catch
                End Try
            Next
            ' If every subfolder was skipped, tn.LastNode is Nothing and the slot stays empty, but
            ' Count1 still advances.
            If SottoCartelle.Count > 0 Then
                ReDim Preserve LastNode1(Count1)
                If Not tn.LastNode Is Nothing Then
                    LastNode1(Count1) = tn.LastNode.FullPath
                End If
                Count1 = Count1 + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lazy filling as AddDirectories1, for the destination tree, using LastNode2 and Count2.
    ''' </summary>
    Public Sub AddDirectories2(ByVal tn As TreeNode)
        If tn.LastNode IsNot Nothing Then
            For Each str As String In LastNode2
                If str = tn.LastNode.FullPath Then
                    Exit Sub
                End If
            Next
        End If
        tn.Nodes.Clear()

        Dim Name As String = tn.Name

        Dim i As Integer = 0
        Dim cs2 As CShItem = CShItem.GetCShItem(Name)
        If cs2 Is Nothing Then
            Exit Sub
        End If

        Dim SottoCartelle As ArrayList = cs2.GetDirectories(True)
        If SottoCartelle.Count > 0 Then

            SottoCartelle.Sort()

            For Each cs As CShItem In SottoCartelle
                Try
                    If cs.IsSystem OrElse cs.DisplayName = "$ListBackup$" Then
                        Continue For
                    End If

                    Dim imageIndex1 As Integer = cs.IconIndexNormal
                    Dim imageIndex2 As Integer = cs.IconIndexOpen
                    Dim Nam = cs.Path & "\"
                    ' le directory con sottodirectory ricevono un nodo temporaneo per poter essere espanse
                    tn.Nodes.Insert(i, Nam, cs.DisplayName, imageIndex1, imageIndex2)
                    Dim dirs As String() = Directory.GetDirectories(cs.Path)
                    If dirs.Length > 0 Then
                        tn.Nodes(i).Nodes.Add("Temp")
                    End If
                    i = i + 1
                Catch
                End Try
            Next
            If SottoCartelle.Count > 0 Then
                ReDim Preserve LastNode2(Count2)
                If Not tn.LastNode Is Nothing Then
                    LastNode2(Count2) = tn.LastNode.FullPath
                End If
                Count2 = Count2 + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the node just before it opens, replacing the placeholder with real subfolders.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        AddDirectories1(e.Node)
    End Sub

    ''' <summary>
    ''' Destination counterpart of TreeView1_BeforeExpand.
    ''' </summary>
    Private Sub TreeView2_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView2.BeforeExpand
        AddDirectories2(e.Node)
    End Sub


    ''' <summary>
    ''' Shows a folder's contents in ListView1, with directories first and then files, each group
    ''' sorted. System entries and "$ListBackup$" are left out. When reading an entry's dates
    ''' throws, the row is still added, with "Non valido" in all four date and time columns. If even
    ''' that fails, the outer Catch drops the entry.
    ''' </summary>
    Private Sub aggListView(ByVal Nodo As System.Windows.Forms.TreeNode)

        ToolStripStatusLabel1.Text = "Caricamento lettura dati in corso questa operazione potrebbe richiedere alcuni minuti. Attendere............."
        ' DoEvents lets the status text paint before the possibly slow read.
        My.Application.DoEvents()

        ' eliminiamo tutti gli item della listview.
        ListView1.Items.Clear()
        ' BeginUpdate defers redrawing until EndUpdate below, so rows are not painted one at a
        ' time.
        ListView1.BeginUpdate()

        ' impostiamo la view della ListView in `Details´.
        ListView1.View = View.Details

        ' recupera il nome del nodo.
        Dim Name As String = Nodo.Name

        ' impostiamo il nome della directory che stiamo esplorando.
        Label4.Text = "Sorgente:  " & Name

        ' Creiamo le due liste delle sotto directory e dei files, che compongono
        ' la directory precedentemente selezionata.
        Dim directories As New ArrayList
        ' Both lists are replaced by CShItem's results when the folder is found; otherwise they
        ' stay empty and the view ends up empty.
        Dim files As New ArrayList

        ' aggiorna l'indirizzo della CShItem rifacendosi al TreeView che contiene il 
        ' collegamento al nome del nodo da leggere.
        Dim cs As CShItem = CShItem.GetCShItem(Name)

        ' controlla se è presente l'indirizzo.
        If cs IsNot Nothing Then
            ' prende in consegna le directory...
            directories = cs.GetDirectories(True)
            ' ... e i files
            files = cs.GetFiles()

            ' Localizza il numero dei files e directory.
            Dim itemCount As Integer = files.Count + directories.Count

            ' se è stato trovato qualche cosa.
            If itemCount > 0 Then

                ' Creiamo la lista finale che comprende TUTTI i files e le directory,
                ' successivamente aggiorneremo la ListView con i dati della lista finale.
                Dim allFiles As New ArrayList(itemCount)

                ' riempiamo la lista allFiles con i precedenti list, prima le directory e poi i files.
                directories.Sort()
                ' Sorting each group before AddRange keeps directories above files in the final
                ' order.
                files.Sort()
                allFiles.AddRange(directories)
                allFiles.AddRange(files)

                ' Aggiungiamo una riga per ogni elemento presente nell'elenco.
                Dim dirCS As CShItem

                ' allFiles holds CShItem objects, so the loop variable is typed as CShItem.
                For Each dirCS In allFiles

                    Try

                        If dirCS.IsSystem OrElse dirCS.DisplayName = "$ListBackup$" Then
                            Continue For
                        End If

                        ' crea un nuovo elemento su cui lavorare
                        Try


                            Dim lvi As New ListViewItem(dirCS.DisplayName)

                            ' imposta l'indice della immagine per il nuovo nodo della ListView
                            lvi.ImageIndex = dirCS.IconIndexNormal

                            ' imposta i sotto item
                            lvi.SubItems.Add(dirCS.TypeName)
                            lvi.SubItems.Add(dirCS.CreationTime.ToShortDateString)
                            lvi.SubItems.Add(dirCS.CreationTime.ToLongTimeString)
                            lvi.SubItems.Add(dirCS.LastWriteTime.ToShortDateString)
                            lvi.SubItems.Add(dirCS.LastWriteTime.ToLongTimeString)

                            ' aggiunge l'item alla ListView
                            ListView1.Items.Add(lvi)

                        Catch

                            ' The fallback row keeps the name, icon and type but marks the
                            ' unreadable times.
                            Dim Mess As String = "Non valido"

                            ' crea un nuovo elemento su cui lavorare
                            Dim lvi As New ListViewItem(dirCS.DisplayName)

                            ' imposta l'indice della immagine per il nuovo nodo della ListView
                            lvi.ImageIndex = dirCS.IconIndexNormal

                            ' imposta i sotto item
                            lvi.SubItems.Add(dirCS.TypeName)
                            lvi.SubItems.Add(Mess)
                            lvi.SubItems.Add(Mess)
                            lvi.SubItems.Add(Mess)
                            lvi.SubItems.Add(Mess)

                            ' aggiunge l'item alla ListView
                            ListView1.Items.Add(lvi)


                        End Try
                    Catch
                    End Try
                Next
            End If
        End If
        ' termina la modifica della ListView, si esce e viene ridisegnata
        ListView1.EndUpdate()

        ' imposta la ImageList del `listView1´.
        SystemImageListManager.SetListViewImageList(ListView1, False, False)
        ' Written after EndUpdate, so the status returns to idle only once the view is filled.
        ToolStripStatusLabel1.Text = "Pronto"
    End Sub

    ''' <summary>
    ''' Returns the form to its starting state. It re-enables and shows both trees, disables the
    ''' actions, clears the destination and ListBox2, and reloads both trees; LoadTreeView1 also
    ''' clears ListBox1 and ListView1. It clears legend slots 0 to 5, zeroes numByte and the bars,
    ''' and selects the first tab. It runs after a cancel, a stop, a space shortage or a device
    ''' change.
    ''' </summary>
    Private Sub Aggiorna_stato()
        TreeView1.Enabled = True
        TreeView1.Visible = True
        TreeView2.Enabled = True
        TreeView2.Visible = True
        ImportaListaToolStripMenuItem1.Enabled = False
        VisualizzaListaToolStripMenuItem1.Enabled = False
        Visua_Lista.Enabled = False
        Importa_Lista.Enabled = False
        ListBox2.BackColor = Color.AliceBlue
        ListBox1.BackColor = Color.AliceBlue
        PathDestinazione = ""
        ListBox2.Items.Clear()
        Aggiorna.Enabled = True
        AggiornaToolStripMenuItem1.Enabled = True
        Stop_Lista.Enabled = False
        Backup.Enabled = False
        BackupToolStripMenuItem1.Enabled = False
        Stop_Lista.Enabled = False
        StopListaToolStripMenuItem.Enabled = False
        ToolStripProgressBar1.Visible = False
        ToolStripProgressBar1.Style = ProgressBarStyle.Blocks
        ListBox1.ForeColor = Color.Black
        ' The caches must be reset before the reload, or nodes whose last child matched an old
        ' entry would stay empty.
        InizializzaMatriciLastNode()
        LoadTreeView1()
        LoadTreeView2()
        Array.Clear(LeggendaMatrice, 0, 6)
        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        Label1.Text = "Directory   "
        Label2.Text = "Files       "
        ToolStripStatusLabel1.Text = "Pronto"
        Label4.Text = "Sorgente:  "
        numByte = 0
        TabControl1.SelectTab(0)
    End Sub

    ''' <summary>
    ''' Checks or unchecks every subfolder under a node, depth first, adding or removing each
    ''' through CaricaLista. It uses the same registry test as Form1_Load. Without a valid pair,
    ''' once numByte passes 100 MB (104,857,600 bytes) it warns and sets Stop_Lista.Checked. For
    ''' example, numByte = 110,000,000 gives about 104.9 MB, so the walk stops. Stop_Lista.Checked
    ''' ends this loop and every caller's.
    ''' </summary>
    Private Sub CheckAllChildNodes(ByVal treeNode As System.Windows.Forms.TreeNode, ByVal nodeChecked As Boolean)

        Dim CodeReq As Object = Registry.GetValue("HKEY_CURRENT_USER\SetMioCD", "ValCD", "NoCD")
        If CodeReq Is Nothing Then
            GoTo BypassoCopia
        End If
        If CodeReq = "NoCD" Then
            GoTo BypassoCopia
        End If

        Dim RcodeReq As Object = Registry.GetValue("HKEY_CURRENT_USER\SetMioCD", "ValRIF", "NoCD")
        If RcodeReq Is Nothing Then
            GoTo BypassoCopia
        End If
        If RcodeReq = "NoCD" Then
            GoTo BypassoCopia
        End If

        Dim ChiaveReq As Object = Access.Rife(CodeReq)

        If ChiaveReq <> RcodeReq Then
BypassoCopia:
            If (numByte / 1024 ^ 2) > 100 Then
                MsgBox("Superato il limite massimo di 100MB, per questa dimostrazione." & vbCrLf & "Effettuare la registrazione per utilizzare il programma senza limitazioni." & vbCrLf, MsgBoxStyle.Information, "ATTENZIONE")
                Stop_Lista.Checked = True
                Exit Sub
            End If
        End If


        ' Replaces a never-expanded node's "Temp" placeholder with real children before they are
        ' walked.
        AddDirectories1(treeNode)
        Try
            For Each tn As TreeNode In treeNode.Nodes
                Dim Name As String = tn.Name
                ' DoEvents lets a Stop click, or a close or device message, be handled between
                ' folders.
                My.Application.DoEvents()
                ' Setting Checked from code raises AfterCheck with Action Unknown, which
                ' TreeView1_AfterCheck ignores, so it does not start a second walk.
                tn.Checked = nodeChecked
                ' A child folder that no longer exists means the drive changed, and the form is
                ' rebuilt; Stop_Lista then ends the walk, as the Stop button does.
                If Not Directory.Exists(Name) Then
                    Dim Drive As DriveInfo = My.Computer.FileSystem.GetDriveInfo(Name)
                    MsgBox("Ci sono stati dei cambiamenti nel driver " & Drive.Name & " selezionato," & Chr(13) & " il programma a questo punto verrà aggiornato.", MsgBoxStyle.Critical, "Attenzione")
                    Aggiorna_stato()
                    Stop_Lista.Checked = True
                End If
                If Stop_Lista.Checked = True Then
                    Exit For
                End If
                ' The parent is handled before its children, so ListBox1 ends in depth-first
                ' order: a folder, then its subfolders.
                CaricaLista(tn, nodeChecked)
                CheckAllChildNodes(tn, nodeChecked)
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' For a checked node, adds its path to ListBox1 once and adds the sizes of the files directly
    ''' in it to numByte. Subfolders are counted when their own nodes are processed. For an
    ''' unchecked node, removes the path and subtracts the current sizes. For example, a folder with
    ''' files of 300 and 700 bytes adds 1000 when checked and subtracts 1000 when unchecked, if the
    ''' files are unchanged.
    ''' </summary>
    Private Sub CaricaLista(ByVal treeNode As System.Windows.Forms.TreeNode, ByVal nodeChecked As Boolean)
        Dim Name As String = treeNode.Name
        ' verifichiamo che esista la directory
        '****************************
        If Not IO.Directory.Exists(Name) Then
            ' Nodes whose folder has vanished are ignored.
            Exit Sub
        End If
        '****************************
        Dim idx, idx2 As Long
        If treeNode.Checked Then
            ' SELEZIONATA checkbox
            ToolStripStatusLabel1.Text = "Attendere processo creazione della lista directory..........."

            ' Add the directory to the ListBox
            ' SE ESISTE LA DIRECTORY GIA' LA skippa
            idx = ListBox1.Items.IndexOf(Name)
            ' A path already listed is neither added nor counted again.
            If idx = -1 Then
                ListBox1.Items.Add(Name)

                ' conta dimensioni presenti nella/e directory selected da FileInfo
                Try
                    ' My.Computer.FileSystem.GetFiles returns only the top-level files here. A
                    ' folder it cannot read adds whatever was summed before the exception.
                    For Each File As String In My.Computer.FileSystem.GetFiles(Name)
                        Dim F As New System.IO.FileInfo(File)
                        numByte = numByte + F.Length
                    Next
                Catch
                End Try

            End If
            ' non è il caso di fare immediatamente la copia perchè si potrebbero mischiare direcory diverse
        Else
            ' DESELEZIONATA la checkbox

            ToolStripStatusLabel1.Text = "Attendere processo eliminazione della lista directory..........."
            ' Stop is disabled while unchecking.
            Stop_Lista.Enabled = False
            StopListaToolStripMenuItem.Enabled = False
            idx2 = ListBox1.Items.IndexOf(Name)
            ' A directory already removed from the list is not subtracted twice.
            If idx2 = -1 Then
                Exit Sub
            End If
            ListBox1.Items.RemoveAt(idx2)
            ' elimino dello spazio...
            If numByte > 0 Then
                Try
                    For Each File As String In My.Computer.FileSystem.GetFiles(Name)
                        Dim F As New System.IO.FileInfo(File)
                        numByte = numByte - F.Length
                    Next
                Catch
                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only raises the flag; CheckAllChildNodes and TreeView1_AfterCheck poll it to stop the walk.
    ''' </summary>
    Private Sub Stop_Lista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Stop_Lista.Click
        Stop_Lista.Checked = True
    End Sub

    ''' <summary>
    ''' Handles a user's check on a source folder. Code-made changes (Action Unknown) are ignored,
    ''' which keeps the checks set inside the walk from re-entering here. It requires a ready drive,
    ''' an existing destination, and a source on a different drive. It then locks the UI, builds the
    ''' list, and either resets on stop or fills the legend with free and remaining space.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        If e.Action = TreeViewAction.Unknown Then Return
        If Not ControlloDriver(e.Node, TreeView1) Then
            Exit Sub
        End If


        ' Directory.Exists on the empty string is False, so having no destination lands here.
        If Not IO.Directory.Exists(PathDestinazione) Then
            MsgBox("Non esiste o selezionato un percorso di destinazione valido.", MsgBoxStyle.Exclamation, "Attenzione")
            ' viene deselezionato il check box.
            e.Node.Checked = False
        Else

            Importa_Lista.Enabled = False
            Visua_Lista.Enabled = False
            ImportaListaToolStripMenuItem1.Enabled = False
            VisualizzaListaToolStripMenuItem1.Enabled = False
            Stop_Lista.Enabled = True
            StopListaToolStripMenuItem.Enabled = True
            AggiornaToolStripMenuItem1.Enabled = False
            Aggiorna.Enabled = False
            Backup.Enabled = False
            BackupToolStripMenuItem1.Enabled = False
            ' Clears only slot 5, the file count left from an earlier run.
            Array.Clear(LeggendaMatrice, 5, 1)
            ProgressBar1.Value = 0
            ProgressBar2.Value = 0
            Label2.Text = "Files    "
            Label1.Text = "Directory   "
            Dim Name As String = e.Node.Name
            TreeView2.Enabled = False
            TreeView1.Enabled = False
            ' Drives are compared by root name, such as "D:\" against "C:\"; a source on the
            ' destination's drive is refused.
            Dim DriveDestinazione As String = My.Computer.FileSystem.GetDriveInfo(PathDestinazione).Name
            Dim DriveSorgente As String = My.Computer.FileSystem.GetDriveInfo(Name).Name
            If DriveDestinazione = DriveSorgente Then
                MsgBox("La destinazione [" & DriveDestinazione & "], coincide con quello della sorgente: [" & DriveSorgente & "]." & Chr(13) & "Impossibile copiare.", MsgBoxStyle.Critical, "Attenzione per la Copia")
                If e.Node.Checked = True Then
                    e.Node.Checked = False
                End If
            Else
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Style = ProgressBarStyle.Marquee
                ' The clicked node is handled first, then its whole subtree.
                CaricaLista(e.Node, e.Node.Checked)
                CheckAllChildNodes(e.Node, e.Node.Checked)
                ' Selecting the last entry scrolls ListBox1 to the newest folder.
                If ListBox1.Items.Count > 1 Then
                    ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                End If
                ToolStripProgressBar1.Visible = False
                ToolStripProgressBar1.Style = ProgressBarStyle.Blocks

                ' Qui vediamo se il programma ha raggiunto la FINE del TreeView. 
                ' OPPURE interrotto dall'operatore.
                If Stop_Lista.Checked = True Then
                    Stop_Lista.Checked = False
                    ToolStripStatusLabel1.Text = "Arrestato processo creazione della lista directory..........."
                    MsgBox("Processo creazione della lista directory arrestato." & Chr(13) & "Il programma ora verrà resettato per una nuova operazione.", MsgBoxStyle.Exclamation, "Riavvio processo")
                    Aggiorna_stato()
                    Exit Sub
                End If
                If ListBox1.Items.Count > 0 Then
                    ToolStripStatusLabel1.Text = "Lista directory completata."
                Else
                    ToolStripStatusLabel1.Text = "Lista directory vuota."
                End If

                ' FormatNumber uses the current culture. For example, 5,368,709,120 free bytes
                ' gives "5.00 GB (5,120.000 MB)". This line reads cdrive as last assigned, before
                ' the refresh below.
                LeggendaMatrice(2) = "Spazio disponibile destinazione:----------  " & FormatNumber(cdrive.TotalFreeSpace / 1024 ^ 3, 2) & " GB     (" & FormatNumber(cdrive.TotalFreeSpace / 1024 ^ 2, 3) & " MB)     (" & FormatNumber(cdrive.TotalFreeSpace, 0) & " byte)"
                LeggendaMatrice(3) = "Dimensioni da copiare:------------------------  " & FormatNumber(numByte / 1024 ^ 3, 2) & " GB     (" & FormatNumber(numByte / 1024 ^ 2, 3) & " MB)     (" & FormatNumber(numByte, 0) & " byte)"
                Dim Spaziorimasto As Long
                cdrive = My.Computer.FileSystem.GetDriveInfo(PathDestinazione)
                ' A negative result means the listed files do not fit. For example, 1,000,000,000
                ' free minus 1,200,000,000 to copy gives -200,000,000, which triggers the message
                ' and a reset.
                Spaziorimasto = cdrive.TotalFreeSpace - numByte
                LeggendaMatrice(4) = "Spazio rimanente destinazione:-----------  " & FormatNumber(Spaziorimasto / 1024 ^ 3, 2) & " GB     (" & FormatNumber(Spaziorimasto / 1024 ^ 2, 3) & " MB)     (" & FormatNumber(Spaziorimasto, 0) & " byte)"
                If Spaziorimasto < 0 Then
                    MsgBox("La destinazione selezionata non ha spazio sufficiente per l'operazione di copia.", MsgBoxStyle.Critical, "Spazio insufficiente")
                    Aggiorna_stato()
                End If
                VisuaLeggenda()
            End If
            ' A nonzero Count converts to True, so backup is enabled whenever at least one folder
            ' is listed.
            If ListBox1.Items.Count Then
                Backup.Enabled = True
                BackupToolStripMenuItem1.Enabled = True
            Else
                Backup.Enabled = False
                BackupToolStripMenuItem1.Enabled = False
            End If
            ' The destination tree is hidden while sources are listed, so the destination cannot
            ' change under the list; Aggiorna_stato shows it again.
            If ListBox1.Items.Count > 0 Then
                TreeView2.Hide()
            Else
                TreeView2.Show()
            End If
            TreeView2.Enabled = True
            TreeView1.Enabled = True
            Stop_Lista.Enabled = False
            StopListaToolStripMenuItem.Enabled = False
            AggiornaToolStripMenuItem1.Enabled = True
            Aggiorna.Enabled = True
        End If
    End Sub

    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        ' With more than one root node, AfterSelect already handles the click; the click handler
        ' acts only when the tree holds a single drive.
        If TreeView1.Nodes.Count > 1 Then Return
        If Not ControlloDriver(e.Node, TreeView1) Then
            Exit Sub
        End If


        aggListView(e.Node)

    End Sub

    ''' <summary>
    ''' Same single-drive rule as TreeView1_NodeMouseClick, for the destination tree.
    ''' </summary>
    Private Sub TreeView2_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView2.NodeMouseClick
        If TreeView2.Nodes.Count > 1 Then Return
        If Not ControlloDriver(e.Node, TreeView2) Then
            Exit Sub
        End If

        CaricaInfo(e.Node)

    End Sub

    Private Sub TreeView2_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView2.AfterSelect
        ' Selections made in code, such as in LoadTreeView2 and ControlloDriver, arrive as Unknown
        ' and do not re-run CaricaInfo.
        If e.Action = TreeViewAction.Unknown Then Return

        If Not ControlloDriver(e.Node, TreeView2) Then
            Exit Sub
        End If

        CaricaInfo(e.Node)

    End Sub

    ''' <summary>
    ''' Selections made in code are ignored here too, so ControlloDriver's reselection does not
    ''' loop.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If e.Action = TreeViewAction.Unknown Then Return
        If Not ControlloDriver(e.Node, TreeView1) Then
            Exit Sub
        End If

        aggListView(e.Node)

    End Sub

    ''' <summary>
    ''' Returns whether the drive holding the node is ready. When it is not, the source tree
    ''' unchecks the node and shows the system drive again, and the destination tree clears the
    ''' destination and both lists and selects its first drive. NodoSelect is updated in both cases.
    ''' </summary>
    Private Function ControlloDriver(ByVal Nodo As System.Windows.Forms.TreeNode, ByVal TreeViewN As System.Windows.Forms.TreeView) As Boolean
        Dim Drive As DriveInfo = My.Computer.FileSystem.GetDriveInfo(Nodo.Name)
        Dim SNodo As TreeNode
        If Not Drive.IsReady Then
            MsgBox("Attenzione la periferica selezionata " & "''" & Drive.Name & "'' " & "non è pronta." & Chr(13) & "Ritentare.", MsgBoxStyle.Critical, "Periferica non pronta")
            If TreeView1 Is TreeViewN Then
                Label4.Text = "Sorgente:  " & Nodo.Name
                Nodo.Checked = False
                ListView1.Items.Clear()
                SNodo = TreeView1.Nodes(TreeView1.Nodes.IndexOfKey(DriveSistema))
                TreeView1.SelectedNode = SNodo
                aggListView(SNodo)
            End If

            If TreeView2 Is TreeViewN Then
                PathDestinazione = ""
                ListBox1.Items.Clear() : ListBox2.Items.Clear()
                SNodo = TreeView2.Nodes(0)
                TreeView2.SelectedNode = SNodo
                TreeView1.Enabled = True
            End If
            ' Setting Checked and SelectedNode above raises events marked Unknown, which the
            ' handlers skip.
            ControlloDriver = False
        Else
            ControlloDriver = True
        End If
        NodoSelect = Nodo.Name
    End Function

    ''' <summary>
    ''' Fills ListBox1 with the source folders saved in an existing backup's list file. A
    ''' destination that is a bare drive root, such as "E:\", has none. For "E:\Arch\Backup_2\Docs\"
    ''' the split gives "E:", "Arch", "Backup_2", "Docs" and "". At i = 2 the prefix
    ''' "E:\Arch\Backup_2\" gets "$ListBackup$\$$LisDir$$.list" appended. The loop stops at Count -
    ''' 2 to skip the empty piece after the trailing backslash.
    ''' </summary>
    Private Sub VisuaPathSorgent()

        If PathDestinazione.Length = 3 Then
            ListBox1.Items.Clear()
            Label3.Text = "Lista directory sorgente:"
            Exit Sub
        Else
            ListBox1.Items.Clear()
            Dim ParentNom As String = ""
            Dim PosBackup As Integer

            If PathDestinazione.Length > 3 Then
                Dim DestOutp() As String = PathDestinazione.Split("\")
                For i As Integer = 0 To DestOutp.Count - 2
                    ParentNom = ParentNom & DestOutp(i) & "\"
                    PosBackup = DestOutp(i).IndexOf("Backup_")
                    If PosBackup > -1 Then
                        PO = ParentNom
                        ParentNom = ParentNom & Cartella_ListBackup & NamefileList
                        Exit For
                    End If
                Next
            Else
                ' A path shorter than 3 characters is used as is; File.Exists is then False.
                ParentNom = PathDestinazione
            End If

            ' If no component contains "Backup_", ParentNom is the folder path itself, File.Exists
            ' is False, and the list is cleared.
            If File.Exists(ParentNom) Then
                ToolStripStatusLabel1.Text = "Attendere caricamento della lista directory..........."
                TreeView1.Enabled = False
                ToolStrip1.Enabled = False
                Menu1.Enabled = False
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Style = ProgressBarStyle.Marquee

                ' Leggiamo il file di testo.
                Dim reader As IO.TextReader = IO.File.OpenText(ParentNom)

                ' The first two lines are the date and the backup folder written by SaveList. Only
                ' later lines holding a rooted path are loaded as sources.
                Dim Data As String = reader.ReadLine    'Data
                Dim PadreDest As String = reader.ReadLine   'Padre
                Dim PartiPadre() As String = PadreDest.Split("\")
                Dim DatoBac As String = ""
                ' recuperiamo l'informazione creata da CreaDir.
                For i As Integer = 0 To PartiPadre.Count - 2
                    DatoBac = PartiPadre(i).IndexOf("Backup_")
                    If DatoBac > -1 Then
                        DatoBac = PartiPadre(i)
                    End If
                Next

                ' Leggiamo ogni riga del file fino a quando non si trova una linea vuota.
                ' Questa è la parte strutturale del codice che crea un ciclo fin quando 
                ' il file che viene aperto non risulta vuoto, continua a creare righe.

                TreeView2.Enabled = False
                ' Peek returns -1 at end of file; every remaining line is read.
                While reader.Peek() >= 0
                    My.Application.DoEvents()
                    Dim line As String = reader.ReadLine
                    If Path.IsPathRooted(line) Then
                        ListBox1.Items.Add(line)
                    End If
                End While
                TreeView2.Enabled = True
                TreeView1.Enabled = True
                ToolStripStatusLabel1.Text = "Pronto."
                reader.Close()
                ToolStripProgressBar1.Style = ProgressBarStyle.Blocks
                ToolStripProgressBar1.Visible = False
                ToolStrip1.Enabled = True
                Menu1.Enabled = True


                ' The label shows the backup folder's name and the date line written by SaveList.
                Label3.Text = "Lista directory sorgente del  " & DatoBac & "  " & Data
            Else
                Label3.Text = "Lista directory sorgente:"
                ListBox1.Items.Clear()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs when a destination is selected. It stores the path, derives PathDirBackup_n, loads any
    ''' saved source list and shows free space. If the path lies inside a backup with a list file,
    ''' import and view are enabled, the source tree is locked, and PathDestinazione is cut to its
    ''' first two components. Any exception ends the method with no message.
    ''' </summary>
    Private Sub CaricaInfo(ByVal e As System.Windows.Forms.TreeNode)
        Try


            ToolStripStatusLabel1.Text = "Pronto."
            Dim Name As String = e.Name
            ' PathDestinazione is set before VisuaPathSorgent, which reads it.
            PathDestinazione = Name

            ' effettuo la ricerca del nome della directory che ha il backup.
            Dim ParentNom As String = ""
            ' Same prefix search as VisuaPathSorgent. The stored prefix ends just after the
            ' "Backup_" component, or is the whole rebuilt path when none matches.
            If PathDestinazione.Length > 3 Then
                Dim DestOutp() As String = PathDestinazione.Split("\")
                For i As Integer = 0 To DestOutp.Count - 2
                    ParentNom = ParentNom & DestOutp(i) & "\"
                    Dim PosBackup As Integer = DestOutp(i).IndexOf("Backup_")
                    If PosBackup > -1 Then
                        Exit For
                    End If
                Next
            Else
                ParentNom = PathDestinazione
            End If

            ' MODIFICA 26/4/2009
            PathDirBackup_n = ParentNom

            VisuaPathSorgent()

            ' utilizza la cartella selezionata dall'utente.
            ' pulisce la listBox e fa la somma dello spazio libero
            ListBox2.Items.Clear()
            ' All legend slots are cleared before slot 2 and slot 1 are written for the new
            ' destination.
            Array.Clear(LeggendaMatrice, 0, 6)
            cdrive = My.Computer.FileSystem.GetDriveInfo(PathDestinazione)
            LeggendaMatrice(2) = "Spazio disponibile destinazione:----------  " & FormatNumber(cdrive.TotalFreeSpace / 1024 ^ 3, 2) & " GB     (" & FormatNumber(cdrive.TotalFreeSpace / 1024 ^ 2, 3) & " MB)     (" & FormatNumber(cdrive.TotalFreeSpace, 0) & " byte)"
            Dim PathDestinazioneBKL As String = ""
            Dim ParentNomBKL As String = ""
            ' Repeats the search, keeping both the backup folder (PathDestinazioneBKL) and its
            ' list file path.
            If PathDestinazione.Length > 3 Then
                Dim DestOutp() As String = PathDestinazione.Split("\")
                For i As Integer = 0 To DestOutp.Count - 2
                    ParentNomBKL = ParentNomBKL & DestOutp(i) & "\"
                    Dim PosBackup As Integer = DestOutp(i).IndexOf("Backup_")
                    If PosBackup > -1 Then
                        PathDestinazioneBKL = ParentNomBKL
                        ParentNomBKL = ParentNomBKL & Cartella_ListBackup & NamefileList
                        Exit For
                    End If
                Next
            Else
                ParentNomBKL = PathDestinazione
            End If

            If File.Exists(ParentNomBKL) Then
                Importa_Lista.Enabled = True
                Visua_Lista.Enabled = True
                ImportaListaToolStripMenuItem1.Enabled = True
                VisualizzaListaToolStripMenuItem1.Enabled = True
                TreeView1.Enabled = False
                ' The legend shows the backup folder and notes that it is only for updates.
                LeggendaMatrice(1) = "Destinazione selezionata:--------------------  " & PathDestinazioneBKL & "   SOLO PER AGGIORNAMENTO  "
                Dim DestOutp As String() = PathDestinazione.Split("\")
                ' For example, "E:\Backup_1\Docs\" becomes "E:\Backup_1\".
                PathDestinazione = DestOutp(0) & "\" & DestOutp(1) & "\"
            Else
                Importa_Lista.Enabled = False
                Visua_Lista.Enabled = False
                ImportaListaToolStripMenuItem1.Enabled = False
                VisualizzaListaToolStripMenuItem1.Enabled = False
                TreeView1.Enabled = True
                LeggendaMatrice(1) = "Destinazione selezionata:--------------------  " & PathDestinazione

            End If

            VisuaLeggenda()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the name column (0) and the last-write date column (4) sort. Assigning
    ''' ListViewItemSorter re-sorts the items at once.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        If e.Column = 0 Then
            ListView1.ListViewItemSorter = New OrdinamentoTesto(e.Column)
        End If

        If e.Column = 4 Then
            ListView1.ListViewItemSorter = New ListViewSort_Data_Ultima_Modifica(e.Column)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when F2 exists and both files show the same last-write time at minute
    ''' precision, as short date plus "/" plus short time; BackupFiles and ImportLista then treat
    ''' the file as unchanged. Sizes are not compared. For example, 10:15:20 and 10:15:55 on the
    ''' same day both format as ".../10:15", giving True. A missing F2 gives False, so the file is
    ''' copied.
    ''' </summary>
    Private Function FileCompare(ByVal F1 As String, ByVal F2 As String) As Boolean
        Dim CambiataData1 As String
        Dim CambiataData2 As String
        Dim File1 As New FileInfo(F1)
        Dim File2 As New FileInfo(F2)

        If Not File2.Exists Then Return False      ' Se il file non c'è ampiamente confermato

        CambiataData1 = FormatDateTime(File1.LastWriteTime, DateFormat.ShortDate)
        CambiataData1 = CambiataData1 & "/" & FormatDateTime(File1.LastWriteTime, DateFormat.ShortTime)

        CambiataData2 = FormatDateTime(File2.LastWriteTime, DateFormat.ShortDate)
        CambiataData2 = CambiataData2 & "/" & FormatDateTime(File2.LastWriteTime, DateFormat.ShortTime)

        If CambiataData1 = CambiataData2 Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Copies the top-level files of every listed folder into the backup folder. It keeps the path
    ''' below the drive root, so "C:\Docs\a.txt" goes to "E:\Backup_3\Docs\a.txt". Only files
    ''' FileCompare reports as different are copied. Each result is logged to Lista_Files.txt. A new
    ''' backup then gets its list file from SaveList; the method reports the elapsed time and asks
    ''' whether to exit.
    ''' </summary>
    Private Sub BackupFiles(ByVal SorgenteArray As Windows.Forms.ListBox, ByVal Destination As String)
        Dim Tempo As String
        Dim PathListaFiles As String

        ' Importa_Lista is still enabled when the destination holds a backup that ImportLista has
        ' not yet checked. ImportLista disables it, so an update run passes.
        If Importa_Lista.Enabled Then
            MsgBox("Esiste già un Backup in questa directory: " & Destination & Chr(13) & "Utilizzarla solo per l'aggiornamento." & Chr(13) & "Se è un nuovo Backup che si sta creando, selezionare una differente destinazione.", MsgBoxStyle.Exclamation, "Attenzione Backup esistente")
            Exit Sub
        End If

        Label1.Text = "Directory   "
        Label2.Text = "Files       "
        ListView1.Items.Clear()

        If SorgenteArray.Items.Count > 0 Then
            If SorgenteArray.Items(0) = "Non esiste files nuovo o modificato da copiare." Then
                Exit Sub
            End If
        End If

        ' With nothing listed there is nothing to copy.
        If SorgenteArray.Items.Count = 0 Then
            MsgBox("Attenzione, non è stata selezionata nessuna Directory Sorgente.", MsgBoxStyle.Information, "Backup Files")
            Exit Sub

        End If
        Chiudi.Enabled = True

        Stop_Lista.Enabled = False
        Aggiorna.Enabled = False
        Backup.Enabled = False
        Importa_Lista.Enabled = False
        Visua_Lista.Enabled = False
        Menu1.Enabled = False
        Dim Resp As MsgBoxResult
        ' On Cancel, Aggiorna_stato resets the form and the toolbar and menu are re-enabled.
        Resp = MsgBox("Sicuri di voler effettuare ora il Backup?.", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Attenzione avvio Backup")

        If Resp = MsgBoxResult.Cancel Then
            ' rilascio i comandi.
            Aggiorna_stato()
            ToolStrip1.Enabled = True
            Menu1.Enabled = True
            Exit Sub
        End If
        Dim ParentDest As String = ""
        Dim ParentNomBKL As String = Destination & Cartella_ListBackup & NamefileList

        ' A destination that already holds a list file was set by ImportLista from the list's
        ' second line, so the copy goes into that existing Backup_n. Otherwise CreateDir makes the
        ' next Backup_n and returns it with a trailing backslash.
        If File.Exists(ParentNomBKL) Then
            ParentDest = Destination
        Else
            ParentDest = CreateDir(Destination)
        End If

        TreeView1.Enabled = False
        TreeView2.Enabled = False

        PathListaFiles = ParentDest & Cartella_ListBackup & Lista_Files

        ' creazione dell'intestazione
        Dim writer2 As IO.TextWriter = IO.File.CreateText(PathListaFiles)
        writer2.WriteLine()
        writer2.WriteLine("Elenco lista files del " & Date.Now)
        writer2.WriteLine("//////////////////////////////////////////////////////////")
        writer2.WriteLine()
        writer2.WriteLine("Destinazione dei file in: " & ParentDest)
        writer2.WriteLine()
        writer2.WriteLine("//////////////////////////////////////////////////////////")
        writer2.WriteLine()
        writer2.WriteLine()

        Dim NumFilesProcess As Long = 0
        LeggendaMatrice(5) = "File copiati:------------------------------------------  " & "Processo in corso attendere......"
        VisuaLeggenda()
        ProgressBar1.Minimum = 0   ' indica l'inizio del conteggio della barra (0)
        ' The upper bar advances once per source folder; the lower bar is reset for each folder to
        ' its file count.
        ProgressBar1.Maximum = SorgenteArray.Items.Count ' Calcola la somma totale delle directory sorgenti da elaborare.
        ProgressBar1.Value = 0     ' indica il valore attuale che la ProgressBar sta rappresentando
        ProgressBar1.Step = 1      ' indica di quanto verra' incrementata la barra
        ProgressBar2.Minimum = 0   ' indica l'inizio del conteggio della barra (0)
        ProgressBar2.Step = 1      ' indica di quanto verra' incrementata la barra
        Dim totalFileLengthCopied As Long = 0
        Dim Tim As Integer

        ToolStripStatusLabel1.Text = "Backup in corso....................."
        Tim = My.Computer.Clock.TickCount
        FlagOut = False
        For Each dir As Object In SorgenteArray.Items
            Try

                ProgressBar1.PerformStep()
                ' A folder that cannot be listed raises here; the outer Catch logs it and the loop
                ' moves on.
                ProgressBar2.Maximum = My.Computer.FileSystem.GetFiles(dir).Count
                ProgressBar2.Value = 0 ' resetto la barra inferiore 
                Dim TotalLenghtFilesCopied As Long = 0
                For Each file As String In My.Computer.FileSystem.GetFiles(dir)
                    ProgressBar2.PerformStep()
                    ' For example, 3 of 8 files gives 37.5, which converts to a Long as 38. A
                    ' folder with no files never enters this loop, so Maximum is not 0 here.
                    Dim Percentinf As Long = ProgressBar2.Value * 100 / ProgressBar2.Maximum
                    Label2.Text = "Files    " & Percentinf.ToString & "% Completato"
                    ' The destination is ParentDest plus the source path without its root.
                    If Not FileCompare(file, ParentDest & file.Substring(Path.GetPathRoot(file).Length)) Then
                        Try
                            Dim F As New System.IO.FileInfo(file)
                            ' The size is added before the copy is tried.
                            TotalLenghtFilesCopied = TotalLenghtFilesCopied + F.Length
                            My.Computer.FileSystem.CopyFile(file, ParentDest & file.Substring(Path.GetPathRoot(file).Length), True)
                            NumFilesProcess = NumFilesProcess + 1
                            ' LastIndexOfAny treats "\" as a one-character array, so the status
                            ' shows only the file name.
                            ToolStripStatusLabel1.Text = "Files in destinazione: " & file.Substring(file.LastIndexOfAny("\") + 1)

                            writer2.WriteLine(ParentDest & file.Substring(Path.GetPathRoot(file).Length) & "  >>OK Copiato in destinazione.")

                        Catch
                            writer2.WriteLine(ParentDest & file.Substring(Path.GetPathRoot(file).Length) & "  >>ERRORE  Non copiato in destinazione.")
                        End Try
                    End If
                    ' DoEvents lets WndProc and Form1_Closing run mid-copy; either may set
                    ' FlagOut.
                    My.Application.DoEvents()
                    If FlagOut Then Exit For
                Next

                totalFileLengthCopied = totalFileLengthCopied + TotalLenghtFilesCopied
                My.Application.DoEvents()
            Catch
                writer2.WriteLine(dir + "  >>ERRORE  Non copiato dalla sorgente.")
                My.Application.DoEvents()
            End Try
            Dim Percnt As Long = ProgressBar1.Value * 100 / ProgressBar1.Maximum
            Label1.Text = "Directory   " & Percnt.ToString & "% Completato"
            My.Application.DoEvents()
            If FlagOut Then Exit For
        Next
        ' A stopped run closes the log and returns before SaveList, leaving a Backup_n folder
        ' without a list file; CreateDir removes such folders on the next new backup.
        If FlagOut Then
            writer2.Close()
            Exit Sub
        End If
        ' A digit count of -1 means FormatNumber uses the default number of decimals.
        LeggendaMatrice(3) = "Dimensioni copiati:-------------------------------  " & FormatNumber(totalFileLengthCopied / 1024 ^ 3, 2) & " GB     (" & FormatNumber(totalFileLengthCopied / 1024 ^ 2, -1) & " MB)     (" & FormatNumber(totalFileLengthCopied, 0) & " byte)"
        LeggendaMatrice(5) = "File copiati:------------------------------------------  " & NumFilesProcess.ToString
        VisuaLeggenda()
        writer2.WriteLine("---------------------------------------------------------------------")
        writer2.WriteLine()
        writer2.WriteLine(LeggendaMatrice(3))
        writer2.WriteLine(LeggendaMatrice(5))
        ToolStripStatusLabel1.Text = "Processo Backup terminato."
        writer2.Close()
        Try
            ' Sound files are optional; a missing file or playback error is ignored. Load reads the
            ' file here, as Mono's Play would only on another thread, out of this Try.
            MessageSound.SoundLocation = Directory_Corrente & "\Sound\NewMessage.wav"
            ' Load reads the file here, inside this Try, so a missing or unreadable file is
            ' caught.
            MessageSound.Load()
            MessageSound.Play()
        Catch
        End Try
        ' SaveList writes nothing when the list already exists, so an update run keeps the
        ' original list.
        SaveList(ParentDest)

        ' rilascio i comandi.
        Chiudi.Enabled = True
        Aggiorna.Enabled = True
        Menu1.Enabled = True

        ' per forzare a interrompere i duplicati file backup.
        Backup.Enabled = False
        BackupToolStripMenuItem1.Enabled = False

        Dim TIM1 As Integer
        Dim TTot As Double
        TIM1 = My.Computer.Clock.TickCount
        ' For example, 3725 seconds gives OraCl = 1, MinCl = floor(125 / 60) = 2 and SecndCl = 5,
        ' shown as "1 ora 2 minuti 5 secondi."
        TTot = (TIM1 - Tim) / 1000
        Dim OraCl As Long
        Dim MinCl As Long
        Dim SecndCl As Long
        Dim OraPlus As String = ""

        OraCl = Math.Floor(TTot / 3600)
        MinCl = Math.Floor((TTot - (OraCl * 3600)) / 60)
        SecndCl = TTot Mod 60
        ' The plural " ore " is used only above one hour.
        If OraCl > 1 Then
            OraPlus = " ore "
        Else
            OraPlus = " ora "
        End If
        If MinCl > 0 Then
            Tempo = MinCl.ToString & " minuti " & SecndCl.ToString & " secondi."
        Else
            Tempo = SecndCl.ToString & " secondi."
        End If
        If OraCl > 0 Then
            Tempo = OraCl.ToString & OraPlus & MinCl.ToString & " minuti " & SecndCl.ToString() & " secondi."
        End If

        Dim Response As MsgBoxResult = MsgBox("Il programma ha completato l'operazione di copia in " & ParentDest & "." & Chr(13) & "Tempo trascorso per la copia  " & Tempo & Chr(13) & Chr(13) & "Uscire dal programma?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Operazione copia completata")
        ' Interrogo l'utente se chiudere o meno il programma.
        Select Case Response
            ' No resets the form for a new operation; Yes closes it, which goes through
            ' Form1_Closing.
            Case MsgBoxResult.No
                Aggiorna_stato()
            Case MsgBoxResult.Yes
                Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Writes the backup's hidden list file: first a "-------- il " line with the date, then the
    ''' backup folder, then each ListBox1 path. VisuaPathSorgent and ImportLista read this format
    ''' back. An existing file is never overwritten here.
    ''' </summary>
    Private Sub SaveList(ByVal dPath As String)
        Dim FlnameList As String = dPath & Cartella_ListBackup & NamefileList
        If File.Exists(FlnameList) Then Exit Sub

        ' creo il file .list e l'inserimento delle righe.
        Dim LineList As String
        Dim writer As IO.TextWriter = IO.File.CreateText(FlnameList)
        writer.WriteLine("-------- il " & Date.Now)
        writer.WriteLine(dPath)
        For Index As Integer = 0 To ListBox1.Items.Count - 1
            LineList = ListBox1.Items(Index)
            writer.WriteLine(LineList)
        Next

        SetAttr(FlnameList, vbHidden)
        writer.Close()
    End Sub

    ''' <summary>
    ''' Collects directory paths in DirectList across calls. A line containing the "-------- il "
    ''' marker is stored first. On the next call PathDirBackup_n is stored instead of the argument.
    ''' Later calls add the path if it is absent, then every subfolder recursively, each with a
    ''' trailing backslash. Once more than one entry exists, paths that do not exist are ignored.
    ''' </summary>
    Public Function LeggiCartelle(ByVal Path As String) As Array
        ' The marker line, the list's first line, is always appended as is.
        If Path.IndexOf("-------- il ") > -1 Then
            ReDim Preserve DirectList(DirectoryCount)
            DirectList(DirectoryCount) = Path
            DirectoryCount = DirectoryCount + 1
            Return DirectList
        End If
        ' Once more than one entry exists, lines naming vanished folders add nothing, which drops
        ' them from the refreshed list.
        If DirectoryCount > 1 Then
            If Not Directory.Exists(Path) Then Return DirectList
        End If
        ' The second call handles the list's second line, the backup folder, and PathDirBackup_n
        ' is stored in its place.
        If DirectoryCount = 1 Then
            ReDim Preserve DirectList(DirectoryCount)
            DirectList(DirectoryCount) = PathDirBackup_n
            DirectoryCount = DirectoryCount + 1
        Else
            ' The path is stored only if absent. A subfolder added by the loop below is then not
            ' added again when its recursive call arrives.
            Dim Caric As Integer = Array.IndexOf(DirectList, Path)
            If Caric = -1 Then
                ReDim Preserve DirectList(DirectoryCount)
                DirectList(DirectoryCount) = Path
                DirectoryCount = DirectoryCount + 1
            End If

            ' qui inseriamo il caricamento delle cartelle

            For Each foundDirectory As String In My.Computer.FileSystem.GetDirectories(Path)
                Try
                    ReDim Preserve DirectList(DirectoryCount)
                    DirectList(DirectoryCount) = foundDirectory & "\"
                    DirectoryCount = DirectoryCount + 1
                    ' The recursion adds every deeper folder; folders that throw are skipped by
                    ' the Catch.
                    LeggiCartelle(foundDirectory & "\")
                    My.Application.DoEvents()
                Catch
                End Try
            Next
        End If

        ' This guarantees callers a non-empty array.
        If DirectoryCount = 0 Then
            ReDim DirectList(0)
            DirectList(0) = ""
        End If
        Return DirectList

    End Function

    ''' <summary>
    ''' Refreshes the list file of a backup: its lines go to LeggiCartelle in order, so a folder
    ''' made since in a listed folder enters the list and one that is gone leaves it. The result is
    ''' written back in the same format, each path once, and the file stays hidden as SaveList
    ''' leaves it.
    ''' </summary>
    Private Sub NewDirectory(ByVal FlnameList As String)
        ' Resets the shared accumulator so this file's lines build the list from scratch.
        DirectoryCount = 0
        DirectList = Nothing
        For Each LineList As String In File.ReadAllLines(FlnameList)
            LeggiCartelle(LineList)
        Next

        ' Windows refuses to overwrite a hidden file, so the attribute is cleared first.
        SetAttr(FlnameList, vbNormal)
        Dim writer As IO.TextWriter = IO.File.CreateText(FlnameList)
        ' Distinct drops repeats, such as a folder listed in the file that was also found under
        ' its listed parent.
        For Each LineList As String In DirectList.Distinct()
            writer.WriteLine(LineList)
        Next
        writer.Close()
        SetAttr(FlnameList, vbHidden)
    End Sub

    ''' <summary>
    ''' Checks an existing backup for work to do. It refreshes the list file, reads the date and
    ''' backup folder from its first two lines, and checks every listed folder's top-level files
    ''' with FileCompare against their copies. Each folder with differing files is added to ListBox1
    ''' once, and their sizes go into numByte. The legend and a sound report the outcome; Backup is
    ''' enabled only when files are found.
    ''' </summary>
    Private Sub ImportLista()

        ToolStrip1.Enabled = False
        Menu1.Enabled = False
        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        Dim FileLista As String = ""
        Dim PosBackup As Integer
        ' Same prefix search as VisuaPathSorgent, built on PathDirBackup_n, to locate the list
        ' file.
        If PathDirBackup_n.Length > 3 Then
            Dim DestOutp() As String = PathDirBackup_n.Split("\")
            For i As Integer = 0 To DestOutp.Count - 2
                FileLista = FileLista & DestOutp(i) & "\"
                PosBackup = DestOutp(i).IndexOf("Backup_")
                If PosBackup > -1 Then
                    FileLista = FileLista & Cartella_ListBackup & NamefileList
                    Exit For
                End If
            Next
        Else
            FileLista = PathDirBackup_n
        End If

        Dim TotalFilesCopy As Long = 0          'Numero totale files da copiare.
        Dim totalFileLength As Long = 0         'Dimensione totale file di nuovo o modificati da copiare
        Dim CambDataPath As String = ""
        ListBox1.Items.Clear()
        Dim StrLine As String = ""
        If File.Exists(FileLista) Then

            TreeView1.Enabled = False
            TreeView2.Enabled = False

            ToolStripStatusLabel1.Text = "Controllo se esistono nuovi files o modificati.   Attendere........"
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Style = ProgressBarStyle.Marquee
            LeggendaMatrice(3) = "Attendere caricamento della lista................."
            VisuaLeggenda()
            ' NewDirectory rewrites the list before it is read, so new folders are checked and
            ' vanished ones skipped.
            NewDirectory(FileLista)

            If File.Exists(FileLista) Then

                ' Leggiamo il file di testo.
                Dim reader As IO.TextReader = IO.File.OpenText(FileLista)
                Dim Data As String = reader.ReadLine    'Data
                ' The second line is the Backup_n folder. BackupFiles later finds its list file
                ' there and copies into it rather than making a new folder.
                PathDestinazione = reader.ReadLine   'Padre

                ' Leggiamo ogni riga del file fino a quando non si trova una linea vuota.
                ' Questa è la parte strutturale del codice che crea un ciclo fin quando 
                ' il file che viene aperto non risulta vuoto, continua a creare righe.
                While reader.Peek() >= 0
                    StrLine = reader.ReadLine
                    Try

                        ' Rilevamento se le Directory hanno la stessa traccia sul disco dobbiamo verificare 
                        ' se siamo in presenza di un cdrom e quale.

                        If Not Directory.Exists(Path.GetPathRoot(StrLine)) Then
                            My.Application.DoEvents()
                            ListBox1.Items.Add(StrLine & "<---La Directory sorgente è di un dispositivo esterno. ")
                        Else
                            ' verifica se ha file nuovi o modificati
                            For Each File As String In My.Computer.FileSystem.GetFiles(StrLine)
                                My.Application.DoEvents()
                                Dim newFileName As String
                                newFileName = PathDestinazione & File.Substring(Path.GetPathRoot(File).Length)
                                If Not FileCompare(File, newFileName) Then
                                    '****** Conteggio della dimensione del file non copiato
                                    Dim F As New System.IO.FileInfo(File)
                                    numByte = numByte + F.Length
                                    TotalFilesCopy = TotalFilesCopy + 1
                                    ' CambDataPath remembers the folder so it is added once after
                                    ' its files are checked; it is cleared at the end of each
                                    ' line.
                                    CambDataPath = StrLine
                                End If
                            Next
                        End If

                    Catch
                        My.Application.DoEvents()
                        ' A folder that cannot be read is listed with a note, and checking goes on
                        ' with the next line.
                        ListBox1.Items.Add(StrLine & " ---> Impossibile accedere alla Directory")
                    End Try
                    ' numByte is not reset here, so the total includes anything counted earlier.
                    totalFileLength = numByte
                    If CambDataPath.Length > 0 Then
                        ListBox1.Items.Add(CambDataPath)
                    End If
                    ' Past nine entries the list scrolls to the newest one.
                    If ListBox1.Items.Count > 9 Then
                        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
                    End If
                    CambDataPath = ""
                End While
                reader.Close()
                ToolStripStatusLabel1.Text = "Controllo completato"
            End If
            ToolStripProgressBar1.Style = ProgressBarStyle.Blocks
            ToolStripProgressBar1.Visible = False

            LeggendaMatrice(1) = "Destinazione selezionata:--------------------  " & PathDestinazione
            cdrive = My.Computer.FileSystem.GetDriveInfo(PathDestinazione)
            LeggendaMatrice(2) = "Spazio disponibile destinazione:----------  " & FormatNumber(cdrive.TotalFreeSpace / 1024 ^ 3, 2) & " GB     (" & FormatNumber(cdrive.TotalFreeSpace / 1024 ^ 2, 3) & " MB)     (" & FormatNumber(cdrive.TotalFreeSpace, 0) & " byte)"
            Dim Spaziorimasto As Long
            Spaziorimasto = cdrive.TotalFreeSpace - totalFileLength
            LeggendaMatrice(4) = "Spazio rimanente destinazione:-----------  " & FormatNumber(Spaziorimasto / 1024 ^ 3, 2) & " GB     (" & FormatNumber(Spaziorimasto / 1024 ^ 2, 3) & " MB)     (" & FormatNumber(Spaziorimasto, 0) & " byte)"
            LeggendaMatrice(3) = "Dimensioni da copiare:------------------------  " & FormatNumber(numByte / 1024 ^ 3, 2) & " GB     (" & FormatNumber(numByte / 1024 ^ 2, 3) & " MB)     (" & FormatNumber(numByte, 0) & " byte)"
            LeggendaMatrice(5) = "File da copiare:------------------------------------  " & TotalFilesCopy.ToString
            VisuaLeggenda()
            If File.Exists(FileLista) Then
                If TotalFilesCopy = 0 Then
                    ' These entries are messages, not paths; Form1_Closing checks for the first
                    ' one.
                    ListBox1.Items.Add("Il controllo è stato eseguito nessun file nuovo o modificato da copiare.")
                    ListBox1.Items.Add("Aggiornare lo stato del programma")
                    Try
                        MessageSound.SoundLocation = Directory_Corrente & "\Sound\Speech Off.wav"
                        MessageSound.Load()
                        MessageSound.Play()
                    Catch
                    End Try

                Else
                    Try
                        MessageSound.SoundLocation = Directory_Corrente & "\Sound\Speech On.wav"
                        MessageSound.Load()
                        MessageSound.Play()
                    Catch
                    End Try
                End If
            Else
                Aggiorna_stato()
            End If
        End If
        ' A nonzero count converts to True and enables Backup.
        If TotalFilesCopy Then
            Backup.Enabled = True
            BackupToolStripMenuItem1.Enabled = True
        Else
            Backup.Enabled = False
            BackupToolStripMenuItem1.Enabled = False
        End If
        ' Disabling import also lets BackupFiles past its existing-backup check.
        Importa_Lista.Enabled = False
        ImportaListaToolStripMenuItem1.Enabled = False
        Menu1.Enabled = True
        ToolStrip1.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds ListBox2 from the slots that are not Nothing, in index order.
    ''' </summary>
    Private Sub VisuaLeggenda()
        ListBox2.Items.Clear()
        Dim Textd As String
        For Each Textd In LeggendaMatrice
            If Not Textd Is Nothing Then
                ListBox2.Items.Add(Textd)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Focuses the tree on the chosen tab, matched by the page's Name.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        Select Case TabControl1.SelectedTab.Name
            Case "TabPage2"
                TreeView2.Focus()
            Case "TabPage1"
                TreeView1.Focus()
        End Select
    End Sub

    Private Sub Aggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aggiorna.Click
        Aggiorna_stato()
    End Sub

    Private Sub Backup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Backup.Click
        BackupFiles(ListBox1, PathDestinazione)
    End Sub

    Private Sub Importa_Lista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Importa_Lista.Click
        ImportLista()
    End Sub

    ''' <summary>
    ''' Opens the latest copy log of the backup found through PathDirBackup_n, using the same prefix
    ''' search but with Lista_Files.
    ''' </summary>
    Private Sub VisuaLista()

        Dim ParentNom As String = ""
        Dim PosBackup As Integer
        If PathDirBackup_n.Length > 3 Then
            Dim DestOutp() As String = PathDirBackup_n.Split("\")
            For i As Integer = 0 To DestOutp.Count - 2
                ParentNom = ParentNom & DestOutp(i) & "\"
                PosBackup = DestOutp(i).IndexOf("Backup_")
                If PosBackup > -1 Then
                    ParentNom = ParentNom & Cartella_ListBackup & Lista_Files
                    Exit For
                End If
            Next
        Else
            ParentNom = PathDirBackup_n
        End If

        If File.Exists(ParentNom) Then
            ApriFile(ParentNom)
        End If
    End Sub

    ''' <summary>
    ''' Opens a file with the desktop's associated program. Mono's Process.Start(file) finds
    ''' xdg-open but does not run it, so there the opener is started by name.
    ''' </summary>
    Private Sub ApriFile(ByVal NomeFile As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", "'" & NomeFile & "'")
        Else
            Process.Start(NomeFile)
        End If
    End Sub

    Private Sub Visua_Lista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Visua_Lista.Click
        VisuaLista()
    End Sub

    Private Sub ImportaListaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportaListaToolStripMenuItem1.Click
        ImportLista()
    End Sub

    Private Sub VisualizzaListaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaListaToolStripMenuItem1.Click
        VisuaLista()
    End Sub

    Private Sub AggiornaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiornaToolStripMenuItem1.Click
        Aggiorna_stato()
    End Sub

    Private Sub BackupToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupToolStripMenuItem1.Click
        BackupFiles(ListBox1, PathDestinazione)
    End Sub

    ''' <summary>
    ''' Returns the folder for a new backup. Subfolders whose names hold "Backup_" are placed by the
    ''' number after the first 7 characters, so Backup_3 goes in slot 2. Walking the slots in order,
    ''' a folder with a list file advances nDir when its name is Backup_nDir, and one without is
    ''' handed to the removal dialog. For example, with Backup_1 and Backup_2 complete and Backup_3
    ''' lacking a list, nDir reaches 3, Backup_3 is handed over, and "E:\Backup_3\" is returned.
    ''' </summary>
    Public Function CreateDir(ByVal PercorsoDestinazione As String) As String

        Dim dirStr As String = ""
        Dim nDir As Integer = 1
        Dim Dirs As Array = Directory.GetDirectories(PercorsoDestinazione)

        Dim Posind As Integer = 0
        Dim dRep As String
        ' The array has one slot per subfolder, so a backup number larger than the subfolder count
        ' does not fit.
        Dim PathDirReplaceBackup(Dirs.Length - 1) As String     'dichiaro quante sono le directory di backup prodotte
        For Each dirCorrente As String In Dirs
            Dim outst As String = Path.GetFileName(dirCorrente)
            If outst.IndexOf("Backup_") > -1 Then
                Try
                    ' Remove(0, 7) drops "Backup_" and the rest converts to an Integer. A name
                    ' that does not convert, or an index outside the array, raises, and the Catch
                    ' skips that folder.
                    Posind = outst.Remove(0, 7) - 1       ' elimino del nome 'Backup' lasciandomi solo il numero
                    PathDirReplaceBackup(Posind) = dirCorrente      ' creo l'array di path con i numeri presenti nei nomi.
                Catch
                End Try
            End If
        Next

        ' diamo inizio a eliminare eventuali directory di Backup interrotti

        Dirs = Nothing

        For Each dRep In PathDirReplaceBackup
            If dRep Is Nothing Then Continue For

            If File.Exists(dRep & "\" & Cartella_ListBackup & NamefileList) Then
                dirStr = Path.GetFileName(dRep)
                If dirStr = "Backup_" & nDir.ToString Then
                    nDir = nDir + 1
                End If
            Else
                ' Remove(0, 3) drops the drive root, such as "E:\", from the path shown in the
                ' dialog's message.
                If dRep.Length > 3 Then
                    If Directory.Exists(dRep) Then
                        Attendi_Rimozione.Label1.Text = "Attendere la cancellazione della cartella " & dRep.Remove(0, 3) & ", " & Chr(13) & Chr(10) & " realizzata da un precedente backup interrotto."
                        Attendi_Rimozione.PassaPath = dRep
                        ' The dialog gets the folder through PassaPath and is shown modally, so
                        ' numbering goes on only after it closes.
                        Attendi_Rimozione.ShowDialog()

                    End If
                End If
            End If
        Next

        dirStr = PercorsoDestinazione & "Backup_" & nDir.ToString & "\"
        If Not Directory.Exists(dirStr) Then
            'directory non trovata quindi viene creata
            Directory.CreateDirectory(dirStr & Cartella_ListBackup)
            SetAttr(dirStr & Cartella_ListBackup, vbHidden)

        Else
            ' se trovata non viene creata
            dirStr = PercorsoDestinazione
        End If
        PathDirReplaceBackup = Nothing
        Return dirStr
    End Function

    Private Sub StopListaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopListaToolStripMenuItem.Click
        Stop_Lista.Checked = True
    End Sub

    ''' <summary>
    ''' On a volume arrival or removal, decodes the drive letter and updates both trees through
    ''' AutoLoadDriver. Every message, handled or not, still goes on to MyBase.WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Dim Dbh As DEV_BROADCAST_HDR
        Dim Dbv As DEV_BROADCAST_VOLUME
        Dim drive As DriveInfo
        If m.Msg = WM_DEVICECHANGE Then
            ' se è stata aggiunta una periferica si avvia questa condizione.
            Select Case m.WParam.ToInt32
                Case DBT_DEVICEARRIVAL
                    ' The short header is read first so the longer volume structure is read only
                    ' when the device is a volume.
                    Dbh = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
                    If Dbh.dbch_devicetype = DBT_DEVTYP_VOLUME Then
                        Dbv = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
                        ' PerifericaArrivata tells AutoLoadDriver whether the event is an arrival
                        ' (True) or a removal (False), so it must be set before the two calls.
                        PerifericaArrivata = True
                        drive = My.Computer.FileSystem.GetDriveInfo(FirstDriveFromMask(Dbv.dbcv_unitmask))
                        AutoLoadDriver(drive, TreeView1)
                        AutoLoadDriver(drive, TreeView2)
                    End If

                    'Se è stata rimossa una periferica 
                Case DBT_DEVICEREMOVECOMPLETE
                    Dbh = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
                    If Dbh.dbch_devicetype = DBT_DEVTYP_VOLUME Then
                        Dbv = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
                        PerifericaArrivata = False
                        drive = My.Computer.FileSystem.GetDriveInfo(FirstDriveFromMask(Dbv.dbcv_unitmask))
                        AutoLoadDriver(drive, TreeView1)
                        AutoLoadDriver(drive, TreeView2)
                    End If
            End Select
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Returns the drive root for the lowest set bit of the unit mask. For example, mask 16 has bit
    ''' 4 set, so i = 4, 4 + 65 gives "E" and the result is "E:\". It expects one of the low 26 bits
    ''' to be set.
    ''' </summary>
    Protected Function FirstDriveFromMask(ByVal Unit As Integer) As String
        Dim i As Integer = 0
        Do
            ' A nonzero And result converts to True.
            If Unit And 1 Then ' primo bit impostato: trovata la lettera del driver
                Exit Do
            End If
            Unit = Unit >> 1
            i = i + 1
        Loop While i <= 25
        Return Char.ConvertFromUtf32(i + 65) & ":\"
    End Function

    ''' <summary>
    ''' Updates one tree for a device event. On arrival, a drive already in TreeView1 (such as a CD
    ''' drive getting a disc) is removed and reinserted in place, after a full read of a CD's
    ''' folders. A new drive is added at the end; TreeView2 skips CD drives. On removal, a CD node
    ''' in TreeView1 is rebuilt, other nodes are removed, and views showing the drive are cleared.
    ''' If sources are listed, the form is reset and FlagOut stops any running backup.
    ''' </summary>
    Private Sub AutoLoadDriver(ByVal TipoDriver As IO.DriveInfo, ByVal nTreeview As Windows.Forms.TreeView)

        Dim PosizioneNodo As Integer = 0
        Dim cdromPath As String = ""

        ' verifica se c'è o no un cd-rom.
        If PerifericaArrivata Then
            If nTreeview Is TreeView1 Then
                If nTreeview.Nodes.ContainsKey(TipoDriver.Name) Then
                    ' controllo se caricato o no il CDROM
                    If TipoDriver.DriveType = IO.DriveType.CDRom Then
                        Try

                            ' Verifica che abbia la prima sottodirectory 
                            ' per controllare se c'è stato un aggiornamento e non al CDROM.
                            For Each foundcd As String In My.Computer.FileSystem.GetDirectories(TipoDriver.Name)
                                ' Reading every folder on the disc through ricorsiva means the
                                ' disc has been read before the node is rebuilt; with no top
                                ' folder found, the code waits 5 seconds instead.
                                cdromPath = foundcd
                                ricorsiva(cdromPath)
                            Next
                        Catch
                        End Try
                        If cdromPath = "" Then
                            AttendiPerSecondi(5)
                        End If
                    End If
                    PosizioneNodo = nTreeview.Nodes.IndexOfKey(TipoDriver.Name)
                    nTreeview.Nodes.RemoveByKey(TipoDriver.Name)
                Else
                    ' il driver non è presente, viene aggiunto in fondo
                    PosizioneNodo = nTreeview.Nodes.Count + 1
                End If
            Else
                If TipoDriver.DriveType = IO.DriveType.CDRom Then
                    Exit Sub
                End If
                PosizioneNodo = nTreeview.Nodes.Count + 1
            End If
            ' The caches are reset so the reinserted node and every other node are filled again on
            ' expansion.
            InizializzaMatriciLastNode()
            IconSystem.GetIcon.IconHI(TipoDriver.Name, False, False)
            Dim iconIndex As Integer = IconSystem.GetIcon.IndexIcon
            Dim FName As String = IconSystem.GetIcon.FileName
            If nTreeview Is TreeView1 Then
                AddDirectories1(nTreeview.Nodes.Insert(PosizioneNodo, TipoDriver.Name, FName, iconIndex, iconIndex))
            End If
            If nTreeview Is TreeView2 Then
                AddDirectories2(nTreeview.Nodes.Insert(PosizioneNodo, TipoDriver.Name, FName, iconIndex, iconIndex))
                ' Only the new drive is in the tree: it was empty before the insert.
                If TreeView2.Nodes.Count = 1 Then
                    If PosizioneNodo > 0 Then
                        TreeView2.SelectedNode = TreeView2.Nodes(PosizioneNodo - 1)
                        TreeView2.Select()
                    End If
                End If
            End If
        End If
        If Not PerifericaArrivata Then
            If nTreeview Is TreeView1 Then
                ' A CD drive stays in the tree after its disc is removed; its node is rebuilt
                ' after a 5-second wait so the icon is read again.
                If TipoDriver.DriveType = IO.DriveType.CDRom Then
                    If NodoSelect = TipoDriver.Name Then
                        ListView1.Items.Clear()
                    End If
                    AttendiPerSecondi(5)
                    IconSystem.GetIcon.IconHI(TipoDriver.Name, False, False)
                    Dim iconIndex As Integer = IconSystem.GetIcon.IndexIcon
                    Dim FName As String = IconSystem.GetIcon.FileName
                    PosizioneNodo = nTreeview.Nodes.IndexOfKey(TipoDriver.Name)
                    nTreeview.Nodes.RemoveByKey(TipoDriver.Name)
                    nTreeview.Nodes.Insert(PosizioneNodo, TipoDriver.Name, FName, iconIndex, iconIndex)
                Else
                    If NodoSelect = TipoDriver.Name Then
                        ListView1.Items.Clear()
                    End If
                    nTreeview.Nodes.RemoveByKey(TipoDriver.Name)
                End If
                ' After a removal, the source view returns to the system drive.
                If TreeView1.Nodes.Count > 1 Then
                    Dim SNodo As TreeNode = nTreeview.Nodes(nTreeview.Nodes.IndexOfKey(DriveSistema))
                    nTreeview.SelectedNode = SNodo
                    aggListView(SNodo)
                End If
            Else
                If NodoSelect = TipoDriver.Name Then
                    ListBox2.Items.Clear()
                End If
                PosizioneNodo = nTreeview.Nodes.IndexOfKey(TipoDriver.Name)
                nTreeview.Nodes.RemoveByKey(TipoDriver.Name)
                ' The destination tree falls back to its first drive.
                If TreeView2.Nodes.Count > 1 Then
                    Dim SNodo As TreeNode = nTreeview.Nodes(0)
                    nTreeview.SelectedNode = SNodo
                End If
            End If
            ' ListBox1 holding sources means a list or backup was under way; FlagOut makes a
            ' running BackupFiles return.
            If ListBox1.Items.Count > 0 Then
                Aggiorna_stato()
                MsgBox("La periferica " & TipoDriver.Name & " è stata rimossa mentre era in corso un Backup." & Chr(13) & "Il programma è stato aggiornato.", MsgBoxStyle.Critical, "Attenzione programma riavviato")
                FlagOut = True
            End If

            TreeView2.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Visits every subfolder depth first, ignoring errors. Nothing is stored; its only effect is
    ''' reading the directory tree.
    ''' </summary>
    Private Sub ricorsiva(ByVal Directories As Object)
        Try
            For Each foundDirectory As String In My.Computer.FileSystem.GetDirectories(Directories)
                ricorsiva(foundDirectory)
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Blocks closing while ToolStrip1 is disabled or Stop is enabled, both signs of work in
    ''' progress. After a finished backup it closes without asking. With sources listed it asks, and
    ''' Yes sets FlagOut so a running copy loop returns. The "no changes" message as the first entry
    ''' goes to the plain exit prompt.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not ToolStrip1.Enabled Then
            e.Cancel = True
            'uscita non desiderata
            Exit Sub
        End If
        If Stop_Lista.Enabled Then
            e.Cancel = True
            'uscita non desiderata
            Exit Sub
        End If
        If ToolStripStatusLabel1.Text = "Processo Backup terminato." Then Exit Sub
        If ListBox1.Items.Count > 0 Then
            If ListBox1.Items(0) = "Il controllo è stato eseguito nessun file nuovo o modificato da copiare." Then GoTo Passclr
            Dim A As MsgBoxResult = MsgBox("Il programma contiene un Backup in corso." & Chr(13) & "Sicuri di voler uscire?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Attenzione uscita")
            Select Case A
                Case MsgBoxResult.No
                    e.Cancel = True
                Case MsgBoxResult.Yes
                    FlagOut = True
            End Select
        Else
Passclr:
            Dim A As MsgBoxResult = MsgBox("Vuoi chiudere il programma?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Attenzione uscita")
            Select Case A
                Case MsgBoxResult.No
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub Chiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Busy-waits on TickCount for the given seconds; for 5 it loops until 5000 ms past the start.
    ''' It pumps no messages, so the form does not respond meanwhile.
    ''' </summary>
    Public Sub AttendiPerSecondi(ByVal seconds As Integer)
        Dim Tempo As Integer
        Tempo = (My.Computer.Clock.TickCount)

        Do
            ' Wait the specified number of seconds.
        Loop While My.Computer.Clock.TickCount < (seconds * 1000 + Tempo)

    End Sub

    Private Sub EsciToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EsciToolStripMenuItem1.Click
        Me.Close()
    End Sub

    Private Sub InformazioniSuCopiaFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InformazioniSuCopiaFiles.Click
        AboutBox1.ShowDialog()
    End Sub

    Private Sub Registrazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Registrazione.Click
        ' Opens the registration dialog.
        Access.ShowDialog()
    End Sub

    Private Sub Guida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Guida.Click
        ' The help file is opened only if it exists in the startup folder.
        Dim NameFile As String = Directory_Corrente & "\Guida Copia file.chm"
        If File.Exists(NameFile) Then
            ApriFile(NameFile)
        End If
    End Sub

    Private Sub ToolStripMenuGuida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuGuida.Click
        ' Same as Guida_Click, for the menu entry.
        Dim NameFile As String = Directory_Corrente & "\Guida Copia file.chm"
        If File.Exists(NameFile) Then
            ApriFile(NameFile)
        End If
    End Sub

End Class
