' Stand-in for the VB6 compatibility library's FileListBox, which is not to be had here: a ListBox
' that lists the names of the files in Path that fit Pattern, without their folder, as on Windows.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Class FileListBox
        Inherits System.Windows.Forms.ListBox

        Private folderPath As String = ""
        Private filePattern As String = "*.*"

        Public Property Path As String
            Get
                Return folderPath
            End Get
            Set(value As String)
                folderPath = value
                Refresh()
            End Set
        End Property

        ' One or more patterns, split by ";", matched without regard to case.
        Public Property Pattern As String
            Get
                Return filePattern
            End Get
            Set(value As String)
                filePattern = value
                Refresh()
            End Set
        End Property

        Public Overrides Sub Refresh()
            Dim names As New System.Collections.Generic.List(Of String)
            Dim onePattern, fileName As String
            If folderPath <> "" AndAlso System.IO.Directory.Exists(folderPath) Then
                For Each fileName In System.IO.Directory.GetFiles(folderPath)
                    fileName = System.IO.Path.GetFileName(fileName)
                    For Each onePattern In filePattern.Split(";"c)
                        If UCase(fileName) Like UCase(Trim(onePattern)) Then names.Add(fileName) : Exit For
                    Next
                Next
            End If
            names.Sort(StringComparer.OrdinalIgnoreCase)
            ' The window repaints through Refresh too: an unchanged list keeps its selection.
            If Not names.SequenceEqual(Items.Cast(Of String)()) Then
                Items.Clear()
                Items.AddRange(names.ToArray())
            End If
            MyBase.Refresh()
        End Sub

    End Class

End Namespace
