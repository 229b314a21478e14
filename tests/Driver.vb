Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs Form1 as the program does, in the test output folder, which holds the shipped files.
Public Class Driver
	Implements IDisposable

	Public ReadOnly Form As Form1

	Public Sub New()
		Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
		Directory.CreateDirectory("drug_info_img")
		Form = New Form1
	End Sub

	Public Sub Open()
		Form.Show()
		Application.DoEvents()
	End Sub

	Public Function Ctl(Of T As Control)(ByVal name As String) As T
		Return DirectCast(Form.Controls(name), T)
	End Function

	Public Sub Search(ByVal text As String)
		Ctl(Of TextBox)("TextBox1").Text = text
		Ctl(Of Button)("Button1").PerformClick()
		Ctl(Of ComboBox)("ComboBox1").DroppedDown = False
	End Sub

	' Chooses a product as a user does: search, then pick it from the list.
	Public Sub Choose(ByVal name As String)
		Search(name)
		Dim combo As ComboBox = Ctl(Of ComboBox)("ComboBox1")
		combo.SelectedIndex = combo.FindStringExact(name)
		Raise(combo, "OnSelectionChangeCommitted", EventArgs.Empty)
	End Sub

	Public Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
		c.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {e})
	End Sub

	' Runs the action and hands the first other window that opens meanwhile to answer.
	Public Function OnWindow(ByVal action As Action, ByVal answer As Action(Of Form)) As Form
		Dim seen As Form = Nothing
		Using t As New Timer With {.Interval = 1}
			AddHandler t.Tick, Sub()
				For Each w As Form In Application.OpenForms
					If w IsNot Form AndAlso w.Visible Then seen = w
				Next
				If seen IsNot Nothing Then
					t.Stop()
					answer(seen)
				End If
			End Sub
			t.Start()
			action()
		End Using
		Return seen
	End Function

	<DllImport("libc")> Private Shared Function dup(ByVal fd As Integer) As Integer
	End Function
	<DllImport("libc")> Private Shared Function dup2(ByVal fd As Integer, ByVal fd2 As Integer) As Integer
	End Function

	' Runs the action with the standard output that a started program inherits sent to a file, and
	' returns the first line written there.
	Public Shared Function ChildOutput(ByVal action As Action) As String
		Dim log As String = Path.GetTempFileName()
		Dim saved As Integer = dup(1)
		Using fs As New FileStream(log, FileMode.Create)
			dup2(fs.SafeFileHandle.DangerousGetHandle().ToInt32(), 1)
		End Using
		Try
			action()
			Dim text As String = ""
			For i As Integer = 1 To 100
				text = File.ReadAllText(log)
				If text.Contains(vbLf) Then Exit For
				Threading.Thread.Sleep(100)
			Next
			Return text
		Finally
			dup2(saved, 1)
			File.Delete(log)
		End Try
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		Form.Close()
		Form.Dispose()
	End Sub

End Class
