' Turns an online order held as XML text in textstr into a saved invoice, and picks the printed
' title for an invoice from its status. getWebXml fills the invoice header IvTopRec0 from tagged
' fields and matches a customer by email or by an account number the user types. It then takes the
' next free invoice number, updates the customer record and builds the invoice lines from the
' numbered InvoiceItem elements. Each line adjusts stock and sales, then the invoice is saved and
' can be printed. Last, it deletes or renames the source file. InvoiceStatus sets the document
' name and the title in Rub that the printed invoice uses.
Imports System.Drawing.Printing
Imports System.Drawing
Imports RareFind.DigitalDocumentCreation
Imports Microsoft.VisualBasic

Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' filenam is only used at the end to delete or rename the order file; the XML content itself
    ''' is read from textstr.
    ''' </summary>
    Public Sub getWebXml(ByRef filenam As String)
        Dim custptr As Integer
        Dim custnum As Integer
        Dim email As String
        Dim x As Integer
        Dim itemxml As String
        Dim sku As String
        Dim Ordnum As String

        Ordnum = " "
        itemxml = " "
        sku = " "
        cleanInvTop(IvTopRec0)
        PForeColor = Color.Black
        IvTopRec0.spare10 = xmlName
        '//invoice number
        x = 1
        IvTopRec0.job0 = gettextf(x, textstr, "<InvoiceNumber>", "</InvoiceNumber>")

        x = 1
        Ordnum = gettextf(x, textstr, "<OrderNumber>", "</OrderNumber>")
        IvTopRec0.order0 = Ordnum

        '//get date  
        x = 1
        ' Builds crdate0 as yyyymmdd with zero padding, so a day value of "7" becomes "07". Later
        ' steps slice this string by position for the month and year.
        Rub = Format(Val(gettextf(x, textstr, "<InvoiceYear>", "</InvoiceYear>")), "0000")
        x = 1
        Rub = Rub & Format(Val(gettextf(x, textstr, "<InvoiceMonth>", "</InvoiceMonth>")), "00")
        x = 1
        Rub = Rub & Format(Val(gettextf(x, textstr, "<InvoiceDay>", "</InvoiceDay>")), "00")
        IvTopRec0.crdate0 = Rub

        x = 1
        IvTopRec0.time0 = gettextf(x, textstr, "<Time>", "</Time>")
        IvTopRec0.IDay0 = dateday0
        IvTopRec0.IMonth0 = datemonth0
        IvTopRec0.IYear0 = dateyear0
        '//payment
        x = 1
        IvTopRec0.PaymentType0 = gettextf(x, textstr, "<PaymentType>", "</PaymentType>")


        '//name Billing
        x = 1
        IvTopRec0.first0 = gettextf(x, textstr, "<FirstName>", "</FirstName>")
        x = 1
        IvTopRec0.name0 = gettextf(x, textstr, "<LastName>", "</LastName>")
        x = 1
        IvTopRec0.add0 = gettextf(x, textstr, "<BillingAddress>", "</BillingAddress>")
        x = 1
        IvTopRec0.city0 = gettextf(x, textstr, "<BillingCity>", "</BillingCity>")
        x = 1
        IvTopRec0.post0 = gettextf(x, textstr, "<BillingPostcode>", "</BillingPostcode>")


        x = 1
        email = gettextf(x, textstr, "<Email>", "</Email>")
        IvTopRec0.emailIv0 = email

        x = 1
        IvTopRec0.ph0 = gettextf(x, textstr, "<Phone>", "</Phone>")


        x = 1
        IvTopRec0.Dadd0 = gettextf(x, textstr, "<ShippingAddress>", "</ShippingAddress>")
        x = 1
        IvTopRec0.Dcity0 = gettextf(x, textstr, "<ShippingCity>", "</ShippingCity>")
        x = 1
        IvTopRec0.Dpost0 = gettextf(x, textstr, "<ShippingPostcode>", "</ShippingPostcode>")

        '/// find the customer by email or by the account number
        While True
            ' An email under 8 characters skips the scan, so custnum stays 0 and the next test
            ' ends the search without a prompt.
            custnum = 0
            If Not Len(Trim(email)) < 8 Then
                For custnum = 2 To custendi '   // try email
                    If LCase(Trim(custaray0(custnum).email0)) = LCase(Trim(email)) Then
                        ' The first email match the user confirms wins. Answering No keeps the
                        ' scan going to later accounts with the same email.
                        If MsgBox(custnum & "A customer was found > " & custaray0(custnum).name0 &
                         vbCr & "Is this customer the same as > " & IvTopRec0.name0, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            custptr = custnum
                            Exit For
                        End If
                    End If
                Next
            End If
            ' custnum passes custendi only when the For loop ran to its end without a confirmed
            ' match, which is when the user is asked for an account number.
            If Not custnum > custendi Then Exit While
            custptr = Val(InputBox("Customer Account Not found for [ " & Mid(Ordnum & "    ", 1, 4) & " ] " & vbCr &
                      Trim(IvTopRec0.name0) & vbCr &
                      Trim(IvTopRec0.add0) & vbCr &
                      Trim(IvTopRec0.city0),
                 "Enter the GarroNex Account Number OR 1/Cancel as per order", "1"))
            ' Cancel returns an empty string, which Val turns into 0, so Cancel and the default
            ' "1" both end the search as a walk-in sale.
            If custptr <= 1 Then Exit While
            rwmod.Loadcust("Anamedata.bw3", custendi, custln)
            ' The customer list is reloaded before the check. The first four characters of the
            ' account code and of the order number must match as numbers. If they do not, the
            ' whole search runs again, including the email scan, as it does for an account past
            ' the last one.
            If custptr > custendi Then Continue While
            If Val(Mid(custaray0(custptr).code0 & "   ", 1, 4)) = Val(Mid(Ordnum & "    ", 1, 4)) Then Exit While
            MsgBox("The Branch Number in the Code field dose not match." & vbCr &
             "BW " & Mid(custaray0(custptr).code0 & "   ", 1, 4) &
             " / Order " & Mid(Ordnum & "    ", 1, 4))
        End While

        ' With no account chosen, record 1 is used as the walk-in customer, and its code takes the
        ' first four characters of the order number, padded with spaces: order "12" gives "12  ".
        If custptr <= 1 Then
            custptr = 1
            custaray0(custptr).code0 = Mid(Ordnum & "    ", 1, 4)
        End If
        IvTopRec0.code0 = custaray0(custptr).code0
        IvTopRec0.Actnum0 = custptr.ToString & " "
        ' Only a real account copies its terms and contact. The walk-in path uses fixed defaults
        ' instead.
        If custptr > 1 Then
            IvTopRec0.term0 = custaray0(custptr).term0
            IvTopRec0.rate0 = custaray0(custptr).rate0
            IvTopRec0.md0 = custaray0(custptr).md0
            IvTopRec0.MOB0 = custaray0(custptr).MOB0
            IvTopRec0.LinkedActnum0 = custaray0(custptr).LINK0
            custrec0 = custaray0(custptr)

            '//get contact
            ReDim contactaray0.cLine0(4)
            rwmod.loadone("ANamecont.bw1", 0, custptr, 13, 750)
            getInvoiceContactF(0)

        Else
            IvTopRec0.term0 = "30"
            IvTopRec0.rate0 = "R"
            IvTopRec0.md0 = "D"
            IvTopRec0.contact0 = Space(30)

        End If

        ' A quote setting overrides a job setting because it is checked last.
        IvTopRec0.Stat0 = "N"
        If xmlUtilfil0.Jobtyp0 = "1" Then IvTopRec0.Stat0 = "J"
        If xmlUtilfil0.Qottyp0 = "1" Then IvTopRec0.Stat0 = "Q"
        IvTopRec0.Staff0 = pinSetup0.user0
        IvTopRec0.ServiceMan0 = pinSetup0.user0

        Pre = prefixBox.Text
        IvTopRec0.IPre0 = prefixBox.Text
        rwmod.FindEmptyInvoice(Pre & "invtop.iv3", 0, InvNumber, IvTopLn)
        ' FindEmptyInvoice leaves InvNumber at 0 when no free invoice slot is found, and then
        ' nothing is saved and the order file is left in place.
        If InvNumber = 0 Then
            MsgBox("Can not open Invoice book (User Cancelled)" & vbCr &
                  " OR " & vbCr & "Invoice number max size is set to " & AllSetup0.InvPerBook0 & vbCr &
                 "And Invoice book " & Pre & " is Full!" & vbCr &
                 "Please change Book Prefix first.", MsgBoxStyle.Critical)
        Else
            '//update the customer record
            rwmod.loadone("Anamedata.bw3", 0, custptr, 10, custln)
            ' Stamps the last activity and last invoice in day-month-year form before saving the
            ' record back with the same arguments it was loaded with.
            custrec0.credact0 = dateday0 & "-" & datemonth0 & "-" & dateyear0
            custrec0.lastinv0 = Pre & InvNumber.ToString
            custrec0.lastdate0 = dateday0 & "-" & datemonth0 & "-" & dateyear0
            rwmod.saveone("Anamedata.bw3", 0, custptr, 10, custln)

            '//save invoice line first
            Dim c, d, e As Integer
            ' All 80 line slots are cleared because every slot is later passed to the stock
            ' update, whether or not an item filled it.
            For x = 1 To 80
                cleanInvline(ivlist0(x))
            Next
            e = 1
            x = 0
            While True
                ' Items must be numbered 1, 2, 3 and so on. The first number that is not found
                ' ends the loop. The opening tag is left unclosed so that any attributes after the
                ' number still match. e is not reset between items.
                itemxml = gettextf(e, textstr, "<InvoiceItem number=""" & (x + 1).ToString & """", "</InvoiceItem")
                If Trim(itemxml) > "" Then
                    x += 1
                    c = 1
                    Rub = gettextf(c, itemxml, "<ItemQty>", "</ItemQty>")
                    ' Quantity is cut to at most two decimals and padded to 6 characters: "2.500"
                    ' becomes "2.5".
                    ivlist0(x).Qty0 = Format(Val(Rub), "0.##").PadRight(6)
                    c = 1
                    sku = gettextf(c, itemxml, "<ItemSKU>", "</ItemSKU>")
                    ivlist0(x).partnum0 = Trim(sku).PadRight(15)
                    Rub = gettextf(c, itemxml, "<ItemName>", "</ItemName>")
                    ivlist0(x).partname0 = Trim(Rub).PadRight(45)
                    '//cost
                    c = 1
                    ' The price excluding GST is treated as the line total and divided by the
                    ' quantity: 30 for a quantity of 3 gives a unit cost of 10. A zero or missing
                    ' quantity divides by 1.
                    Rub = gettextf(c, itemxml, "<ItemPriceExclGST>", "</ItemPriceExclGST>")
                    c = 1
                    tot = Val(gettextf(c, itemxml, "<ItemQty>", "</ItemQty>"))
                    If tot = 0 Then tot = 1
                    Rub = (Val(Rub) / tot).ToString
                    ivlist0(x).cost0 = Trim(Rub).PadRight(10)
                    ' A stock part whose group name equals the SKU replaces the item's number and
                    ' name. Its index and the stock file name are recorded so the stock update can
                    ' find it.
                    For d = 1 To partarayENDI '//find first part that matches the item code
                        If UCase(Trim(part0(d).groupNam0)) = UCase(Trim(sku)) Then
                            ivlist0(x).partnum0 = part0(d).partnum0
                            ivlist0(x).partname0 = part0(d).partname0
                            ivlist0(x).recordNum0 = d.ToString.PadRight(5)
                            ivlist0(x).FileName0 = Trim(xmlUtilfil0.xmlstockfile0).PadRight(8)
                            Exit For
                        End If
                    Next
                    '//TAX
                    tax = Val(AllSetup0.taxdefault0)
                    ivlist0(x).tax0 = AllSetup0.taxdefault0
                    ' Sell price is cost plus the default tax percentage: cost 10 with tax 15
                    ' gives 11.5.
                    ivlist0(x).Sell0 = (Val(ivlist0(x).cost0) + ((Val(ivlist0(x).cost0)) * (tax / 100))).ToString
                    ' PageLen0 ends up holding the count of item lines read.
                    IvTopRec0.PageLen0 = x.ToString
                Else
                    Exit While
                End If
            End While

            For x = 1 To 80
                ' Month and year come from characters 5–6 and 1–4 of the yyyymmdd date built
                ' above.
                rwmod.AdjustStockAndSales(1, ivlist0(x), IvTopRec0.Stat0,
                            Val(Mid(Trim(IvTopRec0.crdate0), 5, 2)), Val(Mid(Trim(IvTopRec0.crdate0), 1, 4)), 0)
            Next

            rwmod.saveInvoice(Pre, InvNumber)
            '//print 
            If xmlUtilfil0.printord0 Then

                ' Page number and running totals are reset so the print run starts from page 1
                ' with zero totals.
                J = 0
                ' The left and top alignment settings are scaled by 3.78 into print offsets.
                alinex = Val(CompSetup0.LEFTaline0) * 3.78
                aliney = Val(CompSetup0.TOPaline0) * 3.78
                viewtype = 9
                pageNum = 1
                temptot = 0.0
                tot = 0.0
                subtot = 0.0
                Gtot = 0.0
                My.Application.DoEvents()
                PrintDoc1.Print()
            End If
            ' With killord0 set to "1" the order file is deleted. Otherwise it is renamed with the
            ' xml name, book prefix and invoice number, so it is not read as a new order.
            If xmlUtilfil0.killord0 = "1" Then
                Kill(NetPath & filefolder & filenam)
            Else
                Rename(NetPath & filefolder & filenam, NetPath & filefolder & xmlName & "-" & Pre & InvNumber.ToString & ".xml")
            End If
        End If


    End Sub

    ''' <summary>
    ''' The checks run in order and later matches overwrite earlier ones. A negative balance turns
    ''' any earlier status into a credit note. A later status code then replaces that. Print mode P
    ''' of 1 or 2 overrides everything as a docket or pick slip. A zero TaxBeforMarkup0 selects the
    ''' wording that says "Tax".
    ''' </summary>
    Public Sub InvoiceStatus(ByRef ivname As String)

        If IvTopRec0.Stat0 = "L" Then ivname = "LayBy" : If Val(AllSetup0.TaxBeforMarkup0) = 0 Then Rub = "Lay By Tax Invoice" Else Rub = "Lay By Invoice"
        If IvTopRec0.Stat0 = "N" Then ivname = "Invoice" : If Val(AllSetup0.TaxBeforMarkup0) = 0 Then Rub = "Tax Invoice" Else Rub = "Invoice"
        If IvTopRec0.Stat0 = "H" Then ivname = "Invoice" : If Val(AllSetup0.TaxBeforMarkup0) = 0 Then Rub = "Hire Tax Invoice" Else Rub = "Hire Invoice"
        ' For hire, normal and lay-by invoices, the statement setting changes only the title in
        ' Rub and leaves ivname as set above.
        If InStr("HNL", IvTopRec0.Stat0) > 0 And CompSetup0.InvStatement0 = "1" Then If Val(AllSetup0.TaxBeforMarkup0) = 0 Then Rub = "Tax Invoice / Statement" Else Rub = "Invoice / Statement"
        If Val(IvTopRec0.invTotal0) - Val(IvTopRec0.PartPaid0) < 0 Then ivname = "Credit" : If Val(AllSetup0.TaxBeforMarkup0) = 0 Then Rub = "Adjustment Credit Note" Else Rub = "Credit Note"
        If IvTopRec0.Stat0 = "P" Then ivname = "Receipt" : If Val(AllSetup0.TaxBeforMarkup0) = 0 Then Rub = "Tax Invoice Receipt" Else Rub = "Receipt"
        If IvTopRec0.Stat0 = "Q" Then ivname = "Quote" : Rub = "Quotation"
        ' Quotes can be printed as a pro-forma invoice when that setting is 1, and the user
        ' chooses each time.
        If IvTopRec0.Stat0 = "Q" And Val(CompSetup0.Proforma0) = 1 Then If MsgBox("Yes = PRINT AS PRO-FORMA INVOICE " & vbCr & "No  = PRINT AS QUOTE", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then ivname = "Pro-Forma" : Rub = "Pro-Forma Invoice"
        If IvTopRec0.Stat0 = "E" Then ivname = "Estimate" : Rub = "Estimation Only"
        If IvTopRec0.Stat0 = "B" Then ivname = "Backorder" : Rub = "Backorder"
        If IvTopRec0.Stat0 = "J" Then ivname = "Job" : Rub = "Job Card"
        If P = 1 Then ivname = "Docket" : Rub = "Delivery Docket"
        If P = 2 Then ivname = "Pick-Slip" : Rub = "Pick Slip"

    End Sub

End Class
