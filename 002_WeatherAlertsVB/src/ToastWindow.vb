' Shows at most one toast popup at a time in the bottom-right of the working area; it fades in,
' stays, fades out, closes, and passes clicks to a caller-supplied handler. ShowToast is the entry
' point: it drops the request if the shared flag says a toast is up, then stores the message and
' callback object and shows the form. OnLoad sets the flag and starts the timer. One timer drives
' the ToastState machine, and every close path clears the flag.
Option Strict On
Option Explicit On 
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Delegate Sub ToastTargetClickHandler(ByVal sender As Object, ByVal args As ToastSelectEventArgs)

Partial Public Class ToastWindow
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' States read by FadeTick; None is the default until OnLoad sets FadeUp, and a tick in None
    ''' does nothing.
    ''' </summary>
    Private Enum ToastState
        None
        FadeUp
        Visible
        FadeDown
    End Enum

    Public Event ToastClick As ToastTargetClickHandler
    Private _message As String
    Private _toastTargetArgs As Object
    ''' <summary>
    ''' Shared by all instances and only touched under a lock on the ToastWindow type; it is true
    ''' from OnLoad until a close path resets it.
    ''' </summary>
    Private Shared _toastUp As Boolean
    Private toastWindowState As ToastState

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        SyncLock GetType(ToastWindow)
            Debug.Assert(Not _toastUp)
            _toastUp = True
        End SyncLock
        ' Uses the working area's size, not its position, to put the right and bottom edges at
        ' that width and height.
        Left = SystemInformation.WorkingArea.Size.Width - Size.Width
        Top = SystemInformation.WorkingArea.Size.Height - Size.Height
        Me.timerFadeIn.Enabled = True
        Me.toastWindowState = ToastState.FadeUp
    End Sub

    Private Sub DoFadeIn()
        ' Each tick adds 0.05. At 0.99 or more the window counts as shown, and the next tick comes
        ' 3000 ms later and starts the fade-out.
        If Me.Opacity < 0.99 Then
            Me.Opacity += 0.05
            Me.Update()
        Else
            Me.toastWindowState = ToastState.Visible
            Me.timerFadeIn.Interval = 3000
        End If
    End Sub

    Private Sub DoFadeDown()
        ' Each step takes off 0.05 every 100 ms, so from full opacity about 20 ticks, roughly 2 s,
        ' pass before the form closes.
        If Me.Opacity > 0.01 Then
            Me.Opacity -= 0.05
            Me.Update()
        Else
            Me.Close()
            SyncLock GetType(ToastWindow)
                _toastUp = False
            End SyncLock
        End If
    End Sub
    Private Sub buttonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonClose.Click
        Me.Close()
        SyncLock GetType(ToastWindow)
            _toastUp = False
        End SyncLock
    End Sub

    Private Sub FadeTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerFadeIn.Tick
        Select Case (Me.toastWindowState)
            Case ToastState.FadeUp
                DoFadeIn()
            Case ToastState.Visible
                Me.StartFadeOut()
            Case ToastState.FadeDown
                DoFadeDown()
        End Select
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        Me.StopFade()
    End Sub

    ''' <summary>
    ''' Freezes the toast at full opacity while hovered, with underlined text as the cue; no ticks
    ''' arrive until StartFade enables the timer again.
    ''' </summary>
    Private Sub StopFade()
        ' The font that this replaces is disposed, unless it is the shared default.
        Dim oldFont As Font = Me.Font
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline)
        If oldFont IsNot DefaultFont Then oldFont.Dispose()
        ' Invalidate is needed because OnPaint draws with Me.Font, so the text would keep its old
        ' font until the next repaint.
        Me.Invalidate()
        Me.Opacity = 1
        Me.timerFadeIn.Enabled = False
        Me.toastWindowState = ToastState.Visible
    End Sub

    ''' <summary>
    ''' A release anywhere on the form raises ToastClick with the stored object, which may be
    ''' Nothing, before the form closes.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent ToastClick(Me, New ToastSelectEventArgs(Me._toastTargetArgs))
        Me.Close()
        SyncLock GetType(ToastWindow)
            _toastUp = False
        End SyncLock
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        Me.StartFade()
    End Sub

    ''' <summary>
    ''' Leaving goes straight to FadeDown at 100 ms, so the 3000 ms visible pause is not repeated.
    ''' </summary>
    Private Sub StartFade()
        Dim oldFont As Font = Me.Font
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        If oldFont IsNot DefaultFont Then oldFont.Dispose()
        Me.Invalidate()
        StartFadeOut()
        Me.timerFadeIn.Enabled = True
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        With pevent.Graphics
            ' The corners outside the rounded path stay lime; only the inside gets the vertical
            ' gradient.
            .FillRectangle(Brushes.Lime, 0, 0, Me.ClientSize.Width, Me.ClientSize.Height)
            Dim graphPath As System.Drawing.Drawing2D.GraphicsPath = Utils.CreateRoundedRectPath(Me.ClientRectangle, 15)
            Using lgb As LinearGradientBrush = New LinearGradientBrush(Me.ClientRectangle, Drawing.Color.SteelBlue, Drawing.Color.LightBlue, LinearGradientMode.Vertical)
                .FillPath(lgb, graphPath)
            End Using
            graphPath.Dispose()
        End With
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim layoutRectangle As RectangleF = New RectangleF(Me.ClientRectangle.Left, Me.ClientRectangle.Top, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        Dim sf As StringFormat = New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString(_message, Me.Font, Brushes.Blue, layoutRectangle, sf)
        sf.Dispose()
    End Sub
    ''' <summary>
    ''' Requests made while a toast is up are dropped, not queued. ToastLauncher is optional, and a
    ''' click with no handler just closes the toast.
    ''' </summary>
    Public Shared Sub ShowToast(ByVal msg As String, ByVal callbackArgs As Object, ByVal ToastLauncher As ToastTargetClickHandler)
        SyncLock GetType(ToastWindow)
            If _toastUp Then
                Exit Sub
            End If
            Dim tw As New ToastWindow
            tw._message = msg
            tw._toastTargetArgs = callbackArgs
            If ToastLauncher IsNot Nothing Then
                AddHandler tw.ToastClick, ToastLauncher
            End If
            tw.Show()
        End SyncLock
    End Sub

    ''' <summary>
    ''' This does not enable the timer: FadeTick calls it while the timer is already running, and
    ''' StartFade enables the timer afterwards.
    ''' </summary>
    Private Sub StartFadeOut()
        Me.timerFadeIn.Interval = 100
        Me.toastWindowState = ToastState.FadeDown
    End Sub

    Private Sub buttonClose_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonClose.MouseEnter
        Me.StopFade()
    End Sub

    Private Sub buttonClose_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonClose.MouseLeave
        Me.StartFade()
    End Sub
End Class
