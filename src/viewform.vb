' Previews the order picked on the main form, as PrintDoc1 prints it.
Public Class viewform
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintPreviewControl1 As New PrintPreviewControl

    Public Sub New()
        Text = "View Order"
        ClientSize = New Size(850, 1000)
        StartPosition = FormStartPosition.CenterScreen
        PrintPreviewControl1.Dock = DockStyle.Fill
        Controls.Add(PrintPreviewControl1)
    End Sub

    Private Sub viewform_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            PrintPreviewControl1.Document = mainform.PrintDoc1
            PrintPreviewControl1.InvalidatePreview()
        End If
    End Sub

End Class
