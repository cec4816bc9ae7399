' Starts the application on this form and, when disposed, releases the COM objects in m_Pages
' before disposing the designer components.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' STAThread gives the UI thread the single-threaded apartment that Windows Forms and hosted
    ''' COM objects expect.
    ''' </summary>
    <System.STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(frmMain)
    End Sub

    Private WithEvents m_EmptyImage As AxImagesLib.AxImage = New AxImagesLib.AxImageClass
    Private WithEvents m_SelectedPage As AxImagesLib.AxPage = New AxImagesLib.AxPageClass

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Counts down from the last index; an empty array skips the loop, and only entries
            ' that are COM wrappers are released.
            Dim i As Integer = m_Pages.Length
            Do While i > 0
                If System.Runtime.InteropServices.Marshal.IsComObject(m_Pages(i - 1)) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_Pages(i - 1))
                i -= 1
            Loop
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
