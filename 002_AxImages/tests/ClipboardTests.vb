Imports Xunit
Imports AxImagesLib

''' <summary>
''' Edit > Copy page to clipboard / Create page from clipboard (through the system clipboard, as
''' another program such as xclip sees it) and the Tests menu's pixel, page DC,
''' palette and HBITMAP items, on the main window's first page (300 x 200 of &amp;HCCFFCC).
''' </summary>
Public Class ClipboardTests

    Private Shared Function LastPage(ByVal main As frmMain) As AxPage
        Dim pages As PagesArray = DirectCast(Member(main, "m_Pages"), PagesArray)
        Return pages(pages.Length - 1)
    End Function

    Private Shared Sub SetBlack(ByVal page As AxPage, ByVal x As Integer, ByVal y As Integer)
        page.SetPixel(x, y, 0UI, AXC_ColorFlags.AXI_Color_Nearest)
    End Sub

    ' Runs xclip on the CLIPBOARD selection, as another program would; its output.
    Private Shared Function Xclip(ByVal arguments As String) As Byte()
        Dim info As New Diagnostics.ProcessStartInfo("xclip", "-selection clipboard " & arguments)
        info.UseShellExecute = False
        ' Its own output pipes, which the copying xclip keeps in the background.
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Using run As Diagnostics.Process = Diagnostics.Process.Start(info)
            Dim output As New IO.MemoryStream()
            If arguments.StartsWith("-o") Then run.StandardOutput.BaseStream.CopyTo(output)
            run.WaitForExit()
            Return output.ToArray()
        End Using
    End Function

    ' The clipboard's BMP as another program reads it: width, height and two pixels (RGB).
    Private Shared Function ClipboardBmp(ByVal x As Integer, ByVal y As Integer) As Integer()
        Using bmp As New Bitmap(New IO.MemoryStream(Xclip("-o -t image/bmp")))
            Return {bmp.Width, bmp.Height, bmp.GetPixel(0, 0).ToArgb() And &HFFFFFF, bmp.GetPixel(x, y).ToArgb() And &HFFFFFF}
        End Using
    End Function

    <Fact>
    Public Sub CopyToClipboard_TheSelectionOrThePage_IsReadByOtherPrograms()
        WithMain(Sub(main)
            SetBlack(SelectedPage(main), 10, 10)
            SelectedViewer(main).SetSelRect(10, 10, 30, 20)
            main.mnuEdit_CopyToClip.PerformClick()
            Assert.Equal({20, 10, 0, &HCCFFCC}, ClipboardBmp(19, 9))

            SelectedViewer(main).SetSelRect(0, 0, 0, 0)
            main.mnuEdit_CopyToClip.PerformClick()
            Assert.Equal({300, 200, &HCCFFCC, 0}, ClipboardBmp(10, 10))
        End Sub)
    End Sub

    <Fact>
    Public Sub CreatePageFromClipboard_TakesAnImageThatAnotherProgramOffers()
        Dim png As String = IO.Path.Combine(TempFolder(), "offered.png")
        Using bmp As New Bitmap(7, 5)
            bmp.SetPixel(3, 2, Color.FromArgb(255, 0, 0, 255))
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        Xclip("-t image/png -i " & png)
        WithMain(Sub(main)
            main.mnuEdit.PerformSelect()
            Assert.True(main.mnuEdit_FromClip.Enabled)
            main.mnuEdit_FromClip.PerformClick()
            Dim page As AxPage = LastPage(main)
            Assert.Equal(2, main.tabControl.TabPages.Count)
            Assert.Equal({7, 5, &HFF0000}, {page.Width, page.Height, CInt(Pixel(page, 3, 2))})
        End Sub)
    End Sub

    ' Text on the clipboard is no image: the item is disabled, and says so when clicked.
    <Fact>
    Public Sub CreatePageFromClipboard_EnabledOnlyWithAnImage()
        WithMain(Sub(main)
            main.mnuEdit_CopyToClip.PerformClick()
            main.mnuEdit.PerformSelect()
            Assert.True(main.mnuEdit_FromClip.Enabled)

            Clipboard.SetText("not an image")
            Pump()
            main.mnuEdit.PerformSelect()
            Assert.False(main.mnuEdit_FromClip.Enabled)
            Dim box As DialogWatch = OnDialog(Sub(d) PressButton(d, "OK"))
            main.mnuEdit_FromClip.PerformClick()
            Assert.Equal("The clipboard is empty!", box.Message)
            Assert.Equal(1, main.tabControl.TabPages.Count)
        End Sub)
    End Sub

    <Fact>
    Public Sub PixelOperations_MirrorsTheRightHalfIntoTheLeft()
        WithMain(Sub(main)
            Dim page As AxPage = SelectedPage(main)
            SetBlack(page, 299, 5)
            SetBlack(page, 1, 6)
            main.mnuTest_PixOper.PerformClick()
            Assert.Equal({0UI, 0UI, &HCCFFCCUI}, {Pixel(page, 0, 5), Pixel(page, 299, 5), Pixel(page, 1, 6)})
        End Sub)
    End Sub

    ' DT_CENTER | DT_SINGLELINE in the page's rectangle: one centred line at the top in &H646464,
    ' capitals of a 20 pt (27 pixel) font, and no ink below that line.
    <Fact>
    Public Sub PageDCDrawing_DrawsTheTextCentredAtTheTop()
        WithMain(Sub(main)
            main.mnuTest_PageDCDraw.PerformClick()
            Dim page As AxPage = SelectedPage(main)
            Dim left As Integer = 300, right As Integer = -1, top As Integer = 200, bottom As Integer = -1, inkBottom As Integer = -1
            For y As Integer = 0 To 199
                For x As Integer = 0 To 299
                    Dim c As UInteger = Pixel(page, x, y)
                    If c <> &HCCFFCCUI Then inkBottom = y
                    If c = &H646464UI Then
                        left = Math.Min(left, x) : right = Math.Max(right, x)
                        top = Math.Min(top, y) : bottom = Math.Max(bottom, y)
                    End If
                Next
            Next
            Assert.InRange(top, 0, 10)
            Assert.InRange(bottom - top + 1, 17, 27)
            Assert.InRange(left + right - 299, -6, 6)
            Assert.InRange(right - left, 150, 299)
            Assert.InRange(inkBottom, bottom, 35)
        End Sub)
    End Sub

    ' Two white pixels and one black: the 8-bit palette is ordered by use (&HCCFFCC, white,
    ' black); reversed, each pixel takes the colour of the mirrored entry.
    <Theory>
    <InlineData("mnuTest_PaletteOper")>
    <InlineData("mnuTest_PaletteOper2")>
    Public Sub PaletteOperations_ReverseThePalette(ByVal item As String)
        WithMain(Sub(main)
            Dim page As AxPage = SelectedPage(main)
            SetBlack(page, 0, 0)
            page.SetPixel(1, 0, &HFFFFFFUI, AXC_ColorFlags.AXI_Color_Nearest)
            page.SetPixel(2, 0, &HFFFFFFUI, AXC_ColorFlags.AXI_Color_Nearest)
            DirectCast(Member(main, item), MenuItem).PerformClick()
            Assert.Equal(AXC_PageFormat.AXI_PageFormat_8Indexed, page.Format)
            Assert.Equal({0, &HFFFFFF, &HCCFFCC}, DirectCast(page.Palette, Integer()))
            Assert.Equal({&HCCFFCCUI, &HFFFFFFUI, 0UI}, {Pixel(page, 0, 0), Pixel(page, 1, 0), Pixel(page, 5, 5)})
        End Sub)
    End Sub

    <Fact>
    Public Sub OptimizePalette_DropsTheUnusedEntry()
        WithMain(Sub(main)
            SetBlack(SelectedPage(main), 0, 0)
            main.mnuImage_Convert_8Indexed.PerformClick()
            Dim page As AxPage = SelectedPage(main)
            page.SetPixel(0, 0, &HCCFFCCUI, AXC_ColorFlags.AXI_Color_Nearest)
            Assert.Equal(2, page.PaletteSize)
            main.mnuTest_OptimizePalette.PerformClick()
            Assert.Equal({&HCCFFCC}, DirectCast(page.Palette, Integer()))
            Assert.Equal(&HCCFFCCUI, Pixel(page, 0, 0))
        End Sub)
    End Sub

    <Fact>
    Public Sub HBitmapOperations_ShowTheSelectionAsANewPage()
        WithMain(Sub(main)
            SetBlack(SelectedPage(main), 10, 10)
            SelectedViewer(main).SetSelRect(10, 10, 50, 40)
            main.mnuTest_HBITMAP_Op.PerformClick()
            Dim shown As AxPage = DirectCast(Member(SelectedViewer(main), "m_Page"), AxPage)
            Assert.Equal({40, 30, 0, &HCCFFCC}, {shown.Width, shown.Height, CInt(Pixel(shown, 0, 0)), CInt(Pixel(shown, 39, 29))})
        End Sub)
    End Sub

End Class
