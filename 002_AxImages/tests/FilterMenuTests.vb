Imports Xunit

''' <summary>
''' The Filter menu, run on the main window's first page (300 x 200 of &amp;HCCFFCC; GetPixel gives
''' OLE colours, red in the low byte).
''' </summary>
Public Class FilterMenuTests

    ''' <summary>
    ''' Keeps the low byte of the OLE colour from Pixel, which holds red. The page's red is 204
    ''' (&amp;HCC), so a pixel set to black reads 0.
    ''' </summary>
    Private Shared Function Red(ByVal page As AxImagesLib.AxPage, ByVal x As Integer, ByVal y As Integer) As Integer
        Return CInt(Pixel(page, x, y) And &HFFUI)
    End Function

    ''' <summary>Sets one black pixel and a black 6 x 6 block at 50, 50.</summary>
    Private Shared Sub DotAndBlock(ByVal page As AxImagesLib.AxPage)
        ' The dot at 150, 100 has only page-coloured neighbours. The block covers 50..55 on both
        ' axes, so 52, 52 sees black on every side of a 3x3 window, while the corner 50, 50 sees
        ' black in only 4 of its 9 cells.
        page.SetPixel(150, 100, 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
        For y As Integer = 50 To 55
            For x As Integer = 50 To 55
                page.SetPixel(x, y, 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            Next
        Next
    End Sub

    ' Red (204 on the page) at a black dot, at the pixel above it, and far from it, after the 3x3 filter.
    <Theory>
    <InlineData("mnuFilter_Smooth", 181, 181, 204)>
    <InlineData("mnuFilter_GaussianBlur", 153, 178, 204)>
    <InlineData("mnuFilter_Sharpen", 0, 255, 204)>
    <InlineData("mnuFilter_MeanRemoval", 0, 255, 204)>
    <InlineData("mnuFilter_EmbossLaplascian", 0, 127, 127)>
    <InlineData("mnuFilter_EmbossHorzVertical", 0, 255, 127)>
    <InlineData("mnuFilter_EmbossAllDirect", 0, 255, 127)>
    <InlineData("mnuFilter_EmbossLossy", 0, 0, 0)>
    <InlineData("mnuFilter_EdgeDetect", 127, 255, 127)>
    Public Sub StandardMatrixFilter(ByVal item As String, ByVal atDot As Integer, ByVal above As Integer, ByVal far As Integer)
        ' Worked rows, with one black dot among 204s. Smooth: 8·204/9 = 181.3 gives 181 at the dot
        ' and at its neighbour, since each window holds the dot once. Gaussian: 12·204/16 = 153 at
        ' the dot and 14·204/16 = 178.5, giving 178, above it. These fit weights summing to 16,
        ' with centre 4 and edge 2. Flat areas give 127 for the emboss and edge rows, not 204.
        WithMain(Sub(main)
            SelectedPage(main).SetPixel(150, 100, 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            ' Member finds the menu field by the name given in InlineData, so every row of the
            ' theory drives its own item through the same PerformClick call.
            DirectCast(Member(main, item), MenuItem).PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            ' The page is fetched again after the click rather than reusing a reference from
            ' before it, so the check reads whatever page the filter left in the selected tab.
            Assert.Equal({atDot, above, far}, {Red(page, 150, 100), Red(page, 150, 99), Red(page, 20, 20)})
            ' Undo becomes available only if the filter recorded a step, so a filter that silently
            ' did nothing would fail here.
            Assert.True(main.mnuEdit_undo.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub Mosaic_SimpleTakesTheCellsFirstPixel_ExtendedItsMean()
        WithMain(Sub(main)
            ' Only 144, 96 is black, and it is the first pixel of the 8 x 8 cell 144..151 x
            ' 96..103 (144 = 18·8, 96 = 12·8). The simple mosaic must therefore paint the whole
            ' cell black, as far as 151, 103, while 152, 103 lies in the next cell.
            SelectedPage(main).SetPixel(144, 96, 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            ' The watch records the dialog's caption, which proves the options form really opened
            ' before OK was pressed.
            Dim watch As DialogWatch = OnDialog(Sub(f) PressButton(f, "OK"))
            main.mnuFilter_Mosaic.PerformClick()
            Assert.Equal("Mosaic options", watch.Caption)
            ' Default 8 x 8 cells: the cell 144..151 x 96..103 takes its first pixel.
            Assert.Equal({0, 204}, {Red(SelectedPage(main), 151, 103), Red(SelectedPage(main), 152, 103)})

            ' For the extended run, 0, 0 is blackened, so the cell 0..7 x 0..7 holds 63 pixels of
            ' 204 and one of 0. The rounded mean is (12852 + 32) \ 64 = 201, where the simple mode
            ' would give 0.
            SelectedPage(main).SetPixel(0, 0, 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            ' Each OnDialog answers one form only, so the second dialog needs its own watch, armed
            ' before the click.
            OnDialog(Sub(f)
                         DirectCast(f, frmMosaic).chkExtended.Checked = True
                         PressButton(f, "OK")
                     End Sub)
            main.mnuFilter_Mosaic.PerformClick()
            Assert.Equal((63 * 204 + 32) \ 64, Red(SelectedPage(main), 7, 7))
        End Sub)
    End Sub

    <Fact>
    Public Sub Noise_ChangesPixelsWithinTheLevel()
        WithMain(Sub(main)
            OnDialog(Sub(f)
                         ' The level 20 set here is the bound the range checks below use.
                         DirectCast(f, frmNoise).udNoise.Value = 20
                         PressButton(f, "OK")
                     End Sub)
            main.mnuFilter_Noise.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Dim changed As Integer = 0
            For y As Integer = 0 To 29
                For x As Integer = 0 To 29
                    Dim c As UInteger = Pixel(page, x, y)
                    If c <> &HCCFFCCUI Then changed += 1
                    ' Red 204 may move either way, so 184..224 is allowed. Green starts at 255 and
                    ' can only stay or drop, which gives 235..255.
                    Assert.InRange(CInt(c And &HFF), 204 - 20, 204 + 20)
                    Assert.InRange(CInt((c >> 8) And &HFF), 255 - 20, 255)
                Next
            Next
            ' An untouched page would pass the range checks with 0 changes, so at least 451 of the
            ' 900 sampled pixels must differ.
            Assert.True(changed > 450, changed & " of 900 changed")
        End Sub)
    End Sub

    <Fact>
    Public Sub DustAndScratch_RemovesTheDotKeepsTheBlock()
        WithMain(Sub(main)
            DotAndBlock(SelectedPage(main))
            Dim watch As DialogWatch = OnDialog(Sub(f) PressButton(f, "OK"))
            main.mnuFilter_Dust.PerformClick()
            ' Seen proves the options dialog opened and was answered, so the result comes from its
            ' OK path.
            Assert.True(watch.Seen)
            ' Dust must turn the lone dot back to 204 and leave the block's centre 52, 52 black.
            Assert.Equal({204, 0}, {Red(SelectedPage(main), 150, 100), Red(SelectedPage(main), 52, 52)})
        End Sub)
    End Sub

    <Fact>
    Public Sub Median_RemovesTheDotAndTheBlocksCorner()
        WithMain(Sub(main)
            DotAndBlock(SelectedPage(main))
            Dim watch As DialogWatch = OnDialog(Sub(f) PressButton(f, "OK"))
            main.mnuFilter_Median.PerformClick()
            Assert.True(watch.Seen)
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            ' A 3x3 median at the block's corner 50, 50 sees 4 black and 5 page pixels, so it
            ' takes 204. At 52, 52 all 9 are black, so it stays 0. The lone dot is likewise
            ' outvoted.
            Assert.Equal({204, 204, 0}, {Red(page, 150, 100), Red(page, 50, 50), Red(page, 52, 52)})
        End Sub)
    End Sub

    ' On an 8 bpp alpha RGB page a transparent dot is filled in only when the dialog asks for the alpha channel.
    <Theory>
    <InlineData("mnuFilter_Dust")>
    <InlineData("mnuFilter_Median")>
    Public Sub DustAndMedian_ProcessAlphaChannel(ByVal item As String)
        WithMain(Sub(main)
            ' Converting first gives the page an alpha channel for FillChannel and CopyChannel to
            ' work on.
            main.mnuImage_Convert_8alphaRgb.PerformClick()
            Dim alphaAtDot As New List(Of Integer)
            For Each alpha As Boolean In {False, True}
                Dim page As AxImagesLib.AxPage = SelectedPage(main)
                ' The dot's alpha is cleared again on each pass, because the first filter run may
                ' already have filled it.
                page.FillChannel(AxImagesLib.AXC_Channel.AXI_Channel_A, 0, 150, 100, 151, 101)
                OnDialog(Sub(f)
                             ' The checkbox is reached by name through Member, so one answer
                             ' serves whichever dialog the item opens, as long as it has a
                             ' chkAlpha.
                             DirectCast(Member(f, "chkAlpha"), CheckBox).Checked = alpha
                             PressButton(f, "OK")
                         End Sub)
                DirectCast(Member(main, item), MenuItem).PerformClick()
                page = SelectedPage(main)
                ' Red cannot read alpha, so the dot's A channel is copied into its R channel. Red
                ' then gives 0 if the hole was kept and 255 if the opaque neighbours filled it.
                page.CopyChannel(AxImagesLib.AXC_Channel.AXI_Channel_R, page, AxImagesLib.AXC_Channel.AXI_Channel_A, 150, 100, 151, 101, 150, 100)
                alphaAtDot.Add(Red(page, 150, 100))
            Next
            ' The first pass has the alpha box unchecked and the second checked, so the order must
            ' be 0, then 255.
            Assert.Equal({0, 255}, alphaAtDot)
        End Sub)
    End Sub

    <Fact>
    Public Sub Despeckle_RemovesOnlyTheDot()
        WithMain(Sub(main)
            DotAndBlock(SelectedPage(main))
            ' Despeckle opens no dialog. Unlike Median, it must keep the block's corner 50, 50
            ' black while removing the lone dot.
            main.mnuFilter_Despecle.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Assert.Equal({204, 0, 0}, {Red(page, 150, 100), Red(page, 50, 50), Red(page, 52, 52)})
        End Sub)
    End Sub

    <Fact>
    Public Sub Matrix_PreviewThenOK_InvertsThePage()
        WithMain(Sub(main)
            Dim previewRed As Integer = -1, sourceRed As Integer = -1
            Dim watch As DialogWatch = OnDialog(Sub(f)
                                                    Dim m As frmMatrix = DirectCast(f, frmMatrix)
                                                    ' With the centre coefficient at -1 and offset 255,
                                                    ' the expected result per channel is 255 - c. Red
                                                    ' 204 gives 51 (&H33) and green 255 gives 0, hence
                                                    ' &H330033 below.
                                                    m.txtcoeff5.Text = "-1"
                                                    m.txtOffset.Text = "255"
                                                    PressButton(f, "Preview")
                                                    ' The preview goes to m_Bounded while m_Page keeps
                                                    ' the source, so 51 against 204 shows that Preview
                                                    ' left the source untouched.
                                                    previewRed = Red(DirectCast(Member(m, "m_Bounded"), AxImagesLib.AxPage), 0, 0)
                                                    sourceRed = Red(DirectCast(Member(m, "m_Page"), AxImagesLib.AxPage), 0, 0)
                                                    PressButton(f, "OK")
                                                End Sub)
            main.mnuFilter_Matrix.PerformClick()
            ' OnDialog catches exceptions from the answer into Failure, so this check is what
            ' surfaces a bad cast or a missing field inside it.
            Assert.Null(watch.Failure)
            Assert.Equal({51, 204}, {previewRed, sourceRed})
            ' The mask drops the top byte, so only the three colour channels are compared.
            Assert.Equal(&H330033UI, Pixel(SelectedPage(main), 0, 0) And &HFFFFFFUI)
        End Sub)
    End Sub

    ' The table maps i to i / 4 + 50, 255 included: &HCCFFCC becomes &H657165.
    <Fact>
    Public Sub Table_OnTheSelectionElseTheWholePage()
        WithMain(Sub(main)
            ' The selection covers 10..19 on both axes. 20, 20 and 9, 9 lie just outside it and
            ' must keep &HCCFFCC.
            SelectedViewer(main).SetSelRect(10, 10, 20, 20)
            main.mnuFilter_Table.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            Assert.Equal({&H657165UI, &H657165UI, &HCCFFCCUI, &HCCFFCCUI},
                         {Pixel(page, 10, 10), Pixel(page, 19, 19), Pixel(page, 20, 20), Pixel(page, 9, 9)})

            ' An empty selection makes the filter cover the whole page, checked at two opposite
            ' corners.
            SelectedViewer(main).SetSelRect(0, 0, 0, 0)
            main.mnuFilter_Table.PerformClick()
            page = SelectedPage(main)
            Assert.Equal({&H657165UI, &H657165UI}, {Pixel(page, 299, 199), Pixel(page, 0, 0)})
        End Sub)
    End Sub

End Class
