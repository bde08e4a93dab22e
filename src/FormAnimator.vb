Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <summary>
''' Animates a window and its child controls when the window is opened or closed.
''' </summary>
Public NotInheritable Class FormAnimator
    ' Flag definitions from winuser.h
    Private Const AW_HIDE = &H10000
    Private Const AW_ACTIVATE = &H20000
    Private Const DEFAULT_DURATION = 250

    <DllImport("user32", EntryPoint:="AnimateWindow")>
    Private Shared Function AnimateWindow(ByVal hWnd As IntPtr, ByVal dwTime As Integer, ByVal dwFlags As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Animation methods for Microsoft.
    ''' <seealso cref="FormAnimator"/>
    ''' </summary>
    Public Enum AnimationMethod
        ''' <summary>
        ''' Roll adds no bits, so a Roll animation is driven only by the Direction flags.
        ''' </summary>
        Roll = 0           ' Uses a roll effect - not compatible with Blend, Centre overrides Direction
        Centre = &H10      ' Is always forward (Direction is overiden)
        Slide = &H40000
        Blend = &H80000    ' Overrides Direction
    End Enum

    ''' <summary>
    ''' Animation direction when using the Roll method.
    ''' </summary>
    <Flags()>
    Public Enum AnimationDirection
        Right = &H1        'Roll right or down
        Left = &H2         'Roll left or up
        Down = &H4         'Roll Right or down (must use with Left to roll up)
        Up = &H8           'Roll Left or up (must use with Right to roll down)
    End Enum

    ''' <summary>
    ''' Assigning this WithEvents field in the constructor attaches the Handles methods below, so
    ''' animation starts once the animator is built. Only the constructor sets it, so one animator
    ''' always serves one form.
    ''' </summary>
    Private WithEvents _form As Form

#Region "Properties"
    ''' <summary>
    ''' The animation method used when showing and closing the <see cref="Form"/>.
    ''' </summary>
    Public Property Method() As AnimationMethod
        Get
            Return _method
        End Get
        Set(ByVal value As AnimationMethod)
            _method = value
        End Set
    End Property
    Private _method As AnimationMethod

    ''' <summary>
    ''' The direction used by the animation when opening or closing the <see cref="Form"/>.
    ''' Ignored when using the Blend animation method.
    ''' </summary>
    Public Property Direction() As AnimationDirection
        Get
            Return _direction
        End Get
        Set(ByVal value As AnimationDirection)
            _direction = value
        End Set
    End Property
    Private _direction As AnimationDirection

    ''' <summary>
    ''' The duration, in milliseconds, of the animation when showing or closing the <see cref="Form"/>.
    ''' </summary>
    Public Property Duration() As Integer
        Get
            Return _duration
        End Get
        Set(ByVal value As Integer)
            _duration = value
        End Set
    End Property
    Private _duration As Integer

    ''' <summary>
    ''' Gets the Form to which this animator applies.
    ''' </summary>
    Public ReadOnly Property Form() As Form
        Get
            Return _form
        End Get
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Initializes a new instance of the <see cref="FormAnimator"/> class and adds
    ''' animation to the specified form.
    ''' </summary>
    ''' <param name="form">The form to animate.</param>
    Public Sub New(ByVal form As Form)
        _form = form
        ' Shorter constructors keep this 250 ms default; the longer ones chain here first, then
        ' overwrite method and duration.
        _duration = DEFAULT_DURATION
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="FormAnimator"/> class and sets the
    ''' <see cref="Method"/> and <see cref="Duration"/> animation.
    ''' </summary>
    ''' <param name="form">The form to animate.</param>
    ''' <param name="method">The animation method used when showing and closing the form.</param>
    ''' <param name="duration">The duration, in milliseconds, of the animation.</param>
    Public Sub New(ByVal form As Form, ByVal method As AnimationMethod, ByVal duration As Integer)
        Me.New(form)
        _method = method
        _duration = duration
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="FormAnimator"/> class and sets the
    ''' <see cref="Method"/>, <see cref="Direction"/> and <see cref="Duration"/> animation.
    ''' </summary>
    ''' <param name="form">The form to animate.</param>
    ''' <param name="method">The animation method used when showing and closing the form.</param>
    ''' <param name="direction">The direction used by the animation when showing and
    ''' closing the form when using the <see cref="AnimationMethod.Roll"/> method.</param>
    ''' <param name="duration">The duration, in milliseconds, of the animation.</param>
    Public Sub New(ByVal form As Form, ByVal method As AnimationMethod, ByVal direction As AnimationDirection, ByVal duration As Integer)
        Me.New(form, method, duration)
        _direction = direction
    End Sub
#End Region

#Region "Private methods"
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles _form.Load
        ' An MDI child using Blend opens without animation; every other combination animates on
        ' load.
        If _form.MdiParent IsNot Nothing AndAlso _method = AnimationMethod.Blend Then Return

        ' Flags are OR'd bit fields, e.g. Slide with Left gives &H20000 Or &H40000 Or &H2 =
        ' &H60002.
        AnimateWindow(_form.Handle, _duration, AW_ACTIVATE Or CInt(_method) Or CInt(_direction))
    End Sub

    ''' <summary>
    ''' Visible True animates in with AW_ACTIVATE, False animates out with AW_HIDE; MDI children
    ''' never animate here, whatever the method.
    ''' </summary>
    Private Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles _form.VisibleChanged
        ' Visible just to animate VisibleChanged event (else you will see it -> ugly)
        If _form.MdiParent IsNot Nothing Then Return

        Dim flags As Integer = CInt(_method) Or CInt(_direction)
        If _form.Visible Then
            flags = flags Or AW_ACTIVATE
        Else
            flags = flags Or AW_HIDE
        End If

        AnimateWindow(_form.Handle, _duration, flags)
    End Sub

    Private Sub Form_Closing(sender As Object, e As CancelEventArgs) Handles _form.Closing
        ' A cancelled close skips the hide animation, so the window stays shown.
        If e.Cancel Then Return

        ' The hide animation runs here, while the handle still exists; MDI children using Blend
        ' close without it.
        If _form.MdiParent Is Nothing OrElse _method <> AnimationMethod.Blend Then
            AnimateWindow(_form.Handle, _duration, AW_HIDE Or CInt(_method) Or CInt(_direction))
        End If
    End Sub
#End Region

End Class
