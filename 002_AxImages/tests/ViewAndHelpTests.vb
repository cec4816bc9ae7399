Imports Xunit

''' <summary>Image > Info, the view toolbar, tab switching, Help > About and the status bar.</summary>
Public Class ViewAndHelpTests

    <Fact>
    Public Sub ImageInfo_ShowsThePagesProperties()
        WithMain(Sub(main)
            ' The labels are copied inside the dialog handler, before OK closes the dialog, and
            ' kept here for the assertion after the click returns.
            Dim info As frmImageInfo = Nothing
            Dim texts As String() = Nothing
            ' The handler is registered before the click because the menu item opens the dialog
            ' modally, and the click returns only after the dialog closes.
            OnDialog(Sub(d)
                         info = DirectCast(d, frmImageInfo)
                         texts = {info.lblWidth.Text, info.lblHeight.Text, info.lblFormat.Text, info.lblGrayscale.Text, info.lblUC.Text}
                         info.btnOK.PerformClick()
                     End Sub)
            main.mnuImage_Info.PerformClick()
            ' 300 and 200 match the size of the first page.
            Assert.Equal({"300", "200", "24 bpp rgb", "No", "1"}, texts)
        End Sub)
    End Sub

    <Fact>
    Public Sub ViewToolbar_ZoomStretchPositionAndScrollBars()
        WithMain(Sub(main)
            Dim view As AxAxImagesLib.AxAxView = SelectedViewer(main)
            ' The scale starts at 100 and reads 400 after two zoom-ins, so each step doubles it.
            ClickButton(main.tlbbtnZoomIn)
            ClickButton(main.tlbbtnZoomIn)
            Assert.Equal(400, view.CtlScale)
            ' Actual size puts the scale back before zooming out; three zoom-outs then read 25.
            ClickButton(main.tlbbtnActualSize)
            ClickButton(main.tlbbtnZoomOut)
            ClickButton(main.tlbbtnZoomOut)
            ClickButton(main.tlbbtnZoomOut)
            Assert.Equal(25, view.CtlScale)

            ClickButton(main.tlbbtnFullWindow)
            Assert.Equal(AxImagesLib.tagSTRETCHSTYLE.AXI_FULLWINDOW, view.StretchStyle)
            ' While the picture fills the window, zooming in is disabled.
            Assert.False(main.tlbbtnZoomIn.Enabled)
            ClickButton(main.tlbbtnFitWindow)
            Assert.Equal(AxImagesLib.tagSTRETCHSTYLE.AXI_FITWINDOW, view.StretchStyle)
            ClickButton(main.tlbbtnZoomedWindow)
            Assert.Equal(AxImagesLib.tagSTRETCHSTYLE.AXI_SCALED, view.StretchStyle)
            ' Back in scaled mode the scale is 100 again, so the earlier 25 does not carry over,
            ' and zooming in is enabled again.
            Assert.Equal(100, view.CtlScale)
            Assert.True(main.tlbbtnZoomIn.Enabled)

            ClickButton(main.tlbbtnLeftTopPos)
            Assert.Equal(AxImagesLib.tagSMALLPOSITION.AXI_LEFTTOP, view.Position)
            ClickButton(main.tlbbtnPlaceInCenter)
            Assert.Equal(AxImagesLib.tagSMALLPOSITION.AXI_CENTER, view.Position)

            ' Each toggle is checked against the state read just before it, so the test holds
            ' whatever the viewer starts with.
            Dim h As Boolean = view.ShowHScroll
            ClickButton(main.tlbbtnHorzScroll)
            Assert.Equal(Not h, view.ShowHScroll)
            Dim v As Boolean = view.ShowVScroll
            ClickButton(main.tlbbtnVertScroll)
            Assert.Equal(Not v, view.ShowVScroll)
            ' After one click of the all-scroll button both bars match; a second click flips both
            ' together.
            ClickButton(main.tlbbtnAllScroll)
            Dim both As Boolean = view.ShowHScroll
            Assert.Equal(both, view.ShowVScroll)
            ClickButton(main.tlbbtnAllScroll)
            Assert.Equal(Not both, view.ShowHScroll)
            Assert.Equal(Not both, view.ShowVScroll)
        End Sub)
    End Sub

    <Fact>
    Public Sub SwitchingTabs_KeepsEachTabsUndoState()
        WithMain(Sub(main)
            main.mnuEdit_Copy.PerformClick()
            ' Copy then paste leaves a second tab, at index 1, to switch to.
            main.mnuEdit_Paste.PerformClick()
            main.tabControl.SelectedIndex = 1
            ' Pump runs after each tab switch, before the Undo item's state is read.
            Pump()
            main.mnuImage_Adj_Invert.PerformClick()
            Assert.True(main.mnuEdit_undo.Enabled)
            main.tabControl.SelectedIndex = 0
            Pump()
            ' The first tab has no undo of its own, so the invert done on the second tab does not
            ' leak into it.
            Assert.False(main.mnuEdit_undo.Enabled)
            main.tabControl.SelectedIndex = 1
            Pump()
            Assert.True(main.mnuEdit_undo.Enabled)
            main.mnuEdit_undo.PerformClick()
            ' Undo brings back the pasted page colour. The mask keeps only the three colour bytes
            ' of the pixel.
            Assert.Equal(&HCCFFCCUI, Pixel(SelectedPage(main), 0, 0) And &HFFFFFFUI)
        End Sub)
    End Sub

    <Fact>
    Public Sub HelpAbout_AndItsToolbarButton_ShowTheAboutBox()
        WithMain(Sub(main)
            ' Each path gets its own watch, registered before its click, so the second check
            ' cannot pass on the first dialog.
            Dim fromMenu As DialogWatch = OnDialog(Sub(d) PressButton(d, "OK"))
            main.mnuHelp_About.PerformClick()
            Assert.IsType(Of frmAbout)(fromMenu.Form)
            Dim fromToolbar As DialogWatch = OnDialog(Sub(d) PressButton(d, "OK"))
            ClickButton(main.tlbbtnAbout)
            Assert.IsType(Of frmAbout)(fromToolbar.Form)
        End Sub)
    End Sub

    <Fact>
    Public Sub StatusBar_FollowsTheComponentsProgress()
        WithMain(Sub(main)
            Dim shown As New List(Of String)
            ' Subscribed before the filter runs, so every text the status bar takes during it is
            ' recorded in order.
            AddHandler main.statusBar.TextChanged, Sub() shown.Add(main.statusBar.Text)
            main.mnuFilter_Smooth.PerformClick()
            Assert.Equal("Processing...", shown.First())
            Assert.Contains("Processing: 50 %", shown)
            ' The first recorded text is the start message, a 50 % step appears in between, and
            ' the last is Ready.
            Assert.Equal("Ready", shown.Last())
        End Sub)
    End Sub

    <Fact>
    Public Sub ErrorReport_SpellsOutSeverityFacilityAndCode()
        WithMain(Sub(main)
            Dim box As DialogWatch = OnDialog(Sub(d) PressButton(d, "OK"))
            frmMain.ShowErrorInfo(main, &H80020004I)
            Assert.Equal("Error [File] : Unknown file format", box.Message)
        End Sub)
    End Sub

End Class
