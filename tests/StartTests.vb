''' <summary>
''' Starts the program on fresh copies of the sample data and checks what the main form shows: its
''' title, its order list and its default option boxes, and that a missing order folder is made. The
''' list buttons are checked to select every order and to pick up new ones, and changed options are
''' checked to survive a close and a second StartHere on the same folder. The naming of tax years
''' and the size of a new year's sales file are checked as well.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsTheBusinessItsOrdersAndOptions()
        Dim form As mainform = Start()
        Assert.Contains("Northwind Trade Tools - Northwind/XML-In/", form.Text)
        Assert.Equal({"PO_4021778812.xml", "Web_W10045.xml"}, form.FileListBox.Items.Cast(Of String)())
        Assert.True(form.OptCk1.Checked)
        Assert.Equal("A", form.prefixBox.Text)
        Assert.Equal("A", Trim(form.stockfileBox.Text))
        Assert.False(form.pntCk.Checked Or form.KillCk.Checked Or form.devdockCh.Checked)
        form.Close()
    End Sub

    <Fact>
    Public Sub StartMakesTheMissingOrderFolder()
        CopyData()
        ' Start is split into CopyData and StartHere so the folder can be removed between the copy
        ' and the start.
        IO.Directory.Delete("Northwind/XML-In", True)
        Dim form As mainform = StartHere()
        Assert.True(IO.Directory.Exists("Northwind/XML-In"))
        Assert.Equal(0, form.FileListBox.Items.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub SelectAllSelectsEveryOrder()
        Dim form As mainform = Start()
        form.selectBut.PerformClick()
        Assert.Equal(2, form.FileListBox.SelectedIndices.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub RefreshListShowsNewOrdersOnly()
        Dim form As mainform = Start()
        IO.File.WriteAllText("Northwind/XML-In/PO_5.XML", "<x/>")
        IO.File.WriteAllText("Northwind/XML-In/notes.txt", "")
        form.refreshBut.PerformClick()
        ' Only .xml names of any case are listed, so notes.txt stays out, and the list sorts
        ' without regard to case.
        Assert.Equal({"PO_4021778812.xml", "PO_5.XML", "Web_W10045.xml"}, form.FileListBox.Items.Cast(Of String)())
        form.Close()
    End Sub

    <Fact>
    Public Sub ChangedOptionsShowAtTheNextStart()
        Dim form As mainform = Start()
        form.OptCk3.Checked = True
        form.prefixBox.Text = "B"
        ' Leave raises the box's Leave event through reflection, as moving out of the box would.
        Leave(form.prefixBox)
        form.stockfileBox.Text = ""
        Leave(form.stockfileBox)
        form.pntCk.Checked = True
        form.KillCk.Checked = True
        form.devdockCh.Checked = True
        form.Close()
        ' StartHere without a new copy starts again on the same folder, where the changed options
        ' were kept.
        form = StartHere()
        Assert.True(form.OptCk3.Checked)
        Assert.False(form.OptCk1.Checked)
        Assert.Equal("B", form.prefixBox.Text)
        Assert.Equal("A", Trim(form.stockfileBox.Text))
        Assert.True(form.pntCk.Checked And form.KillCk.Checked And form.devdockCh.Checked)
        form.Close()
    End Sub

    <Fact>
    Public Sub NewTaxYearMakesASalesFileSizedByTheStock()
        CopyData()
        Dim form As New mainform
        LOADpartFile("A.Pbr", partarayENDI, 448)
        form.resetsalesFile("A.Pbr", FILENAME + "2031" + ".Pbs", 0, 0, saleLn)
        ' One sales record of saleLn bytes is made for each of the 3 stock records.
        Assert.Equal(3 * saleLn, FileLen("Northwind/A2031.Pbs"))
        ReDim salefileRec0.salesmonth0(12)
        FileOpen(1, "Northwind/A2031.Pbs", OpenMode.Random, , , saleLn)
        FileGet(1, salefileRec0.salesmonth0, 3)
        FileClose(1)
        Assert.Equal("0", Trim(salefileRec0.salesmonth0(12).partsold0))
    End Sub

    <Fact>
    Public Sub TaxYearRunsJulyToJune()
        Assert.Equal("2027", taxyearof(7, 2026))
        Assert.Equal("2026", taxyearof(6, 2026))
    End Sub

End Class
