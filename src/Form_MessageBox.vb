' A modal replacement for the standard message box. The caller uses Initialisiere, which sets the
' font, title, text and icon, lays out up to three buttons from a MessageBoxButtons value, applies
' the theme and then blocks in ShowDialog. The form stays transparent until the Shown handler fits
' it to the text, centres it on the screen under the mouse pointer and can move the pointer onto a
' chosen button. Each click handler turns the clicked button and the stored button set into a
' DialogResult in _ergebnis and closes the form, and Initialisiere returns that value.
Option Explicit On

Public Class Form_MessageBox


    ' Variables
    Dim isLoaded As Boolean = False
    ''' <summary>
    ''' 1-based button number, counted the same way as Btn_Form_MessageBox_1..3; 0 or a number above
    ''' _AnzahlButtons leaves the pointer where it is.
    ''' </summary>
    Private _MausAufButton As Integer = 0
    ''' <summary>
    ''' Kept so the click handlers can tell which result a physical button stands for.
    ''' </summary>
    Private _Buttons As MessageBoxButtons
    ''' <summary>
    ''' Only the click handlers overwrite this, so closing the dialog any other way returns Abort.
    ''' </summary>
    Private _ergebnis As DialogResult = DialogResult.Abort
    Private _EingabeBox As Boolean = False
    Private _MessText As String = ""
    ''' <summary>
    ''' Number of visible buttons, set by Initialisiere and used in Shown to bound _MausAufButton.
    ''' </summary>
    Private _AnzahlButtons As Integer = 0

    ' Functions
    Private Text_MinimumSize As Size = New Size(486, 80)
    Public Property Titel() As String
        Get
            Return Text
        End Get
        Set(ByVal Value As String)
            Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Updates and repaints the label at once, but the window is resized only from Shown, so longer
    ''' text set later is not refitted.
    ''' </summary>
    Public Property Message() As String
        Get
            Return _MessText
        End Get
        Set(ByVal Value As String)
            _MessText = Value
            SetLabeltext()
            Refresh()
        End Set
    End Property
    Private Sub SetLabeltext()
        Lbl_Form_MessageBox_Ausgabe.Text = _MessText
    End Sub
    ''' <summary>
    ''' Returns only after the dialog closes. Btn_Form_MessageBox_1 is always visible and holds the
    ''' last option of each set, e.g. YesNoCancel puts Yes on 3, No on 2 and Cancel on 1.
    ''' </summary>
    Public Function Initialisiere(ByVal BoxText As String, ByVal BoxTitel As String, ByVal Buttons As MessageBoxButtons,
            ByVal Symbol As MessageBoxIcon, Optional ByVal MausAufButton As Integer = 0,
            Optional ByVal GALMEVANLogo As Boolean = False) As DialogResult

        ' Keeps the form invisible until Shown has sized and positioned it.
        Opacity = 0
        Font = NativeMethods.MainInstance.Font
        Lbl_Form_MessageBox_Ausgabe.Font = Font
        Btn_Form_MessageBox_3.Font = Font
        Btn_Form_MessageBox_2.Font = Font
        Btn_Form_MessageBox_1.Font = Font

        Titel = BoxTitel
        _MessText = BoxText
        SetLabeltext()

        Dim systemIcon As Icon = Nothing
        _Buttons = Buttons

        ' With the logo flag the logo fills Image zoomed and Symbol is ignored. Otherwise the
        ' system icon goes into BackgroundImage. Error, Stop, Warning and Information share values
        ' with Hand, Exclamation and Asterisk, so those cases cover them as well.
        If GALMEVANLogo Then
            Box_Icon.Image = My.Resources.Logo_WeldeRio_Rund
            Box_Icon.SizeMode = PictureBoxSizeMode.Zoom
        Else
            Select Case Symbol
                Case MessageBoxIcon.None
                    systemIcon = Nothing
                Case MessageBoxIcon.Hand : systemIcon = SystemIcons.Hand
                Case MessageBoxIcon.Question : systemIcon = SystemIcons.Question
                Case MessageBoxIcon.Exclamation : systemIcon = SystemIcons.Exclamation
                Case MessageBoxIcon.Asterisk : systemIcon = SystemIcons.Asterisk
            End Select
            Box_Icon.BackgroundImage = If(systemIcon Is Nothing, Nothing, systemIcon.ToBitmap)
        End If

        Select Case Buttons
            Case System.Windows.Forms.MessageBoxButtons.OK
                Btn_Form_MessageBox_3.Visible = False
                Btn_Form_MessageBox_2.Visible = False
                Btn_Form_MessageBox_1.Visible = True
                Btn_Form_MessageBox_1.Text = My.Resources.Btn_OK
                _AnzahlButtons = 1
            Case System.Windows.Forms.MessageBoxButtons.OKCancel
                Btn_Form_MessageBox_3.Visible = False
                Btn_Form_MessageBox_2.Visible = True
                Btn_Form_MessageBox_1.Visible = True
                Btn_Form_MessageBox_2.Text = My.Resources.Btn_OK
                Btn_Form_MessageBox_1.Text = My.Resources.Btn_Cancel
                _AnzahlButtons = 2
            Case System.Windows.Forms.MessageBoxButtons.YesNo
                Btn_Form_MessageBox_3.Visible = False
                Btn_Form_MessageBox_2.Visible = True
                Btn_Form_MessageBox_1.Visible = True
                Btn_Form_MessageBox_2.Text = My.Resources.Btn_Yes
                Btn_Form_MessageBox_1.Text = My.Resources.Btn_No
                _AnzahlButtons = 2
            Case System.Windows.Forms.MessageBoxButtons.YesNoCancel
                Btn_Form_MessageBox_3.Visible = True
                Btn_Form_MessageBox_2.Visible = True
                Btn_Form_MessageBox_1.Visible = True
                Btn_Form_MessageBox_3.Text = My.Resources.Btn_Yes
                Btn_Form_MessageBox_2.Text = My.Resources.Btn_No
                Btn_Form_MessageBox_1.Text = My.Resources.Btn_Cancel
                _AnzahlButtons = 3
            Case System.Windows.Forms.MessageBoxButtons.AbortRetryIgnore
                Btn_Form_MessageBox_3.Visible = True
                Btn_Form_MessageBox_2.Visible = True
                Btn_Form_MessageBox_1.Visible = True
                Btn_Form_MessageBox_3.Text = My.Resources.Btn_Cancel
                Btn_Form_MessageBox_2.Text = My.Resources.Btn_Retry
                Btn_Form_MessageBox_1.Text = My.Resources.Btn_Ignore
                _AnzahlButtons = 3
            Case System.Windows.Forms.MessageBoxButtons.RetryCancel
                Btn_Form_MessageBox_3.Visible = False
                Btn_Form_MessageBox_2.Visible = True
                Btn_Form_MessageBox_1.Visible = True
                Btn_Form_MessageBox_2.Text = My.Resources.Btn_Retry
                Btn_Form_MessageBox_1.Text = My.Resources.Btn_Cancel
                _AnzahlButtons = 2
        End Select

        ' Read in Shown, once the buttons exist on screen.
        _MausAufButton = MausAufButton

        ' Applied before ShowDialog so the controls are already themed when first painted.
        DarkRenderer.ApplyTheme(Me, NativeMethods.isDarkMode)

        ShowDialog()
        Return _ergebnis
    End Function

    ''' <summary>
    ''' Load runs inside ShowDialog before Shown, so the window is still hidden here.
    ''' </summary>
    Private Sub Form_MessageBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Opacity = 0
        Text = Titel
        Lokalisieren()
    End Sub
    ''' <summary>
    ''' Sizing happens here rather than in Initialisiere, once the form is shown. Example:
    ''' YesNoCancel with MausAufButton 3 puts the pointer on Yes and focuses it, so Enter chooses
    ''' Yes. With OK and MausAufButton 2 the check fails and button 1 just gets focus.
    ''' </summary>
    Private Sub Form_MessageBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        SetzeFensterPositionUndGrösse()
        If _AnzahlButtons >= _MausAufButton AndAlso _MausAufButton > 0 Then
            Select Case _MausAufButton
                Case 1
                    Cursor.Position = Btn_Form_MessageBox_1.PointToScreen(New Point(Btn_Form_MessageBox_3.Width / 2, Btn_Form_MessageBox_3.Height / 2))
                    Btn_Form_MessageBox_1.Select()
                Case 2
                    Cursor.Position = Btn_Form_MessageBox_2.PointToScreen(New Point(Btn_Form_MessageBox_2.Width / 2, Btn_Form_MessageBox_2.Height / 2))
                    Btn_Form_MessageBox_2.Select()
                Case Else
                    Cursor.Position = Btn_Form_MessageBox_3.PointToScreen(New Point(Btn_Form_MessageBox_1.Width / 2, Btn_Form_MessageBox_1.Height / 2))
                    Btn_Form_MessageBox_3.Select()
            End Select
        Else
            Btn_Form_MessageBox_1.Select()
        End If
        ' Opacity is raised only after size, position and focus are final.
        BringToFront()
        Opacity = 1
        isLoaded = True
    End Sub

#Region "Form Moving verhindern, wenn die Ausdehnung nicht mehr auf den Bildschirm passt"
    ''' <summary>
    ''' After the user drags the window, the maximum size follows the working area of the screen it
    ''' now sits on. If the form is larger than that limit, it shrinks to fit.
    ''' </summary>
    Private Sub Form_MessageBox_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        If isLoaded Then
            Dim screen_Info As Rectangle = Screen.FromControl(Me).WorkingArea
            MaximumSize = New Size(screen_Info.Width, screen_Info.Height - 1)
        End If
    End Sub
#End Region

    Private Sub Form_MessageBox_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        isLoaded = False
    End Sub

#Region "Buttons Click"
    ''' <summary>
    ''' Button 2 is the middle choice in three-button sets and the first choice in two-button sets.
    ''' OK never shows it.
    ''' </summary>
    Private Sub Btn_Form_Messagebox_2_Click(sender As Object, e As EventArgs) Handles Btn_Form_MessageBox_2.Click
        Select Case _Buttons
            Case System.Windows.Forms.MessageBoxButtons.AbortRetryIgnore : _ergebnis = DialogResult.Retry
            Case System.Windows.Forms.MessageBoxButtons.OKCancel : _ergebnis = DialogResult.OK
            Case System.Windows.Forms.MessageBoxButtons.YesNo : _ergebnis = DialogResult.Yes
            Case System.Windows.Forms.MessageBoxButtons.RetryCancel : _ergebnis = DialogResult.Retry
            Case System.Windows.Forms.MessageBoxButtons.YesNoCancel : _ergebnis = DialogResult.No
        End Select
        Me.Close()
    End Sub
    ''' <summary>
    ''' Button 3 is visible only for YesNoCancel and AbortRetryIgnore, so only those two are mapped.
    ''' </summary>
    Private Sub Btn_Form_Messagebox_3_Click(sender As Object, e As EventArgs) Handles Btn_Form_MessageBox_3.Click
        Select Case _Buttons
            Case System.Windows.Forms.MessageBoxButtons.AbortRetryIgnore : _ergebnis = DialogResult.Abort
            Case System.Windows.Forms.MessageBoxButtons.YesNoCancel : _ergebnis = DialogResult.Yes
        End Select
        Me.Close()
    End Sub
    ''' <summary>
    ''' Button 1 is shown for every set and carries its last option.
    ''' </summary>
    Private Sub Btn_Form_Messagebox_1_Click(sender As Object, e As EventArgs) Handles Btn_Form_MessageBox_1.Click
        Select Case _Buttons
            Case System.Windows.Forms.MessageBoxButtons.OK : _ergebnis = DialogResult.OK
            Case System.Windows.Forms.MessageBoxButtons.OKCancel : _ergebnis = DialogResult.Cancel
            Case System.Windows.Forms.MessageBoxButtons.YesNo : _ergebnis = DialogResult.No
            Case System.Windows.Forms.MessageBoxButtons.YesNoCancel : _ergebnis = DialogResult.Cancel
            Case System.Windows.Forms.MessageBoxButtons.AbortRetryIgnore : _ergebnis = DialogResult.Ignore
            Case System.Windows.Forms.MessageBoxButtons.RetryCancel : _ergebnis = DialogResult.Cancel
        End Select
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Uses the screen under the mouse pointer, not the owner's screen. The text is wrapped to the
    ''' working-area width minus the icon width. Example: text measuring 300 x 40 gives a 486 x 80
    ''' label, because 40 + 40 does not exceed the minimum. The form then becomes 486 + icon + 80
    ''' wide and 80 + button panel + 45 high, each capped by MaximumSize.
    ''' </summary>
    Private Sub SetzeFensterPositionUndGrösse()
        ' Den Bildschirm finden, wo der Mauszeiger ist
        Dim IdentifiedScreen As Screen = Screen.FromPoint(Cursor.Position)

        Dim screen_Info As Rectangle = IdentifiedScreen.WorkingArea
        ' One pixel is kept below the working-area height.
        MaximumSize = (New Size(screen_Info.Width, screen_Info.Height - 1))
        Dim maximalMessageTextWidth As Integer = MaximumSize.Width - Box_Icon.Width


        Dim measureTextFlags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl
        Dim textSize As Size = TextRenderer.MeasureText(Lbl_Form_MessageBox_Ausgabe.Text, Lbl_Form_MessageBox_Ausgabe.Font, New Size(maximalMessageTextWidth, Integer.MaxValue), measureTextFlags)
        ' Größe des Textfelds (inklusive Rand) errechnen, Mindestgröße beachten
        Dim panelWidth As Integer = Math.Max(textSize.Width, Text_MinimumSize.Width)
        Dim panelHeight As Integer = Math.Max(textSize.Height + 40, Text_MinimumSize.Height)
        ' Textfeldgröße übernehmen
        Lbl_Form_MessageBox_Ausgabe.Size = New Size(panelWidth, panelHeight)
        ' Fenstergröße der Panelgröße anpassen – dabei Maximum beachten
        Width = Math.Min(panelWidth + Box_Icon.Width + 80, MaximumSize.Width)
        Height = Math.Min(panelHeight + Pan_Form_MessageBox_Buttons.Height + 45, MaximumSize.Height)
        ' Applies docking and anchoring to the new size before the centring below reads Size.
        PerformLayout()

        ' Fensterposition berechnen
        Location = New Point(IdentifiedScreen.WorkingArea.Left + (IdentifiedScreen.WorkingArea.Size.Width - Size.Width) / 2,
                 IdentifiedScreen.WorkingArea.Top + (IdentifiedScreen.WorkingArea.Size.Height - Size.Height) / 2)

    End Sub

    Private Sub Lokalisieren()

    End Sub

End Class
