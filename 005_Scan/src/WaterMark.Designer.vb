<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaterMark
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox水印内容 = New System.Windows.Forms.TextBox()
        Me.ComboBox字体 = New System.Windows.Forms.ComboBox()
        Me.ComboBox颜色 = New System.Windows.Forms.ComboBox()
        Me.NumericUpDownX = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownY = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox添加时间 = New System.Windows.Forms.CheckBox()
        Me.Button确定 = New System.Windows.Forms.Button()
        Me.Button取消 = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Text"
        '
        'TextBox水印内容
        '
        Me.TextBox水印内容.Location = New System.Drawing.Point(80, 12)
        Me.TextBox水印内容.Name = "TextBox水印内容"
        Me.TextBox水印内容.Size = New System.Drawing.Size(180, 21)
        Me.TextBox水印内容.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Font"
        '
        'ComboBox字体
        '
        Me.ComboBox字体.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox字体.Location = New System.Drawing.Point(80, 42)
        Me.ComboBox字体.Name = "ComboBox字体"
        Me.ComboBox字体.Size = New System.Drawing.Size(180, 20)
        Me.ComboBox字体.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Color"
        '
        'ComboBox颜色
        '
        Me.ComboBox颜色.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox颜色.Items.AddRange(New Object() {"Black", "Red", "Blue", "Green"})
        Me.ComboBox颜色.Location = New System.Drawing.Point(80, 72)
        Me.ComboBox颜色.Name = "ComboBox颜色"
        Me.ComboBox颜色.Size = New System.Drawing.Size(180, 20)
        Me.ComboBox颜色.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Offset X/Y"
        '
        'NumericUpDownX
        '
        Me.NumericUpDownX.Location = New System.Drawing.Point(80, 102)
        Me.NumericUpDownX.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NumericUpDownX.Name = "NumericUpDownX"
        Me.NumericUpDownX.Size = New System.Drawing.Size(85, 21)
        Me.NumericUpDownX.TabIndex = 3
        '
        'NumericUpDownY
        '
        Me.NumericUpDownY.Location = New System.Drawing.Point(175, 102)
        Me.NumericUpDownY.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NumericUpDownY.Name = "NumericUpDownY"
        Me.NumericUpDownY.Size = New System.Drawing.Size(85, 21)
        Me.NumericUpDownY.TabIndex = 4
        '
        'CheckBox添加时间
        '
        Me.CheckBox添加时间.AutoSize = True
        Me.CheckBox添加时间.Location = New System.Drawing.Point(80, 132)
        Me.CheckBox添加时间.Name = "CheckBox添加时间"
        Me.CheckBox添加时间.TabIndex = 5
        Me.CheckBox添加时间.Text = "Add Time"
        '
        'Button确定
        '
        Me.Button确定.Location = New System.Drawing.Point(80, 162)
        Me.Button确定.Name = "Button确定"
        Me.Button确定.Size = New System.Drawing.Size(85, 25)
        Me.Button确定.TabIndex = 6
        Me.Button确定.Text = "OK"
        '
        'Button取消
        '
        Me.Button取消.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button取消.Location = New System.Drawing.Point(175, 162)
        Me.Button取消.Name = "Button取消"
        Me.Button取消.Size = New System.Drawing.Size(85, 25)
        Me.Button取消.TabIndex = 7
        Me.Button取消.Text = "Cancel"
        '
        'WaterMark
        '
        Me.AcceptButton = Me.Button确定
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button取消
        Me.ClientSize = New System.Drawing.Size(275, 200)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TextBox水印内容, Me.Label2, Me.ComboBox字体, Me.Label3, Me.ComboBox颜色, Me.Label4, Me.NumericUpDownX, Me.NumericUpDownY, Me.CheckBox添加时间, Me.Button确定, Me.Button取消})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "WaterMark"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WaterMark"
        Me.TopMost = True
        CType(Me.NumericUpDownX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox水印内容 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox字体 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox颜色 As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDownX As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownY As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox添加时间 As System.Windows.Forms.CheckBox
    Friend WithEvents Button确定 As System.Windows.Forms.Button
    Friend WithEvents Button取消 As System.Windows.Forms.Button
End Class
