<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimingShot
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDown张数 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown间隔 = New System.Windows.Forms.NumericUpDown()
        Me.Button开始 = New System.Windows.Forms.Button()
        Me.Button停止 = New System.Windows.Forms.Button()
        CType(Me.NumericUpDown张数, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown间隔, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Count"
        '
        'NumericUpDown张数
        '
        Me.NumericUpDown张数.Location = New System.Drawing.Point(110, 12)
        Me.NumericUpDown张数.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDown张数.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown张数.Name = "NumericUpDown张数"
        Me.NumericUpDown张数.Size = New System.Drawing.Size(115, 21)
        Me.NumericUpDown张数.TabIndex = 1
        Me.NumericUpDown张数.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Interval (s)"
        '
        'NumericUpDown间隔
        '
        Me.NumericUpDown间隔.Location = New System.Drawing.Point(110, 39)
        Me.NumericUpDown间隔.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.NumericUpDown间隔.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown间隔.Name = "NumericUpDown间隔"
        Me.NumericUpDown间隔.Size = New System.Drawing.Size(115, 21)
        Me.NumericUpDown间隔.TabIndex = 2
        Me.NumericUpDown间隔.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Button开始
        '
        Me.Button开始.Location = New System.Drawing.Point(60, 85)
        Me.Button开始.Name = "Button开始"
        Me.Button开始.Size = New System.Drawing.Size(80, 25)
        Me.Button开始.TabIndex = 3
        Me.Button开始.Text = "Start"
        '
        'Button停止
        '
        Me.Button停止.Enabled = False
        Me.Button停止.Location = New System.Drawing.Point(145, 85)
        Me.Button停止.Name = "Button停止"
        Me.Button停止.Size = New System.Drawing.Size(80, 25)
        Me.Button停止.TabIndex = 4
        Me.Button停止.Text = "Stop"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(12, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "0"
        Me.Label4.Visible = False
        '
        'TimingShot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(240, 120)
        Me.Controls.Add(Me.Label4)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.NumericUpDown张数, Me.Label2, Me.NumericUpDown间隔, Me.Button开始, Me.Button停止})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "TimingShot"
        Me.ShowInTaskbar = False
        Me.Text = "TimingShot"
        Me.TopMost = True
        CType(Me.NumericUpDown张数, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown间隔, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown张数 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown间隔 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button开始 As System.Windows.Forms.Button
    Friend WithEvents Button停止 As System.Windows.Forms.Button
End Class
