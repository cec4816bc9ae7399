Imports Xunit

''' <summary>
''' File > Acquire via Twain / WIA (the scanner stand-in's page opens through ScanerCallbackFunc),
''' the File menu's enabling of them, and the error report of a failing component call.
''' </summary>
Public Class AcquireTests

    ''' <summary>
    ''' The scanned page (the device's default: 8.5 x 11 inches at 100 dpi, colour) is the only
    ''' page: its border line 0.25 inch from the bed's left edge is black and the centre of its
    ''' colour wheel (4.25, 4 inches) is white.
    ''' </summary>
    Private Shared Sub AssertScannedPage(ByVal main As frmMain)
        Assert.Equal(1, main.tabControl.TabPages.Count)
        Dim page As AxImagesLib.AxPage = SelectedPage(main)
        Assert.Equal(850, page.Width)
        Assert.Equal(1100, page.Height)
        Dim xDpi, yDpi As Integer
        page.GetDPI(xDpi, yDpi)
        Assert.Equal({100, 100}, {xDpi, yDpi})
        Assert.Equal(0UI, Pixel(page, 27, 500) And &HFFFFFFUI)
        Dim centre As UInteger = Pixel(page, 425, 400)
        For shift As Integer = 0 To 16 Step 8
            Assert.True(((centre >> shift) And &HFFUI) >= 250UI, "centre pixel " & Hex(centre))
        Next
    End Sub

    <Theory>
    <InlineData("mnuFile_Twain")>
    <InlineData("mnuFile_WIA")>
    Public Sub Acquire_OpensTheScannedPage(ByVal item As String)
        WithMain(Sub(main)
            Dim box As DialogWatch = OnDialog(Sub(d) PressButton(d, "OK"), 300)
            DirectCast(Member(main, item), MenuItem).PerformClick()
            Pump(400)
            Assert.False(box.Seen, box.Message)
            AssertScannedPage(main)
        End Sub)
    End Sub

    <Fact>
    Public Sub FileMenu_EnablesAcquireWhenTheScannerLibraryLoads()
        WithMain(Sub(main)
            main.mnuFile_Twain.Enabled = False
            main.mnuFile_WIA.Enabled = False
            main.mnuFile.PerformSelect()
            Assert.True(main.mnuFile_Twain.Enabled)
            Assert.True(main.mnuFile_WIA.Enabled)
        End Sub)
    End Sub

    ''' <summary>
    ''' Filter > Matrix with a zero divisor: Preview refuses it ("Divisor can't be zero"), the
    ''' filter runs with the divisor it had (none yet) and fails, and ShowErrorInfo reports the
    ''' page's LastError as severity [facility] : error text. OK refuses it too and keeps the
    ''' dialog open, so the page is left as it was.
    ''' </summary>
    <Fact>
    Public Sub FailingComponentCall_ShowsSeverityFacilityAndErrorText()
        WithMain(Sub(main)
            Dim refusal As DialogWatch = Nothing
            Dim report As DialogWatch = Nothing
            Dim refusedOK As DialogWatch = Nothing
            Dim openAfterOK As Boolean
            OnDialog(Sub(d)
                         Dim dlg As frmMatrix = DirectCast(d, frmMatrix)
                         dlg.txtDivisor.Text = "0"
                         refusal = OnDialog(Sub(box)
                                                report = OnDialog(Sub(errorBox) PressButton(errorBox, "OK"))
                                                PressButton(box, "OK")
                                            End Sub)
                         PressButton(dlg, "Preview")
                         refusedOK = OnDialog(Sub(box) PressButton(box, "OK"))
                         dlg.btnOK.PerformClick()
                         openAfterOK = dlg.Visible AndAlso dlg.DialogResult = DialogResult.None
                         dlg.btnCancel.PerformClick()
                     End Sub)
            main.mnuFilter_Matrix.PerformClick()
            Pump(300)
            Assert.Equal("Divisor can't be zero", refusal.Message)
            Assert.True(report.Seen)
            Assert.Equal("Error [Imaging] : Invalid argument", report.Message)
            Assert.Equal("Divisor can't be zero", refusedOK.Message)
            Assert.True(openAfterOK)
            Assert.False(main.mnuEdit_undo.Enabled)
        End Sub)
    End Sub

    ''' <summary>ShowErrorInfo's branches for codes the library cannot format.</summary>
    <Fact>
    Public Sub ShowErrorInfo_CodesWithoutSeverityOrFacility()
        WithMain(Sub(main)
            Dim notOurs As DialogWatch = OnDialog(Sub(box) PressButton(box, "OK"))
            frmMain.ShowErrorInfo(main, 5)
            Dim unknownFacility As DialogWatch = OnDialog(Sub(box) PressButton(box, "OK"))
            frmMain.ShowErrorInfo(main, &H80090001)
            Assert.Equal("Not DS Error: 5", notOurs.Message)
            Assert.Equal("Unknown facility 9", unknownFacility.Message)
        End Sub)
    End Sub

End Class
