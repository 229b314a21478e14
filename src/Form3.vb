''' <summary>
''' A window whose constructor only runs the designer's control setup.
''' </summary>
Public Class Form3

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

End Class
