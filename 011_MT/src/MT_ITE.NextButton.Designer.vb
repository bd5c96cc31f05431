Partial Class MT_ITE
    Inherits System.Windows.Forms.Form

    Public WithEvents B_N As System.Windows.Forms.Button
End Class
