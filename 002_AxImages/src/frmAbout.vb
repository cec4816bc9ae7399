''' <summary>
''' Modal about box whose OK button closes it returning DialogResult.OK.
''' </summary>
Public Class frmAbout

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        btnOK.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
