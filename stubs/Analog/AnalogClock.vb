' Stands in for the Analog controls library's AnalogClock control (the clock on FrmMain), which
' can't be had here: a plain control that draws the current time as a dial with hands, once a
' second. Theme and ThemeMask are kept but every theme draws the same dial; ThemeImage, when set,
' is drawn as the dial's face and ThemeDotColor colours the hour dots.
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
        Private _ThemeDotColor As Color = Color.Yellow
        Private _ThemeImage As Image

        Public Property Theme As Themes = Themes.FashionModern
        Public Property ThemeMask As Masks = Masks.None

        Public Property ThemeDotColor As Color
            Get
                Return _ThemeDotColor
            End Get
            Set(value As Color)
                _ThemeDotColor = value
                Invalidate()
            End Set
        End Property

        Public Property ThemeImage As Image
            Get
                Return _ThemeImage
            End Get
            Set(value As Image)
                _ThemeImage = value
                Invalidate()
            End Set
        End Property

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Tick.Start()
        End Sub

        Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
            Tick.Stop()
            MyBase.OnHandleDestroyed(e)
        End Sub

        Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
            Invalidate()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Tick.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim G As Graphics = e.Graphics
            G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim Size As Single = Math.Min(ClientSize.Width, ClientSize.Height) - 8
            If Size <= 0 Then Exit Sub
            Dim Face As New RectangleF((ClientSize.Width - Size) / 2, (ClientSize.Height - Size) / 2, Size, Size)
            Dim Center As New PointF(Face.X + Size / 2, Face.Y + Size / 2)
            Dim Radius As Single = Size / 2
            If _ThemeImage IsNot Nothing Then
                G.DrawImage(_ThemeImage, Face)
            Else
                Using B As New SolidBrush(ControlPaint.Light(BackColor, 0.3F))
                    G.FillEllipse(B, Face)
                End Using
            End If
            ' The hands and the rim in white on a dark face, else in black; the face is the image's
            ' middle where the image covers it, else the background.
            Dim FaceColor As Color = BackColor
            Dim Bmp As Bitmap = TryCast(_ThemeImage, Bitmap)
            If Bmp IsNot Nothing AndAlso Bmp.Width > 0 AndAlso Bmp.Height > 0 Then
                Dim Px As Color = Bmp.GetPixel(Bmp.Width \ 2, Bmp.Height \ 2)
                If Px.A > 127 Then FaceColor = Px
            End If
            Dim Ink As Color = If(FaceColor.GetBrightness() < 0.5F, Color.White, Color.Black)
            Using P As New Pen(Ink, 2)
                G.DrawEllipse(P, Face)
            End Using
            Using Dot As New SolidBrush(_ThemeDotColor)
                For H As Integer = 0 To 11
                    Dim A As Double = H * Math.PI / 6
                    Dim D As Single = If(H Mod 3 = 0, Size / 22, Size / 40)
                    Dim X As Single = CSng(Center.X + Math.Sin(A) * Radius * 0.85)
                    Dim Y As Single = CSng(Center.Y - Math.Cos(A) * Radius * 0.85)
                    G.FillEllipse(Dot, X - D / 2, Y - D / 2, D, D)
                Next
            End Using
            Dim Now As Date = Date.Now
            Dim Seconds As Double = Now.Second
            Dim Minutes As Double = Now.Minute + Seconds / 60
            Dim Hours As Double = (Now.Hour Mod 12) + Minutes / 60
            DrawHand(G, Center, Hours * Math.PI / 6, Radius * 0.5F, Math.Max(3, Size / 35), Ink)
            DrawHand(G, Center, Minutes * Math.PI / 30, Radius * 0.72F, Math.Max(2, Size / 55), Ink)
            DrawHand(G, Center, Seconds * Math.PI / 30, Radius * 0.8F, 1, _ThemeDotColor)
            Using B As New SolidBrush(Ink)
                G.FillEllipse(B, Center.X - 4, Center.Y - 4, 8, 8)
            End Using
        End Sub

        Private Shared Sub DrawHand(g As Graphics, center As PointF, angle As Double, length As Single, width As Single, color As Color)
            Using P As New Pen(color, width) With {.StartCap = Drawing2D.LineCap.Round, .EndCap = Drawing2D.LineCap.Round}
                g.DrawLine(P, center, New PointF(CSng(center.X + Math.Sin(angle) * length), CSng(center.Y - Math.Cos(angle) * length)))
            End Using
        End Sub

    End Class

End Namespace
