''' <summary>
''' Declares the frmAbout class, which adds no members of its own here.
''' </summary>
Public Class frmAbout

End Class
