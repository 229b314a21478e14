Partial Class Form1
	Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents ListView1 As System.Windows.Forms.ListView
	Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents Button3 As System.Windows.Forms.Button
	Friend WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents Button4 As System.Windows.Forms.Button
	Friend WithEvents Button5 As System.Windows.Forms.Button
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
		Me.Button1 = New System.Windows.Forms.Button
		Me.TextBox1 = New System.Windows.Forms.TextBox
		Me.ListView1 = New System.Windows.Forms.ListView
		Me.ComboBox1 = New System.Windows.Forms.ComboBox
		Me.Button2 = New System.Windows.Forms.Button
		Me.Button3 = New System.Windows.Forms.Button
		Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser
		Me.Label1 = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Button4 = New System.Windows.Forms.Button
		Me.Button5 = New System.Windows.Forms.Button
		CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(112, 8)
		Me.Button1.Name = "Button1"
		Me.Button1.TabIndex = 1
		Me.Button1.Text = "検索(&S)"
		Me.ToolTip1.SetToolTip(Me.Button1, "検索を実行します。")
		'
		'TextBox1
		'
		Me.TextBox1.AutoSize = False
		Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.Katakana
		Me.TextBox1.Location = New System.Drawing.Point(8, 8)
		Me.TextBox1.Name = "TextBox1"
		Me.TextBox1.Size = New System.Drawing.Size(96, 16)
		Me.TextBox1.TabIndex = 0
		Me.TextBox1.Text = ""
		Me.ToolTip1.SetToolTip(Me.TextBox1, "文字を入力してください。")
		'
		'ListView1
		'
		Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.ListView1.Location = New System.Drawing.Point(0, 48)
		Me.ListView1.Name = "ListView1"
		Me.ListView1.Size = New System.Drawing.Size(632, 456)
		Me.ListView1.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.ListView1, "ダブルクリックで個別情報を表示します。")
		'
		'ComboBox1
		'
		Me.ComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox1.Location = New System.Drawing.Point(200, 8)
		Me.ComboBox1.Name = "ComboBox1"
		Me.ComboBox1.Size = New System.Drawing.Size(432, 20)
		Me.ComboBox1.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.ComboBox1, "医薬品を選択してください。")
		'
		'Button2
		'
		Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Button2.Location = New System.Drawing.Point(440, 512)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(104, 23)
		Me.Button2.TabIndex = 4
		Me.Button2.Text = "印刷プレビュー(&P)"
		Me.ToolTip1.SetToolTip(Me.Button2, "印刷プレビューを表示します。")
		'
		'Button3
		'
		Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Button3.Location = New System.Drawing.Point(552, 512)
		Me.Button3.Name = "Button3"
		Me.Button3.TabIndex = 6
		Me.Button3.Text = "終了(&Q)"
		Me.ToolTip1.SetToolTip(Me.Button3, "【薬価比較】を終了します。")
		'
		'AxWebBrowser1
		'
		Me.AxWebBrowser1.Enabled = True
		Me.AxWebBrowser1.Location = New System.Drawing.Point(16, 96)
		Me.AxWebBrowser1.OcxState = CType(resources.GetObject("AxWebBrowser1.OcxState"), System.Windows.Forms.AxHost.State)
		Me.AxWebBrowser1.Size = New System.Drawing.Size(300, 150)
		Me.AxWebBrowser1.TabIndex = 7
		Me.AxWebBrowser1.TabStop = False
		'
		'Label1
		'
		Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.Location = New System.Drawing.Point(0, 32)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(632, 16)
		Me.Label1.TabIndex = 8
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Button4
		'
		Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Button4.Location = New System.Drawing.Point(8, 512)
		Me.Button4.Name = "Button4"
		Me.Button4.Size = New System.Drawing.Size(80, 23)
		Me.Button4.TabIndex = 9
		Me.Button4.Text = "操作デモ(&H)"
		Me.ToolTip1.SetToolTip(Me.Button4, "操作のデモンストレーションを表示します。")
		'
		'Button5
		'
		Me.Button5.Location = New System.Drawing.Point(96, 512)
		Me.Button5.Name = "Button5"
		Me.Button5.TabIndex = 10
		Me.Button5.Text = "説明(&R)"
		Me.ToolTip1.SetToolTip(Me.Button5, "薬価比較の説明")
		'
		'Form1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.ClientSize = New System.Drawing.Size(632, 542)
		Me.Controls.Add(Me.Button5)
		Me.Controls.Add(Me.Button4)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Button3)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.TextBox1)
		Me.Controls.Add(Me.ComboBox1)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.ListView1)
		Me.Controls.Add(Me.AxWebBrowser1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "Form1"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "薬価比較"
		CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
