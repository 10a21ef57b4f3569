' Previews the order picked on the main form, as PrintDoc1 prints it.
Public Class viewform
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintPreviewControl1 As New PrintPreviewControl
    ' The preview takes over PrintDoc1's controller and does not give it back, so it is kept here.
    Private printerBefore As PrintController

    Public Sub New()
        Text = "View Order"
        ClientSize = New Size(850, 1000)
        StartPosition = FormStartPosition.CenterScreen
        PrintPreviewControl1.Dock = DockStyle.Fill
        Controls.Add(PrintPreviewControl1)
    End Sub

    Private Sub viewform_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            printerBefore = mainform.PrintDoc1.PrintController
            PrintPreviewControl1.Document = mainform.PrintDoc1
            PrintPreviewControl1.InvalidatePreview()
        Else
            mainform.PrintDoc1.PrintController = printerBefore
        End If
    End Sub

End Class
