' Stand-in for the outside QR encoder QR_Encode_Class, which no registry serves: EncodeData
' writes the QR code of the text as a GIF, the encoding done by the QRCoder package.
Imports System.Drawing.Imaging
Imports QRCoder

Namespace QR_Encode_Class

	Public Class QR_Encode

		' The caller shows no meaning for the arguments other than the text and the path.
		Public Sub EncodeData(ByVal arg1 As Object, ByVal arg2 As Object, ByVal arg3 As Object, ByVal arg4 As Object, ByVal arg5 As Object, _
				ByVal text As String, ByVal path As String, ByVal arg8 As Object, ByVal arg9 As Object, ByVal arg10 As Object)
			Using generator As New QRCodeGenerator, data As QRCodeData = generator.CreateQrCode(text, QRCodeGenerator.ECCLevel.L), _
					bmp As Bitmap = New QRCode(data).GetGraphic(1), fs As New FileStream(path, FileMode.Create)
				' A managed stream, so that MONO_IOMAP maps a backslash in the path.
				bmp.Save(fs, ImageFormat.Gif)
			End Using
		End Sub

	End Class

End Namespace
