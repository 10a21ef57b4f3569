' Lays out one page of a delivery docket. It stamps and saves the invoice date and print flag,
' draws the address block, adds an optional barcode and the order, docket number and date
' headings, then prints item lines until the page fills. The line position J and the ByRef bottom
' are shared with the caller. When a page fills, the method prints the page number, sets bottom to
' 0 and returns, and because J is not reset here a further call resumes at the next line. After
' the last line, a conditions box read from condition.fil can be drawn at the foot, which forces
' one more page if it would not fit.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports C1.Win.C1BarCode
Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On entry bottom is the lowest y an item line may reach. It is set to 0 on every early
    ''' return, which marks that the page ended before the docket was finished.
    ''' </summary>
    Private Sub printinvoicebody(ByVal e As Object, ByVal ivname As String, ByRef bottom As Integer)
        Dim T, L As Integer
        Dim linelen As Integer
        Dim buf As String
        Dim bincde As String

        ' The date is stamped only while the docket is neither printed nor emailed, so reprints
        ' keep the first date.
        If Val(IvTopRec0.printStat0) = 0 And Val(IvTopRec0.sentEmail0) = 0 Then
            IvTopRec0.IDay0 = dateday0
            IvTopRec0.IMonth0 = datemonth0
            IvTopRec0.IYear0 = dateyear0
        End If
        If P = 0 And emailType = 0 Then
            IvTopRec0.printStat0 = "1"
        End If
        ' Saving happens on every call, so each page of a multi-page docket writes the record
        ' again with the stamped date and flag.
        saveInvoice(IvTopRec0.IPre0, Val(IvTopRec0.recordnum0)) 'to save inc print stat and data 
        ' T and L are still 0 here, and both address routines overwrite them.
        If Val(CompSetup0.TwoAddress0) = 1 Then
            print2address(e, T, L)
        Else
            print1address(e, T, L)

        End If
        If Val(CompSetup0.useXML20) = 1 Then

            ' For example, order "PO12", prefix "D" and record "345" give "(400)PO12(90)D345".
            C1BarCode1.Text = "(400)" & Trim(IvTopRec0.order0) & "(90)" & IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0)

            ' Rub is a shared variable. Later in this method it is overwritten with line
            ' descriptions and condition text, so on a later page call this test sees what the
            ' previous call left there.
            If Rub = "Pick Slip" Or Rub = "Delivery Docket" Then
                T = 130 : L = 485
                Dim barcode As Image = C1BarCode1.GetImage(System.Drawing.Imaging.ImageFormat.Bmp)
                ' The barcode is drawn 280 wide by 60 high at x 485, y 130, and the image is
                ' disposed straight away since nothing else uses it.
                PrintImage(e, barcode, L, T, 280, 60)
                barcode.Dispose()
            End If
        End If
        ' These headings use whatever font size the address routine left set, which is 11 after
        ' print2address.
        PrintText(e, "Purchase Order", 500, 204, True)
        PrintText(e, Trim(IvTopRec0.order0), 645, 204, True)


        ' ivname is joined with no separating space, so it must carry its own leading space if one
        ' is wanted.
        PrintText(e, "Delivery" & ivname, 500, 254, True)
        PrintText(e, IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0), 645, 254, True)

        PrintText(e, "Delivery Date", 500, 304, True)
        PrintText(e, IvTopRec0.IDay0 & datedash0 & IvTopRec0.IMonth0 & datedash0 & IvTopRec0.IYear0, 645, 304, True)


        PFontSize = 10
        PrintText(e, "Description", 210, 360, True)
        ' The same noPrintQty setting also hides the per-line quantities further down.
        If CompSetup0.noPrintQty0 <> "1" Then
            PrintText(e, "Qty.Ordered", 550, 360, True)
            PrintText(e, "Qty.Delivered", 674, 360, True)
        End If

        PFontSize = 10

        T = 395
        ' The description width drops from 485 to 385 when a non-R rate meets Printretail, when
        ' PrintBin is set, or when P is 2.
        If (IvTopRec0.rate0 <> "R" And CompSetup0.Printretail0 = "1") Or CompSetup0.PrintBin0 = "1" Or P = 2 Then
            linelen = 385
        Else
            linelen = 485
        End If
        Do Until J = CInt(Val(IvTopRec0.PageLen0))
            J += 1

            ' This branch is empty. With HideLines on and P not 2, a line with non-zero Sell whose
            ' part number does not start with "-" prints nothing and does not move T.
            If Val(CompSetup0.HideLines0) = 1 And P <> 2 And Val(ivlist0(J).Sell0) <> 0 And Mid(ivlist0(J).partnum0, 1, 1) <> "-" Then

            Else
                ' Lines whose part number or name starts with "|" are skipped, except on a "J"
                ' status docket where vlineJobPrint is not 1.
                If IvTopRec0.Stat0 <> "J" Or Val(CompSetup0.vlineJobPrint0) = 1 Then
                    If (Mid(ivlist0(J).partnum0, 1, 1) = "|") Or (Mid(ivlist0(J).partname0, 1, 1) = "|") Then
                        Continue Do
                    End If
                End If

                If CompSetup0.noPrintQty0 <> "1" Then
                    ' The same Qty0 value fills both the ordered and the delivered column.
                    PrintText(e, ivlist0(J).Qty0, 620, T, False)
                    PrintText(e, ivlist0(J).Qty0, 750, T, False)
                End If
                buf = Trim(ivlist0(J).partnum0)
                ' The catalogue number replaces buf only when the loaded record's part number
                ' matches, ignoring case and spaces, and its catalogue field is not blank.
                ' Otherwise buf keeps the part number.
                If CompSetup0.PrtCatNum0 = "1" Then
                    If Trim(ivlist0(J).FileName0) <> "" Or Mid(ivlist0(J).partnum0, 1, 1) = ">" Then
                        loadone(Trim(ivlist0(J).FileName0) & ".Pbr", partarayENDI, Val(ivlist0(J).recordNum0), 1, 448)
                        If UCase(Trim(partrec0.partnum0)) = UCase(Trim(ivlist0(J).partnum0)) And Trim(partrec0.catalogNum0) <> "" Then
                            buf = Trim(partrec0.catalogNum0)
                        End If
                    End If
                End If

                PFontSize = 10
                ' Bold is turned on for total and sub-total rows and switched off again once the
                ' description is printed.
                If UCase(Mid(ivlist0(J).partnum0, 1, 9)) = "- TOTAL -" Or UCase(Mid(ivlist0(J).partnum0, 1, 13)) = "- SUB-TOTAL -" Then
                    PFontBold = True
                End If

                ' Lines with a file name or a ">" prefix print only their name. Other lines join
                ' number and name with no separator.
                If CompSetup0.printNoPart0 = "1" Then
                    If Trim(ivlist0(J).FileName0) <> "" Or Mid(ivlist0(J).partnum0, 1, 1) = ">" Then
                        Rub = RTrim(ivlist0(J).partname0)
                        TextLongprint(e, Rub, linelen, 80, T, 2, 11, 0)
                    Else
                        Rub = RTrim(ivlist0(J).partnum0 & ivlist0(J).partname0)
                        TextLongprint(e, Rub, linelen, 80, T, 2, 11, 0)
                    End If
                Else
                    If Trim(ivlist0(J).FileName0) <> "" Or Mid(ivlist0(J).partnum0, 1, 1) = ">" Then
                        ' The part number gets its own column only when it is narrower than 100.
                        ' The name then starts at x 180 with the width cut by 100, so 485 becomes
                        ' 385.
                        If (CompSetup0.ColumnPart0 = "1" And TextWidth(e, RTrim(buf)) < 100) Then
                            PrintText(e, buf, 80, T, True)   ' part number seperate column
                            TextLongprint(e, RTrim(ivlist0(J).partname0), linelen - 100, 180, T, 2, 11, 0)
                        Else
                            Rub = RTrim(buf & "  " & ivlist0(J).partname0)
                            TextLongprint(e, Rub, linelen, 80, T, 2, 11, 180)
                        End If
                    Else
                        Rub = RTrim(ivlist0(J).partnum0 & ivlist0(J).partname0)
                        TextLongprint(e, Rub, linelen, 80, T, 2, 11, 0)
                    End If
                End If

                PFontBold = False

                T = T + 3
                printCond = 0

                ' Example: condPrn is 1, Stat0 is "P" and condPaid is 1, so the result is 0. The
                ' second block may set it to 1 when viewtype is 2 and conditionsF2 is set, but the
                ' same paid rule clears it again.
                If Val(CompSetup0.condPrn0) = 1 Then
                    printCond = 1
                    If IvTopRec0.Stat0 = "P" And Val(CompSetup0.condPaid0) = 1 Then
                        printCond = 0
                    End If
                End If
                If printCond = 0 Then
                    If viewtype = 2 And CompSetup0.conditionsF20 = "1" Then
                        printCond = 1
                    End If
                    If IvTopRec0.Stat0 = "P" And Val(CompSetup0.condPaid0) = 1 Then
                        printCond = 0
                    End If
                End If
                ' Example: with bottom at 1000, a last line ending at T 900 is past 852. The page
                ' number is printed and the call returns, and since J already equals PageLen the
                ' next call prints only the conditions.
                If viewtype <> 2 Then
                    If printCond = 1 And T > bottom - 148 And J >= CInt(Val(IvTopRec0.PageLen0)) Then
                        PrintText(e, "Page" & Str(pageNum), 765, 185, False)
                        bottom = 0
                        Exit Sub
                    End If
                End If

                ' A normal break happens only before the last line, so a final line that runs past
                ' bottom stays on this page.
                If T > bottom And J < CInt(Val(IvTopRec0.PageLen0)) Then
                    PFontSize = 10
                    PrintText(e, "Page" & Str(pageNum), 765, 185, False)
                    bottom = 0
                    Exit Sub
                End If
            End If
        Loop

        ' Pages that end by a break have already printed their number above, so this covers the
        ' final page when it is not page 1.
        If pageNum > 1 Then
            PFontSize = 10
            PrintText(e, "Page" & Str(pageNum), 765, 185, False)
        End If

        ' Conditions print only on the call that reached the last line and only when viewtype is
        ' not 2.
        If printCond = 1 And viewtype <> 2 Then
            If J >= CInt(Val(IvTopRec0.PageLen0)) Then
                T = T + 5
                'Print condition
                T = bottom + 30
                T = T - 180

                If Val(CompSetup0.printBox0) = 1 Or exportboxs = 1 Then
                    If Val(CompSetup0.blueBox0) = 1 Then PForeColor = Color.RoyalBlue
                    PDrawWidth = 0.8
                    PrintRectangle(e, 15, T, 755, 180, 0, 0)
                End If

                PFontName = "times new roman"
                PFontUnderline = False
                PForeColor = Color.Black
                PFontItalic = False
                PFontSize = 12
                PFontBold = True
                bincde = Trim(CompSetup0.condition0) & "  "
                L = TextWidth(e, bincde)
                ' Centring on x 390: if the title plus two spaces measures 200, it starts at 290.
                PrintText(e, Trim(CompSetup0.condition0), 390 - (L / 2), T, True)
                PFontSize = 8

                PFontBold = False
                ' The condition text is printed at T - 5, which is 19 below the title.
                T = T + 24

                ' Rub now holds the condition text, which the barcode test would see on any later
                ' call.
                loadfiletext("condition.fil", Rub, 0)
                PFontName = "Courier New"
                TextLongprint(e, Rub, 735, 30, T - 5, 12, 12, 0)
                PFontName = "Times New Roman"
            End If
        End If

    End Sub

    'Prints two column address layout
    Private Sub print2address(ByVal e As Object, ByRef T As Integer, ByRef L As Integer)

        Dim temp As String
        Dim tempC As String


        ' L is not used inside this routine. The labels sit at y 185 and the 12-point names one
        ' unit higher at 184.
        L = 5 : T = 180
        PFontSize = 9
        PFontName = "Times New Roman"
        PFontBold = False
        PFontItalic = False

        T = T + 5
        PrintText(e, " Invoice TO: ", 15, T, True)
        T = T - 1

        ' A linked account number above 1 prints the invoice-to block from CHECKcust0 after
        ' loadone. Values 0 and 1 use the docket's own name and address.
        If Val(IvTopRec0.LinkedActnum0) > 1 Then

            loadone("Anamedata.bw3", 0, Val(IvTopRec0.LinkedActnum0), 9, custln)
            PFontSize = 12
            If Trim(CHECKcust0.first0) = "" Then
                PrintText(e, Trim(CHECKcust0.name0), 100, T, True)
            Else
                PrintText(e, Trim(CHECKcust0.first0) & "  " & Trim(CHECKcust0.name0), 100, T, True)
            End If

            If Trim(CHECKcust0.contact0) <> "" Then
                T = T + 14
                PrintText(e, Trim(CHECKcust0.contact0), 100, T, True)
            End If

            T = T + 14
            ' A tag of 0 prints the main address in the invoice-to block, and any other value
            ' prints the delivery address.
            If Val(CHECKcust0.add2Tag0) = 0 Then
                PrintText(e, Trim(CHECKcust0.add0), 100, T, True)
                T = T + 14
                temp = Trim(CHECKcust0.city0)
                ' A city wider than 300 puts the postcode on the next line at x 350. Otherwise the
                ' postcode follows the city after two spaces.
                If TextWidth(e, temp) > 300 Then
                    tempC = Trim(CHECKcust0.city0)
                    PrintText(e, tempC, 100, T, True)
                    T = T + 14
                    tempC = Trim(CHECKcust0.post0)
                    PrintText(e, tempC, 350, T, True)
                Else
                    tempC = Trim(CHECKcust0.city0) & "  " & Trim(CHECKcust0.post0)
                    PrintText(e, tempC, 100, T, True)
                End If
            Else
                tempC = Trim(CHECKcust0.Dadd0)
                PrintText(e, tempC, 100, T, True)
                T = T + 14
                tempC = Trim(CHECKcust0.Dcity0)
                If TextWidth(e, tempC) > 300 Then
                    temp = Trim(CHECKcust0.Dcity0)
                    PrintText(e, temp, 100, T, True)
                    T = T + 14
                    tempC = Trim(CHECKcust0.Dpost0)
                    PrintText(e, tempC, 350, T, True)
                Else
                    tempC = Trim(CHECKcust0.Dcity0) & "  " & Trim(CHECKcust0.Dpost0)
                    PrintText(e, tempC, 100, T, True)
                End If
            End If


        Else
            PFontSize = 12
            If Trim(IvTopRec0.first0) = "" Then
                tempC = Trim(IvTopRec0.name0)
                PrintText(e, tempC, 100, T, True)
            Else
                tempC = Trim(IvTopRec0.first0) & "  " & Trim(IvTopRec0.name0)
                PrintText(e, tempC, 100, T, True)
            End If
            If Trim(IvTopRec0.contact0) <> "" Then
                T = T + 14
                tempC = Trim(IvTopRec0.contact0)
                PrintText(e, tempC, 100, T, True)
            End If
            T = T + 14
            If Val(IvTopRec0.add2tag0) = 0 Then
                tempC = Trim(IvTopRec0.add0)
                PrintText(e, tempC, 100, T, True)
                T = T + 14
                tempC = Trim(IvTopRec0.city0)
                If TextWidth(e, tempC) > 300 Then
                    temp = Trim(IvTopRec0.city0)
                    PrintText(e, temp, 100, T, True)
                    T = T + 14
                    tempC = Trim(IvTopRec0.post0)
                    PrintText(e, tempC, 350, T, True)
                Else
                    tempC = Trim(IvTopRec0.city0) & "  " & Trim(IvTopRec0.post0)
                    PrintText(e, tempC, 100, T, True)
                End If
            Else
                tempC = Trim(IvTopRec0.Dadd0)
                PrintText(e, tempC, 100, T, True)
                T = T + 14
                tempC = Trim(IvTopRec0.Dcity0)
                If TextWidth(e, tempC) > 300 Then
                    temp = Trim(IvTopRec0.Dcity0)
                    PrintText(e, temp, 100, T, True)
                    T = T + 14
                    tempC = Trim(IvTopRec0.Dpost0)
                    PrintText(e, tempC, 350, T, True)
                Else
                    tempC = Trim(IvTopRec0.Dcity0) & "  " & Trim(IvTopRec0.Dpost0)
                    PrintText(e, tempC, 100, T, True)
                End If
            End If

        End If

        ' The deliver-to block starts at 260. The invoice-to block reaches at most 240 (184 plus
        ' four 14-unit steps), so the two never overlap.
        L = 5 : T = 250
        PFontSize = 9
        PFontName = "Times New Roman"
        PFontBold = False
        PFontItalic = False
        T = T + 11

        PrintText(e, " Deliver TO: ", 15, T, True)
        T = T - 1
        PFontSize = 12
        If Trim(IvTopRec0.first0) = "" Then
            tempC = Trim(IvTopRec0.name0)
            PrintText(e, tempC, 100, T, True)
        Else
            tempC = Trim(IvTopRec0.first0) & "  " & Trim(IvTopRec0.name0)
            PrintText(e, tempC, 100, T, True)
        End If
        If Trim(IvTopRec0.contact0) <> "" Then
            T = T + 14
            tempC = Trim(IvTopRec0.contact0)
            PrintText(e, tempC, 100, T, True)
        End If
        T = T + 14
        ' The tag is read the opposite way here: 0 prints the delivery address and any other value
        ' prints the main address. On the docket's own branch, the two blocks therefore always
        ' show different addresses.
        If Val(IvTopRec0.add2tag0) = 0 Then
            tempC = Trim(IvTopRec0.Dadd0)
            PrintText(e, tempC, 100, T, True)
            T = T + 14
            tempC = Trim(IvTopRec0.Dcity0)
            If TextWidth(e, tempC) > 300 Then
                temp = Trim(IvTopRec0.Dcity0)
                PrintText(e, temp, 100, T, True)
                T = T + 14
                tempC = Trim(IvTopRec0.Dpost0)
                PrintText(e, tempC, 350, T, True)
            Else
                tempC = Trim(IvTopRec0.Dcity0) & "  " & Trim(IvTopRec0.Dpost0)
                PrintText(e, tempC, 100, T, True)
            End If
        Else
            tempC = Trim(IvTopRec0.add0)
            PrintText(e, tempC, 100, T, True)
            T = T + 14
            tempC = Trim(IvTopRec0.city0)
            If TextWidth(e, tempC) > 300 Then
                temp = Trim(IvTopRec0.city0)
                PrintText(e, temp, 100, T, True)
                T = T + 14
                tempC = Trim(IvTopRec0.post0)
                PrintText(e, tempC, 350, T, True)
            Else
                tempC = Trim(IvTopRec0.city0) & "  " & Trim(IvTopRec0.post0)
                PrintText(e, tempC, 100, T, True)
            End If
        End If

        ' T 342 and L 25 go back to the caller, which resets T before its line loop. Font size 11
        ' is left set for the caller's headings.
        T = 342

        L = 25
        PFontSize = 10

        PFontSize = 11


    End Sub

End Class
