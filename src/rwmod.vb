' Reading and writing the suite's fixed-record files.
Public Module rwmod

    ' Record 0 only counts the records of the file into endi; any other record is read into the
    ' global of its type.
    Public Sub loadone(ByVal openname As String, ByRef endi As Integer, ByVal recnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        loadrecord(NetPath & openname, endi, recnum, typ, ln)
    End Sub

    ' The same from the start folder.
    Public Sub loadNoPath(ByVal openname As String, ByRef endi As Integer, ByVal recnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        loadrecord(openname, endi, recnum, typ, ln)
    End Sub

    Private Sub loadrecord(ByVal openname As String, ByRef endi As Integer, ByVal recnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        Dim fnum As Integer = FreeFile()
        FileOpen(fnum, openname, OpenMode.Random, , OpenShare.Shared, ln)
        If recnum = 0 Then
            endi = LOF(fnum) \ ln
        Else
            Select Case typ
                Case 1 : FileGet(fnum, partrec0, recnum)
                Case 2 : FileGet(fnum, Utilfile0, recnum)
                Case 6 : FileGet(fnum, AllSetup0, recnum)
                Case 7 : FileGet(fnum, CompSetup0, recnum)
                Case 9 : FileGet(fnum, CHECKcust0, recnum)
                Case 10 : FileGet(fnum, custrec0, recnum)
                Case 13 : FileGet(fnum, contactaray0.cLine0, recnum)
                Case 26 : FileGet(fnum, pinSetup0, recnum)
                Case 33 : FileGet(fnum, xmlUtilfil0, recnum)
            End Select
        End If
        FileClose(fnum)
    End Sub

    Public Sub saveone(ByVal openname As String, ByVal endi As Integer, ByVal recnum As Integer, ByVal typ As Integer, ByVal ln As Integer)
        Dim fnum As Integer = FreeFile()
        FileOpen(fnum, NetPath & openname, OpenMode.Random, , OpenShare.Shared, ln)
        Select Case typ
            Case 1 : FilePut(fnum, partrec0, recnum)
            Case 10 : FilePut(fnum, custrec0, recnum)
            Case 33 : FilePut(fnum, xmlUtilfil0, recnum)
        End Select
        FileClose(fnum)
    End Sub

    ' Every customer into custaray0(1 To endi).
    Public Sub Loadcust(ByVal openname As String, ByRef endi As Integer, ByVal ln As Integer)
        Dim i As Integer
        Dim fnum As Integer = FreeFile()
        FileOpen(fnum, NetPath & openname, OpenMode.Random, , OpenShare.Shared, ln)
        endi = LOF(fnum) \ ln
        ReDim custaray0(endi)
        For i = 1 To endi
            FileGet(fnum, custaray0(i), i)
        Next
        FileClose(fnum)
    End Sub

    ' Every stock record into part0(1 To endi); FILENAME keeps the stock file's name, which the
    ' sales files are named after.
    Public Sub LOADpartFile(ByVal openname As String, ByRef endi As Integer, ByVal ln As Integer)
        Dim i As Integer
        Dim fnum As Integer = FreeFile()
        FILENAME = Mid(openname, 1, InStrRev(openname, ".") - 1)
        FileOpen(fnum, NetPath & openname, OpenMode.Random, , OpenShare.Shared, ln)
        endi = LOF(fnum) \ ln
        ReDim part0(endi)
        For i = 1 To endi
            FileGet(fnum, part0(i), i)
        Next
        FileClose(fnum)
    End Sub

    ' Letterhead lines 1 to 17 from Lhead.fil, and the logo named in line 17.
    Public Sub LOADHEAD()
        Dim i As Integer
        Dim fnum As Integer = FreeFile()
        FileOpen(fnum, NetPath & "Lhead.fil", OpenMode.Random, , OpenShare.Shared, HEADln)
        For i = 1 To 17
            FileGet(fnum, HEAD0(i), i)
        Next
        FileClose(fnum)
        On Error Resume Next
        LogoImage = Image.FromFile(NetPath & Trim(HEAD0(17).textdata0))
    End Sub

    Public Sub loadfiletext(ByVal openname As String, ByRef textRub As String, ByVal typ As Integer)
        textRub = ""
        On Error Resume Next
        textRub = My.Computer.FileSystem.ReadAllText(NetPath & openname)
    End Sub

    ' The first free number in the book, up to AllSetup0.InvPerBook0; 0 when the book is full or
    ' can not be opened.
    Public Sub FindEmptyInvoice(ByVal openname As String, ByVal endi As Integer, ByRef number As Integer, ByVal ln As Integer)
        Dim booktop As IvTop
        Dim i As Integer
        Dim fnum As Integer = FreeFile()
        number = 0
        On Error GoTo L0
        FileOpen(fnum, NetPath & openname, OpenMode.Random, , OpenShare.Shared, ln)
        For i = 1 To Val(AllSetup0.InvPerBook0)
            FileGet(fnum, booktop, i)
            If Val(booktop.recordnum0) = 0 Then number = i : Exit For
        Next
L0:     FileClose(fnum)
    End Sub

    ' Stores IvTopRec0 as invoice number of the book pre, and its 80 lines.
    Public Sub saveInvoice(ByVal pre As String, ByVal number As Integer)
        Dim i As Integer
        Dim fnum As Integer = FreeFile()
        IvTopRec0.IPre0 = pre
        IvTopRec0.recordnum0 = number.ToString
        FileOpen(fnum, NetPath & pre & "invtop.iv3", OpenMode.Random, , OpenShare.Shared, IvTopLn)
        FilePut(fnum, IvTopRec0, number)
        FileClose(fnum)
        FileOpen(fnum, NetPath & pre & "invline.iv3", OpenMode.Random, , OpenShare.Shared, ivlineln)
        For i = 1 To 80
            FilePut(fnum, ivlist0(i), (number - 1) * 80 + i)
        Next
        FileClose(fnum)
    End Sub

    ' A line with a stock record takes its quantity off that record and adds it, its cost and its
    ' sale with and without tax to that month of the sales file of the date's tax year. A quote or
    ' a job card moves neither. direction is 1 for a sale.
    Public Sub AdjustStockAndSales(ByVal direction As Integer, ByVal line As ivline, ByVal stat As String, ByVal month As Integer, ByVal year As Integer, ByVal typ As Integer)
        Dim recnum As Integer = Val(line.recordNum0)
        Dim qty As Double = Val(line.Qty0) * direction
        If Trim(line.FileName0) = "" Or recnum = 0 Or stat = "Q" Or stat = "J" Then Exit Sub
        loadone(Trim(line.FileName0) & ".Pbr", 0, recnum, 1, 448)
        partrec0.stockQty0 = (Val(partrec0.stockQty0) - qty).ToString
        saveone(Trim(line.FileName0) & ".Pbr", 0, recnum, 1, 448)

        Dim fnum As Integer = FreeFile()
        FileOpen(fnum, NetPath & Trim(line.FileName0) & taxyearof(month, year) & ".Pbs", OpenMode.Random, , OpenShare.Shared, saleLn)
        ReDim salefileRec0.salesmonth0(12)
        FileGet(fnum, salefileRec0.salesmonth0, recnum)
        With salefileRec0.salesmonth0(month)
            .partsoldQut0 = (Val(.partsoldQut0) + qty).ToString
            .partcost0 = (Val(.partcost0) + qty * Val(line.cost0)).ToString
            .partsold0 = (Val(.partsold0) + qty * Val(line.Sell0)).ToString
            .partSoldEx0 = (Val(.partSoldEx0) + qty * Val(line.Sell0) / (1 + Val(line.tax0) / 100)).ToString
        End With
        FilePut(fnum, salefileRec0.salesmonth0, recnum)
        FileClose(fnum)
    End Sub

End Module
