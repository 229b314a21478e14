' Looks up a drug in a delimited text file and lists every entry whose F32 code shares its first
' nine characters, sorted by the numeric F12 value. Each entry gets a generated QR picture, its
' price, and its price difference from the chosen drug. Form1_Load reads the file twice into
' separate datasets: one is filtered by the typed search word for the combo box, the other is
' filtered for the list, so neither filter disturbs the other. Committing a combo choice runs
' ListRow_Add, which rebuilds the image folder, image list and ListView rows in step and writes
' the same rows through an XSL sheet to drug_info.html. The print button loads that page into the
' embedded browser, whose load completion opens print preview.
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing
Imports SHDocVw
Imports System.ComponentModel
Imports System.Text
Imports System.Xml
Imports System.Xml.Xsl
Public Class Form1

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	' リスト列作成
	Private cQR, cId, cName, cTan, cMoney, cdiff As ColumnHeader
	Private Sub ListV_Add()

		' Columns are added in the order ListRow_Add adds sub-items: item text (F32 code, with
		' picture), F3, F5, unit text, price text, difference text.
		Me.ListView1.View = System.Windows.Forms.View.Details
		Me.ListView1.LabelEdit = False
		Me.ListView1.AllowColumnReorder = False
		Me.ListView1.FullRowSelect = True
		Me.ListView1.GridLines = True
		Me.ListView1.HideSelection = False

		cQR = New ColumnHeader
		cId = New ColumnHeader
		cName = New ColumnHeader
		cTan = New ColumnHeader
		cMoney = New ColumnHeader
		cdiff = New ColumnHeader

		With cQR
			.Text = "情報"
			.TextAlign = HorizontalAlignment.Left
		End With
		With cId
			.Text = "コード"
			.TextAlign = HorizontalAlignment.Left
		End With
		With cName
			.Text = "品名"
			.TextAlign = HorizontalAlignment.Left
		End With
		With cTan
			.Text = "単位"
			.TextAlign = HorizontalAlignment.Left
		End With
		With cMoney
			.Text = "薬価"
			.TextAlign = HorizontalAlignment.Left
		End With
		With cdiff
			.Text = "差額"
			.TextAlign = HorizontalAlignment.Left
		End With

		Me.ListView1.Columns.AddRange(New ColumnHeader() {cQR, cId, cName, cTan, cMoney, cdiff})

	End Sub

	''' <summary>
	''' myDs0/myDv0 back the combo box and myDs1/myDv1 back the list, so each view keeps its own
	''' RowFilter and Sort.
	''' </summary>
	Private myDs0 As New DataSet
	Private myDv0 As New DataView
	Private myDs1 As New DataSet
	Private myDv1 As New DataView
	Private Sub Form1_Load(ByVal sender As System.Object, _
				ByVal e As System.EventArgs) Handles MyBase.Load

		' The progress form is refreshed through DoEvents between load steps, since the load runs
		' on the UI thread.
		Dim WF As Form2
		WF = New Form2
		WF.Show()
		WF.Refresh()

		' Every later path is built on the working directory captured here; the image path in
		' ListRow_Add is relative and relies on it being unchanged.
		exePath = Directory.GetCurrentDirectory()
		'-------------------------------------------
		' This leaves an empty report to open if printing is chosen before any search.
		File.Create(exePath + "\drug_info.html").Close()

		'-------------------------------------------
		Dim myCon As New OleDbConnection
		Dim myDa As New OleDbDataAdapter
		Dim myCom As New OleDbCommand

		' The data source is the folder and the table is the file named in the query. HDR=No makes
		' the provider name columns F1, F2, … by position, so F32 is the 32nd field.
		myCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + exePath + "\;Extended Properties=" + ControlChars.Quote + "text;HDR=No;FMT=Delimited" + ControlChars.Quote

		With myCom
			' F12 is also returned as a Double under F12sb so sorting is numeric; SelectedItem(3)
			' and getD(3) read this column by position.
			.CommandText = "SELECT F3, F5, F10, CDbl([f12]) AS F12sb, F32 FROM y.csv"
			.Connection = myCon
		End With

		'抽出実行
		myDa.SelectCommand = myCom
		myDa.Fill(myDs0)

		'ドロップダウンリスト用
		myDv0 = myDs0.Tables(0).DefaultView
		WF.ProgressMsg = "データ読み込み中 …"
		System.Windows.Forms.Application.DoEvents()
		With ComboBox1
			.DataSource = myDv0
			WF.ProgressMsg = "データ読み込み中 … …"
			System.Windows.Forms.Application.DoEvents()

			' The name is shown while the F32 code is the value that ListRow_Add truncates to find
			' related entries.
			.DisplayMember = "F5"
			.ValueMember = "F32"
		End With
		WF.ProgressMsg = "データ読み込み中 … … …"
		System.Windows.Forms.Application.DoEvents()

		'表示行制御用
		myDv0.RowFilter = "False"
		'ListView用
		myDa.Fill(myDs1)
		' A second Fill of the same adapter gives an independent table for the list.
		myDv1 = myDs1.Tables(0).DefaultView

		myCon.Close()
		WF.ProgressMsg = "データ読み込み中 … … … …"
		System.Windows.Forms.Application.DoEvents()

		' リスト列作成
		ListV_Add()
		' Pictures added later are shown at this size in the first column.
		imgL.ImageSize = New System.Drawing.Size(41, 41)
		ListView1.SmallImageList = imgL
		WF.ProgressMsg = "データ読み込み中 … … … … …"
		System.Windows.Forms.Application.DoEvents()
		WF.Close()
		WF.Dispose()
		Me.Activate()

	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Dim Strword As String
		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

		Strword = TextBox1.Text
		' An empty word hides every entry, matching the state after loading.
		If Strword = "" Then
			myDv0.RowFilter = "False"
		Else
			' Quotes are doubled for the filter literal, e.g. a'b becomes F5 Like '%a''b%'; the
			' dropdown then opens on the matches.
			myDv0.RowFilter = "F5 Like '%" + Strword.Replace("'", "''") + "%'"
			ComboBox1.Focus()
			ComboBox1.DroppedDown = True
		End If

		System.Windows.Forms.Cursor.Current = Cursors.Default

	End Sub

	' 薬価の差額
	Private Function Diff_Add(ByVal i As Integer, ByVal douS As Single) As String
		Dim dfSign As String '符号
		Dim dfDouE As Single '差額
		Dim dfAtaS As Integer '円
		Dim dfAtaC As Integer '銭
		Dim dfAtaE As String '円
		Dim dfAtaEn As String '銭

		' SelectedItem is the chosen drug's row; index 3 is F12sb. Chosen 12.30 and listed 10.05
		' gives 2.25, shown as －2円25銭 (cheaper); listed 12.80 gives -0.50, shown greyed as ＋50銭;
		' equal prices show greyed ±0.
		dfDouE = CSng(ComboBox1.SelectedItem(3)) - douS
		' Rounding through two-decimal text limits float noise before the sen part is split off.
		dfDouE = Format(dfDouE, "0.00")
		If dfDouE < 0 Then
			dfSign = "＋"
			Me.ListView1.Items(i).ForeColor = Color.Gray
		ElseIf dfDouE > 0 Then
			dfSign = "－"
		Else
			dfSign = "±0"
			Me.ListView1.Items(i).ForeColor = Color.Gray
		End If
		dfDouE = Math.Abs(dfDouE)
		' Fix truncates toward zero; the remainder times 100 is rounded by CInt into sen.
		dfAtaS = Fix(dfDouE) '円単位
		dfAtaC = CInt(Math.Abs((dfDouE - dfAtaS) * 100)) '銭単位

		If dfAtaS = 0 Then
			dfAtaE = ""
		Else
			dfAtaE = dfAtaS.ToString + "円"
		End If
		If dfAtaC = 0 Then
			dfAtaEn = ""
		Else
			dfAtaEn = dfAtaC.ToString + "銭"
		End If

		Return dfSign + dfAtaE + dfAtaEn

	End Function

	' 薬価金額
	Private Function Money_Add(ByVal douS As Single) As String
		Dim dfAtaS As Integer '円
		Dim dfAtaC As Integer '銭
		Dim dfAtaE As String '円
		Dim dfAtaEn As String '銭

		' Example: 123.4 gives 123円40銭, 0.75 gives 75銭, and 0 gives an empty string.
		dfAtaS = Fix(douS) '円単位
		dfAtaC = CInt((douS - dfAtaS) * 100) '銭単位

		If dfAtaS = 0 Then
			dfAtaE = ""
		Else
			dfAtaE = dfAtaS.ToString + "円"
		End If
		If dfAtaC = 0 Then
			dfAtaEn = ""
		Else
			dfAtaEn = dfAtaC.ToString + "銭"
		End If

		Return dfAtaE + dfAtaEn

	End Function

	' ＱＲコードファイル作成
	Private Sub File_Add(ByVal fCode As String, ByVal fPath As String)
		Try
			' ＱＲコード作成
			Dim newQR As QR_Encode_Class.QR_Encode = New QR_Encode_Class.QR_Encode
			' The picture encodes the per-entry info page address built from the F32 code, the
			' same address the double-click handler opens.
			Dim geturl As String = "http://202.214.127.149/yakuzai/cgi/YKI041?price_id=" + fCode
			newQR.EncodeData(1, 0, False, 1, 1, geturl, fPath, True, 1, 1)
		Catch ex As Exception
			Console.WriteLine(ex.Message)
			' The list can't be built without the picture, so ListRow_Add reports it.
			Throw
		End Try

	End Sub

	' ＱＲコード画像の読み込み
	Private imgL As New ImageList
	''' <summary>
	''' Pictures must be added in ListView row order, because each row's image index equals its
	''' position.
	''' </summary>
	Private Sub ImgL_Add(ByVal fPath As String)
		Dim fileS As FileStream = New FileStream(fPath, FileMode.Open, FileAccess.Read)
		imgL.Images.Add(Image.FromStream(fileS))
		fileS.Close()
	End Sub

	' 個別情報ページのＵＲＬをブラウザーで開く
	Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick

		Try

			Dim itemS As ListViewItem
			Dim InfURL As String
			Dim InfMsg As String
			' Only the last item in the selection survives the loop; SubItems(0) is the F32 code
			' and SubItems(2) the name.
			For Each itemS In ListView1.SelectedItems
				InfURL = "http://202.214.127.149/yakuzai/cgi/YKI041?price_id=" + itemS.SubItems(0).Text
				InfMsg = itemS.SubItems(2).Text
			Next

			If MsgBox(InfMsg + "の情報を表示しますか？" + vbCr + vbCr + _
			InfURL + vbCr + vbCr + "にアクセスします。" + vbCr + vbCr + vbCr + _
			"＊医薬品名が一般名で表示される場合があります。", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "個別情報を表示しますか？") = MsgBoxResult.Yes Then
				hPsinfo(InfURL)
			End If

		Catch ex As Exception
			Console.WriteLine(ex.Message)
		End Try

	End Sub

	Private Sub hPsinfo(ByVal strRf1 As String)

		Dim myData As New ProcessStartInfo
		' Opens the page in a separate browser process, not the embedded control; also used for
		' the local help file.
		myData.FileName = "IExplore.exe"
		' Quoted, so that Mono, which splits the arguments as a shell does, keeps a backslash.
		myData.Arguments = ControlChars.Quote + strRf1 + ControlChars.Quote
		myData.WindowStyle = ProcessWindowStyle.Normal

		Process.Start(myData)

	End Sub

	' Enterキーの次の動作
	Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
		' Enter only moves focus to the search button; Handled stops the key from reaching the
		' text box.
		If e.KeyChar = ControlChars.Cr Then
			e.Handled = True
			Button1.Focus()
		End If
	End Sub

	' リスト行作成
	Private exePath As String
	''' <summary>
	''' Runs on each committed combo choice. Any failure, including a rethrown QR error, lands in
	''' the catch, which empties the list and the report.
	''' </summary>
	Private Sub ListRow_Add()

		Try

			System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

			' ＱＲコード画像の削除
			File_Del()

			'-------------------------------------------
			Dim strcodeSl As String
			' SelectedValue is the F32 code; a value shorter than nine characters makes Substring
			' throw.
			strcodeSl = ComboBox1.SelectedValue
			strcodeSl = strcodeSl.Substring(0, 9)
			myDv1.RowFilter = "F32 Like '" + strcodeSl + "%'"
			' Ascending numeric order by price.
			myDv1.Sort = "F12sb"
			ListView1.Items.Clear()
			imgL.Images.Clear()

			'-------------------------------------------
			Dim myDs_sb As New DataSet("drug_info")
			' Table and column names become the XML element names the XSL sheet reads; f12sb here
			' holds the difference text, not the number.
			Dim myDt_sb0 As DataTable = myDs_sb.Tables.Add("drug_info_sb0")
			myDt_sb0.Columns.Add("f3")
			myDt_sb0.Columns.Add("f5")
			myDt_sb0.Columns.Add("f10")
			myDt_sb0.Columns.Add("f12")
			myDt_sb0.Columns.Add("f12sb")
			myDt_sb0.Columns.Add("f32")
			Dim drw_sb0 As DataRow

			'-------------------------------------------
			Dim itmS As Integer
			Dim itmP As System.Windows.Forms.ListViewItem
			Dim getD As DataRowView
			Dim fileP As String
			For Each getD In myDv1
				' Each picture is named after the entry's F3 value.
				fileP = "drug_info_img\" & getD(0) & ".gif"
				File_Add(CStr(getD(4)), fileP)
				ImgL_Add(fileP)
				' The image index is the count before the add, which is the new row's index.
				itmP = ListView1.Items.Add(CStr(getD(4)), ListView1.Items.Count)
				itmP.SubItems.Add(getD(0))
				itmP.SubItems.Add(getD(1))
				itmP.SubItems.Add("1" & getD(2) & "あたり")
				itmP.SubItems.Add(Money_Add(CSng(getD(3))))
				' Items.Count - 1 is the row just added, so Diff_Add can grey that row.
				itmP.SubItems.Add(Diff_Add(ListView1.Items.Count - 1, CSng(getD(3))))
				' Records the 1-based position of the row whose name equals the chosen name; it is
				' used minus one below.
				If getD(1) = ComboBox1.Text Then
					itmS = ListView1.Items.Count
				End If
				'-------------------------------------------
				drw_sb0 = myDt_sb0.NewRow
				drw_sb0("f3") = getD(0)
				drw_sb0("f5") = getD(1)
				drw_sb0("f10") = getD(2)
				drw_sb0("f12") = Money_Add(CSng(getD(3)))
				drw_sb0("f12sb") = Diff_Add(ListView1.Items.Count - 1, CSng(getD(3)))
				drw_sb0("f32") = getD(4)
				myDt_sb0.Rows.Add(drw_sb0)
			Next

			'-------------------------------------------
			cQR.Width = 45
			' Width 0 hides the code column; -2 sizes a column to fit its header.
			cId.Width = 0
			cName.Width = -2
			cTan.Width = -2
			cMoney.Width = -2
			cdiff.Width = -2

			With ListView1.Items.Item(itmS - 1)
				.Selected = True
				.Focused = True
			End With
			ListView1.Select()

			Label1.Text = "【" + ComboBox1.Text + "】と同じ成分・薬効の医薬品　検索結果::" + CStr(ListView1.Items.Count) + "件"

			'-------------------------------------------
			Dim getD_sb As DataRow
			' A one-row table carries the chosen name to the XSL sheet.
			Dim myDt_sb1 As DataTable = myDs_sb.Tables.Add("drug_info_sb1")
			myDt_sb1.Columns.Add("f0")
			getD_sb = myDt_sb1.NewRow
			getD_sb("f0") = ComboBox1.Text
			myDt_sb1.Rows.Add(getD_sb)

			'-------------------------------------------
			Dim xmlDc As XmlDataDocument = New XmlDataDocument(myDs_sb)
			Dim xslT As XslTransform = New XslTransform
			' XSLTを読み込む
			xslT.Load(exePath + "\drug_info.xsl")
			' XSLT処理されたXMLを書き出し
			Dim xtw As XmlTextWriter = New XmlTextWriter(exePath + "\drug_info.html" _
			, System.Text.Encoding.GetEncoding(932))
			xslT.Transform(xmlDc, Nothing, xtw, Nothing)

			'-------------------------------------------
			xtw.Close()

			System.Windows.Forms.Cursor.Current = Cursors.Default

		Catch ex As Exception
			Console.WriteLine(ex.Message)
			' No half-built list, and an empty report in place of the last search's.
			ListView1.Items.Clear()
			Label1.Text = ""
			File.Create(exePath + "\drug_info.html").Close()
			MsgBox(ex.Message, MsgBoxStyle.Exclamation, "一覧を作成できません")
		End Try

	End Sub

	Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
		' Entering the box clears the previous search word.
		TextBox1.Text = ""
	End Sub

	Private Sub ComboBox1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectionChangeCommitted
		ListRow_Add()
	End Sub

	''' <summary>
	''' Deletes every file in drug_info_img; failures such as a missing folder are only logged.
	''' </summary>
	Private Sub File_Del()
		Dim itemD As String
		Try
			For Each itemD In Directory.GetFiles(exePath + "\drug_info_img")
				File.Delete(exePath + "\drug_info_img\" + Path.GetFileName(itemD))
			Next
		Catch ex As Exception
			Console.WriteLine(ex.Message)
		End Try
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		' Loading the page fires DocumentComplete, which opens print preview.
		AxWebBrowser1.Navigate(exePath + "\drug_info.html")
	End Sub

	Private Sub AxWebBrowser1_DocumentComplete(ByVal sender As Object, ByVal e As _
	AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEvent) Handles AxWebBrowser1.DocumentComplete

		' Runs on every completed load in the embedded browser and prompts the user before
		' printing.
		AxWebBrowser1.ExecWB(OLECMDID.OLECMDID_PRINTPREVIEW, OLECMDEXECOPT.OLECMDEXECOPT_PROMPTUSER, 0, 0)

	End Sub

	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Me.Close()
	End Sub

	Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
		hPsinfo(exePath + "\drug_info_help.html")
	End Sub

	''' <summary>
	''' Removes the generated pictures on exit.
	''' </summary>
	Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' ＱＲコード画像の削除
		File_Del()
	End Sub

	Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
		Dim WF3 As Form3
		WF3 = New Form3
		WF3.ShowDialog()
	End Sub

End Class
