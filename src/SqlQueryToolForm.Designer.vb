Partial Class SqlQueryToolForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents tbMenu As System.Windows.Forms.ToolBar
    Friend WithEvents tbbNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbExecute As System.Windows.Forms.ToolBarButton
    Friend WithEvents miFavoritesSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents tbbSeparator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSeparator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents miFile As System.Windows.Forms.MenuItem
    Friend WithEvents miFileSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents miFileNew As System.Windows.Forms.MenuItem
    Friend WithEvents miFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents miFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents miFileSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents miFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents miQuery As System.Windows.Forms.MenuItem
    Friend WithEvents miQueryExecute As System.Windows.Forms.MenuItem
    Friend WithEvents miFavorites As System.Windows.Forms.MenuItem
    Friend WithEvents miFavoritesAddToFavorites As System.Windows.Forms.MenuItem
    Friend WithEvents dgResults As System.Windows.Forms.DataGrid
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents tbbConnection As System.Windows.Forms.ToolBarButton
    Friend WithEvents miFileConnection As System.Windows.Forms.MenuItem
    Friend WithEvents txtQuery As System.Windows.Forms.TextBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tbbSeparator0 As System.Windows.Forms.ToolBarButton
    Friend WithEvents miFileSeparator2 As System.Windows.Forms.MenuItem
    Friend WithEvents miFileExport As System.Windows.Forms.MenuItem
    Friend WithEvents miFileSeparator3 As System.Windows.Forms.MenuItem
    Friend WithEvents miEdit As System.Windows.Forms.MenuItem
    Friend WithEvents miEditCut As System.Windows.Forms.MenuItem
    Friend WithEvents miEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents miEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents miEditSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents miSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents miHelp As System.Windows.Forms.MenuItem
    Friend WithEvents miHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents cboDatabase As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SqlQueryToolForm))
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.miFile = New System.Windows.Forms.MenuItem()
        Me.miFileConnection = New System.Windows.Forms.MenuItem()
        Me.miFileSeparator1 = New System.Windows.Forms.MenuItem()
        Me.miFileNew = New System.Windows.Forms.MenuItem()
        Me.miFileOpen = New System.Windows.Forms.MenuItem()
        Me.miFileSave = New System.Windows.Forms.MenuItem()
        Me.miFileSaveAs = New System.Windows.Forms.MenuItem()
        Me.miFileSeparator2 = New System.Windows.Forms.MenuItem()
        Me.miFileExport = New System.Windows.Forms.MenuItem()
        Me.miFileSeparator3 = New System.Windows.Forms.MenuItem()
        Me.miFileExit = New System.Windows.Forms.MenuItem()
        Me.miEdit = New System.Windows.Forms.MenuItem()
        Me.miEditCut = New System.Windows.Forms.MenuItem()
        Me.miEditCopy = New System.Windows.Forms.MenuItem()
        Me.miEditPaste = New System.Windows.Forms.MenuItem()
        Me.miEditSeparator1 = New System.Windows.Forms.MenuItem()
        Me.miSelectAll = New System.Windows.Forms.MenuItem()
        Me.miQuery = New System.Windows.Forms.MenuItem()
        Me.miQueryExecute = New System.Windows.Forms.MenuItem()
        Me.miFavorites = New System.Windows.Forms.MenuItem()
        Me.miFavoritesAddToFavorites = New System.Windows.Forms.MenuItem()
        Me.miFavoritesSeparator1 = New System.Windows.Forms.MenuItem()
        Me.miHelp = New System.Windows.Forms.MenuItem()
        Me.miHelpAbout = New System.Windows.Forms.MenuItem()
        Me.tbMenu = New System.Windows.Forms.ToolBar()
        Me.tbbSeparator0 = New System.Windows.Forms.ToolBarButton()
        Me.tbbNew = New System.Windows.Forms.ToolBarButton()
        Me.tbbOpen = New System.Windows.Forms.ToolBarButton()
        Me.tbbSave = New System.Windows.Forms.ToolBarButton()
        Me.tbbSeparator1 = New System.Windows.Forms.ToolBarButton()
        Me.tbbExecute = New System.Windows.Forms.ToolBarButton()
        Me.tbbSeparator2 = New System.Windows.Forms.ToolBarButton()
        Me.tbbConnection = New System.Windows.Forms.ToolBarButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.txtQuery = New System.Windows.Forms.TextBox()
        Me.dgResults = New System.Windows.Forms.DataGrid()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cboDatabase = New System.Windows.Forms.ComboBox()
        CType(Me.dgResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miFile, Me.miEdit, Me.miQuery, Me.miFavorites, Me.miHelp})
        '
        'miFile
        '
        Me.miFile.Index = 0
        Me.miFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miFileConnection, Me.miFileSeparator1, Me.miFileNew, Me.miFileOpen, Me.miFileSave, Me.miFileSaveAs, Me.miFileSeparator2, Me.miFileExport, Me.miFileSeparator3, Me.miFileExit})
        Me.miFile.Text = "&File"
        '
        'miFileConnection
        '
        Me.miFileConnection.Index = 0
        Me.miFileConnection.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.miFileConnection.Text = "Connec&tion..."
        '
        'miFileSeparator1
        '
        Me.miFileSeparator1.Index = 1
        Me.miFileSeparator1.Text = "-"
        '
        'miFileNew
        '
        Me.miFileNew.Index = 2
        Me.miFileNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.miFileNew.Text = "&New"
        '
        'miFileOpen
        '
        Me.miFileOpen.Index = 3
        Me.miFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftP
        Me.miFileOpen.Text = "&Open..."
        '
        'miFileSave
        '
        Me.miFileSave.Index = 4
        Me.miFileSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.miFileSave.Text = "&Save"
        '
        'miFileSaveAs
        '
        Me.miFileSaveAs.Index = 5
        Me.miFileSaveAs.Text = "Save &As..."
        '
        'miFileSeparator2
        '
        Me.miFileSeparator2.Index = 6
        Me.miFileSeparator2.Text = "-"
        '
        'miFileExport
        '
        Me.miFileExport.Index = 7
        Me.miFileExport.Text = "&Export Results to CSV..."
        '
        'miFileSeparator3
        '
        Me.miFileSeparator3.Index = 8
        Me.miFileSeparator3.Text = "-"
        '
        'miFileExit
        '
        Me.miFileExit.Index = 9
        Me.miFileExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.miFileExit.Text = "E&xit"
        '
        'miEdit
        '
        Me.miEdit.Index = 1
        Me.miEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miEditCut, Me.miEditCopy, Me.miEditPaste, Me.miEditSeparator1, Me.miSelectAll})
        Me.miEdit.Text = "&Edit"
        '
        'miEditCut
        '
        Me.miEditCut.Index = 0
        Me.miEditCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.miEditCut.Text = "Cu&t"
        '
        'miEditCopy
        '
        Me.miEditCopy.Index = 1
        Me.miEditCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.miEditCopy.Text = "&Copy"
        '
        'miEditPaste
        '
        Me.miEditPaste.Index = 2
        Me.miEditPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.miEditPaste.Text = "&Paste"
        '
        'miEditSeparator1
        '
        Me.miEditSeparator1.Index = 3
        Me.miEditSeparator1.Text = "-"
        '
        'miSelectAll
        '
        Me.miSelectAll.Index = 4
        Me.miSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.miSelectAll.Text = "Select &All"
        '
        'miQuery
        '
        Me.miQuery.Index = 2
        Me.miQuery.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miQueryExecute})
        Me.miQuery.Text = "&Query"
        '
        'miQueryExecute
        '
        Me.miQueryExecute.Index = 0
        Me.miQueryExecute.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.miQueryExecute.Text = "&Execute"
        '
        'miFavorites
        '
        Me.miFavorites.Index = 3
        Me.miFavorites.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miFavoritesAddToFavorites, Me.miFavoritesSeparator1})
        Me.miFavorites.Text = "F&avorites"
        '
        'miFavoritesAddToFavorites
        '
        Me.miFavoritesAddToFavorites.Index = 0
        Me.miFavoritesAddToFavorites.Text = "&Add to Favorites..."
        '
        'miFavoritesSeparator1
        '
        Me.miFavoritesSeparator1.Index = 1
        Me.miFavoritesSeparator1.Text = "-"
        '
        'miHelp
        '
        Me.miHelp.Index = 4
        Me.miHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miHelpAbout})
        Me.miHelp.Text = "&Help"
        '
        'miHelpAbout
        '
        Me.miHelpAbout.Index = 0
        Me.miHelpAbout.Text = "&About"
        '
        'tbMenu
        '
        Me.tbMenu.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbSeparator0, Me.tbbNew, Me.tbbOpen, Me.tbbSave, Me.tbbSeparator1, Me.tbbExecute, Me.tbbSeparator2, Me.tbbConnection})
        Me.tbMenu.DropDownArrows = True
        Me.tbMenu.ImageList = Me.ImageList1
        Me.tbMenu.Location = New System.Drawing.Point(0, 0)
        Me.tbMenu.Name = "tbMenu"
        Me.tbMenu.ShowToolTips = True
        Me.tbMenu.Size = New System.Drawing.Size(760, 28)
        Me.tbMenu.TabIndex = 0
        '
        'tbbSeparator0
        '
        Me.tbbSeparator0.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbNew
        '
        Me.tbbNew.ImageIndex = 0
        Me.tbbNew.ToolTipText = "New (Ctrl+N)"
        '
        'tbbOpen
        '
        Me.tbbOpen.ImageIndex = 1
        Me.tbbOpen.ToolTipText = "Open (Ctrl+Shift+P)"
        '
        'tbbSave
        '
        Me.tbbSave.ImageIndex = 2
        Me.tbbSave.ToolTipText = "Save (Ctrl+S)"
        '
        'tbbSeparator1
        '
        Me.tbbSeparator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbExecute
        '
        Me.tbbExecute.ImageIndex = 4
        Me.tbbExecute.ToolTipText = "Execute (F5)"
        '
        'tbbSeparator2
        '
        Me.tbbSeparator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbConnection
        '
        Me.tbbConnection.ImageIndex = 3
        Me.tbbConnection.ToolTipText = "Connection (Ctrl+O)"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 307)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(760, 22)
        Me.StatusBar1.TabIndex = 1
        Me.StatusBar1.Text = "Ready"
        '
        'txtQuery
        '
        Me.txtQuery.AllowDrop = True
        Me.txtQuery.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtQuery.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQuery.Location = New System.Drawing.Point(0, 28)
        Me.txtQuery.MaxLength = 16777215
        Me.txtQuery.Multiline = True
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Size = New System.Drawing.Size(760, 188)
        Me.txtQuery.TabIndex = 2
        Me.txtQuery.Text = ""
        '
        'dgResults
        '
        Me.dgResults.DataMember = ""
        Me.dgResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgResults.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgResults.Location = New System.Drawing.Point(0, 216)
        Me.dgResults.Name = "dgResults"
        Me.dgResults.ReadOnly = True
        Me.dgResults.Size = New System.Drawing.Size(760, 91)
        Me.dgResults.TabIndex = 3
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 216)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(760, 3)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "SQL files|*.sql"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "SQL files|*.sql"
        '
        'cboDatabase
        '
        Me.cboDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDatabase.Location = New System.Drawing.Point(136, 5)
        Me.cboDatabase.Name = "cboDatabase"
        Me.cboDatabase.Size = New System.Drawing.Size(120, 21)
        Me.cboDatabase.TabIndex = 5
        '
        'SqlQueryToolForm
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(760, 329)
        Me.Controls.Add(Me.cboDatabase)
        Me.Controls.Add(Me.dgResults)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.txtQuery)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.tbMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMain
        Me.Name = "SqlQueryToolForm"
        Me.Text = "FENSALIX SQL Query 2005"
        CType(Me.dgResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
