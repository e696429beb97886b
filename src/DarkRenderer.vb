' Paints menus and themes the main form in light or dark colors read from
' App_Json_Config_Manager.Current. DarkRenderer overrides three professional-renderer hooks to
' fill item backgrounds, image margins and text with the configured menu colors.
' CheckDarkWindowsMode chooses the mode from a forced setting or the per-user Windows registry
' value and stores it in NativeMethods.isDarkMode. It re-themes only when that mode changes or an
' update is forced: menu drop-downs through ApplyDarkMenuHeader and ApplyItem, then a fresh global
' renderer, then ApplyTheme walking the control tree. Colors are read when painting or applying,
' so config edits show on the next repaint or apply.
Imports System.Diagnostics.Eventing.Reader
Imports System.Drawing.Drawing2D
Imports System.Linq.Expressions
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports Microsoft.Win32

''' <summary>
''' The base class draws with DarkColorTable(isDark), and the overrides below paint over it with
''' config colors. The mode is fixed when the object is constructed, so switching modes means
''' building a new instance, which is what CheckDarkWindowsMode does.
''' </summary>
Public Class DarkRenderer
    Inherits ToolStripProfessionalRenderer

    ''' <summary>
    ''' Read by every override to choose between the Dark and Regular config color pairs.
    ''' </summary>
    Private ReadOnly _isDark As Boolean

    Private Const WM_SETREDRAW As Integer = 11

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As Boolean, lParam As IntPtr) As IntPtr
    End Function

    Public Sub New(isDark As Boolean)
        MyBase.New(New DarkColorTable(isDark))
        _isDark = isDark
    End Sub

    ''' <summary>
    ''' The base background is drawn first and then fully covered, because the fill spans the item's
    ''' whole local rectangle, from origin 0,0 to the item's size.
    ''' </summary>
    Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
        MyBase.OnRenderMenuItemBackground(e)

        Dim bounds As New Rectangle(Point.Empty, e.Item.Size)
        ' An item counts as highlighted when it is hovered or its drop-down is open. OrElse skips
        ' the cast when Selected is true. Otherwise the item must be a ToolStripMenuItem, or CType
        ' throws InvalidCastException.
        Dim isHighlighted = e.Item.Selected OrElse CType(e.Item, ToolStripMenuItem).Pressed
        Dim bgColor As Color
        If _isDark Then
            bgColor = If(isHighlighted, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_BackColor_Highlighted, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_BackColor)
        Else
            bgColor = If(isHighlighted, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_Backcolor_Highlighted, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_Backcolor)
        End If

        Using brush As New SolidBrush(bgColor)
            e.Graphics.FillRectangle(brush, bounds)
        End Using
    End Sub
    ''' <summary>
    ''' The color must be set before calling the base method, because the base draws the text with
    ''' e.TextColor. Setting it afterwards would have no visible effect.
    ''' </summary>
    Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
        e.TextColor = If(_isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_ForeColor, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_ForeColor)
        MyBase.OnRenderItemText(e)

    End Sub
    ''' <summary>
    ''' The base method is not called, so the icon column gets a flat fill in the plain menu back
    ''' color instead of the stock gradient.
    ''' </summary>
    Protected Overrides Sub OnRenderImageMargin(e As ToolStripRenderEventArgs)
        Dim bgColor As Color
        bgColor = If(_isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_BackColor, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_Backcolor)
        Using Brush As New SolidBrush(bgColor)
            e.Graphics.FillRectangle(Brush, e.AffectedBounds)
        End Using
    End Sub

    ''' <summary>
    ''' mustUpdate forces a full re-theme even when the mode is unchanged. showWait wraps the update
    ''' in the main form's disabling wait panel, which is cleared afterwards with an empty message.
    ''' </summary>
    Public Shared Sub CheckDarkWindowsMode(Optional mustUpdate As Boolean = False, Optional showWait As Boolean = True)
        Dim oldMode As Boolean = NativeMethods.isDarkMode
        ' Reset to light first, so every branch starts from a known value before it decides.
        NativeMethods.isDarkMode = False
        Select Case App_Json_Config_Manager.Current.Settings_Dark_Mode_Switch
            Case NativeMethods.DarkMode.Bright
                NativeMethods.isDarkMode = False ' Force light Mode
            Case NativeMethods.DarkMode.Dark
                NativeMethods.isDarkMode = True ' Force Dark Mode
            Case Else
                ' Check Windows-Mode
                Using key = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Themes\Personalize")
                    ' AppsUseLightTheme = 0 gives dark, and 1 gives light. A missing value also
                    ' yields light, because the IsNot Nothing test fails.
                    Dim theme = key.GetValue("AppsUseLightTheme")
                    NativeMethods.isDarkMode = theme IsNot Nothing AndAlso CInt(theme) = 0
                End Using
        End Select
        ' Example: an old mode of False and a registry value of 0 make the new mode True, so the
        ' re-theme runs. An old mode of False, a new mode of False and mustUpdate False skip
        ' everything.
        If (mustUpdate = True) OrElse (oldMode <> NativeMethods.isDarkMode) Then
            If (showWait = True) Then NativeMethods.MainInstance.Show_Panel_Disable_GUI(My.Resources.Info_Please_Wait_GUI_Update)
            ' The order is drop-down colors first, then a new global renderer built for the new
            ' mode, then the form's control tree. Otherwise menus would keep painting with the old
            ' renderer's mode.
            ApplyDarkMenuHeader(NativeMethods.MainInstance.AppMenu, NativeMethods.isDarkMode)
            ToolStripManager.Renderer = New DarkRenderer(NativeMethods.isDarkMode)
            ApplyTheme(NativeMethods.MainInstance, NativeMethods.isDarkMode)
            ' These two get the menu back color directly rather than a GUI color through
            ' ApplyTheme.
            NativeMethods.MainInstance.Ctm_App_InfoBereichSymbol.BackColor = If(NativeMethods.isDarkMode, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_BackColor, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_Backcolor)
            NativeMethods.MainInstance.Ctm_Preview_Image.BackColor = If(NativeMethods.isDarkMode, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_BackColor, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_Backcolor)

            ' After theming, the active page stored in config is re-selected and the preview is
            ' rendered again, so both redraw in the new colors.
            NativeMethods.MainInstance.Lab_Tab_Auswahl(App_Json_Config_Manager.Current.GUI_Active_Page)
            Preview.RenderPreview(False)
            If (showWait = True) Then NativeMethods.MainInstance.Show_Panel_Disable_GUI("")
        End If
    End Sub

    ''' <summary>
    ''' Only the first matching branch applies. Names are tested before types, so a Panel or Label
    ''' whose name starts with PicB_Preview or Box_Icon takes that name's colors. Type tests use
    ''' exact runtime types, so a class derived from, for example, Button matches no branch and
    ''' keeps its colors. Children are recursed in every case, whether or not a branch matched.
    ''' </summary>
    Public Shared Sub ApplyTheme(ctrl As Control, isDark As Boolean)
        If ctrl.Name = "Form_Mainform" Then
            ' Main Form
            ctrl.BackColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right)
            ctrl.ForeColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_Right)
        ElseIf ctrl.Name = "AppMenu" Then
            ctrl.BackColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_BackColor, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_Backcolor)
            ctrl.ForeColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_ForeColor, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_ForeColor)
        ElseIf ctrl.GetType() Is GetType(SplitContainer) Then
            ' SplitContainer 
            ctrl.BackColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Left, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Left)
        ElseIf ctrl.GetType() Is GetType(TabControl) Then
            ' Tab Control
            If NativeMethods.isDarkMode Then
                ' This branch ignores ctrl and isDark. It colors the main form's Tbc_Auswahl using
                ' the global NativeMethods.isDarkMode.
                NativeMethods.MainInstance.Tbc_Auswahl.BackColor = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right
                ' Pages are colored only when there are exactly seven. Any other count leaves
                ' every page's back color unchanged.
                If NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Count = 7 Then
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(0).BackColor = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(1).BackColor = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(2).BackColor = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(3).BackColor = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(4).BackColor = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(5).BackColor = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(6).BackColor = App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right
                End If
            Else
                NativeMethods.MainInstance.Tbc_Auswahl.BackColor = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right
                If NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Count = 7 Then
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(0).BackColor = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(1).BackColor = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(2).BackColor = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(3).BackColor = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(4).BackColor = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(5).BackColor = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right
                    NativeMethods.MainInstance.Tbc_Auswahl.TabPages.Item(6).BackColor = App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right
                End If
            End If
        ElseIf ctrl.Name.StartsWith("PicB_Preview") Then
            ' Preview Image
            ctrl.BackColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_Background_Preview, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_Background_Preview)
        ElseIf ctrl.Name.StartsWith("Box_Icon") Then
            ' Moon Symbol Image
            ctrl.BackColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right)
        ElseIf ctrl.GetType() Is GetType(Panel) Then
            ' Panels
            If ctrl.Name.StartsWith("Pan_Tab_Auswahl") Then
                ' Controls prefixed Pan_Tab_Auswahl take the left-side color. Every other Panel
                ' takes the right-side color.
                ctrl.BackColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Left, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Left)
            Else
                ctrl.BackColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right)
            End If
        ElseIf ctrl.GetType() Is GetType(Label) Then
            ' Labels
            If ctrl.Name.ToLower.StartsWith("lab_tab") Then
                ctrl.BackColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Left, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Left)
            Else
                ctrl.BackColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right)
                ctrl.ForeColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_Right, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_Right)
            End If
        ElseIf (ctrl.GetType() Is GetType(TextBox) OrElse ctrl.GetType() Is GetType(RichTextBox)) Then
            ' Text Boxes
            ctrl.BackColor = If(isDark,
                                  App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_TextBoxes,
                                  App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_TextBoxes)
            ctrl.ForeColor = If(isDark,
                                  App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_TextBoxes,
                                  App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_TextBoxes)
        ElseIf ctrl.GetType() Is GetType(CheckBox) Then
            ' CheckBox
            ctrl.BackColor = If(isDark,
                               App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right,
                               App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right)
            ctrl.ForeColor = If(isDark,
                               App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_Right,
                               App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_Right)
        ElseIf ctrl.GetType() Is GetType(RadioButton) Then
            ' RadioButton
            ctrl.BackColor = If(isDark,
                               App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Right,
                               App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Right)
            ctrl.ForeColor = If(isDark,
                               App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_Right,
                               App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_Right)
        ElseIf ctrl.GetType() Is GetType(Button) Then
            ' Button
            ctrl.BackColor = If(isDark,
         App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_Buttons,
         App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_Buttons)
            ctrl.ForeColor = If(isDark,
         App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_Buttons,
         App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_Buttons)
        ElseIf ctrl.GetType() Is GetType(NumericUpDown) Then
            ' Numeric UpDown
            Dim nud = CType(ctrl, NumericUpDown)
            ' The global mode is passed here rather than isDark, the same as in the TabControl
            ' branch.
            ApplyNumericUpDownTheme(nud, NativeMethods.isDarkMode)
        End If

        ' Recursive with child controls
        For Each child As Control In ctrl.Controls
            ' Depth-first recursion over the whole subtree. Each control is visited once per call.
            ApplyTheme(child, isDark)
        Next
    End Sub

    ''' <summary>
    ''' The two colors are chosen once and passed down the recursion. The loop variable's type casts
    ''' every top-level item, so the strip must hold only ToolStripMenuItems, or
    ''' InvalidCastException is thrown.
    ''' </summary>
    Public Shared Sub ApplyDarkMenuHeader(menu As MenuStrip, isDark As Boolean)
        Dim bgColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_BackColor, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_Backcolor)
        Dim fgColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_Menu_ForeColor, App_Json_Config_Manager.Current.GUI_Color_Regular_Menu_ForeColor)

        For Each item As ToolStripMenuItem In menu.Items
            ApplyItem(item, bgColor, fgColor)
        Next
    End Sub

    Public Shared Sub ApplyItem(item As ToolStripMenuItem, bg As Color, fg As Color)

        Dim dd = item.DropDown
        dd.BackColor = bg
        dd.ForeColor = fg

        ' Removing the handler before adding it keeps exactly one Paint subscription per drop-down
        ' across repeated theme switches. RemoveHandler does nothing when the handler is not
        ' attached.
        RemoveHandler dd.Paint, AddressOf DropDownPaint
        AddHandler dd.Paint, AddressOf DropDownPaint

        ' Non-menu entries such as separators are skipped here, unlike the top-level loop in
        ' ApplyDarkMenuHeader.
        For Each subItem As ToolStripItem In item.DropDownItems
            Dim menuItem = TryCast(subItem, ToolStripMenuItem)
            If menuItem IsNot Nothing Then
                ApplyItem(menuItem, bg, fg)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the drop-down's client area with the BackColor that ApplyItem stored on it, so the
    ''' fill follows the latest theme switch. The sender must be a ToolStripDropDownMenu.
    ''' </summary>
    Public Shared Sub DropDownPaint(sender As Object, e As PaintEventArgs)
        Dim dd = CType(sender, ToolStripDropDownMenu)
        Using b As New SolidBrush(dd.BackColor)
            e.Graphics.FillRectangle(b, dd.ClientRectangle)
        End Using
    End Sub

    ''' <summary>
    ''' Colors the control, then its inner TextBox now, then the same TextBox again later, so both
    ''' the immediate state and the state after pending messages get the colors.
    ''' </summary>
    Public Shared Sub ApplyNumericUpDownTheme(nud As NumericUpDown, isDark As Boolean)
        Dim backColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_BackColor_NumericUpDown, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_BackColor_NumericUpDown)
        Dim foreColor = If(isDark, App_Json_Config_Manager.Current.GUI_Color_Dark_GUI_ForeColor_NumericUpDown, App_Json_Config_Manager.Current.GUI_Color_Regular_GUI_ForeColor_NumericUpDown)

        ' NumericUpDown selbst färben
        nud.BackColor = backColor
        nud.ForeColor = foreColor
        nud.BorderStyle = BorderStyle.FixedSingle

        ' Interne TextBox finden und färben
        Dim textBox = nud.Controls.OfType(Of TextBox)().FirstOrDefault()
        If textBox IsNot Nothing Then
            textBox.BackColor = backColor
            textBox.ForeColor = foreColor
        End If

        ' Weiteren BeginInvokeFix anwenden
        nud.BeginInvoke(
            CType(
                Sub()
                    Dim tb = nud.Controls.OfType(Of TextBox)().FirstOrDefault()
                    If tb IsNot Nothing Then
                        tb.BackColor = backColor
                        tb.ForeColor = foreColor
                    End If
                End Sub, [Delegate]))
    End Sub

End Class
