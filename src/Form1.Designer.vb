<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.游戏ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearAnswersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearSudokuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.退出ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.提示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.显示答案ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.提示下一步ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.关于ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        '游戏ToolStripMenuItem
        '
        Me.游戏ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearAnswersToolStripMenuItem, Me.ClearSudokuToolStripMenuItem, Me.ToolStripSeparator1, Me.退出ToolStripMenuItem})
        Me.游戏ToolStripMenuItem.Name = "游戏ToolStripMenuItem"
        Me.游戏ToolStripMenuItem.Size = New System.Drawing.Size(76, 20)
        Me.游戏ToolStripMenuItem.Text = "Command"
        '
        'ClearAnswersToolStripMenuItem
        '
        Me.ClearAnswersToolStripMenuItem.Name = "ClearAnswersToolStripMenuItem"
        Me.ClearAnswersToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ClearAnswersToolStripMenuItem.Text = "Clear answers"
        '
        'ClearSudokuToolStripMenuItem
        '
        Me.ClearSudokuToolStripMenuItem.Name = "ClearSudokuToolStripMenuItem"
        Me.ClearSudokuToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ClearSudokuToolStripMenuItem.Text = "Clear Sudoku"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        '退出ToolStripMenuItem
        '
        Me.退出ToolStripMenuItem.Name = "退出ToolStripMenuItem"
        Me.退出ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.退出ToolStripMenuItem.Text = "Exit"
        '
        '提示ToolStripMenuItem
        '
        Me.提示ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.显示答案ToolStripMenuItem, Me.提示下一步ToolStripMenuItem})
        Me.提示ToolStripMenuItem.Name = "提示ToolStripMenuItem"
        Me.提示ToolStripMenuItem.Size = New System.Drawing.Size(72, 20)
        Me.提示ToolStripMenuItem.Text = "Operation"
        '
        '显示答案ToolStripMenuItem
        '
        Me.显示答案ToolStripMenuItem.Name = "显示答案ToolStripMenuItem"
        Me.显示答案ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.显示答案ToolStripMenuItem.Text = "Calculate answer"
        '
        '提示下一步ToolStripMenuItem
        '
        Me.提示下一步ToolStripMenuItem.Name = "提示下一步ToolStripMenuItem"
        Me.提示下一步ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.提示下一步ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.提示下一步ToolStripMenuItem.Text = "Step by step"
        Me.提示下一步ToolStripMenuItem.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.游戏ToolStripMenuItem, Me.提示ToolStripMenuItem, Me.关于ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(279, 24)
        Me.MenuStrip1.TabIndex = 87
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '关于ToolStripMenuItem
        '
        Me.关于ToolStripMenuItem.Name = "关于ToolStripMenuItem"
        Me.关于ToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.关于ToolStripMenuItem.Text = "About"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(279, 322)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sudoku solver 2.0"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents 游戏ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 退出ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 提示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 提示下一步ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 显示答案ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ClearSudokuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 关于ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearAnswersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
