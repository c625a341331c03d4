Partial Public Class formEditor
    Inherits System.Windows.Forms.Form

#Region " ウィンドウズ フォーム デザイナで生成されたコード "

#End Region

End Class
