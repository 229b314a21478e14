Partial Class Form3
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

	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.Button1 = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(16, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(408, 128)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "薬価比較は、薬価マスター（y.csv）から選んだ医薬品と同じ成分・薬効の医薬品を、薬価の安い順に一覧にします。" + vbCrLf + vbCrLf + _
			"１．品名の一部を入力して［検索］を押します。" + vbCrLf + _
			"２．一覧から医薬品を選ぶと、同じ成分・薬効の医薬品が薬価と差額（－ 安い、＋ 高い、±0 同じ）とともに表示されます。" + vbCrLf + _
			"３．行をダブルクリックすると、その医薬品の情報ページをブラウザーで開きます。ＱＲコードも同じページを指します。" + vbCrLf + _
			"４．［印刷プレビュー］で一覧を印刷できます。［操作デモ］は操作の手順を表示します。"
		'
		'Button1
		'
		Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Button1.Location = New System.Drawing.Point(344, 152)
		Me.Button1.Name = "Button1"
		Me.Button1.TabIndex = 0
		Me.Button1.Text = "閉じる(&C)"
		'
		'Form3
		'
		Me.AcceptButton = Me.Button1
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.CancelButton = Me.Button1
		Me.ClientSize = New System.Drawing.Size(440, 184)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Form3"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "薬価比較の説明"
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
