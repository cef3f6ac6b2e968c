''' <summary>
''' Declares the frmicon form class, which holds no code here.
''' </summary>
Public Class frmicon

End Class
