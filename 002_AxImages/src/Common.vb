''' <summary>
''' Message boxes and the colour conversion shared by the forms of the demo.
''' </summary>
Public Module Common

    ''' <summary>
    ''' Shows text as an error, owned by owner. owner may be Nothing.
    ''' </summary>
    Public Sub ErrorBox(ByVal owner As IWin32Window, ByVal text As String)
        MessageBox.Show(owner, text, "ImageSDKDemo", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub InfoBox(ByVal owner As IWin32Window, ByVal text As String)
        MessageBox.Show(owner, text, "ImageSDKDemo", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Gives c as an OLE_COLOR, laid out as 0x00BBGGRR, so red sits in the lowest byte.
    ''' </summary>
    Public Function Color2UInt(ByVal c As Color) As UInteger
        Return CUInt(c.R) Or (CUInt(c.G) << 8) Or (CUInt(c.B) << 16)
    End Function

    ''' <summary>
    ''' A failure of a page operation; page_error holds the page's LastError code.
    ''' </summary>
    Public Class PageErrException
        Inherits Exception
        Public page_error As Integer

        Public Sub New(ByVal err As Integer)
            page_error = err
        End Sub
    End Class

End Module
