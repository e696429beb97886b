Partial Class Form_Mainform
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' This field is Public, while the fields around it are Friend, so code outside this assembly can
  ''' reach this text box. Narrowing it to Friend would cut off that access.
  ''' </summary>
  Public WithEvents Txb_Moon_Information As TextBox
End Class
