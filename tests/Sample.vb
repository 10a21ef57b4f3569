<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test starts the program on its own copy of the sample data, as the README's start does.
Module Sample

    Public Function CopyData() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "xmlToInv-" & Guid.NewGuid().ToString("N"))
        My.Computer.FileSystem.CopyDirectory(IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "..", "..", "..", "..", "data"), folder)
        ChDir(folder)
        tagCompany = 0
        custendi = 0
        LoadNetPath("Northwind")
        Return folder
    End Function

    ' The start as a user makes it, on the program's own main form, past this tax year's first-start
    ' message.
    Public Function Start() As mainform
        CopyData()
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
