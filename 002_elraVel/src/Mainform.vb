Partial Public Class Mainform

    Inherits System.Windows.Forms.Form

End Class
