Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

End Class
