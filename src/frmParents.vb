Public Class frmParents

End Class
