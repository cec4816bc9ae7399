' A modal dialog previews one of five colour adjustments on a private copy of a page and returns
' the adjusted copy. The constructor clones the caller's page into m_Page, and DoInit sets up the
' sliders for the chosen operation. Each slider's Scroll handler turns the slider position into R,
' G or B and then calls ShowPreview. ShowPreview builds a new filtered page, binds it to the
' viewer and keeps it in m_Bounded, which NewPage exposes. FormClosed releases the COM pages the
' dialog still owns.
Imports AxImagesLib
Imports System.Runtime.InteropServices

Public Class frmBrightness

  ''' <summary>
  ''' Selects the filter ShowPreview applies, and sets how DoInit and the Scroll handlers range and
  ''' scale the three slider values.
  ''' </summary>
  Public Enum Operation As Integer
    OP_BRIGHTNESS
    OP_CONTRAST
    OP_GAMMA
    OP_HLS
    OP_COLORBALANCE
  End Enum

  Public Sub New(ByVal page As AxImagesLib.AxPage, ByVal op As Operation)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()
    ' DoInit runs after InitializeComponent because it sets properties on the designer-created
    ' controls and binds a preview to the viewer.
    DoInit(page, op)
    'Add any initialization after the InitializeComponent() call

  End Sub

  ''' <summary>
  ''' m_Page is the dialog's own clone of the caller's page and is never filtered, so every preview
  ''' starts from unadjusted pixels. m_Bounded holds the latest preview.
  ''' </summary>
  Private m_Page As AxImagesLib.AxPage
  Private m_Bounded As AxImagesLib.AxPage
  Private m_Operation As Operation
  ''' <summary>
  ''' R, G and B carry the three filter arguments; under HLS they hold hue, lightness and
  ''' saturation.
  ''' </summary>
  Private m_R As Double
  Private m_G As Double
  Private m_B As Double
  'Selection
  Private m_sel_left As Integer
  ''' <summary>
  ''' The viewer's selection rectangle; all four at zero means nothing is selected.
  ''' </summary>
  Private m_sel_top As Integer
  Private m_sel_right As Integer
  Private m_sel_bottom As Integer
  Private m_bDrawSel As Boolean
  'Helper page
  Private m_helperPage As AxImagesLib.AxPage


  ''' <summary>
  ''' Returns the last preview that was built without error. After OK, FormClosed leaves it
  ''' unreleased, so the caller takes it over.
  ''' </summary>
  Public ReadOnly Property NewPage() As AxImagesLib.AxPage
    Get
      Return m_Bounded
    End Get
  End Property

  Public Property R() As Double
    Get
      Return m_R
    End Get
    Set(ByVal Value As Double)
      ' The setters only store the value; a preview is redrawn only by the Scroll handlers and
      ' DoInit.
      m_R = Value
    End Set
  End Property

  Public Property G() As Double
    Get
      Return m_G
    End Get
    Set(ByVal Value As Double)
      m_G = Value
    End Set
  End Property

  Public Property B() As Double
    Get
      Return m_B
    End Get
    Set(ByVal Value As Double)
      m_B = Value
    End Set
  End Property

  Private Sub DoInit(ByVal page As AxImagesLib.AxPage, _
     ByVal op As Operation)

    m_Operation = op

    ' Clone writes a new page into m_Page, so the caller's page is never modified by the filters.
    page.Clone(m_Page, 0, 0, page.Width, page.Height)

    ' OP_BRIGHTNESS and OP_COLORBALANCE set no slider ranges here, and R, G and B keep their
    ' default of 0.
    Select Case (m_Operation)
      Case Operation.OP_CONTRAST
        Me.Text = "Contrast options"
        ' The Scroll handlers divide by 1000, so 0..2000 maps to 0.0..2.0 and the start value of
        ' 1000 gives 1.0.
        trackBar1.Minimum = 0
        trackBar1.Maximum = 2000
        trackBar1.Value = 1000
        trackBar2.Minimum = 0
        trackBar2.Maximum = 2000
        trackBar2.Value = 1000
        trackBar3.Minimum = 0
        trackBar3.Maximum = 2000
        trackBar3.Value = 1000
        R = 1
        G = 1
        B = 1
        Dim str As String = "1,0"
        lblR.Text = str
        lblG.Text = str
        lblB.Text = str
        Exit Select
      Case Operation.OP_GAMMA
        Me.Text = "Gamma correction options"
        trackBar1.Minimum = 0
        ' With the same division by 1000, 0..8000 gives gamma 0.0..8.0.
        trackBar1.Maximum = 8000
        trackBar1.Value = 1000
        trackBar2.Minimum = 0
        trackBar2.Maximum = 8000
        trackBar2.Value = 1000
        trackBar3.Minimum = 0
        trackBar3.Maximum = 8000
        trackBar3.Value = 1000
        R = 1
        G = 1
        B = 1
        Dim str As String = "1,0"
        lblR.Text = str
        lblG.Text = str
        lblB.Text = str
        Exit Select
      Case Operation.OP_HLS
        Me.Text = "Adjust HLS"
        ' Hue is passed unscaled in -180..180. Lightness and saturation are divided by 100, giving
        ' -1.0..1.0.
        trackBar1.Minimum = -180
        trackBar1.Maximum = 180
        trackBar1.Value = 0
        trackBar2.Minimum = -100
        trackBar2.Maximum = 100
        trackBar2.Value = 0
        trackBar3.Minimum = -100
        trackBar3.Maximum = 100
        trackBar3.Value = 0
        R = 0 : G = 0 : B = 0
        label1.Text = "Hue"
        label2.Text = "Lightness"
        label3.Text = "Saturation"

        Dim strZero As String = "0,0"
        lblR.Text = strZero
        lblG.Text = strZero
        lblB.Text = strZero
        Exit Select
      Case Operation.OP_COLORBALANCE
        Me.Text = "Color balance options"
        Exit Select
    End Select

    btnCancel.DialogResult = DialogResult.Cancel
    btnOK.DialogResult = DialogResult.OK

    ' For 8-bit indexed pages the selection is switched off, so GetSelRect gives no rectangle and
    ' the filter covers the whole page.
    If m_Page.Format = AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed Then
      axViewer.AllowSelection = False
    End If

    'Preview...
    ShowPreview()

  End Sub

  Private Sub ShowPreview()

    Dim pg As AxImagesLib.AxPage = Nothing
    Try
      ' GetSelRect fills the four selection fields by reference.
      axViewer.GetSelRect(m_sel_left, m_sel_top, m_sel_right, m_sel_bottom)
      If m_sel_left = 0 And m_sel_top = 0 And m_sel_right = 0 And m_sel_bottom = 0 Then
        m_bDrawSel = False
      Else
        m_bDrawSel = True

        'Create a page with selected area
        If Not (m_helperPage Is Nothing) Then
          ' The earlier helper is released first, because the Clone below puts a new page into the
          ' same field.
          If Marshal.IsComObject(m_helperPage) Then Marshal.ReleaseComObject(m_helperPage)
        End If
        ' The helper starts as a copy of the unfiltered source, so no earlier preview's pixels
        ' stay outside the selection.
        m_Page.Clone(m_helperPage, 0, 0, m_Page.Width, m_Page.Height)

        'Update the bounded page from source 
        m_helperPage.Tile(m_Page, m_sel_left, m_sel_top, m_sel_right, m_sel_bottom, _
          m_sel_left, m_sel_top, m_sel_right, m_sel_bottom, _
          0, 0, 0)
      End If

      ' When a helper page exists, it is the base that gets filtered; otherwise the base is the
      ' source copy.
      If Not m_helperPage Is Nothing Then
        m_helperPage.Clone(pg, 0, 0, _
          m_helperPage.Width, m_helperPage.Height)
      Else
        m_Page.Clone(pg, 0, 0, m_Page.Width, m_Page.Height)
      End If

      ' Each branch passes the selection rectangle when there is one, and 0,0,0,0 when there is
      ' none.
      Select Case (m_Operation)
        Case Operation.OP_BRIGHTNESS
          If m_bDrawSel Then
            pg.Brightness(R, G, B, m_sel_left, m_sel_top, _
                  m_sel_right, m_sel_bottom)
          Else
            pg.Brightness(R, G, B, 0, 0, 0, 0)
          End If
          Exit Select

        Case Operation.OP_CONTRAST
          If m_bDrawSel Then
            pg.Contrast(R, G, B, m_sel_left, m_sel_top, _
              m_sel_right, m_sel_bottom)
          Else
            pg.Contrast(R, G, B, 0, 0, 0, 0)
          End If
          Exit Select

        Case Operation.OP_GAMMA
          If m_bDrawSel Then
            pg.GammaCorrection(R, G, B, m_sel_left, m_sel_top, _
             m_sel_right, m_sel_bottom)
          Else
            pg.GammaCorrection(R, G, B, 0, 0, 0, 0)
          End If
          Exit Select

        Case Operation.OP_HLS
          If m_bDrawSel Then
            pg.AdjustHLS(R, G, B, m_sel_left, m_sel_top, _
             m_sel_right, m_sel_bottom)
          Else
            pg.AdjustHLS(R, G, B, 0, 0, 0, 0)
          End If
          Exit Select

        Case Operation.OP_COLORBALANCE
          If m_bDrawSel Then
            ' No Scroll handler scales values for colour balance, so R, G and B hold whole slider
            ' positions and CInt keeps them unchanged.
            pg.ColorBalance(CInt(R), CInt(G), CInt(B), m_sel_left, m_sel_top, _
              m_sel_right, m_sel_bottom)
          Else
            pg.ColorBalance(CInt(R), CInt(G), CInt(B), 0, 0, 0, 0)
          End If
          Exit Select
      End Select

      'Preview...
      axViewer.BindToPage(pg)
      ' Rebinding to the new page is followed by putting the rectangle back, so the user's
      ' selection stays on screen.
      axViewer.SetSelRect(m_sel_left, m_sel_top, m_sel_right, m_sel_bottom)

      ' Each preview creates a new page, so the previous one is released only once its
      ' replacement is built; a failed preview leaves the last good one as NewPage.
      If Not (m_Bounded Is Nothing) Then
        If Marshal.IsComObject(m_Bounded) Then Marshal.ReleaseComObject(m_Bounded)
      End If
      m_Bounded = pg
    Catch ex As Exception
      ' The library's own error code from the page is shown when it has one; otherwise the
      ' exception message is shown.
      If pg IsNot Nothing AndAlso pg.LastError <> AxImagesLib.CUT_ImagesError.CUT_NO_ERROR Then
        frmMain.ShowErrorInfo(Me, pg.LastError)
      Else
        Common.ErrorBox(Me, ex.Message)
      End If
      ' The half-built page is released here, and m_Bounded still points to the previous preview.
      If pg IsNot Nothing AndAlso Marshal.IsComObject(pg) Then Marshal.ReleaseComObject(pg)
    End Try

  End Sub

  ''' <summary>
  ''' The source copy and the helper page are released when the dialog closes, and the preview
  ''' too unless OK hands it on as NewPage.
  ''' </summary>
  Private Sub frmBrightness_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
    If Marshal.IsComObject(m_Page) Then Marshal.ReleaseComObject(m_Page)
    If m_helperPage IsNot Nothing AndAlso Marshal.IsComObject(m_helperPage) Then Marshal.ReleaseComObject(m_helperPage)
    If DialogResult <> DialogResult.OK AndAlso m_Bounded IsNot Nothing AndAlso Marshal.IsComObject(m_Bounded) Then Marshal.ReleaseComObject(m_Bounded)
  End Sub

  Private Sub trackBar1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackBar1.SizeChanged
    ' The height is kept at 24. The SizeChanged raised by this assignment finds the height already
    ' 24 and sets the same size again.
    trackBar1.Size = New Size(trackBar1.Size.Width, 24)
  End Sub

  Private Sub trackBar2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackBar2.SizeChanged
    trackBar2.Size = New Size(trackBar2.Size.Width, 24)
  End Sub

  Private Sub trackBar3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackBar3.SizeChanged
    trackBar3.Size = New Size(trackBar3.Size.Width, 24)
  End Sub

  Private Sub trackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackBar1.Scroll
    ' Under contrast or gamma, slider 1500 gives R = 1.5. Under HLS the hue is used as is, so
    ' slider -90 gives R = -90.
    R = trackBar1.Value
    Select Case (m_Operation)
      Case Operation.OP_CONTRAST
        R = R / 1000
        Exit Select
      Case Operation.OP_GAMMA
        R = R / 1000
        Exit Select
    End Select
    ' The label shows the scaled value, formatted by ToString with the current culture.
    lblR.Text = R.ToString()
    'Preview...
    ShowPreview()
  End Sub

  Private Sub trackBar2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackBar2.Scroll
    ' Under HLS, slider 50 gives lightness 0.5. Under contrast or gamma, 1000 gives 1.0.
    G = trackBar2.Value
    Select Case (m_Operation)
      Case Operation.OP_CONTRAST
        G = G / 1000
        Exit Select
      Case Operation.OP_GAMMA
        G = G / 1000
        Exit Select
      Case Operation.OP_HLS
        G = G / 100
        Exit Select
    End Select
    lblG.Text = G.ToString()
    'Preview...
    ShowPreview()
  End Sub

  Private Sub trackBar3_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackBar3.Scroll
    ' Scaling matches trackBar2; under HLS this value is the saturation.
    B = trackBar3.Value
    Select Case (m_Operation)
      Case Operation.OP_CONTRAST
        B = B / 1000
        Exit Select
      Case Operation.OP_GAMMA
        B = B / 1000
        Exit Select
      Case Operation.OP_HLS
        B = B / 100
        Exit Select
    End Select
    lblB.Text = B.ToString()
    'Preview...
    ShowPreview()
  End Sub
End Class
