Imports System.Text

' One test for each thing a user does, then the rules that the compare rests on.
Public Class FormTests

	''' <summary>
	''' Chosen product in several tests; the compare list puts it second, after one cheaper product
	''' and before an equal and a dearer one.
	''' </summary>
	Private Const ChosenB As String = "アムロジピン錠５ｍｇ「Ｂ」"

	''' <summary>
	''' Collects one subitem column of every row in list order, so a whole column can be compared as
	''' one array.
	''' </summary>
	Private Shared Function Column(ByVal list As ListView, ByVal index As Integer) As String()
		Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(index).Text).ToArray()
	End Function

	''' <summary>
	''' Names of the QR images the form has written, sorted so the expected order does not depend on
	''' the file system.
	''' </summary>
	Private Shared Function ImageFiles() As IEnumerable(Of String)
		Return Directory.GetFiles("drug_info_img").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f)
	End Function

	<Fact>
	Public Sub Start_ShowsProgressThenEmptyMainWindow()
		Using d As New Driver
			' The progress window lives only while Form1_Load runs, so a second thread watches it.
			Dim messages As New List(Of String)
			Dim loading As Boolean = True
			Dim watcher As New Threading.Thread(Sub()
				' Volatile.Read makes the watcher see the False written after the form opens, so
				' the loop ends.
				While Threading.Volatile.Read(loading)
					' A control read from another thread, or the form list changing, can throw
					' InvalidOperationException; that pass is skipped and the next poll retries.
					Try
						For Each w As Form2 In Application.OpenForms.OfType(Of Form2)().ToArray()
							Dim text As String = w.Controls("Label1").Text
							' Each visible message is kept once, so polling the same text
							' repeatedly adds nothing.
							If w.Visible AndAlso text <> "" AndAlso Not messages.Contains(text) Then messages.Add(text)
						Next
					Catch ex As InvalidOperationException
					End Try
				End While
			End Sub)
			watcher.Start()
			d.Open()
			loading = False
			' Join makes sure the watcher has stopped adding before messages is checked.
			watcher.Join()
			Assert.NotEmpty(messages)
			Assert.All(messages, Sub(m) Assert.StartsWith("データ読み込み中 …", m))
			Assert.Empty(Application.OpenForms.OfType(Of Form2)())
			Assert.Equal("薬価比較", d.Form.Text)
			Assert.Equal({"情報", "コード", "品名", "単位", "薬価", "差額"}, d.Ctl(Of ListView)("ListView1").Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
			Assert.Equal(0, d.Ctl(Of ComboBox)("ComboBox1").Items.Count)
			' FileInfo.Length throws for a missing file, so the report must already exist, and be
			' empty, before any product is chosen.
			Assert.Equal(0, New FileInfo("drug_info.html").Length)
		End Using
	End Sub

	<Fact>
	Public Sub Search_DropsDownTheNamesThatContainTheText()
		Using d As New Driver
			d.Open()
			Dim box As TextBox = d.Ctl(Of TextBox)("TextBox1")
			box.Text = "前の語"
			Driver.Raise(box, "OnEnter", EventArgs.Empty)
			Assert.Equal("", box.Text)
			' Enter in the box is swallowed and moves focus to the search button.
			Dim enter As New KeyPressEventArgs(ControlChars.Cr)
			Driver.Raise(box, "OnKeyPress", enter)
			Assert.True(enter.Handled)
			Assert.Same(d.Ctl(Of Button)("Button1"), d.Form.ActiveControl)

			box.Text = "アムロ"
			d.Ctl(Of Button)("Button1").PerformClick()
			Dim combo As ComboBox = d.Ctl(Of ComboBox)("ComboBox1")
			Assert.True(combo.DroppedDown)
			combo.DroppedDown = False
			Assert.Equal({"アムロジピン錠５ｍｇ「Ａ」", ChosenB, "アムロジピン錠５ｍｇ「Ｃ」", "アムロジピンＯＤ錠５ｍｇ「Ｄ」"}, combo.Items.Cast(Of Object)().Select(Function(i) combo.GetItemText(i)))
		End Using
	End Sub

	<Fact>
	Public Sub Search_EmptyTextShowsNoneAndQuoteIsLiteral()
		Using d As New Driver
			d.Open()
			Dim combo As ComboBox = d.Ctl(Of ComboBox)("ComboBox1")
			d.Search("錠")
			' Eight shipped names contain this character; an empty search lists none rather than
			' all, and a quote is matched as a plain character, finding nothing.
			Assert.Equal(8, combo.Items.Count)
			d.Search("")
			Assert.Equal(0, combo.Items.Count)
			d.Search("「Ａ'")
			Assert.Equal(0, combo.Items.Count)
		End Using
	End Sub

	<Fact>
	Public Sub Compare_ListsSameIngredientCheapestFirst()
		Using d As New Driver
			d.Open()
			d.Choose(ChosenB)
			Dim list As ListView = d.Ctl(Of ListView)("ListView1")
			Assert.Equal({"アムロジピン錠５ｍｇ「Ａ」", ChosenB, "アムロジピン錠５ｍｇ「Ｃ」", "アムロジピンＯＤ錠５ｍｇ「Ｄ」"}, Column(list, 2))
			Assert.Equal({"1錠あたり", "1錠あたり", "1錠あたり", "1錠あたり"}, Column(list, 3))
			Assert.Equal({"10円10銭", "15円20銭", "15円20銭", "24円70銭"}, Column(list, 4))
			' Differences are taken from the chosen 15円20銭: 10円10銭 − 15円20銭 gives －5円10銭, 24円70銭 −
			' 15円20銭 gives ＋9円50銭, and an equal price gives ±0.
			Assert.Equal({"－5円10銭", "±0", "±0", "＋9円50銭"}, Column(list, 5))
			' Only the cheaper row keeps its normal colour; the chosen row and every row priced at
			' or above it are gray.
			Assert.Equal({False, True, True, True}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.ForeColor = Drawing.Color.Gray))
			Assert.Equal({1}, list.SelectedIndices.Cast(Of Integer)())
			Assert.Equal("【" + ChosenB + "】と同じ成分・薬効の医薬品　検索結果::4件", d.Ctl(Of Label)("Label1").Text)
			Assert.Equal(4, list.SmallImageList.Images.Count)
			' One GIF is written per listed row, named by the row's code.
			Assert.Equal({"620000101.gif", "620000102.gif", "620000103.gif", "620000104.gif"}, ImageFiles())
		End Using
	End Sub

	<Fact>
	Public Sub Compare_ShowsOnlyTheYenAndSenPartsThatAreNotZero()
		Using d As New Driver
			d.Open()
			Dim list As ListView = d.Ctl(Of ListView)("ListView1")
			d.Choose("ファモチジン錠２０ｍｇ「Ａ」")
			' A zero sen part is left out, so 10.00 shows as 10円 and a difference of 1.00 as ＋1円.
			Assert.Equal({"10円", "11円"}, Column(list, 4))
			Assert.Equal({"±0", "＋1円"}, Column(list, 5))
			d.Choose("ロキソプロフェンＮａ錠６０ｍｇ「Ｂ」")
			' A zero yen part is left out too, so −0.30 shows as －30銭.
			Assert.Equal({"－30銭", "±0"}, Column(list, 5))
		End Using
	End Sub

	<Fact>
	Public Sub Report_HoldsTheChosenNameAndEachRow()
		Using d As New Driver
			d.Open()
			d.Choose(ChosenB)
			' The report is written in code page 932, so it must be read back in that encoding.
			Dim html As String = File.ReadAllText("drug_info.html", Encoding.GetEncoding(932))
			Assert.Contains("【" + ChosenB + "】", html)
			For Each row As ListViewItem In d.Ctl(Of ListView)("ListView1").Items
				Assert.Contains("<td>" + row.SubItems(2).Text + "</td>", html)
				' Price and difference cells are matched from the closing ">" because their
				' opening tag may carry attributes.
				Assert.Contains(">" + row.SubItems(4).Text + "</td>", html)
				Assert.Contains(">" + row.SubItems(5).Text + "</td>", html)
			Next
		End Using
	End Sub

	<Fact>
	Public Sub PrintPreview_AsksForThePreviewOfTheReport()
		Using d As New Driver, output As New StringWriter
			d.Open()
			d.Choose(ChosenB)
			Dim saved As TextWriter = Console.Out
			Console.SetOut(output)
			Try
				' The browser stub writes the ExecWB command and the document path to standard
				' output, which is captured here.
				d.Ctl(Of Button)("Button2").PerformClick()
			Finally
				Console.SetOut(saved)
			End Try
			Assert.Equal("ExecWB OLECMDID_PRINTPREVIEW OLECMDEXECOPT_PROMPTUSER: " + Directory.GetCurrentDirectory() + "\drug_info.html", output.ToString().Trim())
		End Using
	End Sub

	<Fact>
	Public Sub InformationPage_OpensTheRowAddressAfterYes()
		Using d As New Driver
			d.Open()
			d.Choose(ChosenB)
			Dim asked As Form = Nothing
			' The double-click asks first; answering Yes closes that dialog, and the browser
			' started next writes its argument to the redirected output.
			Dim opened As String = Driver.ChildOutput(Sub() asked = d.OnWindow(Sub() Driver.Raise(d.Ctl(Of ListView)("ListView1"), "OnDoubleClick", EventArgs.Empty), Sub(w) w.DialogResult = DialogResult.Yes))
			Assert.Equal("個別情報を表示しますか？", asked.Text)
			Assert.Equal("IExplore: open http://202.214.127.149/yakuzai/cgi/YKI041?price_id=2171022F1020", opened.Trim())
		End Using
	End Sub

	<Fact>
	Public Sub OperationDemo_OpensTheHelpPage()
		Using d As New Driver
			d.Open()
			Dim opened As String = Driver.ChildOutput(Sub() d.Ctl(Of Button)("Button4").PerformClick())
			Assert.Equal("IExplore: open " + Directory.GetCurrentDirectory() + "\drug_info_help.html", opened.Trim())
		End Using
	End Sub

	<Fact>
	Public Sub Explanation_OpensForm3AsADialogThatCloses()
		Using d As New Driver
			d.Open()
			Dim modal As Boolean
			Dim dialog As Form = d.OnWindow(Sub() d.Ctl(Of Button)("Button5").PerformClick(), Sub(w)
				modal = w.Modal
				' Modal is read before the dialog's Button1 closes it.
				DirectCast(w.Controls("Button1"), Button).PerformClick()
			End Sub)
			Assert.IsType(Of Form3)(dialog)
			Assert.True(modal)
			Assert.Empty(Application.OpenForms.OfType(Of Form3)())
		End Using
	End Sub

	<Fact>
	Public Sub Quit_ClosesAndDeletesTheQrImages()
		Using d As New Driver
			d.Open()
			d.Choose(ChosenB)
			d.Choose("ロキソプロフェンＮａ錠６０ｍｇ「Ａ」")
			' Choosing another product replaces the earlier images, so only the two new rows'
			' files remain.
			Assert.Equal({"620000201.gif", "620000202.gif"}, ImageFiles())
			d.Ctl(Of Button)("Button3").PerformClick()
			Assert.True(d.Form.IsDisposed)
			Assert.Empty(Directory.GetFiles("drug_info_img"))
		End Using
	End Sub

End Class
