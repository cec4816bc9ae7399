#Region "Imports"

Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports AxImagesLib

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.statusBar = New System.Windows.Forms.StatusBar
        Me.tabControl = New System.Windows.Forms.TabControl
        Me.imgListHelper = New System.Windows.Forms.ImageList(Me.components)
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFile_New = New System.Windows.Forms.MenuItem
        Me.mnuFile_Open = New System.Windows.Forms.MenuItem
        Me.mnuFile_Sep1 = New System.Windows.Forms.MenuItem
        Me.mnuFile_Twain = New System.Windows.Forms.MenuItem
        Me.mnuFile_WIA = New System.Windows.Forms.MenuItem
        Me.mnuFile_Sep2 = New System.Windows.Forms.MenuItem
        Me.mnuFile_SavePage = New System.Windows.Forms.MenuItem
        Me.mnuFile_SaveImage = New System.Windows.Forms.MenuItem
        Me.mnuFile_Sep3 = New System.Windows.Forms.MenuItem
        Me.mnuFile_Exit = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuEdit_undo = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Redo = New System.Windows.Forms.MenuItem
        Me.menuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Cut = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Copy = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Paste = New System.Windows.Forms.MenuItem
        Me.mnuEdit_Remove = New System.Windows.Forms.MenuItem
        Me.menuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuEdit_CopyToClip = New System.Windows.Forms.MenuItem
        Me.mnuEdit_FromClip = New System.Windows.Forms.MenuItem
        Me.mnuImage = New System.Windows.Forms.MenuItem
        Me.mnuImage_Info = New System.Windows.Forms.MenuItem
        Me.mnuImage_Adjust = New System.Windows.Forms.MenuItem
        Me.mnuImage_Adj_Brightness = New System.Windows.Forms.MenuItem
        Me.mnuImage_Adj_Contrast = New System.Windows.Forms.MenuItem
        Me.mnuImage_Adj_Autocontrast = New System.Windows.Forms.MenuItem
        Me.mnuImage_Adj_GammaCorect = New System.Windows.Forms.MenuItem
        Me.mnuImage_Adj_HLS = New System.Windows.Forms.MenuItem
        Me.mnuImage_Adj_ColorBalance = New System.Windows.Forms.MenuItem
        Me.menuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuImage_Adj_Invert = New System.Windows.Forms.MenuItem
        Me.mnuImage_Adj_Grayscale = New System.Windows.Forms.MenuItem
        Me.mnuImage_Convert = New System.Windows.Forms.MenuItem
        Me.mnuImage_Convert_1Indexed = New System.Windows.Forms.MenuItem
        Me.mnuImage_Convert_8Indexed = New System.Windows.Forms.MenuItem
        Me.mnuImage_Convert_8gray = New System.Windows.Forms.MenuItem
        Me.mnuImage_Convert_8alphaGray = New System.Windows.Forms.MenuItem
        Me.mnuImage_Convert_8rgb = New System.Windows.Forms.MenuItem
        Me.mnuImage_Convert_8alphaRgb = New System.Windows.Forms.MenuItem
        Me.menuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuImage_Crop = New System.Windows.Forms.MenuItem
        Me.mnuImage_Scale = New System.Windows.Forms.MenuItem
        Me.mnuImage_Shear = New System.Windows.Forms.MenuItem
        Me.mnuImage_Deskew = New System.Windows.Forms.MenuItem
        Me.mnuImage_Flip = New System.Windows.Forms.MenuItem
        Me.mnuImage_Flip_Horz = New System.Windows.Forms.MenuItem
        Me.mnuImage_Flip_Vert = New System.Windows.Forms.MenuItem
        Me.mnuImage_Rotate = New System.Windows.Forms.MenuItem
        Me.mnuImage_Rotate_90 = New System.Windows.Forms.MenuItem
        Me.mnuImage_Rotate_180 = New System.Windows.Forms.MenuItem
        Me.mnuImage_Rotate_270 = New System.Windows.Forms.MenuItem
        Me.mnuImage_Rotate_Free = New System.Windows.Forms.MenuItem
        Me.menuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuImage_SplitCh = New System.Windows.Forms.MenuItem
        Me.mnuImage_SplitCh_RGB = New System.Windows.Forms.MenuItem
        Me.mnuImage_SplitCh_HLS = New System.Windows.Forms.MenuItem
        Me.mnuImage_SplitCh_YUV = New System.Windows.Forms.MenuItem
        Me.mnuImage_SplitCh_YIQ = New System.Windows.Forms.MenuItem
        Me.mnuImage_SplitCh_XYZ = New System.Windows.Forms.MenuItem
        Me.mnuImage_SwapCh = New System.Windows.Forms.MenuItem
        Me.mnuImage_SwapCh_BGR = New System.Windows.Forms.MenuItem
        Me.mnuImage_SwapCh_BRG = New System.Windows.Forms.MenuItem
        Me.mnuImage_SwapCh_GBR = New System.Windows.Forms.MenuItem
        Me.mnuImage_SwapCh_GRB = New System.Windows.Forms.MenuItem
        Me.mnuFilter = New System.Windows.Forms.MenuItem
        Me.mnuFilter_Smooth = New System.Windows.Forms.MenuItem
        Me.mnuFilter_GaussianBlur = New System.Windows.Forms.MenuItem
        Me.mnuFilter_Sharpen = New System.Windows.Forms.MenuItem
        Me.mnuFilter_MeanRemoval = New System.Windows.Forms.MenuItem
        Me.mnuFilter_EmbossLaplascian = New System.Windows.Forms.MenuItem
        Me.mnuFilter_EmbossHorzVertical = New System.Windows.Forms.MenuItem
        Me.mnuFilter_EmbossAllDirect = New System.Windows.Forms.MenuItem
        Me.mnuFilter_EmbossLossy = New System.Windows.Forms.MenuItem
        Me.mnuFilter_EdgeDetect = New System.Windows.Forms.MenuItem
        Me.menuItem15 = New System.Windows.Forms.MenuItem
        Me.mnuFilter_Mosaic = New System.Windows.Forms.MenuItem
        Me.mnuFilter_Noise = New System.Windows.Forms.MenuItem
        Me.mnuFilter_Dust = New System.Windows.Forms.MenuItem
        Me.mnuFilter_Median = New System.Windows.Forms.MenuItem
        Me.mnuFilter_Despecle = New System.Windows.Forms.MenuItem
        Me.menuItem21 = New System.Windows.Forms.MenuItem
        Me.mnuFilter_Matrix = New System.Windows.Forms.MenuItem
        Me.mnuFilter_Table = New System.Windows.Forms.MenuItem
        Me.mnuTests = New System.Windows.Forms.MenuItem
        Me.mnuTest_PixOper = New System.Windows.Forms.MenuItem
        Me.mnuTest_PageDCDraw = New System.Windows.Forms.MenuItem
        Me.mnuTest_PaletteOper = New System.Windows.Forms.MenuItem
        Me.mnuTest_PaletteOper2 = New System.Windows.Forms.MenuItem
        Me.mnuTest_OptimizePalette = New System.Windows.Forms.MenuItem
        Me.menuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuTest_PlaceFromClip = New System.Windows.Forms.MenuItem
        Me.mnuTest_TileFromClip = New System.Windows.Forms.MenuItem
        Me.mnuTest_BlenFromClip = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_Normal = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_Multiply = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_Screen = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_Darken = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_ColorDodge = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_ColorBurn = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_Exclusion = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_Overlay = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_HardLite = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_SoftLite = New System.Windows.Forms.MenuItem
        Me.mnuTest_BFC_XOR = New System.Windows.Forms.MenuItem
        Me.menuItem22 = New System.Windows.Forms.MenuItem
        Me.mnuTest_FillColor = New System.Windows.Forms.MenuItem
        Me.mnuTest_FillChannel = New System.Windows.Forms.MenuItem
        Me.mnuTest_InvertChannel = New System.Windows.Forms.MenuItem
        Me.mnuTest_CopyChannel = New System.Windows.Forms.MenuItem
        Me.menuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuTest_HBITMAP_Op = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelp_About = New System.Windows.Forms.MenuItem
        Me.tlbMain = New System.Windows.Forms.ToolBar
        Me.tlbbtnFileNew = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnFileOpen = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnFileSave = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnSep1 = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnUndo = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnRedo = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnSep5 = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnCut = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnCopy = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnPaste = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnDelete = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnSep6 = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnAbout = New System.Windows.Forms.ToolBarButton
        Me.tlbHelper = New System.Windows.Forms.ToolBar
        Me.tlbbtnActualSize = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnZoomIn = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnZoomOut = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnSep2 = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnFullWindow = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnFitWindow = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnZoomedWindow = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnSep3 = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnLeftTopPos = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnPlaceInCenter = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnSep4 = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnHorzScroll = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnVertScroll = New System.Windows.Forms.ToolBarButton
        Me.tlbbtnAllScroll = New System.Windows.Forms.ToolBarButton
        Me.AxOpenDialog = New AxAxImagesLib.AxAxOpenDialog
        Me.AxSaveDialog = New AxAxImagesLib.AxAxSaveDialog
        CType(Me.AxOpenDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxSaveDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'statusBar
        '
        Me.statusBar.Location = New System.Drawing.Point(0, 393)
        Me.statusBar.Name = "statusBar"
        Me.statusBar.Size = New System.Drawing.Size(520, 24)
        Me.statusBar.TabIndex = 7
        Me.statusBar.Text = "Ready..."
        '
        'tabControl
        '
        Me.tabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControl.ItemSize = New System.Drawing.Size(62, 18)
        Me.tabControl.Location = New System.Drawing.Point(0, 56)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        Me.tabControl.Size = New System.Drawing.Size(520, 336)
        Me.tabControl.TabIndex = 6
        '
        'imgListHelper
        '
        Me.imgListHelper.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgListHelper.ImageStream = CType(resources.GetObject("imgListHelper.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListHelper.TransparentColor = System.Drawing.Color.Silver
        '
        'imgList
        '
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Silver
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuImage, Me.mnuFilter, Me.mnuTests, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile_New, Me.mnuFile_Open, Me.mnuFile_Sep1, Me.mnuFile_Twain, Me.mnuFile_WIA, Me.mnuFile_Sep2, Me.mnuFile_SavePage, Me.mnuFile_SaveImage, Me.mnuFile_Sep3, Me.mnuFile_Exit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFile_New
        '
        Me.mnuFile_New.Index = 0
        Me.mnuFile_New.Text = "New"
        '
        'mnuFile_Open
        '
        Me.mnuFile_Open.Index = 1
        Me.mnuFile_Open.Text = "Open"
        '
        'mnuFile_Sep1
        '
        Me.mnuFile_Sep1.Index = 2
        Me.mnuFile_Sep1.Text = "-"
        '
        'mnuFile_Twain
        '
        Me.mnuFile_Twain.Index = 3
        Me.mnuFile_Twain.Text = "Aquire via Twain"
        '
        'mnuFile_WIA
        '
        Me.mnuFile_WIA.Index = 4
        Me.mnuFile_WIA.Text = "Aquire via WIA"
        '
        'mnuFile_Sep2
        '
        Me.mnuFile_Sep2.Index = 5
        Me.mnuFile_Sep2.Text = "-"
        '
        'mnuFile_SavePage
        '
        Me.mnuFile_SavePage.Index = 6
        Me.mnuFile_SavePage.Text = "Save page as..."
        '
        'mnuFile_SaveImage
        '
        Me.mnuFile_SaveImage.Index = 7
        Me.mnuFile_SaveImage.Text = "Save image as..."
        '
        'mnuFile_Sep3
        '
        Me.mnuFile_Sep3.Index = 8
        Me.mnuFile_Sep3.Text = "-"
        '
        'mnuFile_Exit
        '
        Me.mnuFile_Exit.Index = 9
        Me.mnuFile_Exit.Text = "Exit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEdit_undo, Me.mnuEdit_Redo, Me.menuItem5, Me.mnuEdit_Cut, Me.mnuEdit_Copy, Me.mnuEdit_Paste, Me.mnuEdit_Remove, Me.menuItem6, Me.mnuEdit_CopyToClip, Me.mnuEdit_FromClip})
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEdit_undo
        '
        Me.mnuEdit_undo.Index = 0
        Me.mnuEdit_undo.Text = "Undo"
        '
        'mnuEdit_Redo
        '
        Me.mnuEdit_Redo.Index = 1
        Me.mnuEdit_Redo.Text = "Redo"
        '
        'menuItem5
        '
        Me.menuItem5.Index = 2
        Me.menuItem5.Text = "-"
        '
        'mnuEdit_Cut
        '
        Me.mnuEdit_Cut.Index = 3
        Me.mnuEdit_Cut.Text = "Cut page"
        '
        'mnuEdit_Copy
        '
        Me.mnuEdit_Copy.Index = 4
        Me.mnuEdit_Copy.Text = "Copy page"
        '
        'mnuEdit_Paste
        '
        Me.mnuEdit_Paste.Index = 5
        Me.mnuEdit_Paste.Text = "Paste page"
        '
        'mnuEdit_Remove
        '
        Me.mnuEdit_Remove.Index = 6
        Me.mnuEdit_Remove.Text = "Remove page"
        '
        'menuItem6
        '
        Me.menuItem6.Index = 7
        Me.menuItem6.Text = "-"
        '
        'mnuEdit_CopyToClip
        '
        Me.mnuEdit_CopyToClip.Index = 8
        Me.mnuEdit_CopyToClip.Text = "Copy page to clipboard"
        '
        'mnuEdit_FromClip
        '
        Me.mnuEdit_FromClip.Index = 9
        Me.mnuEdit_FromClip.Text = "Create page from clipboard"
        '
        'mnuImage
        '
        Me.mnuImage.Index = 2
        Me.mnuImage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImage_Info, Me.mnuImage_Adjust, Me.mnuImage_Convert, Me.menuItem2, Me.mnuImage_Crop, Me.mnuImage_Scale, Me.mnuImage_Shear, Me.mnuImage_Deskew, Me.mnuImage_Flip, Me.mnuImage_Rotate, Me.menuItem3, Me.mnuImage_SplitCh, Me.mnuImage_SwapCh})
        Me.mnuImage.Text = "&Image"
        '
        'mnuImage_Info
        '
        Me.mnuImage_Info.Index = 0
        Me.mnuImage_Info.Text = "Info..."
        '
        'mnuImage_Adjust
        '
        Me.mnuImage_Adjust.Index = 1
        Me.mnuImage_Adjust.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImage_Adj_Brightness, Me.mnuImage_Adj_Contrast, Me.mnuImage_Adj_Autocontrast, Me.mnuImage_Adj_GammaCorect, Me.mnuImage_Adj_HLS, Me.mnuImage_Adj_ColorBalance, Me.menuItem1, Me.mnuImage_Adj_Invert, Me.mnuImage_Adj_Grayscale})
        Me.mnuImage_Adjust.Text = "Adjustments"
        '
        'mnuImage_Adj_Brightness
        '
        Me.mnuImage_Adj_Brightness.Index = 0
        Me.mnuImage_Adj_Brightness.Text = "Brightness"
        '
        'mnuImage_Adj_Contrast
        '
        Me.mnuImage_Adj_Contrast.Index = 1
        Me.mnuImage_Adj_Contrast.Text = "Contrast"
        '
        'mnuImage_Adj_Autocontrast
        '
        Me.mnuImage_Adj_Autocontrast.Index = 2
        Me.mnuImage_Adj_Autocontrast.Text = "Autocontrast"
        '
        'mnuImage_Adj_GammaCorect
        '
        Me.mnuImage_Adj_GammaCorect.Index = 3
        Me.mnuImage_Adj_GammaCorect.Text = "Gamma Correction"
        '
        'mnuImage_Adj_HLS
        '
        Me.mnuImage_Adj_HLS.Index = 4
        Me.mnuImage_Adj_HLS.Text = "Adjust HLS"
        '
        'mnuImage_Adj_ColorBalance
        '
        Me.mnuImage_Adj_ColorBalance.Index = 5
        Me.mnuImage_Adj_ColorBalance.Text = "Color Balance"
        '
        'menuItem1
        '
        Me.menuItem1.Index = 6
        Me.menuItem1.Text = "-"
        '
        'mnuImage_Adj_Invert
        '
        Me.mnuImage_Adj_Invert.Index = 7
        Me.mnuImage_Adj_Invert.Text = "Invert"
        '
        'mnuImage_Adj_Grayscale
        '
        Me.mnuImage_Adj_Grayscale.Index = 8
        Me.mnuImage_Adj_Grayscale.Text = "Grayscale"
        '
        'mnuImage_Convert
        '
        Me.mnuImage_Convert.Index = 2
        Me.mnuImage_Convert.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImage_Convert_1Indexed, Me.mnuImage_Convert_8Indexed, Me.mnuImage_Convert_8gray, Me.mnuImage_Convert_8alphaGray, Me.mnuImage_Convert_8rgb, Me.mnuImage_Convert_8alphaRgb})
        Me.mnuImage_Convert.Text = "Convert To"
        '
        'mnuImage_Convert_1Indexed
        '
        Me.mnuImage_Convert_1Indexed.Index = 0
        Me.mnuImage_Convert_1Indexed.Text = "1 bpp indexed"
        '
        'mnuImage_Convert_8Indexed
        '
        Me.mnuImage_Convert_8Indexed.Index = 1
        Me.mnuImage_Convert_8Indexed.Text = "8 indexed"
        '
        'mnuImage_Convert_8gray
        '
        Me.mnuImage_Convert_8gray.Index = 2
        Me.mnuImage_Convert_8gray.Text = "8 gray"
        '
        'mnuImage_Convert_8alphaGray
        '
        Me.mnuImage_Convert_8alphaGray.Index = 3
        Me.mnuImage_Convert_8alphaGray.Text = "8 alpha gray"
        '
        'mnuImage_Convert_8rgb
        '
        Me.mnuImage_Convert_8rgb.Index = 4
        Me.mnuImage_Convert_8rgb.Text = "8 rgb"
        '
        'mnuImage_Convert_8alphaRgb
        '
        Me.mnuImage_Convert_8alphaRgb.Index = 5
        Me.mnuImage_Convert_8alphaRgb.Text = "8 alpha rgb"
        '
        'menuItem2
        '
        Me.menuItem2.Index = 3
        Me.menuItem2.Text = "-"
        '
        'mnuImage_Crop
        '
        Me.mnuImage_Crop.Index = 4
        Me.mnuImage_Crop.Text = "Crop"
        '
        'mnuImage_Scale
        '
        Me.mnuImage_Scale.Index = 5
        Me.mnuImage_Scale.Text = "Scale"
        '
        'mnuImage_Shear
        '
        Me.mnuImage_Shear.Index = 6
        Me.mnuImage_Shear.Text = "Shear"
        '
        'mnuImage_Deskew
        '
        Me.mnuImage_Deskew.Index = 7
        Me.mnuImage_Deskew.Text = "Deskew"
        '
        'mnuImage_Flip
        '
        Me.mnuImage_Flip.Index = 8
        Me.mnuImage_Flip.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImage_Flip_Horz, Me.mnuImage_Flip_Vert})
        Me.mnuImage_Flip.Text = "Flip"
        '
        'mnuImage_Flip_Horz
        '
        Me.mnuImage_Flip_Horz.Index = 0
        Me.mnuImage_Flip_Horz.Text = "Horizontal"
        '
        'mnuImage_Flip_Vert
        '
        Me.mnuImage_Flip_Vert.Index = 1
        Me.mnuImage_Flip_Vert.Text = "Vertical"
        '
        'mnuImage_Rotate
        '
        Me.mnuImage_Rotate.Index = 9
        Me.mnuImage_Rotate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImage_Rotate_90, Me.mnuImage_Rotate_180, Me.mnuImage_Rotate_270, Me.mnuImage_Rotate_Free})
        Me.mnuImage_Rotate.Text = "Rotate"
        '
        'mnuImage_Rotate_90
        '
        Me.mnuImage_Rotate_90.Index = 0
        Me.mnuImage_Rotate_90.Text = "90 CW"
        '
        'mnuImage_Rotate_180
        '
        Me.mnuImage_Rotate_180.Index = 1
        Me.mnuImage_Rotate_180.Text = "180"
        '
        'mnuImage_Rotate_270
        '
        Me.mnuImage_Rotate_270.Index = 2
        Me.mnuImage_Rotate_270.Text = "270 CW"
        '
        'mnuImage_Rotate_Free
        '
        Me.mnuImage_Rotate_Free.Index = 3
        Me.mnuImage_Rotate_Free.Text = "Free rotate"
        '
        'menuItem3
        '
        Me.menuItem3.Index = 10
        Me.menuItem3.Text = "-"
        '
        'mnuImage_SplitCh
        '
        Me.mnuImage_SplitCh.Index = 11
        Me.mnuImage_SplitCh.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImage_SplitCh_RGB, Me.mnuImage_SplitCh_HLS, Me.mnuImage_SplitCh_YUV, Me.mnuImage_SplitCh_YIQ, Me.mnuImage_SplitCh_XYZ})
        Me.mnuImage_SplitCh.Text = "Split channels"
        '
        'mnuImage_SplitCh_RGB
        '
        Me.mnuImage_SplitCh_RGB.Index = 0
        Me.mnuImage_SplitCh_RGB.Text = "RGB"
        '
        'mnuImage_SplitCh_HLS
        '
        Me.mnuImage_SplitCh_HLS.Index = 1
        Me.mnuImage_SplitCh_HLS.Text = "HLS"
        '
        'mnuImage_SplitCh_YUV
        '
        Me.mnuImage_SplitCh_YUV.Index = 2
        Me.mnuImage_SplitCh_YUV.Text = "YUV"
        '
        'mnuImage_SplitCh_YIQ
        '
        Me.mnuImage_SplitCh_YIQ.Index = 3
        Me.mnuImage_SplitCh_YIQ.Text = "YIQ"
        '
        'mnuImage_SplitCh_XYZ
        '
        Me.mnuImage_SplitCh_XYZ.Index = 4
        Me.mnuImage_SplitCh_XYZ.Text = "XYZ"
        '
        'mnuImage_SwapCh
        '
        Me.mnuImage_SwapCh.Index = 12
        Me.mnuImage_SwapCh.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImage_SwapCh_BGR, Me.mnuImage_SwapCh_BRG, Me.mnuImage_SwapCh_GBR, Me.mnuImage_SwapCh_GRB})
        Me.mnuImage_SwapCh.Text = "Swap channels"
        '
        'mnuImage_SwapCh_BGR
        '
        Me.mnuImage_SwapCh_BGR.Index = 0
        Me.mnuImage_SwapCh_BGR.Text = "BGR"
        '
        'mnuImage_SwapCh_BRG
        '
        Me.mnuImage_SwapCh_BRG.Index = 1
        Me.mnuImage_SwapCh_BRG.Text = "BRG"
        '
        'mnuImage_SwapCh_GBR
        '
        Me.mnuImage_SwapCh_GBR.Index = 2
        Me.mnuImage_SwapCh_GBR.Text = "GBR"
        '
        'mnuImage_SwapCh_GRB
        '
        Me.mnuImage_SwapCh_GRB.Index = 3
        Me.mnuImage_SwapCh_GRB.Text = "GRB"
        '
        'mnuFilter
        '
        Me.mnuFilter.Index = 3
        Me.mnuFilter.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFilter_Smooth, Me.mnuFilter_GaussianBlur, Me.mnuFilter_Sharpen, Me.mnuFilter_MeanRemoval, Me.mnuFilter_EmbossLaplascian, Me.mnuFilter_EmbossHorzVertical, Me.mnuFilter_EmbossAllDirect, Me.mnuFilter_EmbossLossy, Me.mnuFilter_EdgeDetect, Me.menuItem15, Me.mnuFilter_Mosaic, Me.mnuFilter_Noise, Me.mnuFilter_Dust, Me.mnuFilter_Median, Me.mnuFilter_Despecle, Me.menuItem21, Me.mnuFilter_Matrix, Me.mnuFilter_Table})
        Me.mnuFilter.Text = "&Filter"
        '
        'mnuFilter_Smooth
        '
        Me.mnuFilter_Smooth.Index = 0
        Me.mnuFilter_Smooth.Text = "Smooth"
        '
        'mnuFilter_GaussianBlur
        '
        Me.mnuFilter_GaussianBlur.Index = 1
        Me.mnuFilter_GaussianBlur.Text = "Gaussian Blur"
        '
        'mnuFilter_Sharpen
        '
        Me.mnuFilter_Sharpen.Index = 2
        Me.mnuFilter_Sharpen.Text = "Sharpen"
        '
        'mnuFilter_MeanRemoval
        '
        Me.mnuFilter_MeanRemoval.Index = 3
        Me.mnuFilter_MeanRemoval.Text = "Mean Removal"
        '
        'mnuFilter_EmbossLaplascian
        '
        Me.mnuFilter_EmbossLaplascian.Index = 4
        Me.mnuFilter_EmbossLaplascian.Text = "Emboss Laplascian"
        '
        'mnuFilter_EmbossHorzVertical
        '
        Me.mnuFilter_EmbossHorzVertical.Index = 5
        Me.mnuFilter_EmbossHorzVertical.Text = "Emboss Horz-Vertical"
        '
        'mnuFilter_EmbossAllDirect
        '
        Me.mnuFilter_EmbossAllDirect.Index = 6
        Me.mnuFilter_EmbossAllDirect.Text = "Emboss All Directions"
        '
        'mnuFilter_EmbossLossy
        '
        Me.mnuFilter_EmbossLossy.Index = 7
        Me.mnuFilter_EmbossLossy.Text = "Emboss Lossy"
        '
        'mnuFilter_EdgeDetect
        '
        Me.mnuFilter_EdgeDetect.Index = 8
        Me.mnuFilter_EdgeDetect.Text = "Edge Detect"
        '
        'menuItem15
        '
        Me.menuItem15.Index = 9
        Me.menuItem15.Text = "-"
        '
        'mnuFilter_Mosaic
        '
        Me.mnuFilter_Mosaic.Index = 10
        Me.mnuFilter_Mosaic.Text = "Mosaic"
        '
        'mnuFilter_Noise
        '
        Me.mnuFilter_Noise.Index = 11
        Me.mnuFilter_Noise.Text = "Noise"
        '
        'mnuFilter_Dust
        '
        Me.mnuFilter_Dust.Index = 12
        Me.mnuFilter_Dust.Text = "Dust && Scratch"
        '
        'mnuFilter_Median
        '
        Me.mnuFilter_Median.Index = 13
        Me.mnuFilter_Median.Text = "Median"
        '
        'mnuFilter_Despecle
        '
        Me.mnuFilter_Despecle.Index = 14
        Me.mnuFilter_Despecle.Text = "Despecle"
        '
        'menuItem21
        '
        Me.menuItem21.Index = 15
        Me.menuItem21.Text = "-"
        '
        'mnuFilter_Matrix
        '
        Me.mnuFilter_Matrix.Index = 16
        Me.mnuFilter_Matrix.Text = "Matrix"
        '
        'mnuFilter_Table
        '
        Me.mnuFilter_Table.Index = 17
        Me.mnuFilter_Table.Text = "Table"
        '
        'mnuTests
        '
        Me.mnuTests.Index = 4
        Me.mnuTests.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTest_PixOper, Me.mnuTest_PageDCDraw, Me.mnuTest_PaletteOper, Me.mnuTest_PaletteOper2, Me.mnuTest_OptimizePalette, Me.menuItem4, Me.mnuTest_PlaceFromClip, Me.mnuTest_TileFromClip, Me.mnuTest_BlenFromClip, Me.menuItem22, Me.mnuTest_FillColor, Me.mnuTest_FillChannel, Me.mnuTest_InvertChannel, Me.mnuTest_CopyChannel, Me.menuItem10, Me.mnuTest_HBITMAP_Op})
        Me.mnuTests.Text = "&Tests"
        '
        'mnuTest_PixOper
        '
        Me.mnuTest_PixOper.Index = 0
        Me.mnuTest_PixOper.Text = "Pixel operations"
        '
        'mnuTest_PageDCDraw
        '
        Me.mnuTest_PageDCDraw.Index = 1
        Me.mnuTest_PageDCDraw.Text = "Page DC drawing"
        '
        'mnuTest_PaletteOper
        '
        Me.mnuTest_PaletteOper.Index = 2
        Me.mnuTest_PaletteOper.Text = "Palette operation"
        '
        'mnuTest_PaletteOper2
        '
        Me.mnuTest_PaletteOper2.Index = 3
        Me.mnuTest_PaletteOper2.Text = "Palette operation2"
        '
        'mnuTest_OptimizePalette
        '
        Me.mnuTest_OptimizePalette.Index = 4
        Me.mnuTest_OptimizePalette.Text = "Optimize palette"
        '
        'menuItem4
        '
        Me.menuItem4.Index = 5
        Me.menuItem4.Text = "-"
        '
        'mnuTest_PlaceFromClip
        '
        Me.mnuTest_PlaceFromClip.Index = 6
        Me.mnuTest_PlaceFromClip.Text = "Place from clipboard"
        '
        'mnuTest_TileFromClip
        '
        Me.mnuTest_TileFromClip.Index = 7
        Me.mnuTest_TileFromClip.Text = "Tile from clipboard"
        '
        'mnuTest_BlenFromClip
        '
        Me.mnuTest_BlenFromClip.Index = 8
        Me.mnuTest_BlenFromClip.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTest_BFC_Normal, Me.mnuTest_BFC_Multiply, Me.mnuTest_BFC_Screen, Me.mnuTest_BFC_Darken, Me.mnuTest_BFC_ColorDodge, Me.mnuTest_BFC_ColorBurn, Me.mnuTest_BFC_Exclusion, Me.mnuTest_BFC_Overlay, Me.mnuTest_BFC_HardLite, Me.mnuTest_BFC_SoftLite, Me.mnuTest_BFC_XOR})
        Me.mnuTest_BlenFromClip.Text = "Blend from clipboard"
        '
        'mnuTest_BFC_Normal
        '
        Me.mnuTest_BFC_Normal.Index = 0
        Me.mnuTest_BFC_Normal.Text = "Normal"
        '
        'mnuTest_BFC_Multiply
        '
        Me.mnuTest_BFC_Multiply.Index = 1
        Me.mnuTest_BFC_Multiply.Text = "Multiply"
        '
        'mnuTest_BFC_Screen
        '
        Me.mnuTest_BFC_Screen.Index = 2
        Me.mnuTest_BFC_Screen.Text = "Screen"
        '
        'mnuTest_BFC_Darken
        '
        Me.mnuTest_BFC_Darken.Index = 3
        Me.mnuTest_BFC_Darken.Text = "Darken"
        '
        'mnuTest_BFC_ColorDodge
        '
        Me.mnuTest_BFC_ColorDodge.Index = 4
        Me.mnuTest_BFC_ColorDodge.Text = "Color Dodge"
        '
        'mnuTest_BFC_ColorBurn
        '
        Me.mnuTest_BFC_ColorBurn.Index = 5
        Me.mnuTest_BFC_ColorBurn.Text = "Color Burn"
        '
        'mnuTest_BFC_Exclusion
        '
        Me.mnuTest_BFC_Exclusion.Index = 6
        Me.mnuTest_BFC_Exclusion.Text = "Exclusion"
        '
        'mnuTest_BFC_Overlay
        '
        Me.mnuTest_BFC_Overlay.Index = 7
        Me.mnuTest_BFC_Overlay.Text = "Overlay"
        '
        'mnuTest_BFC_HardLite
        '
        Me.mnuTest_BFC_HardLite.Index = 8
        Me.mnuTest_BFC_HardLite.Text = "Hard Light"
        '
        'mnuTest_BFC_SoftLite
        '
        Me.mnuTest_BFC_SoftLite.Index = 9
        Me.mnuTest_BFC_SoftLite.Text = "Soft Light"
        '
        'mnuTest_BFC_XOR
        '
        Me.mnuTest_BFC_XOR.Index = 10
        Me.mnuTest_BFC_XOR.Text = "XOR"
        '
        'menuItem22
        '
        Me.menuItem22.Index = 9
        Me.menuItem22.Text = "-"
        '
        'mnuTest_FillColor
        '
        Me.mnuTest_FillColor.Index = 10
        Me.mnuTest_FillColor.Text = "Fill color"
        '
        'mnuTest_FillChannel
        '
        Me.mnuTest_FillChannel.Index = 11
        Me.mnuTest_FillChannel.Text = "Fill channel"
        '
        'mnuTest_InvertChannel
        '
        Me.mnuTest_InvertChannel.Index = 12
        Me.mnuTest_InvertChannel.Text = "Invert channel"
        '
        'mnuTest_CopyChannel
        '
        Me.mnuTest_CopyChannel.Index = 13
        Me.mnuTest_CopyChannel.Text = "Copy channel"
        '
        'menuItem10
        '
        Me.menuItem10.Index = 14
        Me.menuItem10.Text = "-"
        '
        'mnuTest_HBITMAP_Op
        '
        Me.mnuTest_HBITMAP_Op.Index = 15
        Me.mnuTest_HBITMAP_Op.Text = "HBITMAP operations"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 5
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp_About})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelp_About
        '
        Me.mnuHelp_About.Index = 0
        Me.mnuHelp_About.Text = "About"
        '
        'tlbMain
        '
        Me.tlbMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tlbbtnFileNew, Me.tlbbtnFileOpen, Me.tlbbtnFileSave, Me.tlbbtnSep1, Me.tlbbtnUndo, Me.tlbbtnRedo, Me.tlbbtnSep5, Me.tlbbtnCut, Me.tlbbtnCopy, Me.tlbbtnPaste, Me.tlbbtnDelete, Me.tlbbtnSep6, Me.tlbbtnAbout})
        Me.tlbMain.DropDownArrows = True
        Me.tlbMain.ImageList = Me.imgList
        Me.tlbMain.Location = New System.Drawing.Point(0, 0)
        Me.tlbMain.Name = "tlbMain"
        Me.tlbMain.ShowToolTips = True
        Me.tlbMain.Size = New System.Drawing.Size(520, 28)
        Me.tlbMain.TabIndex = 11
        '
        'tlbbtnFileNew
        '
        Me.tlbbtnFileNew.ImageIndex = 0
        Me.tlbbtnFileNew.ToolTipText = "Create a blank image"
        '
        'tlbbtnFileOpen
        '
        Me.tlbbtnFileOpen.ImageIndex = 1
        Me.tlbbtnFileOpen.ToolTipText = "Open existing image"
        '
        'tlbbtnFileSave
        '
        Me.tlbbtnFileSave.ImageIndex = 2
        Me.tlbbtnFileSave.ToolTipText = "Save current image"
        '
        'tlbbtnSep1
        '
        Me.tlbbtnSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbbtnUndo
        '
        Me.tlbbtnUndo.ImageIndex = 7
        Me.tlbbtnUndo.ToolTipText = "Undo"
        '
        'tlbbtnRedo
        '
        Me.tlbbtnRedo.ImageIndex = 8
        Me.tlbbtnRedo.ToolTipText = "Redo"
        '
        'tlbbtnSep5
        '
        Me.tlbbtnSep5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbbtnCut
        '
        Me.tlbbtnCut.ImageIndex = 3
        Me.tlbbtnCut.ToolTipText = "Cut page"
        '
        'tlbbtnCopy
        '
        Me.tlbbtnCopy.ImageIndex = 4
        Me.tlbbtnCopy.ToolTipText = "Copy page"
        '
        'tlbbtnPaste
        '
        Me.tlbbtnPaste.ImageIndex = 5
        Me.tlbbtnPaste.ToolTipText = "Paste page"
        '
        'tlbbtnDelete
        '
        Me.tlbbtnDelete.ImageIndex = 6
        Me.tlbbtnDelete.ToolTipText = "Remove page"
        '
        'tlbbtnSep6
        '
        Me.tlbbtnSep6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbbtnAbout
        '
        Me.tlbbtnAbout.ImageIndex = 9
        Me.tlbbtnAbout.ToolTipText = "About"
        '
        'tlbHelper
        '
        Me.tlbHelper.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbHelper.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tlbbtnActualSize, Me.tlbbtnZoomIn, Me.tlbbtnZoomOut, Me.tlbbtnSep2, Me.tlbbtnFullWindow, Me.tlbbtnFitWindow, Me.tlbbtnZoomedWindow, Me.tlbbtnSep3, Me.tlbbtnLeftTopPos, Me.tlbbtnPlaceInCenter, Me.tlbbtnSep4, Me.tlbbtnHorzScroll, Me.tlbbtnVertScroll, Me.tlbbtnAllScroll})
        Me.tlbHelper.ButtonSize = New System.Drawing.Size(23, 22)
        Me.tlbHelper.DropDownArrows = True
        Me.tlbHelper.ImageList = Me.imgListHelper
        Me.tlbHelper.Location = New System.Drawing.Point(0, 28)
        Me.tlbHelper.Name = "tlbHelper"
        Me.tlbHelper.ShowToolTips = True
        Me.tlbHelper.Size = New System.Drawing.Size(520, 28)
        Me.tlbHelper.TabIndex = 12
        '
        'tlbbtnActualSize
        '
        Me.tlbbtnActualSize.ImageIndex = 0
        Me.tlbbtnActualSize.ToolTipText = "Actual Size"
        '
        'tlbbtnZoomIn
        '
        Me.tlbbtnZoomIn.ImageIndex = 1
        Me.tlbbtnZoomIn.ToolTipText = "Zoom In"
        '
        'tlbbtnZoomOut
        '
        Me.tlbbtnZoomOut.ImageIndex = 2
        Me.tlbbtnZoomOut.ToolTipText = "Zoom Out"
        '
        'tlbbtnSep2
        '
        Me.tlbbtnSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbbtnFullWindow
        '
        Me.tlbbtnFullWindow.ImageIndex = 3
        Me.tlbbtnFullWindow.ToolTipText = "Full Window"
        '
        'tlbbtnFitWindow
        '
        Me.tlbbtnFitWindow.ImageIndex = 4
        Me.tlbbtnFitWindow.ToolTipText = "Fit Window"
        '
        'tlbbtnZoomedWindow
        '
        Me.tlbbtnZoomedWindow.ImageIndex = 5
        Me.tlbbtnZoomedWindow.ToolTipText = "Zoomed Window"
        '
        'tlbbtnSep3
        '
        Me.tlbbtnSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbbtnLeftTopPos
        '
        Me.tlbbtnLeftTopPos.ImageIndex = 6
        Me.tlbbtnLeftTopPos.ToolTipText = "Left-Top Position"
        '
        'tlbbtnPlaceInCenter
        '
        Me.tlbbtnPlaceInCenter.ImageIndex = 7
        Me.tlbbtnPlaceInCenter.ToolTipText = "Place image in center"
        '
        'tlbbtnSep4
        '
        Me.tlbbtnSep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbbtnHorzScroll
        '
        Me.tlbbtnHorzScroll.ImageIndex = 8
        '
        'tlbbtnVertScroll
        '
        Me.tlbbtnVertScroll.ImageIndex = 9
        '
        'tlbbtnAllScroll
        '
        Me.tlbbtnAllScroll.ImageIndex = 10
        '
        'AxOpenDialog
        '
        Me.AxOpenDialog.Enabled = True
        Me.AxOpenDialog.Location = New System.Drawing.Point(8, 64)
        Me.AxOpenDialog.Name = "AxOpenDialog"
        Me.AxOpenDialog.OcxState = CType(resources.GetObject("AxOpenDialog.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxOpenDialog.Size = New System.Drawing.Size(32, 32)
        Me.AxOpenDialog.TabIndex = 13
        '
        'AxSaveDialog
        '
        Me.AxSaveDialog.Enabled = True
        Me.AxSaveDialog.Location = New System.Drawing.Point(48, 64)
        Me.AxSaveDialog.Name = "AxSaveDialog"
        Me.AxSaveDialog.OcxState = CType(resources.GetObject("AxSaveDialog.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSaveDialog.Size = New System.Drawing.Size(32, 32)
        Me.AxSaveDialog.TabIndex = 14
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(520, 417)
        Me.Controls.Add(Me.AxSaveDialog)
        Me.Controls.Add(Me.AxOpenDialog)
        Me.Controls.Add(Me.tlbHelper)
        Me.Controls.Add(Me.tlbMain)
        Me.Controls.Add(Me.statusBar)
        Me.Controls.Add(Me.tabControl)
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "VB .NET AxImages Demo"
        CType(Me.AxOpenDialog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxSaveDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
