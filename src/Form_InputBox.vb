Option Explicit On

''' <summary>
''' Modal input box in the style of Form_MessageBox: a prompt, one text box holding the default
''' text, OK and Cancel.
''' </summary>
Public Class Form_InputBox

    ''' <summary>
    ''' Blocks in ShowDialog until OK, Cancel or the form closes. Returns the typed text on OK and
    ''' "" otherwise. Hinweis and MausAufButton keep the callers' form; all of them pass "" and 0.
    ''' </summary>
    Public Function Initialisiere(ByVal BoxText As String, ByVal BoxTitel As String, ByVal Vorgabe As String,
            Optional ByVal Hinweis As String = "", Optional ByVal MausAufButton As Integer = 0) As String

        Font = NativeMethods.MainInstance.Font
        Text = BoxTitel
        Lbl_Form_InputBox_Ausgabe.Text = BoxText
        Txb_Form_InputBox_Eingabe.Text = Vorgabe
        Btn_Form_InputBox_OK.Text = My.Resources.Btn_OK
        Btn_Form_InputBox_Cancel.Text = My.Resources.Btn_Cancel
        If ShowDialog() = DialogResult.OK Then
            Return Txb_Form_InputBox_Eingabe.Text
        End If
        Return ""

    End Function

    Private Sub Form_InputBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Txb_Form_InputBox_Eingabe.SelectAll()
        Txb_Form_InputBox_Eingabe.Focus()
    End Sub

End Class
