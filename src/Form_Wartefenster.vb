' Shows a wait window with a message and an optional cancel button. The caller runs Initialisiere,
' which sets the text, button and theme while the window is fully transparent, and shows the
' window only if Form_Mainform exists and is not disposed. The Shown handler then fits the size to
' the text, centres the window on the screen under the cursor, can move the mouse onto the button,
' and makes the window visible. A click on the button only sets Abbrechen for callers to read.
' Closing is refused until Formschliessen is set to True.
Option Explicit On
Option Infer On
Option Strict On

Public Class Form_Wartefenster
    Private _messtext As String = ""
    Private _abbruch As Boolean = False
    Private _MausPositionWiederherstellen As Boolean
    Private _MausAufButton As Boolean

    Private fensterschliessen As Boolean = False
    Private Text_MinimumSize As New Size(486, 80)
    ''' <summary>
    ''' Set at the end of the Shown handler so LocationChanged ignores the moves made while the
    ''' window is being positioned.
    ''' </summary>
    Private isLoaded As Boolean = False

#Region "Properties"

    Public Property Titel As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    Public Property Message As String
        Get
            Return _messtext
        End Get
        Set(value As String)
            _messtext = value
            SetLabeltext()
            ' Refresh repaints at once, so the new text appears without waiting for the message
            ' loop.
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Only the cancel button sets this to True, and nothing in this class resets it.
    ''' </summary>
    Public Property Abbrechen As Boolean
        Get
            Return _abbruch
        End Get
        Set(value As Boolean)
            _abbruch = value
        End Set
    End Property

    ''' <summary>
    ''' Must be True before Close is called, or FormClosing cancels the close, including a click on
    ''' the title-bar close box.
    ''' </summary>
    Public Property Formschliessen As Boolean
        Get
            Return fensterschliessen
        End Get
        Set(value As Boolean)
            fensterschliessen = value
        End Set
    End Property

    Public Property ShowAbbrechenButton As Boolean
        Get
            Return Btn_Form_Wartefenster_Abbrechen.Visible
        End Get
        Set(value As Boolean)
            Btn_Form_Wartefenster_Abbrechen.Visible = value
        End Set
    End Property

#End Region

    Private Sub SetLabeltext()
        Lbl_Form_Wartefenster_Ausgabe.Text = _messtext
    End Sub

    Public Function Initialisiere(boxText As String, boxTitel As String, Optional zeigeAbbrechenButton As Boolean = False, Optional MausAufButton As Boolean = False, Optional MausPositionWiederherstellen As Boolean = False) As Boolean
        ' Opacity 0 hides the window until the Shown handler has sized and placed it.
        Me.Opacity = 0
        _MausPositionWiederherstellen = MausPositionWiederherstellen
        _MausAufButton = MausAufButton

        Me.ControlBox = zeigeAbbrechenButton
        Me.ShowAbbrechenButton = zeigeAbbrechenButton
        Me.MinimizeBox = False
        Me.MaximizeBox = False

        Lokalisieren()

        Me.Titel = boxTitel
        Me.Text = Me.Titel
        _messtext = boxText
        SetLabeltext()
        Me.Box_Icon.BackgroundImage = My.Resources.Sanduhr
        DarkRenderer.ApplyTheme(Me, NativeMethods.isDarkMode)


        ' If the main form is missing or disposed, the window is prepared but not shown; the
        ' result is True either way.
        If Not Form_Mainform Is Nothing Then
            If Not Form_Mainform.IsDisposed Then
                Me.Show()
                Me.Refresh()
                Me.BringToFront()
            End If
        End If


        Return True
    End Function

    Private Sub Form_Wartefenster_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Opacity = 0
        Lokalisieren()
    End Sub

    Private Sub Form_Wartefenster_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        SetzeFensterPositionUndGrösse()

        If _MausAufButton Then
            Me.Btn_Form_Wartefenster_Abbrechen.Select()
            ' Moves the cursor to the button's centre; for an 80×24 button, client point (40,12)
            ' is converted to screen coordinates.
            Cursor.Position = Me.Btn_Form_Wartefenster_Abbrechen.PointToScreen(New Point(CInt(Me.Btn_Form_Wartefenster_Abbrechen.Width / 2), CInt(Me.Btn_Form_Wartefenster_Abbrechen.Height / 2)))
        End If

        Me.BringToFront()
        Me.Opacity = 1
        isLoaded = True
    End Sub

    Private Sub Form_Wartefenster_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        If Me.WindowState = FormWindowState.Normal Then
            ' Once the window is shown and opaque, each move resets MaximumSize to the working
            ' area of the screen it is now on.
            If Me.Opacity = 1 Then
                If isLoaded Then
                    Dim myscreen = Screen.FromControl(Me)
                    Dim workingArea = myscreen.WorkingArea

                    Me.MaximumSize = New System.Drawing.Size(workingArea.Width, workingArea.Height - 1)

                End If
            End If
        End If
    End Sub

    Private Sub Form_Wartefenster_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not Formschliessen Then
            e.Cancel = True
        End If
    End Sub

    Private Sub Form_Wartefenster_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub Btn_Form_Wartefenster_Abbrechen_Click(sender As Object, e As EventArgs) Handles Btn_Form_Wartefenster_Abbrechen.Click
        Me.Abbrechen = True
    End Sub

    Private Sub SetzeFensterPositionUndGrösse()
        ' Uses the screen under the mouse cursor, not the screen the form is on.
        Dim myscreen = Screen.FromPoint(Cursor.Position)
        Dim workingArea = myscreen.WorkingArea
        Me.MaximumSize = New System.Drawing.Size(workingArea.Width, workingArea.Height - 1)


        ' The label may use the screen width minus the icon and a 20-pixel margin. WordBreak with
        ' unlimited height gives the height of the wrapped text.
        Dim labelWidth As Integer = Me.MaximumSize.Width - Box_Icon.Width - 20

        Const measureFlags = TextFormatFlags.TextBoxControl Or TextFormatFlags.WordBreak
        Dim textSize As Size = TextRenderer.MeasureText(Lbl_Form_Wartefenster_Ausgabe.Text, Lbl_Form_Wartefenster_Ausgabe.Font, New Size(labelWidth, Int32.MaxValue), measureFlags)

        ' Begrenze die Größe des Labels auf die erforderliche Fläche
        Dim newLabelWidth As Integer = Math.Max(textSize.Width, Me.Text_MinimumSize.Width)
        ' For text 30 pixels high, Max(30+40, 80) gives 80, so short messages keep the minimum
        ' height.
        Dim newLabelHeight As Integer = Math.Max(textSize.Height + 40, Me.Text_MinimumSize.Height)
        Lbl_Form_Wartefenster_Ausgabe.Size = New Size(newLabelWidth, newLabelHeight)

        ' Both sizes are capped at MaximumSize; the widest text is already capped by labelWidth.
        Me.Width = Math.Min(newLabelWidth + Box_Icon.Width + 66, Me.MaximumSize.Width)
        Me.Height = Math.Min(newLabelHeight + Pan_Form_Wartefenster_Buttons.Height + 35, Me.MaximumSize.Height)


        Me.PerformLayout()


        ' Centres the window in the working area; for a left edge of 0, width 1920 and window
        ' width 600, X is (1920−600)/2 = 660.
        Me.Location = New Point(CInt(myscreen.WorkingArea.Left + (myscreen.WorkingArea.Size.Width - Me.Size.Width) / 2), CInt(myscreen.WorkingArea.Top + (myscreen.WorkingArea.Size.Height - Me.Size.Height) / 2))
    End Sub

    Private Sub Lokalisieren()

        Me.Btn_Form_Wartefenster_Abbrechen.Text = My.Resources.Common_Cancel

    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
