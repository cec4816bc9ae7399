Imports System.Collections.Generic
Imports Xunit

''' <summary>
''' The Tests menu's fill, channel and clipboard compositing items, run on the main window's first
''' page (300 x 200 of &amp;HCCFFCC; GetPixel gives OLE colours &amp;HBBGGRR).
''' </summary>
Public Class TestsMenuTests

    ''' <summary>
    ''' Covers the whole page, so every later pixel read starts from one known colour. The value is
    ''' in &amp;HBBGGRR order, so &amp;H300000 is blue &amp;H30 with red and green at zero.
    ''' </summary>
    Private Shared Sub FillPage(ByVal main As frmMain, ByVal color As UInteger)
        SelectedPage(main).Fill(color, 0, 0, 300, 200, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
    End Sub

    <Fact>
    Public Sub FillColor_FillsThePageBlack()
        WithMain(Sub(main)
            main.mnuTest_FillColor.PerformClick()
            ' (0, 0) and (299, 199) are the first and last pixels of the 300 x 200 page, so black
            ' at both shows the fill covers the whole page.
            Assert.Equal({0UI, 0UI}, {Pixel(SelectedPage(main), 0, 0), Pixel(SelectedPage(main), 299, 199)})
        End Sub)
    End Sub

    <Fact>
    Public Sub FillChannel_SetsRedTo10_InvertChannel_InvertsRed()
        WithMain(Sub(main)
            main.mnuTest_FillChannel.PerformClick()
            ' Only red changes. The page's green FF and blue CC stay, and red becomes 10, which is
            ' &H0A.
            Assert.Equal(&HCCFF0AUI, Pixel(SelectedPage(main), 150, 100))
            main.mnuTest_InvertChannel.PerformClick()
            ' Inverting red gives 255 - 10 = 245, that is &HF5, and green and blue are left as
            ' they were.
            Assert.Equal(&HCCFFF5UI, Pixel(SelectedPage(main), 150, 100))
        End Sub)
    End Sub

    <Fact>
    Public Sub CopyChannel_PutsTheClipboardsBlueIntoRed()
        WithMain(Sub(main)
            FillPage(main, &H300000UI)
            ' The clipboard holds the page while its blue is &H30. The fill to black that follows
            ' leaves the page with no colour of its own, so &H000030 = &H30 can only come from the
            ' clipboard's blue put into red.
            main.mnuEdit_CopyToClip.PerformClick()
            main.mnuTest_FillColor.PerformClick()
            main.mnuTest_CopyChannel.PerformClick()
            Assert.Equal(&H30UI, Pixel(SelectedPage(main), 10, 10))
        End Sub)
    End Sub

    <Fact>
    Public Sub PlaceFromClipboard_IntoTheSelection()
        WithMain(Sub(main)
            main.mnuEdit_CopyToClip.PerformClick()
            main.mnuTest_FillColor.PerformClick()
            SelectedViewer(main).SetSelRect(10, 10, 20, 20)
            main.mnuTest_PlaceFromClip.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            ' The clipboard colour lands at (10, 10) and (19, 19) but not at (20, 20) or (9, 9).
            ' So the selection set above covers 10 to 19 on each axis, and its second corner lies
            ' just outside it.
            Assert.Equal({&HCCFFCCUI, &HCCFFCCUI, 0UI, 0UI},
                         {Pixel(page, 10, 10), Pixel(page, 19, 19), Pixel(page, 20, 20), Pixel(page, 9, 9)})
        End Sub)
    End Sub

    ' Place tries AddColor (3) first: an 8-bit palette with room takes the new colour; the full
    ' black-and-white palette of a 1-bit page refuses it and the Nearest (2) retry gives black.
    <Fact>
    Public Sub PlaceFromClipboard_OnIndexedPages_AddsTheColourOrTakesTheNearest()
        WithMain(Sub(main)
            FillPage(main, &H400000UI)
            main.mnuEdit_CopyToClip.PerformClick()
            FillPage(main, &HFFFFFFUI)
            main.mnuImage_Convert_8Indexed.PerformClick()
            main.mnuTest_PlaceFromClip.PerformClick()
            Assert.Equal(&H400000UI, Pixel(SelectedPage(main), 5, 5))

            main.mnuImage_Convert_1Indexed.PerformClick()
            FillPage(main, &HFFFFFFUI)
            main.mnuTest_PlaceFromClip.PerformClick()
            ' Between the only two palette entries, blue &H40 is far nearer black than white, so
            ' the Nearest retry gives 0.
            Assert.Equal(0UI, Pixel(SelectedPage(main), 5, 5))
            ' LastError 0 shows that the refused AddColor attempt leaves no error once the retry
            ' succeeds.
            Assert.Equal(0, SelectedPage(main).LastError)
        End Sub)
    End Sub

    <Fact>
    Public Sub TileFromClipboard_RepeatsTheCopiedBlock()
        WithMain(Sub(main)
            ' Only the top left pixel is made black, so it marks the start of each copied block.
            SelectedPage(main).SetPixel(0, 0, 0UI, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            SelectedViewer(main).SetSelRect(0, 0, 10, 10)
            main.mnuEdit_CopyToClip.PerformClick()
            ' With the selection cleared, the checks below reach as far as (290, 190), so the tile
            ' spans the page rather than a selected area.
            SelectedViewer(main).SetSelRect(0, 0, 0, 0)
            main.mnuTest_TileFromClip.PerformClick()
            Dim page As AxImagesLib.AxPage = SelectedPage(main)
            ' Each point whose coordinates are multiples of 10 is the black top left pixel of a
            ' repeated 10 x 10 block, while (5, 5) lies inside the first block and keeps the page
            ' colour.
            Assert.Equal({0UI, 0UI, 0UI, &HCCFFCCUI},
                         {Pixel(page, 10, 0), Pixel(page, 20, 30), Pixel(page, 290, 190), Pixel(page, 5, 5)})
        End Sub)
    End Sub

    ' Red of a page of 100 (&H646464) blended with the clipboard's red 204 (&HCCFFCC).
    <Fact>
    Public Sub BlendFromClipboard_ElevenModes()
        WithMain(Sub(main)
            main.mnuEdit_CopyToClip.PerformClick()
            ' Worked values: Multiply 100 * 204 / 255 = 80; Screen 100 + 204 - 80 = 224; Darken
            ' keeps the smaller, 100; Exclusion 100 + 204 - 2 * 80 = 144; XOR of 01100100 and
            ' 11001100 is 10101000, 168; Overlay with a base under 128 gives 2 * 80 = 160;
            ' ColorDodge 100 * 255 / 51 passes 255 and clips.
            Dim expected As New Dictionary(Of String, Integer) From {
                {"Normal", 204}, {"Multiply", 80}, {"Screen", 224}, {"Darken", 100},
                {"ColorDodge", 255}, {"ColorBurn", 62}, {"Exclusion", 144}, {"Overlay", 160},
                {"HardLite", 193}, {"SoftLite", 136}, {"XOR", 168}}
            Dim actual As New Dictionary(Of String, Integer)
            For Each mode As String In expected.Keys
                ' Refilling before each mode makes every blend start from red 100 instead of the
                ' previous mode's result.
                FillPage(main, &H646464UI)
                ' The menu item is found by its name, so each key must equal the suffix of an
                ' mnuTest_BFC_ item.
                DirectCast(Member(main, "mnuTest_BFC_" & mode), MenuItem).PerformClick()
                ' In &HBBGGRR order the low byte kept by this mask is red.
                actual(mode) = CInt(Pixel(SelectedPage(main), 150, 100) And &HFFUI)
            Next
            Assert.Equal(expected, actual)
        End Sub)
    End Sub

End Class
