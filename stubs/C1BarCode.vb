' Stand-in for the C1BarCode control, which is not to be had here: it holds the settings the form's
' designer sets and draws Text as a Code 128 barcode through ZXing.Net.
Namespace Global.C1.Win.C1BarCode

    Public Enum CodeTypeEnum
        Code128 = 2
    End Enum

    Public Class C1BarCode
        Inherits System.Windows.Forms.PictureBox

        Public Property BarHeight As Integer = 45
        Public Property BarWide As Integer = 3
        Public Property CodeType As CodeTypeEnum = CodeTypeEnum.Code128
        Public Property ShowText As Boolean = True

        Public Function GetImage(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Image
            Dim writer As New ZXing.BarcodeWriter
            writer.Format = ZXing.BarcodeFormat.CODE_128
            writer.Options.Height = BarHeight
            writer.Options.Margin = 2
            writer.Options.PureBarcode = Not ShowText
            Dim stream As New System.IO.MemoryStream
            Using bars As System.Drawing.Bitmap = writer.Write(Text)
                bars.Save(stream, format)
            End Using
            Return System.Drawing.Image.FromStream(stream)
        End Function

    End Class

End Namespace
