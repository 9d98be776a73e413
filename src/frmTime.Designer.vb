<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTime
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRapidV = New System.Windows.Forms.TextBox()
        Me.txtRapidVx = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 18)
        Me.Label1.Text = "Z向快速移动(mm/min)"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 18)
        Me.Label2.Text = "X向快速移动(mm/min)"
        '
        'txtRapidV
        '
        Me.txtRapidV.Location = New System.Drawing.Point(165, 12)
        Me.txtRapidV.Name = "txtRapidV"
        Me.txtRapidV.Size = New System.Drawing.Size(80, 21)
        Me.txtRapidV.TabIndex = 0
        '
        'txtRapidVx
        '
        Me.txtRapidVx.Location = New System.Drawing.Point(165, 42)
        Me.txtRapidVx.Name = "txtRapidVx"
        Me.txtRapidVx.Size = New System.Drawing.Size(80, 21)
        Me.txtRapidVx.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 75)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(233, 28)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "计算加工时间"
        '
        'lblTime
        '
        Me.lblTime.Location = New System.Drawing.Point(12, 112)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(233, 60)
        '
        'frmTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 180)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtRapidV)
        Me.Controls.Add(Me.txtRapidVx)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblTime)
        Me.Name = "frmTime"
        Me.Text = "加工时间"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRapidV As System.Windows.Forms.TextBox
    Friend WithEvents txtRapidVx As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblTime As System.Windows.Forms.Label
End Class
