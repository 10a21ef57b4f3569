' Draws fixed invoice page layouts onto the print target passed in as e, using shared font, pen
' and colour state (PFontName, PFontSize, PDrawWidth, PForeColor) that each PrintText, PrintLine
' or PrintRectangle call reads when it is made. There are three layouts: standard, cut and small.
' Each has a Boxs routine that rules frames at fixed page coordinates, and the standard and cut
' layouts also have a Data routine. A Data routine optionally draws the letterhead and frames,
' centres a title, hands line items to printinvoicebody with a bottom limit in Q, then fills the
' footer. Setup flags read through Val choose blue frames and a two-address block, and exportboxs
' forces the letterhead and frames on. Every Data path resets pageNum to zero except the one where
' the body call leaves Q at zero; that path increments pageNum and skips the footer.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1Barcode
Imports RareFind.DigitalDocumentCreation

Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the recipient block in 12pt Times and returns the cursor through the ByRef T and L,
    ''' so the caller sees T = 337 and L set by whichever phone fields were printed. The first line
    ''' starts at T = 230, just inside the single-address frame that runs from 225 to 325.
    ''' </summary>
    Private Sub print1address(ByVal e As Object, ByRef T As Integer, ByRef L As Integer)
        Dim A As String
        L = 5
        T = 225
        PFontSize = 12
        PFontName = "Times New Roman"
        PFontBold = False
        PFontItalic = False
        T = T + 5
        A = "To: "
        Call PrintText(e, A, 65, T)
        ' With an empty first name only name0 is printed; otherwise the first name and name are
        ' joined by two spaces.
        If Trim(IvTopRec0.first0) = "" Then
            A = Trim(IvTopRec0.name0)
            Call PrintText(e, A, 100, T)
        Else
            A = Trim(IvTopRec0.first0) + "  " + Trim(IvTopRec0.name0)
            Call PrintText(e, A, 100, T)
        End If
        If Trim(IvTopRec0.contact0) <> "" Then
            T = T + 18
            A = Trim(IvTopRec0.contact0)
            Call PrintText(e, A, 100, T)
        End If
        T = T + 18
        ' A zero add2tag0 prints add0/city0/post0, and any other value prints the D-prefixed
        ' alternate address fields instead. Both branches follow the same layout.
        If Val(IvTopRec0.add2tag0) = 0 Then
            A = Trim(IvTopRec0.add0)
            Call PrintText(e, A, 100, T)
            T = T + 18
            A = Trim(IvTopRec0.city0)
            ' If the city alone is wider than 300 units, the postcode drops to the next line at x
            ' = 350. Otherwise it is appended after two spaces on the same line.
            If TextWidth(e, A) > 300 Then
                Dim B As String = Trim(IvTopRec0.city0)
                Call PrintText(e, B, 100, T)
                T = T + 18
                B = Trim(IvTopRec0.post0)
                Call PrintText(e, B, 350, T)
            Else
                Dim B As String = Trim(IvTopRec0.city0) + "  " + Trim(IvTopRec0.post0)
                Call PrintText(e, B, 100, T)
            End If
        Else
            Dim B As String = Trim(IvTopRec0.Dadd0)
            Call PrintText(e, B, 100, T)
            T = T + 18
            B = Trim(IvTopRec0.Dcity0)
            If TextWidth(e, B) > 300 Then
                A = Trim(IvTopRec0.Dcity0)
                Call PrintText(e, A, 100, T)
                T = T + 18
                B = Trim(IvTopRec0.Dpost0)
                Call PrintText(e, B, 350, T)
            Else
                B = Trim(IvTopRec0.Dcity0) + "  " + Trim(IvTopRec0.Dpost0)
                Call PrintText(e, B, 100, T)
            End If
        End If
        ' Contact numbers always share one row at T = 337, below the address frame, however many
        ' address lines were printed. Each printed number pushes L right. With all three present:
        ' phone at 31, fax at 205, mobile at 355. If the phone is empty, fax starts at 25.
        T = 337
        L = 25
        PFontSize = 10
        If Trim(IvTopRec0.ph0) <> "" Then
            Dim B As String = "Client Ph " + Trim(IvTopRec0.ph0)
            Call PrintText(e, B, L + 6, T)
            L = L + 180
        End If
        If Trim(IvTopRec0.fax0) <> "" Then
            Dim B As String = "Fax " + Trim(IvTopRec0.fax0)
            Call PrintText(e, B, L, T)
            L = L + 150
        End If
        If Trim(IvTopRec0.MOB0) <> "" Then
            Dim B As String = "Mob " + Trim(IvTopRec0.MOB0)
            Call PrintText(e, B, L, T)
        End If
        PFontSize = 11
    End Sub
    ''' <summary>
    ''' Rules the standard full-page frames: title box, address box(es), a six-row totals panel, an
    ''' item grid running to 845, and footer panels below it. Colour and pen width are changed as it
    ''' goes and are left at black and 0.5 on exit.
    ''' </summary>
    Public Sub PrintSTDformBoxs(ByVal e As Object, ByVal ivname As String)
        Dim A As String
        Dim T As Integer
        If Val(CompSetup0.blueBox0) = 1 Then
            PForeColor = Color.RoyalBlue
        End If
        PDrawWidth = 0.8
        ' The title box is placed at HEAD0(1)'s width0/height0 as x/y and is 255 by 34.
        ' PrintSTDformData centres its title inside it.
        Call PrintRectangle(e, Val(HEAD0(1).width0), Val(HEAD0(1).height0), 255, 34, 0, 5)
        ' The two-address layout is used only when setup asks for it and the caller is not
        ' printing a statement. In it, stacked boxes at 184–258 and 260–334 replace the single
        ' 225–325 box, and the margin markers become "1>"/"2>".
        If Val(CompSetup0.TwoAddress0) = 1 And ivname <> "Statement" Then
            Call PrintRectangle(e, 15, 184, 460, 74, 0, 5)
            Call PrintRectangle(e, 15, 260, 460, 74, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 8
            A = "2>"
            Call PrintText(e, A, -4, 405)
            A = "2>"
            Call PrintText(e, A, -4, 780)
            A = "1>"
            Call PrintText(e, A, -4, 329)
            A = "1>"
            Call PrintText(e, A, -4, 755)
        Else
            Call PrintRectangle(e, 15, 225, 455, 100, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 10
            A = ">"
            Call PrintText(e, A, -4, 370)
            A = ">"
            Call PrintText(e, A, -4, 780)
        End If

        ' Totals panel from 200 to 350, ruled every 25 units into six rows, with its label/value
        ' split at x = 630.
        Call PrintRectangle(e, 485, 200, 285, 150, 0, 0)
        PDrawWidth = 0.4
        Call PrintLine(e, 485, 225, 770, 225)
        Call PrintLine(e, 485, 250, 770, 250)
        Call PrintLine(e, 485, 275, 770, 275)
        Call PrintLine(e, 485, 300, 770, 300)
        Call PrintLine(e, 485, 325, 770, 325)
        Call PrintLine(e, 630, 200, 630, 350)
        PDrawWidth = 0.8
        ' Item grid from 367 to 845 (367 + 478). Its column rules at 75, 550, 630 and 675 start at
        ' 380, below the 21-unit heading strip drawn at 357.
        Call PrintRectangle(e, 15, 367, 755, 478, 0, 0)
        PDrawWidth = 0.4
        Call PrintLine(e, 75, 380, 75, 845)
        Call PrintLine(e, 550, 380, 550, 845)
        Call PrintLine(e, 630, 380, 630, 845)
        Call PrintLine(e, 675, 380, 675, 845)
        PDrawWidth = 0.8
        Call PrintRectangle(e, 20, 357, 742, 21, 0, 4)
        ' Footer totals from 845 to 975, ruled every 26 units into five rows and split at 630.
        Call PrintRectangle(e, 460, 845, 310, 130, 0, 0)
        PDrawWidth = 0.4
        Call PrintLine(e, 460, 845 + 26, 770, 845 + 26)
        Call PrintLine(e, 460, 845 + 52, 770, 845 + 52)
        Call PrintLine(e, 460, 845 + 78, 770, 845 + 78)
        Call PrintLine(e, 460, 845 + 104, 770, 845 + 104)
        Call PrintLine(e, 630, 845, 630, 975)
        PDrawWidth = 0.8
        ' Left footer box from 855 to 972. Its top 40 units are cut at 158 and 301 into three
        ' 143-wide cells, which PrintSTDformData fills with the spare and code fields.
        Call PrintRectangle(e, 15, 845 + 10, 430, 117, 0, 5)
        PDrawWidth = 0.4
        Call PrintLine(e, 15, 845 + 50, 15 + 430, 845 + 50)
        T = 845 + 10
        Call PrintLine(e, 15 + 143, T, 15 + 143, T + 40)
        Call PrintLine(e, 15 + 143 * 2, T, 15 + 143 * 2, T + 40)
        PDrawWidth = 0.5
        PFontSize = 5
        A = "Software Copyright www.invoicemaker.example"
        Call PrintText(e, A, 0, 1095)
        PFontSize = 10
        PFontName = "Times New Roman"
        PForeColor = Color.Black
        PFontSize = 8
        Exit Sub


    End Sub

    ''' <summary>
    ''' Fills a standard page. A starts as a single space, so PrintSTDformBoxs receives " " and the
    ''' two-address choice depends only on TwoAddress0. A is later passed to InvoiceStatus and
    ''' printinvoicebody and is printed inside the loyalty message.
    ''' </summary>
    Public Sub PrintSTDformData(ByVal e As Object)
        Dim A As String = " "
        Dim VTval As Integer
        Dim T As Integer
        Dim Desc As String
        If Val(CompSetup0.printLhead0) = 1 Or exportboxs = 1 Then
            Call PrintLetterhead(e)
        End If
        If Val(CompSetup0.printBox0) = 1 Or exportboxs = 1 Then
            Call PrintSTDformBoxs(e, A)
        Else
            ' Without frames, a two-address setup still gets a single divider at y = 256 between
            ' the two address areas.
            If Val(CompSetup0.TwoAddress0) = 1 Then
                PDrawWidth = 0.8
                If Val(CompSetup0.blueBox0) = 1 Then
                    PForeColor = Color.RoyalBlue
                End If
                Call PrintLine(e, 20, 80 + 176, 465, 80 + 176)
                PForeColor = Color.Black
            End If
        End If
        PFontName = "Times New Roman"
        PFontSize = 16
        PFontBold = True
        PFontItalic = False
        PFontUnderline = False
        PForeColor = Color.Black
        Call InvoiceStatus(A)
        ' Centres Rub in the 250-wide title area. For example, a 100-wide title gets offset (250 −
        ' 100) / 2 = 75 from the box's left edge.
        VTval = TextWidth(e, Rub)
        Call PrintText(e, Rub, Val(HEAD0(1).width0) + (250 - VTval) / 2, Val(HEAD0(1).height0) + 5)

        ' Q = 815 is passed to printinvoicebody as the item limit for this layout. When Q comes
        ' back as zero, only pageNum is advanced and the footer is not printed.
        Q = 815
        Call printinvoicebody(e, A, Q)
        If Q = 0 Then
            pageNum = pageNum + 1
            Exit Sub
        End If
        ' When P is 2, fonts and pageNum are reset and nothing is printed in the footer.
        If P = 2 Then
            PFontSize = 10
            PFontName = "Times New Roman"
            PFontBold = False
            PFontItalic = False
            pageNum = 0
            Exit Sub
        End If
        PFontSize = 10
        T = 860
        ' The spare label and its value are each centred in the first 140-wide footer cell
        ' starting at x = 15. For example, a 60-wide label gives VTval = 40 and is printed at x =
        ' 55, with the value 16 units lower.
        If CompSetup0.PrintSpare0 = "1" And Trim(IvTopRec0.spare10) <> "" Then
            Dim titlewidth As Single = 140
            Desc = Trim(AllSetup0.InvSpareName0)
            VTval = (titlewidth - TextWidth(e, Desc)) / 2
            Desc = Trim(AllSetup0.InvSpareName0)
            Call PrintText(e, Desc, 15 + VTval, T)
            Dim titlewidth1 As Single = 140
            Desc = Trim(IvTopRec0.spare10)
            VTval = (titlewidth1 - TextWidth(e, Desc)) / 2
            Desc = Trim(IvTopRec0.spare10)
            Call PrintText(e, Desc, 15 + VTval, T + 16)
        End If
        ' The loyalty line sits at T − 31 = 829, just above the footer boxes. A record with Stat0
        ' "P" shows only the customer balance. Any other status also shows this document's points,
        ' added "When Paid".
        If custrec0.pointYN0 = "1" Then
            PFontSize = 10
            PFontBold = True
            If IvTopRec0.Stat0 = "P" Then
                Desc = "Your Available Loyalty Points = " & Trim(custrec0.pointBAL0)
                Call PrintText(e, Desc, 85, T - 31)
            Else
                Desc = "Loyalty  Points Available = " & Trim(custrec0.pointBAL0) & " + " & Trim(IvTopRec0.pointBAL0) & " This " & A & " When Paid"
                Call PrintText(e, Desc, 24, T - 31)
            End If
            PFontBold = False
        End If
        ' Same centring as the spare field, but in the second cell, whose text origin is x = 160.
        If CompSetup0.PrintCode0 = "1" And Trim(IvTopRec0.code0) <> "" Then
            Dim titlewidth As Single = 140
            Desc = Trim(AllSetup0.InvCodeName0)
            VTval = (titlewidth - TextWidth(e, Desc)) / 2
            Desc = Trim(AllSetup0.InvCodeName0)
            Call PrintText(e, Desc, 160 + VTval, T)
            Dim titlewidth1 As Single = 140
            Desc = Trim(IvTopRec0.code0)
            VTval = (titlewidth1 - TextWidth(e, Desc)) / 2
            Desc = Trim(IvTopRec0.code0)
            Call PrintText(e, Desc, 160 + VTval, T + 16)
        Else
            ' no need to enter code
        End If
        ' When P is 1, a goods-received block with date and signature prompts is printed at 920
        ' and 945, and the routine ends there.
        If P = 1 Then
            PFontBold = True
            T = 865
            Desc = "GOODS RECEIVED"
            Call PrintText(e, Desc, 25, T + 55)
            Desc = "Date"
            Call PrintText(e, Desc, 25, T + 55 + 25)
            Desc = "Signature    "
            Call PrintText(e, Desc, 180, T + 55 + 25)
            pageNum = 0
            PFontBold = False
            Exit Sub
        End If
        PFontBold = True
        T = 855 + 90
        PFontSize = 10
        PFontSize = 10
        PFontName = "Times New Roman"
        PFontBold = False
        PFontItalic = False
        pageNum = 0
        Exit Sub


    End Sub

    ''' <summary>
    ''' Rules the cut layout. It has the same title, address and totals frames as the standard
    ''' layout, but a shorter item grid (367–720) and a single-row total at 720–760. A dotted
    ''' full-width line at 765 separates the lower section, whose boxes sit at 770–880 and 995–1085.
    ''' </summary>
    Public Sub PrintcutformBoxs(ByVal e As Object, ByVal ivname As String)
        Dim A As String
        Dim T As Integer
        If Val(CompSetup0.blueBox0) = 1 Then
            PForeColor = Color.RoyalBlue
        End If
        PDrawWidth = 0.8
        Call PrintRectangle(e, Val(HEAD0(1).width0), Val(HEAD0(1).height0), 255, 34, 0, 5)
        ' The two-address variant prints only the upper pair of markers here, at 329 and 405.
        If Val(CompSetup0.TwoAddress0) = 1 And ivname <> "Statement" Then
            Call PrintRectangle(e, 15, 184, 460, 74, 0, 5)
            Call PrintRectangle(e, 15, 260, 460, 74, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 8
            A = "2>"
            Call PrintText(e, A, -4, 405)
            A = "1>"
            Call PrintText(e, A, -4, 329)
        Else
            Call PrintRectangle(e, 15, 225, 455, 100, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 10
            A = ">"
            Call PrintText(e, A, -4, 370)
        End If
        Call PrintRectangle(e, 485, 200, 285, 150, 0, 0)
        PDrawWidth = 0.4
        Call PrintLine(e, 485, 225, 770, 225)
        Call PrintLine(e, 485, 250, 770, 250)
        Call PrintLine(e, 485, 275, 770, 275)
        Call PrintLine(e, 485, 300, 770, 300)
        Call PrintLine(e, 485, 325, 770, 325)
        Call PrintLine(e, 630, 200, 630, 350)
        PDrawWidth = 0.8
        Call PrintRectangle(e, 15, 367, 755, 353, 0, 0)
        PDrawWidth = 0.4
        Call PrintLine(e, 75, 380, 75, 720)
        Call PrintLine(e, 550, 380, 550, 720)
        Call PrintLine(e, 630, 380, 630, 720)
        Call PrintLine(e, 675, 380, 675, 720)
        PDrawWidth = 0.8
        Call PrintRectangle(e, 460, 720, 310, 40, 0, 0)
        Call PrintLine(e, 630, 720, 630, 760)
        PDrawWidth = 0.8
        Call PrintRectangle(e, 20, 357, 742, 21, 0, 4)
        PDrawWidth = 0.4
        Call PrintdotLine(e, 15, 765, 800, 765)
        PDrawWidth = 0.8
        Call PrintRectangle(e, 15, 770, 430, 110, 0, 5)
        PDrawWidth = 0.4
        Call PrintLine(e, 15, 810, 15 + 430, 810)
        T = 770
        Call PrintLine(e, 158, T, 158, T + 40)
        Call PrintLine(e, 301, T, 301, T + 40)
        PDrawWidth = 0.8
        Call PrintRectangle(e, 460, 770, 310, 110, 0, 0)
        PDrawWidth = 0.4
        Call PrintLine(e, 460, 855, 770, 855)
        Call PrintLine(e, 630, 770, 630, 880)

        PDrawWidth = 0.8
        Call PrintRectangle(e, 15, 995, 430, 90, 0, 5)
        Call PrintRectangle(e, 460, 995, 310, 90, 0, 0)

        PDrawWidth = 0.5
        PFontSize = 5
        A = "Software Copyright www.invoicemaker.example"
        Call PrintText(e, A, 0, 1095)


        ' The marker beside the dotted line at y = 753 is first tried in a symbol font. If that
        ' raises an error, the L0 path prints ">" in Times at the same spot. Both paths reset the
        ' colour to black.
        On Error GoTo L0
        PFontSize = 12
        PFontName = "Wingdings"
        A = "#"
        Call PrintText(e, A, -4, 845 - 92)
        PFontSize = 10
        PForeColor = Color.Black
        Exit Sub
L0:
        PFontSize = 10
        PFontName = "Times New Roman"
        A = ">"
        Call PrintText(e, A, -4, 845 - 92)
        PForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' Fills a cut-layout page. The flow matches PrintSTDformData, with the body limited to Q = 690
    ''' and the stub text placed in the 770–880 boxes below the dotted line.
    ''' </summary>
    Public Sub PrintcutformData(ByVal e As Object)
        Dim A As String = " "
        Dim VTval As Integer
        Dim T As Integer
        If Val(CompSetup0.printLhead0) = 1 Or exportboxs = 1 Then
            Call PrintLetterhead(e)
        End If
        If Val(CompSetup0.printBox0) = 1 Or exportboxs = 1 Then
            Call PrintcutformBoxs(e, A)
        Else
            If Val(CompSetup0.TwoAddress0) = 1 Then
                PDrawWidth = 0.8
                If Val(CompSetup0.blueBox0) = 1 Then
                    PForeColor = Color.RoyalBlue
                End If
                Call PrintLine(e, 20, 80 + 176, 465, 80 + 176)
                PForeColor = Color.Black
            End If
        End If
        PFontName = "Times New Roman"
        PFontSize = 16
        PFontBold = True
        PFontItalic = False
        PFontUnderline = False
        PForeColor = Color.Black
        Call InvoiceStatus(A)
        VTval = TextWidth(e, Rub)
        Call PrintText(e, Rub, Val(HEAD0(1).width0) + (250 - VTval) / 2, Val(HEAD0(1).height0) + 5)
        Q = 845 - 155
        Call printinvoicebody(e, A, Q)
        If Q = 0 Then
            pageNum = pageNum + 1
            PFontSize = 10
            Exit Sub
        End If
        If P = 2 Then
            PFontSize = 10
            PFontName = "Times New Roman"
            PFontBold = False
            PFontItalic = False
            pageNum = 0
            Exit Sub
        End If
        PFontSize = 10
        T = 775

        T = 783
        PFontSize = 10
        ' Rub, which held the title, is reused for the document number. A zero-valued IPre0 gives
        ' prefix plus record number. Any other value appends datedash0, the third and fourth
        ' characters of dateyear0, the month and the day.
        If Val(IvTopRec0.IPre0) = 0 Then
            Rub = IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0)
        Else
            Rub = IvTopRec0.IPre0 & Trim(IvTopRec0.recordnum0) & datedash0 & Mid(dateyear0, 3, 2) & datemonth0 & dateday0
        End If
        ' The number and account lines print at 813 and 828, below the rule at 810 in the left
        ' stub box.
        Dim Desc = A & " No. = " & Rub & "     " & "Account No. = " & Trim(IvTopRec0.Actnum0)
        Call PrintText(e, Desc, 18, T + 30)
        Desc = "Account Name = " & IvTopRec0.name0
        Call PrintText(e, Desc, 18, T + 45)
        PFontBold = True
        T = 846
        PFontSize = 10
        ' The goods-received prompts print at 845 and 861, in the lower part of the same stub box.
        If P = 1 Then
            Desc = "GOODS RECEIVED"
            Call PrintText(e, Desc, 18, T - 1)
            Desc = "Date"
            Call PrintText(e, Desc, 18, T + 16)
            Desc = "Signature    "
            Call PrintText(e, Desc, 180, T + 16)
        End If

        PFontBold = False
        PFontItalic = False
        pageNum = 0
        Exit Sub


    End Sub
    ''' <summary>
    ''' Rules the small layout: the standard title, address and totals frames, an item grid ending
    ''' at 700, and one 700–810 footer band. The band is split at 460. Its left top strip is cut at
    ''' 163 and 311, and its right part has a row rule at 785 and a split at 630.
    ''' </summary>
    Public Sub PrintsmallformBoxs(ByVal e As Object, ByVal ivname As String)
        Dim A As String
        If Val(CompSetup0.blueBox0) = 1 Then
            PForeColor = Color.RoyalBlue
        End If
        PDrawWidth = 0.8
        Call PrintRectangle(e, Val(HEAD0(1).width0), Val(HEAD0(1).height0), 255, 34, 0, 5)
        If Val(CompSetup0.TwoAddress0) = 1 And ivname <> "Statement" Then
            Call PrintRectangle(e, 15, 184, 460, 74, 0, 5)
            Call PrintRectangle(e, 15, 260, 460, 74, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 8
            A = "2>"
            Call PrintText(e, A, -4, 405)
            A = "2>"
            Call PrintText(e, A, -4, 780)
            A = "1>"
            Call PrintText(e, A, -4, 329)
            A = "1>"
            Call PrintText(e, A, -4, 755)
        Else
            Call PrintRectangle(e, 15, 225, 455, 100, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 10
            A = ">"
            Call PrintText(e, A, -4, 370)
            A = ">"
            Call PrintText(e, A, -4, 780)
        End If
        Call PrintRectangle(e, 485, 200, 285, 150, 0, 0)
        PDrawWidth = 0.4
        Call PrintLine(e, 485, 225, 770, 225)
        Call PrintLine(e, 485, 250, 770, 250)
        Call PrintLine(e, 485, 275, 770, 275)
        Call PrintLine(e, 485, 300, 770, 300)
        Call PrintLine(e, 485, 325, 770, 325)
        Call PrintLine(e, 630, 200, 630, 350)
        PDrawWidth = 0.8
        Call PrintRectangle(e, 15, 367, 755, 333, 0, 0)
        PDrawWidth = 0.4
        Call PrintLine(e, 75, 380, 75, 700)
        Call PrintLine(e, 550, 380, 550, 700)
        Call PrintLine(e, 630, 380, 630, 700)
        Call PrintLine(e, 675, 380, 675, 700)

        PDrawWidth = 0.8
        Call PrintRectangle(e, 15, 700, 755, 110, 0, 0)
        Call PrintLine(e, 460, 700, 460, 810)
        PDrawWidth = 0.4
        Call PrintLine(e, 15, 740, 460, 740)
        Call PrintLine(e, 163, 700, 163, 740)
        Call PrintLine(e, 311, 700, 311, 740)
        Call PrintLine(e, 460, 785, 770, 785)
        Call PrintLine(e, 630, 700, 630, 810)

        PDrawWidth = 0.8
        Call PrintRectangle(e, 20, 357, 742, 21, 0, 4)
        PDrawWidth = 0.5
        PFontSize = 5
        A = "Software Copyright www.invoicemaker.example"
        Call PrintText(e, A, 15, 1095)
        PFontSize = 10
        PFontName = "Times New Roman"
        PForeColor = Color.Black
    End Sub
End Class
