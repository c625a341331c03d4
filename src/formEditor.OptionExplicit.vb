Option Explicit On

Partial Public Class formEditor
    Inherits System.Windows.Forms.Form

End Class
