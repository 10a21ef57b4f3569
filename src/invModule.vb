' The suite's records, the globals its forms share, and the small routines beside them.
Public Module invModule

    ' Util.fil in the start folder: the working business and the folders of up to ten businesses.
    Public Structure Utilfile
        ''' <summary>
        ''' CompanyNum0 and memoCompanyNum0 take two characters and ComputerNum0 three, then come
        ''' ten pairs of an 80-character folder and a 40-character name, for 1207 characters in all.
        ''' </summary>
        <VBFixedString(2)> Public CompanyNum0 As String
        <VBFixedString(2)> Public memoCompanyNum0 As String
        <VBFixedString(3)> Public ComputerNum0 As String
        ''' <summary>
        ''' FilePut pads each fixed string with spaces or cuts it to its length, so a folder longer
        ''' than 80 characters is stored cut short.
        ''' </summary>
        <VBFixedString(80)> Public Bpath10 As String
        <VBFixedString(40)> Public Bname10 As String
        <VBFixedString(80)> Public Bpath20 As String
        <VBFixedString(40)> Public Bname20 As String
        <VBFixedString(80)> Public Bpath30 As String
        <VBFixedString(40)> Public Bname30 As String
        <VBFixedString(80)> Public Bpath40 As String
        <VBFixedString(40)> Public Bname40 As String
        <VBFixedString(80)> Public Bpath50 As String
        <VBFixedString(40)> Public Bname50 As String
        <VBFixedString(80)> Public Bpath60 As String
        <VBFixedString(40)> Public Bname60 As String
        <VBFixedString(80)> Public Bpath70 As String
        <VBFixedString(40)> Public Bname70 As String
        <VBFixedString(80)> Public Bpath80 As String
        <VBFixedString(40)> Public Bname80 As String
        <VBFixedString(80)> Public Bpath90 As String
        <VBFixedString(40)> Public Bname90 As String
        <VBFixedString(80)> Public Bpath100 As String
        <VBFixedString(40)> Public Bname100 As String
    End Structure

    ' xmlUtilfil.fil: this module's options, kept in a record of length utln.
    Public Structure xmlUtilfil
        ''' <summary>
        ''' The eight fields total 15 characters, each one character except the 8-character
        ''' xmlstockfile0.
        ''' </summary>
        <VBFixedString(1)> Public Invtyp0 As String
        <VBFixedString(1)> Public Jobtyp0 As String
        <VBFixedString(1)> Public Qottyp0 As String
        <VBFixedString(1)> Public xmlPrefix0 As String
        <VBFixedString(8)> Public xmlstockfile0 As String
        <VBFixedString(1)> Public printord0 As String
        <VBFixedString(1)> Public killord0 As String
        <VBFixedString(1)> Public devdock0 As String
    End Structure

    ''' <summary>
    ''' Twenty characters, so pinsetupln is 20.
    ''' </summary>
    Public Structure pinSetup
        <VBFixedString(20)> Public user0 As String
    End Structure

    Public Structure AllSetup
        ''' <summary>
        ''' Six, six, one, twenty and twenty characters, so SUln is 53.
        ''' </summary>
        <VBFixedString(6)> Public InvPerBook0 As String
        <VBFixedString(6)> Public taxdefault0 As String
        <VBFixedString(1)> Public TaxBeforMarkup0 As String
        <VBFixedString(20)> Public InvSpareName0 As String
        <VBFixedString(20)> Public InvCodeName0 As String
    End Structure

    ' InvSetup<computer>.fil: how this computer prints invoices and dockets.
    Public Structure CompSetup
        ''' <summary>
        ''' The fields total 70 characters (compsetupln): 22 one-character flags, the two
        ''' 4-character alignments and the 40-character condition title.
        ''' </summary>
        <VBFixedString(1)> Public InvLayout0 As String
        ''' <summary>
        ''' printinvoicebody tests these flags against "1" directly or through Val; a blank gives
        ''' Val 0 and never equals "1", so an unset flag reads as off.
        ''' </summary>
        <VBFixedString(1)> Public IxTwo0 As String
        <VBFixedString(4)> Public LEFTaline0 As String
        <VBFixedString(4)> Public TOPaline0 As String
        <VBFixedString(1)> Public TwoAddress0 As String
        <VBFixedString(1)> Public useXML20 As String
        <VBFixedString(1)> Public printLhead0 As String
        <VBFixedString(1)> Public printBox0 As String
        <VBFixedString(1)> Public blueBox0 As String
        <VBFixedString(1)> Public condPrn0 As String
        <VBFixedString(1)> Public condPaid0 As String
        <VBFixedString(1)> Public conditionsF20 As String
        <VBFixedString(40)> Public condition0 As String
        <VBFixedString(1)> Public noPrintQty0 As String
        <VBFixedString(1)> Public PrtCatNum0 As String
        <VBFixedString(1)> Public printNoPart0 As String
        <VBFixedString(1)> Public ColumnPart0 As String
        <VBFixedString(1)> Public Printretail0 As String
        <VBFixedString(1)> Public PrintBin0 As String
        <VBFixedString(1)> Public HideLines0 As String
        <VBFixedString(1)> Public vlineJobPrint0 As String
        <VBFixedString(1)> Public PrintSpare0 As String
        <VBFixedString(1)> Public PrintCode0 As String
        <VBFixedString(1)> Public InvStatement0 As String
        <VBFixedString(1)> Public Proforma0 As String
    End Structure

    ' Anamedata.bw3: one customer a record, account 1 the fall-back account.
    Public Structure custrec
        ''' <summary>
        ''' The fields total 434 characters, the custln used when print2address loads an account.
        ''' </summary>
        <VBFixedString(10)> Public code0 As String
        <VBFixedString(45)> Public name0 As String
        <VBFixedString(15)> Public first0 As String
        <VBFixedString(30)> Public contact0 As String
        <VBFixedString(50)> Public add0 As String
        <VBFixedString(40)> Public city0 As String
        <VBFixedString(10)> Public post0 As String
        <VBFixedString(50)> Public Dadd0 As String
        <VBFixedString(40)> Public Dcity0 As String
        <VBFixedString(10)> Public Dpost0 As String
        ''' <summary>
        ''' print2address prints add0, city0 and post0 of a linked account when this is 0 or blank,
        ''' and the D fields otherwise.
        ''' </summary>
        <VBFixedString(1)> Public add2Tag0 As String
        <VBFixedString(60)> Public email0 As String
        <VBFixedString(20)> Public MOB0 As String
        <VBFixedString(4)> Public term0 As String
        <VBFixedString(1)> Public rate0 As String
        <VBFixedString(1)> Public md0 As String
        <VBFixedString(6)> Public LINK0 As String
        <VBFixedString(10)> Public credact0 As String
        <VBFixedString(10)> Public lastinv0 As String
        <VBFixedString(10)> Public lastdate0 As String
        <VBFixedString(1)> Public pointYN0 As String
        <VBFixedString(10)> Public pointBAL0 As String
    End Structure

    ' ANamecont.bw1: five contact lines of 150 a customer, 750 a record.
    Public Structure contactline
        ''' <summary>
        ''' 30 + 20 + 100 gives the 150 characters of one contact line.
        ''' </summary>
        <VBFixedString(30)> Public cname0 As String
        <VBFixedString(20)> Public cphone0 As String
        <VBFixedString(100)> Public cemail0 As String
    End Structure

    Public Structure contactrec
        ''' <summary>
        ''' getInvoiceContactF indexes this array directly, so it must be allocated and hold index n
        ''' before that call.
        ''' </summary>
        Public cLine0() As contactline
    End Structure

    ' A stock file (.Pbr): 448 a record.
    Public Structure partrec
        <VBFixedString(15)> Public partnum0 As String
        <VBFixedString(45)> Public partname0 As String
        <VBFixedString(15)> Public catalogNum0 As String
        <VBFixedString(15)> Public groupNam0 As String
        <VBFixedString(10)> Public wholeSale0 As String
        <VBFixedString(10)> Public stockQty0 As String
        ''' <summary>
        ''' The 338-character spare field brings the record to 448, the length printinvoicebody
        ''' passes when it loads one stock record.
        ''' </summary>
        <VBFixedString(338)> Public spare0 As String
    End Structure

    ' A sales file (.Pbs): one record a stock record, months 1 to 12 of one tax year.
    Public Structure salesmonth
        <VBFixedString(12)> Public partcost0 As String
        <VBFixedString(12)> Public partSoldEx0 As String
        <VBFixedString(12)> Public partsold0 As String
        <VBFixedString(12)> Public partsoldQut0 As String
    End Structure

    Public Structure salefile
        ''' <summary>
        ''' Each element is four 12-character fields, 48 characters, the unit that saleLn
        ''' multiplies.
        ''' </summary>
        Public salesmonth0() As salesmonth
    End Structure

    ' <prefix>invtop.iv3: the invoice headers of one book, the invoice number the record number.
    Public Structure IvTop
        ''' <summary>
        ''' The fields total 640 characters, IvTopLn.
        ''' </summary>
        <VBFixedString(6)> Public recordnum0 As String
        <VBFixedString(1)> Public IPre0 As String
        ''' <summary>
        ''' printinvoicebody tests "J" when deciding whether lines starting "|" print, and "P" to
        ''' leave off the conditions when condPaid0 is 1.
        ''' </summary>
        <VBFixedString(1)> Public Stat0 As String
        ''' <summary>
        ''' writeAcknowledgement reads four year, two month and two day characters from crdate0 and
        ''' adds time0 after a "T".
        ''' </summary>
        <VBFixedString(8)> Public crdate0 As String
        <VBFixedString(8)> Public time0 As String
        ''' <summary>
        ''' printinvoicebody fills these from dateday0, datemonth0 and dateyear0 only while
        ''' printStat0 and sentEmail0 are both 0, so loaddate must have run before a first print.
        ''' </summary>
        <VBFixedString(2)> Public IDay0 As String
        <VBFixedString(2)> Public IMonth0 As String
        <VBFixedString(4)> Public IYear0 As String
        <VBFixedString(20)> Public job0 As String
        <VBFixedString(20)> Public order0 As String
        <VBFixedString(10)> Public code0 As String
        <VBFixedString(6)> Public Actnum0 As String
        ''' <summary>
        ''' A value above 1 makes print2address load that customer as the invoice-to party; 0, 1 or
        ''' blank prints the name and address held in this record.
        ''' </summary>
        <VBFixedString(6)> Public LinkedActnum0 As String
        <VBFixedString(45)> Public name0 As String
        <VBFixedString(15)> Public first0 As String
        <VBFixedString(30)> Public contact0 As String
        <VBFixedString(50)> Public add0 As String
        <VBFixedString(40)> Public city0 As String
        <VBFixedString(10)> Public post0 As String
        <VBFixedString(50)> Public Dadd0 As String
        <VBFixedString(40)> Public Dcity0 As String
        <VBFixedString(10)> Public Dpost0 As String
        ''' <summary>
        ''' print2address gives invoice-to and deliver-to opposite address sets from this flag: 0 or
        ''' blank puts the main address first and the D fields in the deliver-to block.
        ''' </summary>
        <VBFixedString(1)> Public add2tag0 As String
        <VBFixedString(20)> Public ph0 As String
        <VBFixedString(20)> Public fax0 As String
        <VBFixedString(20)> Public MOB0 As String
        <VBFixedString(60)> Public emailIv0 As String
        <VBFixedString(4)> Public term0 As String
        <VBFixedString(1)> Public rate0 As String
        <VBFixedString(1)> Public md0 As String
        <VBFixedString(20)> Public Staff0 As String
        <VBFixedString(20)> Public ServiceMan0 As String
        <VBFixedString(20)> Public PaymentType0 As String
        ''' <summary>
        ''' printinvoicebody reads ivlist0(J) for J up to Val of this field, so it counts the lines
        ''' in use and must stay within 80.
        ''' </summary>
        <VBFixedString(3)> Public PageLen0 As String
        <VBFixedString(12)> Public invTotal0 As String
        <VBFixedString(12)> Public PartPaid0 As String
        ''' <summary>
        ''' Both flags at 0 mean the invoice has not been printed or emailed; printinvoicebody sets
        ''' printStat0 to "1" only when P and emailType are 0.
        ''' </summary>
        <VBFixedString(1)> Public printStat0 As String
        <VBFixedString(1)> Public sentEmail0 As String
        <VBFixedString(10)> Public pointBAL0 As String
        <VBFixedString(30)> Public spare10 As String
    End Structure

    ' <prefix>invline.iv3: 80 lines an invoice, line k of invoice n at record (n - 1) * 80 + k.
    Public Structure ivline
        ''' <summary>
        ''' In printinvoicebody a leading "-" exempts a line from HideLines, "|" marks a line left
        ''' off outside job records, "&gt;" marks a stock line, and "- TOTAL -" or "- SUB-TOTAL -"
        ''' prints bold.
        ''' </summary>
        <VBFixedString(15)> Public partnum0 As String
        <VBFixedString(45)> Public partname0 As String
        <VBFixedString(6)> Public Qty0 As String
        <VBFixedString(10)> Public cost0 As String
        <VBFixedString(10)> Public Sell0 As String
        <VBFixedString(6)> Public tax0 As String
        ''' <summary>
        ''' With FileName0, the record number and stock file name (without ".Pbr") from which
        ''' printinvoicebody reloads the part to get its catalogue number.
        ''' </summary>
        <VBFixedString(5)> Public recordNum0 As String
        <VBFixedString(8)> Public FileName0 As String
    End Structure

    ' Lhead.fil: letterhead lines 1 to 16, and at 17 the logo's file name and place.
    Public Structure HEAD
        <VBFixedString(100)> Public textdata0 As String
        <VBFixedString(30)> Public fontname0 As String
        <VBFixedString(4)> Public sizenum0 As String
        <VBFixedString(1)> Public boldtype0 As String
        <VBFixedString(1)> Public ittype0 As String
        <VBFixedString(1)> Public underline0 As String
        <VBFixedString(20)> Public colorname0 As String
        <VBFixedString(5)> Public leftpos0 As String
        <VBFixedString(5)> Public toppos0 As String
        <VBFixedString(5)> Public width0 As String
        <VBFixedString(5)> Public height0 As String
    End Structure

    Public Utilfile0 As Utilfile
    Public xmlUtilfil0 As xmlUtilfil
    Public pinSetup0 As pinSetup
    Public AllSetup0 As AllSetup
    Public CompSetup0 As CompSetup
    Public custaray0() As custrec
    ''' <summary>
    ''' print2address prints a linked account from CHECKcust0, not from custrec0.
    ''' </summary>
    Public custrec0, CHECKcust0 As custrec
    Public contactaray0 As contactrec
    Public part0() As partrec
    Public partrec0 As partrec
    Public salefileRec0 As salefile
    ''' <summary>
    ''' printinvoicebody, print2address and writeAcknowledgement all read this one header, so it
    ''' must hold the wanted invoice before any of them runs.
    ''' </summary>
    Public IvTopRec0 As IvTop
    Public ivlist0(80) As ivline
    ''' <summary>
    ''' Bounds 0 to 17 let each letterhead line be indexed by its own number.
    ''' </summary>
    Public HEAD0(17) As HEAD
    Public LogoImage As Image

    ''' <summary>
    ''' Len sizes a structure by its VBFixedString lengths, here 7 + 10 * 120 = 1207.
    ''' </summary>
    Public utln As Integer = Len(Utilfile0)
    Public pinsetupln As Integer = Len(pinSetup0)
    Public SUln As Integer = Len(AllSetup0)
    Public compsetupln As Integer = Len(CompSetup0)
    Public custln As Integer = Len(custrec0)
    Public IvTopLn As Integer = Len(IvTopRec0)
    ''' <summary>
    ''' Module fields initialise in declaration order, so ivlist0 and HEAD0 already exist when
    ''' measured here, giving 105 and 177.
    ''' </summary>
    Public ivlineln As Integer = Len(ivlist0(0))
    Public HEADln As Integer = Len(HEAD0(0))
    ' Months 0 to 12 of four 12-character fields.
    Public saleLn As Integer = 13 * 48

    ''' <summary>
    ''' NetPath keeps the trailing "/" that LoadNetPath gives it, so writeAcknowledgement appends
    ''' "XML/" straight on; computer names the InvSetup file behind CompSetup0.
    ''' </summary>
    Public NetPath, memoPath, bizName, computer, taxyear, FILENAME As String
    Public xmlName, textstr, Pre, Rub As String
    Public dateday0, datemonth0, dateyear0, datedash0 As String
    Public tagCompany, subfind, H, I, J, P, Q, CNT As Integer
    ''' <summary>
    ''' printinvoicebody stamps pageNum on each page once a docket runs past one page; viewtype 2
    ''' stops it ending a page early to make room for the conditions box.
    ''' </summary>
    Public custendi, partarayENDI, InvNumber, pageNum, viewtype, copys As Integer
    ''' <summary>
    ''' exportboxs of 1 draws the conditions box even when printBox0 is off; writeAcknowledgement
    ''' sets xmlCleantag to 1 before building its text.
    ''' </summary>
    Public xmlCleantag, emailType, exportboxs As Integer
    Public tot, tax, temptot, subtot, Gtot As Double

    ' The business folder always ends in "/", so file names are added straight on.
    Public Sub LoadNetPath(ByVal bpath As String)
        ' For example "C:/Biz" becomes "C:/Biz/", and an empty path becomes "/".
        NetPath = bpath
        If Right(NetPath, 1) <> "/" Then NetPath = NetPath & "/"
    End Sub

    Public Sub loaddate()
        ' Day and month are two digits and the year four, so day 5 gives "05"; printinvoicebody
        ' joins them with datedash0 as day-month-year.
        dateday0 = Format(Now, "dd")
        datemonth0 = Format(Now, "MM")
        dateyear0 = Format(Now, "yyyy")
        datedash0 = "-"
    End Sub

    Public Sub TaxYearSet()
        ' Reads datemonth0 and dateyear0, so loaddate must run first; if they are blank, Val gives
        ' 0 and the result is "0".
        taxyear = taxyearof(Val(datemonth0), Val(dateyear0))
    End Sub

    ' The tax year runs July to June and is named by the year it ends in: March 2026 and
    ' August 2025 are both in "2026".
    Public Function taxyearof(ByVal month As Integer, ByVal year As Integer) As String
        ' June (6) keeps the year and July (7) adds one; the month is not range-checked, so any
        ' value from 7 up adds one.
        If month >= 7 Then year = year + 1
        Return year.ToString
    End Function

    Public Function BCaseF(ByVal text As String) As String
        ' The first character goes to upper case and the rest to lower case, so "hELLO wORLD"
        ' gives "Hello world"; an empty string stays empty.
        BCaseF = UCase(Mid(text, 1, 1)) & LCase(Mid(text, 2))
    End Function

    ' Every field set to blanks, so the record is written as spaces and not as NULs.
    Private Function blankrecord(ByVal rectype As Type) As Object
        ' CreateInstance returns the structure boxed, so SetValue changes that boxed copy, which
        ' is the value returned; every public field must be a String or SetValue throws.
        blankrecord = Activator.CreateInstance(rectype)
        For Each field As System.Reflection.FieldInfo In rectype.GetFields()
            field.SetValue(blankrecord, "")
        Next
    End Function

    Public Sub cleanInvTop(ByRef rec As IvTop)
        ' The Object result is converted back to IvTop on assignment, replacing the caller's whole
        ' record.
        rec = blankrecord(GetType(IvTop))
    End Sub

    Public Sub cleanInvline(ByRef rec As ivline)
        rec = blankrecord(GetType(ivline))
    End Sub

    ' The invoice's contact from line n of the customer's contact lines just loaded.
    Public Sub getInvoiceContactF(ByVal n As Integer)
        IvTopRec0.contact0 = contactaray0.cLine0(n).cname0
    End Sub

    Public Sub timedelay(ByVal seconds As Double)
        ' Polls the clock and runs DoEvents between checks, so the form keeps handling events
        ' during the wait; zero or negative seconds return at once.
        Dim endtime As Date = Now.AddSeconds(seconds)
        Do While Now < endtime
            Application.DoEvents()
        Loop
    End Sub

End Module
