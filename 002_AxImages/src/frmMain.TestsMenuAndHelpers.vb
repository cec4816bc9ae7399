' Holds the main form's Tests menu handlers, the helpers they share and the form's start-up and
' toolbar code. Most tests follow the same path: check that a page exists (and, for clipboard
' tests, that a DIB is on the clipboard), take SelectedPage and SelectedViewer for the current
' tab, use the viewer's selection or else the whole page, call one AxPage operation, then Redraw
' and SaveState. m_Pages and the tab control share one index, so the page and viewer of a tab are
' found by tabControl.SelectedIndex. Failures go to ShowErrorInfo, which prefers the page's
' LastError code and turns it into text through the IXC_Err_Format functions. frmMain_Load creates
' m_Pages and initialises m_ImageManager before the first image is made.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one lookup table per colour channel and applies it to the selection, or to the whole
    ''' page when nothing is selected.
    ''' </summary>
    Private Sub mnuFilter_Table_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuFilter_Table.Click

        Dim fn_length As Integer

        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            Dim page As AxImagesLib.AxPage

            page = SelectedPage

            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            ' GetSelRect fills the four values by reference; a zero width or height means no
            ' selection, so the whole page is used instead.
            SelectedViewer.GetSelRect(left, top, width, height)

            If width = 0 Or height = 0 Then
                left = 0
                top = 0
                width = page.Width
                height = page.Height
            End If

            Dim r_func As Byte()
            Dim g_func As Byte()
            Dim b_func As Byte()

            Dim i As Integer
            ' ReDim takes the upper bound, so each table gets 256 entries, indexes 0 to 255, one
            ' per possible 8-bit channel value.
            fn_length = &HFF
            ReDim r_func(fn_length)
            ReDim g_func(fn_length)
            ReDim b_func(fn_length)

            For i = 0 To &HFF
                ' For i from 0 to 255, i >> 2 runs 0 to 63. Each entry is therefore 50 to 113,
                ' which stays inside a Byte, so Convert.ToByte cannot overflow.
                r_func(i) = Convert.ToByte((i >> 2) + &H32)
                ' Example: input 200 gives (200 >> 2) + 50 = 50 + 50 = 100; the same mapping is
                ' used for all three channels.
                g_func(i) = Convert.ToByte((i >> 2) + &H32)
                b_func(i) = Convert.ToByte((i >> 2) + &H32)
            Next

            page.FilterTable(left, top, width, height, r_func, g_func, b_func)

            ' SaveState runs only after FilterTable returns without throwing, so a failed filter
            ' is not recorded.
            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the right half of every row onto the left half, one pixel at a time, so the left side
    ''' becomes a mirror of the right.
    ''' </summary>
    Private Sub mnuTest_PixOper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_PixOper.Click

        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Dim i As Integer, j As Integer
        Dim page As AxImagesLib.AxPage = Nothing
        Dim viewer As AxAxImagesLib.AxAxView = Nothing

        Try
            Dim argb As UInteger

            page = SelectedPage
            viewer = SelectedViewer

            EnterWaitState()
            j = 0
            ' The viewer is redrawn and the progress text updated once per row, so the user sees
            ' the change as it advances.
            While j < page.Height
                i = 0
                ' Width / 2 is floating-point division: for width 4 the loop runs i = 0 and 1
                ' (pixel 0 gets pixel 3, pixel 1 gets pixel 2); for width 5 it runs i = 0 to 2,
                ' and pixel 2 is copied onto itself.
                While i < (page.Width / 2)
                    page.GetPixel(page.Width - i - 1, j, argb)
                    page.SetPixel(i, j, argb, 2)
                    i += 1
                End While
                viewer.Redraw()
                ' Integer division gives the percentage, e.g. row 50 of 200 shows 25 %; the last
                ' row shows 99 % before LeaveWaitState resets the text.
                EnterWaitState2(j * 100 \ page.Height)
                j += 1
            End While

            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    ''' <summary>
    ''' Draws a line of text straight onto the page through a GDI device context that the page hands
    ''' out.
    ''' </summary>
    Private Sub mnuTest_PageDCDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_PageDCDraw.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Const TEXT_COLOR As Integer = &H646464
        Dim sText As String = "DC DRAWING TEST"
        Dim page As AxImagesLib.AxPage = Nothing
        Try
            page = SelectedPage
            Dim w As Integer, h As Integer, hdc As Integer
            Dim hFont As Integer, hFontOld As Integer
            Dim lf As New LOGFONT
            Dim r As RECT

            w = page.Width
            h = page.Height

            hdc = 0
            hFont = 0

            EnterWaitState()

            ' CreatePageDC returns the DC through hdc; every GDI call below uses it, and it must
            ' be handed back with ReleasePageDC.
            page.CreatePageDC(0, hdc, 0, 0, 0, 0)

            ' The stock GUI font is read into a LOGFONT only as a template; only its height is
            ' changed before a new font is created from it.
            hFont = GetStockObject(DEFAULT_GUI_FONT)
            GetObject(hFont, LOGFONT_SIZE, lf)
            ' A negative lfHeight asks for that character height; MulDiv scales 20 points to
            ' device pixels, e.g. at 96 dpi 20 * 96 / 72 rounds to 27, so lfHeight = -27.
            lf.lfHeight = -MulDiv(20, GetDeviceCaps(hdc, LOGPIXELSY), 72)

            hFont = CreateFontIndirect(lf)
            hFontOld = SelectObject(hdc, hFont)

            SetRect(r, 0, 0, w, h)
            SetTextColor(hdc, TEXT_COLOR)
            ' TRANSPARENT mode lets the page show through behind the letters.
            SetBkMode(hdc, TRANSPARENT)
            ' DT_CENTER with DT_SINGLELINE centres the text on one line
            ' across the whole page rectangle.
            DrawText(hdc, sText, sText.Length, r, DT_CENTER Or DT_SINGLELINE)

            ' The previous font is selected back before DeleteObject, because GDI must not delete
            ' a font that is still selected into a DC.
            SelectObject(hdc, hFontOld)
            DeleteObject(hFont)

            page.ReleasePageDC(hdc)

            SelectedViewer.Redraw()
            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the order of the palette entries one at a time through the indexed PaletteItem
    ''' accessors.
    ''' </summary>
    Private Sub mnuTest_PaletteOper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_PaletteOper.Click

        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            Dim i As Integer, c As UInteger
            Dim p_size As Integer
            page = SelectedPage

            EnterWaitState()
            ' Pages whose format lies outside the enum range from 1Indexed to 8AlphaGray are
            ' converted to 8-bit indexed first, so the palette calls below work on a page that has
            ' one.
            If page.Format < AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed Or page.Format > AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray Then
                page.ConvertToFormat(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed)
            End If

            p_size = page.PaletteSize
            ' Entries i and p_size - 1 - i are swapped: for 256 entries i runs 0 to 127, pairing 0
            ' with 255 and 127 with 128; for an odd size such as 5 the middle entry 2 is left as
            ' it is.
            For i = 0 To p_size \ 2 - 1
                c = page.get_PaletteItem(i)
                page.set_PaletteItem(i, page.get_PaletteItem(p_size - 1 - i))
                SelectedPage.set_PaletteItem(p_size - 1 - i, c)
            Next
            SelectedViewer.Redraw()
            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the palette like the test above, but reads it as one array, swaps within the array
    ''' and writes the whole array back.
    ''' </summary>
    Private Sub mnuTest_PaletteOper2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_PaletteOper2.Click

        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            Dim i As Integer, c As Integer
            Dim p As Integer()

            page = SelectedPage

            EnterWaitState()
            If page.Format < AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed Or page.Format > AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray Then
                page.ConvertToFormat(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed)
            End If

            p = page.Palette

            For i = 0 To p.Length \ 2 - 1
                c = p(p.Length - 1 - i)
                p(p.Length - 1 - i) = p(i)
                p(i) = c
            Next

            ' The reversed array takes effect on the page only through this assignment back to the
            ' Palette property.
            page.Palette = p
            SelectedViewer.Redraw()
            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    Private Sub mnuTest_OptimizePalette_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_OptimizePalette.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            EnterWaitState()
            SelectedPage.OptimizePalette()

            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try

    End Sub

    ''' <summary>
    ''' Pastes the clipboard image into the selection, or into the whole page when nothing is
    ''' selected.
    ''' </summary>
    Private Sub mnuTest_PlaceFromClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_PlaceFromClip.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        If Not IsClipboardFormatAvailable(CF_DIB) Then
            Common.ErrorBox(Me, "The clipboard is empty!")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            Dim src_page As AxImagesLib.AxPage = Nothing

            page = SelectedPage
            ' PageFromClipboard fills src_page by reference with a new page made from the
            ' clipboard image.
            m_ImageManager.PageFromClipboard(src_page, 0)

            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            SelectedViewer.GetSelRect(left, top, width, height)

            If width = 0 Or height = 0 Then
                left = 0
                top = 0
                width = page.Width
                height = page.Height
            End If

            Try
                ' If placing with AXI_Color_AddColor throws, the same placement is tried again
                ' with AXI_Color_Nearest; an exception from that second try reaches the outer
                ' handler.
                page.Place(src_page, left, top, width, height, 0, 0, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor)
            Catch
                page.Place(src_page, left, top, width, height, 0, 0, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            End Try

            SelectedViewer.Redraw()

            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the clipboard image across the selection, or across the whole page, with the same
    ''' two-try colour handling as the place test.
    ''' </summary>
    Private Sub mnuTest_TileFromClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_TileFromClip.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        If Not IsClipboardFormatAvailable(CF_DIB) Then
            Common.ErrorBox(Me, "The clipboard is empty!")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            Dim src_page As AxImagesLib.AxPage = Nothing

            page = SelectedPage
            m_ImageManager.PageFromClipboard(src_page, 0)

            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            SelectedViewer.GetSelRect(left, top, width, height)

            If width = 0 Or height = 0 Then
                left = 0
                top = 0
                width = page.Width
                height = page.Height
            End If


            Dim page_width As Integer, page_height As Integer

            ' page_width and page_height are width minus left and height minus top; with no
            ' selection left and top are zero, so they equal the page size.
            page_width = width - left
            page_height = height - top

            Try
                page.Tile(src_page, left, top, width, height, 0, 0, page_width, page_height, 0, 0, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor)
            Catch
                page.Tile(src_page, left, top, width, height, 0, 0, page_width, page_height, 0, 0, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            End Try

            SelectedViewer.Redraw()

            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all the blend menu handlers below; each handler passes one blend mode, and the
    ''' rest of the work matches the place test, including the retry with AXI_Color_Nearest.
    ''' </summary>
    Private Sub BlendFromClip(ByVal bm As AxImagesLib.AXC_BlendMode)
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        If Not IsClipboardFormatAvailable(CF_DIB) Then
            Common.ErrorBox(Me, "The clipboard is empty!")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            Dim src_page As AxImagesLib.AxPage = Nothing

            page = SelectedPage
            m_ImageManager.PageFromClipboard(src_page, 0)

            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            SelectedViewer.GetSelRect(left, top, width, height)

            If width = 0 Or height = 0 Then
                left = 0
                top = 0
                width = page.Width
                height = page.Height
            End If

            Try
                page.Blend(src_page, left, top, width, height, 0, 0, bm, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor)
            Catch
                page.Blend(src_page, left, top, width, height, 0, 0, bm, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            End Try

            SelectedViewer.Redraw()

            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try

    End Sub

    Private Sub mnuTest_BFC_Normal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_Normal.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Normal)
    End Sub


    Private Sub mnuTest_BFC_Multiply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_Multiply.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Multiply)
    End Sub

    Private Sub mnuTest_BFC_Screen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_Screen.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Screen)
    End Sub

    Private Sub mnuTest_BFC_Darken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_Darken.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Darken)
    End Sub

    Private Sub mnuTest_BFC_ColorDodge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_ColorDodge.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_ColorDodge)
    End Sub

    Private Sub mnuTest_BFC_ColorBurn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_ColorBurn.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_ColorBurn)
    End Sub

    Private Sub mnuTest_BFC_Exclusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_Exclusion.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Exclusion)
    End Sub

    Private Sub mnuTest_BFC_Overlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_Overlay.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Overlay)
    End Sub

    Private Sub mnuTest_BFC_HardLite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_HardLite.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_HardLight)
    End Sub

    Private Sub mnuTest_BFC_SoftLite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_SoftLite.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_SoftLight)
    End Sub

    Private Sub mnuTest_BFC_XOR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_BFC_XOR.Click
        BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_XOR)
    End Sub

    ''' <summary>
    ''' Fills the selection, or the whole page, with colour value 0, retrying with AXI_Color_Nearest
    ''' if AXI_Color_AddColor throws.
    ''' </summary>
    Private Sub mnuTest_FillColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_FillColor.Click

        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            page = SelectedPage

            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            SelectedViewer.GetSelRect(left, top, width, height)

            If width = 0 Or height = 0 Then
                left = 0
                top = 0
                width = page.Width
                height = page.Height
            End If

            Try
                page.Fill(0, left, top, width, height, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor)
            Catch
                page.Fill(0, left, top, width, height, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
            End Try

            SelectedViewer.Redraw()

            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    Private Sub mnuTest_FillChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_FillChannel.Click

        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            page = SelectedPage

            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            SelectedViewer.GetSelRect(left, top, width, height)

            If width = 0 Or height = 0 Then
                left = 0
                top = 0
                width = page.Width
                height = page.Height
            End If

            ' Sets the red channel to &HA (10) inside the rectangle; the other channels are passed
            ' no value here.
            page.FillChannel(AxImagesLib.AXC_Channel.AXI_Channel_R, &HA, left, top, width, height)

            SelectedViewer.Redraw()

            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    Private Sub mnuTest_InvertChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_InvertChannel.Click

        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            page = SelectedPage

            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            SelectedViewer.GetSelRect(left, top, width, height)

            If width = 0 Or height = 0 Then
                left = 0
                top = 0
                width = page.Width
                height = page.Height
            End If

            ' Inverts only the red channel inside the rectangle.
            page.InvertChannel(AxImagesLib.AXC_Channel.AXI_Channel_R, left, top, width, height)

            SelectedViewer.Redraw()

            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    Private Sub mnuTest_CopyChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_CopyChannel.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        If Not IsClipboardFormatAvailable(CF_DIB) Then
            Common.ErrorBox(Me, "The clipboard is empty!")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            Dim src_page As AxImagesLib.AxPage = Nothing

            page = SelectedPage
            m_ImageManager.PageFromClipboard(src_page, 0)

            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            SelectedViewer.GetSelRect(left, top, width, height)

            If width = 0 Or height = 0 Then
                left = 0
                top = 0
                width = page.Width
                height = page.Height
            End If

            ' src_page, taken from the clipboard, is the source of the channel copy into the
            ' selected rectangle of the page.
            page.CopyChannel(2, src_page, 0, left, top, width, height, 0, 0)

            SelectedViewer.Redraw()

            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    ''' <summary>
    ''' Turns the selected rectangle into an HBITMAP and rebuilds the page from that bitmap, so the
    ''' page ends up holding just that region.
    ''' </summary>
    Private Sub mnuTest_HBITMAP_Op_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuTest_HBITMAP_Op.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        Try
            page = SelectedPage

            Dim left As Integer
            Dim top As Integer
            Dim width As Integer
            Dim height As Integer

            SelectedViewer.GetSelRect(left, top, width, height)

            If width = 0 Or height = 0 Then
                left = 0
                top = 0
                width = page.Width
                height = page.Height
            End If

            Dim hbm As Integer
            hbm = page.get_HBitmap(left, top, width, height, 0, 0)

            ' The viewer is unbound before CreatePageFromHBitmap writes the new page into page,
            ' then bound again to the page it returns.
            SelectedViewer.UnbindPage()
            m_ImageManager.CreatePageFromHBitmap(page, hbm, 0)
            SelectedViewer.BindToPage(page)

            SelectedViewer.Redraw()
        Catch ex As Exception
            ShowErrorInfo(ex)
        Finally
            LeaveWaitState()
        End Try
    End Sub

    Private Sub mnuTests_Select(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuTests.Select

    End Sub

    ''' <summary>
    ''' Returns the viewer for a tab: the first control on that tab page, cast to AxAxView. A
    ''' negative index gives Nothing.
    ''' </summary>
    Private Function GetViewer(ByVal index As Integer) As AxAxImagesLib.AxAxView
        If index < 0 Or index > tabControl.TabCount Then
            Return Nothing
        End If

        Return CType(tabControl.TabPages(index).Controls.Item(0), AxAxImagesLib.AxAxView)
    End Function

    ''' <summary>
    ''' Errors while looking up the viewer are reported through ShowErrorInfo and turn into a
    ''' Nothing result rather than an exception.
    ''' </summary>
    Private ReadOnly Property SelectedViewer() As AxAxImagesLib.AxAxView
        Get
            Dim view As AxAxImagesLib.AxAxView
            Try
                view = GetViewer(tabControl.SelectedIndex)
            Catch ex As Exception
                ShowErrorInfo(ex)
                view = Nothing
            End Try

            Return view
        End Get
    End Property

    ''' <summary>
    ''' Also stores the page it finds in m_SelectedPage, or Nothing when the lookup throws, so that
    ''' field follows the last read of this property.
    ''' </summary>
    Private ReadOnly Property SelectedPage() As AxImagesLib.AxPage
        Get
            Dim page As AxImagesLib.AxPage
            Try
                page = m_Pages.Item(tabControl.SelectedIndex)
                m_SelectedPage = page
            Catch ex As Exception
                ShowErrorInfo(ex)
                page = Nothing
                m_SelectedPage = Nothing
            End Try

            Return page
        End Get
    End Property

    ''' <summary>
    ''' True when m_Pages holds at least one page; every test calls it first so the page and viewer
    ''' lookups have a tab to work on.
    ''' </summary>
    Private Function IsImgHavePage() As Boolean
        Return m_Pages.Length > 0
    End Function

    ' Wait state methods
    Private Sub EnterWaitState()
        statusBar.Text = "Processing..."
    End Sub
    Private Sub LeaveWaitState()
        statusBar.Text = "Ready"
    End Sub

    ''' <summary>
    ''' Shows progress as a whole percentage; callers pass values from 0 to 99.
    ''' </summary>
    Private Sub EnterWaitState2(ByVal val As Integer)
        statusBar.Text = "Processing: " & val.ToString & " %"
    End Sub

    ''' <summary>
    ''' Reads bytes up to the first zero byte, as in a C string, and widens each byte to one
    ''' character with ChrW, so byte values map to U+0000 to U+00FF.
    ''' </summary>
    Public Shared Function BytesToString(ByVal bytes As Byte()) As String
        Dim str As String = ""

        Dim i As Integer
        For i = 0 To bytes.Length - 1
            If bytes(i) = 0 Then
                Exit For
            End If

            str = str + ChrW(bytes(i))
        Next

        Return str
    End Function

    ''' <summary>
    ''' Takes bits 16 to 24 of the code: e.g. &amp;H50003 gives facility 5.
    ''' </summary>
    Public Shared Function DS_GET_FACILITY(ByVal x As Integer) As Integer
        Return ((((x) >> 16) And &H1FF))
    End Function

    ''' <summary>
    ''' Takes the low 16 bits: &amp;H50003 gives error code 3.
    ''' </summary>
    Public Shared Function DS_GET_ECODE(ByVal x As Integer) As Integer
        Return (((x) And &HFFFF))
    End Function

    ''' <summary>
    ''' Integer &gt;&gt; is an arithmetic shift, so this keeps the sign: codes with the top bit set
    ''' give -1 or -2, others 0 or 1.
    ''' </summary>
    Public Shared Function DS_GET_SEV(ByVal x As Integer) As Integer
        Return (((x) >> 30))
    End Function

    ''' <summary>
    ''' The message comes from LastError of the page in the selected tab (looked up without
    ''' SelectedPage, as its own failure comes here); without a page or a page error, the
    ''' exception's own message is shown.
    ''' </summary>
    Private Overloads Sub ShowErrorInfo(ByVal ex As Exception)
        Dim page As AxImagesLib.AxPage
        ' The page is read from m_Pages directly by the selected tab index.
        page = m_Pages.Item(tabControl.SelectedIndex)

        If page Is Nothing OrElse page.LastError = 0 Then
            Common.ErrorBox(Me, ex.Message)
            Return
        End If
        ShowErrorInfo(Me, page.LastError)
    End Sub

    ''' <summary>
    ''' Builds the message as "severity [facility] : error code" from the three IXC_Err_Format
    ''' calls, each writing a zero-ended text into the same buffer.
    ''' </summary>
    Public Overloads Shared Sub ShowErrorInfo(ByVal parent As Form, ByVal err As Integer)
        Dim facility As Integer = DS_GET_FACILITY(err)
        Dim ecode As Integer = DS_GET_ECODE(err)

        If err = 0 Then
            Return
        End If

        Dim str As String
        Dim code As Integer
        ' buffer(512) holds 513 bytes while 512 is passed as its size.
        Dim buffer(512) As Byte

        str = ""
        ' Add severity
        code = IXC_Err_FormatSeverity(err, buffer, 512)
        ' A result of zero or less from the severity call means the code is not one these
        ' functions know, so only its number is shown.
        If code <= 0 Then
            str = "Not DS Error: " + CStr(err)
        Else
            str = BytesToString(buffer)

            ' Add facility and ecode
            code = IXC_Err_FormatFacility(err, buffer, 512)
            If code = 0 Then
                ' When the facility is not known, this message replaces the severity text rather
                ' than adding to it.
                str = "Unknown facility " + CStr(facility)
            Else
                str = str + " [" + BytesToString(buffer) + "]"

                IXC_Err_FormatErrorCode(err, buffer, 512)

                str = str + " : " + BytesToString(buffer)
            End If
        End If

        Common.ErrorBox(parent, str)
    End Sub


    ''' <summary>
    ''' Creates the page list and the image manager, sets the options the transform dialogs start
    ''' with, then makes the first image.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles MyBase.Load

        m_Pages = New PagesArray()

        'Create the Image manager
        m_ImageManager = New AxImagesLib.AxImageManagerClass()

        ' Init runs on the new manager before CreateNewImage and before any test handler can call
        ' PageFromClipboard or CreatePageFromHBitmap.
        m_ImageManager.Init()

        ' The option dialogs offer the modes that the component supports.
        m_ScaleData.bLinear = True
        m_ScaleData.bBilinear = True
        m_ScaleData.bBicubic = True
        m_ShearData.sHorz.bFast = True
        m_ShearData.sHorz.bAntialias = True
        m_ShearData.sVert.bFast = True
        m_ShearData.sVert.bAntialias = True
        m_FreeRotateData.bAntialias = True

        ' The first image is 300 by 200 pixels in 8RGB format, filled with &HCCFFCC.
        CreateNewImage(300, 200, AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB, &HCCFFCC)

        ' The cut/copy/paste buffer starts empty: no method and no page.
        m_CPBuffer.method = CP_Method.CP_None
        m_CPBuffer.page = Nothing
        LeaveWaitState()

    End Sub


    Private Sub tlbMain_ButtonClick(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) _
            Handles tlbMain.ButtonClick

        ' Buttons are matched by position, so reordering toolbar buttons changes what they do;
        ' positions 3, 6 and 11 have no case and do nothing.
        Select Case tlbMain.Buttons.IndexOf(e.Button)
            Case 0
                Call DoFileNew()
            Case 1
                Call DoFileOpen()
            Case 2
                Call DoFileSaveImage()
            Case 4
                Call DoUndo()
            Case 5
                Call DoRedo()
            Case 7
                Call DoCut()
            Case 8
                Call DoCopy()
            Case 9
                Call DoPaste()
            Case 10
                Call DoRemove()
            Case 12
                Call DoAbout()
        End Select
    End Sub


    Private Sub mnuHelp_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuHelp_About.Click

        DoAbout()
    End Sub

End Class
