<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
	Inherits System.Windows.Forms.Form

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディターを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.MSGBox = New System.Windows.Forms.TextBox()
		Me.StartButton = New System.Windows.Forms.Button()
		Me.EndButton = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'MSGBox
		'
		Me.MSGBox.BackColor = System.Drawing.SystemColors.Window
		Me.MSGBox.Location = New System.Drawing.Point(12, 63)
		Me.MSGBox.Multiline = True
		Me.MSGBox.Name = "MSGBox"
		Me.MSGBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.MSGBox.Size = New System.Drawing.Size(268, 158)
		Me.MSGBox.TabIndex = 0
		Me.MSGBox.WordWrap = False
		'
		'StartButton
		'
		Me.StartButton.Location = New System.Drawing.Point(12, 227)
		Me.StartButton.Name = "StartButton"
		Me.StartButton.Size = New System.Drawing.Size(70, 27)
		Me.StartButton.TabIndex = 1
		Me.StartButton.Text = "開始"
		Me.StartButton.UseVisualStyleBackColor = True
		'
		'EndButton
		'
		Me.EndButton.Location = New System.Drawing.Point(210, 227)
		Me.EndButton.Name = "EndButton"
		Me.EndButton.Size = New System.Drawing.Size(70, 27)
		Me.EndButton.TabIndex = 2
		Me.EndButton.Text = "終了"
		Me.EndButton.UseVisualStyleBackColor = True
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Font = New System.Drawing.Font("HG創英ﾌﾟﾚｾﾞﾝｽEB", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Brown
		Me.Label1.Location = New System.Drawing.Point(6, 14)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(147, 33)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = "名刺作成"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(244, 32)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(36, 12)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "デモ版"
		'
		'MainForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.ClientSize = New System.Drawing.Size(292, 266)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.EndButton)
		Me.Controls.Add(Me.StartButton)
		Me.Controls.Add(Me.MSGBox)
		Me.Name = "MainForm"
		Me.Text = "BCardMade"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents MSGBox As System.Windows.Forms.TextBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents EndButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
