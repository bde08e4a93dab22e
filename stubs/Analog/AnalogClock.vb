' Stands in for the Analog controls library's AnalogClock control (the clock on FrmMain), which
' can't be had here: a plain control that draws the current time.
Namespace Analog

    Public Class AnalogClock
        Inherits Control

        ''' <summary>The looks the designer can pick; each draws the same plain dial here.</summary>
        Public Enum Themes
            FashionModern = 0
        End Enum

        ''' <summary>The shape the control is cut to; None leaves it square.</summary>
        Public Enum Masks
            None = 0
        End Enum

        Private WithEvents Tick As New Timer With {.Interval = 1000}

        Public Property Theme As Themes = Themes.FashionModern
        Public Property ThemeMask As Masks = Masks.None
        Public Property ThemeDotColor As Color = Color.Yellow
        Public Property ThemeImage As Image

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

    End Class

End Namespace
