' Stand-in for the Jet text driver behind System.Data.OleDb, which Mono does not implement and
' which is a Windows DLL. Fill runs a query of the form SELECT F3, CDbl([f12]) AS F12sb, ... FROM
' y.csv on a comma-delimited file with no header line (HDR=No) in the connection's Data Source
' folder, read in code page 932 as the published price master is written.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Public Class OleDbConnection
	Public Property ConnectionString As String

	Public Sub Close()
	End Sub
End Class

Public Class OleDbCommand
	Public Property CommandText As String
	Public Property Connection As OleDbConnection
End Class

Public Class OleDbDataAdapter
	Public Property SelectCommand As OleDbCommand

	' Adds a table of the query's result to the DataSet and returns the number of rows.
	Public Function Fill(ByVal dataSet As DataSet) As Integer
		Dim query As Match = Regex.Match(SelectCommand.CommandText, "^\s*SELECT\s+(.+?)\s+FROM\s+\[?([^\]]+?)\]?\s*$", RegexOptions.IgnoreCase)
		If Not query.Success Then Throw New ArgumentException("Unsupported query: " & SelectCommand.CommandText)
		Dim folder As String = Regex.Match(SelectCommand.Connection.ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
		Dim table As DataTable = dataSet.Tables.Add()
		Dim fields As New List(Of Integer)
		' With HDR=No the fields are F1, F2, …; an item is a field, or CDbl(field) AS name.
		For Each item As String In query.Groups(1).Value.Split(","c)
			Dim part As Match = Regex.Match(item.Trim(), "^(CDbl\(\s*)?\[?(F(\d+))\]?(?:\s*\)\s+AS\s+\[?(\w+)\]?)?$", RegexOptions.IgnoreCase)
			If Not part.Success OrElse part.Groups(1).Success <> part.Groups(4).Success Then Throw New ArgumentException("Unsupported select item: " & item)
			fields.Add(CInt(part.Groups(3).Value) - 1)
			If part.Groups(1).Success Then
				table.Columns.Add(part.Groups(4).Value, GetType(Double))
			Else
				table.Columns.Add(part.Groups(2).Value, GetType(String))
			End If
		Next
		Using parser As New FileIO.TextFieldParser(Path.Combine(folder.TrimEnd("\"c, "/"c), query.Groups(2).Value), Encoding.GetEncoding(932))
			parser.SetDelimiters(",")
			parser.HasFieldsEnclosedInQuotes = True
			While Not parser.EndOfData
				Dim values As String() = parser.ReadFields()
				Dim row As DataRow = table.NewRow()
				For i As Integer = 0 To fields.Count - 1
					If fields(i) < values.Length AndAlso values(fields(i)) <> "" Then
						row(i) = If(table.Columns(i).DataType Is GetType(Double), CObj(Double.Parse(values(fields(i)), CultureInfo.InvariantCulture)), values(fields(i)))
					End If
				Next
				table.Rows.Add(row)
			End While
		End Using
		Return table.Rows.Count
	End Function
End Class
