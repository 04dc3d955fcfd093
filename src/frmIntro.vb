''' <summary>
''' Declares an empty form class with no behaviour of its own.
''' </summary>
Public Class frmIntro

End Class
