Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Designer Generated Code"
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    Friend WithEvents saveDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Save As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_ScanOpt As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Sep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_GetOSEStat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow_ArrangeIcons As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow_VerTile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow_HorTile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow_Cascade As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_DS_SelSrcUI As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView_Statusbar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView_Toolbar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_DS_BrowseSel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_DS_GetSrcNum As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_DS_Open As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_Scan As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_DS_Close As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_DS_SelDef As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_ScanUI As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_CreateObj As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_DSop As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_CorrectBC As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwain_DelObj As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWia As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWia_CreateObj As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWia_SelDevUI As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWia_SelDevbyID As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWia_DoTransUI As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWia_DoTrans As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWia_DelObj As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp_About As System.Windows.Forms.MenuItem
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents stbMain As System.Windows.Forms.StatusBar
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.saveDlg = New System.Windows.Forms.SaveFileDialog()
        Me.mainMenu = New System.Windows.Forms.MainMenu()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuFile_Save = New System.Windows.Forms.MenuItem()
        Me.mnuFile_Sep1 = New System.Windows.Forms.MenuItem()
        Me.mnuFileExit = New System.Windows.Forms.MenuItem()
        Me.mnuView = New System.Windows.Forms.MenuItem()
        Me.mnuView_Toolbar = New System.Windows.Forms.MenuItem()
        Me.mnuView_Statusbar = New System.Windows.Forms.MenuItem()
        Me.mnuWindow = New System.Windows.Forms.MenuItem()
        Me.mnuWindow_Cascade = New System.Windows.Forms.MenuItem()
        Me.mnuWindow_HorTile = New System.Windows.Forms.MenuItem()
        Me.mnuWindow_VerTile = New System.Windows.Forms.MenuItem()
        Me.mnuWindow_ArrangeIcons = New System.Windows.Forms.MenuItem()
        Me.mnuTwain = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_CreateObj = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_DSop = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_DS_SelDef = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_DS_SelSrcUI = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_DS_BrowseSel = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_DS_GetSrcNum = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_DS_Open = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_DS_Close = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_ScanUI = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_Scan = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_GetOSEStat = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_ScanOpt = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_CorrectBC = New System.Windows.Forms.MenuItem()
        Me.mnuTwain_DelObj = New System.Windows.Forms.MenuItem()
        Me.mnuWia = New System.Windows.Forms.MenuItem()
        Me.mnuWia_CreateObj = New System.Windows.Forms.MenuItem()
        Me.mnuWia_SelDevUI = New System.Windows.Forms.MenuItem()
        Me.mnuWia_SelDevbyID = New System.Windows.Forms.MenuItem()
        Me.mnuWia_DoTransUI = New System.Windows.Forms.MenuItem()
        Me.mnuWia_DoTrans = New System.Windows.Forms.MenuItem()
        Me.mnuWia_DelObj = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHelp_About = New System.Windows.Forms.MenuItem()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.stbMain = New System.Windows.Forms.StatusBar()
        Me.SuspendLayout()
        '
        'imgLst
        '
        Me.imgLst.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.imgLst.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.SystemColors.Control
        '
        'mainMenu
        '
        Me.mainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.mnuWindow, Me.mnuTwain, Me.mnuWia, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile_Save, Me.mnuFile_Sep1, Me.mnuFileExit})
        Me.mnuFile.Text = "File"
        '
        'mnuFile_Save
        '
        Me.mnuFile_Save.Index = 0
        Me.mnuFile_Save.Text = "Save"
        '
        'mnuFile_Sep1
        '
        Me.mnuFile_Sep1.Index = 1
        Me.mnuFile_Sep1.Text = "-"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 2
        Me.mnuFileExit.Text = "Exit"
        '
        'mnuView
        '
        Me.mnuView.Index = 1
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuView_Toolbar, Me.mnuView_Statusbar})
        Me.mnuView.Text = "View"
        '
        'mnuView_Toolbar
        '
        Me.mnuView_Toolbar.Index = 0
        Me.mnuView_Toolbar.Text = "Toolbar"
        '
        'mnuView_Statusbar
        '
        Me.mnuView_Statusbar.Index = 1
        Me.mnuView_Statusbar.Checked = True
        Me.mnuView_Statusbar.Text = "Statusbar"
        '
        'mnuWindow
        '
        Me.mnuWindow.Index = 2
        Me.mnuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWindow_Cascade, Me.mnuWindow_HorTile, Me.mnuWindow_VerTile, Me.mnuWindow_ArrangeIcons})
        Me.mnuWindow.Text = "Window"
        '
        'mnuWindow_Cascade
        '
        Me.mnuWindow_Cascade.Index = 0
        Me.mnuWindow_Cascade.Text = "Cascade"
        '
        'mnuWindow_HorTile
        '
        Me.mnuWindow_HorTile.Index = 1
        Me.mnuWindow_HorTile.Text = "Tile Horizontal"
        '
        'mnuWindow_VerTile
        '
        Me.mnuWindow_VerTile.Index = 2
        Me.mnuWindow_VerTile.Text = "Tile Vertical"
        '
        'mnuWindow_ArrangeIcons
        '
        Me.mnuWindow_ArrangeIcons.Index = 3
        Me.mnuWindow_ArrangeIcons.Text = "Arrange Icons"
        '
        'mnuTwain
        '
        Me.mnuTwain.Index = 3
        Me.mnuTwain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTwain_CreateObj, Me.mnuTwain_DSop, Me.mnuTwain_ScanUI, Me.mnuTwain_Scan, Me.mnuTwain_GetOSEStat, Me.mnuTwain_ScanOpt, Me.mnuTwain_CorrectBC, Me.mnuTwain_DelObj})
        Me.mnuTwain.Text = "TWAIN"
        '
        'mnuTwain_CreateObj
        '
        Me.mnuTwain_CreateObj.Index = 0
        Me.mnuTwain_CreateObj.Text = "Create TWAIN object"
        '
        'mnuTwain_DSop
        '
        Me.mnuTwain_DSop.Index = 1
        Me.mnuTwain_DSop.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTwain_DS_SelDef, Me.mnuTwain_DS_SelSrcUI, Me.mnuTwain_DS_BrowseSel, Me.mnuTwain_DS_GetSrcNum, Me.mnuTwain_DS_Open, Me.mnuTwain_DS_Close})
        Me.mnuTwain_DSop.Text = "Data source operation"
        '
        'mnuTwain_DS_SelDef
        '
        Me.mnuTwain_DS_SelDef.Index = 0
        Me.mnuTwain_DS_SelDef.Text = "Select default Data Source"
        '
        'mnuTwain_DS_SelSrcUI
        '
        Me.mnuTwain_DS_SelSrcUI.Index = 1
        Me.mnuTwain_DS_SelSrcUI.Text = "Select Source with TWAIN UI"
        '
        'mnuTwain_DS_BrowseSel
        '
        Me.mnuTwain_DS_BrowseSel.Index = 2
        Me.mnuTwain_DS_BrowseSel.Text = "Browse/Select Data Source"
        '
        'mnuTwain_DS_GetSrcNum
        '
        Me.mnuTwain_DS_GetSrcNum.Index = 3
        Me.mnuTwain_DS_GetSrcNum.Text = "Get number of sources"
        '
        'mnuTwain_DS_Open
        '
        Me.mnuTwain_DS_Open.Index = 4
        Me.mnuTwain_DS_Open.Text = "Open Data Source"
        '
        'mnuTwain_DS_Close
        '
        Me.mnuTwain_DS_Close.Index = 5
        Me.mnuTwain_DS_Close.Text = "Close Data Source"
        '
        'mnuTwain_ScanUI
        '
        Me.mnuTwain_ScanUI.Index = 2
        Me.mnuTwain_ScanUI.Text = "Scan using UI"
        '
        'mnuTwain_Scan
        '
        Me.mnuTwain_Scan.Index = 3
        Me.mnuTwain_Scan.Text = "Scan without UI"
        '
        'mnuTwain_GetOSEStat
        '
        Me.mnuTwain_GetOSEStat.Index = 4
        Me.mnuTwain_GetOSEStat.Text = "Get Open/Select/Enable status"
        '
        'mnuTwain_ScanOpt
        '
        Me.mnuTwain_ScanOpt.Index = 5
        Me.mnuTwain_ScanOpt.Text = "Get/Set options for scanning"
        '
        'mnuTwain_CorrectBC
        '
        Me.mnuTwain_CorrectBC.Index = 6
        Me.mnuTwain_CorrectBC.Text = "Correct Brightness/Contrast"
        '
        'mnuTwain_DelObj
        '
        Me.mnuTwain_DelObj.Index = 7
        Me.mnuTwain_DelObj.Text = "Delete TWAIN object"
        '
        'mnuWia
        '
        Me.mnuWia.Index = 4
        Me.mnuWia.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWia_CreateObj, Me.mnuWia_SelDevUI, Me.mnuWia_SelDevbyID, Me.mnuWia_DoTransUI, Me.mnuWia_DoTrans, Me.mnuWia_DelObj})
        Me.mnuWia.Text = "WIA"
        '
        'mnuWia_CreateObj
        '
        Me.mnuWia_CreateObj.Index = 0
        Me.mnuWia_CreateObj.Text = "Create WIA object"
        '
        'mnuWia_SelDevUI
        '
        Me.mnuWia_SelDevUI.Index = 1
        Me.mnuWia_SelDevUI.Text = "Select device via UI"
        '
        'mnuWia_SelDevbyID
        '
        Me.mnuWia_SelDevbyID.Index = 2
        Me.mnuWia_SelDevbyID.Text = "Select device by ID"
        '
        'mnuWia_DoTransUI
        '
        Me.mnuWia_DoTransUI.Index = 3
        Me.mnuWia_DoTransUI.Text = "Do Transfer via UI"
        '
        'mnuWia_DoTrans
        '
        Me.mnuWia_DoTrans.Index = 4
        Me.mnuWia_DoTrans.Text = "Do Transfer witout UI"
        '
        'mnuWia_DelObj
        '
        Me.mnuWia_DelObj.Index = 5
        Me.mnuWia_DelObj.Text = "Delete WIA object"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 5
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp_About})
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelp_About
        '
        Me.mnuHelp_About.Index = 0
        Me.mnuHelp_About.Text = "About"
        '
        'txtLog
        '
        Me.txtLog.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtLog.Location = New System.Drawing.Point(0, 165)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(360, 96)
        Me.txtLog.TabIndex = 6
        Me.txtLog.Text = ""
        '
        'stbMain
        '
        Me.stbMain.Location = New System.Drawing.Point(0, 261)
        Me.stbMain.Name = "stbMain"
        Me.stbMain.Size = New System.Drawing.Size(360, 22)
        Me.stbMain.TabIndex = 5
        Me.stbMain.Text = "Ready"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(360, 283)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.stbMain)
        Me.IsMdiContainer = True
        Me.Menu = Me.mainMenu
        Me.Name = "frmMain"
        Me.Text = "Scaner Demo"
        Me.ResumeLayout(False)

    End Sub

#End Region


    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
