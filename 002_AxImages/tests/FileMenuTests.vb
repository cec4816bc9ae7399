Imports Xunit

''' <summary>The File menu and the main toolbar's New/Open/Save, run through the real main window.</summary>
Public Class FileMenuTests

    <Fact>
    Public Sub MainWindow_ShowsThe300x200PageCreatedAtLoad()
        WithMain(Sub(main)
            ' Load creates exactly one page, titled Page 1.
            Assert.Equal(1, main.tabControl.TabPages.Count)
            Assert.Equal("Page 1", main.tabControl.TabPages(0).Text)
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Assert.Equal(300, page.Width)
            Assert.Equal(200, page.Height)
            ' &HCCFFCC is the start page's fill; masking with &HFFFFFF ignores the pixel's top
            ' byte.
            Assert.Equal(&HCCFFCCUI, Pixel(page, 150, 100) And &HFFFFFFUI)
            Assert.Equal("Ready", main.statusBar.Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub FileNew_CreatesThePageChosenInTheDialog()
        WithMain(Sub(main)
            Dim colorWatch As DialogWatch = Nothing
            ' The handler runs while the modal dialog is open, so the controls are set and OK
            ' pressed from inside it.
            Dim watch As DialogWatch = OnDialog(Sub(d)
                                                    Dim dlg As frmCreateImage = DirectCast(d, frmCreateImage)
                                                    dlg.upWidth.Value = 64
                                                    dlg.upHeight.Value = 32
                                                    dlg.cmbMode.SelectedIndex = 2 ' Grayscale
                                                    ' Preset to mid grey, so the colour dialog opened by
                                                    ' btnMoreColors and confirmed with OK returns 128,
                                                    ' 128, 128.
                                                    dlg.colorDlg.Color = Color.FromArgb(128, 128, 128)
                                                    ' Set inside the outer handler so it is waiting when
                                                    ' btnMoreColors opens the colour dialog.
                                                    colorWatch = OnDialog(Sub(c) PressButton(c, "OK"))
                                                    dlg.btnMoreColors.PerformClick()
                                                    dlg.btnOK.PerformClick()
                                                End Sub)
            main.mnuFile_New.PerformClick()
            Assert.True(watch.Seen AndAlso colorWatch.Seen)
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            ' New replaces the start page instead of adding a tab.
            Assert.Equal(1, main.tabControl.TabPages.Count)
            Assert.Equal(64, page.Width)
            Assert.Equal(32, page.Height)
            Assert.Equal(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Gray, page.Format)
            ' Grey 128 read back from the 8-bit grayscale page is &H808080.
            Assert.Equal(&H808080UI, Pixel(page, 10, 10) And &HFFFFFFUI)
        End Sub)
    End Sub

    <Fact>
    Public Sub FileOpen_MultiPageTiff_GivesOneTabPerPage()
        Dim path As String = IO.Path.Combine(TempFolder(), "three.tif")
        ' Distinct widths and heights let each tab be matched to its TIFF page.
        WriteTiff(path, New Size(40, 30), New Size(50, 20), New Size(60, 10))
        WithMain(Sub(main)
            OnDialog(Sub(d) ChooseFile(d, path))
            main.mnuFile_Open.PerformClick()
            Assert.Equal(3, main.tabControl.TabPages.Count)
            ' SelectedIndex followed by Pump lets the tab change take effect before SelectedPage
            ' is read.
            main.tabControl.SelectedIndex = 2
            Pump()
            Assert.Equal(60, SelectedPage(main).Width)
            Assert.Equal(10, SelectedPage(main).Height)
            ' Each page has its own undo history.
            main.mnuImage_Adj_Invert.PerformClick()
            Assert.True(main.mnuEdit_undo.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub FileOpen_NonImageFile_ShowsTheErrorBox()
        Dim path As String = IO.Path.Combine(TempFolder(), "notes.txt")
        IO.File.WriteAllText(path, "not an image")
        WithMain(Sub(main)
            Dim errorBox As DialogWatch = Nothing
            OnDialog(Sub(d)
                         ' Armed before the file is chosen, because the error box appears while
                         ' the open runs.
                         errorBox = OnDialog(Sub(box) PressButton(box, "OK"))
                         ChooseFile(d, path)
                     End Sub)
            main.mnuFile_Open.PerformClick()
            ' Pump(300) gives the error box time to open and be answered before its watch is
            ' checked.
            Pump(300)
            Assert.True(errorBox.Seen)
            Assert.Equal("Can't open image!", errorBox.Message)
        End Sub)
    End Sub

    <Fact>
    Public Sub SavePageAs_ReopensWithTheSamePixels()
        Dim path As String = IO.Path.Combine(TempFolder(), "page.png")
        WithMain(Sub(main)
            ' One changed pixel beside untouched fill checks the edit and its neighbour after the
            ' round trip.
            SelectedPage(main).SetPixel(5, 7, &H123456UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            main.mnuFile.PerformSelect()
            OnDialog(Sub(d) ChooseFile(d, path))
            main.mnuFile_SavePage.PerformClick()
            Assert.True(IO.File.Exists(path))
            OnDialog(Sub(d) ChooseFile(d, path))
            main.mnuFile_Open.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Assert.Equal(300, page.Width)
            ' PNG is lossless, so &H123456 must come back exactly.
            Assert.Equal(&H123456UI, Pixel(page, 5, 7) And &HFFFFFFUI)
            Assert.Equal(&HCCFFCCUI, Pixel(page, 6, 7) And &HFFFFFFUI)
        End Sub)
    End Sub

    <Fact>
    Public Sub SaveImageAs_WritesAllPages()
        Dim path As String = IO.Path.Combine(TempFolder(), "image.tif")
        WithMain(Sub(main)
            ' Copy then Paste gives a second page; a pixel marked only on it proves Save image
            ' writes more than the selected page.
            main.mnuEdit_Copy.PerformClick()
            main.mnuEdit_Paste.PerformClick()
            main.tabControl.SelectedIndex = 1
            Pump()
            SelectedPage(main).SetPixel(1, 2, &H654321UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            OnDialog(Sub(d) ChooseFile(d, path))
            main.mnuFile_SaveImage.PerformClick()
            OnDialog(Sub(d) ChooseFile(d, path))
            main.mnuFile_Open.PerformClick()
            ' Reopening the TIFF gives one tab per saved page.
            Assert.Equal(2, main.tabControl.TabPages.Count)
            main.tabControl.SelectedIndex = 1
            Pump()
            Assert.Equal(&H654321UI, Pixel(SelectedPage(main), 1, 2) And &HFFFFFFUI)
        End Sub)
    End Sub

    <Fact>
    Public Sub FileExit_ClosesTheMainWindow()
        ' Exit must leave the window disposed once Pump has let the close run.
        RunUI(Sub()
                  Dim main As frmMain = StartMain()
                  main.mnuFile_Exit.PerformClick()
                  Pump()
                  Assert.True(main.IsDisposed)
              End Sub)
    End Sub

    <Fact>
    Public Sub MainToolbar_NewSaveOpen()
        Dim path As String = IO.Path.Combine(TempFolder(), "toolbar.bmp")
        WithMain(Sub(main)
            OnDialog(Sub(d)
                         Dim dlg As frmCreateImage = DirectCast(d, frmCreateImage)
                         dlg.upWidth.Value = 20
                         dlg.upHeight.Value = 10
                         dlg.btnOK.PerformClick()
                     End Sub)
            ClickButton(main.tlbbtnFileNew)
            Assert.Equal(20, SelectedPage(main).Width)
            OnDialog(Sub(d) ChooseFile(d, path))
            ClickButton(main.tlbbtnFileSave)
            Assert.True(IO.File.Exists(path))
            ' OK with the dialog untouched creates its default page, 300 pixels wide as asserted
            ' below.
            OnDialog(Sub(d) DirectCast(d, frmCreateImage).btnOK.PerformClick())
            ClickButton(main.tlbbtnFileNew)
            Assert.Equal(300, SelectedPage(main).Width)
            OnDialog(Sub(d) ChooseFile(d, path))
            ' Reopening the saved file selects the 20 x 10 page again.
            ClickButton(main.tlbbtnFileOpen)
            Assert.Equal(20, SelectedPage(main).Width)
            Assert.Equal(10, SelectedPage(main).Height)
        End Sub)
    End Sub

    ''' <summary>Writes a multi-page TIFF with one page of each size (System.Drawing on Mono writes no multi-page TIFF).</summary>
    Private Shared Sub WriteTiff(ByVal path As String, ByVal ParamArray sizes() As Size)
        Dim manager As AxImagesLib.AxImageManager = New AxImagesLib.AxImageManagerClass()
        ' Init is called on the fresh manager before it creates anything.
        manager.Init()
        Dim image As AxImagesLib.AxImage = Nothing
        ' CreateImage fills image through its ByRef argument, as CreateNewPage fills page.
        manager.CreateImage(image)
        For Each s As Size In sizes
            Dim page As AxImagesLib.AxPage = Nothing
            manager.CreateNewPage(page, s.Width, s.Height, AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB, 0)
            ' Index -1 puts each copy after the earlier ones, keeping the order the open test
            ' checks: the third page is 60 x 10.
            image.InsertPageCopy(page, -1)
        Next
        ' Overwrite replaces any file already at the path.
        image.Save(path, AxImagesLib.AXC_CreationDisposition.AXI_CreationDisposition_Overwrite)
    End Sub

End Class
