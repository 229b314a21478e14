' Stand-in for Internet Explorer (IExplore.exe), which this machine lacks: it says on standard
' output what it was asked to open, and fetches nothing.
Module IExplore

	Sub Main(ByVal args As String())
		System.Console.WriteLine("IExplore: open " & String.Join(" ", args))
	End Sub

End Module
