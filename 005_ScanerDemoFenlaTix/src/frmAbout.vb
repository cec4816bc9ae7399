''' <summary>
''' Help > About: the program's name and what it demonstrates.
''' </summary>
Public Class frmAbout

End Class
