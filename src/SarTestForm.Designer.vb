<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SarTestForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Port = New System.IO.Ports.SerialPort(Me.components)
        Me.Center = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Start = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Port
        '
        Me.Port.BaudRate = 1000000
        '
        'Center
        '
        Me.Center.Location = New System.Drawing.Point(25, 31)
        Me.Center.Name = "Center"
        Me.Center.Size = New System.Drawing.Size(100, 19)
        Me.Center.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Frequency MHz"
        '
        'Start
        '
        Me.Start.Location = New System.Drawing.Point(176, 56)
        Me.Start.Name = "Start"
        Me.Start.Size = New System.Drawing.Size(75, 23)
        Me.Start.TabIndex = 3
        Me.Start.Text = "Start"
        Me.Start.UseVisualStyleBackColor = True
        '
        'SarTestForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(275, 91)
        Me.Controls.Add(Me.Start)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Center)
        Me.Name = "SarTestForm"
        Me.Text = "SAR-TEST"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Port As System.IO.Ports.SerialPort
    Friend WithEvents Center As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Start As System.Windows.Forms.Button

End Class
