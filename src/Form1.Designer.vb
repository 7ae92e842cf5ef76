<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.操作説明MToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtFunc = New System.Windows.Forms.TextBox()
        Me.バージョン情報hToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.closeCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.againAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.fileFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        '操作説明MToolStripMenuItem
        '
        Me.操作説明MToolStripMenuItem.Name = "操作説明MToolStripMenuItem"
        Me.操作説明MToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.操作説明MToolStripMenuItem.Text = "操作説明(&M)"
        '
        'txtFunc
        '
        Me.txtFunc.BackColor = System.Drawing.Color.White
        Me.txtFunc.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFunc.Location = New System.Drawing.Point(20, 52)
        Me.txtFunc.Name = "txtFunc"
        Me.txtFunc.Size = New System.Drawing.Size(170, 31)
        Me.txtFunc.TabIndex = 57
        '
        'バージョン情報hToolStripMenuItem
        '
        Me.バージョン情報hToolStripMenuItem.Name = "バージョン情報hToolStripMenuItem"
        Me.バージョン情報hToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.バージョン情報hToolStripMenuItem.Text = "バージョン情報(&H)"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.操作説明MToolStripMenuItem, Me.バージョン情報hToolStripMenuItem})
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 18)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = "関数式"
        '
        'closeCToolStripMenuItem
        '
        Me.closeCToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.closeCToolStripMenuItem.Name = "closeCToolStripMenuItem"
        Me.closeCToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.closeCToolStripMenuItem.Text = "閉じる(&C)"
        '
        'btnClear
        '
        Me.btnClear.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClear.Location = New System.Drawing.Point(20, 99)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(170, 23)
        Me.btnClear.TabIndex = 60
        Me.btnClear.Text = "関数式クリア"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'againAToolStripMenuItem
        '
        Me.againAToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.againAToolStripMenuItem.Name = "againAToolStripMenuItem"
        Me.againAToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.againAToolStripMenuItem.Text = "もう一度(&A)"
        '
        'btnStart
        '
        Me.btnStart.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnStart.Location = New System.Drawing.Point(196, 53)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(60, 30)
        Me.btnStart.TabIndex = 56
        Me.btnStart.Text = "描　画"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'fileFToolStripMenuItem
        '
        Me.fileFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.againAToolStripMenuItem, Me.closeCToolStripMenuItem})
        Me.fileFToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fileFToolStripMenuItem.Name = "fileFToolStripMenuItem"
        Me.fileFToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.fileFToolStripMenuItem.Text = "ファイル(&F)"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fileFToolStripMenuItem, Me.ヘルプToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(832, 24)
        Me.MenuStrip1.TabIndex = 58
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(832, 771)
        Me.Controls.Add(Me.txtFunc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "関数のグラフ"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents 操作説明MToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents txtFunc As TextBox
    Friend WithEvents バージョン情報hToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ヘルプToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label1 As Label
    Friend WithEvents closeCToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnClear As Button
    Friend WithEvents againAToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnStart As Button
    Friend WithEvents fileFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MenuStrip1 As MenuStrip
End Class
