' Prints XML purchase orders and stores the XML utility options chosen on the main form.
' PrintBut_Click loads each selected file into the shared textstr, sets the alignment offsets,
' viewtype and page counters, and calls PrintDoc1.Print. printdoc1_PrintPage then sends each page
' to the routine for that viewtype, and keeps asking for pages until that routine sets pageNum to
' 0. printxml reads textstr through gettextf, a substring finder with a ByRef cursor, and places
' text at fixed coordinates. The letterhead and payment-text routines style their text from HEAD0
' records, and every option control writes into xmlUtilfil0 and saves it at once through saveone.
Imports System.Drawing.Printing
Imports System.Math
Imports System.IO

Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the whole order on a single page from textstr. Both the normal exit and the error exit
    ''' set pageNum to 0, so the print job always ends after this page.
    ''' </summary>
    Public Sub printxml(ByVal e As Object)
        Dim section As String = " "
        Dim orderno As String = " "
        ' Any runtime error further down jumps to L0, which shows the error number and text and
        ' still ends the page cleanly.
        On Error GoTo L0


        Printing.PForeColor = Color.Black

        PrintTopBox(e, "XML ORDER " & xmlName & " / INVOICE " & Pre & InvNumber.ToString, 0)
        ' topm is the running vertical position. It goes 70 + 35 = 105 for the first rule, then
        ' 110.
        Dim topm As Integer = 70
        Printing.PFontName = "times new roman"
        Printing.PFontUnderline = False
        Printing.PFontItalic = False
        Printing.PFontSize = 10
        Printing.PFontBold = True
        topm = topm + 35
        Printing.PFontBold = False
        Printing.PDrawWidth = 0.5
        Printing.PDrawWidth = 0.25
        PrintLine(e, 0, topm, 765, topm)
        topm += 5
        Dim v As Integer
        Dim vt As Integer

        ' v is the position of the orderIdentification tag, so gettextf takes the first
        ' uniqueCreatorIdentification after it. If the tag is absent, v is 0, and gettextf
        ' searches from the start instead.
        v = InStr(textstr, "<orderIdentification>")
        orderno = gettextf(v, textstr, "<uniqueCreatorIdentification>", "</uniqueCreatorIdentification>")
        v = InStr(textstr, "<sh:CreationDateAndTime>")
        If v > 0 Then
            ' The tag is 24 characters long, so v+24 is the first character of its value. The code
            ' prints ten characters from there, skips one character, and prints the five
            ' characters from v+35.
            Rub = Mid(textstr, v + 24, 10)
            PrintText(e, Rub, 10, 85, True)
            Rub = Mid(textstr, v + 35, 5)
            PrintText(e, Rub, 100, 85, True)
        End If
        ' The search starts at v, which is either the creation tag position or 0. A 0 makes
        ' gettextf search the whole text.
        section = gettextf(v, textstr, "<requestedDeliveryDate>", "</requestedDeliveryDate>")
        If Trim(section) > "" Then
            v = 1
            Rub = gettextf(v, section, "<date>", "</date>")
            ' This reorders positions 1-4, 6-7 and 9-10 of the date value into day-month-year with
            ' dashes.
            PrintText(e, "Delivery Date :   " & Mid(Rub, 9, 2) & "-" & Mid(Rub, 6, 2) & "-" & Mid(Rub, 1, 4), 550, 85, True)
        End If
        ' topb keeps the top of the party blocks, so the Bill To column (x=10) and the Ship To
        ' column (x=400) start at the same height.
        Dim topb As Integer = topm
        v = 1
        section = gettextf(v, textstr, "<billTo>", "</billTo>")

        v = 1
        PrintText(e, "ORDER No. " & orderno, 300, 85, True)

        If Trim(section) > "" Then
            v = 1
            Rub = gettextf(v, section, "<gln>", "</gln>")
            PrintText(e, "Bill To:   " & Rub, 10, topm, True)
            topm += 15
            v = 1
            ' The loop runs until gettextf sets v to 0 on a miss. That final pass still prints an
            ' empty string and advances topm by 15.
            Do While v <> 0
                Rub = gettextf(v, section, "<additionalPartyIdentificationValue>", "</additionalPartyIdentificationValue>")
                ' Only the &amp; entity is converted back. Any other XML escapes print as they
                ' are.
                Rub = Rub.Replace("&amp;", "&")
                PrintText(e, Rub, 10, topm, True)
                topm += 15

            Loop

        End If
        ' Going back to topb lines the Ship To column up with the Bill To column.
        topm = topb
        v = 1
        section = gettextf(v, textstr, "<shipTo>", "</shipTo>")
        If Trim(section) > "" Then
            v = 1
            Rub = gettextf(v, section, "<gln>", "</gln>")
            PrintText(e, "Ship To :   " & Rub, 400, topm, True)
            topm += 15
            v = 1
            Do While v <> 0
                Rub = gettextf(v, section, "<additionalPartyIdentificationValue>", "</additionalPartyIdentificationValue>")
                Rub = Rub.Replace("&amp;", "&")
                PrintText(e, Rub, 400, topm, True)
                topm += 15

            Loop

        End If
        v = 1
        ' A non-commercial ship-to carries on in the x=400 column below the Ship To lines, because
        ' topm is not reset here.
        section = gettextf(v, textstr, "<shipToNonCommercial>", "</shipToNonCommercial>")
        If Trim(section) > "" Then
            v = 1
            Rub = gettextf(v, section, "<name>", "</name>")
            PrintText(e, "Special Ship To :   " & Rub, 400, topm, True)
            topm += 15
            v = 1
            Rub = gettextf(v, section, "<streetAddressOne>", "</streetAddressOne>")
            PrintText(e, Rub, 400, topm, True)
            topm += 15
            v = 1
            Rub = gettextf(v, section, "<city>", "</city>")
            PrintText(e, Rub, 400, topm, True)
            topm += 15
            v = 1
            Rub = gettextf(v, section, "<postalCode>", "</postalCode>")
            PrintText(e, Rub, 400, topm, True)
            topm += 15
        End If
      
        Printing.PFontSize = 8
        ' The item table starts a fixed 120 units below topb, not below the last party line
        ' printed.
        topm = topb + 120
        PrintLine(e, 0, topm, 765, topm)


        topm = topm + 5
        PrintText(e, "Qty. ", 10, topm, True)
        PrintText(e, "Part No. ", 60, topm, True)
        PrintText(e, "Description ", 150, topm, True)
        PrintText(e, "Unit", 650, topm, False)
        PrintText(e, "Total", 750, topm, False)
        topm += 15
        PrintLine(e, 0, topm, 765, topm)
        topm = topm + 10

        ' vt walks through the whole textstr, and each call moves it past one line item. The tags
        ' are given without a closing ">", so opening tags with attributes still match. The loop
        ' ends at the first empty or missing item.
        vt = 1
        Do
            section = gettextf(vt, textstr, "<multiShipmentOrderLineItem", "</multiShipmentOrderLineItem")
            If Trim(section) = "" Then
                Exit Do
            End If
            v = 1
            ' The first value element inside the item is printed as the quantity.
            Rub = gettextf(v, section, "<value>", "</value>")
            PrintText(e, Rub, 10, topm, True)
            v = 1
            ' v is not reset between these three calls. The first identification value goes in the
            ' part column, the second is skipped, and the third goes at x=120.
            Rub = gettextf(v, section, "<additionalTradeItemIdentificationValue>", "</additionalTradeItemIdentificationValue>")
            PrintText(e, Rub, 60, topm, True)
            Rub = gettextf(v, section, "<additionalTradeItemIdentificationValue>", "</additionalTradeItemIdentificationValue>")
            ' Suppose an item has only one identification value. The call on the line above misses
            ' and leaves v at 0, so this call restarts at 1 and prints that first value again at
            ' x=120.
            Rub = gettextf(v, section, "<additionalTradeItemIdentificationValue>", "</additionalTradeItemIdentificationValue>")
            PrintText(e, Rub, 120, topm, True)
            v = 1
            Rub = gettextf(v, section, "<netPrice>", "</netPrice>")
            ' Reset because the search is now inside the extracted netPrice text, not inside
            ' section.
            v = 1
            ' The amount is searched inside the extracted netPrice text, so the search cannot run
            ' into a later monetaryAmount of the item.
            Rub = gettextf(v, Rub, "<monetaryAmount>", "</monetaryAmount>")
            PrintText(e, Rub, 650, topm, False)
            v = 1
            Rub = gettextf(v, section, "<netAmount>", "</netAmount>")
            v = 1
            Rub = gettextf(v, Rub, "<monetaryAmount>", "</monetaryAmount>")
            PrintText(e, Rub, 750, topm, False)
            topm += 15
        Loop

        PrintLine(e, 0, topm, 765, topm)
        topm += 20

        section = gettextf(v, textstr, "<totalMonetaryAmountOfOrder>", "</totalMonetaryAmountOfOrder>")
        If Trim(section) > "" Then
            v = 1
            Rub = gettextf(v, section, "<monetaryAmount>", "</monetaryAmount>")
            ' Val reads the leading number and gives 0 for empty text. Format "c" then shows it in
            ' the current culture's currency style.
            PrintText(e, "Total = " & Format(Val(Rub), "c"), 750, topm, False)
        End If

        ' topm was not advanced after the total, so the first instruction line shares its row, at
        ' the left edge.
        section = gettextf(v, textstr, "<additionalOrderLineInstruction>", "</additionalOrderLineInstruction>")
        If Trim(section) > "" Then
            v = 1
            Do While v <> 0
                Rub = gettextf(v, section, "<longText>", "</longText>")
                PrintText(e, Rub, 10, topm, True)
                topm = topm + 15
            Loop
        End If
        section = gettextf(v, textstr, "<additionalOrderInstruction>", "</additionalOrderInstruction>")
        If Trim(section) > "" Then
            v = 1
            Do While v <> 0
                Rub = gettextf(v, section, "<longText>", "</longText>")
                PrintText(e, Rub, 10, topm, True)
                topm = topm + 15
            Loop
        End If


        ' A pageNum of 0 makes printdoc1_PrintPage set HasMorePages to False.
        pageNum = 0
        Exit Sub
L0:     MsgBox(" Error in document " & Str(Err.Number) & Err.Description)
        pageNum = 0
    End Sub
    ''' <summary>
    ''' Draws a grey box 720 wide, starting at x = w+25, as the page header. It centres the caption,
    ''' then adds the HEAD0(1) text, the long date and the page label.
    ''' </summary>
    Public Sub PrintTopBox(ByVal e As Object, ByVal captions As String, ByVal w As Integer)
        Dim boxtext As String
        Printing.PDrawWidth = 0.5
        Printing.PForeColor = Color.Black
        Printing.PFillColor = Color.DarkGray
        Printing.PrintRectangle(e, w + 25, 10, 720, 48, 0, 5)
        Printing.PFontName = "times new roman"
        Printing.PFontUnderline = False
        Printing.PForeColor = Color.Black
        Printing.PFontItalic = False
        Printing.PFontSize = 16
        Printing.PFontBold = True
        Dim captionwidth As Integer = Printing.TextWidth(e, captions)
        ' The caption is centred on x = w+390. For example, a caption 200 wide starts at w+290.
        Printing.PrintText(e, captions, w + 390 - (captionwidth / 2), 18, True)
        Printing.PFontSize = 8
        Printing.PFontBold = False
        boxtext = Trim(HEAD0(1).textdata0)
        Printing.PrintText(e, boxtext, w + 35, 42, True)
        boxtext = Format(Now, "Long Date")
        Printing.PrintText(e, boxtext, w + 735, 42, False)
        ' Str puts a leading space before a positive number, so this prints as "PAGE 1".
        boxtext = "PAGE" & Str(pageNum)
        Printing.PrintText(e, boxtext, w + 35, 11, True)
    End Sub

    ''' <summary>
    ''' Draws the logo placed by HEAD0(17), then text records 1 to 8, each with its own font, size,
    ''' style, colour and position.
    ''' </summary>
    Public Sub PrintLetterhead(ByVal e As Object)
        Dim hq As Integer
        On Error GoTo L0
        ' A width or height below 1 is written back as "5", so the logo is never drawn with zero
        ' size, and the change stays in HEAD0.
        If Val(HEAD0(17).width0) < 1 Then
            HEAD0(17).width0 = "5"
        End If
        If Val(HEAD0(17).height0) < 1 Then
            HEAD0(17).height0 = "5"
        End If
        PrintImage(e, LogoImage, Val(Trim(HEAD0(17).leftpos0)), Val(Trim(HEAD0(17).toppos0)), Val(Trim(HEAD0(17).width0)), Val(Trim(HEAD0(17).height0)))

        For hq = 1 To 8
            Printing.PFontName = Trim(HEAD0(hq).fontname0)
            Printing.PFontSize = Val(Trim(HEAD0(hq).sizenum0))
            ' Val gives 0 for a blank or non-numeric size, so such records fall back to size 8.
            If Printing.PFontSize = 0 Then Printing.PFontSize = 8
            Printing.PFontBold = IIf(Val(Trim(HEAD0(hq).boldtype0)) = 1, True, False)
            Printing.PFontItalic = IIf(Val(Trim(HEAD0(hq).ittype0)) = 1, True, False)
            Printing.PFontUnderline = IIf(Val(Trim(HEAD0(hq).underline0)) = 1, True, False)
            Printing.PForeColor = Color.FromName(Trim(HEAD0(hq).colorname0))
            Printing.PrintText(e, Trim(HEAD0(hq).textdata0), Val(HEAD0(hq).leftpos0), Val(HEAD0(hq).toppos0), True)
        Next
        ' Both exits restore black, so later printing is not left in the last record's colour.
        Printing.PForeColor = (Color.Black)
        Exit Sub
L0:     MsgBox(" Error in Letter Head " & Str(Err.Number) & Err.Description)
        Printing.PForeColor = (Color.Black)
    End Sub
    ''' <summary>
    ''' PrintArgs is late-bound, so its Graphics member is resolved at run time. The image is
    ''' shifted by the alinex and aliney offsets set in PrintBut_Click.
    ''' </summary>
    Public Sub PrintImage(ByRef PrintArgs As Object, ByRef Image As Image, ByVal LeftPos As Integer, ByVal TopPos As Integer, ByVal Width As Integer, ByVal Height As Integer)

        ' With Resume Next, a missing image or a failed draw is passed over without any message.
        On Error Resume Next
        PrintArgs.Graphics.DrawImage(Image, LeftPos + alinex, TopPos + aliney, Width, Height)
    End Sub
    ''' <summary>
    ''' Prints the text of record rcnum as three CRLF-separated lines, styled from that same record,
    ''' at leftpos+65.
    ''' </summary>
    Public Sub PrintPaymenttext(ByVal e As Object, ByVal rcnum As Integer, ByVal leftpos As Integer, ByVal toppos As Integer)
        Dim arrv0() As String = SplitPayText(rcnum)
        Dim Payord As String
        ' Index 0 of the array is never filled or used. The lines are taken from indices 1 to 3.
        Payord = arrv0(1) & vbCrLf & arrv0(2) & vbCrLf & arrv0(3)

        Printing.PFontName = Trim(HEAD0(rcnum).fontname0)
        Printing.PFontSize = Val(Trim(HEAD0(rcnum).sizenum0))
        Printing.PFontBold = IIf(Val(Trim(HEAD0(rcnum).boldtype0)) = 1, True, False)
        Printing.PFontItalic = IIf(Val(Trim(HEAD0(rcnum).ittype0)) = 1, True, False)
        Printing.PFontUnderline = IIf(Val(Trim(HEAD0(rcnum).underline0)) = 1, True, False)
        Printing.PForeColor = Color.FromName(Trim(HEAD0(rcnum).colorname0))
        Printing.PrintText(e, Payord, leftpos + 65, toppos, True)
    End Sub

    ''' <summary>
    ''' Cuts the trimmed record text into three 33-character pieces, at positions 1-33, 34-66 and
    ''' 67-99. Text past position 99 is dropped.
    ''' </summary>
    Public Function SplitPayText(ByVal rcnum As Integer) As String()
        ' A VB array bound of 3 gives four elements, indices 0 to 3.
        Dim arry00(3) As String
        Dim xstrpay0 As String = Trim(HEAD0(rcnum).textdata0)
        If xstrpay0.Length > 0 Then
            ' Each missing piece becomes a single space. For example, 40 characters give
            ' characters 1-33, then 34-40, then " ".
            arry00(1) = Trim(Mid(xstrpay0, 1, 33))
        Else
            arry00(1) = " "
        End If
        If xstrpay0.Length > 33 Then
            arry00(2) = Trim(Mid(xstrpay0, 34, 33))
        Else
            arry00(2) = " "
        End If
        If xstrpay0.Length > 66 Then
            arry00(3) = Trim(Mid(xstrpay0, 67, 33))
        Else
            arry00(3) = " "
        End If
        Return arry00
    End Function
    ''' <summary>
    ''' Extracts the trimmed text between str1 and the next str2, searching from position xs. xs is
    ''' a cursor passed ByRef. On success it moves past str2, so repeated calls walk through
    ''' successive matches. If str1 is not found, it returns "" and leaves xs at 0, which ends the
    ''' callers' Do While v &lt;&gt; 0 loops. If str2 is missing, it does the same.
    ''' Example: "&lt;a&gt;x&lt;/a&gt;" with "&lt;a&gt;" and "&lt;/a&gt;" gives "x" and leaves xs at
    ''' 9.
    ''' </summary>
    Public Function gettextf(ByRef xs As Integer, ByVal mainstr As String, ByVal str1 As String, ByVal str2 As String) As String
        Dim closeat As Integer
        Dim found As String
        ' A cursor left at 0 by an earlier miss restarts at position 1. That lets callers chain
        ' searches without resetting it themselves.
        If xs < 1 Then
            xs = 1
        End If

        xs = InStr(xs, mainstr, str1)
        If xs = 0 Then
            Return ""
        End If
        xs = xs + Len(str1)
        closeat = InStr(xs, mainstr, str2)
        ' After the opening tag, xs is at least 1 + Len(str1). A closing tag that is not found
        ' returns 0, which is below that, so this test also covers it.
        If closeat < xs Then
            found = ""
            xs = 0
            Return Trim(found)
        End If
        found = Mid(mainstr, xs, closeat - xs)
        xs = closeat + Len(str2)

        Return Trim(found)

    End Function
    ''' <summary>
    ''' Prints every selected file in turn. The form is disabled and a wait cursor is shown until
    ''' all print jobs have been sent.
    ''' </summary>
    Private Sub PrintBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintBut.Click
        Dim sn As Integer
        Dim filnam As String

        If FileListBox.SelectedIndex = -1 Or Trim(FileListBox.Text) = "" Then
            MsgBox("No File was selected", MsgBoxStyle.Critical)
            Exit Sub
        End If
        FileListBox.Focus()
        Me.Cursor = Cursors.WaitCursor
        loadnote.Visible = True
        Me.Enabled = False

        ' From here on, errors are passed over, so a bad file does not stop the rest of the batch.
        On Error Resume Next
        For Each sn In FileListBox.SelectedIndices
            filnam = FileListBox.Items(sn).ToString

            ' The last four characters, assumed to be the extension, are cut from the file name
            ' before it is used in the page title.
            xmlName = BCaseF(Mid(filnam, 1, Len(filnam) - 4))
            Pre = " "
            InvNumber = 0
            ' Reset before reading so that, under Resume Next, a failed read does not print the
            ' previous file's text, nor a blank page: the file is passed over with a message.
            textstr = " "
            textstr = My.Computer.FileSystem.ReadAllText(NetPath & filefolder & filnam)
            If textstr = " " Then MsgBox(filnam & " could not be Read", vbCritical) : Continue For
            J = 0
            ' Both alignment settings are scaled by 3.78 and then added to the image coordinates
            ' in PrintImage.
            alinex = Val(CompSetup0.LEFTaline0) * 3.78
            aliney = Val(CompSetup0.TOPaline0) * 3.78
            ' A file name starting with "PO_", in any case, is printed by printxml. Every other
            ' name is printed by printwebxml.
            If UCase(Mid(xmlName, 1, 3)) = "PO_" Then
                viewtype = 8
            Else
                viewtype = 9
            End If
            ' The page and total counters are reset for each file, so every job starts at page 1
            ' with zero totals.
            pageNum = 1
            temptot = 0
            tot = 0
            subtot = 0
            Gtot = 0

            ' DoEvents lets the wait cursor and the loading note paint before Print blocks. Print
            ' raises PrintPage once for each page.
            My.Application.DoEvents()
            PrintDoc1.Print()

        Next

        Me.Enabled = True
        loadnote.Visible = False
        Activate()
        Me.BringToFront()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sends the page to the routine for the current viewtype.
    ''' </summary>
    Private Sub printdoc1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc1.PrintPage
        If viewtype = 0 Then Call PrintSTDformData(e)
        If viewtype = 1 Then Call PrintcutformData(e)
        If viewtype = 2 Then Call PrintsmallformData(e)
        If viewtype = 3 Then Call PrintlongformData(e)
        If viewtype = 8 Then Call printxml(e)
        If viewtype = 9 Then Call printwebxml(e)
        ' A routine that leaves pageNum non-zero asks for another page, and PrintPage is raised
        ' again.
        If pageNum = 0 Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If
        Activate()
    End Sub

    ''' <summary>
    ''' Writes twelve zeroed sales months for each record into openname2. The number of records
    ''' comes from openname1.
    ''' </summary>
    Sub resetsalesFile(ByVal openname1 As String, ByVal openname2 As String, ByVal endi As Integer, ByVal typ As Integer, ByVal ln As Integer)
        Dim i As Integer
        Dim J As Integer
        Dim xtimes As Integer = 0
        On Error GoTo L0
        ' openname1 is opened only to count its 448-byte records. The count replaces the endi that
        ' was passed in.
        FileOpen(2, NetPath & openname1, OpenMode.Random, , OpenShare.LockReadWrite, 448)
        endi = Format(LOF(2) / 448, "0")
        FileClose(2)
        ' A local J is used for the month loop, so the form-level J set in PrintBut_Click is not
        ' changed.
        ReDim salefileRec0.salesmonth0(12)
        CNT = 1
        FileOpen(1, NetPath & openname2, OpenMode.Random, , OpenShare.LockReadWrite, ln)
        'create sales files for all clients update record array
        For i = 1 To endi
            For J = 1 To 12
                ' Each field is "0" padded with eleven spaces, 12 characters in all.
                salefileRec0.salesmonth0(J).partcost0 = "0" & Space(11)
                salefileRec0.salesmonth0(J).partSoldEx0 = "0" & Space(11)
                salefileRec0.salesmonth0(J).partsold0 = "0" & Space(11)
                salefileRec0.salesmonth0(J).partsoldQut0 = "0" & Space(11)
            Next
            FilePut(1, salefileRec0.salesmonth0, i)
        Next
        FileClose(1)
        Exit Sub
' VB errors 70 and 75 are access errors. The code waits one unit with timedelay and retries, and
' after the sixth failure it asks the user.
L0:     If Err.Number = 70 Or Err.Number = 75 Then
            Call timedelay(1)
            xtimes = xtimes + 1
            If xtimes = 6 Then
                If MsgBox(openname2 & " is " & Err.Description & " - " & Str(Err.Number), MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal, "File locked") = MsgBoxResult.Retry Then
                    xtimes = 0
                    Resume
                End If
            Else
                Resume 'try again
            End If
        End If
        ' Any other error closes file 1 and reports i, the record the loop had reached.
        FileClose(1)
        MsgBox(openname2 & Str(i) & " Record could not be reset. " & Err.Description)
        endi = 0
    End Sub

    ''' <summary>
    ''' All three checkboxes share this handler. Each change rewrites all three flags and saves the
    ''' settings record at once.
    ''' </summary>
    Private Sub OptCk3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptCk3.CheckedChanged, OptCk2.CheckedChanged, OptCk1.CheckedChanged
        If OptCk1.Checked Then xmlUtilfil0.Invtyp0 = "1" Else xmlUtilfil0.Invtyp0 = "0"
        If OptCk2.Checked Then xmlUtilfil0.Jobtyp0 = "1" Else xmlUtilfil0.Jobtyp0 = "0"
        If OptCk3.Checked Then xmlUtilfil0.Qottyp0 = "1" Else xmlUtilfil0.Qottyp0 = "0"
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub

    ''' <summary>
    ''' A blank prefix is not saved, so clearing the box keeps the previous prefix.
    ''' </summary>
    Private Sub prefixBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prefixBox.Leave
        If Not Trim(prefixBox.Text) = "" Then
            xmlUtilfil0.xmlPrefix0 = prefixBox.Text
            saveone("xmlUtilfil.fil", 0, 1, 33, utln)
        End If
    End Sub


    ''' <summary>
    ''' The flag is stored as the text "1" or "0" and saved as soon as the box changes.
    ''' </summary>
    Private Sub pntCk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pntCk.CheckedChanged
        If pntCk.Checked Then xmlUtilfil0.printord0 = "1" Else xmlUtilfil0.printord0 = "0"
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub

    Private Sub KillCk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KillCk.CheckedChanged
        If KillCk.Checked Then xmlUtilfil0.killord0 = "1" Else xmlUtilfil0.killord0 = "0"
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub

    Private Sub refreshBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshBut.Click
        Me.FileListBox.Refresh()
    End Sub

    ''' <summary>
    ''' As with the prefix, a blank entry is ignored and the stored stock file name stays as it was.
    ''' </summary>
    Private Sub stockfileBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stockfileBox.Leave
        If Not Trim(stockfileBox.Text) = "" Then
            xmlUtilfil0.xmlstockfile0 = stockfileBox.Text
            saveone("xmlUtilfil.fil", 0, 1, 33, utln)
        End If
    End Sub


    Private Sub devdockCh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles devdockCh.CheckedChanged
        If devdockCh.Checked Then xmlUtilfil0.devdock0 = "1" Else xmlUtilfil0.devdock0 = "0"
        saveone("xmlUtilfil.fil", 0, 1, 33, utln)
    End Sub
End Class
