Public Class frmArchitecture

End Class
