' Splits one page into three single-channel pages in the colour model chosen by the caller and
' shows each in its own view. The constructor stores the split type and source page before
' InitializeComponent runs. The Load handler then calls DoShow, which relabels the three captions
' to the model's channel letters and calls the matching Split method on the page. Any failure is
' reported through ErrorBox along with the page's LastError text.
Option Strict On

Public Class frmSplit

	Public Sub New(ByVal stype As SplitType, ByVal page As AxImagesLib.AxPage)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		m_Type = stype
		m_Page = page
		InitializeComponent()

		btnOK.DialogResult = System.Windows.Forms.DialogResult.OK

		'Add any initialization after the InitializeComponent() call

	End Sub

	Public Enum SplitType
		S_RGB
		S_HLS
		S_YUV
		S_YIQ
		S_XYZ
	End Enum

	Private m_Type As SplitType
	Private m_Page As AxImagesLib.AxPage

	Private Sub frmSplit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		DoShow()
	End Sub

	Private Sub DoShow()
		Dim aPage1 As AxImagesLib.AxPage
		Dim aPage2 As AxImagesLib.AxPage
		Dim aPage3 As AxImagesLib.AxPage
		Try
			aPage1 = Nothing
			aPage2 = Nothing
			aPage3 = Nothing
			' RGB leaves the designer's captions unchanged, and each other model renames them
			' first. Outputs stay Nothing if no case matches.
			Select Case m_Type
				Case SplitType.S_RGB
					m_Page.SplitRGB(aPage1, aPage2, aPage3)
				Case SplitType.S_HLS
					lblR.Text = "H"
					lblG.Text = "L"
					lblB.Text = "S"
					m_Page.SplitHLS(aPage1, aPage2, aPage3)
				Case SplitType.S_YUV
					lblR.Text = "Y"
					lblG.Text = "U"
					lblB.Text = "V"
					m_Page.SplitYUV(aPage1, aPage2, aPage3)
				Case SplitType.S_YIQ
					lblR.Text = "Y"
					lblG.Text = "I"
					lblB.Text = "Q"
					m_Page.SplitYIQ(aPage1, aPage2, aPage3)
				Case SplitType.S_XYZ
					lblR.Text = "X"
					lblG.Text = "Y"
					lblB.Text = "Z"
					m_Page.SplitXYZ(aPage1, aPage2, aPage3)
			End Select

			AxAxView1.BindToPage(aPage1)
			AxAxView2.BindToPage(aPage2)
			AxAxView3.BindToPage(aPage3)

		Catch ex As Exception
			ErrorBox(Me, ex.Message & " " & m_Page.LastError)
		End Try
	End Sub

End Class
