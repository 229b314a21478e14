' Stand-in for Internet Explorer's browser control (COM wrappers AxSHDocVw and SHDocVw), which
' this machine lacks. It renders nothing: Navigate takes the document and reports it complete,
' and ExecWB writes the command and the document on standard output.
Namespace AxSHDocVw

	Public Class DWebBrowserEvents2_DocumentCompleteEvent
		Public URL As Object

		Public Sub New(ByVal URL As Object)
			Me.URL = URL
		End Sub
	End Class

	Public Class AxWebBrowser
		Inherits Control
		Implements System.ComponentModel.ISupportInitialize

		Public Event DocumentComplete(ByVal sender As Object, ByVal e As DWebBrowserEvents2_DocumentCompleteEvent)

		Public Property OcxState As AxHost.State
		Private document As String

		Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
		End Sub

		Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
		End Sub

		Public Sub Navigate(ByVal URL As String)
			' Loads the document, which nothing renders.
			File.ReadAllBytes(URL)
			document = URL
			RaiseEvent DocumentComplete(Me, New DWebBrowserEvents2_DocumentCompleteEvent(URL))
		End Sub

		Public Sub ExecWB(ByVal cmdID As SHDocVw.OLECMDID, ByVal cmdexecopt As SHDocVw.OLECMDEXECOPT, ByRef pvaIn As Object, ByRef pvaOut As Object)
			Console.WriteLine("ExecWB " & cmdID.ToString() & " " & cmdexecopt.ToString() & ": " & document)
		End Sub
	End Class

End Namespace

Namespace SHDocVw

	Public Enum OLECMDID
		OLECMDID_PRINTPREVIEW = 7
	End Enum

	Public Enum OLECMDEXECOPT
		OLECMDEXECOPT_PROMPTUSER = 1
	End Enum

End Namespace
