''' <summary>
''' A progress window whose message setter repaints its label immediately, mid-work.
''' </summary>
Public Class Form2

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	' 読み込み状況の表示
	Public Property ProgressMsg() As String
		Get
			Return Label1.Text
		End Get
		Set(ByVal Value As String)
			Label1.Text = Value
			Label1.Refresh()
		End Set
	End Property

End Class
