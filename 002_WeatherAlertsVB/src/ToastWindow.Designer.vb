Partial Class ToastWindow
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents timerFadeIn As System.Windows.Forms.Timer
    Private WithEvents buttonClose As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ToastWindow))
        Me.buttonClose = New System.Windows.Forms.Button
        Me.timerFadeIn = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'buttonClose
        '
        Me.buttonClose.BackgroundImage = CType(resources.GetObject("buttonClose.BackgroundImage"), System.Drawing.Image)
        Me.buttonClose.Location = New System.Drawing.Point(256, 8)
        Me.buttonClose.Name = "buttonClose"
        Me.buttonClose.Size = New System.Drawing.Size(16, 17)
        Me.buttonClose.TabIndex = 0
        Me.buttonClose.Text = "X"
        '
        'ToastWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(288, 96)
        Me.Controls.Add(Me.buttonClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ToastWindow"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.Text = "ToastWindow"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Lime
        Me.ResumeLayout(False)

    End Sub
End Class
