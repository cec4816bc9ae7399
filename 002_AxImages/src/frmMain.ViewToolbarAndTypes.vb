' Applies toolbar choices to the selected viewer, mapping each button's position to a zoom,
' stretch, placement or scroll-bar setting. Stretch-to-window modes disable the zoom buttons, and
' actual size re-enables them. On a tab change, the handler reads the State object kept in that
' page's Tag and uses its position to enable or disable undo and redo. The rest declares interop
' structures and callback delegates.
Imports System.Runtime.InteropServices

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The tab handler treats pos 0 as nothing to undo and pos equal to the last index of li as
	''' nothing to redo.
	''' </summary>
	Private Class State
		Public li As New ArrayList()
		Public pos As Integer = -1
	End Class

	Private Sub tlbHelper_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbHelper.ButtonClick
		' Actions are chosen by button index, so reordering the buttons changes which action runs,
		' and indices with no case do nothing.
		Select Case tlbHelper.Buttons.IndexOf(e.Button)
			Case 0
				SelectedViewer.CtlScale = 100
			Case 1
				' Doubling is allowed up to 1600, so from 100 the scale can reach 3200 (1600
				' doubled) and then stops growing.
				If SelectedViewer.CtlScale <= 1600 Then SelectedViewer.CtlScale *= 2
			Case 2
				' Integer division halves the scale, so from 100 it goes to 50 and then 25, where
				' this check stops further halving.
				If SelectedViewer.CtlScale <> 25 Then SelectedViewer.CtlScale \= 2
			Case 4 'Scale To Width
				SelectedViewer.StretchStyle = AxImagesLib.tagSTRETCHSTYLE.AXI_FULLWINDOW
				If tlbbtnActualSize.Enabled Then tlbbtnActualSize.Enabled = False
				If tlbbtnZoomIn.Enabled Then tlbbtnZoomIn.Enabled = False
				If tlbbtnZoomOut.Enabled Then tlbbtnZoomOut.Enabled = False
			Case 5 'Scale To Fit
				SelectedViewer.StretchStyle = AxImagesLib.tagSTRETCHSTYLE.AXI_FITWINDOW
				If tlbbtnActualSize.Enabled Then tlbbtnActualSize.Enabled = False
				If tlbbtnZoomIn.Enabled Then tlbbtnZoomIn.Enabled = False
				If tlbbtnZoomOut.Enabled Then tlbbtnZoomOut.Enabled = False
			Case 6 'Actual Size
				SelectedViewer.StretchStyle = AxImagesLib.tagSTRETCHSTYLE.AXI_SCALED
				SelectedViewer.CtlScale = 100
				If Not tlbbtnActualSize.Enabled Then tlbbtnActualSize.Enabled = True
				If Not tlbbtnZoomIn.Enabled Then tlbbtnZoomIn.Enabled = True
				If Not tlbbtnZoomOut.Enabled Then tlbbtnZoomOut.Enabled = True
			Case 8 'Left-Top Position
				SelectedViewer.Position = AxImagesLib.tagSMALLPOSITION.AXI_LEFTTOP
			Case 9 'Place image in center
				SelectedViewer.Position = AxImagesLib.tagSMALLPOSITION.AXI_CENTER
			Case 11 'Horizontal Scroll Bar
				SelectedViewer.ShowHScroll = Not SelectedViewer.ShowHScroll
			Case 12 'Vertical Scroll Bar
				SelectedViewer.ShowVScroll = Not SelectedViewer.ShowVScroll
			Case 13 'Scroll Bars
				' If either bar is shown, both are hidden; both are shown only when both are
				' already hidden.
				If SelectedViewer.ShowHScroll Or SelectedViewer.ShowVScroll Then
					SelectedViewer.ShowHScroll = False
					SelectedViewer.ShowVScroll = False
				Else
					SelectedViewer.ShowHScroll = True
					SelectedViewer.ShowVScroll = True
				End If
		End Select
	End Sub

	Private Sub tabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabControl.SelectedIndexChanged
		Try
			Dim ind As Integer = Me.tabControl.SelectedIndex
			' SelectedIndex is -1 when no tab is selected.
			If (ind < 0) Then Exit Sub

			' An empty Tag means this tab has no State yet, so InitStateArr is called instead of
			' updating the buttons.
			If tabControl.TabPages(ind).Tag Is Nothing Then
				Call InitStateArr(ind)
			Else
				Dim st As State = tabControl.TabPages(ind).Tag
				If st.pos = 0 Then
					Call ShowUndo(False)
				Else
					Call ShowUndo(True)
				End If

				' For example, with three entries in li and pos 2, redo is disabled.
				If st.pos = st.li.Count - 1 Then
					Call ShowRedo(False)
				Else
					Call ShowRedo(True)
				End If
			End If

		Catch
		End Try
	End Sub

#Region "Struct"
	Private Enum CP_Method
		CP_None
		CP_Copy
		CP_Cut
	End Enum

	Private Structure CP_Buffer
		Dim page As AxImagesLib.AxPage
		Dim method As CP_Method
	End Structure

	''' <summary>
	''' Pack:=1 stops padding after the 2-byte bfType, so the fields take 14 bytes (2+4+2+2+4),
	''' matching the bitmap file header.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure BITMAPFILEHEADER
		Dim bfType As Short
		Dim bfSize As Integer
		Dim bfReserved1 As Short
		Dim bfReserved2 As Short
		Dim bfOffBits As Integer
	End Structure
	Public Structure BITMAPINFOHEADER
		Dim biSize As Integer
		Dim biWidth As Integer
		Dim biHeight As Integer
		Dim biPlanes As Short
		Dim biBitCount As Short
		Dim biCompression As Integer
		Dim biSizeImage As Integer
		Dim biXPelsPerMeter As Integer
		Dim biYPelsPerMeter As Integer
		Dim biClrUsed As Integer
		Dim biClrImportant As Integer
	End Structure
	Public Structure RECT
		Dim left As Integer
		Dim top As Integer
		Dim right As Integer
		Dim bottom As Integer
	End Structure
	Public Structure LOGFONT
		Dim lfHeight As Integer
		Dim lfWidth As Integer
		Dim lfEscapement As Integer
		Dim lfOrientation As Integer
		Dim lfWeight As Integer
		Dim lfItalic As Byte
		Dim lfUnderline As Byte
		Dim lfStrikeOut As Byte
		Dim lfCharSet As Byte
		Dim lfOutPrecision As Byte
		Dim lfClipPrecision As Byte
		Dim lfQuality As Byte
		Dim lfPitchAndFamily As Byte
		''' <summary>
		''' The face name is marshalled inline as a fixed array of 32 characters.
		''' </summary>
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Dim lfFaceName() As Char
	End Structure

#End Region

#Region "user defined Callback Function"
	''' <summary>
	''' These delegate signatures receive the caller's userData value back with each progress or
	''' data call.
	''' </summary>
	Public Delegate Function Progress_Func(ByVal userData As Integer, ByVal PerCents As Single) As Integer
	Public Delegate Sub Get_Data_Func(ByVal userData As Integer, ByVal pData As IntPtr, ByVal DataSize As Integer)
#End Region

End Class
