' Make Invoice on each kind of order, as the button runs it.
Public Class InvoiceTests

    ''' <summary>
    ''' IndexOf gives -1 for a name not in the list, and SetSelected then throws, so a missing order
    ''' fails the test at once; the form comes back so a button can be clicked in the same
    ''' expression.
    ''' </summary>
    Private Shared Function Pick(ByVal form As mainform, ByVal name As String) As mainform
        form.FileListBox.SetSelected(form.FileListBox.Items.IndexOf(name), True)
        Return form
    End Function

    ''' <summary>
    ''' Reads header record number from the prefix's invtop.iv3 through file number 1, which must
    ''' not be open elsewhere meanwhile; FileGet fills the function's own return value.
    ''' </summary>
    Private Shared Function Header(ByVal pre As String, ByVal number As Integer) As IvTop
        FileOpen(1, "Northwind/" & pre & "invtop.iv3", OpenMode.Random, , , IvTopLn)
        FileGet(1, Header, number)
        FileClose(1)
    End Function

    Private Shared Function Line(ByVal pre As String, ByVal number As Integer, ByVal k As Integer) As ivline
        FileOpen(1, "Northwind/" & pre & "invline.iv3", OpenMode.Random, , , ivlineln)
        FileGet(1, Line, (number - 1) * 80 + k)
        FileClose(1)
    End Function

    Private Shared Function StockOf(ByVal recnum As Integer) As Double
        loadone("A.Pbr", 0, recnum, 1, 448)
        Return Val(partrec0.stockQty0)
    End Function

    Private Shared Function SalesOf(ByVal recnum As Integer, ByVal month As Integer) As salesmonth
        ' The month array is given its 13 slots, 0 to 12, before FileGet fills it; the file read
        ' is the one for the tax year that taxyearof gives for that month.
        ReDim salefileRec0.salesmonth0(12)
        FileOpen(1, "Northwind/A" & taxyearof(month, 2026) & ".Pbs", OpenMode.Random, , , saleLn)
        FileGet(1, salefileRec0.salesmonth0, recnum)
        FileClose(1)
        Return salefileRec0.salesmonth0(month)
    End Function

    <Fact>
    Public Sub PurchaseOrderBecomesAnInvoice()
        Dim form As mainform = Pick(Start(), "PO_4021778812.xml")
        form.makeBut.PerformClick()
        Dim top As IvTop = Header("A", 1)
        Assert.Equal("1", Trim(top.recordnum0))
        Assert.Equal("N", top.Stat0)
        Assert.Equal("Harbour Hardware Fremantle", Trim(top.name0))
        Assert.Equal("30", Trim(top.term0))
        Assert.Equal("Pat Nguyen", Trim(top.contact0))
        Assert.Equal("4021778812", Trim(top.order0))
        Assert.Equal("18-12-2026", Trim(top.job0))
        Assert.Equal("Sam", Trim(top.Staff0))
        Assert.Equal("2", Trim(top.PageLen0))
        Dim first As ivline = Line("A", 1, 1)
        Assert.Equal("HAM-16", Trim(first.partnum0))
        Assert.Equal(3.0, Val(first.Qty0))
        Assert.Equal(20.0, Val(first.cost0))
        Assert.Equal(22.0, Val(first.Sell0))
        ' Record 1 holds 50 when nothing is sold, as the job card test shows, so selling 3 leaves
        ' 47.
        Assert.Equal(47.0, StockOf(1))
        Assert.Equal(110.0, StockOf(2))
        Dim month As Integer = Val(datemonth0)
        Assert.Equal(3.0, Val(SalesOf(1, month).partsoldQut0))
        ' 66 is the 3 sold at the 22 sell price.
        Assert.Equal(66.0, Val(SalesOf(1, month).partsold0))
        Assert.Equal(60.0, Val(SalesOf(1, month).partSoldEx0), 6)
        loadone("Anamedata.bw3", 0, 2, 10, custln)
        Assert.Equal("A1", Trim(custrec0.lastinv0))
        Dim answer As String = IO.File.ReadAllText("Northwind/XML/ORA-A1.XML")
        Assert.Contains("<uniqueCreatorIdentification>MSG-778812</uniqueCreatorIdentification>", answer)
        Assert.Contains("<sh:Identifier Authority=""EAN.UCC"">9312345000018</sh:Identifier>", answer)
        Assert.Contains("<uniqueCreatorIdentification>4021778812</uniqueCreatorIdentification>", answer)
        ' KillCk is off at start, so the order is kept in the folder under a name that carries the
        ' invoice number.
        Assert.True(IO.File.Exists("Northwind/XML-In/Po_4021778812-A1.xml"))
        Assert.False(IO.File.Exists("Northwind/XML-In/PO_4021778812.xml"))
        form.Close()
    End Sub

    <Fact>
    Public Sub AcknowledgementIsWrittenWithALongLetterheadPhoneLine()
        Dim form As mainform = Start()
        HEAD0(4).textdata0 = "Tel 08 9430 0000 Fax 08 9430 0001 Mob 0400 123 456"
        ' The delegate is bound when it is made, so Pick runs before Within's clock starts; only
        ' the click is timed, and the test fails if it runs past 30 seconds.
        Within(30, AddressOf Pick(form, "PO_4021778812.xml").makeBut.PerformClick)
        Assert.True(IO.File.Exists("Northwind/XML/ORA-A1.XML"))
        form.Close()
    End Sub

    <Fact>
    Public Sub WebOrderBecomesAnInvoiceAndIsDeleted()
        Dim form As mainform = Start()
        Dim order As String = "Northwind/XML-In/Web_W10045.xml"
        IO.File.WriteAllText(order, IO.File.ReadAllText(order).Replace("jo.citizen@example.com", "a@b.au"))
        form.KillCk.Checked = True
        Pick(form, "Web_W10045.xml").makeBut.PerformClick()
        Dim top As IvTop = Header("A", 1)
        Assert.Equal("1", Trim(top.Actnum0))
        Assert.Equal("1004", Trim(top.code0))
        Assert.Equal("Jo", Trim(top.first0))
        Assert.Equal("Citizen", Trim(top.name0))
        Assert.Equal("20261214", top.crdate0)
        Assert.Equal("Credit Card", Trim(top.PaymentType0))
        Dim first As ivline = Line("A", 1, 1)
        Assert.Equal("TAPE-8M", Trim(first.partnum0))
        Assert.Equal(15.0, Val(first.cost0))
        Assert.Equal(16.5, Val(first.Sell0))
        Assert.Equal(28.0, StockOf(3))
        ' These sales are read in month 12, not in the current month used for the purchase order.
        Assert.Equal(2.0, Val(SalesOf(3, 12).partsoldQut0))
        ' With KillCk ticked the order file is deleted rather than renamed.
        Assert.False(IO.File.Exists(order))
        form.Close()
    End Sub

    <Fact>
    Public Sub JobCardsAndQuotesTakeTheNextNumberAndLeaveStockAlone()
        Dim form As mainform = Start()
        ' A second copy of the order, listed after a refresh, lets two documents be made; they
        ' take numbers 1 and 2.
        IO.File.Copy("Northwind/XML-In/PO_4021778812.xml", "Northwind/XML-In/PO_2.xml")
        form.FileListBox.Refresh()
        form.OptCk2.Checked = True
        Pick(form, "PO_4021778812.xml").makeBut.PerformClick()
        form.OptCk3.Checked = True
        Pick(form, "PO_2.xml").makeBut.PerformClick()
        Assert.Equal("J", Header("A", 1).Stat0)
        Assert.Equal("Q", Header("A", 2).Stat0)
        ' Stock of record 1 stays at 50, and no sales are booked for either document.
        Assert.Equal(50.0, StockOf(1))
        Assert.Equal(0.0, Val(SalesOf(1, Val(datemonth0)).partsoldQut0))
        form.Close()
    End Sub

    <Fact>
    Public Sub AFullBookHasNoFreeNumber()
        CopyData()
        loadone("AllSetup.fil", 0, 1, 6, SUln)
        cleanInvTop(IvTopRec0)
        saveInvoice("A", 1)
        AllSetup0.InvPerBook0 = "1"
        FindEmptyInvoice("Ainvtop.iv3", 0, InvNumber, IvTopLn)
        ' Invoice 1 was saved with a blank header and counts as used, so a book of one has no free
        ' number and gives 0, while a book of two gives 2.
        Assert.Equal(0, InvNumber)
        AllSetup0.InvPerBook0 = "2"
        FindEmptyInvoice("Ainvtop.iv3", 0, InvNumber, IvTopLn)
        Assert.Equal(2, InvNumber)
    End Sub

End Class
