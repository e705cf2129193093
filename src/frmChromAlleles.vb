Public Class frmChromAlleles

End Class
