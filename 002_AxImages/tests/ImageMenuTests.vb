Imports System.Reflection
Imports Xunit

''' <summary>
''' The Image menu (adjustments, conversions, geometry, channels) on the main window's first page:
''' 300 x 200 of &amp;HCCFFCC. GetPixel gives OLE colours (red in the low byte).
''' </summary>
Public Class ImageMenuTests

    ''' <summary>
    ''' Setting Value alone does not raise Scroll, so the protected OnScroll is called through
    ''' reflection. This runs the dialog's Scroll handler as a user's drag would, which is what
    ''' rebuilds the preview.
    ''' </summary>
    Private Shared Sub Slide(ByVal bar As TrackBar, ByVal value As Integer)
        bar.Value = value
        GetType(TrackBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(bar, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Looks up the menu item field by name, so theory rows can pass items as strings.
    ''' </summary>
    Private Shared Sub Click(ByVal main As frmMain, ByVal item As String)
        DirectCast(Member(main, item), MenuItem).PerformClick()
    End Sub

    ''' <summary>
    ''' Worked rows, with OLE red in the low byte. Brightness -204 on the first bar takes red 204 to
    ''' 0, giving &amp;HCCFF00. HLS 180 turns the hue halfway round, so the light green 204, 255,
    ''' 204 becomes 255, 204, 255, giving &amp;HFFCCFF.
    ''' </summary>
    <Theory>
    <InlineData("mnuImage_Adj_Brightness", -204, 0, 0, &HCCFF00UI)>
    <InlineData("mnuImage_Adj_Contrast", 0, 0, 0, &H808080UI)>
    <InlineData("mnuImage_Adj_GammaCorect", 2000, 2000, 2000, &HE4FFE4UI)>
    <InlineData("mnuImage_Adj_HLS", 180, 0, 0, &HFFCCFFUI)>
    <InlineData("mnuImage_Adj_ColorBalance", 51, 0, 0, &HBDF0F0UI)>
    Public Sub Adjustment_OkKeepsThePreview(ByVal item As String, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal expected As UInteger)
        WithMain(Sub(main)
            ' Every item in the theory is expected to open a frmBrightness whose three bars take
            ' r, g and b. The cast fails into watch.Failure otherwise.
            Dim watch As DialogWatch = OnDialog(Sub(d)
                         Dim dlg As frmBrightness = DirectCast(d, frmBrightness)
                         Slide(dlg.trackBar1, r) : Slide(dlg.trackBar2, g) : Slide(dlg.trackBar3, b)
                         dlg.btnOK.PerformClick()
                     End Sub)
            Click(main, item)
            Assert.Null(watch.Failure)
            ' Two opposite corners must both show the result, so the adjustment covered the whole
            ' page.
            Assert.Equal({expected, expected}, {Pixel(SelectedPage(main), 0, 0), Pixel(SelectedPage(main), 299, 199)})
            ' OK must keep the preview and record it as an undo step.
            Assert.True(main.mnuEdit_undo.Enabled)
        End Sub)
    End Sub

    ' A whole-page preview before the selection is made leaves nothing outside the selection.
    <Fact>
    Public Sub Brightness_SelectionInThePreview_CancelDropsIt()
        WithMain(Sub(main)
            Dim preview As AxImagesLib.AxPage = Nothing
            OnDialog(Sub(d)
                         Dim dlg As frmBrightness = DirectCast(d, frmBrightness)
                         ' The first preview runs at -100 on the whole page, before any selection
                         ' exists. The selection is then set, and a second slide builds a new
                         ' preview.
                         Slide(dlg.trackBar1, -100)
                         dlg.axViewer.SetSelRect(10, 10, 20, 20)
                         Slide(dlg.trackBar1, -204)
                         preview = dlg.NewPage
                         dlg.btnCancel.PerformClick()
                     End Sub)
            main.mnuImage_Adj_Brightness.PerformClick()
            ' Red is 0 inside the selection. 9, 15 (left of it) and 20, 15 (its exclusive right
            ' edge) must keep &HCCFFCC, not the darker -100 result, so the second preview was
            ' built from the source.
            Assert.Equal({&HCCFF00UI, &HCCFFCCUI, &HCCFFCCUI}, {Pixel(preview, 15, 15), Pixel(preview, 9, 15), Pixel(preview, 20, 15)})
            ' Cancel must leave the main page unchanged and record no undo step.
            Assert.Equal(&HCCFFCCUI, Pixel(SelectedPage(main), 15, 15))
            Assert.False(main.mnuEdit_undo.Enabled)
        End Sub)
    End Sub

    ''' <summary>
    ''' Worked rows. The page holds only the levels 204 and 255, which autocontrast stretches to 0
    ''' and 255, giving &amp;HFF00. Grayscale gives 0.299·204 + 0.587·255 + 0.114·204 = 233.9, so
    ''' 234 (&amp;HEA).
    ''' </summary>
    <Theory>
    <InlineData("mnuImage_Adj_Autocontrast", &HFF00UI)>
    <InlineData("mnuImage_Adj_Invert", &H330033UI)>
    <InlineData("mnuImage_Adj_Grayscale", &HEAEAEAUI)>
    <InlineData("mnuImage_SwapCh_BGR", &H10203UI)>
    <InlineData("mnuImage_SwapCh_BRG", &H20103UI)>
    <InlineData("mnuImage_SwapCh_GBR", &H10302UI)>
    <InlineData("mnuImage_SwapCh_GRB", &H30102UI)>
    Public Sub ColourItem_ChangesThePage(ByVal item As String, ByVal expected As UInteger)
        WithMain(Sub(main)
            ' The swap rows seed 0, 0 with red 1, green 2 and blue 3 (&H30201), so every channel
            ' is distinct. BGR then gives &H10203: red 3, green 2, blue 1.
            If item.StartsWith("mnuImage_SwapCh") Then SelectedPage(main).SetPixel(0, 0, &H30201UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            Click(main, item)
            Assert.Equal(expected, Pixel(SelectedPage(main), 0, 0))
            Assert.True(main.mnuEdit_undo.Enabled)
        End Sub)
    End Sub

    ' The view puts its selection on the page; Invert changes only that rectangle.
    <Fact>
    Public Sub Invert_WithASelection_ChangesOnlyTheSelection()
        WithMain(Sub(main)
            ' The selection covers 8..39 x 6..29. 40, 29 and 7, 6 lie just outside it, on the
            ' exclusive right edge and on the left.
            SelectedViewer(main).SetSelRect(8, 6, 40, 30)
            Click(main, "mnuImage_Adj_Invert")
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Assert.Equal({&H330033UI, &H330033UI, &HCCFFCCUI, &HCCFFCCUI},
                         {Pixel(page, 8, 6), Pixel(page, 39, 29), Pixel(page, 40, 29), Pixel(page, 7, 6)})
        End Sub)
    End Sub

    ''' <summary>
    ''' The 1-bit conversion turns the light page colour white. Both gray formats give 234
    ''' (&amp;HEA), the same level as Grayscale.
    ''' </summary>
    <Theory>
    <InlineData("mnuImage_Convert_1Indexed", AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed, &HFFFFFFUI)>
    <InlineData("mnuImage_Convert_8Indexed", AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed, &HCCFFCCUI)>
    <InlineData("mnuImage_Convert_8gray", AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Gray, &HEAEAEAUI)>
    <InlineData("mnuImage_Convert_8alphaGray", AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray, &HEAEAEAUI)>
    <InlineData("mnuImage_Convert_8rgb", AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB, &HCCFFCCUI)>
    <InlineData("mnuImage_Convert_8alphaRgb", AxImagesLib.AXC_PageFormat.AXI_PageFormat_8ARGB, &HCCFFCCUI)>
    Public Sub Convert_SetsTheFormatAndTheTick(ByVal item As String, ByVal format As AxImagesLib.AXC_PageFormat, ByVal expected As UInteger)
        WithMain(Sub(main)
            Click(main, item)
            ' Raises Select on the Convert menu, as opening it would, before the ticks are read.
            main.mnuImage_Convert.PerformSelect()
            Assert.Equal(format, SelectedPage(main).Format)
            Assert.Equal(expected, Pixel(SelectedPage(main), 7, 7))
            ' Exactly one Convert item may be checked, and it must be the item that was clicked.
            Assert.Equal({Member(main, item)}, main.mnuImage_Convert.MenuItems.Cast(Of MenuItem)().Where(Function(m) m.Checked))
        End Sub)
    End Sub

    <Fact>
    Public Sub Crop_TakesTheSelection_WithoutOneShowsTheInfoBox()
        WithMain(Sub(main)
            ' With no selection, Crop only shows the information box, pressed OK here, and the
            ' page keeps its width of 300.
            Dim box As DialogWatch = OnDialog(Sub(d) PressButton(d, "OK"))
            main.mnuImage_Crop.PerformClick()
            Assert.Equal("Please select region in viewer using mouse", box.Message)
            Assert.Equal(300, SelectedPage(main).Width)

            SelectedPage(main).SetPixel(10, 20, 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            ' The rectangle 10, 20 to 110, 70 gives 100 x 50. The black pixel at its top-left
            ' corner lands on 0, 0, and its neighbour keeps the page colour, so the crop is not
            ' offset by one.
            SelectedViewer(main).SetSelRect(10, 20, 110, 70)
            main.mnuImage_Crop.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Assert.Equal({100, 50, 0, &HCCFFCC}, {page.Width, page.Height, CInt(Pixel(page, 0, 0)), CInt(Pixel(page, 1, 0))})
        End Sub)
    End Sub

    <Fact>
    Public Sub Scale_ToTheDialogsSize()
        WithMain(Sub(main)
            ' The bottom-right pixel is the marker. With width doubled and height halved, it must
            ' end at 599, 99 and spread no further than 598, leaving 597, 99 page-coloured.
            SelectedPage(main).SetPixel(299, 199, 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            OnDialog(Sub(d)
                         DirectCast(d, frmScale).udWidth.Value = 600
                         DirectCast(d, frmScale).udHeight.Value = 100
                         ' Bicubic must be offered for this 24-bit page.
                         Assert.True(DirectCast(d, frmScale).rdoBicubic.Enabled)
                         PressButton(d, "OK")
                     End Sub)
            main.mnuImage_Scale.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Assert.Equal({600, 100, 0, &HCCFFCC}, {page.Width, page.Height, CInt(Pixel(page, 599, 99)), CInt(Pixel(page, 597, 99))})
        End Sub)
    End Sub

    <Fact>
    Public Sub Shear_45Degrees_SlantsTheRowsOnABlackBackground()
        WithMain(Sub(main)
            OnDialog(Sub(d)
                         DirectCast(d, frmShear).udAngle.Value = 45
                         Assert.True(DirectCast(d, frmShear).rdoAntialias.Enabled)
                         PressButton(d, "OK")
                     End Sub)
            main.mnuImage_Shear.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            ' At 45 degrees the rows shift by up to 199 pixels, so the width grows from 300 to
            ' 499. The top row is pushed right, leaving 0, 0 black, while the bottom row stays at
            ' 0..299, so 300, 199 is black background.
            Assert.Equal({499, 200}, {page.Width, page.Height})
            Assert.Equal({0UI, &HCCFFCCUI, &HCCFFCCUI, 0UI}, {Pixel(page, 0, 0), Pixel(page, 0, 199), Pixel(page, 199, 0), Pixel(page, 300, 199)})
        End Sub)
    End Sub

    ''' <summary>Vertical moves the columns down; the colour chosen with the dialog's button fills the corners.</summary>
    <Fact>
    Public Sub Shear_Vertical_OnTheChosenBackground()
        WithMain(Sub(main)
            OnDialog(Sub(d)
                         Dim dlg As frmShear = DirectCast(d, frmShear)
                         ' Checking radioButton2 makes the shear vertical, as the swapped size
                         ' below shows. The nested OnDialog is armed before btnBgColor so that the
                         ' colour dialog gets OK.
                         dlg.radioButton2.Checked = True
                         ' Red is 255 in the low byte of an OLE colour, so the background reads
                         ' &HFF in the checks below.
                         dlg.colorDlg.Color = Color.Red
                         OnDialog(Sub(c) PressButton(c, "OK"))
                         dlg.btnBgColor.PerformClick()
                         dlg.udAngle.Value = 45
                         PressButton(d, "OK")
                     End Sub)
            main.mnuImage_Shear.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Assert.Equal({300, 499}, {page.Width, page.Height})
            ' Columns shift down as x grows. The right column's top (299, 0) and the left column
            ' below row 199 (0, 300) are background, while the left column keeps rows 0..199.
            Assert.Equal({&HCCFFCCUI, &HFFUI, &HCCFFCCUI, &HFFUI}, {Pixel(page, 0, 0), Pixel(page, 299, 0), Pixel(page, 0, 199), Pixel(page, 0, 300)})
        End Sub)
    End Sub

    <Fact>
    Public Sub Deskew_StraightensSlantedLines()
        WithMain(Sub(main)
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            ' Two-pixel-thick lines rise by CInt(x·tan 4°): 3 rows at x = 50 and 17 at x = 249.
            ' Each row then crosses a line for only about 28 pixels, and the four lines are 40
            ' rows apart, so no row is shared. After deskew, some row must exceed 150 dark pixels.
            For y0 As Integer = 50 To 170 Step 40
                For x As Integer = 50 To 249
                    page.SetPixel(x, y0 - CInt(x * Math.Tan(4 * Math.PI / 180)), 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
                    page.SetPixel(x, y0 + 1 - CInt(x * Math.Tan(4 * Math.PI / 180)), 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
                Next
            Next
            OnDialog(Sub(d) PressButton(d, "OK"))
            main.mnuImage_Deskew.PerformClick()
            page = SelectedPage(main)
            Dim longest As Integer = 0
            For y As Integer = 0 To page.Height - 1
                Dim dark As Integer = 0
                For x As Integer = 0 To page.Width - 1
                    If Pixel(page, x, y) = 0UI Then dark += 1
                Next
                longest = Math.Max(longest, dark)
            Next
            ' Deskew must keep the page's size.
            Assert.Equal({300, 200}, {page.Width, page.Height})
            Assert.True(longest > 150, "longest dark row " & longest)
        End Sub)
    End Sub

    ''' <summary>
    ''' The black corner 0, 0 ends at 199, 0 after Rotate_90 and at 0, 299 after Rotate_270, which
    ''' fixes their directions. The 90 and 270 rows also swap width and height.
    ''' </summary>
    <Theory>
    <InlineData("mnuImage_Flip_Horz", 300, 200, 299, 0)>
    <InlineData("mnuImage_Flip_Vert", 300, 200, 0, 199)>
    <InlineData("mnuImage_Rotate_90", 200, 300, 199, 0)>
    <InlineData("mnuImage_Rotate_180", 300, 200, 299, 199)>
    <InlineData("mnuImage_Rotate_270", 200, 300, 0, 299)>
    Public Sub FlipAndRotate_MoveTheCorner(ByVal item As String, ByVal width As Integer, ByVal height As Integer, ByVal x As Integer, ByVal y As Integer)
        WithMain(Sub(main)
            SelectedPage(main).SetPixel(0, 0, 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            Click(main, item)
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Assert.Equal({width, height, 0}, {page.Width, page.Height, CInt(Pixel(page, x, y))})
        End Sub)
    End Sub

    ''' <summary>On a 1 bpp page a red background is not in the palette: the first try fails, the retry takes the nearest entry.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub FreeRotate_30Degrees_GrowsThePage(ByVal bilevel As Boolean)
        WithMain(Sub(main)
            If bilevel Then main.mnuImage_Convert_1Indexed.PerformClick()
            OnDialog(Sub(d)
                         Dim dlg As frmDeskew = DirectCast(d, frmDeskew)
                         dlg.udAngle.Value = 30
                         Assert.True(dlg.rdoAntialias.Enabled)
                         dlg.colorDlg.Color = Color.Red
                         OnDialog(Sub(c) PressButton(c, "OK"))
                         dlg.btnColor.PerformClick()
                         dlg.btnOK.PerformClick()
                     End Sub)
            main.mnuImage_Rotate_Free.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            ' The bounding box 300·cos 30° + 200·sin 30° ≈ 359.8 by 300·sin 30° + 200·cos 30° ≈
            ' 323.2 comes out as 360 x 324.
            Assert.Equal({360, 324}, {page.Width, page.Height})
            ' The corner 0, 0 is uncovered background: red (&HFF) on the colour page, black on the
            ' bilevel page. The centre 180, 162 keeps the page colour, which is white after the
            ' 1-bit conversion.
            Assert.Equal(If(bilevel, {0UI, &HFFFFFFUI}, {&HFFUI, &HCCFFCCUI}), {Pixel(page, 0, 0), Pixel(page, 180, 162)})
            ' Only the bilevel page keeps a palette, of two entries. The colour page reports none.
            Assert.Equal(If(bilevel, 2, 0), page.PaletteSize)
            Assert.True(main.mnuEdit_undo.Enabled)
        End Sub)
    End Sub

    ''' <summary>
    ''' Worked rows, read at 5, 5. RGB gives the channels 204, 255, 204 directly. The first YUV and
    ''' YIQ value, 234 (&amp;HEA), matches the Grayscale level.
    ''' </summary>
    <Theory>
    <InlineData("mnuImage_SplitCh_RGB", "RGB", &HCCUI, &HFFUI, &HCCUI)>
    <InlineData("mnuImage_SplitCh_HLS", "HLS", &H55UI, &HE6UI, &HFFUI)>
    <InlineData("mnuImage_SplitCh_YUV", "YUV", &HEAUI, &H6FUI, &H6AUI)>
    <InlineData("mnuImage_SplitCh_YIQ", "YIQ", &HEAUI, &H74UI, &H66UI)>
    <InlineData("mnuImage_SplitCh_XYZ", "XYZ", &HC0UI, &HE2UI, &HA5UI)>
    Public Sub Split_ShowsThreeGrayPages(ByVal item As String, ByVal labels As String, ByVal a As UInteger, ByVal b As UInteger, ByVal c As UInteger)
        WithMain(Sub(main)
            Dim shown As String = Nothing
            Dim values As UInteger() = Nothing
            OnDialog(Sub(d)
                         Dim dlg As frmSplit = DirectCast(d, frmSplit)
                         shown = dlg.lblR.Text & dlg.lblG.Text & dlg.lblB.Text
                         ' Each view's page is read through its m_Page field. Only the low byte is
                         ' kept, which on these gray pages is the channel's level.
                         values = {dlg.AxAxView1, dlg.AxAxView2, dlg.AxAxView3}.Select(Function(v) Pixel(DirectCast(Member(v, "m_Page"), AxImagesLib.AxPage), 5, 5) And &HFFUI).ToArray()
                         PressButton(d, "OK")
                     End Sub)
            Click(main, item)
            ' The three labels are joined in order, so "RGB" means the labels R, G and B.
            Assert.Equal(labels, shown)
            Assert.Equal({a, b, c}, values)
        End Sub)
    End Sub

End Class
