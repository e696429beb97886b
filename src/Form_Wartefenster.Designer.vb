<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Wartefenster
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Pan_Form_Wartefenster_Buttons = New Panel()
        Btn_Form_Wartefenster_Abbrechen = New Button()
        TLP_Form_Wartefenster_Aussen_Gerüst = New TableLayoutPanel()
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe = New Panel()
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe = New TableLayoutPanel()
        Box_Icon = New PictureBox()
        Pan_Form_Wartefenster_Ausgabe = New Panel()
        Lbl_Form_Wartefenster_Ausgabe = New Label()
        Pan_Form_Wartefenster_Buttons.SuspendLayout()
        TLP_Form_Wartefenster_Aussen_Gerüst.SuspendLayout()
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.SuspendLayout()
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.SuspendLayout()
        CType(Box_Icon, ComponentModel.ISupportInitialize).BeginInit()
        Pan_Form_Wartefenster_Ausgabe.SuspendLayout()
        SuspendLayout()
        ' 
        ' Pan_Form_Wartefenster_Buttons
        ' 
        Pan_Form_Wartefenster_Buttons.Controls.Add(Btn_Form_Wartefenster_Abbrechen)
        Pan_Form_Wartefenster_Buttons.Dock = DockStyle.Fill
        Pan_Form_Wartefenster_Buttons.Location = New Point(0, 91)
        Pan_Form_Wartefenster_Buttons.Margin = New Padding(0)
        Pan_Form_Wartefenster_Buttons.Name = "Pan_Form_Wartefenster_Buttons"
        Pan_Form_Wartefenster_Buttons.Size = New Size(564, 50)
        Pan_Form_Wartefenster_Buttons.TabIndex = 13
        ' 
        ' Btn_Form_Wartefenster_Abbrechen
        ' 
        Btn_Form_Wartefenster_Abbrechen.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Btn_Form_Wartefenster_Abbrechen.DialogResult = DialogResult.Cancel
        Btn_Form_Wartefenster_Abbrechen.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Btn_Form_Wartefenster_Abbrechen.Location = New Point(412, 10)
        Btn_Form_Wartefenster_Abbrechen.Margin = New Padding(10)
        Btn_Form_Wartefenster_Abbrechen.Name = "Btn_Form_Wartefenster_Abbrechen"
        Btn_Form_Wartefenster_Abbrechen.Size = New Size(140, 30)
        Btn_Form_Wartefenster_Abbrechen.TabIndex = 13
        Btn_Form_Wartefenster_Abbrechen.Text = "Abbrechen"
        Btn_Form_Wartefenster_Abbrechen.UseVisualStyleBackColor = True
        ' 
        ' TLP_Form_Wartefenster_Aussen_Gerüst
        ' 
        TLP_Form_Wartefenster_Aussen_Gerüst.AutoSize = True
        TLP_Form_Wartefenster_Aussen_Gerüst.ColumnCount = 1
        TLP_Form_Wartefenster_Aussen_Gerüst.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TLP_Form_Wartefenster_Aussen_Gerüst.Controls.Add(Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe, 0, 0)
        TLP_Form_Wartefenster_Aussen_Gerüst.Controls.Add(Pan_Form_Wartefenster_Buttons, 0, 1)
        TLP_Form_Wartefenster_Aussen_Gerüst.Dock = DockStyle.Fill
        TLP_Form_Wartefenster_Aussen_Gerüst.Location = New Point(0, 0)
        TLP_Form_Wartefenster_Aussen_Gerüst.Margin = New Padding(0)
        TLP_Form_Wartefenster_Aussen_Gerüst.Name = "TLP_Form_Wartefenster_Aussen_Gerüst"
        TLP_Form_Wartefenster_Aussen_Gerüst.RowCount = 2
        TLP_Form_Wartefenster_Aussen_Gerüst.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TLP_Form_Wartefenster_Aussen_Gerüst.RowStyles.Add(New RowStyle(SizeType.Absolute, 50F))
        TLP_Form_Wartefenster_Aussen_Gerüst.Size = New Size(564, 141)
        TLP_Form_Wartefenster_Aussen_Gerüst.TabIndex = 11
        ' 
        ' Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe
        ' 
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.BackColor = SystemColors.Window
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.Controls.Add(TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe)
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.Dock = DockStyle.Fill
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.Location = New Point(0, 0)
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.Margin = New Padding(0)
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.Name = "Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe"
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.Size = New Size(564, 91)
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.TabIndex = 8
        ' 
        ' TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe
        ' 
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.AutoSize = True
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.ColumnCount = 2
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110F))
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.Controls.Add(Box_Icon, 0, 0)
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.Controls.Add(Pan_Form_Wartefenster_Ausgabe, 1, 0)
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.Location = New Point(0, 0)
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.Margin = New Padding(0)
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.MinimumSize = New Size(0, 80)
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.Name = "TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe"
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.RowCount = 1
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.Size = New Size(564, 90)
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.TabIndex = 7
        ' 
        ' Box_Icon
        ' 
        Box_Icon.BackgroundImageLayout = ImageLayout.Zoom
        Box_Icon.Location = New Point(20, 10)
        Box_Icon.Margin = New Padding(20, 10, 10, 10)
        Box_Icon.MinimumSize = New Size(70, 70)
        Box_Icon.Name = "Box_Icon"
        Box_Icon.Size = New Size(70, 70)
        Box_Icon.SizeMode = PictureBoxSizeMode.AutoSize
        Box_Icon.TabIndex = 5
        Box_Icon.TabStop = False
        ' 
        ' Pan_Form_Wartefenster_Ausgabe
        ' 
        Pan_Form_Wartefenster_Ausgabe.AutoSize = True
        Pan_Form_Wartefenster_Ausgabe.Controls.Add(Lbl_Form_Wartefenster_Ausgabe)
        Pan_Form_Wartefenster_Ausgabe.Dock = DockStyle.Fill
        Pan_Form_Wartefenster_Ausgabe.Location = New Point(110, 0)
        Pan_Form_Wartefenster_Ausgabe.Margin = New Padding(0)
        Pan_Form_Wartefenster_Ausgabe.Name = "Pan_Form_Wartefenster_Ausgabe"
        Pan_Form_Wartefenster_Ausgabe.Size = New Size(454, 90)
        Pan_Form_Wartefenster_Ausgabe.TabIndex = 7
        ' 
        ' Lbl_Form_Wartefenster_Ausgabe
        ' 
        Lbl_Form_Wartefenster_Ausgabe.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Lbl_Form_Wartefenster_Ausgabe.Location = New Point(0, 10)
        Lbl_Form_Wartefenster_Ausgabe.Margin = New Padding(10)
        Lbl_Form_Wartefenster_Ausgabe.Name = "Lbl_Form_Wartefenster_Ausgabe"
        Lbl_Form_Wartefenster_Ausgabe.Size = New Size(50, 20)
        Lbl_Form_Wartefenster_Ausgabe.TabIndex = 5
        Lbl_Form_Wartefenster_Ausgabe.Text = "Label1"
        ' 
        ' Form_Wartefenster
        ' 
        AcceptButton = Btn_Form_Wartefenster_Abbrechen
        AutoScaleDimensions = New SizeF(9F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = Btn_Form_Wartefenster_Abbrechen
        ClientSize = New Size(564, 141)
        Controls.Add(TLP_Form_Wartefenster_Aussen_Gerüst)
        Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        FormBorderStyle = FormBorderStyle.FixedDialog
        Margin = New Padding(4)
        MaximizeBox = False
        MinimizeBox = False
        MinimumSize = New Size(580, 180)
        Name = "Form_Wartefenster"
        Text = "Form_Wartefenster"
        TopMost = True
        Pan_Form_Wartefenster_Buttons.ResumeLayout(False)
        TLP_Form_Wartefenster_Aussen_Gerüst.ResumeLayout(False)
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.ResumeLayout(False)
        Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe.PerformLayout()
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.ResumeLayout(False)
        TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe.PerformLayout()
        CType(Box_Icon, ComponentModel.ISupportInitialize).EndInit()
        Pan_Form_Wartefenster_Ausgabe.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Pan_Form_Wartefenster_Buttons As Panel
    Friend WithEvents Btn_Form_Wartefenster_Abbrechen As Button
    Friend WithEvents TLP_Form_Wartefenster_Aussen_Gerüst As TableLayoutPanel
    Friend WithEvents Pan_Form_Wartefenster_WeisserHintergrund_Ausgabe As Panel
    Friend WithEvents TLP_Form_Wartefenster_Innen_Gerüst_Ausgabe As TableLayoutPanel
    Friend WithEvents Pan_Form_Wartefenster_Ausgabe As Panel
    Friend WithEvents Lbl_Form_Wartefenster_Ausgabe As Label
    Friend WithEvents Box_Icon As PictureBox
End Class
