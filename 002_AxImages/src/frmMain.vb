' Declares the shared members of the main form's partial class; this part holds no logic, so
' everything here is used by code in other parts of the class. It covers native scanning entry
' points for TWAIN and WIA in xcscan30, GDI and user32 helpers for drawing text, and
' error-formatting functions from ixclib30.dll. It also holds the fields that keep the image
' manager, page list and per-command settings between calls, constants carrying Win32 values, and
' the WithEvents controls that make up the menus and toolbars. The SXC functions other than the
' two create functions each take an Integer object handle, the same type the create functions
' return.
#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.Drawing.Printing

Imports System.Drawing
Imports System.Windows.Forms

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " API Declarations "

    ''' <summary>
    ''' Declare without a charset modifier marshals String arguments as ANSI, so key and DevCode
    ''' reach the library as single-byte, null-terminated strings.
    ''' </summary>
    Public Declare Function SXC_CreateTwainObject Lib "xcscan30" Alias "SXC_CreateTwainObject" (ByVal key As String, ByVal DevCode As String) As Integer

    Public Declare Function SXC_InitTwain Lib "xcscan30" Alias "SXC_InitTwain" (ByVal twObject As Integer) As Integer
    Public Declare Function SXC_SelectSourceGUI Lib "xcscan30" Alias "SXC_SelectSourceGUI" (ByVal twObject As Integer) As Integer
    Public Declare Function SXC_OpenSource Lib "xcscan30" Alias "SXC_OpenSource" (ByVal twObject As Integer) As Integer
    ''' <summary>
    ''' The Boolean ShowGUI is marshaled by default as a four-byte Win32 BOOL, and hWndParent is a
    ''' window handle such as the form's Handle.
    ''' </summary>
    Public Declare Function SXC_EnableSource Lib "xcscan30" Alias "SXC_EnableSource" (ByVal twObject As Integer, ByVal hWndParent As System.IntPtr, ByVal ShowGUI As Boolean) As Integer


    ''' <summary>
    ''' The delegate is marshaled as an unmanaged function pointer, and the garbage collector does
    ''' not track that pointer, so the delegate must stay referenced from managed code for as long
    ''' as the library may call it; otherwise the native call lands in freed memory.
    ''' </summary>
    Public Declare Function SXC_SetProc Lib "xcscan30" Alias "SXC_SetProc" (ByVal twObject As Integer, ByVal pProc As Get_Data_Func, ByVal userData As Integer) As Integer

    Public Declare Function SXC_DeleteTwainObject Lib "xcscan30" Alias "SXC_DeleteTwainObject" (ByVal twObject As Integer) As Integer

    Public Declare Function SXC_CreateWiaObject Lib "xcscan30" Alias "SXC_CreateWiaObject" (ByVal key As String, ByVal DevCode As String) As Integer
    Public Declare Function SXC_CreateWIAManager Lib "xcscan30" Alias "SXC_CreateWIAManager" (ByVal wiaObject As Integer) As Integer
    Public Declare Function SXC_WIASelectDeviceGUI Lib "xcscan30" Alias "SXC_WIASelectDeviceGUI" (ByVal wiaObject As Integer, ByVal hParentWnd As IntPtr) As Integer
    ''' <summary>
    ''' Two delegates are marshaled here, one for data and one for progress, and both must stay
    ''' reachable while the library can still invoke them. The MaxCount and user-data integers are
    ''' passed through by value.
    ''' </summary>
    Public Declare Function SXC_WIADoTransferGUI Lib "xcscan30" Alias "SXC_WIADoTransferGUI" (ByVal wiaObject As Integer, ByVal pProc As Get_Data_Func, ByVal userData As Integer, ByVal MaxCount As Integer, ByVal pProgress As Progress_Func, ByVal progressUserData As Integer) As Integer
    Public Declare Function SXC_DeleteWiaObject Lib "xcscan30" Alias "SXC_DeleteWiaObject" (ByVal wiaObject As Integer) As Integer

    ''' <summary>
    ''' Used with CF_DIB to test, without opening the clipboard, whether a device-independent bitmap
    ''' is on it.
    ''' </summary>
    Public Declare Function IsClipboardFormatAvailable Lib "user32" Alias "IsClipboardFormatAvailable" (ByVal fmt As Integer) As Boolean

    ''' <summary>
    ''' Returns the handle of a predefined GDI object, here as an Integer; with DEFAULT_GUI_FONT it
    ''' gives the system GUI font. Stock objects are owned by the system and are not passed to
    ''' DeleteObject.
    ''' </summary>
    Public Declare Function GetStockObject Lib "gdi32" Alias "GetStockObject" (ByVal fnObject As Integer) As Integer
    ''' <summary>
    ''' Copies the font's description into the LOGFONT passed ByRef; cbBuffer should be LOGFONT_SIZE
    ''' so GDI writes no more than the structure holds. Under the default ANSI marshaling the
    ''' runtime binds the name to the A export of gdi32.
    ''' </summary>
    Public Declare Function GetObject Lib "gdi32" Alias "GetObject" (ByVal hgdiobj As Integer, ByVal cbBuffer As Integer, ByRef lpvObject As LOGFONT) As Integer
    ''' <summary>
    ''' Computes nNumber * nNumerator / nDenominator with a 64-bit intermediate and rounding, the
    ''' usual way to turn a point size into a logical font height: 12 points at 96 pixels per inch
    ''' gives MulDiv(12, 96, 72) = 16.
    ''' </summary>
    Public Declare Function MulDiv Lib "kernel32" Alias "MulDiv" (ByVal nNumber As Integer, ByVal nNumerator As Integer, ByVal nDenominator As Integer) As Integer
    ''' <summary>
    ''' With the LOGPIXELSY index this returns the device's vertical pixels per logical inch, the
    ''' numerator for the MulDiv conversion above.
    ''' </summary>
    Public Declare Function GetDeviceCaps Lib "gdi32" Alias "GetDeviceCaps" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
    ''' <summary>
    ''' Creates a new font from a LOGFONT, typically one read with GetObject and then resized. The
    ''' returned handle belongs to the caller and must be released with DeleteObject once it is no
    ''' longer selected into any DC.
    ''' </summary>
    Public Declare Function CreateFontIndirect Lib "gdi32" Alias "CreateFontIndirect" (ByRef lplf As LOGFONT) As Integer
    ''' <summary>
    ''' Returns the object previously selected in the DC; keeping that value and selecting it back
    ''' before calling DeleteObject leaves the DC in its original state and lets the new font be
    ''' freed.
    ''' </summary>
    Public Declare Function SelectObject Lib "gdi32" Alias "SelectObject" (ByVal hdc As Integer, ByVal hgdiobj As Integer) As Integer

    ''' <summary>
    ''' Fills the RECT passed ByRef from four coordinates, giving the bounding box later handed to
    ''' DrawText.
    ''' </summary>
    Public Declare Function SetRect Lib "user32" Alias "SetRect" (ByRef lprc As RECT, ByVal xLeft As Integer, ByVal yTop As Integer, ByVal xRight As Integer, ByVal yBottom As Integer) As Integer

    ''' <summary>
    ''' crColor is a COLORREF packed as 0x00BBGGRR, so red sits in the low byte, the reverse of the
    ''' order in a .NET ARGB value.
    ''' </summary>
    Public Declare Function SetTextColor Lib "gdi32" Alias "SetTextColor" (ByVal hdc As Integer, ByVal crColor As Integer) As Integer
    ''' <summary>
    ''' With TRANSPARENT the background behind drawn text is left untouched instead of being filled
    ''' with the DC's background color.
    ''' </summary>
    Public Declare Function SetBkMode Lib "gdi32" Alias "SetBkMode" (ByVal hdc As Integer, ByVal iBkMode As Integer) As Integer

    ''' <summary>
    ''' Passing -1 as nCount makes DrawText measure the null-terminated string itself. With
    ''' DT_CENTER Or DT_SINGLELINE (1 Or 32 = 33) the text is centered horizontally on one line
    ''' inside lpRect.
    ''' </summary>
    Public Declare Function DrawText Lib "user32" Alias "DrawText" (ByVal hDC As Integer, ByVal lpString As String, ByVal nCount As Integer, ByRef lpRect As RECT, ByVal uFormat As Integer) As Integer
    ''' <summary>
    ''' Frees a GDI object the caller created, such as a font from CreateFontIndirect. Deleting an
    ''' object still selected into a DC fails, so deselect it first.
    ''' </summary>
    Public Declare Function DeleteObject Lib "gdi32" Alias "DeleteObject" (ByVal hObject As Integer) As Integer

    ''' <summary>
    ''' The three Alias entries bind IXC_ names to IMG_ exports. Each writes text describing one
    ''' part of an error code into the caller's byte array, so str must be allocated with at least
    ''' sz bytes and the returned bytes decoded by the caller.
    ''' </summary>
    Public Declare Function IXC_Err_FormatSeverity Lib "ixclib30.dll" Alias "IMG_Err_FormatSeverity" (ByVal errorcode As Integer, ByVal str As Byte(), ByVal sz As Integer) As Integer
    Public Declare Function IXC_Err_FormatFacility Lib "ixclib30.dll" Alias "IMG_Err_FormatFacility" (ByVal errorcode As Integer, ByVal str As Byte(), ByVal sz As Integer) As Integer
    Public Declare Function IXC_Err_FormatErrorCode Lib "ixclib30.dll" Alias "IMG_Err_FormatErrorCode" (ByVal errorcode As Integer, ByVal str As Byte(), ByVal sz As Integer) As Integer

#End Region

#Region " Fields "

    ''' <summary>
    ''' The image manager held by the form, through which the other parts of the class reach the
    ''' image library.
    ''' </summary>
    Private m_ImageManager As AxImagesLib.AxImageManager

    Private m_ImgProgressVal As Integer

    ''' <summary>
    ''' The pages open in the form.
    ''' </summary>
    Private m_Pages As PagesArray

    ''' <summary>
    ''' Settings records for the parameterized commands, kept as fields so each dialog can reopen
    ''' with the values used last time. Deskew and free rotate share the FreeRotateData type but
    ''' have separate fields, so neither command overwrites the other's settings.
    ''' </summary>
    Private m_CPBuffer As CP_Buffer
    Private m_MosaicData As MosaicFilterData
    Private m_DeskewData As FreeRotateData
    Private m_FreeRotateData As FreeRotateData
    Private m_ScaleData As ScaleData
    Private m_ShearData As ShearData
    ''' <summary>
    ''' The callback given to SXC_SetProc, kept here so that it lives as long as the TWAIN object.
    ''' </summary>
    Private m_ScanerCallback As Get_Data_Func

#End Region

#Region " Constants "

    Private Const MaxStateSize As Integer = 10

    ''' <summary>
    ''' Standard Win32 clipboard format number for a device-independent bitmap, passed to
    ''' IsClipboardFormatAvailable.
    ''' </summary>
    Public Const CF_DIB As Integer = 8

    ''' <summary>
    ''' Stock object index of the default GUI font, passed to GetStockObject.
    ''' </summary>
    Public Const DEFAULT_GUI_FONT As Integer = 17

    ''' <summary>
    ''' Byte size of the ANSI LOGFONT: five 4-byte integers (20) plus eight 1-byte fields (8) plus a
    ''' 32-byte face name (32) makes 60. It matches LF_FACESIZE, and a Unicode layout would not fit
    ''' in it.
    ''' </summary>
    Public Const LOGFONT_SIZE As Integer = 60
    Public Const LF_FACESIZE As Integer = 32
    ''' <summary>
    ''' GetDeviceCaps index for the vertical logical pixels per inch.
    ''' </summary>
    Public Const LOGPIXELSY As Integer = 90

    ''' <summary>
    ''' Background mode for SetBkMode, followed by DrawText format flags that can be combined with
    ''' Or because each occupies its own bit.
    ''' </summary>
    Public Const TRANSPARENT As Integer = 1
    Public Const DT_CENTER As Integer = 1
    Public Const DT_SINGLELINE As Integer = 32

    ''' <summary>
    ''' Three distinct stage values, in the order start, processing and finish, for telling the
    ''' phases of a progress callback apart.
    ''' </summary>
    Private Const AXI_CallbackStage_Start As Integer = 1
    Private Const AXI_CallbackStage_Processing As Integer = 2
    Private Const AXI_CallbackStage_Finish As Integer = 3

#End Region

    ''' <summary>
    ''' Designer container; components added to it are released when the form disposes of it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets handlers in other parts of the class bind to these controls with Handles
    ''' clauses, and reassigning a field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents statusBar As System.Windows.Forms.StatusBar
    Friend WithEvents tabControl As System.Windows.Forms.TabControl
    Friend WithEvents imgListHelper As System.Windows.Forms.ImageList
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Legacy MainMenu tree; each item's Click event is handled separately, and the unnamed
    ''' menuItem fields sit between the named entries.
    ''' </summary>
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_New As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Open As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Sep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Twain As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_WIA As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Sep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_SavePage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_SaveImage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Sep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Exit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_undo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Redo As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Cut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Copy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Paste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_CopyToClip As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit_FromClip As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Info As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Adjust As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Adj_Brightness As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Adj_Contrast As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Adj_Autocontrast As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Adj_GammaCorect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Adj_HLS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Adj_ColorBalance As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Adj_Invert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Adj_Grayscale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Convert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Convert_1Indexed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Convert_8Indexed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Convert_8gray As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Convert_8alphaGray As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Convert_8rgb As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Convert_8alphaRgb As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Crop As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Scale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Shear As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Deskew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Flip As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Flip_Horz As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Flip_Vert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Rotate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Rotate_90 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Rotate_180 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Rotate_270 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_Rotate_Free As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SplitCh As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SplitCh_RGB As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SplitCh_HLS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SplitCh_YUV As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SplitCh_YIQ As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SplitCh_XYZ As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SwapCh As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SwapCh_BGR As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SwapCh_BRG As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SwapCh_GBR As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImage_SwapCh_GRB As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_Smooth As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_GaussianBlur As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_Sharpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_MeanRemoval As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_EmbossLaplascian As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_EmbossHorzVertical As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_EmbossAllDirect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_EmbossLossy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_EdgeDetect As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_Mosaic As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_Noise As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_Dust As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_Median As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_Despecle As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_Matrix As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilter_Table As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTests As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_PixOper As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_PageDCDraw As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_PaletteOper As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_PaletteOper2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_OptimizePalette As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_PlaceFromClip As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_TileFromClip As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BlenFromClip As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_Normal As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_Multiply As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_Screen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_Darken As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_ColorDodge As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_ColorBurn As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_Exclusion As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_Overlay As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_HardLite As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_SoftLite As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_BFC_XOR As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_FillColor As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_FillChannel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_InvertChannel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_CopyChannel As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTest_HBITMAP_Op As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp_About As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The legacy ToolBar raises a single ButtonClick event for the whole bar, so actions for the
    ''' buttons below are chosen by checking which button was clicked rather than by per-button
    ''' handlers.
    ''' </summary>
    Friend WithEvents tlbMain As System.Windows.Forms.ToolBar
    Friend WithEvents tlbbtnFileNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnFileOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnFileSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnUndo As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnRedo As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnSep5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnCut As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnPaste As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnSep6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnAbout As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' A second toolbar whose buttons control zoom, fit, placement and scrolling of the displayed
    ''' image, again dispatched through the bar's ButtonClick event.
    ''' </summary>
    Friend WithEvents tlbHelper As System.Windows.Forms.ToolBar
    Friend WithEvents tlbbtnActualSize As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnZoomIn As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnZoomOut As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnSep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnFullWindow As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnFitWindow As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnZoomedWindow As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnSep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnLeftTopPos As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnPlaceInCenter As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnSep4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnHorzScroll As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnVertScroll As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbbtnAllScroll As System.Windows.Forms.ToolBarButton

    ''' <summary>
    ''' ActiveX file dialogs wrapped through AxHost by the generated AxAxImagesLib interop assembly,
    ''' used for opening and saving images instead of the standard WinForms dialogs.
    ''' </summary>
    Friend WithEvents AxOpenDialog As AxAxImagesLib.AxAxOpenDialog
    Friend WithEvents AxSaveDialog As AxAxImagesLib.AxAxSaveDialog
End Class
