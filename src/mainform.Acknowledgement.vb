' Writes an EAN.UCC ApplicationReceiptAcknowledgement XML file for the current order, after
' copying the customer's email to the clipboard. It reads text fields from the shared HEAD0 array
' and the IvTopRec0 record, which must be filled before the call. From these it derives the sender
' GLN, a message id and an ISO timestamp. It then writes the whole document line by line through
' one StreamWriter. A locked output file is retried in the error handler, and any other failure
' ends in a message box.
Imports System.Drawing.Printing
Imports RareFind.DigitalDocumentCreation
Imports System.Text
Imports System.IO

Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads fileorderno but never changes it, despite ByRef. It becomes the acknowledgement's own
    ''' identifier and, with a "CMD-" prefix, the identifier of the command being acknowledged.
    ''' </summary>
    Sub writeAcknowledgement(ByRef fileorderno As String)
        Dim quote As String = Chr(34)
        Dim tries As Integer
        ' Resume Next covers only the clipboard and directory steps, so a busy clipboard or an
        ' existing folder is passed over silently.
        On Error Resume Next
        Clipboard.Clear()
        Clipboard.SetText(custrec0.email0)

        System.IO.Directory.CreateDirectory(NetPath & "XML")
        xmlCleantag = 1
        ' From here on, any runtime error jumps to L0, where Resume can retry the exact statement
        ' that failed.
        On Error GoTo L0
        Dim shopcode As String
        shopcode = Trim(xmlclean(HEAD0(1).textdata0))
        Dim shopname As String
        shopname = Trim(xmlclean(HEAD0(2).textdata0))
        Dim orderno As String
        Dim shopaddress As String
        Dim shopcity As String
        Dim shopstate As String
        Dim shoppostcode As String
        ' The leading space keeps the splits below valid for an empty or one-word address.
        shopaddress = " " & Trim(xmlclean(HEAD0(3).textdata0))
        ' The last word of the address is the postcode, the word before it the state, and the rest
        ' the city. "1 Main St Perth WA 6000" gives "6000", "WA" and "1 Main St Perth".
        shoppostcode = Trim(shopaddress.Substring(shopaddress.LastIndexOf(" ")))
        ' A single space, not an empty string, is the default for state, city and order number.
        shopstate = " "
        shopcity = " "
        orderno = " "
        shopaddress = Trim(shopaddress.Substring(0, shopaddress.LastIndexOf(" ")))
        ' City and state are split out only when at least two words remain after the postcode is
        ' removed. A lone word such as "WA" from "WA 6000" is dropped, and both fields keep their
        ' " " default.
        If shopaddress.LastIndexOf(" ") > 0 Then
            shopcity = Trim(shopaddress.Substring(0, shopaddress.LastIndexOf(" ")))
        End If

        If shopaddress.LastIndexOf(" ") > 0 Then
            shopstate = UCase(Trim(shopaddress.Substring(shopaddress.LastIndexOf(" "))))
        End If

        Dim wordsin As String
        wordsin = UCase(Trim(xmlclean(HEAD0(4).textdata0)))
        orderno = "0"
        ' The order number is the text before the character that precedes the last "F". In "123 F"
        ' the F is at index 4, so Substring(0, 3) gives "123". An F at index 0 fails the > 0 test
        ' and leaves "0".
        If wordsin.LastIndexOf("F") > 0 Then
            orderno = xmlnumber(wordsin.Substring(0, wordsin.LastIndexOf("F") - 1))
        End If
        Dim sellcode As String
        sellcode = "0"
        ' The sell code is the number between the last "F" and a last "M" after it, so "F 45 M"
        ' gives "45".
        If wordsin.LastIndexOf("M") > wordsin.LastIndexOf("F") And InStr(wordsin, "F") > 0 Then
            ' The substring starts at the F itself and stops just before the M, so xmlnumber
            ' receives "F 45 " for "F 45 M".
            sellcode = xmlnumber(wordsin.Substring(wordsin.LastIndexOf("F"), wordsin.LastIndexOf("M") - wordsin.LastIndexOf("F")))
        End If
        Dim custpo As String
        ' Unlike the other header fields, HEAD0(5) goes to xmlnumber without passing through
        ' xmlclean.
        custpo = xmlnumber(Trim(HEAD0(5).textdata0))


        wordsin = UCase(Trim(xmlclean(HEAD0(8).textdata0)))

        Dim sellname As String
        ' Padding with 13 spaces keeps both Substring calls valid on short input. The first 13
        ' characters are the sender GLN and the rest is the name, e.g. "1234567890123SHOP" gives
        ' sendergln "1234567890123" and sellname "SHOP".
        sellname = Trim((wordsin & Space(13)).Substring(13))
        Dim sendergln As String
        sendergln = xmlnumber((wordsin & Space(13)).Substring(0, 13))

        Dim orderdate As String
        Dim receivergln As String


        ' crdate0 is read as YYYYMMDD (characters 1-4, 5-6 and 7-8) and joined with dashes. time0
        ' then gets ":00.000" and a fixed +08:00 offset appended, so time0 must already be in
        ' hh:mm form.
        orderdate = Mid(IvTopRec0.crdate0, 1, 4) + "-" + Mid(IvTopRec0.crdate0, 5, 2) + "-" + Mid(IvTopRec0.crdate0, 7, 2) + "T" + IvTopRec0.time0 + ":00.000+08:00"
        ' A fixed receiver identifier. It fills the Receiver header and every receiver-owned gln
        ' element below.
        receivergln = "9377778020419"


        Dim customerpo As String
        customerpo = Trim(IvTopRec0.order0)

        Dim msgid As String
        ' The first four characters of crdate0 followed by the trimmed record number, so record
        ' "517" gives those four digits then "517".
        msgid = Mid(IvTopRec0.crdate0, 1, 4) + Trim(IvTopRec0.recordnum0)

        Dim orderfilename As String
        ' The file goes into the XML folder created above, named "ORA-" plus IPre0, the record
        ' number and ".XML".
        orderfilename = NetPath & "XML/" & "ORA-" + IvTopRec0.IPre0 + Trim(IvTopRec0.recordnum0) & ".XML"

        Dim sw3 As StreamWriter
        ' The StreamWriter overwrites any existing file of that name and writes UTF-8, which
        ' matches the declaration on the next line. A file held open elsewhere fails here with
        ' error 70, which L0 retries.
        sw3 = New StreamWriter(orderfilename)

        sw3.Write("<?xml version=" & quote & "1.0" & quote & " encoding=" & quote & "UTF-8" & quote & "?> " & vbCrLf)
        sw3.Write("<sh:StandardBusinessDocument xmlns:sh=" & quote & "http://www.unece.org/cefact/namespaces/StandardBusinessDocumentHeader" & quote & " xmlns:eanucc=" & quote & "urn:ean.ucc:2" & quote & " xmlns:xsi=" & quote & "http://www.w3.org/2001/XMLSchema-instance" & quote & " xsi:schemaLocation=" & quote & "http://www.unece.org/cefact/namespaces/StandardBusinessDocumentHeader ..\Schemas\sbdh\StandardBusinessDocumentHeader.xsd urn:ean.ucc:2 ..\Schemas\ApplicationReceiptAcknowledgementProxy.xsd" & quote & "> " & vbCrLf)

        sw3.Write("<sh:StandardBusinessDocumentHeader>" & vbCrLf)
        sw3.Write("<sh:HeaderVersion>1.0</sh:HeaderVersion>" & vbCrLf)
        sw3.Write("<sh:Sender>" & vbCrLf)
        ' The sender GLN comes from the first 13 characters of HEAD0(8). It is also written as the
        ' content owner of the message, transaction and command entities.
        sw3.Write("<sh:Identifier Authority=" & quote & "EAN.UCC" & quote & ">" & sendergln & "</sh:Identifier>" & vbCrLf)
        sw3.Write("</sh:Sender>" & vbCrLf)

        sw3.Write("<sh:Receiver>" & vbCrLf)
        sw3.Write("<sh:Identifier Authority=" & quote & "EAN.UCC" & quote & ">" & receivergln & "</sh:Identifier>" & vbCrLf)
        sw3.Write("</sh:Receiver>" & vbCrLf)

        sw3.Write("<sh:DocumentIdentification>" & vbCrLf)
        sw3.Write("<sh:Standard>EAN.UCC</sh:Standard>" & vbCrLf)
        sw3.Write("<sh:TypeVersion>2.0.2</sh:TypeVersion>" & vbCrLf)
        sw3.Write("<sh:InstanceIdentifier>" & msgid & "</sh:InstanceIdentifier>" & vbCrLf)
        sw3.Write("<sh:Type>ApplicationReceiptAcknowledgement</sh:Type>" & vbCrLf)
        sw3.Write("<sh:CreationDateAndTime>" & orderdate & "</sh:CreationDateAndTime>" & vbCrLf)
        sw3.Write("</sh:DocumentIdentification>" & vbCrLf)
        sw3.Write("</sh:StandardBusinessDocumentHeader>" & vbCrLf)

        sw3.Write("<eanucc:message>" & vbCrLf)

        sw3.Write("<entityIdentification>" & vbCrLf)
        ' msgid is reused with the prefixes MSG-, TRA- and CMD- to give the message, transaction
        ' and command their own creator identifiers.
        sw3.Write("<uniqueCreatorIdentification>" & "MSG-" + msgid & "</uniqueCreatorIdentification>" & vbCrLf)
        sw3.Write("<contentOwner>" & vbCrLf)
        sw3.Write("<gln>" & sendergln & "</gln>" & vbCrLf)
        sw3.Write("</contentOwner>" & vbCrLf)
        sw3.Write("</entityIdentification>" & vbCrLf)
        sw3.Write("<eanucc:transaction>" & vbCrLf)
        sw3.Write("<entityIdentification>" & vbCrLf)
        sw3.Write("<uniqueCreatorIdentification> TRA-" + msgid + "</uniqueCreatorIdentification>" & vbCrLf)
        sw3.Write("<contentOwner>" & vbCrLf)
        sw3.Write("<gln>" & sendergln & "</gln>" & vbCrLf)
        sw3.Write("</contentOwner>" & vbCrLf)
        sw3.Write("</entityIdentification>" & vbCrLf)
        sw3.Write("<command>" & vbCrLf)
        sw3.Write("<eanucc:documentCommand>" & vbCrLf)

        sw3.Write("<documentCommandHeader type=" & quote & "ADD" & quote & ">" & vbCrLf)
        sw3.Write("<entityIdentification>" & vbCrLf)

        sw3.Write("<uniqueCreatorIdentification> CMD-" + msgid + "</uniqueCreatorIdentification>" & vbCrLf)
        sw3.Write("<contentOwner>" & vbCrLf)
        sw3.Write("<gln>" & sendergln & "</gln>" & vbCrLf)

        sw3.Write("</contentOwner>" & vbCrLf)

        sw3.Write("</entityIdentification>" & vbCrLf)
        sw3.Write("</documentCommandHeader>" & vbCrLf)
        sw3.Write("<documentCommandOperand>" & vbCrLf)
        ' orderdate serves as this document's creation time and also as the original document's
        ' creation and received times.
        sw3.Write("<eanucc:applicationReceiptAcknowledgement creationDateTime=" & quote & orderdate & quote & " documentStatus=" & quote & "ORIGINAL" & quote & ">" & vbCrLf)

        sw3.Write("<contentVersion>" & vbCrLf)
        sw3.Write("<versionIdentification>2.0.2</versionIdentification>" & vbCrLf)
        sw3.Write("</contentVersion>" & vbCrLf)

        sw3.Write("<documentStructureVersion>" & vbCrLf)
        sw3.Write("<versionIdentification>2.0.2</versionIdentification>" & vbCrLf)
        sw3.Write("</documentStructureVersion>" & vbCrLf)

        sw3.Write("<applicationReceiptAcknowledgementIdentification>" & vbCrLf)
        sw3.Write("<uniqueCreatorIdentification>" & fileorderno & "</uniqueCreatorIdentification>" & vbCrLf)
        sw3.Write("<contentOwner>" & vbCrLf)
        sw3.Write("<gln>" & receivergln & "</gln>" & vbCrLf)
        sw3.Write("</contentOwner>" & vbCrLf)
        sw3.Write("</applicationReceiptAcknowledgementIdentification>" & vbCrLf)

        sw3.Write("<sBDHApplicationReceiptAcknowledgement>" & vbCrLf)
        ' RECEIVED is written at three levels: the header acknowledgement, the command
        ' acknowledgement and the document acknowledgement.
        sw3.Write("<statusType>RECEIVED</statusType>" & vbCrLf)

        sw3.Write("<commandApplicationReceiptAcknowledgement>" & vbCrLf)
        sw3.Write("<originalCommandType>ADD</originalCommandType>" & vbCrLf)

        sw3.Write("<statusType>RECEIVED</statusType>" & vbCrLf)
        sw3.Write("<originalEntityIdentification>" & vbCrLf)

        sw3.Write("<uniqueCreatorIdentification>CMD-" & fileorderno & "</uniqueCreatorIdentification>" & vbCrLf)
        sw3.Write("<contentOwner>" & vbCrLf)
        sw3.Write("<gln>" & receivergln & "</gln>" & vbCrLf)
        sw3.Write("</contentOwner>" & vbCrLf)
        sw3.Write("</originalEntityIdentification>" & vbCrLf)

        sw3.Write("<documentApplicationReceiptAcknowledgement>" & vbCrLf)
        sw3.Write("<originalDocumentCreationDateTime>" & orderdate & "</originalDocumentCreationDateTime>" & vbCrLf)
        sw3.Write("<originalDocumentType>34</originalDocumentType>" & vbCrLf)
        sw3.Write("<statusType>RECEIVED</statusType>" & vbCrLf)
        sw3.Write("<originalDocumentReceivedDateTime>" & orderdate & "</originalDocumentReceivedDateTime>" & vbCrLf)
        sw3.Write("<originalEntityIdentification>" & vbCrLf)
        ' The customer order number from IvTopRec0.order0 identifies the original document being
        ' acknowledged.
        sw3.Write("<uniqueCreatorIdentification>" & customerpo & "</uniqueCreatorIdentification>" & vbCrLf)
        sw3.Write("<contentOwner>" & vbCrLf)
        sw3.Write("<gln>" & receivergln & "</gln>" & vbCrLf)
        sw3.Write("</contentOwner>" & vbCrLf)
        sw3.Write("</originalEntityIdentification>" & vbCrLf)

        sw3.Write("</documentApplicationReceiptAcknowledgement>" & vbCrLf)
        sw3.Write("</commandApplicationReceiptAcknowledgement>" & vbCrLf)
        sw3.Write("</sBDHApplicationReceiptAcknowledgement>" & vbCrLf)
        ' The closing tags mirror the openings in reverse order. Any element added above needs its
        ' closing tag at the matching depth here.
        sw3.Write("</eanucc:applicationReceiptAcknowledgement>" & vbCrLf)
        sw3.Write("</documentCommandOperand>" & vbCrLf)
        sw3.Write("</eanucc:documentCommand>" & vbCrLf)
        sw3.Write("</command>" & vbCrLf)
        sw3.Write("</eanucc:transaction>" & vbCrLf)
        sw3.Write("</eanucc:message>" & vbCrLf)
        sw3.Write("</sh:StandardBusinessDocument>" & vbCrLf)


        ' Close flushes the buffered text to disk. Exit Sub keeps the normal path from falling
        ' into the handler.
        sw3.Close()

        Exit Sub
L0:

        ' Error 70 means the file is locked by another process. The empty loop only burns time,
        ' and Resume re-runs the statement that failed, up to 1000 times before the failure is
        ' shown.
        If Err.Number = 70 And tries < 1000 Then
            ' tries is a local Integer, so it starts at 0 on every call and caps the retries per
            ' call.
            tries = tries + 1
            Dim i As Integer
            For i = 1 To 1000000
            Next
            Resume
        End If


        ' Reached for errors other than 70, or after 1000 retries. Reset closes files opened
        ' through the Visual Basic FileOpen functions before the failure is reported with its
        ' number and description.
        Reset()
        ' Error #70 is a sharing/permission denied error

        MsgBox(orderfilename & " could not be Saved " & Str(Err.Number) & " - " & Err.Description)

    End Sub

End Class
