Partial Class Form_Mainform
    Inherits System.Windows.Forms.Form

End Class
