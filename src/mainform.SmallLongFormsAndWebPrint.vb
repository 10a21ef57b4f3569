' Renders invoice pages in two page layouts and previews web order files. PrintsmallformData and
' PrintlongformData follow the same sequence: an optional letterhead, then either the full frame
' or a single address divider, then a heading centred over the HEAD0(1) box, the body from
' printinvoicebody, and a footer chosen by P. All drawing goes through shared pen and font fields
' such as PFontName, PFontSize, PForeColor and PDrawWidth. Each step sets the values it needs, and
' several steps put back Times New Roman size 10 in black afterwards. viewBut_Click reads a
' selected file into textstr and opens viewform, and printwebxml pulls tagged fields from that
' same textstr to lay out an order page.
Imports C1.Win.C1BarCode
Imports system.IO
Imports System.ComponentModel

Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one page of the shorter layout. pageNum ends at 0 on every path except when Q comes
    ''' back as 0, where pageNum is incremented instead and no footer is drawn.
    ''' </summary>
    Public Sub PrintsmallformData(ByVal e As Object)

        Dim linew, pagelines As Integer
        Dim Rub2, textRub As String
        ' Rub2 starts as a single space and is passed to PrintsmallformBoxs, InvoiceStatus and
        ' printinvoicebody in that order.
        Rub2 = " "

        ' Val turns the setup text into a number, so only a value that reads as 1 turns the option
        ' on; blank or non-numeric text gives 0. exportboxs = 1 forces both the letterhead and the
        ' frame.
        If Val(CompSetup0.printLhead0) = 1 Or exportboxs = 1 Then
            PrintLetterhead(e)
        End If


        If Val(CompSetup0.printBox0) = 1 Or exportboxs = 1 Then
            PrintsmallformBoxs(e, Rub2)
        Else
            ' Without the frame, two-address mode still gets one divider at y 256 from x 20 to
            ' 465, and the colour goes back to black straight after.
            If Val(CompSetup0.TwoAddress0) = 1 Then

                PDrawWidth = 0.8
                If Val(CompSetup0.blueBox0) = 1 Then
                    PForeColor = Color.RoyalBlue
                End If

                PrintLine(e, 20, 256, 465, 256)
                PForeColor = Color.Black

            End If
        End If

        PFontName = "Times New Roman"
        PFontSize = 16
        PFontBold = True
        PFontItalic = False
        PFontUnderline = False
        PForeColor = Color.Black

        ' The heading printed below is whatever Rub holds once InvoiceStatus has run.
        InvoiceStatus(Rub2)


        ' centre $
        linew = TextWidth(e, Rub)
        ' Centres the text in a 250-wide area that starts at HEAD0(1).width0, for example width0 =
        ' 30 and text width 100 give x = 30 + (250 - 100) / 2 = 105. It prints 5 units below
        ' HEAD0(1).height0.
        PrintText(e, Rub, Val((HEAD0(1).width0)) + (250 - linew) / 2, CInt(Val(HEAD0(1).height0)) + 5, True)

        ' The small form passes 665 in Q and the long form passes 970.
        Q = 665
        printinvoicebody(e, Rub2, Q)

        If Q = 0 Then
            pageNum = pageNum + 1
            Exit Sub
        End If

        ' P = 2 skips both the goods-received block and the conditions box, after resetting to
        ' regular Times New Roman 10.
        If P = 2 Then
            PFontSize = 10
            PFontName = "Times New Roman"
            PFontBold = False
            PFontItalic = False

            pageNum = 0
            Exit Sub
        End If

        PFontSize = 10
        pagelines = 705

        ' With pagelines at 705, the receipt lines print at y 760 and 785, and the Signature label
        ' sits at x 180 on the Date line.
        If P = 1 Then
            PFontBold = True
            textRub = "GOODS RECEIVED"
            PrintText(e, textRub, 25, pagelines + 55, True)
            textRub = "Date"
            PrintText(e, textRub, 25, pagelines + 80, True)
            textRub = "Signature    "
            PrintText(e, textRub, 180, pagelines + 80, True)
            PFontBold = False
        Else
            pagelines = 741

            PFontBold = True
            pagelines = 792
            PFontSize = 10

        End If

        ' The conditions box always starts from a fixed pagelines of 925, whatever value it held
        ' before, and is drawn only when printCond is 1.
        pagelines = 925
        If printCond = 1 Then
            If Val(CompSetup0.blueBox0) = 1 Then
                PForeColor = Color.RoyalBlue
            End If

            PDrawWidth = 0.8
            ' The box begins 5 above pagelines, at y 920, and spans 755 by 172 from x 15.
            PrintRectangle(e, 15, pagelines - 5, 755, 172, 0, 0)

            'condition
            PFontName = "times new roman"
            PFontUnderline = False
            PForeColor = Color.Black
            PFontItalic = False
            PFontSize = 12

            PFontBold = True

            ' The width is measured with two trailing spaces but the text is printed trimmed, so
            ' the heading's centre falls about one space width left of x 390.
            textRub = Trim(CompSetup0.condition0) & "  "
            linew = TextWidth(e, textRub)
            textRub = Trim(CompSetup0.condition0)
            PrintText(e, textRub, 390 - (linew / 2), pagelines - 3, True)

            PFontSize = 8
            PFontBold = False
            pagelines = pagelines + 18
            ' The body text comes from condition.fil through Rub and is printed by TextLongprint
            ' in Courier New size 8, 18 units below the heading.
            loadfiletext("condition.fil", Rub, 0)

            PFontName = "Courier New"
            TextLongprint(e, Rub, 735, 30, pagelines, 12, 12, 0)
        End If
        pageNum = 0
    End Sub

    ''' <summary>
    ''' Draws the fixed frame of the long layout. Outer boxes use a pen width of 0.8 and inner
    ''' dividers 0.4, and the colour is RoyalBlue only while blueBox0 is 1, reset to black at the
    ''' end.
    ''' </summary>
    Public Sub PrintlongformBoxs(ByVal e As Object, ByVal ivname As String)

        Dim boxRub As String

        If Val(CompSetup0.blueBox0) = 1 Then
            PForeColor = Color.RoyalBlue

        End If

        PDrawWidth = 0.8


        ' The title box is 255 by 34 at the HEAD0(1) position, the same reference point used to
        ' centre the heading in PrintlongformData.
        PrintRectangle(e, Val(HEAD0(1).width0), Val(HEAD0(1).height0), 255, 34, 0, 5)

        ' PrintlongformData passes a single space, so from there this test depends on TwoAddress0
        ' alone; a caller passing "Statement" gets the single box.
        If Val(CompSetup0.TwoAddress0) = 1 And (ivname <> "Statement") Then
            ' Two stacked 460 by 74 boxes at y 184 and 260, with "1>" and "2>" marks printed at x
            ' -4 in the left margin.
            PrintRectangle(e, 15, 184, 460, 74, 0, 5)
            PrintRectangle(e, 15, 260, 460, 74, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 8
            boxRub = "2>"
            PrintText(e, boxRub, -4, 405, True)
            boxRub = "2>"
            PrintText(e, boxRub, -4, 780, True)
            boxRub = "1>"
            PrintText(e, boxRub, -4, 329, True)
            boxRub = "1>"
            PrintText(e, boxRub, -4, 755, True)
        Else
            ' In the single-address case, one 455 by 100 box is drawn, with ">" marks at y 370 and
            ' 780.
            PrintRectangle(e, 15, 225, 455, 100, 0, 5)
            PFontName = "Times New Roman"
            PFontSize = 10
            boxRub = ">"
            PrintText(e, boxRub, -4, 370, True)
            boxRub = ">"
            PrintText(e, boxRub, -4, 780, True)
        End If

        ' The right-hand grid runs from y 200 to 350. Lines at 225 through 325 cut it into six
        ' rows of 25, and a line at x 630 splits it into two columns.
        PrintRectangle(e, 485, 200, 285, 150, 0, 0)
        PDrawWidth = 0.4
        PrintLine(e, 485, 225, 770, 225)
        PrintLine(e, 485, 250, 770, 250)
        PrintLine(e, 485, 275, 770, 275)
        PrintLine(e, 485, 300, 770, 300)
        PrintLine(e, 485, 325, 770, 325)
        PrintLine(e, 630, 200, 630, 350)

        PDrawWidth = 0.8
        ' The item area runs from y 367 to 1000. Its dividers at x 75, 550, 630 and 675 start at
        ' 380, below the header strip drawn later.
        PrintRectangle(e, 15, 367, 755, 633, 0, 0)
        PDrawWidth = 0.4
        PrintLine(e, 75, 380, 75, 1000)
        PrintLine(e, 550, 380, 550, 1000)
        PrintLine(e, 630, 380, 630, 1000)
        PrintLine(e, 675, 380, 675, 1000)

        PDrawWidth = 0.8
        ' The footer runs from y 1000 to 1110 and is split at x 460 and 630. Its left part has a
        ' 40-high strip cut into three cells of about 148.
        PrintRectangle(e, 15, 1000, 755, 110, 0, 0)

        PrintLine(e, 460, 1000, 460, 1110)

        PDrawWidth = 0.4
        PrintLine(e, 15, 1040, 460, 1040)
        PrintLine(e, 163, 1000, 163, 1040)
        PrintLine(e, 311, 1000, 311, 1040)
        PrintLine(e, 460, 1085, 770, 1085)

        PrintLine(e, 630, 1000, 630, 1110)

        PDrawWidth = 0.8
        ' Drawn after the item area, so this 21-high strip from y 357 lies over that area's top
        ' edge.
        PrintRectangle(e, 20, 357, 742, 21, 0, 4)


        PDrawWidth = 0.5
        PFontSize = 5
        boxRub = "Software Copyright www.garronex.com.au"
        PrintText(e, boxRub, 15, 1110, True)

        ' Leaves Times New Roman 10 in black for the data drawn next; bold and italic are not
        ' changed here.
        PFontSize = 10
        PFontName = "Times New Roman"

        PForeColor = Color.Black

    End Sub
    ''' <summary>
    ''' Uses the same sequence as PrintsmallformData on the long layout. Its footer only adds the
    ''' goods-received lines, with no conditions box.
    ''' </summary>
    Public Sub PrintlongformData(ByVal e As Object)

        Dim linew, pagelines As Integer
        Dim Rub2, textRub As String
        Rub2 = " "

        If Val(CompSetup0.printLhead0) = 1 Or exportboxs = 1 Then
            PrintLetterhead(e)
        End If


        If Val(CompSetup0.printBox0) = 1 Or exportboxs = 1 Then
            PrintlongformBoxs(e, Rub2)
        Else
            If Val(CompSetup0.TwoAddress0) = 1 Then

                PDrawWidth = 0.8
                If Val(CompSetup0.blueBox0) = 1 Then
                    PForeColor = Color.RoyalBlue
                End If

                PrintLine(e, 20, 256, 465, 256)
                PForeColor = Color.Black

            End If
        End If

        PFontName = "Times New Roman"
        PFontSize = 16
        PFontBold = True
        PFontItalic = False
        PFontUnderline = False
        PForeColor = Color.Black

        InvoiceStatus(Rub2)

        ' centre $
        linew = TextWidth(e, Rub)
        PrintText(e, Rub, Val((HEAD0(1).width0)) + (250 - linew) / 2, CInt(Val(HEAD0(1).height0)) + 5, True)



        Q = 970
        Call printinvoicebody(e, Rub2, Q)

        If Q = 0 Then
            pageNum = pageNum + 1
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
        ' With pagelines at 1005, the receipt lines print at y 1060 and 1085, inside the footer
        ' box that PrintlongformBoxs draws between 1000 and 1110.
        pagelines = 1005


        If P = 1 Then
            PFontBold = True
            textRub = "GOODS RECEIVED"
            PrintText(e, textRub, 25, pagelines + 55, True)
            textRub = "Date"
            PrintText(e, textRub, 25, pagelines + 80, True)
            textRub = "Signature    "
            PrintText(e, textRub, 180, pagelines + 80, True)
            PFontBold = False
            pageNum = 0
            Exit Sub
        Else

            PFontBold = False
            pageNum = 0
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Keeps only ASCII 48 to 57, the digits, in their original order, so "12-3a4" gives "1234".
    ''' Empty or digit-free input gives "".
    ''' </summary>
    Function xmlnumber(ByVal rubtext As String) As String
        Dim i As Integer
        xmlnumber = ""
        For i = 1 To Len(rubtext)
            If Asc(Mid(rubtext, i, 1)) >= 48 And Asc(Mid(rubtext, i, 1)) <= 57 Then
                xmlnumber = xmlnumber & Mid(rubtext, i, 1)
            End If
        Next i

    End Function

    ''' <summary>
    ''' Replaces characters one for one, so the length is kept: &amp; becomes +, and &lt;, &gt;,
    ''' double quote and * become spaces, so "A&amp;B &lt;x&gt;" gives "A+B  x ". The InStr test
    ''' skips the loop when none of these characters occur.
    ''' </summary>
    Function xmlclean(ByVal rubtext As String) As String
        Dim i As Integer
        If InStr(rubtext, "&") > 0 Or InStr(rubtext, "<") > 0 Or InStr(rubtext, ">") > 0 Or InStr(rubtext, Chr(34)) > 0 Or InStr(rubtext, "*") > 0 Then
            For i = 1 To Len(rubtext)

                ' Used as a statement, Mid overwrites the character in place in the ByVal copy.
                If Mid(rubtext, i, 1) = "*" Then Mid(rubtext, i, 1) = " "

                If Mid(rubtext, i, 1) = "&" Then Mid(rubtext, i, 1) = "+"
                If Mid(rubtext, i, 1) = ">" Then Mid(rubtext, i, 1) = " "
                If Mid(rubtext, i, 1) = "<" Then Mid(rubtext, i, 1) = " "
                If Mid(rubtext, i, 1) = Chr(34) Then Mid(rubtext, i, 1) = " "
            Next i
        End If

        xmlclean = rubtext
    End Function

''' <summary>
''' Previews the one selected file. No selection, a blank entry or more than one selected item is
''' rejected first, so the loop runs once.
''' </summary>
Private Sub viewBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles viewBut.Click
Dim filnam As String
    Dim selIndex As Integer
 ' Get name of selected file from File List Box.
    If FileListBox.SelectedIndex = -1 Or Trim(FileListBox.text) = "" Or FileListBox.SelectedIndices.Count > 1 Then
        MsgBox("None or More than One File was Selected " & Chr(13) & "Please Pick Only one", MsgBoxStyle.Critical)
        Exit Sub
    End If


    FileListBox.Focus()

    Cursor = Cursors.WaitCursor
    loadnote.Visible = True
    ' The form stays disabled while the modal preview is open and is enabled again after the loop.
    Me.Enabled = False
    ' From here on, any error is skipped and execution continues with the next statement; the read
    ' check below depends on this.
    On Error Resume Next
    For Each selIndex In FileListBox.SelectedIndices

        filnam = FileListBox.Items(selIndex).ToString()
        ' Drops the last four characters, so "PO_1234.xml" becomes "PO_1234" before it is passed
        ' to BCaseF.
        xmlName = BCaseF(Mid(filnam, 1, Len(filnam) - 4))
        textstr = " "
        ' The path is plain concatenation, so NetPath and filefolder must already end with a
        ' separator. If the read fails, textstr keeps the single space set above, and the file is
        ' not previewed.
        textstr = My.Computer.FileSystem.ReadAllText(NetPath & filefolder & filnam)
        If textstr = " " Then MsgBox(filnam & " could not be Read", vbCritical) : Continue For
        ' Totals and counters are cleared before each preview so that values from an earlier file
        ' do not carry over.
        Pre = " "
        InvNumber = 0
        J = 0
        I = 0
        pageNum = 1
        temptot = 0
        tot = 0
        subtot = 0
        Gtot = 0
        ' The UCase makes the prefix test case-insensitive, so "po_" is matched as well.
        If UCase(Mid(xmlName, 1, 3)) = "PO_" Then
            viewtype = 8  '' PURCHASE  
        Else : viewtype = 9 '' sales
        End If
        viewform.ShowDialog()

    Next selIndex
    Me.Enabled = True
    loadnote.Visible = False
    Activate()
    Me.BringToFront()
    Me.Cursor = Cursors.Default


End Sub
    ''' <summary>
    ''' Lays out an order page from the tagged text in textstr, fetching each field with gettextf
    ''' between an opening and a closing tag. toppieces, the start argument, is set back to 1 before
    ''' most lookups. Any runtime error goes to ErrorHandler.
    ''' </summary>
    Public Sub printwebxml(ByVal e As Object)

        Dim piece, orderno, numpiece As String
        Dim toppieces, temppieces, temprow As Integer
        Dim j As Integer

        piece = " "
        orderno = " "
        numpiece = " "

        On Error GoTo ErrorHandler
        PForeColor = Color.Black

        PrintTopBox(e, "XML ORDER " & xmlName & " / INVOICE " & Pre & InvNumber.ToString, 0)

        PFontBold = True
        PFontItalic = True

        ' j holds the running y position, and each printed row adds 15 or 20 to it.
        j = 70

        PFontName = "times new roman"
        PFontUnderline = False

        PFontItalic = False
        PFontSize = 10
        j = j + 35

        PFontBold = False
        PDrawWidth = 0.5

        PDrawWidth = 0.25
        PrintLine(e, 0, j, 765, j)
        j = j + 5
        toppieces = 1
        numpiece = gettextf(toppieces, textstr, "<InvoiceNumber>", "</InvoiceNumber>")
        PrintText(e, numpiece, 10, j, True)
        j = j + 15

        toppieces = 1
        orderno = gettextf(toppieces, textstr, "<OrderNumber>", "</OrderNumber>")
        Rub = gettextf(toppieces, textstr, "<InvoiceDay>", "</InvoiceDay>")
        Rub = Rub & "-" & gettextf(toppieces, textstr, "<InvoiceMonth>", "</InvoiceMonth>")
        Rub = Rub & "-" & gettextf(toppieces, textstr, "<InvoiceYear>", "</InvoiceYear>")
        Rub = Rub & "    " & gettextf(toppieces, textstr, "<Time>", "</Time>")
        PrintText(e, "Order Date : " & Rub, 10, j, True)
        toppieces = 1
        PrintText(e, "ORDER No. " & orderno, 300, j, True)
        j = j + 20

        PrintLine(e, 0, j, 765, j)
        j = j + 20

        ' temppieces saves the y where the address blocks begin, so Ship To prints level with Bill
        ' To at x 400.
        temppieces = j

        PrintText(e, "Bill To:   ", 10, j, True)
        j = j + 15
        toppieces = 1
        piece = gettextf(toppieces, textstr, "<FirstName>", "</FirstName>")
        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<LastName>", "</LastName>")
        If Trim(piece) <> "" Then
            PrintText(e, Trim(piece) & " " & Rub, 10, j, True)
            j = j + 15
        Else
            PrintText(e, Rub, 10, j, True)
            j = j + 15
        End If

        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<BillingAddress>", "</BillingAddress>")
        PrintText(e, Rub, 10, j, True)
        j = j + 15
        toppieces = 1
        piece = gettextf(toppieces, textstr, "<BillingCity>", "</BillingCity>")
        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<BillingPostcode>", "</BillingPostcode>")
        PrintText(e, piece & "  " & Rub, 10, j, True)
        j = j + 15

        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<Email>", "</Email>")
        PrintText(e, Rub, 10, j, True)
        j = j + 15
        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<Phone>", "</Phone>")
        PrintText(e, "PH." & Rub, 10, j, True)


        j = j + 15

        j = temppieces
        PrintText(e, "Ship To :   ", 400, j, True)
        j = j + 15
        toppieces = 1
        ' Ship To uses the same name, email and phone tags as Bill To; only the address, city and
        ' postcode come from shipping tags.
        piece = gettextf(toppieces, textstr, "<FirstName>", "</FirstName>")
        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<LastName>", "</LastName>")
        If Trim(piece) <> "" Then
            PrintText(e, Trim(piece) & " " & Rub, 400, j, True)
            j = j + 15
        Else
            PrintText(e, Rub, 400, j, True)
            j = j + 15
        End If

        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<ShippingAddress>", "</ShippingAddress>")
        PrintText(e, Rub, 400, j, True)
        j = j + 15
        toppieces = 1
        piece = gettextf(toppieces, textstr, "<ShippingCity>", "</ShippingCity>")
        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<ShippingPostcode>", "</ShippingPostcode>")
        PrintText(e, piece & "  " & Rub, 400, j, True)
        j = j + 15

        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<Email>", "</Email>")
        PrintText(e, Rub, 400, j, True)
        j = j + 15
        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<Phone>", "</Phone>")
        PrintText(e, "PH." & Rub, 400, j, True)


        j = j + 15

        ' columns
        toppieces = 1
        PFontSize = 8
        ' The columns start 110 below the address top, whatever the blocks used. Each block's last
        ' row prints 75 below that top.
        j = temppieces + 110
        PrintLine(e, 0, j, 765, j)
        j = j + 5

        PrintText(e, "Qty. ", 10, j, True)
        PrintText(e, "Part No. ", 60, j, True)
        PrintText(e, "Description ", 150, j, True)

        PrintText(e, "Unit", 650, j, False)
        PrintText(e, "Total", 750, j, False)
        j = j + 15
        PrintLine(e, 0, j, 765, j)
        j = j + 10
        ' Items are looked up as number="1", then "2" and so on, and temppieces is never reset
        ' between them. The first number that returns empty text ends the list, so a gap in the
        ' numbering stops it.
        temppieces = 1
        temprow = 1
        Do
            piece = gettextf(temppieces, textstr, "<InvoiceItem number=" & Chr(34) & temprow.ToString & Chr(34), "</InvoiceItem")

            If Trim(piece) > "" Then

                toppieces = 1
                Rub = gettextf(toppieces, piece, "<ItemQty>", "</ItemQty>")
                PrintText(e, Rub, 10, j, True)
                toppieces = 1
                Rub = gettextf(toppieces, piece, "<ItemSKU>", "</ItemSKU>")
                PrintText(e, Rub, 60, j, True)

                ' This lookup uses toppieces as the ItemSKU lookup left it, not reset to 1.
                Rub = gettextf(toppieces, piece, "<ItemName>", "</ItemName>")
                PrintText(e, Rub, 120, j, True)

                toppieces = 1
                Rub = gettextf(toppieces, piece, "<ItemPriceExclGST>", "</ItemPriceExclGST>")

                ' ItemPriceExclGST goes in the Total column at x 750, and the Unit column shows
                ' that value divided by the quantity.
                PrintText(e, Format(Val(Rub), "0.0000"), 750, j, False)

                toppieces = 1
                tot = Val(gettextf(toppieces, piece, "<ItemQty>", "</ItemQty>"))


                ' A missing or zero quantity counts as 1. For example, a total of 30 with quantity
                ' 4 shows a unit of 7.5000, and with quantity 0 it shows 30.0000.
                If tot = 0 Then tot = 1

                Rub = (Val(Rub) / tot).ToString
                PrintText(e, Format(Val(Rub), "0.0000"), 650, j, False)

                temprow = temprow + 1
            Else
                Exit Do
            End If
            j = j + 15
        Loop
        PrintLine(e, 0, j, 765, j)
        j = j + 20

        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<PaymentType>", "</PaymentType>")
        PrintText(e, "Payment Type = " & Rub, 10, j, True)
        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<InvoiceTotalExclGST>", "</InvoiceTotalExclGST>")
        ' Val reads only the leading numeric part, so non-numeric tag text gives 0. Format "c"
        ' applies the current culture's currency style.
        PrintText(e, "Ex GST Total =   " & Format(Val(Rub), "c"), 750, j, False)

        j = j + 15
        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<InvoiceTotalGST>", "</InvoiceTotalGST>")
        PrintText(e, "GST Total =   " & Format(Val(Rub), "c"), 750, j, False)

        j = j + 15

        toppieces = 1
        Rub = gettextf(toppieces, textstr, "<InvoiceTotalInclGST>", "</InvoiceTotalInclGST>")
        PrintText(e, "Total =   " & Format(Val(Rub), "c"), 750, j, False)

        j = j + 15
        pageNum = 0

        Exit Sub
' Any runtime error lands here, and pageNum is reset as it is on the normal path.
ErrorHandler:  ' Error-handling routine.
        MsgBox(" Error in document " & Str(Err().Number) & Err().Description)

        pageNum = 0
    End Sub
End Class
