' Supplies dropdown menu colors for a dark or light theme chosen at construction: dark gives RGB
' 45,45,45 and light gives white. The three image-margin gradient stops return that same
' background, so the icon margin shows as one flat band matching the dropdown.
Imports System.Drawing
Imports System.Windows.Forms

Public Class DarkColorTable
    Inherits ProfessionalColorTable

    Private ReadOnly _isDark As Boolean

    Public Sub New(isDark As Boolean)

        _isDark = isDark

    End Sub

    Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
        Get

            Return If(_isDark, Color.FromArgb(45, 45, 45), Color.White)

        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
        Get

            Return ToolStripDropDownBackground

        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
        Get

            Return ToolStripDropDownBackground

        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
        Get

            Return ToolStripDropDownBackground

        End Get
    End Property

End Class
