' Builds a barcode from the clipboard's current text through DotNetBarcode.CopyToClipboard, sized
' 640 by 640.
Option Explicit On
Option Strict On

Imports System.DotNetBarcode

Partial Public Class MainWindow

    Public bEnableCreateBarCode As Boolean = False

    Private Sub CopyBarcode()
        Dim barcode As New DotNetBarcode(CType(4, DotNetBarcode.Types))
        barcode.CopyToClipboard(Clipboard.GetText(), 640, 640)
    End Sub
End Class
