Partial Public Class xMainForm
    Inherits System.Windows.Forms.Form

End Class
