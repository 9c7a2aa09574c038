<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Menu1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportaListaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaListaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.EsciToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiornaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackupToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopListaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuGuida = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.InformazioniSuCopiaFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.Registrazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Visua_Lista = New System.Windows.Forms.ToolStripButton()
        Me.Importa_Lista = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Backup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.Aggiorna = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Stop_Lista = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Chiudi = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Guida = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Menu1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Location = New System.Drawing.Point(3, 3)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(223, 433)
        Me.TreeView1.TabIndex = 0
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(239, 98)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(551, 134)
        Me.ListView1.TabIndex = 4
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.HorizontalScrollbar = True
        Me.ListBox1.Location = New System.Drawing.Point(239, 248)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(551, 121)
        Me.ListBox1.TabIndex = 8
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(239, 390)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(551, 21)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(239, 374)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Directory"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(239, 430)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(551, 21)
        Me.ProgressBar2.Step = 1
        Me.ProgressBar2.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(243, 414)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Files"
        '
        'TreeView2
        '
        Me.TreeView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView2.Location = New System.Drawing.Point(3, 3)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.Size = New System.Drawing.Size(223, 433)
        Me.TreeView2.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(0, 76)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(237, 465)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TreeView2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(229, 439)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Directory Destinazione"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TreeView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(229, 439)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Directory Sorgente"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(238, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Lista directory sorgente:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(243, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Sorgente:"
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.HorizontalScrollbar = True
        Me.ListBox2.Location = New System.Drawing.Point(239, 457)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.ListBox2.Size = New System.Drawing.Size(551, 82)
        Me.ListBox2.TabIndex = 26
        '
        'Menu1
        '
        Me.Menu1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Menu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem1, Me.ModificaToolStripMenuItem1, Me.AboutToolStripMenuItem1})
        Me.Menu1.Location = New System.Drawing.Point(0, 0)
        Me.Menu1.Name = "Menu1"
        Me.Menu1.Size = New System.Drawing.Size(790, 24)
        Me.Menu1.TabIndex = 28
        Me.Menu1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem1
        '
        Me.FileToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportaListaToolStripMenuItem1, Me.VisualizzaListaToolStripMenuItem1, Me.ToolStripSeparator4, Me.EsciToolStripMenuItem1})
        Me.FileToolStripMenuItem1.Name = "FileToolStripMenuItem1"
        Me.FileToolStripMenuItem1.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem1.Text = "&File"
        '
        'ImportaListaToolStripMenuItem1
        '
        Me.ImportaListaToolStripMenuItem1.Image = My.Resources.Resources.ImportList_mnu
        Me.ImportaListaToolStripMenuItem1.Name = "ImportaListaToolStripMenuItem1"
        Me.ImportaListaToolStripMenuItem1.Size = New System.Drawing.Size(155, 22)
        Me.ImportaListaToolStripMenuItem1.Text = "&Importa Lista"
        Me.ImportaListaToolStripMenuItem1.ToolTipText = "Controllo file nuovi o modificati"
        '
        'VisualizzaListaToolStripMenuItem1
        '
        Me.VisualizzaListaToolStripMenuItem1.Image = My.Resources.Resources.VisuaLista_mnu
        Me.VisualizzaListaToolStripMenuItem1.Name = "VisualizzaListaToolStripMenuItem1"
        Me.VisualizzaListaToolStripMenuItem1.Size = New System.Drawing.Size(155, 22)
        Me.VisualizzaListaToolStripMenuItem1.Text = "&Visualizza Lista"
        Me.VisualizzaListaToolStripMenuItem1.ToolTipText = "Lista file copiati"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(152, 6)
        '
        'EsciToolStripMenuItem1
        '
        Me.EsciToolStripMenuItem1.Image = CType(resources.GetObject("EsciToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.EsciToolStripMenuItem1.Name = "EsciToolStripMenuItem1"
        Me.EsciToolStripMenuItem1.Size = New System.Drawing.Size(155, 22)
        Me.EsciToolStripMenuItem1.Text = "&Esci"
        '
        'ModificaToolStripMenuItem1
        '
        Me.ModificaToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AggiornaToolStripMenuItem1, Me.BackupToolStripMenuItem1, Me.StopListaToolStripMenuItem})
        Me.ModificaToolStripMenuItem1.Name = "ModificaToolStripMenuItem1"
        Me.ModificaToolStripMenuItem1.Size = New System.Drawing.Size(58, 20)
        Me.ModificaToolStripMenuItem1.Text = "&Modifica"
        '
        'AggiornaToolStripMenuItem1
        '
        Me.AggiornaToolStripMenuItem1.Image = My.Resources.Resources.Aggiorna_mnu
        Me.AggiornaToolStripMenuItem1.Name = "AggiornaToolStripMenuItem1"
        Me.AggiornaToolStripMenuItem1.Size = New System.Drawing.Size(132, 22)
        Me.AggiornaToolStripMenuItem1.Text = "&Aggiorna"
        '
        'BackupToolStripMenuItem1
        '
        Me.BackupToolStripMenuItem1.Image = My.Resources.Resources.Save_mnu
        Me.BackupToolStripMenuItem1.Name = "BackupToolStripMenuItem1"
        Me.BackupToolStripMenuItem1.Size = New System.Drawing.Size(132, 22)
        Me.BackupToolStripMenuItem1.Text = "&Backup"
        Me.BackupToolStripMenuItem1.ToolTipText = "Avvia copia  files"
        '
        'StopListaToolStripMenuItem
        '
        Me.StopListaToolStripMenuItem.Image = My.Resources.Resources.Icon_390
        Me.StopListaToolStripMenuItem.Name = "StopListaToolStripMenuItem"
        Me.StopListaToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.StopListaToolStripMenuItem.Text = "&Stop Lista"
        '
        'AboutToolStripMenuItem1
        '
        Me.AboutToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuGuida, Me.ToolStripSeparator9, Me.InformazioniSuCopiaFiles, Me.Registrazione})
        Me.AboutToolStripMenuItem1.Name = "AboutToolStripMenuItem1"
        Me.AboutToolStripMenuItem1.Size = New System.Drawing.Size(24, 20)
        Me.AboutToolStripMenuItem1.Text = "&?"
        '
        'ToolStripMenuGuida
        '
        Me.ToolStripMenuGuida.Image = My.Resources.Resources.Help
        Me.ToolStripMenuGuida.Name = "ToolStripMenuGuida"
        Me.ToolStripMenuGuida.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuGuida.Text = "&Guida"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(209, 6)
        '
        'InformazioniSuCopiaFiles
        '
        Me.InformazioniSuCopiaFiles.Image = My.Resources.Resources.Floppy_Png
        Me.InformazioniSuCopiaFiles.Name = "InformazioniSuCopiaFiles"
        Me.InformazioniSuCopiaFiles.Size = New System.Drawing.Size(212, 22)
        Me.InformazioniSuCopiaFiles.Text = "&Informazioni su Copia Files"
        '
        'Registrazione
        '
        Me.Registrazione.Image = My.Resources.Resources.Chiave
        Me.Registrazione.Name = "Registrazione"
        Me.Registrazione.Size = New System.Drawing.Size(212, 22)
        Me.Registrazione.Text = "&Registrazione"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Visua_Lista, Me.Importa_Lista, Me.ToolStripSeparator5, Me.ToolStripSeparator6, Me.Backup, Me.ToolStripSeparator7, Me.ToolStripSeparator8, Me.Aggiorna, Me.ToolStripSeparator3, Me.Stop_Lista, Me.ToolStripSeparator2, Me.Chiudi, Me.ToolStripSeparator1, Me.Guida, Me.ToolStripSeparator10})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(790, 39)
        Me.ToolStrip1.TabIndex = 30
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Visua_Lista
        '
        Me.Visua_Lista.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Visua_Lista.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Visua_Lista.Image = My.Resources.Resources.Visua_Lista
        Me.Visua_Lista.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Visua_Lista.Name = "Visua_Lista"
        Me.Visua_Lista.Size = New System.Drawing.Size(36, 36)
        Me.Visua_Lista.Text = "ToolStripButton4"
        Me.Visua_Lista.ToolTipText = "Lista file copiati"
        '
        'Importa_Lista
        '
        Me.Importa_Lista.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Importa_Lista.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Importa_Lista.Image = My.Resources.Resources.Impor_List
        Me.Importa_Lista.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Importa_Lista.Name = "Importa_Lista"
        Me.Importa_Lista.Size = New System.Drawing.Size(36, 36)
        Me.Importa_Lista.Text = "ToolStripButton3"
        Me.Importa_Lista.ToolTipText = "Controllo file nuovi o modificati"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'Backup
        '
        Me.Backup.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Backup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Backup.Image = My.Resources.Resources.Icon_104
        Me.Backup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Backup.Name = "Backup"
        Me.Backup.Size = New System.Drawing.Size(36, 36)
        Me.Backup.Text = "ToolStripButton2"
        Me.Backup.ToolTipText = " Avvia copia  files"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 39)
        '
        'Aggiorna
        '
        Me.Aggiorna.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Aggiorna.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Aggiorna.Image = My.Resources.Resources.Aggiorna_PNG
        Me.Aggiorna.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Aggiorna.Name = "Aggiorna"
        Me.Aggiorna.Size = New System.Drawing.Size(36, 36)
        Me.Aggiorna.Text = "ToolStripButton1"
        Me.Aggiorna.ToolTipText = "Aggiorna  (Resetta tutto)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'Stop_Lista
        '
        Me.Stop_Lista.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Stop_Lista.BackColor = System.Drawing.SystemColors.Control
        Me.Stop_Lista.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Stop_Lista.Image = My.Resources.Resources.Icon_390
        Me.Stop_Lista.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Stop_Lista.Name = "Stop_Lista"
        Me.Stop_Lista.Size = New System.Drawing.Size(36, 36)
        Me.Stop_Lista.Text = "Stop Lista"
        Me.Stop_Lista.ToolTipText = "Ferma la creazione della lista"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'Chiudi
        '
        Me.Chiudi.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Chiudi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Chiudi.Image = CType(resources.GetObject("Chiudi.Image"), System.Drawing.Image)
        Me.Chiudi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Chiudi.Name = "Chiudi"
        Me.Chiudi.Size = New System.Drawing.Size(36, 36)
        Me.Chiudi.Text = "ToolStripButton1"
        Me.Chiudi.ToolTipText = "Chiudi"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'Guida
        '
        Me.Guida.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Guida.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Guida.Image = My.Resources.Resources.Icon_015
        Me.Guida.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Guida.Name = "Guida"
        Me.Guida.Size = New System.Drawing.Size(36, 36)
        Me.Guida.Text = "Guida"
        Me.Guida.ToolTipText = "Guida"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(111, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 542)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(790, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 21
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(150, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 564)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Menu1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ListView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.Menu1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copia File"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Menu1.ResumeLayout(False)
        Me.Menu1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents FileToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportaListaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaListaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModificaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiornaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Visua_Lista As System.Windows.Forms.ToolStripButton
    Friend WithEvents Importa_Lista As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Backup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Aggiorna As System.Windows.Forms.ToolStripButton
    Friend WithEvents Stop_Lista As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StopListaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Chiudi As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EsciToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InformazioniSuCopiaFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Registrazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuGuida As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Guida As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Menu1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

End Class
