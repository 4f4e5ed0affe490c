<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Login1 = New 强人短网址生成器V4.Login
        Me.SuspendLayout()
        '
        'Login1
        '
        Me.Login1.Location = New System.Drawing.Point(0, 0)
        Me.Login1.Name = "Login1"
        Me.Login1.Size = New System.Drawing.Size(255, 134)
        Me.Login1.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(255, 134)
        Me.Controls.Add(Me.Login1)
        Me.Name = "Form1"
        Me.Text = "强人短网址生成器V4"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Login1 As 强人短网址生成器V4.Login

End Class
