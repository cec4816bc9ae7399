' Dialog for choosing a page's shear angle, direction, method and background color, with a live
' preview. The constructor keeps a private clone of the caller's page and the supported-method
' data, then draws a first preview. ShowPreview shears a fresh copy of that clone on each angle or
' color change, binds it to the preview control and frees the previous one. The caller reads the
' chosen settings and the last working color flags through the read-only properties after the
' dialog closes.
Imports AxImagesLib

Public Class frmShear
	Private m_Angle As Integer
	Private m_Color As Color
	Private m_Page As AxPage
	Private m_Bounded As AxPage

	Private m_Type As AXC_Shear
	Private m_bHor As Boolean
	Private m_shd As ShearData
	''' <summary>
	''' Holds the color mode the last successful preview shear used, so the caller can repeat it.
	''' </summary>
	Private m_ColorFlags As AXC_ColorFlags

	Public Sub New(ByVal page As AxPage, ByVal shd As ShearData)
		MyBase.New()
		' Previews shear copies of this clone, so the caller's page is left unchanged.
		page.Clone(m_Page, 0, 0, page.Width, page.Height)
		InitializeComponent()
		Me.btnCancel.DialogResult = DialogResult.Cancel
		Me.btnOK.DialogResult = DialogResult.OK
		m_Color = Color.Black
		m_bHor = True
		m_shd = shd
		' This first preview runs before Load selects the Fast option, using angle 0 and black.
		ShowPreview()
	End Sub 'New

#Region "Property"
	Public ReadOnly Property GetColorFlags() As AXC_ColorFlags
		Get
			Return m_ColorFlags
		End Get
	End Property

	Public ReadOnly Property GetColor() As UInteger
		Get
			Return Common.Color2UInt(m_Color)
		End Get
	End Property

	Public ReadOnly Property ShearType() As AXC_Shear
		Get
			Return m_Type
		End Get
	End Property

	Public ReadOnly Property Angle() As Integer
		Get
			Return m_Angle
		End Get
	End Property

	Public ReadOnly Property IsHorizontal() As Boolean
		Get
			Return m_bHor
		End Get
	End Property

#End Region

	Private Sub frmShear_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.rdoFast.Checked = True
		Me.radioButton1.Checked = True
		Me.m_Type = AXC_Shear.AXI_Shear_Fast
	End Sub

	Private Sub ShowPreview()
		Try

			' Releases the previously bound COM page before it is replaced, rather than leaving it
			' to finalization.
			If Not m_Bounded Is Nothing Then
				If System.Runtime.InteropServices.Marshal.IsComObject(m_Bounded) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_Bounded)
				m_Bounded = Nothing
			End If

			Dim page As AxPage
			' Each preview starts from an unsheared copy, so angle changes do not compound.
			m_Page.Clone(page, 0, 0, m_Page.Width, m_Page.Height)

			Dim color As UInteger = Me.GetColor

			' AddColor is tried first, and any exception falls back to Nearest; m_ColorFlags
			' records whichever mode succeeded.
			Try
				Call page.Shear(Me.m_Angle, Not Me.m_bHor, color, m_Type, AXC_ColorFlags.AXI_Color_AddColor)
				m_ColorFlags = AXC_ColorFlags.AXI_Color_AddColor
			Catch
				Call page.Shear(Me.m_Angle, Not Me.m_bHor, color, m_Type, AXC_ColorFlags.AXI_Color_Nearest)
				m_ColorFlags = AXC_ColorFlags.AXI_Color_Nearest
			End Try

			preview.BindToPage(page)
			m_Bounded = page

		Catch ex As Exception
			' m_Bounded is cleared above and set only after binding, so clone or shear failures
			' take the message-box branch.
			If Not m_Bounded Is Nothing Then
				frmMain.ShowErrorInfo(Me.ParentForm, m_Bounded.LastError)
				Throw
			Else
				Common.ErrorBox(Me, ex.Message)
			End If
		End Try
	End Sub


	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		m_Angle = Convert.ToInt32(Me.udAngle.Value)
		Me.Close()
	End Sub

	Private Sub rdoFast_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoFast.CheckedChanged
		m_Type = AXC_Shear.AXI_Shear_Fast
	End Sub

	Private Sub rdoAntialias_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoAntialias.CheckedChanged
		m_Type = AXC_Shear.AXI_Shear_Antialiasing
	End Sub

	Private Sub radioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioButton1.CheckedChanged
		m_bHor = True
		' Enables only the methods ShearData reports for horizontal shearing.
		rdoFast.Enabled = m_shd.sHorz.bFast
		rdoAntialias.Enabled = m_shd.sHorz.bAntialias
	End Sub

	Private Sub radioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioButton2.CheckedChanged
		m_bHor = False
		rdoFast.Enabled = m_shd.sVert.bFast
		rdoAntialias.Enabled = m_shd.sVert.bAntialias
	End Sub

	Private Sub udAngle_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udAngle.ValueChanged
		m_Angle = Convert.ToInt32(Me.udAngle.Value)
		ShowPreview()
	End Sub

	Private Sub btnBgColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBgColor.Click
		If System.Windows.Forms.DialogResult.OK = colorDlg.ShowDialog(Me) Then
			m_Color = colorDlg.Color
			ShowPreview()
		End If
	End Sub

End Class 'frmShear
