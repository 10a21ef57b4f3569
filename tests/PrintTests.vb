' Print Selected, View Order and the delivery docket, each drawn into a preview as the printer would
' get it, and the rules the layouts rest on.
Public Class PrintTests

    ' Counts the ink on the pages of every print, where a preview keeps the last print's only, and
    ' stops a print that never ends.
    Private Class PageCollector
        Inherits PreviewPrintController
        Public Pages As New List(Of Integer)
        ''' <summary>
        ''' Past 9 pages in one print, throwing here ends the print and fails the test instead of
        ''' letting it run on.
        ''' </summary>
        Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
            MyBase.OnEndPage(document, e)
            If GetPreviewPageInfo().Length > 9 Then Throw New InvalidOperationException("Printing did not end")
        End Sub
        Public Overrides Sub OnEndPrint(ByVal document As PrintDocument, ByVal e As PrintEventArgs)
            MyBase.OnEndPrint(document, e)
            ' GetPreviewPageInfo holds this print's pages only, so each print's counts are added
            ' to the list as it ends.
            Pages.AddRange(GetPreviewPageInfo().Select(Function(info) Ink(info.Image)))
        End Sub
    End Class

    ''' <summary>
    ''' Counts pixels darker than half brightness on every second column and row from fromX, so each
    ''' count stands for a 2 by 2 block; fromX lets a test look only to the right of a given x.
    ''' </summary>
    Private Shared Function Ink(ByVal page As Image, Optional ByVal fromX As Integer = 0) As Integer
        Dim bmp As Bitmap = page
        For x As Integer = fromX To bmp.Width - 1 Step 2
            For y As Integer = 0 To bmp.Height - 1 Step 2
                If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then Ink += 1
            Next
        Next
    End Function

    Private Shared Function Printing(ByVal form As mainform) As PageCollector
        ' PrintDoc1 then draws into memory through the collector instead of reaching a printer.
        Printing = New PageCollector
        form.PrintDoc1.PrintController = Printing
    End Function

    <Fact>
    Public Sub PrintSelectedPrintsEachOrder()
        Dim form As mainform = Start()
        Dim printer As PageCollector = Printing(form)
        form.selectBut.PerformClick()
        form.PrintBut.PerformClick()
        ' Select All picks both sample orders, one page each; over 500 dark points per page means
        ' no page came out blank.
        Assert.Equal(2, printer.Pages.Count)
        Assert.All(printer.Pages, Sub(ink) Assert.True(ink > 500))
        form.Close()
    End Sub

    <Fact>
    Public Sub ViewOrderPreviewsTheOneSelected()
        Dim form As mainform = Start()
        Dim printer As PageCollector = Printing(form)
        Dim pages, ticks As Integer
        AddHandler form.PrintDoc1.PrintPage, Sub() pages += 1
        ' Each 200 ms tick closes any open viewform once a page has been drawn, or after 25 ticks,
        ' about 5 seconds, so a preview that draws nothing still closes.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ticks += 1
                                    For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If TypeOf open Is viewform And (pages > 0 Or ticks > 25) Then open.Close()
                                    Next
                                End Sub
        closer.Start()
        form.FileListBox.SetSelected(0, True)
        form.viewBut.PerformClick()
        closer.Stop()
        Assert.Equal(1, pages)
        Assert.Equal(8, viewtype)
        ' Once the preview closes, Print Selected reaches the printer again.
        form.PrintBut.PerformClick()
        ' Only this page is counted, because the preview drew through its own controller and not
        ' through the collector.
        Assert.Equal(1, printer.Pages.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub DocketAndOrderPrintAfterTheInvoiceInEachLayout()
        Dim form As mainform = Start()
        Dim printer As PageCollector = Printing(form)
        form.devdockCh.Checked = True
        form.pntCk.Checked = True
        For layout As Integer = 0 To 3
            IO.File.Copy("Northwind/XML-In/PO_4021778812.xml", "Northwind/XML-In/PO_" & layout & ".xml")
            form.FileListBox.Refresh()
            CompSetup0.InvLayout0 = layout.ToString
            form.FileListBox.SetSelected(form.FileListBox.Items.IndexOf("PO_" & layout & ".xml"), True)
            form.makeBut.PerformClick()
        Next
        ' 4 layouts at 2 pages each give 8.
        Assert.Equal(8, printer.Pages.Count)
        Assert.All(printer.Pages, Sub(ink) Assert.True(ink > 500))
        form.Close()
    End Sub

    <Fact>
    Public Sub LongDocketGoesOnToASecondPage()
        Dim form As mainform = Start()
        Dim printer As PageCollector = Printing(form)
        Dim order As String = IO.File.ReadAllText("Northwind/XML-In/PO_4021778812.xml")
        ' item is the first line item's text, from its start up to where line item 2 begins;
        ' repeated 40 times, it makes a docket longer than one page.
        Dim item As String = order.Substring(order.IndexOf("<multiShipmentOrderLineItem"), order.IndexOf("<multiShipmentOrderLineItem number=""2") - order.IndexOf("<multiShipmentOrderLineItem"))
        IO.File.WriteAllText("Northwind/XML-In/PO_4021778812.xml", order.Replace(item, String.Concat(Enumerable.Repeat(item, 40))))
        form.devdockCh.Checked = True
        form.FileListBox.SetSelected(0, True)
        form.makeBut.PerformClick()
        ' With pntCk left off, the 2 pages show the long docket running on to a second page.
        Assert.Equal(2, printer.Pages.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub AnUnclosedAddressValueEndsTheInvoiceAndItsPrint()
        Dim form As mainform = Start()
        Dim printer As PageCollector = Printing(form)
        Dim order As String = "Northwind/XML-In/PO_4021778812.xml"
        ' The close tag differs in the case of one letter only, so the value has no matching
        ' close; the invoice must still be made, renamed and printed on one page within 30
        ' seconds.
        IO.File.WriteAllText(order, IO.File.ReadAllText(order).Replace("1001</additionalPartyIdentificationValue>", "1001</additionalPartyIdentificationvalue>"))
        form.pntCk.Checked = True
        form.FileListBox.SetSelected(0, True)
        Within(30, AddressOf form.makeBut.PerformClick)
        Assert.True(IO.File.Exists("Northwind/XML-In/Po_4021778812-A1.xml"))
        Assert.Equal(1, printer.Pages.Count)
        form.Close()
    End Sub

    Private Shared Function Page(ByVal sheet As Bitmap) As PrintPageEventArgs
        ' Clears the sheet to white and gives the print args an 827 by 400 area, with bounds and
        ' margins the same and no page settings.
        Graphics.FromImage(sheet).Clear(Color.White)
        Return New PrintPageEventArgs(Graphics.FromImage(sheet), New Rectangle(0, 0, 827, 400), New Rectangle(0, 0, 827, 400), Nothing)
    End Function

    <Fact>
    Public Sub LongTextWrapsToItsWidthAndLineLimit()
        ' alinex and aliney are shared values, zeroed so that values left by another test do not
        ' move the text.
        alinex = 0 : aliney = 0
        Dim top As Integer = 100
        TextLongprint(Page(New Bitmap(827, 400)), "one two three four five six seven eight nine ten", 60, 10, top, 2, 11, 0)
        ' top moves 11 for each line printed: the long text, held to 2 lines, ends at 122, and the
        ' short one ends at 111.
        Assert.Equal(122, top)
        top = 100
        TextLongprint(Page(New Bitmap(827, 400)), "one two", 60, 10, top, 2, 11, 0)
        Assert.Equal(111, top)
    End Sub

    <Fact>
    Public Sub RightAlignedTextEndsAtX()
        alinex = 0 : aliney = 0
        Dim sheet As New Bitmap(827, 400)
        Dim e As PrintPageEventArgs = Page(sheet)
        PFontSize = 20
        PrintText(e, "WWWW", 400, 100, False)
        e.Graphics.Dispose()
        Assert.True(Ink(sheet, 300) > 20)
        ' Ink from x 300 on but none from 406 on shows the text ends at 400, with a few pixels'
        ' allowance.
        Assert.Equal(0, Ink(sheet, 406))
    End Sub

End Class
