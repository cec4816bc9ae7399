Public Class frmMatrix
    Inherits System.Windows.Forms.Form

    Private m_CoeffMatrix() As Integer
    Private m_Dimention As Integer             ' Dimention of the matrix
    Private m_Divisor As Integer               ' Divisor
    Private m_BaseOffset As Integer            ' Integer base Offset
    Private m_PageNum As Integer               ' Page number
    Private m_Bounded As AxImagesLib.AxPage    ' temp variable for binding
    Private m_Page As AxImagesLib.AxPage       ' Page

    '-The constructor of frmMatrix-----------------------------------------------
    ' Parameters:
    '   page - page A page that needs filter
    ' Return value:
    '   None.
    ' Comments:
    '   This function initializes the controls used in the form
    '------------------------------------------------------------------------------
    Sub New(ByVal page As AxImagesLib.AxPage)
        ' This [Auto Clone] uses COM function through IAxPage, because the current
        ' Imagesax.dll does not full implement IDispatch interface
        'There are defferences in clone between IDispatch and COM interface
        'In AxImages SDK, Dispatch automatically Clone one image for normal image processing
        'But through COM binding, it is not Clone, Do binding directly in a Preview Control 
        'So you can not bind your original image to a Control !!!!!!!
        'this uses COM function through IAxPage
        CType(page, AxImagesLib.IAxPage).Clone(m_Page, 0, 0, page.Width, page.Height)

        InitializeComponent()

        ' A divisor of 1 lets a first Preview or OK pass the zero check in GetDataInfo.
        txtDivisor.Text = "1"
        txtOffset.Text = "0"

        ' ReDim(8) gives nine elements, 0 to 8, one per cell of the 3×3 matrix set by m_Dimention.
        ReDim m_CoeffMatrix(8)
        m_Dimention = 3

        btnCancel.DialogResult = DialogResult.Cancel
        btnOK.DialogResult = DialogResult.OK

        ' Bounded to Preview Ctrl
        Dim page2 As AxImagesLib.AxPage = Nothing
        'new one for a Bound within a Preview Control
        'this uses COM function through IAxPage
        CType(m_Page, AxImagesLib.IAxPage).Clone(page2, 0, 0, m_Page.Width, m_Page.Height)
        preview.BindToPage(page2)

        m_Bounded = page2

    End Sub

    ''' <summary>
    ''' This returns the form's own array, so changes made by the caller are seen by later previews.
    ''' </summary>
    Public ReadOnly Property CoeffMatrix() As Integer()
        Get
            Return Me.m_CoeffMatrix
        End Get
    End Property

    Public ReadOnly Property Dimention() As Integer
        Get
            Return Me.m_Dimention
        End Get
    End Property

    Public ReadOnly Property Divisor() As Integer
        Get
            Return Me.m_Divisor
        End Get
    End Property

    Public ReadOnly Property BaseOffset() As Integer
        Get
            Return Me.m_BaseOffset
        End Get
    End Property

    ''' <summary>
    ''' Each preview filters a fresh clone of m_Page, so filters never stack and m_Page stays
    ''' unfiltered; the previously bound clone is released first.
    ''' </summary>
    Private Sub ShowPreview()
        If m_Bounded IsNot Nothing Then
            If Runtime.InteropServices.Marshal.IsComObject(m_Bounded) Then Runtime.InteropServices.Marshal.ReleaseComObject(m_Bounded)
            m_Bounded = Nothing
        End If

        Dim page As AxImagesLib.AxPage = Nothing
        ' If Clone or FilterMatrix throws, m_Bounded stays Nothing, so the next preview has
        ' nothing to release.
        Try
            'change it to COM function
            CType(m_Page, AxImagesLib.IAxPage).Clone(page, 0, 0, m_Page.Width, m_Page.Height)

            ' On a zero divisor or unparsable text, GetDataInfo shows a message and the previous
            ' divisor and offset are kept.
            GetDataInfo()

            'the result page has a different size after method call
            CObj(page).FilterMatrix(Dimention, Divisor, BaseOffset, CoeffMatrix, 0)
            'rebind resized 
            preview.BindToPage(page)
            m_Bounded = page
        Catch ex As Exception
            If page IsNot Nothing AndAlso CType(page, AxImagesLib.IAxPage).LastError <> 0 Then
                frmMain.ShowErrorInfo(Me, CType(page, AxImagesLib.IAxPage).LastError)
            Else
                Common.ErrorBox(Me, ex.Message)
            End If
            ' A clone that failed to filter is never bound, so it is released here.
            If page IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(page) Then Runtime.InteropServices.Marshal.ReleaseComObject(page)
        End Try

    End Sub

    Private Sub SetCoeff(ByVal index As Integer, ByVal c As TextBox)
        Dim val As Integer = 0
        ' An empty box leaves that coefficient as it was, which is 0 until a value has been
        ' entered.
        If c.Text <> "" Then
            ' Non-numeric text throws here; GetDataInfo catches it, and the coefficients after
            ' this one are not read.
            val = Convert.ToInt32(c.Text)
            m_CoeffMatrix(index) = val
        End If
    End Sub

    '-The GetDataInfo function---------------------------------------------------
    ' Parameters:
    '   None.
    ' Return value:
    '   False when a value was refused (a message has been shown).
    ' Comments:
    '   This function extracts the information of filter from controls.
    '------------------------------------------------------------------------------
    Private Function GetDataInfo() As Boolean
        Try
            SetCoeff(0, txtcoeff1)
            SetCoeff(1, txtcoeff2)
            SetCoeff(2, txtcoeff3)
            SetCoeff(3, txtcoeff4)
            SetCoeff(4, txtcoeff5)
            SetCoeff(5, txtcoeff6)
            SetCoeff(6, txtcoeff7)
            SetCoeff(7, txtcoeff8)
            SetCoeff(8, txtcoeff9)
            Dim divisor As Integer = Convert.ToInt32(Me.txtDivisor.Text)

            If divisor = 0 Then
                MessageBox.Show(Me, "Divisor can't be zero", "ImageSDKDemo", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                m_Divisor = divisor
                m_BaseOffset = Convert.ToInt32(Me.txtOffset.Text)
            End If

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "ImageSDKDemo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

    ' GUI events handle

    Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
        ShowPreview()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The boxes are read here too, so the properties hold the typed values even if Preview was
        ' never pressed. A refused value keeps the dialog open.
        If Not GetDataInfo() Then
            Me.DialogResult = DialogResult.None
            Return
        End If
        Me.Close()
    End Sub

End Class
