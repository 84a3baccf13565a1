Imports Microsoft.VisualBasic
Imports System
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMain))
        Me.linkLabelConfigure = New System.Windows.Forms.LinkLabel
        Me.labelDewPoint = New System.Windows.Forms.Label
        Me.labelHumidity = New System.Windows.Forms.Label
        Me.labelWind = New System.Windows.Forms.Label
        Me.labelAirPressure = New System.Windows.Forms.Label
        Me.labelVisibility = New System.Windows.Forms.Label
        Me.labelSkyConditions = New System.Windows.Forms.Label
        Me.labelTemperature = New System.Windows.Forms.Label
        Me.labelLocation = New System.Windows.Forms.Label
        Me.linkLabelUpdate = New System.Windows.Forms.LinkLabel
        Me.buttonClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'linkLabelConfigure
        '
        Me.linkLabelConfigure.BackColor = System.Drawing.Color.Transparent
        Me.linkLabelConfigure.Font = New System.Drawing.Font("MS Reference Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkLabelConfigure.LinkColor = System.Drawing.Color.Yellow
        Me.linkLabelConfigure.Location = New System.Drawing.Point(184, 264)
        Me.linkLabelConfigure.Name = "linkLabelConfigure"
        Me.linkLabelConfigure.Size = New System.Drawing.Size(240, 24)
        Me.linkLabelConfigure.TabIndex = 70
        Me.linkLabelConfigure.TabStop = True
        Me.linkLabelConfigure.Text = "Configure"
        Me.linkLabelConfigure.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelDewPoint
        '
        Me.labelDewPoint.BackColor = System.Drawing.Color.Transparent
        Me.labelDewPoint.ForeColor = System.Drawing.Color.Yellow
        Me.labelDewPoint.Location = New System.Drawing.Point(288, 232)
        Me.labelDewPoint.Name = "labelDewPoint"
        Me.labelDewPoint.Size = New System.Drawing.Size(208, 24)
        Me.labelDewPoint.TabIndex = 69
        Me.labelDewPoint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelHumidity
        '
        Me.labelHumidity.BackColor = System.Drawing.Color.Transparent
        Me.labelHumidity.ForeColor = System.Drawing.Color.Yellow
        Me.labelHumidity.Location = New System.Drawing.Point(88, 232)
        Me.labelHumidity.Name = "labelHumidity"
        Me.labelHumidity.Size = New System.Drawing.Size(192, 24)
        Me.labelHumidity.TabIndex = 68
        Me.labelHumidity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelWind
        '
        Me.labelWind.BackColor = System.Drawing.Color.Transparent
        Me.labelWind.ForeColor = System.Drawing.Color.Yellow
        Me.labelWind.Location = New System.Drawing.Point(32, 184)
        Me.labelWind.Name = "labelWind"
        Me.labelWind.Size = New System.Drawing.Size(536, 36)
        Me.labelWind.TabIndex = 67
        Me.labelWind.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelAirPressure
        '
        Me.labelAirPressure.BackColor = System.Drawing.Color.Transparent
        Me.labelAirPressure.ForeColor = System.Drawing.Color.Yellow
        Me.labelAirPressure.Location = New System.Drawing.Point(16, 152)
        Me.labelAirPressure.Name = "labelAirPressure"
        Me.labelAirPressure.Size = New System.Drawing.Size(568, 24)
        Me.labelAirPressure.TabIndex = 66
        Me.labelAirPressure.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelVisibility
        '
        Me.labelVisibility.BackColor = System.Drawing.Color.Transparent
        Me.labelVisibility.ForeColor = System.Drawing.Color.Yellow
        Me.labelVisibility.Location = New System.Drawing.Point(384, 120)
        Me.labelVisibility.Name = "labelVisibility"
        Me.labelVisibility.Size = New System.Drawing.Size(205, 24)
        Me.labelVisibility.TabIndex = 65
        Me.labelVisibility.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelSkyConditions
        '
        Me.labelSkyConditions.BackColor = System.Drawing.Color.Transparent
        Me.labelSkyConditions.ForeColor = System.Drawing.Color.Yellow
        Me.labelSkyConditions.Location = New System.Drawing.Point(216, 120)
        Me.labelSkyConditions.Name = "labelSkyConditions"
        Me.labelSkyConditions.Size = New System.Drawing.Size(160, 24)
        Me.labelSkyConditions.TabIndex = 64
        Me.labelSkyConditions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelTemperature
        '
        Me.labelTemperature.BackColor = System.Drawing.Color.Transparent
        Me.labelTemperature.ForeColor = System.Drawing.Color.Yellow
        Me.labelTemperature.Location = New System.Drawing.Point(16, 120)
        Me.labelTemperature.Name = "labelTemperature"
        Me.labelTemperature.Size = New System.Drawing.Size(195, 24)
        Me.labelTemperature.TabIndex = 63
        Me.labelTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelLocation
        '
        Me.labelLocation.BackColor = System.Drawing.Color.Transparent
        Me.labelLocation.ForeColor = System.Drawing.Color.Yellow
        Me.labelLocation.Location = New System.Drawing.Point(112, 40)
        Me.labelLocation.Name = "labelLocation"
        Me.labelLocation.Size = New System.Drawing.Size(400, 72)
        Me.labelLocation.TabIndex = 62
        Me.labelLocation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'linkLabelUpdate
        '
        Me.linkLabelUpdate.BackColor = System.Drawing.Color.Transparent
        Me.linkLabelUpdate.Font = New System.Drawing.Font("MS Reference Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkLabelUpdate.LinkColor = System.Drawing.Color.Yellow
        Me.linkLabelUpdate.Location = New System.Drawing.Point(248, 16)
        Me.linkLabelUpdate.Name = "linkLabelUpdate"
        Me.linkLabelUpdate.Size = New System.Drawing.Size(100, 24)
        Me.linkLabelUpdate.TabIndex = 61
        Me.linkLabelUpdate.TabStop = True
        Me.linkLabelUpdate.Text = "Update"
        Me.linkLabelUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'buttonClose
        '
        Me.buttonClose.Image = CType(resources.GetObject("buttonClose.Image"), System.Drawing.Image)
        Me.buttonClose.Location = New System.Drawing.Point(368, 16)
        Me.buttonClose.Name = "buttonClose"
        Me.buttonClose.Size = New System.Drawing.Size(24, 23)
        Me.buttonClose.TabIndex = 60
        Me.buttonClose.Text = "X"
        '
        'FormMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(597, 312)
        Me.Controls.Add(Me.linkLabelConfigure)
        Me.Controls.Add(Me.labelDewPoint)
        Me.Controls.Add(Me.labelHumidity)
        Me.Controls.Add(Me.labelWind)
        Me.Controls.Add(Me.labelAirPressure)
        Me.Controls.Add(Me.labelVisibility)
        Me.Controls.Add(Me.labelSkyConditions)
        Me.Controls.Add(Me.labelTemperature)
        Me.Controls.Add(Me.labelLocation)
        Me.Controls.Add(Me.linkLabelUpdate)
        Me.Controls.Add(Me.buttonClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMain"
        Me.Text = "Weather Information"
        Me.TransparencyKey = System.Drawing.Color.Lime
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents linkLabelConfigure As System.Windows.Forms.LinkLabel
    Friend WithEvents labelDewPoint As System.Windows.Forms.Label
    Friend WithEvents labelAirPressure As System.Windows.Forms.Label
    Friend WithEvents labelHumidity As System.Windows.Forms.Label
    Friend WithEvents labelWind As System.Windows.Forms.Label
    Friend WithEvents linkLabelUpdate As System.Windows.Forms.LinkLabel
    Friend WithEvents labelVisibility As System.Windows.Forms.Label
    Friend WithEvents labelLocation As System.Windows.Forms.Label
    Friend WithEvents labelSkyConditions As System.Windows.Forms.Label
    Friend WithEvents labelTemperature As System.Windows.Forms.Label
    Friend WithEvents buttonClose As System.Windows.Forms.Button
End Class
