Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class frmChild
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Here are constants and user-defined types which are used for working
    'with scanned data

    Private Const BI_BITFIELDS As Integer = 3

    Private Const MemoryType_1bpp As Integer = 1
    Private Const MemoryType_4bpp As Integer = 2
    Private Const MemoryType_8bpp As Integer = 3
    Private Const MemoryType_16bpp As Integer = 4
    Private Const MemoryType_24bpp As Integer = 5
    Private Const MemoryType_32bpp As Integer = 6
    Private Const MemoryType_4RLE As Integer = 7
    Private Const MemoryType_8RLE As Integer = 8

    ''' <summary>
    ''' Pack 1 keeps the structure at the 40-byte DIB header size. Marshal.SizeOf of it is used as
    ''' the offset to the palette.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure BITMAPINFOHEADER
        Public biSize As Integer
        Public biWidth As Integer
        Public biHeight As Integer
        Public biPlanes As Short
        Public biBitCount As Short
        Public biCompression As Integer
        Public biSizeImage As Integer
        Public biXPelsPerMeter As Integer
        Public biYPelsPerMeter As Integer
        Public biClrUsed As Integer
        Public biClrImportant As Integer
    End Structure

    'Those external functions are used for working with
    'GDI for drawing DIB on screen

    Declare Function GetDC Lib "user32" (ByVal hWnd As Integer) As Integer
    Declare Function ReleaseDC Lib "user32" (ByVal hWnd As Integer, ByVal hDC As Integer) As Integer
    Declare Function DeleteDC Lib "gdi32" (ByVal hdc As Integer) As Integer
    Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As Integer) As Integer
    Declare Function CreateDIBitmap Lib "gdi32" (ByVal hdc As Integer, ByVal lpbmih As Integer, ByVal fdwInit As Integer, ByVal lpbInit As Integer, ByVal lpbmi As Integer, ByVal fuUsage As Integer) As Integer
    Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal obj As Integer) As Integer

    'Thid istorage member are used for storing user data
    Private m_UserData As Integer

    'This member is used for drawing bitmap on the form
    Private m_Bitmap As Bitmap

    'This two members are used for storing and working with image
    'in format of Windows scanners driver
    Private m_DataSize As Integer
    ''' <summary>
    ''' This holds our own copy of the scanned block. m_Bitmap's pixels point into it, so it must
    ''' outlive m_Bitmap; Dispose frees it.
    ''' </summary>
    Private m_BitmapData As IntPtr

    'Here are functions that are used for working with images.
    'You can find detailed descriptions of them in help
    Declare Function IMG_ImageCreateEmpty Lib "ixclib30" (ByRef image As Integer) As Integer
    Declare Function IMG_ImageInsertPage Lib "ixclib30" (ByVal image As Integer, ByVal index As Integer, ByVal page As Integer) As Integer
    Declare Function IMG_ImageSaveToFileA Lib "ixclib30" (ByVal image As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal fname As String, ByVal action As Integer) As Integer
    Declare Function IMG_ImageDestroy Lib "ixclib30" (ByVal image As Integer) As Integer
    Declare Function IMG_SD_GetPathNameA Lib "ixclib30" (ByVal dlg As Integer, ByVal str() As Byte, ByRef sz As Integer) As Integer
    Declare Function IMG_CreateSaveDialogA Lib "ixclib30" (ByVal page As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpszInitialDir As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpszFileName As String, ByVal dwFlags As Integer, ByVal dwOptions As Integer, ByVal hParentWnd As IntPtr, ByRef dlg As Integer) As Integer
    Declare Function IMG_ShowSaveDialog Lib "ixclib30" (ByVal dlg As Integer, ByVal hParentWnd As IntPtr) As Integer
    Declare Function IMG_PageCreateFromHBITMAP Lib "ixclib30" (ByVal hBitmap As Integer, ByVal hPal As IntPtr, ByRef page As Integer) As Integer
    Declare Function IMG_PageCreateFromMemory Lib "ixclib30" (ByVal width As Integer, ByVal height As Integer, ByVal memtype As Integer, ByVal data As IntPtr, ByVal stride As Integer, ByVal dataSize As Integer, ByVal palcount As Integer, ByVal palette As IntPtr, ByRef page As Integer) As Integer
    Declare Function IMG_PageDestroy Lib "ixclib30" (ByVal page As Integer) As Integer
    Declare Function IMG_DestroySaveDialog Lib "ixclib30" (ByVal dlg As Integer) As Integer
    Declare Function IMG_Err_FormatSeverity Lib "ixclib30" (ByVal errorcode As Integer, ByVal buf() As Byte, ByVal maxlen As Integer) As Integer
    Declare Function IMG_Err_FormatFacility Lib "ixclib30" (ByVal errorcode As Integer, ByVal buf() As Byte, ByVal maxlen As Integer) As Integer
    Declare Function IMG_Err_FormatErrorCode Lib "ixclib30" (ByVal errorcode As Integer, ByVal buf() As Byte, ByVal maxlen As Integer) As Integer
    Public Shared Function IS_IMG_SUCCESSFUL(ByVal x As Integer) As Boolean
        ' The library reports results in the sign bit: a negative code (high bit set) is a
        ' failure, and zero or any positive value is success. For example, &H80004005 fails and 1
        ' succeeds.
        Return (x And &H80000000) = 0
    End Function
    ''' <summary>
    ''' This is the exact negation of IS_IMG_SUCCESSFUL, so every code counts as one or the other.
    ''' </summary>
    Public Shared Function IS_IMG_FAILED(ByVal x As Integer) As Boolean
        Return Not ((x And &H80000000) = 0)
    End Function

    ''' <summary>
    ''' If Initialize has not run yet, nothing is shown.
    ''' </summary>
    Private Sub frmChild_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DrawImage()
    End Sub

    'Get information about bitmaps created by scanner's driver
    Private Sub GetBitmapInfo(ByVal pData As IntPtr, ByVal DataSize As Integer, ByRef width As Integer, _
                              ByRef height As Integer, ByRef format As PixelFormat, ByRef pPal As IntPtr, ByRef PalSize As Integer, ByRef stride As Integer, ByRef scan0 As IntPtr, _
                              ByRef bmih As BITMAPINFOHEADER)
        'DIB consists of
        'bitmap info followed by palette (if present)
        'followed by bitmap data. Sometimes there can
        ' be optional data stored after bitmap data,
        'we skip it.

        'Get bitmap info
        bmih = CType(Marshal.PtrToStructure(pData, _
                                                    GetType(BITMAPINFOHEADER)), _
                                 BITMAPINFOHEADER)
        'translate bitmap width and height to .NET structures..
        width = bmih.biWidth
        ' The sign of height still carries the row order and is resolved below.
        height = bmih.biHeight

        'Determine pixelformat and palette size
        format = 0
        ' The 16/24/32 bpp cases leave this at 0 unless the checks below set it. Other bit counts
        ' also leave format at 0.
        PalSize = 0
        Select Case bmih.biBitCount
            Case 1
                format = PixelFormat.Format1bppIndexed
                PalSize = 2
            Case 4
                format = PixelFormat.Format4bppIndexed
                ' A nonzero biClrUsed gives the real table length. Zero means the full table for
                ' the bit depth, 2^bits entries.
                If bmih.biClrUsed Then
                    PalSize = bmih.biClrUsed
                Else
                    PalSize = 16
                End If
            Case 8
                format = PixelFormat.Format8bppIndexed
                If bmih.biClrUsed Then
                    PalSize = bmih.biClrUsed
                Else
                    PalSize = 256
                End If
            Case 16
                format = PixelFormat.Format16bppRgb555
            Case 24

                format = PixelFormat.Format24bppRgb
            Case 32

                format = PixelFormat.Format32bppRgb

        End Select

        'some codecs (TIFF LZW in particular) can create
        'separate color table for 24, 32 bpp bitmaps, but this is not tipical..
        'If image has such color table, this may break image data palette,
        'so it is safer to ignore it.
        If bmih.biBitCount >= 16 Then
            ' With BI_BITFIELDS, three 4-byte masks follow the header. Counting them as 3 entries
            ' puts the pixels 12 bytes after the header.
            If bmih.biCompression = BI_BITFIELDS Then

                'bit fields are represented by three values in palette
                PalSize = 3
            ElseIf bmih.biClrUsed Then
                ' A color table declared for a 16/24/32 bpp image still sits before the pixels. It
                ' is counted here only so scan0 skips it.
                PalSize = bmih.biClrUsed
            End If
        End If

        'palette size in Bytes.. each color consists of 4 bytes..
        PalSize = PalSize * 4

        '.. so palette immediately goes after bitmap info..
        pPal = CType(pData.ToInt64() + Marshal.SizeOf(bmih), IntPtr)
        'and this is stride of the bitmap.. it is 4-byte aligned
        stride = (width * bmih.biBitCount + 31) \ 32 * 4
        'and bitmap data, in .NET, also comes right after palette and
        'bitmap info
        If height > 0 Then
            '.. remember, bottom-up DIBs in Windows are stored upside-down.
            'we will create .NET bitmap as bottom-up DIB to avoid this
            scan0 = CType(m_BitmapData.ToInt64() + Marshal.SizeOf(bmih) + PalSize + _
                                    stride * (height - 1), IntPtr)
            ' Example: width 100 at 24 bpp gives (2400 + 31) \ 32 * 4 = 300 bytes per row. A
            ' negative stride makes Bitmap step upward from scan0, the last stored row, so a
            ' bottom-up DIB shows right side up.
            stride = -stride
        Else
            'and t-d DIBs are stores non-inverse..
            scan0 = CType(m_BitmapData.ToInt64() + Marshal.SizeOf(bmih) + PalSize, IntPtr)
            ' A top-down DIB has a negative biHeight. Bitmap needs a positive height, so the sign
            ' is dropped only after it chose the row order.
            height = -height
        End If

    End Sub

    ''' <summary>
    ''' pData must point to DataSize bytes that start with a BITMAPINFOHEADER. This must run before
    ''' the form loads, because Load draws whatever m_Bitmap holds.
    ''' </summary>
    Public Sub Initialize(ByVal userdata As Integer, ByVal pData As IntPtr, ByVal DataSize As Integer)
        'Here we construct Bitmap from the data, which we
        'got from the scanner. For every scanned image, Windows Image Acquisition
        'generates a memory block, which holds these data. This memory block
        'is allocated by function GlobalAlloc, it consists of bitmapinfo records,
        'followed by bitmap data itself. To draw this data, we need .NET object, called
        'Bitmap. To construct it, we will use different way - we will get information
        'about GlobalAlloc()'ed memory, and create a bitmap object based on it.


        'While this code is not large, there are a lot of aspects we should consider.
        'Depending of image type and scanner features, we can get color image,
        'grayscale image or bitonal image.. but this is not enough. Usually, scanner
        'driver uses some color table to store colors of the image, no matter which
        'type of image we will get. If the image is grayscale, color table contains
        'values of gray in R G and B components. If image is bitonal, it usually
        'contains black and white color. In both cases, even in color images, color table
        'presents. However this is not rule, and codecs may use other way, to store
        'color information. So we need to handle all possible variants.

        m_UserData = userdata
        ' On any failure the error is shown and m_Bitmap stays Nothing, so DrawImage later does
        ' nothing.
        Try
            'store size of data
            m_DataSize = DataSize
            'allocate temporary buffer which we will use to copy
            'data to internal storage
            Dim data(DataSize) As Byte
            'and allocate internal storage.. it will be a background
            'for our Bitmap object
            m_BitmapData = Marshal.AllocHGlobal(DataSize)

            'copy the data..
            Marshal.Copy(pData, data, 0, DataSize)
            ' Bitmap created from scan0 does not own its pixels. Copying into m_BitmapData keeps
            ' the image valid no matter what happens to pData later.
            Marshal.Copy(data, 0, m_BitmapData, DataSize)

            Dim bmih As BITMAPINFOHEADER

            'inspect bitmap that we've got
            Dim width, height, stride, PalSize As Integer, scan0, pPal As IntPtr, format As PixelFormat
            ' The owned copy is inspected, not pData, so pPal and scan0 point into memory that
            ' lives as long as the form.
            GetBitmapInfo(m_BitmapData, m_DataSize, width, height, format, pPal, PalSize, stride, scan0, bmih)

            'construct Bitmap
            m_Bitmap = New Bitmap(width, height, stride, format, scan0)
            ' An indexed DIB's colour table (grey levels, for instance) replaces the default palette.
            If bmih.biBitCount <= 8 Then
                Dim pal As ColorPalette = m_Bitmap.Palette
                For i As Integer = 0 To Math.Min(PalSize \ 4, pal.Entries.Length) - 1
                    pal.Entries(i) = Color.FromArgb(255, Color.FromArgb(Marshal.ReadInt32(pPal, i * 4)))
                Next
                m_Bitmap.Palette = pal
            End If

        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try

    End Sub

    Public Sub DrawImage()
        Try

            ' m_Bitmap is Nothing if Initialize was never called or it failed.
            If (m_Bitmap Is Nothing) Then
                Exit Sub
            End If

            pictureBox.Image = m_Bitmap
            ' The picture box takes the image's full size, and the form's AutoScroll provides
            ' scroll bars for large scans.
            pictureBox.Size = New Size(m_Bitmap.Size.Width, m_Bitmap.Size.Height)

            'We are done!! That's was not hard at all, isn't it?
        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Example: 8.5 inches gives 612 units.
    ''' </summary>
    Private Function I2L(ByVal x As Double) As Double
        'This function is used for conversion from inches to units,
        'one inch corresponds to 72 units
        Return x * 72
    End Function

    ''' <summary>
    ''' Conversion stops at the first zero byte, and each byte becomes the character with that code.
    ''' An empty array gives "".
    ''' </summary>
    Public Shared Function BytesToString(ByVal bytes() As Byte) As String
        Dim i As Int32
        'BytesToString function is used to convert
        'Path name to .NET string
        Dim result As String = ""
        For i = 0 To bytes.Length - 1
            If bytes(i) = 0 Then
                Exit For
            End If
            result = result & ChrW(bytes(i))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns True only after the file is written. It returns False when there is no data, when
    ''' any library call fails, or when the user cancels; cancelling shows no message.
    ''' </summary>
    Public Function SaveToFile() As Boolean
        Dim action As Int32
        Dim path_to_save As String = ""
        Dim sdlg As Int32
        Dim pathname() As Byte
        Dim sz As Int32
        Dim page As Int32

        'for using file save dialog, IXClib30.DLL is used.
        If m_DataSize = 0 Or m_BitmapData = IntPtr.Zero Then
            ErrorBox(Me, "There is no data to save!")
            Return False
        End If

        'classic IXClib data format is bitmap, having stride
        'in IXC they are called memtype
        'to safely create memory page by IMG_PageCreateFromMemory,
        'we need to define, to which memory type
        'current DIB belongs, and pass the same type,
        'Stride of resulting bitmap should be the same as stride 
        'of original bitmap. One thing should be mentioned - the lib
        'appears to treat DIBs as top-down ones,
        'so we pass them inverted for bottom-up DIBs
        'and normal for top-down ones.
        'E.g. for bottom-up DIBs we pass negative strides

        Dim width As Int32, height As Int32, bmih As BITMAPINFOHEADER
        Dim format As PixelFormat, memType As Int32
        Dim pPal As IntPtr, PalSize As Int32, stride As Int32, scan0 As IntPtr

        action = 0

        ' This is recomputed from the stored block. For bottom-up DIBs, scan0 is the last row and
        ' the stride is negative, which is the top-down view the library expects.
        GetBitmapInfo(m_BitmapData, m_DataSize, width, height, format, pPal, PalSize, stride, scan0, bmih)

        'getting the memory type..

        memType = 0
        ' Formats not listed keep memType at 0.
        Select Case format
            Case PixelFormat.Format1bppIndexed
                memType = MemoryType_1bpp
            Case PixelFormat.Format4bppIndexed
                memType = MemoryType_4bpp
            Case PixelFormat.Format8bppIndexed
                memType = MemoryType_8bpp
            Case PixelFormat.Format16bppArgb1555, PixelFormat.Format16bppGrayScale, PixelFormat.Format16bppRgb555, PixelFormat.Format16bppRgb565
                memType = MemoryType_16bpp
            Case PixelFormat.Format24bppRgb
                memType = MemoryType_24bpp
            Case PixelFormat.Format32bppArgb, PixelFormat.Format32bppPArgb, PixelFormat.Format32bppRgb
                memType = MemoryType_32bpp
        End Select

        ' PalSize is in bytes; the library takes the number of 4-byte entries.
        action = IMG_PageCreateFromMemory(width, height, memType, scan0, stride, m_DataSize, PalSize \ 4, pPal, page)
        If IS_IMG_FAILED(action) Then
            ErrorBox(Me, "Can't create page!")
            Return False
        End If
        'for saving images using this library, the page should be placed inside
        'of the image
        Dim image As Int32
        ' From here on, each failure path destroys everything created so far before returning.
        action = IMG_ImageCreateEmpty(image)
        If IS_IMG_FAILED(action) Then
            IMG_PageDestroy(page)
            ErrorBox(Me, "Can't create image!")
            Return False
        End If

        action = IMG_ImageInsertPage(image, -1, page)
        If IS_IMG_FAILED(action) Then
            IMG_PageDestroy(page)
            IMG_ImageDestroy(image)
            ErrorBox(Me, "Can't create image!")
            Return False
        End If

        'Then save dialog is created, by specifying page as parameter.
        'It is remembered after this, so for the next save,
        'with the same page, initial path and filename will be used

        action = IMG_CreateSaveDialogA(page, "", "", 0, 0, Me.Handle, sdlg)
        If IS_IMG_FAILED(action) Then
            IMG_PageDestroy(page)
            IMG_ImageDestroy(image)
            ErrorBox(Me, "Can't create SaveDialog!")
            Return False
        End If

        'The show save dialog returns IMG_ERR_CANCELED, if user
        'chooses to cancel, we will handle this case 
        action = IMG_ShowSaveDialog(sdlg, Me.Handle)
        ' Cancelling also returns a failure code, so a cancel ends here without an error box.
        If IS_IMG_FAILED(action) Then
            IMG_PageDestroy(page)
            IMG_ImageDestroy(image)
            IMG_DestroySaveDialog(sdlg)
            Return False
        End If

        'Then we find out path and save image to this path, because the dialog
        'cannot save files - it can only display itself and return information
        'about user's choice.

        'Getting path, ..
        Dim len As Int32

        len = 0
        'Get path len
        action = IMG_SD_GetPathNameA(sdlg, Nothing, len)
        If IS_IMG_FAILED(action) Or (len = 0) Then
            IMG_PageDestroy(page)
            IMG_ImageDestroy(image)
            IMG_DestroySaveDialog(sdlg)
            Return False
        End If

        'and after that - path name itself
        ReDim pathname(len)
        ' ReDim with len allocates len + 1 bytes, which leaves room for a terminating zero;
        ' BytesToString stops at the first zero.
        action = IMG_SD_GetPathNameA(sdlg, pathname, len)

        path_to_save = BytesToString(pathname)

        'Finally, file is saved,  SV_ENCODER flag should be specified
        action = IMG_ImageSaveToFileA(image, path_to_save, 2)

        ' The page, image and dialog are released whether or not the save worked, before the
        ' result is reported.
        IMG_PageDestroy(page)
        IMG_ImageDestroy(image)
        IMG_DestroySaveDialog(sdlg)
        If IS_IMG_FAILED(action) Then
            ErrorBox(Me, "Can't save image!")
            Return False
        End If

        Return True
    End Function

End Class
