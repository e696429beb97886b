<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_InputBox
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Lbl_Form_InputBox_Ausgabe = New System.Windows.Forms.Label()
        Me.Txb_Form_InputBox_Eingabe = New System.Windows.Forms.TextBox()
        Me.Btn_Form_InputBox_OK = New System.Windows.Forms.Button()
        Me.Btn_Form_InputBox_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Lbl_Form_InputBox_Ausgabe
        '
        Me.Lbl_Form_InputBox_Ausgabe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Form_InputBox_Ausgabe.Location = New System.Drawing.Point(20, 10)
        Me.Lbl_Form_InputBox_Ausgabe.Name = "Lbl_Form_InputBox_Ausgabe"
        Me.Lbl_Form_InputBox_Ausgabe.Size = New System.Drawing.Size(534, 60)
        Me.Lbl_Form_InputBox_Ausgabe.TabIndex = 0
        '
        'Txb_Form_InputBox_Eingabe
        '
        Me.Txb_Form_InputBox_Eingabe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txb_Form_InputBox_Eingabe.Location = New System.Drawing.Point(20, 76)
        Me.Txb_Form_InputBox_Eingabe.Name = "Txb_Form_InputBox_Eingabe"
        Me.Txb_Form_InputBox_Eingabe.Size = New System.Drawing.Size(534, 26)
        Me.Txb_Form_InputBox_Eingabe.TabIndex = 1
        '
        'Btn_Form_InputBox_OK
        '
        Me.Btn_Form_InputBox_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Form_InputBox_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_Form_InputBox_OK.Location = New System.Drawing.Point(254, 124)
        Me.Btn_Form_InputBox_OK.Name = "Btn_Form_InputBox_OK"
        Me.Btn_Form_InputBox_OK.Size = New System.Drawing.Size(140, 30)
        Me.Btn_Form_InputBox_OK.TabIndex = 2
        Me.Btn_Form_InputBox_OK.UseVisualStyleBackColor = True
        '
        'Btn_Form_InputBox_Cancel
        '
        Me.Btn_Form_InputBox_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Form_InputBox_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Form_InputBox_Cancel.Location = New System.Drawing.Point(414, 124)
        Me.Btn_Form_InputBox_Cancel.Name = "Btn_Form_InputBox_Cancel"
        Me.Btn_Form_InputBox_Cancel.Size = New System.Drawing.Size(140, 30)
        Me.Btn_Form_InputBox_Cancel.TabIndex = 3
        Me.Btn_Form_InputBox_Cancel.UseVisualStyleBackColor = True
        '
        'Form_InputBox
        '
        Me.AcceptButton = Me.Btn_Form_InputBox_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.Btn_Form_InputBox_Cancel
        Me.ClientSize = New System.Drawing.Size(574, 174)
        Me.Controls.Add(Me.Lbl_Form_InputBox_Ausgabe)
        Me.Controls.Add(Me.Txb_Form_InputBox_Eingabe)
        Me.Controls.Add(Me.Btn_Form_InputBox_OK)
        Me.Controls.Add(Me.Btn_Form_InputBox_Cancel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_InputBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_Form_InputBox_Ausgabe As System.Windows.Forms.Label
    Friend WithEvents Txb_Form_InputBox_Eingabe As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Form_InputBox_OK As System.Windows.Forms.Button
    Friend WithEvents Btn_Form_InputBox_Cancel As System.Windows.Forms.Button
End Class
