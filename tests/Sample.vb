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

    Public Sub Leave(ByVal box As Control)
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

End Module
