Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

End Class
