' A stand-in for the DotNetBarcode library, for running CaptureSaveAs under Mono.
' It has only the members that CaptureSaveAs calls, and draws the barcode through ZXing.Net.

Imports System.Drawing
Imports System.Windows.Forms
Imports ZXing

Namespace System.DotNetBarcode

    Public Class DotNetBarcode

        Public Enum Types
            QRCode = 4
        End Enum

        Private ReadOnly barcodeType As Types

        Public Sub New(ByVal type As Types)
            barcodeType = type
        End Sub

        Public Sub CopyToClipboard(ByVal text As String, ByVal width As Integer, ByVal height As Integer)
            Dim writer As New BarcodeWriter()
            writer.Format = ToFormat(barcodeType)
            writer.Options.Width = width
            writer.Options.Height = height
            writer.Options.Hints(EncodeHintType.CHARACTER_SET) = "UTF-8"
            Dim image As Bitmap = writer.Write(text)
            Clipboard.SetImage(image)
        End Sub

        Private Shared Function ToFormat(ByVal type As Types) As BarcodeFormat
            Select Case type
                Case Types.QRCode
                    Return BarcodeFormat.QR_CODE
                Case Else
                    Throw New ArgumentOutOfRangeException("type")
            End Select
        End Function

    End Class

End Namespace
