' Handles the main window's File, Edit and Image menu commands for a multi-page image whose pages
' live in m_Pages, each shown by one view on a tab of tabControl, with tabs kept in page order.
' Pages arrive from a new blank page, a file, a Twain or WIA scan delivered to ScanerCallbackFunc,
' a paste or the clipboard; each path builds tabs through CreateViewer and then starts an undo
' history. Each tab's Tag holds a State whose li list keeps cloned page snapshots and whose pos
' marks the one shown. Edits must call SaveState afterwards, and DoUndo and DoRedo move pos and
' rebuild the live page through ShowState. Cut and Copy keep a cloned page in m_CPBuffer for
' Paste, and COM pages dropped from any list are released explicitly.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Form Functions"
	
	''' <summary>
	''' Runs as the File menu opens. Save items follow whether any page exists, and the scan items
	''' are probed by creating and deleting a scanner object, so a scan item is disabled only when
	''' that create or delete throws.
	''' </summary>
	Private Sub mnuFile_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile.Select
		If Not (m_Pages.length = 0) Then
			If Not mnuFile_SavePage.Enabled Then mnuFile_SavePage.Enabled = True
			If Not mnuFile_SaveImage.Enabled Then mnuFile_SaveImage.Enabled = True
		Else
			mnuFile_SavePage.Enabled = False
			mnuFile_SaveImage.Enabled = False
		End If
		
		Try
			SXC_DeleteTwainObject(SXC_CreateTwainObject("Unlock key", "Unlock DevCode"))
			If Not mnuFile_Twain.Enabled Then mnuFile_Twain.Enabled = True
		Catch 
			mnuFile_Twain.Enabled = False
		End Try 
		
		Try 
			SXC_DeleteWiaObject(SXC_CreateWiaObject("Unlock key", "Unlock DevCode"))
			If Not mnuFile_WIA.Enabled Then mnuFile_WIA.Enabled = True
		Catch 
			mnuFile_WIA.Enabled = False
		End Try 
	End Sub
	
	
	Private Sub mnuFile_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_New.Click
		DoFileNew()
	End Sub
	
	Private Sub mnuFile_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Open.Click
		DoFileOpen()
	End Sub
	
	''' <summary>
	''' Shared progress handler for file loading and for the selected page. The Start level is kept
	''' as the total, and Processing reports a percentage of it; for example, with a total of 400,
	''' level 200 gives 200 * 100 \ 400 = 50. The percentage is only pushed when the level is a
	''' multiple of MaxStateSize.
	''' </summary>
	Private Sub CurrentImage_InProgress(ByVal State As Integer, ByVal Level As Integer) Handles m_EmptyImage.InProgress, m_SelectedPage.Fire_InProgress
		Select Case State
			Case AXI_CallbackStage_Start
				EnterWaitState()
				m_ImgProgressVal = Level
			Case AXI_CallbackStage_Processing
				If (Level Mod MaxStateSize) = 0 Then EnterWaitState2(Level * 100 \ m_ImgProgressVal)
			Case AXI_CallbackStage_Finish
				LeaveWaitState()
		End Select
	End Sub
	
	''' <summary>
	''' Runs the Twain steps in order: create, init, set the callback, pick a source, open it and
	''' enable it. Any failing step deletes the object and stops. After enabling, the object is left
	''' alive, and ScanerCallbackFunc deletes it when the data arrives.
	''' </summary>
	Private Sub mnuFile_Twain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Twain.Click
		Dim TwainObj As Integer
		Dim Status As Integer
		
		Try
			TwainObj = SXC_CreateTwainObject("Unlock key", "Unlock DevCode")
			If TwainObj = 0 Then
				Common.ErrorBox(Me, "Can't create Twain Object!") 'get mgr failed
				Exit Sub
			End If
			
			Status = SXC_InitTwain(TwainObj)
			' A nonzero status means failure, and the object is then deleted.
			If Status Then
				SXC_DeleteTwainObject(TwainObj)
				Common.ErrorBox(Me, "Can't Initialize Twain library!")
				Exit Sub
			End If
			
			' Tag 1 tells ScanerCallbackFunc to delete a Twain object rather than a WIA one.
			Me.tag = 1
			' The delegate is held in a field so that it is not garbage-collected while native
			' code can still call it.
			m_ScanerCallback = New Get_Data_Func(AddressOf ScanerCallbackFunc)
			' The object's own handle is passed as user data and comes back to the callback as
			' userData.
			SXC_SetProc(TwainObj, m_ScanerCallback, TwainObj)
			
			Status = SXC_SelectSourceGUI(TwainObj)
			If Status Then
				SXC_DeleteTwainObject(TwainObj)
				Common.ErrorBox(Me, "Can't Select Data Source!")
				Exit Sub
			End If
			
			Status = SXC_OpenSource(TwainObj)
			If Status Then
				SXC_DeleteTwainObject(TwainObj)
				Common.ErrorBox(Me, "Can't Open Data Source!")
				Exit Sub
			End If
			
			Status = SXC_EnableSource(TwainObj, Nothing, True)
			If Status Then
				SXC_DeleteTwainObject(TwainObj)
				Common.ErrorBox(Me, "Can't Enable Source!")
				Exit Sub
			End If
			
		Catch ex As System.Exception
			Common.ErrorBox(Me, ex.Message)
		End Try
	End Sub
	
	''' <summary>
	''' Same pattern as the Twain path: create the object, create its manager, let the user pick a
	''' device, then start a transfer that hands data to ScanerCallbackFunc. Every failing step
	''' deletes the object before reporting.
	''' </summary>
	Private Sub mnuFile_WIA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_WIA.Click
		Dim WiaObj As Integer
		Dim Status As Integer
		
		Try
			WiaObj = SXC_CreateWiaObject("Unlock key", "Unlock DevCode")
			If WiaObj = 0 Then
				Common.ErrorBox(Me, "Can't create Twain Object!") 'get mgr failed
				Exit Sub
			End If
			
			Status = SXC_CreateWIAManager(WiaObj)
			If Status Then
				SXC_DeleteWiaObject(WiaObj)
				Common.ErrorBox(Me, "Can't create WIA Manager!")
				Exit Sub
			End If
			
			Status = SXC_WIASelectDeviceGUI(WiaObj, Me.Handle)
			If Status Then
				SXC_DeleteWiaObject(WiaObj)
				Common.ErrorBox(Me, "Can't Select WIA device!")
				Exit Sub
			End If
			
			' Tag 2 marks a WIA transfer, so the callback deletes the object with
			' SXC_DeleteWiaObject.
			Me.tag = 2
			Status = SXC_WIADoTransferGUI(WiaObj, New Get_Data_Func(AddressOf ScanerCallbackFunc), WiaObj, 1, Nothing, 0)
			If Status Then
				SXC_DeleteWiaObject(WiaObj)
				Common.ErrorBox(Me, "Can't do Transfer!")
				Exit Sub
			End If
			
		Catch ex As System.Exception
			Common.ErrorBox(Me, ex.Message)
		End Try
	End Sub
	
	
	''' <summary>
	''' Receives one scanned image as a packed DIB that starts with a BITMAPINFOHEADER. It puts a
	''' bitmap file header in front, loads the bytes as a single-page image and replaces every
	''' current page with it. The data is staged in unmanaged buffers and then copied into retData,
	''' so that the file header comes first and the DIB follows it.
	''' </summary>
	Private Sub ScanerCallbackFunc(ByVal userData As Integer, ByVal pData As IntPtr, ByVal DataSize As Integer)
		Dim bmiHeader As BITMAPINFOHEADER
		Try
			' An empty transfer returns at once, before the scanner object is deleted and before
			' Tag is reset.
			If DataSize = 0 Then
				Exit Sub
			End If
			
			Dim bmfHeader As BITMAPFILEHEADER = New BITMAPFILEHEADER()
			bmiHeader = CType(Marshal.PtrToStructure(pData, GetType(BITMAPINFOHEADER)), BITMAPINFOHEADER)
			
			Dim dwSizeHead As Integer = Marshal.SizeOf(bmiHeader)
			Dim dwSizeFileHead As Integer = Marshal.SizeOf(bmfHeader)
			bmfHeader.bfType = 19778
			bmfHeader.bfReserved1 = 0
			bmfHeader.bfReserved2 = 0
			' Pixel data starts after both headers and a 4-byte palette entry per used colour (0 used
			' colours at up to 8 bpp means all 2^bits). For example, with 14- and 40-byte headers and
			' 256 colours, 14 + 40 + 1024 = 1078.
			bmfHeader.bfOffBits = dwSizeFileHead + dwSizeHead + (If(bmiHeader.biClrUsed = 0 And bmiHeader.biBitCount <= 8, 1 << bmiHeader.biBitCount, bmiHeader.biClrUsed) * 4)
			' The file size is the pixel offset plus the image size taken from the info header.
			bmfHeader.bfSize = bmfHeader.bfOffBits + bmiHeader.biSizeImage
			Dim pMem1 As IntPtr
			Dim pMem2 As IntPtr
			
			pMem1 = Marshal.AllocHGlobal(dwSizeFileHead)
			pMem2 = Marshal.AllocHGlobal(DataSize)
			
			Marshal.StructureToPtr(bmfHeader, pMem1, True)
			
			Dim retData(dwSizeFileHead + DataSize - 1) As Byte
			
			' The scanner buffer is copied byte by byte into pMem2, which this method allocates.
			For j As Integer = 0 To DataSize - 1
				Marshal.WriteByte(pMem2, j, Marshal.ReadByte(pData, j))
			Next 
			
			' Existing views and their undo snapshots are released, and then the tabs are cleared,
			' before the scanned page takes their place.
			If IsImgHavePage Then
				RemoveAllViewers()
				RemoveAllTabs()
			End If
			
			m_Pages.Clear()
			
			Dim sp As New AxImagesLib.AxImage
			sp.Internal_Init()
			
			' The file header fills the first dwSizeFileHead bytes of retData, and the DIB fills
			' the rest.
			Marshal.Copy(pMem1, retData, 0, dwSizeFileHead)
			Marshal.Copy(pMem2, retData, dwSizeFileHead, DataSize)
			
			Marshal.FreeHGlobal(pMem1)
			Marshal.FreeHGlobal(pMem2)
			
			sp.LoadFromMemory(retData)
			m_Pages.LoadFromImage(sp)
			
			CreateViewers()
			EnableMenus(True)
			InitStateArr(0)
		Catch ex As System.Exception
			Common.ErrorBox(Me, ex.Message)
		End Try
		
		' The object is deleted once a non-empty transfer has been loaded, or has failed to load.
		If CInt(Me.Tag) = 1 Then
			SXC_DeleteTwainObject(userData)
		Else
			SXC_DeleteWiaObject(userData)
		End If   
		
		' Tag is reset so that no scan kind stays marked once the callback finishes.
		Me.Tag = 0
	End Sub
	
	
	
	
	
	Private Sub mnuFile_SavePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_SavePage.Click
		DoSavePage()
	End Sub
	
	Private Sub mnuFile_SaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_SaveImage.Click
		DoFileSaveImage()
	End Sub
	
	Private Sub mnuFile_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Exit.Click
		Me.Close()
	End Sub
	
	Private Sub RemoveAllTabs()
		tabControl.TabPages.Clear()
	End Sub
	
	''' <summary>
	''' Builds one blank page through m_ImageManager and makes it the only page, with a single tab
	''' and a fresh undo history. Exceptions are rethrown, and DoFileNew reports them.
	''' </summary>
	Private Sub CreateNewImage(ByVal w As Integer, ByVal h As Integer, ByVal pf As AxImagesLib.AXC_PageFormat, ByVal c As UInteger)
		Try
			Dim newpage As AxImagesLib.AxPage
			m_ImageManager.CreateNewPage(newpage, w, h, pf, c)
			
			If IsImgHavePage Then
				RemoveAllTabs()
			End If
			
			m_Pages.Clear()
			m_Pages.Add(newpage)
			
			CreateViewers()
			EnableMenus(True)
			InitStateArr(0)
		Catch ex As System.Exception
			Throw 
		End Try
	End Sub
	
	''' <summary>
	''' Creates the view and tab for the page at index and appends the tab, so it lines up with the
	''' page only when tabs are added in page order. Setup runs between BeginInit and EndInit, and
	''' the view is bound to its page only after its tab has been added. A page with no name is
	''' titled by its place; index 0 becomes "Page 1".
	''' </summary>
	Private Sub CreateViewer(ByVal index As Integer)
		Dim axView1 As New AxAxImagesLib.AxAxView
		CType(axView1, System.ComponentModel.ISupportInitialize).BeginInit()
		
		Dim page As AxImagesLib.AxPage = m_Pages.Item(index)
		
		Dim sTabText As String = page.PageName
		If sTabText = "" Then
			sTabText = "Page " & (index + 1).ToString
		End If
		
		Dim tp As New TabPage(sTabText)
		axView1.ContainingControl = Me
		axView1.Enabled = True
		axView1.Location = New System.Drawing.Point(0, 0)
		axView1.Name = "axView" & (index + 1).ToString
		axView1.Size = New System.Drawing.Size(tp.Width, tp.Height)
		axView1.TabIndex = 0
		axView1.Dock = DockStyle.Fill
		
		tp.Controls.Add(axView1)
		CType(axView1, System.ComponentModel.ISupportInitialize).EndInit()
		
		tabControl.TabPages.Add(tp)
		axView1.BindToPage(page)
	End Sub
	
	''' <summary>
	''' Appends one tab per page in index order, with layout suspended while they are added.
	''' </summary>
	Private Sub CreateViewers()
		Try
			tabControl.SuspendLayout()
			Dim cnt As Integer = m_Pages.Length
			For i As Integer = 0 To cnt - 1
				CreateViewer(i)
			Next 
			tabControl.ResumeLayout()
		Catch ex As System.Exception
			Throw 
		End Try
	End Sub
	
	''' <summary>
	''' Only the two save items depend on whether an image is loaded.
	''' </summary>
	Private Sub EnableMenus(ByVal bEnabled As Boolean)
		mnuFile_SavePage.Enabled = bEnabled
		mnuFile_SaveImage.Enabled = bEnabled
	End Sub
	
	Private Sub DoFileNew()
		Try
			Dim dlgCreate As New frmCreateImage
			If System.Windows.Forms.DialogResult.OK = dlgCreate.ShowDialog(Me) Then
				CreateNewImage(dlgCreate.PageWidth, dlgCreate.PageHeight, dlgCreate.PageFormat, dlgCreate.PageColor)
			End If
		Catch ex As System.Exception
			Common.ErrorBox(Me, "Can't create new image!")
		End Try
	End Sub
	
	
	''' <summary>
	''' Shows the open dialog and opens whatever path it returns. An exception from either step is
	''' dropped without a message.
	''' </summary>
	Private Sub DoFileOpen()
		Try
			AxOpenDialog.DoModal(Me.Handle.ToInt32)
			OpenImage(AxOpenDialog.PathName)
		Catch ex As System.Exception
		End Try
	End Sub
	
	
	''' <summary>
	''' Builds a fresh, unparented tab control sized from the form and adds it to the form.
	''' OpenImage uses it to replace a disposed one.
	''' </summary>
	Private Sub CreateTabControl()
		tabControl = New System.Windows.Forms.TabControl
		
		tabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		tabControl.Dock = DockStyle.None
		tabControl.Location = New System.Drawing.Point(0, 56)
		tabControl.Name = "tabControl"
		tabControl.SelectedIndex = 0
		tabControl.Size = New System.Drawing.Size(Me.Width - 8, Me.Height - 134)
		tabControl.TabIndex = 2
		
		Me.Controls.Add(tabControl)
	End Sub
	
	''' <summary>
	''' Walks the tabs from last to first, releasing each tab's undo snapshots and then unbinding
	''' and disposing its view. The tab pages themselves remain, so callers clear or dispose them
	''' afterwards.
	''' </summary>
	Private Sub RemoveAllViewers()
		Dim cnt As Integer = tabControl.TabPages.Count
		While cnt > 0
			Dim axView1 As AxAxImagesLib.AxAxView = CType(tabControl.TabPages.Item(cnt - 1).Controls(0), AxAxImagesLib.AxAxView)
			If Not tabControl.TabPages.Item(cnt - 1).Tag Is Nothing Then
				Dim st As State
				st = tabControl.TabPages.Item(cnt - 1).Tag
				Dim i As Integer = st.li.Count()
				While i > 0
					Dim pg As AxImagesLib.AxPage = st.li.Item(i - 1)
					If Marshal.IsComObject(pg) Then Marshal.ReleaseComObject(pg)
					i -= 1
				End While
			End If
			axView1.UnbindPage()
			axView1.Dispose()
			cnt -= 1
		End While
	End Sub
	
	''' <summary>
	''' When pages are present, views, pages and the whole tab control are torn down and rebuilt
	''' first. The file is then loaded into m_EmptyImage, whose progress events drive the wait
	''' state, and its pages are copied into m_Pages. A new image manager is made for each call and
	''' released at the end; every failure gives the same message.
	''' </summary>
	Private Sub OpenImage(ByVal strFileName As String)
		Try
			
			If IsImgHavePage() Then
				RemoveAllViewers()
				m_Pages.DelAll()
				Me.Controls.Remove(tabControl)
				tabControl.Dispose()
				CreateTabControl()
			End If
			
			Dim imgMan As New AxImagesLib.AxImageManager
			imgMan.Init()
			
			imgMan.CreateImage(m_EmptyImage)
			m_EmptyImage.LoadFromFile(strFileName, False)
			m_Pages.LoadFromImage(m_EmptyImage)
			
			CreateViewers()
			EnableMenus(True)
			' Every page of the file gets its own undo history.
			For i As Integer = 0 To m_Pages.Length - 1
				InitStateArr(i)
			Next
			
			If Marshal.IsComObject(imgMan) Then Marshal.ReleaseComObject(imgMan)
			
		Catch ex As System.Exception
			Common.ErrorBox(Me, "Can't open image!")
		End Try
	End Sub
	
	
	Private Sub DoAbout()
		Dim frmAbout As New frmAbout
		frmAbout.ShowDialog(Me)
		frmAbout.Dispose()
	End Sub
	
	''' <summary>
	''' Copies every page, in index order, into a new image and saves it to the chosen path,
	''' overwriting any existing file. bWasError turns true only after the dialog returns, so an
	''' exception raised inside the dialog shows no message, while later failures are reported.
	''' </summary>
	Private Sub DoFileSaveImage()
		Dim _Image As AxImagesLib.AxImage
		Dim bWasError As Boolean = False
		Try
			AxSaveDialog.SetPage(SelectedPage)
			AxSaveDialog.DoModal(Me.Handle.ToInt32())
			bWasError = True
			m_ImageManager.CreateImage(_Image)
			For i As Integer = 0 To m_Pages.Length - 1
				_Image.InsertPageCopy(m_Pages.Item(i), -1)
			Next
			_Image.Save(AxSaveDialog.PathName, AxImagesLib.AXC_CreationDisposition.AXI_CreationDisposition_Overwrite)
		Catch ex As System.Exception
			If bWasError Then
				Common.ErrorBox(Me, ex.Message)
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Same flow as DoFileSaveImage, but only the selected tab's page is copied into the new image.
	''' </summary>
	Private Sub DoSavePage()
		Dim _Image As AxImagesLib.AxImage
		Dim bWasError As Boolean = False
		Try
			AxSaveDialog.SetPage(SelectedPage)
			AxSaveDialog.DoModal(Me.Handle.ToInt32())
			bWasError = True
			m_ImageManager.CreateImage(_Image)
			_Image.InsertPageCopy(SelectedPage, -1)
			_Image.Save(AxSaveDialog.PathName, AxImagesLib.AXC_CreationDisposition.AXI_CreationDisposition_Overwrite)
		Catch ex As System.Exception
			If bWasError Then
				Common.ErrorBox(Me, ex.Message)
			End If
		End Try
	End Sub
	
#End Region
#Region "Managing Undo\Redo state of the viewer"
	
	''' <summary>
	''' Gives the tab a new State holding a snapshot of its current page. Both Undo and Redo are
	''' disabled, since a single snapshot leaves nothing to step to.
	''' </summary>
	Private Sub InitStateArr(ByVal index As Integer)
		tabControl.TabPages(index).Tag = New State
		SaveState(index)
		ShowUndo(False)
		ShowRedo(False)
	End Sub
	
	Private Sub AddToStateArr(ByVal pos As Integer)
		tabControl.TabPages(pos).Tag = New State
		SaveState(pos)
		ShowUndo(False)
		ShowRedo(False)
	End Sub
	
	''' <summary>
	''' Records a clone of the page at ind as the newest snapshot. If pos is behind the end because
	''' of an earlier undo, the later snapshots are released and dropped first, which ends redo. For
	''' example, with 3 snapshots and pos 1, entry 2 goes, the clone is added as entry 2 and pos
	''' becomes 2. At MaxStateSize entries, the oldest is released and pos is lowered so that it
	''' still indexes the same snapshot.
	''' </summary>
	Private Sub SaveState(ByVal ind As Integer)
		Dim s As State = tabControl.TabPages(ind).Tag
		
		If (s.pos <> (s.li.Count - 1)) Then
			While ((s.li.Count - 1) <> s.pos)
				If Marshal.IsComObject(s.li.Item(s.li.Count - 1)) Then Marshal.ReleaseComObject(s.li.Item(s.li.Count - 1))
				s.li.RemoveAt(s.li.Count - 1)
			End While
			ShowRedo(False)
		End If
		
		If s.li.Count = MaxStateSize Then
			If Marshal.IsComObject(s.li.Item(0)) Then Marshal.ReleaseComObject(CType(s.li.Item(0), AxImagesLib.AxPage))
			s.li.RemoveAt(0)
			s.pos = s.pos - 1
		End If
		
		Dim sp As AxImagesLib.AxPage = m_Pages.Item(ind)
		Dim np As AxImagesLib.AxPage
		' A clone is stored so that later edits to the live page leave the snapshot unchanged.
		sp.Clone(np, 0, 0, sp.Width, sp.Height)
		
		s.li.Add(np)
		s.pos = s.pos + 1
		ShowUndo(True)
	End Sub
	
	Private Sub SaveState()
		SaveState(tabControl.SelectedIndex)
	End Sub
	
	''' <summary>
	''' Replaces the selected live page with a fresh clone of the snapshot at pos, so that editing
	''' it never alters the history, and then rebinds the view. The old live page is released first.
	''' </summary>
	Private Sub ShowState()
		Dim index As Integer = tabControl.SelectedIndex
		
		Dim s As State = tabControl.TabPages(index).Tag
		If Marshal.IsComObject(m_Pages.Item(index)) Then Marshal.ReleaseComObject(m_Pages.Item(index))
		
		Dim sp As AxImagesLib.AxPage
		sp = s.li.Item(s.pos)
		
		Dim np As AxImagesLib.AxPage
		sp.Clone(np, 0, 0, sp.Width, sp.Height)
		m_Pages.Item(index) = np
		
		SelectedViewer.BindToPage(np)
	End Sub
	
	Private Sub ShowUndo(ByVal bShow As Boolean)
		mnuEdit_undo.Enabled = bShow
		tlbbtnUndo.Enabled = bShow
	End Sub
	
	Private Sub ShowRedo(ByVal bShow As Boolean)
		mnuEdit_Redo.Enabled = bShow
		tlbbtnRedo.Enabled = bShow
	End Sub
	
	''' <summary>
	''' Moves to the earlier snapshot. Undo turns off at pos 0, the first snapshot. Redo turns on,
	''' because a later snapshot now exists.
	''' </summary>
	Private Sub DoUndo()
		Dim index As Integer = tabControl.SelectedIndex
		Dim s As State = tabControl.TabPages(index).Tag
		s.pos = s.pos - 1
		ShowState()
		If s.pos = 0 Then
			ShowUndo(False)
		Else
			ShowUndo(True)
		End If
		ShowRedo(True)
	End Sub
	
	''' <summary>
	''' Moves to the later snapshot. Redo turns off at the last one, and Undo turns on.
	''' </summary>
	Private Sub DoRedo()
		Dim index As Integer = tabControl.SelectedIndex
		Dim s As State = tabControl.TabPages(index).Tag
		s.pos = s.pos + 1
		ShowState()
		If s.pos = (s.li.Count - 1) Then
			ShowRedo(False)
		Else
			ShowRedo(True)
		End If
		ShowUndo(True)
	End Sub
	
#End Region
#Region "Edit menus operations"
	''' <summary>
	''' Paste needs a page held by Copy or Cut, From Clipboard needs DIB data on the clipboard, and
	''' the page commands need at least one page.
	''' </summary>
	Private Sub mnuEdit_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Select
		mnuEdit_Paste.Enabled = Not (m_CPBuffer.method = CP_Method.CP_None)
		mnuEdit_FromClip.Enabled = IsClipboardFormatAvailable(CF_DIB)
		mnuEdit_Remove.Enabled = m_Pages.Length > 0
		mnuEdit_Copy.Enabled = m_Pages.Length > 0
		mnuEdit_Cut.Enabled = mnuEdit_Copy.Enabled
		mnuEdit_CopyToClip.Enabled = mnuEdit_Copy.Enabled
	End Sub
	
	Private Sub mnuEdit_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click
		DoCut()
	End Sub
	
	Private Sub mnuEdit_undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_undo.Click
		DoUndo()
	End Sub
	
	Private Sub mnuEdit_Redo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Redo.Click
		DoRedo()
	End Sub
	
	''' <summary>
	''' Clones the selected page into m_CPBuffer, so later edits to that page do not change what
	''' gets pasted. On failure the buffer is emptied, and the message depends on whether any page
	''' exists.
	''' </summary>
	Private Sub DoCopy()
		Try
			m_CPBuffer.method = CP_Method.CP_Copy
			m_CPBuffer.page = Nothing
			
			Dim pDest As AxImagesLib.AxPage = Nothing
			Dim pSrc As AxImagesLib.AxPage = SelectedPage
			pSrc.Clone(pDest, 0, 0, pSrc.Width(), pSrc.Height())
			m_CPBuffer.page = pDest
		Catch Exp As Exception
			m_CPBuffer.method = CP_Method.CP_None
			m_CPBuffer.page = Nothing
			If Not IsImgHavePage() Then
				Common.ErrorBox(Me, "Can't copy page because the image is empty!")
			Else
				Common.ErrorBox(Me, Exp.Message)
			End If
		End Try
	End Sub
	
	Private Sub DoCut()
		RemovePage(True)
	End Sub
	
	Private Sub DoPaste()
		If m_CPBuffer.method = CP_Method.CP_None Then
			Common.ErrorBox(Me, "There is no page to paste!")
		Else
			InsertPage(m_CPBuffer.page)
		End If
	End Sub
	
	Private Sub DoRemove()
		RemovePage(False)
	End Sub
	
	Private Sub mnuEdit_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Copy.Click
		DoCopy()
	End Sub
	
	
	Private Sub RenameTabs()
		Dim i As Integer
		For i = 0 To m_Pages.Length - 1
			Dim p As AxImagesLib.AxPage = m_Pages.Item(i)
			' Named pages keep their name; every unnamed tab is numbered by its place.
			If p.PageName = "" Then
				tabControl.TabPages(i).Text = "Page " & (i + 1).ToString
			Else
				Continue For
			End If
		Next
	End Sub
	
	''' <summary>
	''' Deletes the selected page and its tab, first cloning the page into m_CPBuffer when cutting.
	''' The view is unbound before the page is deleted from m_Pages.
	''' </summary>
	Private Sub RemovePage(ByVal bCut As Boolean)
		Try
			SelectedViewer.UnbindPage()
			
			Dim ind As Integer = tabControl.SelectedIndex
			Dim p As AxImagesLib.AxPage = m_Pages.Item(ind)
			
			If bCut Then
				Dim pDest As AxImagesLib.AxPage
				
				p.Clone(pDest, 0, 0, p.Width, p.Height)
				m_CPBuffer.page = pDest
				m_CPBuffer.method = CP_Method.CP_Cut
			End If
			
			m_Pages.Del(ind)
			' The tab is removed at the same index so that tabs and pages stay aligned. The focus
			' leaves the tab first: Mono's tab control would go on reading a tab that is gone. No tab
			' is selected while it goes; the tab now at its place (or the last) is selected after, so
			' that it is shown and SelectedIndexChanged sets its Undo and Redo.
			tabControl.Select()
			tabControl.SelectedIndex = -1
			Dim tp As TabPage = tabControl.TabPages(ind)
			tabControl.TabPages.RemoveAt(ind)
			' When the last tab was removed, Math.Min picks the new last tab; for example,
			' removing index 2 of 3 selects index 1. With no tabs left, the index becomes -1.
			tabControl.SelectedIndex = Math.Min(ind, tabControl.TabPages.Count - 1)
			' Later tabs moved down one place, so unnamed ones are renumbered.
			RenameTabs()
			' The removed tab's undo snapshots are released, and the tab is disposed with its view.
			If Not tp.Tag Is Nothing Then
				For Each pg As Object In CType(tp.Tag, State).li
					If Marshal.IsComObject(pg) Then Marshal.ReleaseComObject(pg)
				Next
			End If
			tp.Dispose()
		Catch Exp As Exception
			If Not IsImgHavePage() Then
				Common.ErrorBox(Me, "Can't remove page because the image is empty!")
			Else
				Common.ErrorBox(Me, Exp.Message)
			End If
		End Try
	End Sub
	
	
	''' <summary>
	''' Appends a clone of page to m_Pages. When bInsertTab is set, it also appends its tab,
	''' optionally selects it and gives it its own undo history.
	''' </summary>
	Private Sub AddPage(ByVal page As AxImagesLib.AxPage, ByVal bInsertTab As Boolean, ByVal bSelInserted As Boolean)
		Dim newpage As AxImagesLib.AxPage = Nothing
		page.Clone(newpage, 0, 0, page.Width(), page.Height())
		m_Pages.Add(newpage)
		
		If bInsertTab Then
			CreateViewer(m_Pages.Length - 1)
			If bSelInserted Then
				tabControl.SelectedIndex = m_Pages.Length - 1
			End If
			
			AddToStateArr(tabControl.TabPages.Count - 1)
		End If
	End Sub
	
	''' <summary>
	''' Paste and clipboard imports go through here, so the new page is appended as the last tab,
	''' selected and given a fresh undo history.
	''' </summary>
	Private Sub InsertPage(ByVal page As AxImagesLib.AxPage)
		Dim newpage As AxImagesLib.AxPage = Nothing
		page.Clone(newpage, 0, 0, page.Width(), page.Height())
		AddPage(newpage, True, True)
	End Sub
	
	Private Sub mnuEdit_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Paste.Click
		DoPaste()
	End Sub
	
	Private Sub mnuEdit_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Remove.Click
		DoRemove()
	End Sub
	
	''' <summary>
	''' Copies the view's selection rectangle to the clipboard as a DIB. A zero width or height
	''' stands for no selection, so the whole page's size is used while x and y are kept.
	''' </summary>
	Private Sub mnuEdit_CopyToClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_CopyToClip.Click
		Dim x, y, w, h As Integer
		Try
			SelectedViewer.GetSelRect(x, y, w, h)
			Dim p As AxImagesLib.AxPage = SelectedPage
			If w = 0 Or h = 0 Then
				w = p.Width()
				h = p.Height()
			End If
			p.CopyToClipboard(AxImagesLib.AXC_CopyClipboard.AXI_CopyClipboard_DIB, x, y, w, h)
		Catch Exp As Exception
			If Not IsImgHavePage() Then
				Common.ErrorBox(Me, "Can't copy page to clipboard because the image is empty!")
			Else
				Common.ErrorBox(Me, Exp.Message)
			End If
		End Try
	End Sub
	
	Private Sub mnuEdit_FromClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_FromClip.Click
		Try
			If Not IsClipboardFormatAvailable(CF_DIB) Then
				Common.ErrorBox(Me, "The clipboard is empty!")
				Exit Sub
			End If
			Dim p As AxImagesLib.AxPage
			' The clipboard page is cloned again by InsertPage before it is added.
			m_ImageManager.PageFromClipboard(p, 0)
			InsertPage(p)
		Catch theException As Exception
			Common.ErrorBox(Me, theException.Message)
		End Try
	End Sub
	
#End Region
	Private Sub mnuImage_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage.Select
		
	End Sub
	
	Private Sub mnuImage_Info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Info.Click
		If Not IsImgHavePage() Then
			Common.ErrorBox(Me, "Empty Image")
		Else
			Try
				Dim info As New frmImageInfo(SelectedPage)
				info.ShowDialog(Me)
			Catch ex As System.Exception
				ShowErrorInfo(ex)
			End Try
		End If
	End Sub
	
	''' <summary>
	''' The dialog works on the selected page and hands back a new page. That page replaces the
	''' selected one and is rebound, and then SaveState records it so that Undo can return to the
	''' earlier page.
	''' </summary>
	Private Sub mnuImage_Adj_Brightness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Adj_Brightness.Click
		If Not IsImgHavePage() Then
			Common.ErrorBox(Me, "Empty Image")
		Else
			Try
				Dim br As New frmBrightness(SelectedPage, frmBrightness.Operation.OP_BRIGHTNESS)
				
				If System.Windows.Forms.DialogResult.OK = br.ShowDialog(Me) Then
					Dim page As AxImagesLib.AxPage
					page = br.NewPage
					m_Pages.Replace(page, tabControl.SelectedIndex)
					SelectedViewer.BindToPage(m_Pages.Item(tabControl.SelectedIndex))
					SaveState()
				End If
			Catch ex As System.Exception
				ShowErrorInfo(ex)
			End Try
		End If
	End Sub
	
	''' <summary>
	''' Same flow as brightness, with the dialog set to contrast.
	''' </summary>
	Private Sub mnuImage_Adj_Contrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Adj_Contrast.Click
		If Not IsImgHavePage() Then
			Common.ErrorBox(Me, "Empty Image")
		Else
			Try
				Dim br As New frmBrightness(SelectedPage, frmBrightness.Operation.OP_CONTRAST)
				
				If System.Windows.Forms.DialogResult.OK = br.ShowDialog(Me) Then
					Dim page As AxImagesLib.AxPage
					page = br.NewPage
					m_Pages.Replace(page, tabControl.SelectedIndex)
					SelectedViewer.BindToPage(m_Pages.Item(tabControl.SelectedIndex))
					SaveState()
				End If
			Catch ex As System.Exception
				ShowErrorInfo(ex)
			End Try
		End If
	End Sub
	
	''' <summary>
	''' Auto contrast changes the selected page in place over its full area, and the result is then
	''' saved as a new undo snapshot.
	''' </summary>
	Private Sub mnuImage_Adj_Autocontrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Adj_Autocontrast.Click
		If Not IsImgHavePage() Then
			Common.ErrorBox(Me, "Empty Image")
		Else
			Dim page As AxImagesLib.AxPage = SelectedPage
			Try
				page.AutoContrast(0, 0, page.Width(), page.Height())
				SaveState()
			Catch ex As System.Exception
				ShowErrorInfo(ex)
			End Try
		End If
	End Sub
	
End Class
