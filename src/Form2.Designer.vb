<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
		Me.LogList = New System.Windows.Forms.ListBox()
		Me.PathBox = New System.Windows.Forms.ListBox()
		Me.Load_Button = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'LogList
		'
		Me.LogList.FormattingEnabled = True
		Me.LogList.ItemHeight = 12
		Me.LogList.Location = New System.Drawing.Point(12, 12)
		Me.LogList.Name = "LogList"
		Me.LogList.ScrollAlwaysVisible = True
		Me.LogList.Size = New System.Drawing.Size(139, 184)
		Me.LogList.TabIndex = 0
		'
		'PathBox
		'
		Me.PathBox.FormattingEnabled = True
		Me.PathBox.HorizontalScrollbar = True
		Me.PathBox.ItemHeight = 12
		Me.PathBox.Location = New System.Drawing.Point(174, 12)
		Me.PathBox.Name = "PathBox"
		Me.PathBox.ScrollAlwaysVisible = True
		Me.PathBox.Size = New System.Drawing.Size(349, 184)
		Me.PathBox.TabIndex = 1
		'
		'Load_Button
		'
		Me.Load_Button.Location = New System.Drawing.Point(189, 202)
		Me.Load_Button.Name = "Load_Button"
		Me.Load_Button.Size = New System.Drawing.Size(155, 22)
		Me.Load_Button.TabIndex = 2
		Me.Load_Button.Text = "バックアップ読込(&R)"
		Me.Load_Button.UseVisualStyleBackColor = True
		'
		'Form2
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(544, 229)
		Me.Controls.Add(Me.Load_Button)
		Me.Controls.Add(Me.PathBox)
		Me.Controls.Add(Me.LogList)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Name = "Form2"
		Me.Text = "バックアップ読込"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents LogList As System.Windows.Forms.ListBox
	Friend WithEvents PathBox As System.Windows.Forms.ListBox
	Friend WithEvents Load_Button As System.Windows.Forms.Button
End Class
