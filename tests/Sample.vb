<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test starts the program on its own copy of the sample data, as the README's start does.
Module Sample

    Public Sub CopyData()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "xmlToInv-" & Guid.NewGuid().ToString("N"))
        My.Computer.FileSystem.CopyDirectory(IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "..", "..", "..", "..", "data"), folder)
        ChDir(folder)
        LoadNetPath("Northwind")
    End Sub

    Public Function Start() As mainform
        CopyData()
        Return StartHere()
    End Function

    ' The start as a user makes it on the data already copied, on the program's own main form, past
    ' this tax year's first-start message.
    Public Function StartHere() As mainform
        tagCompany = 0
        custendi = 0
        loaddate()
        TaxYearSet()
        LOADpartFile("A.Pbr", partarayENDI, 448)
        xmlToInv.My.MyProject.Forms.mainform = Nothing
        Dim form As mainform = xmlToInv.My.MyProject.Forms.mainform
        form.resetsalesFile("A.Pbr", FILENAME + taxyear + ".Pbs", 0, 0, saleLn)
        form.Show()
        Return form
    End Function

    ' Runs a job on this thread, and fails it when it has not ended within the seconds given.
    Public Sub Within(ByVal seconds As Integer, ByVal job As Action)
        Dim runner As Threading.Thread = Threading.Thread.CurrentThread
        Using watch As New Threading.Timer(Sub() runner.Abort(), Nothing, seconds * 1000, Threading.Timeout.Infinite)
            Try
                job()
            Catch ex As Threading.ThreadAbortException
                Threading.Thread.ResetAbort()
                Assert.Fail("The job did not end")
            End Try
        End Using
    End Sub

    Public Sub Leave(ByVal box As Control)
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

End Module
