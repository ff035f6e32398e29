<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.返回登录页ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.高级计算ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.关于本程序ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 25)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(1010, 565)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.Url = New System.Uri(ConfigurationManager.AppSettings("EduSystemUrl"), System.UriKind.Absolute)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.返回登录页ToolStripMenuItem, Me.高级计算ToolStripMenuItem, Me.关于本程序ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1010, 25)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '返回登录页ToolStripMenuItem
        '
        Me.返回登录页ToolStripMenuItem.Name = "返回登录页ToolStripMenuItem"
        Me.返回登录页ToolStripMenuItem.Size = New System.Drawing.Size(80, 21)
        Me.返回登录页ToolStripMenuItem.Text = "返回登录页"
        '
        '高级计算ToolStripMenuItem
        '
        Me.高级计算ToolStripMenuItem.Enabled = False
        Me.高级计算ToolStripMenuItem.Name = "高级计算ToolStripMenuItem"
        Me.高级计算ToolStripMenuItem.Size = New System.Drawing.Size(68, 21)
        Me.高级计算ToolStripMenuItem.Text = "高级计算"
        '
        '关于本程序ToolStripMenuItem
        '
        Me.关于本程序ToolStripMenuItem.Name = "关于本程序ToolStripMenuItem"
        Me.关于本程序ToolStripMenuItem.Size = New System.Drawing.Size(80, 21)
        Me.关于本程序ToolStripMenuItem.Text = "关于本程序"
        '
        'form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1010, 590)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "武汉大学本科生GPA计算器 2015"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 返回登录页ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 关于本程序ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 高级计算ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
