<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_MessageBox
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Pan_Form_MessageBox_Buttons = New System.Windows.Forms.Panel()
        Me.Btn_Form_MessageBox_3 = New System.Windows.Forms.Button()
        Me.Btn_Form_MessageBox_2 = New System.Windows.Forms.Button()
        Me.Btn_Form_MessageBox_1 = New System.Windows.Forms.Button()
        Me.TLP_Form_MessageBox_Aussen_Gerüst = New System.Windows.Forms.TableLayoutPanel()
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe = New System.Windows.Forms.Panel()
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe = New System.Windows.Forms.TableLayoutPanel()
        Me.Box_Icon = New System.Windows.Forms.PictureBox()
        Me.Pan_Form_MessageBox_Ausgabe = New System.Windows.Forms.Panel()
        Me.Lbl_Form_MessageBox_Ausgabe = New System.Windows.Forms.Label()
        Me.Pan_Form_MessageBox_Buttons.SuspendLayout()
        Me.TLP_Form_MessageBox_Aussen_Gerüst.SuspendLayout()
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.SuspendLayout()
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.SuspendLayout()
        CType(Me.Box_Icon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Form_MessageBox_Ausgabe.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pan_Form_MessageBox_Buttons
        '
        Me.Pan_Form_MessageBox_Buttons.Controls.Add(Me.Btn_Form_MessageBox_3)
        Me.Pan_Form_MessageBox_Buttons.Controls.Add(Me.Btn_Form_MessageBox_2)
        Me.Pan_Form_MessageBox_Buttons.Controls.Add(Me.Btn_Form_MessageBox_1)
        Me.Pan_Form_MessageBox_Buttons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pan_Form_MessageBox_Buttons.Location = New System.Drawing.Point(0, 124)
        Me.Pan_Form_MessageBox_Buttons.Margin = New System.Windows.Forms.Padding(0)
        Me.Pan_Form_MessageBox_Buttons.Name = "Pan_Form_MessageBox_Buttons"
        Me.Pan_Form_MessageBox_Buttons.Size = New System.Drawing.Size(574, 50)
        Me.Pan_Form_MessageBox_Buttons.TabIndex = 13
        '
        'Btn_Form_MessageBox_3
        '
        Me.Btn_Form_MessageBox_3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Form_MessageBox_3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Form_MessageBox_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Form_MessageBox_3.Location = New System.Drawing.Point(102, 10)
        Me.Btn_Form_MessageBox_3.Margin = New System.Windows.Forms.Padding(10)
        Me.Btn_Form_MessageBox_3.Name = "Btn_Form_MessageBox_3"
        Me.Btn_Form_MessageBox_3.Size = New System.Drawing.Size(140, 30)
        Me.Btn_Form_MessageBox_3.TabIndex = 14
        Me.Btn_Form_MessageBox_3.Text = "3"
        Me.Btn_Form_MessageBox_3.UseVisualStyleBackColor = True
        '
        'Btn_Form_MessageBox_2
        '
        Me.Btn_Form_MessageBox_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Form_MessageBox_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Form_MessageBox_2.Location = New System.Drawing.Point(262, 10)
        Me.Btn_Form_MessageBox_2.Margin = New System.Windows.Forms.Padding(10)
        Me.Btn_Form_MessageBox_2.Name = "Btn_Form_MessageBox_2"
        Me.Btn_Form_MessageBox_2.Size = New System.Drawing.Size(140, 30)
        Me.Btn_Form_MessageBox_2.TabIndex = 12
        Me.Btn_Form_MessageBox_2.Text = "2"
        Me.Btn_Form_MessageBox_2.UseVisualStyleBackColor = True
        '
        'Btn_Form_MessageBox_1
        '
        Me.Btn_Form_MessageBox_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Form_MessageBox_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Form_MessageBox_1.Location = New System.Drawing.Point(422, 10)
        Me.Btn_Form_MessageBox_1.Margin = New System.Windows.Forms.Padding(10)
        Me.Btn_Form_MessageBox_1.Name = "Btn_Form_MessageBox_1"
        Me.Btn_Form_MessageBox_1.Size = New System.Drawing.Size(140, 30)
        Me.Btn_Form_MessageBox_1.TabIndex = 13
        Me.Btn_Form_MessageBox_1.Text = "1"
        Me.Btn_Form_MessageBox_1.UseVisualStyleBackColor = True
        '
        'TLP_Form_MessageBox_Aussen_Gerüst
        '
        Me.TLP_Form_MessageBox_Aussen_Gerüst.AutoSize = True
        Me.TLP_Form_MessageBox_Aussen_Gerüst.ColumnCount = 1
        Me.TLP_Form_MessageBox_Aussen_Gerüst.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Form_MessageBox_Aussen_Gerüst.Controls.Add(Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe, 0, 0)
        Me.TLP_Form_MessageBox_Aussen_Gerüst.Controls.Add(Me.Pan_Form_MessageBox_Buttons, 0, 1)
        Me.TLP_Form_MessageBox_Aussen_Gerüst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Form_MessageBox_Aussen_Gerüst.Location = New System.Drawing.Point(0, 0)
        Me.TLP_Form_MessageBox_Aussen_Gerüst.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_Form_MessageBox_Aussen_Gerüst.Name = "TLP_Form_MessageBox_Aussen_Gerüst"
        Me.TLP_Form_MessageBox_Aussen_Gerüst.RowCount = 2
        Me.TLP_Form_MessageBox_Aussen_Gerüst.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Form_MessageBox_Aussen_Gerüst.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TLP_Form_MessageBox_Aussen_Gerüst.Size = New System.Drawing.Size(574, 174)
        Me.TLP_Form_MessageBox_Aussen_Gerüst.TabIndex = 10
        '
        'Pan_Form_MessageBox_WeisserHintergrund_Ausgabe
        '
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.Controls.Add(Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe)
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.Location = New System.Drawing.Point(0, 0)
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.Margin = New System.Windows.Forms.Padding(0)
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.Name = "Pan_Form_MessageBox_WeisserHintergrund_Ausgabe"
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.Size = New System.Drawing.Size(574, 124)
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.TabIndex = 8
        '
        'TLP_Form_MessageBox_Innen_Gerüst_Ausgabe
        '
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.AutoSize = True
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.ColumnCount = 2
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.Controls.Add(Me.Box_Icon, 0, 0)
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.Controls.Add(Me.Pan_Form_MessageBox_Ausgabe, 1, 0)
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.Location = New System.Drawing.Point(0, 0)
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.MinimumSize = New System.Drawing.Size(0, 80)
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.Name = "TLP_Form_MessageBox_Innen_Gerüst_Ausgabe"
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.RowCount = 1
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.Size = New System.Drawing.Size(574, 124)
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.TabIndex = 7
        '
        'Box_Icon
        '
        Me.Box_Icon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Box_Icon.Location = New System.Drawing.Point(20, 10)
        Me.Box_Icon.Margin = New System.Windows.Forms.Padding(20, 10, 10, 10)
        Me.Box_Icon.MinimumSize = New System.Drawing.Size(70, 70)
        Me.Box_Icon.Name = "Box_Icon"
        Me.Box_Icon.Size = New System.Drawing.Size(70, 70)
        Me.Box_Icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Box_Icon.TabIndex = 5
        Me.Box_Icon.TabStop = False
        '
        'Pan_Form_MessageBox_Ausgabe
        '
        Me.Pan_Form_MessageBox_Ausgabe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pan_Form_MessageBox_Ausgabe.AutoSize = True
        Me.Pan_Form_MessageBox_Ausgabe.Controls.Add(Me.Lbl_Form_MessageBox_Ausgabe)
        Me.Pan_Form_MessageBox_Ausgabe.Location = New System.Drawing.Point(110, 0)
        Me.Pan_Form_MessageBox_Ausgabe.Margin = New System.Windows.Forms.Padding(0)
        Me.Pan_Form_MessageBox_Ausgabe.Name = "Pan_Form_MessageBox_Ausgabe"
        Me.Pan_Form_MessageBox_Ausgabe.Size = New System.Drawing.Size(464, 124)
        Me.Pan_Form_MessageBox_Ausgabe.TabIndex = 9
        '
        'Lbl_Form_MessageBox_Ausgabe
        '
        Me.Lbl_Form_MessageBox_Ausgabe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Form_MessageBox_Ausgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Form_MessageBox_Ausgabe.Location = New System.Drawing.Point(0, 0)
        Me.Lbl_Form_MessageBox_Ausgabe.Margin = New System.Windows.Forms.Padding(10)
        Me.Lbl_Form_MessageBox_Ausgabe.Name = "Lbl_Form_MessageBox_Ausgabe"
        Me.Lbl_Form_MessageBox_Ausgabe.Padding = New System.Windows.Forms.Padding(0, 10, 10, 10)
        Me.Lbl_Form_MessageBox_Ausgabe.Size = New System.Drawing.Size(454, 124)
        Me.Lbl_Form_MessageBox_Ausgabe.TabIndex = 5
        Me.Lbl_Form_MessageBox_Ausgabe.Text = "Label1"
        '
        'Form_MessageBox
        '
        Me.AcceptButton = Me.Btn_Form_MessageBox_3
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.Btn_Form_MessageBox_3
        Me.ClientSize = New System.Drawing.Size(574, 174)
        Me.ControlBox = False
        Me.Controls.Add(Me.TLP_Form_MessageBox_Aussen_Gerüst)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(580, 180)
        Me.Name = "Form_MessageBox"
        Me.Text = "Form_MessageBox"
        Me.TopMost = True
        Me.Pan_Form_MessageBox_Buttons.ResumeLayout(False)
        Me.TLP_Form_MessageBox_Aussen_Gerüst.ResumeLayout(False)
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.ResumeLayout(False)
        Me.Pan_Form_MessageBox_WeisserHintergrund_Ausgabe.PerformLayout()
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.ResumeLayout(False)
        Me.TLP_Form_MessageBox_Innen_Gerüst_Ausgabe.PerformLayout()
        CType(Me.Box_Icon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Form_MessageBox_Ausgabe.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Pan_Form_MessageBox_Buttons As System.Windows.Forms.Panel
    Friend WithEvents Btn_Form_MessageBox_3 As System.Windows.Forms.Button
    Friend WithEvents Btn_Form_MessageBox_1 As System.Windows.Forms.Button
    Friend WithEvents Btn_Form_MessageBox_2 As System.Windows.Forms.Button
    Friend WithEvents TLP_Form_MessageBox_Aussen_Gerüst As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Pan_Form_MessageBox_WeisserHintergrund_Ausgabe As System.Windows.Forms.Panel
    Friend WithEvents TLP_Form_MessageBox_Innen_Gerüst_Ausgabe As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Box_Icon As PictureBox
    Friend WithEvents Pan_Form_MessageBox_Ausgabe As Panel
    Friend WithEvents Lbl_Form_MessageBox_Ausgabe As Label
End Class
