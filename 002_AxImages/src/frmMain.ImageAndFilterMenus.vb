' Implements the Image and Filters menus of the main form, and each handler works on the page
' shown in the selected tab. Nearly every handler first calls IsImgHavePage, shows an "Empty
' Image" error box and returns when it fails, then calls an AxImagesLib.AxPage method on
' SelectedPage inside a Try whose Catch passes the exception to ShowErrorInfo. Options come from
' modal dialogs such as frmBrightness, frmScale, frmShear, frmDeskew, frmMosaic and frmNoise, and
' they are applied only when ShowDialog returns OK; SaveState is called after the page operation.
' Most operations change the page object already in the tab. The brightness family instead reads a
' new page back from its dialog, which must be swapped into m_Pages and rebound to SelectedViewer.
' Repeated menu items share the ConvertTo and DoStdFilter helpers, which differ only in the format
' or filter constant they receive.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Member Variables "

#End Region

#Region " Event Handlers and other procedures "

#Region " Menu - Image "

#Region " Adjustments "
    ' Apply either gamma, pos, neg correction of selected page
    Private Sub mnuImage_Adj_GammaCorect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Adj_GammaCorect.Click
        ' With no page there is nothing to adjust, so the user gets an error box and the method
        ' returns before any dialog is built. The same guard opens the handlers that follow.
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            ' frmBrightness receives the current page and the operation to run. The result is not
            ' taken from SelectedPage afterwards but read back from the dialog's NewPage.
            Dim frm As New frmBrightness(SelectedPage, frmBrightness.Operation.OP_GAMMA)
            ' On Cancel or any other result the page list, the viewer and the saved state are all
            ' left as they were.
            If DialogResult.OK = frm.ShowDialog(Me) Then
                ' need recreate page and rebind viewer to notify viewer about page chage
                Dim page As AxImagesLib.AxPage = frm.NewPage
                ' Replace stores the new page at the same index as the selected tab, so the tab
                ' order and m_Pages stay aligned. It must run before BindToPage, which reads the
                ' page back from m_Pages at that index and would otherwise bind the old page
                ' again.
                m_Pages.Replace(page, tabControl.SelectedIndex)
                ' The viewer is bound to the entry just placed in m_Pages rather than to the local
                ' page variable, so the viewer and the list refer to the same stored page.
                SelectedViewer.BindToPage(m_Pages(tabControl.SelectedIndex))
                ' SaveState is reached only after both the replacement and the rebinding have
                ' succeeded.
                SaveState()
            End If
        Catch ex As Exception
            ' Any exception from the dialog, Replace or BindToPage lands here. If BindToPage is
            ' the call that throws, m_Pages already holds the new page while the viewer does not,
            ' and SaveState is skipped.
            ShowErrorInfo(ex)
        End Try
    End Sub

    Private Sub mnuImage_Adj_HLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Adj_HLS.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            ' This follows the same flow as gamma correction, with OP_HLS telling frmBrightness
            ' which adjustment to perform before NewPage is swapped into m_Pages.
            Dim frm As New frmBrightness(SelectedPage, frmBrightness.Operation.OP_HLS)
            If DialogResult.OK = frm.ShowDialog(Me) Then
                ' need recreate page and rebind viewer to notify viewer about page chage
                Dim page As AxImagesLib.AxPage = frm.NewPage
                m_Pages.Replace(page, tabControl.SelectedIndex)
                SelectedViewer.BindToPage(m_Pages(tabControl.SelectedIndex))
                SaveState()
            End If
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub

    Private Sub mnuImage_Adj_ColorBalance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Adj_ColorBalance.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            ' This follows the same flow as the other brightness operations, with OP_COLORBALANCE
            ' as the operation. The new page replaces the tab's entry and the viewer is rebound to
            ' it.
            Dim frm As New frmBrightness(SelectedPage, frmBrightness.Operation.OP_COLORBALANCE)
            If DialogResult.OK = frm.ShowDialog(Me) Then
                ' need recreate page and rebind viewer to notify viewer about page chage
                Dim page As AxImagesLib.AxPage = frm.NewPage
                m_Pages.Replace(page, tabControl.SelectedIndex)
                SelectedViewer.BindToPage(m_Pages(tabControl.SelectedIndex))
                SaveState()
            End If
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try

    End Sub

    ' Invert given page
    Private Sub mnuImage_Adj_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Adj_Invert.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            'Actually, coords of rectangle for inversion may be given as 0 and 0.
            'But exactly SelectionRectangle is taken into consideration to be inverted
            '(in case if it exist at all. If not - whole image is invert).
            'If SelectionRectangle is set by user, it is taken by editor control, AxView,
            'and placed into Properties.AttachedObject property of the page is bound 
            'with viewer. Page methods, such as AxPage::Invert(), use this value. 
            Try
                ' Width and Height are read from SelectedPage through the With block, so a 640 by
                ' 480 page gives Invert(0, 0, 640, 480). No new page is created, so m_Pages and
                ' the viewer binding are not touched.
                .Invert(0, 0, .Width, .Height)
                ' SaveState is reached only when Invert returns without throwing.
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    ' Convert given page to grayscale
    Private Sub mnuImage_Adj_Grayscale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Adj_Grayscale.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            'Actually, coords of rectangle for grayscaling may be given as 0 and 0.
            'But exactly SelectionRectangle is taken into consideration to be grayscaled
            '(in case if it exist at all. If not - whole image is grayscaled).
            'If SelectionRectangle is set by user, it is taken by editor control, AxView, 
            'and placed into Properties.AttachedObject property of the page is bound 
            'with viewer. Page methods, such as AxPage::ToGrayScale(), use this value. 
            Try
                ' This uses the same full-page rectangle as Invert, taken from the page's own
                ' Width and Height. The conversion is applied to SelectedPage itself, with no
                ' dialog and no rebinding.
                .ToGrayscale(0, 0, .Width, .Height)
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

#End Region ' Adjustments

#Region " Convert "
    ''' <summary>
    ''' This runs when the Convert submenu is selected and refreshes its check marks from the
    ''' selected page's current Format.
    ''' </summary>
    Private Sub mnuImage_Convert_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Convert.Select
        ' Uncheck all menu itmes
        With SelectedPage
            Dim menu As System.Windows.Forms.MenuItem
            ' Every subitem is cleared first. If Format matches none of the six cases below, the
            ' submenu ends with no item checked, and at most one item can be checked after the
            ' Select Case.
            For Each menu In mnuImage_Convert.MenuItems
                menu.Checked = False
            Next

            ' Each case pairs an AXC_PageFormat value with the menu item whose click handler
            ' passes that same value to ConvertTo.
            Select Case .Format
                Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed
                    mnuImage_Convert_1Indexed.Checked = True
                Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed
                    mnuImage_Convert_8Indexed.Checked = True
                Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Gray
                    mnuImage_Convert_8gray.Checked = True
                Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray
                    mnuImage_Convert_8alphaGray.Checked = True
                Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB
                    mnuImage_Convert_8rgb.Checked = True
                Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8ARGB
                    mnuImage_Convert_8alphaRgb.Checked = True
            End Select
        End With
    End Sub

    ''' <summary>
    ''' This is the shared body for the six Convert items. It checks that a page exists, converts
    ''' the selected page to the requested format and saves state, and any exception goes to
    ''' ShowErrorInfo.
    ''' </summary>
    Private Sub ConvertTo(ByVal pf As AxImagesLib.AXC_PageFormat)
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            ' No new page is taken back here, so m_Pages and the viewer binding stay as they are,
            ' unlike the brightness handlers.
            SelectedPage.ConvertToFormat(pf)
            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each Convert item forwards its own AXC_PageFormat constant to ConvertTo and does nothing
    ''' else.
    ''' </summary>
    Private Sub mnuImage_Convert_1Indexed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Convert_1Indexed.Click
        ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed)
    End Sub

    Private Sub mnuImage_Convert_8Indexed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Convert_8Indexed.Click
        ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed)
    End Sub

    Private Sub mnuImage_Convert_8gray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Convert_8gray.Click
        ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Gray)
    End Sub

    Private Sub mnuImage_Convert_8alphaGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Convert_8alphaGray.Click
        ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray)
    End Sub

    Private Sub mnuImage_Convert_8rgb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Convert_8rgb.Click
        ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB)
    End Sub

    Private Sub mnuImage_Convert_8alphaRgb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Convert_8alphaRgb.Click
        ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8ARGB)
    End Sub
#End Region ' Convert

#Region " Transform "
    ' Crop (cut) part of image
    Private Sub mnuImage_Crop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Crop.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        ' If SelectionRectangle is set by user, it is taken by editor control, AxView, 
        ' and placed into Properties.AttachedObject property of the page is bound 
        ' with viewer. Page method, Crop(), uses this value. Note, that 
        ' Properties.EventHandlers.OnImageModified event has to be fired to update 
        ' bounding coordinates of SelectionRectangle if they are in crop region.
        Dim left, right As Integer
        Dim top, bottom As Integer

        Try
            ' GetSelRect reports the selection as edges rather than as a size. The four Integers
            ' start at 0, which the check below relies on when no region has been drawn.
            SelectedViewer.GetSelRect(left, top, right, bottom)
            ' A right or bottom edge of 0 is taken to mean no selection. Or evaluates both tests,
            ' and either value being 0 is enough to show the hint instead of cropping.
            If right = 0 Or bottom = 0 Then
                Common.InfoBox(Me, "Please select region in viewer using mouse")
            Else
                ' The edges are turned into a size here. A selection with left 10, top 20, right
                ' 110 and bottom 70 gives Crop(10, 20, 100, 50).
                SelectedPage.Crop(left, top, right - left, bottom - top)
                ' The selection is reset to all zeros after cropping. The next Crop then shows the
                ' hint until the user draws a new region.
                SelectedViewer.SetSelRect(0, 0, 0, 0)

                ' SaveState runs only on the cropping path, not when the hint was shown.
                SaveState()
            End If
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub

    ' Change image proportions
    Private Sub mnuImage_Scale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Scale.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' fill default value for scale dimension
                Dim currentSize As New Size(.Width, .Height)
                Dim frm As New frmScale(currentSize, m_ScaleData)
                If DialogResult.OK = frm.ShowDialog(Me) Then
                    ' NewWidth, NewHeight and Method are read from the dialog only after OK, and
                    ' the page is scaled in place.
                    .Scale(frm.NewWidth, frm.NewHeight, frm.Method)
                End If
                ' SaveState sits outside the If, so it runs after the dialog closes whatever
                ' result it returned.
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    ' Shear image
    Private Sub mnuImage_Shear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Shear.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' Unlike frmScale, frmShear receives the page object itself together with
                ' m_ShearData.
                Dim frm As New frmShear(SelectedPage, m_ShearData)
                If DialogResult.OK = frm.ShowDialog(Me) Then
                    ' The second argument is the negation of IsHorizontal, so a horizontal choice
                    ' passes False and a vertical one passes True. The colour, shear type and
                    ' colour flags are passed on from the dialog unchanged.
                    .Shear(frm.Angle, _
                        Not frm.IsHorizontal, _
                        frm.GetColor, _
                        frm.ShearType, _
                        frm.GetColorFlags)
                End If
                ' SaveState is outside the If here too, so it also runs when the dialog is
                ' cancelled.
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    ' Deskew image
    Private Sub mnuImage_Deskew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Deskew.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' frmDeskew is also used for free rotation. Here it gets m_DeskewData and the
                ' "Deskew Options" caption, and its FreeRotate property is not set.
                Dim frm As New frmDeskew(m_DeskewData, "Deskew Options")
                If DialogResult.OK = frm.ShowDialog(Me) Then
                    ' Here we using try-catch loop b/c sometimes 8-bpp palette images 
                    ' need deskewing with color. So if deskewing of 8-bpp with AXI_Color_AddColor falls
                    ' we recall deskew with AXI_Color_Nearest to look for alpha channel for 32-bpp images
                    ' or using 8-bit palette for 24-bpp images. 
                    Try
                        ' AXI_Color_AddColor is tried first. The AXI_Color_Nearest call in the Catch runs only
                        ' when this call throws.
                        .Deskew(frm.BgColor, frm.RotateType, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor)
                    Catch
                        ' If this fallback also throws, the exception leaves the inner Try and
                        ' reaches the outer Catch. ShowErrorInfo then reports it and SaveState is
                        ' skipped.
                        .Deskew(frm.BgColor, frm.RotateType, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
                    End Try
                End If
                ' SaveState is outside the If, so it also follows a cancelled dialog.
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    ' Flip image
    Private Sub mnuImage_Flip_Horz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Flip_Horz.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' Flip takes one Boolean for the direction. It is False here and True in the
                ' vertical handler below, and it acts on the same page object with no rebinding.
                SelectedPage.Flip(False) ' to flip horizontally
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    Private Sub mnuImage_Flip_Vert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Flip_Vert.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                SelectedPage.Flip(True) ' to flip vertically
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    ' Rotate image on 90, 180, 270
    Private Sub mnuImage_Rotate_90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Rotate_90.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' The fixed rotations take an AXC_FastRotate constant, so no dialog or angle is
                ' needed. The page is rotated in place before SaveState.
                SelectedPage.Rotate(AxImagesLib.AXC_FastRotate.AXI_Rotate_90CW)
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    Private Sub mnuImage_Rotate_180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Rotate_180.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' A half turn uses the dedicated AXI_Rotate_180 constant rather than two 90 degree
                ' calls.
                SelectedPage.Rotate(AxImagesLib.AXC_FastRotate.AXI_Rotate_180)
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    Private Sub mnuImage_Rotate_270_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Rotate_270.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' The 270 item passes AXI_Rotate_90CCW, because a quarter turn counterclockwise
                ' ends where three quarter turns clockwise would.
                SelectedPage.Rotate(AxImagesLib.AXC_FastRotate.AXI_Rotate_90CCW)
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    ' Rotate image free 
    Private Sub mnuImage_Rotate_Free_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_Rotate_Free.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' This uses the same dialog class as Deskew but with m_FreeRotateData and its own
                ' caption, so the two menu items pass separate option objects.
                Dim frm As New frmDeskew(m_FreeRotateData, "Free Rotate Options")
                ' FreeRotate is set before ShowDialog, so the dialog is open with that flag
                ' already set. Angle is read from the dialog only in this handler.
                frm.FreeRotate = True
                If DialogResult.OK = frm.ShowDialog(Me) Then
                    ' Exception handling seems to be more suitable here
                    Try
                        ' Angle is converted with CDbl before FreeRotate is called. As in Deskew,
                        ' AXI_Color_AddColor is tried first, and the Catch repeats the call with
                        ' AXI_Color_Nearest only when the first call throws.
                        SelectedPage.FreeRotate(CDbl(frm.Angle), frm.BgColor, frm.RotateType, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor)
                    Catch
                        SelectedPage.FreeRotate(CDbl(frm.Angle), frm.BgColor, frm.RotateType, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest)
                    End Try
                    ' Here SaveState is inside the If, so a cancelled rotation saves nothing. A
                    ' failure of the fallback call goes to the outer Catch.
                    SaveState()
                End If
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    ' Split image
    Private Sub mnuImage_SplitCh_RGB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_SplitCh_RGB.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' frmSplit receives the split type and the current page. Its dialog result is not
                ' read and SaveState is not called, so nothing after ShowDialog changes the
                ' selected page or m_Pages.
                Dim frm As New frmSplit(frmSplit.SplitType.S_RGB, SelectedPage)
                frm.ShowDialog(Me)
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    Private Sub mnuImage_SplitCh_HLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_SplitCh_HLS.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' This is the same as the RGB split, with S_HLS as the split type passed to
                ' frmSplit.
                Dim frm As New frmSplit(frmSplit.SplitType.S_HLS, SelectedPage)
                frm.ShowDialog(Me)
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    Private Sub mnuImage_SplitCh_YUV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_SplitCh_YUV.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' This is the same as the RGB split, passing S_YUV.
                Dim frm As New frmSplit(frmSplit.SplitType.S_YUV, SelectedPage)
                frm.ShowDialog(Me)
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    Private Sub mnuImage_SplitCh_YIQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_SplitCh_YIQ.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' This is the same as the RGB split, passing S_YIQ.
                Dim frm As New frmSplit(frmSplit.SplitType.S_YIQ, SelectedPage)
                frm.ShowDialog(Me)
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    Private Sub mnuImage_SplitCh_XYZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_SplitCh_XYZ.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' This is the same as the RGB split, passing S_XYZ.
                Dim frm As New frmSplit(frmSplit.SplitType.S_XYZ, SelectedPage)
                frm.ShowDialog(Me)
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    ' Swap channels
    Private Sub mnuImage_SwapCh_BGR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_SwapCh_BGR.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' SwapChannels reorders the page's colour channels according to the constant
                ' given. The four swap items differ only in that constant, and each calls
                ' SaveState when the swap succeeds.
                SelectedPage.SwapChannels(AxImagesLib.AXC_SwapChannels.AXI_SwapChannels_RGB2BGR)
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With

    End Sub

    Private Sub mnuImage_SwapCh_BRG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_SwapCh_BRG.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' This uses the same pattern as the BGR swap, with the RGB2BRG ordering.
                SelectedPage.SwapChannels(AxImagesLib.AXC_SwapChannels.AXI_SwapChannels_RGB2BRG)
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub

    Private Sub mnuImage_SwapCh_GBR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_SwapCh_GBR.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' This uses the same pattern as the BGR swap, with the RGB2GBR ordering.
                SelectedPage.SwapChannels(AxImagesLib.AXC_SwapChannels.AXI_SwapChannels_RGB2GBR)
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub
    Private Sub mnuImage_SwapCh_GRB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImage_SwapCh_GRB.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        With SelectedPage
            Try
                ' This uses the same pattern as the BGR swap, with the RGB2GRB ordering.
                SelectedPage.SwapChannels(AxImagesLib.AXC_SwapChannels.AXI_SwapChannels_RGB2GRB)
                SaveState()
            Catch ex As Exception
                ShowErrorInfo(ex)
            End Try
        End With
    End Sub
#End Region ' Transform

#End Region ' Image

#Region " Menu - Filters "
    ' Standart matrix filters
    Private Sub mnuFilter_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter.Select
    End Sub

    ''' <summary>
    ''' This is the shared body for the standard matrix filter items. It checks that a page exists,
    ''' applies the given AXC_StandartMatrixfilters value to the selected page and saves state, and
    ''' any exception goes to ShowErrorInfo.
    ''' </summary>
    Private Sub DoStdFilter(ByVal f As AxImagesLib.AXC_StandartMatrixfilters)
        ' Apply standard matrix filters
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            ' The filter is applied to SelectedPage directly, so, as in ConvertTo, no page is
            ' replaced in m_Pages.
            SelectedPage.StdMatrixfilter(f)
            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub

    ' Str.filters standard
    Private Sub mnuFilter_Smooth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_Smooth.Click
        ' Each filter item below passes its own constant to DoStdFilter and contains no other
        ' logic.
        DoStdFilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Smooth)
    End Sub

    Private Sub mnuFilter_GaussianBlur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_GaussianBlur.Click
        DoStdFilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Gaussian_Blur)
    End Sub

    Private Sub mnuFilter_Sharpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_Sharpen.Click
        DoStdFilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Sharpen)
    End Sub

    Private Sub mnuFilter_MeanRemoval_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_MeanRemoval.Click
        DoStdFilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Mean_Removal)
    End Sub

    Private Sub mnuFilter_EmbossLaplascian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_EmbossLaplascian.Click
        DoStdFilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Emboss_Laplascian)
    End Sub

    Private Sub mnuFilter_EmbossHorzVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_EmbossHorzVertical.Click
        DoStdFilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Emboss_Horz_Vertical)
    End Sub

    Private Sub mnuFilter_EmbossAllDirect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_EmbossAllDirect.Click
        DoStdFilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Emboss_All_Directions)
    End Sub

    Private Sub mnuFilter_EmbossLossy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_EmbossLossy.Click
        DoStdFilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Emboss_Lossy)
    End Sub

    Private Sub mnuFilter_EdgeDetect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_EdgeDetect.Click
        DoStdFilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Edge_Detect)
    End Sub

    ' mosaic filter
    Private Sub mnuFilter_Mosaic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_Mosaic.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            ' frmMosaic is built without the page, so it supplies only the block amounts and the
            ' mosaic type choice.
            Dim frm As New frmMosaic
            If DialogResult.OK = frm.ShowDialog(Me) Then
                ' XYAmounts is a Size whose Width and Height become the first two FilterMosaic
                ' arguments. A value of 8 by 6 gives FilterMosaic(8, 6, mt).
                Dim size As Size = frm.XYAmounts
                Dim mt As AxImagesLib.AXC_MosaicType
                ' The dialog's extended option selects AXI_MosaicType_Average. Otherwise
                ' AXI_MosaicType_Simple is used.
                If frm.IsExtendedFilter Then
                    mt = AxImagesLib.AXC_MosaicType.AXI_MosaicType_Average
                Else
                    mt = AxImagesLib.AXC_MosaicType.AXI_MosaicType_Simple
                End If
                SelectedPage.FilterMosaic(size.Width, size.Height, mt)
                ' SaveState is inside the If, so a cancelled mosaic dialog leaves the saved state
                ' alone.
                SaveState()
            End If
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub
    ' noise filter
    Private Sub mnuFilter_Noise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_Noise.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            ' frmNoise is also built without the page. Only its Noise value is used below.
            Dim frm As New frmNoise
            If DialogResult.OK = frm.ShowDialog(Me) Then
                With SelectedPage
                    ' The rectangle spans the whole page from the origin to Width and Height.
                    ' Noise uses AXI_NoiseType_Simple no matter what the dialog holds.
                    .FilterNoise(0, 0, .Width, .Height, frm.Noise, AxImagesLib.AXC_NoiseType.AXI_NoiseType_Simple)
                    ' SaveState runs only when the dialog returned OK and FilterNoise did not
                    ' throw.
                    SaveState()
                End With
            End If
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub
    ' Dust Filter
    Private Sub mnuFilter_Dust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_Dust.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            Dim frm As New frmDustScratch
            If DialogResult.OK = frm.ShowDialog(Me) Then
                With SelectedPage
                    Dim flags As AxImagesLib.AXC_ColorFlags
                    ' The alpha channel is processed only when the user asks for it. Otherwise
                    ' no flag (0) is passed.
                    If frm.IsProcessAlphaChannel Then
                        flags = AxImagesLib.AXC_ColorFlags.AXI_Color_UseAlpha
                    Else
                        flags = 0
                    End If
                    ' Radius and Threshold come straight from the dialog, and flags holds either
                    ' AXI_Color_UseAlpha or 0 as chosen above.
                    .FilterDustScratch(frm.Radius, frm.Threshold, flags)
                    SaveState()
                End With
            End If
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub
    ' Median Filter
    Private Sub mnuFilter_Median_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_Median.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            Dim frm As New frmMedian
            If DialogResult.OK = frm.ShowDialog(Me) Then
                With SelectedPage
                    Dim flags As AxImagesLib.AXC_ColorFlags
                    ' No flag (0) is the default and is replaced by AXI_Color_UseAlpha only when the dialog
                    ' requests alpha processing.
                    flags = 0
                    If frm.IsProcessAlphaChannel Then
                        flags = AxImagesLib.AXC_ColorFlags.AXI_Color_UseAlpha
                    End If
                    ' The median filter takes only the radius and the flags chosen above, and it
                    ' changes the selected page in place.
                    .FilterMedian(frm.Radius, flags)
                    SaveState()
                End With
            End If
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub

    ' Despeckle Filter 
    Private Sub mnuFilter_Despecle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_Despecle.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            ' No dialog is shown. Despeckle always runs with AXI_Color_UseAlpha, so only the
            ' empty-image guard comes before it.
            SelectedPage.FilterDespeckle(AxImagesLib.AXC_ColorFlags.AXI_Color_UseAlpha)
            SaveState()
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub

    ' Matrix Filter
    Private Sub mnuFilter_Matrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilter_Matrix.Click
        If Not IsImgHavePage() Then
            Common.ErrorBox(Me, "Empty Image")
            Return
        End If

        Try
            With SelectedPage
                ' frmMatrix is given the page. On OK, its Dimention, Divisor, BaseOffset and
                ' CoeffMatrix are passed to FilterMatrix in that order, with 0 as the last
                ' argument.
                Dim frm As New frmMatrix(SelectedPage)
                If DialogResult.OK = frm.ShowDialog(Me) Then
                    ' Actually, NULL may be given instead of frm.CoeffMatrix
                    .FilterMatrix(frm.Dimention, frm.Divisor, frm.BaseOffset, frm.CoeffMatrix, 0)
                    ' SaveState is inside the If, so cancelling the matrix dialog neither filters
                    ' the page nor saves state.
                    SaveState()
                End If
            End With
        Catch ex As Exception
            ShowErrorInfo(ex)
        End Try
    End Sub

#End Region ' Filters

#End Region

End Class
