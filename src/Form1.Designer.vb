<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PathList = New System.Windows.Forms.ListBox()
        Me.TextArea = New System.Windows.Forms.TextBox()
        Me.Backup_button = New System.Windows.Forms.Button()
        Me.loadBu_button = New System.Windows.Forms.Button()
        Me.reload_button = New System.Windows.Forms.Button()
        Me.exit_button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.resave_button = New System.Windows.Forms.Button()
        Me.del_button = New System.Windows.Forms.Button()
        Me.write_button = New System.Windows.Forms.Button()
        Me.dirview_button = New System.Windows.Forms.Button()
        Me.Fileview_button = New System.Windows.Forms.Button()
        Me.add_button = New System.Windows.Forms.Button()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.label = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenControl_label = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'PathList
        '
        Me.PathList.FormattingEnabled = True
        Me.PathList.HorizontalScrollbar = True
        Me.PathList.ItemHeight = 12
        Me.PathList.Location = New System.Drawing.Point(6, 11)
        Me.PathList.Name = "PathList"
        Me.PathList.ScrollAlwaysVisible = True
        Me.PathList.Size = New System.Drawing.Size(447, 136)
        Me.PathList.TabIndex = 0
        '
        'TextArea
        '
        Me.TextArea.Location = New System.Drawing.Point(6, 153)
        Me.TextArea.Multiline = True
        Me.TextArea.Name = "TextArea"
        Me.TextArea.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextArea.Size = New System.Drawing.Size(448, 61)
        Me.TextArea.TabIndex = 1
        '
        'Backup_button
        '
        Me.Backup_button.Location = New System.Drawing.Point(13, 281)
        Me.Backup_button.Name = "Backup_button"
        Me.Backup_button.Size = New System.Drawing.Size(102, 27)
        Me.Backup_button.TabIndex = 3
        Me.Backup_button.Text = "バックアップ(&B)"
        Me.Backup_button.UseVisualStyleBackColor = True
        '
        'loadBu_button
        '
        Me.loadBu_button.Location = New System.Drawing.Point(130, 281)
        Me.loadBu_button.Name = "loadBu_button"
        Me.loadBu_button.Size = New System.Drawing.Size(130, 27)
        Me.loadBu_button.TabIndex = 4
        Me.loadBu_button.Text = "バックアップ読込(&R)"
        Me.loadBu_button.UseVisualStyleBackColor = True
        '
        'reload_button
        '
        Me.reload_button.Location = New System.Drawing.Point(275, 281)
        Me.reload_button.Name = "reload_button"
        Me.reload_button.Size = New System.Drawing.Size(89, 27)
        Me.reload_button.TabIndex = 5
        Me.reload_button.Text = "更新(&F)"
        Me.reload_button.UseVisualStyleBackColor = True
        '
        'exit_button
        '
        Me.exit_button.Location = New System.Drawing.Point(376, 281)
        Me.exit_button.Name = "exit_button"
        Me.exit_button.Size = New System.Drawing.Size(77, 27)
        Me.exit_button.TabIndex = 6
        Me.exit_button.Text = "終了(&E)"
        Me.exit_button.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.resave_button)
        Me.GroupBox1.Controls.Add(Me.del_button)
        Me.GroupBox1.Controls.Add(Me.write_button)
        Me.GroupBox1.Controls.Add(Me.dirview_button)
        Me.GroupBox1.Controls.Add(Me.Fileview_button)
        Me.GroupBox1.Controls.Add(Me.add_button)
        Me.GroupBox1.Controls.Add(Me.PathList)
        Me.GroupBox1.Controls.Add(Me.TextArea)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(459, 274)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PATH"
        '
        'resave_button
        '
        Me.resave_button.Location = New System.Drawing.Point(231, 220)
        Me.resave_button.Name = "resave_button"
        Me.resave_button.Size = New System.Drawing.Size(105, 20)
        Me.resave_button.TabIndex = 8
        Me.resave_button.Text = "上書き(&W)"
        Me.resave_button.UseVisualStyleBackColor = True
        '
        'del_button
        '
        Me.del_button.Location = New System.Drawing.Point(120, 220)
        Me.del_button.Name = "del_button"
        Me.del_button.Size = New System.Drawing.Size(105, 20)
        Me.del_button.TabIndex = 7
        Me.del_button.Text = "削除(&D)"
        Me.del_button.UseVisualStyleBackColor = True
        '
        'write_button
        '
        Me.write_button.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.write_button.Location = New System.Drawing.Point(351, 220)
        Me.write_button.Name = "write_button"
        Me.write_button.Size = New System.Drawing.Size(98, 48)
        Me.write_button.TabIndex = 6
        Me.write_button.Text = "書き込み(&S)"
        Me.write_button.UseVisualStyleBackColor = True
        '
        'dirview_button
        '
        Me.dirview_button.Location = New System.Drawing.Point(183, 248)
        Me.dirview_button.Name = "dirview_button"
        Me.dirview_button.Size = New System.Drawing.Size(105, 20)
        Me.dirview_button.TabIndex = 5
        Me.dirview_button.Text = "フォルダ参照(&L)"
        Me.dirview_button.UseVisualStyleBackColor = True
        '
        'Fileview_button
        '
        Me.Fileview_button.Location = New System.Drawing.Point(61, 248)
        Me.Fileview_button.Name = "Fileview_button"
        Me.Fileview_button.Size = New System.Drawing.Size(104, 20)
        Me.Fileview_button.TabIndex = 4
        Me.Fileview_button.Text = "ファイル参照(&F)"
        Me.Fileview_button.UseVisualStyleBackColor = True
        '
        'add_button
        '
        Me.add_button.Location = New System.Drawing.Point(10, 220)
        Me.add_button.Name = "add_button"
        Me.add_button.Size = New System.Drawing.Size(104, 20)
        Me.add_button.TabIndex = 3
        Me.add_button.Text = "追加(&P)"
        Me.add_button.UseVisualStyleBackColor = True
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.label})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 327)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(464, 22)
        Me.StatusStrip.TabIndex = 8
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'label
        '
        Me.label.Name = "label"
        Me.label.Size = New System.Drawing.Size(0, 17)
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "フォルダーを選択して下さい。"
        '
        'OpenControl_label
        '
        Me.OpenControl_label.AutoSize = True
        Me.OpenControl_label.Location = New System.Drawing.Point(12, 311)
        Me.OpenControl_label.Name = "OpenControl_label"
        Me.OpenControl_label.Size = New System.Drawing.Size(130, 12)
        Me.OpenControl_label.TabIndex = 9
        Me.OpenControl_label.TabStop = True
        Me.OpenControl_label.Text = "システムのプロパティを開く..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(335, 311)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "PathEdit Version 1.0.2"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 349)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OpenControl_label)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.exit_button)
        Me.Controls.Add(Me.reload_button)
        Me.Controls.Add(Me.loadBu_button)
        Me.Controls.Add(Me.Backup_button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "PathEdit"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PathList As System.Windows.Forms.ListBox
    Friend WithEvents TextArea As System.Windows.Forms.TextBox
    Friend WithEvents Backup_button As System.Windows.Forms.Button
    Friend WithEvents loadBu_button As System.Windows.Forms.Button
    Friend WithEvents reload_button As System.Windows.Forms.Button
    Friend WithEvents exit_button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dirview_button As System.Windows.Forms.Button
    Friend WithEvents Fileview_button As System.Windows.Forms.Button
    Friend WithEvents add_button As System.Windows.Forms.Button
    Friend WithEvents write_button As System.Windows.Forms.Button
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents label As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents del_button As System.Windows.Forms.Button
    Friend WithEvents resave_button As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenControl_label As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
