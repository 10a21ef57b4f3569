Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            ' Makes mainform the form shown first when the application starts.
            Me.MainForm = Global.xmlToInv.mainform
        End Sub

    End Class

End Namespace
