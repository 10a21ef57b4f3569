' The record rules that loading customers, stock and options rests on.
Public Class FileTests

    ''' <summary>
    ''' 448 is the stock record length, as in StockOf and StartHere; the load also sets FILENAME,
    ''' here "A" for "A.Pbr".
    ''' </summary>
    <Fact>
    Public Sub CustomersAndStockLoadEveryRecord()
        CopyData()
        Loadcust("Anamedata.bw3", custendi, custln)
        Assert.Equal(3, custendi)
        Assert.Equal("jo.citizen@example.com", Trim(custaray0(3).email0))
        LOADpartFile("A.Pbr", partarayENDI, 448)
        Assert.Equal(3, partarayENDI)
        Assert.Equal("A", FILENAME)
        Assert.Equal("100871", Trim(part0(2).catalogNum0))
        Assert.Equal("SKU-TAPE8", Trim(part0(3).groupNam0))
    End Sub

    <Fact>
    Public Sub GapsCountAndReadAsNulsAndPastTheEndAsBlank()
        CopyData()
        custrec0.name0 = "Fifth"
        ' Writing record 5 of a new file leaves records 1 to 4 unwritten, yet loadone counts them
        ' all and gives 5.
        saveone("new.bw3", 0, 5, 10, custln)
        Dim count As Integer
        loadone("new.bw3", count, 0, 0, custln)
        Assert.Equal(5, count)
        loadone("new.bw3", 0, 3, 10, custln)
        ' An unwritten record reads back as NULs, which Trim keeps and Val reads as 0, while a
        ' record past the end reads blank.
        Assert.Equal(New String(Chr(0), 45), Trim(custrec0.name0))
        Assert.Equal(0.0, Val(custrec0.name0))
        loadone("new.bw3", 0, 9, 10, custln)
        Assert.Equal("", Trim(custrec0.name0))
        loadone("new.bw3", 0, 5, 10, custln)
        Assert.Equal("Fifth", Trim(custrec0.name0))
    End Sub

End Class
