''' <summary>
''' Declares an empty form class with no members or event handlers of its own.
''' </summary>
Public Class frmOffspring

End Class
