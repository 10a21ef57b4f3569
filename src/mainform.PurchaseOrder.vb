' Turns one XML purchase order, already read into textstr, into a saved invoice in the current
' invoice book. getxml pulls values out by tag with gettextf; its loops rely on gettextf moving
' the ByRef position past each match and setting it to 0 when no match is left. It matches the
' ordering branch to a customer account and builds the invoice header. It then builds up to 80
' lines priced against the parts list, adjusts stock and sales, and saves. Afterwards it can print
' the invoice and the order through PrintDoc1, and it writes an acknowledgement and deletes or
' renames the source file. Nearly all state lives in shared records such as IvTopRec0, ivlist0,
' custaray0 and part0.
Imports System.ComponentModel, System.Drawing.Printing, System.Drawing.Text, xmlToInv.invModule
Imports C1.Win.C1BarCode
Imports RareFind.DigitalDocumentCreation

Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller must already have set textstr and xmlName. filenam is only used at the end, to
    ''' find the file under NetPath &amp; filefolder. The method returns early with nothing saved
    ''' when billTo is missing or no invoice number can be taken.
    ''' </summary>
    Sub getxml(ByRef filenam As String)
        Dim section, itemcode, locationcode, ordernum As String
        Dim Rnum, Rnum1, Rnum2, tempq, Rnum3, custnum As Integer
        section = " "
        locationcode = " "
        ordernum = " "
        cleanInvTop(IvTopRec0)
        Printing.PForeColor = Color.Black
        IvTopRec0.spare10 = xmlName
        Rnum = 1 '--------------------------------------------------------------------------------------------------------------------------
        ' The order identifier is kept only for the acknowledgement written after saving.
        ordernum = gettextf(Rnum, textstr, "<sh:InstanceIdentifier>", "</sh:InstanceIdentifier>")
        ' Starting from the orderIdentification tag makes the next lookup take the
        ' uniqueCreatorIdentification inside that block rather than an earlier one.
        Rnum = InStr(textstr, "<orderIdentification>")
        locationcode = gettextf(Rnum, textstr, "<uniqueCreatorIdentification>", "</uniqueCreatorIdentification>")
        ' locationcode is the branch code, and only its first four characters are compared with
        ' customer codes below.
        IvTopRec0.order0 = locationcode
        ' crdate0 is stored as year, month and day run together, and the stock update later reads
        ' the month back from characters 5–6 and the year from characters 1–4.
        IvTopRec0.crdate0 = dateyear0 & datemonth0 & dateday0
        IvTopRec0.time0 = Format(TimeOfDay, "hh:mm")
        IvTopRec0.IDay0 = dateday0
        IvTopRec0.IMonth0 = datemonth0
        IvTopRec0.IYear0 = dateyear0
        section = gettextf(Rnum, textstr, "<requestedDeliveryDate>", "</requestedDeliveryDate>")
        If Trim(section) > "" Then
            Rnum = 1
            Rub = gettextf(Rnum, section, "<date>", "</date>")
            ' Reorders a yyyy-mm-dd value into dd-mm-yyyy by fixed character positions.
            IvTopRec0.job0 = Mid(Rub, 9, 2) & "-" & Mid(Rub, 6, 2) & "-" & Mid(Rub, 1, 4)
        End If '-----------------------------------------------------------------------------------------------------------------------
        Rnum = 1

        section = gettextf(Rnum, textstr, "<billTo>", "</billTo>")
        Rnum = 1
        If Trim(section) > "" Then
            Rnum = 1
            Rub = gettextf(Rnum, section, "<gln>", "</gln>")
            IvTopRec0.MOB0 = Rub
            Rnum = 1
            Rnum2 = 0
            ' Occurrences are counted in Rnum2. The first is skipped, the second is the name, the
            ' third is the address, the fourth is the phone and the fifth is the fax.
            While Rnum <> 0
                Rub = gettextf(Rnum, section, "<additionalPartyIdentificationValue>", "</additionalPartyIdentificationValue>")
                Rub = Rub.Replace("&amp;", "&")
                Rnum2 = Rnum2 + 1
                If Rnum2 = 2 Then IvTopRec0.name0 = Rub
                If Rnum2 = 3 Then
                    ' The text is padded to 50 and split at its last space. A value shorter than
                    ' 50 ends in padding, so H is 49, add0 keeps the whole text and city0 is
                    ' blank. Only a value filling the 50 characters is split into address and
                    ' city.
                    IvTopRec0.add0 = Mid(Rub & Space(50), 1, 50)
                    H = IvTopRec0.add0.LastIndexOf(" ")
                    IvTopRec0.add0 = Mid(Rub & Space(50), 1, H)
                    IvTopRec0.city0 = Mid(Rub & Space(90), H + 1, 40)
                End If
                ' The same third value also fills the delivery address, using the same split.
                If Rnum2 = 3 Then
                    IvTopRec0.Dadd0 = Mid(Rub & Space(50), 1, 50)
                    H = IvTopRec0.Dadd0.LastIndexOf(" ")
                    IvTopRec0.Dadd0 = Mid(Rub & Space(50), 1, H)
                    IvTopRec0.Dcity0 = Mid(Rub & Space(90), H + 1, 40)
                End If

                If Rnum2 = 4 Then IvTopRec0.ph0 = Rub
                If Rnum2 = 5 Then IvTopRec0.fax0 = Rub

            End While
            IvTopRec0.post0 = " "
            IvTopRec0.Dpost0 = " "


            ' The first four characters of each customer code are compared by numeric value, from
            ' index 2, because account 1 serves as the fallback. When there is no match the user
            ' types an account number; 1, a cancel or non-numeric input ends the search.
            Do
                For Rnum3 = 2 To custendi
                    If Val(Mid(custaray0(Rnum3).code0 & "   ", 1, 4)) = Val(Mid(locationcode & "    ", 1, 4)) Then custnum = Rnum3 : Exit For '--------to loop through customers and update
                Next
                If Rnum3 > custendi Then custnum = CInt(Val(InputBox("Customer Account Not found for [ " & Mid(locationcode & "    ", 1, 4) & " ] " & vbCr & Trim(IvTopRec0.name0) & vbCr & Trim(IvTopRec0.add0) & vbCr & Trim(IvTopRec0.city0), "Enter the BizzWizz Account Number OR 1/Cancel as per order", "1"))) Else Exit Do
                If custnum <= 1 Then Exit Do
                ' Reloading before the next pass lets the search find an account created while the
                ' prompt was open. An entered number past the end, or one whose code disagrees
                ' with the branch, sends the user back round.
                Loadcust("Anamedata.bw3", custendi, custln)
                ' The customer list is reloaded before this check. An account past the last one, or
                ' a mismatch, asks again rather than invoicing the wrong branch.
                If custnum > custendi Then Continue Do
                If Val(Mid(custaray0(custnum).code0 & "   ", 1, 4)) <> Val(Mid(locationcode & "    ", 1, 4)) Then MsgBox("The Branch Number in the Code field dose not match." & vbCr & "BW " & Mid(custaray0(custnum).code0 & "   ", 1, 4) & " / Order " & Mid(locationcode & "    ", 1, 4)) Else Exit Do
            Loop
            ' With no account chosen, account 1 is used and takes the order's branch code so that
            ' the invoice still carries it.
            If custnum <= 1 Then custnum = 1 : custaray0(custnum).code0 = Mid(locationcode & "    ", 1, 4)
            '------------------------------------------------------------------custstart
            IvTopRec0.code0 = custaray0(custnum).code0
            IvTopRec0.Actnum0 = custnum.ToString & " "

            ' A matched account overrides the names and addresses read from the XML and loads that
            ' account's contacts.
            If custnum > 1 Then
                IvTopRec0.name0 = custaray0(custnum).name0
                IvTopRec0.add0 = custaray0(custnum).add0
                IvTopRec0.city0 = custaray0(custnum).city0
                IvTopRec0.post0 = custaray0(custnum).post0
                IvTopRec0.Dpost0 = custaray0(custnum).Dpost0
                IvTopRec0.term0 = custaray0(custnum).term0
                IvTopRec0.rate0 = custaray0(custnum).rate0
                IvTopRec0.md0 = custaray0(custnum).md0
                IvTopRec0.first0 = custaray0(custnum).first0
                IvTopRec0.LinkedActnum0 = custaray0(custnum).LINK0
                custrec0 = custaray0(custnum)
                contactaray0.cLine0 = New contactline(4) {}
                loadone("ANamecont.bw1", 0, custnum, 13, 750)
                getInvoiceContactF(0)
            Else
                ' These fixed terms, rate and md values are used only for the fallback account.
                IvTopRec0.term0 = "30"
                IvTopRec0.rate0 = "R"
                IvTopRec0.md0 = "D"
                IvTopRec0.first0 = Space(15)
                IvTopRec0.contact0 = Space(30)
            End If '----------------------------------------------------------------------------Cust End
        Else
            MsgBox("No GLN Found in XML" & " " & xmlName, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "INVOICE CAN NOT BE MADE")
            Exit Sub
        End If
        IvTopRec0.Stat0 = "N"
        ' Quote status is tested last, so it wins when both flags are set.
        If xmlUtilfil0.Jobtyp0 = "1" Then IvTopRec0.Stat0 = "J"
        If xmlUtilfil0.Qottyp0 = "1" Then IvTopRec0.Stat0 = "Q"
        IvTopRec0.Staff0 = pinSetup0.user0
        IvTopRec0.ServiceMan0 = pinSetup0.user0
        Pre = prefixBox.Text
        IvTopRec0.IPre0 = prefixBox.Text
        ' InvNumber comes back as 0 when the book is full or the user cancels, and the check below
        ' stops before any file is written.
        FindEmptyInvoice(Pre & "invtop.iv3", 0, InvNumber, IvTopLn)
        If InvNumber = 0 Then MsgBox("Can not open Invoice book (User Cancelled)" & vbCr & " OR " & vbCr & "Invoice number max size is set to " & AllSetup0.InvPerBook0 & vbCr & "And Invoice book " & Pre & " is Full!" & vbCr & "Please change Book Prefix first.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical) : Exit Sub
        ' The customer record is read from the file again and stamped with this invoice and
        ' today's date before it is written back.
        loadone("Anamedata.bw3", 0, custnum, 10, custln)
        custrec0.credact0 = dateday0 & "-" & datemonth0 & "-" & dateyear0
        custrec0.lastinv0 = Pre & InvNumber.ToString
        custrec0.lastdate0 = dateday0 & "-" & datemonth0 & "-" & dateyear0
        saveone("Anamedata.bw3", 0, custnum, 10, custln)

        Rnum1 = 1
        ' All 80 lines are cleared, because every one of them is passed to AdjustStockAndSales
        ' later.
        For Rnum2 = 1 To 80
            cleanInvline(ivlist0(Rnum2))
        Next
        Rnum2 = 0
        Do '------------------------------------------------------------------------------------------------------------------------------------------------------------------start of items
            ' Rnum1 is never reset, so each pass takes the next line item. The open tags omit ">"
            ' so that tags with attributes still match.
            section = gettextf(Rnum1, textstr, "<multiShipmentOrderLineItem", "</multiShipmentOrderLineItem")
            If Trim(section) > "" Then
                Rnum2 = Rnum2 + 1
                Rnum = 1
                Rub = gettextf(Rnum, section, "<value>", "</value>")
                ' The quantity is shown with at most two decimals, so 2.50 becomes "2.5" and 3
                ' becomes "3", padded to 6.
                ivlist0(Rnum2).Qty0 = Format(Val(Rub), "0.##").PadRight(6)
                Rnum = 1
                ' Rnum is not reset between these two calls, so itemcode gets the first identifier
                ' and Rub the second. If the first is not numeric, the first seven characters of
                ' the second are used for the catalogue lookup.
                itemcode = gettextf(Rnum, section, "<additionalTradeItemIdentificationValue>", "</additionalTradeItemIdentificationValue>")
                Rub = gettextf(Rnum, section, "<additionalTradeItemIdentificationValue>", "</additionalTradeItemIdentificationValue>")
                ivlist0(Rnum2).partnum0 = Trim(itemcode).PadRight(15)
                If Val(itemcode) = 0 Then itemcode = Mid(Rub, 1, 7)
                tempq = 0



                ' The first part whose catalogue number matches, ignoring case, supplies the part
                ' number, the name and the record number, and tempq holds its index.
                For Rnum3 = 1 To partarayENDI
                    If UCase(Trim(part0(Rnum3).catalogNum0)) = UCase(Trim(itemcode)) Then
                        ivlist0(Rnum2).partnum0 = part0(Rnum3).partnum0
                        ivlist0(Rnum2).partname0 = part0(Rnum3).partname0
                        ivlist0(Rnum2).recordNum0 = Rnum3.ToString.PadRight(5)
                        ivlist0(Rnum2).FileName0 = Trim(xmlUtilfil0.xmlstockfile0).PadRight(8)
                        tempq = Rnum3 : Exit For
                    End If
                Next

                Rnum = 1
                Rub = gettextf(Rnum, section, "<netPrice>", "</netPrice>")
                Rnum = 1
                Rub = gettextf(Rnum, Rub, "<monetaryAmount>", "</monetaryAmount>")
                If tempq <> 0 Then
                    ' The wholesale price less one eleventh is the expected net price, so a
                    ' wholesale price of 110 gives 100.
                    tot = Val(part0(tempq).wholeSale0) - Val(part0(tempq).wholeSale0) / 11
                    ' An order price more than 0.01 away from that figure raises a warning and is
                    ' replaced by the catalogue figure. Otherwise the order's own price is kept.
                    If ((Val(Rub) - tot) > 0.01) Or ((Val(Rub) - tot) < -0.01) Then MsgBox("Pricing in Invoice Number " & Pre & InvNumber.ToString & " May be Wrong Please Check!") : ivlist0(Rnum2).cost0 = tot Else ivlist0(Rnum2).cost0 = Trim(Rub).PadRight(10)
                Else
                    ivlist0(Rnum2).cost0 = Trim(Rub).PadRight(10)
                End If
                Rnum = 1

                Rub = gettextf(Rnum, section, "<netAmount>", "</netAmount>")
                Rnum = 1
                Rub = gettextf(Rnum, Rub, "<monetaryAmount>", "</monetaryAmount>")
                tax = Val(AllSetup0.taxdefault0)
                ivlist0(Rnum2).tax0 = AllSetup0.taxdefault0
                ' The sell price is the cost plus the default tax percentage; a cost of 100 with
                ' tax 10 gives 110.
                ivlist0(Rnum2).Sell0 = (Val(ivlist0(Rnum2).cost0) + (Val(ivlist0(Rnum2).cost0) * (tax / 100))).ToString
                ' This is rewritten on each pass, so it ends as the number of lines read.
                IvTopRec0.PageLen0 = Rnum2.ToString
            Else
                Exit Do
            End If
        Loop
        For Rnum2 = 1 To 80
            ' The month and year taken from crdate0 tell the stock and sales figures which period
            ' to update.
            AdjustStockAndSales(1, ivlist0(Rnum2), IvTopRec0.Stat0, Val(Mid(Trim(IvTopRec0.crdate0), 5, 2)), Val(Mid(Trim(IvTopRec0.crdate0), 1, 4)), 0)
        Next
        section = gettextf(Rnum, textstr, "<totalMonetaryAmountOfOrder>", "</totalMonetaryAmountOfOrder>")
        If Trim(section) > "" Then
            Rnum = 1
            Rub = gettextf(Rnum, section, "<monetaryAmount>", "</monetaryAmount>")
        End If
        section = gettextf(Rnum, textstr, "<additionalOrderLineInstruction>", "</additionalOrderLineInstruction>")
        If Trim(section) > "" Then
            Rnum = 1
            While Rnum <> 0
                Rub = gettextf(Rnum, section, "<longText>", "</longText>")
            End While
        End If

        section = gettextf(Rnum, textstr, "<additionalOrderInstruction>", "</additionalOrderInstruction>")
        If Trim(section) > "" Then
            Rnum = 1
            While Rnum <> 0
                Rub = gettextf(Rnum, section, "<longText>", "</longText>")
            End While
        End If

        'save the inv
        saveInvoice(Pre, InvNumber)
        If xmlUtilfil0.devdock0 = "1" Then

            ' Alignment settings are multiplied by 3.78, so a setting of 10 moves the print by
            ' 37.8. The running totals are zeroed before each print run.
            viewtype = Val(CompSetup0.InvLayout0)
            If Val(CompSetup0.IxTwo0) = 1 Then copys = 2 Else copys = 1
            J = 0
            P = 1
            Printing.alinex = Val(CompSetup0.LEFTaline0) * 3.78
            Printing.aliney = Val(CompSetup0.TOPaline0) * 3.78
            pageNum = 1
            temptot = 0
            tot = 0
            subtot = 0
            Gtot = 0
            My.Application.DoEvents()
            ' DoEvents lets pending form events run before the print call.
            PrintDoc1.Print()
        End If
        ' The acknowledgement is written for every saved invoice, whether or not anything was
        ' printed.
        writeAcknowledgement(ordernum)
        If xmlUtilfil0.printord0 Then
            J = 0
            Printing.alinex = Val(CompSetup0.LEFTaline0) * 3.78
            Printing.aliney = Val(CompSetup0.TOPaline0) * 3.78
            ' This second print run uses viewtype 8 instead of the invoice layout taken from
            ' CompSetup0.
            viewtype = 8
            pageNum = 1
            temptot = 0
            tot = 0
            subtot = 0
            Gtot = 0
            My.Application.DoEvents()
            PrintDoc1.Print()
        End If
        ' When the file is kept, it is renamed from xmlName, the prefix and the number. For
        ' example, xmlName "order" in book "A" with invoice 57 becomes "order-A57.xml".
        If xmlUtilfil0.killord0 = "1" Then Kill(NetPath & filefolder & filenam) Else Rename(NetPath & filefolder & filenam, NetPath & filefolder & xmlName & "-" & Pre & InvNumber.ToString & ".xml")

    End Sub
End Class
