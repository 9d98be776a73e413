<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.lblLine = New System.Windows.Forms.Label
        Me.txtDnow = New System.Windows.Forms.TextBox
        Me.txtLnow = New System.Windows.Forms.TextBox
        Me.Command4 = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.选择排刀 = New System.Windows.Forms.ToolStripMenuItem
        Me.调整排刀 = New System.Windows.Forms.ToolStripMenuItem
        Me.调整刀具ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SuspendLayout()
        Me.PictureBox1.Name = "PictureBox1"
        Me.Controls.Add(Me.PictureBox1)
        Me.PictureBox2.Name = "PictureBox2"
        Me.Controls.Add(Me.PictureBox2)
        Me.TextBox2.Name = "TextBox2"
        Me.Controls.Add(Me.TextBox2)
        Me.lblLine.Name = "lblLine"
        Me.Controls.Add(Me.lblLine)
        Me.txtDnow.Name = "txtDnow"
        Me.Controls.Add(Me.txtDnow)
        Me.txtLnow.Name = "txtLnow"
        Me.Controls.Add(Me.txtLnow)
        Me.Command4.Name = "Command4"
        Me.Controls.Add(Me.Command4)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.Controls.Add(Me.MenuStrip1)
        Me.选择排刀.Name = "选择排刀"
        Me.MenuStrip1.Items.Add(Me.选择排刀)
        Me.调整排刀.Name = "调整排刀"
        Me.MenuStrip1.Items.Add(Me.调整排刀)
        Me.调整刀具ToolStripMenuItem.Name = "调整刀具ToolStripMenuItem"
        Me.MenuStrip1.Items.Add(Me.调整刀具ToolStripMenuItem)
        Me.Name = "frmMain"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents txtDnow As System.Windows.Forms.TextBox
    Friend WithEvents txtLnow As System.Windows.Forms.TextBox
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 选择排刀 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 调整排刀 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 调整刀具ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
