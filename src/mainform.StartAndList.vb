' Sets up the main form at startup and handles the buttons that act on the XML files listed in
' FileListBox. At load, Util.fil is read first because the computer number, business number and
' business paths all come from Utilfile0. The chosen business decides NetPath, which the window
' title, the watched XML folder, the setup files and the yearly sales file all rely on. The
' select, delete and make buttons then work on whichever files are selected in FileListBox under
' NetPath + filefolder.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports System.IO
Imports System.IO.Ports
Imports C1.Win.C1BarCode

Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    Private Sub mainform_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '*************************************************************
        '   load these files every time
        '   Computfile, Utilfile,
        '*************************************************************

        loadNoPath("Util.fil", 0, 1, 2, utln)

        ' The computer number becomes part of the per-machine setup file names below: for example,
        ' computer "2" gives pinSetup2.fil and InvSetup2.fil.
        computer = Trim(Utilfile0.ComputerNum0)

        ' load these files every time
        ' Pinsetup, compsetupln, SUln
        'chck what business is target
        ' then load the path for that business
        If tagCompany = 0 Then
            If Val(Utilfile0.CompanyNum0) = 1 Then
                LoadNetPath(Trim(Utilfile0.Bpath10))
                bizName = Trim(Utilfile0.Bname10)
            End If
            If Val(Utilfile0.CompanyNum0) = 2 Then
                LoadNetPath(Trim(Utilfile0.Bpath20))
                bizName = Trim(Utilfile0.Bname20)
            End If
            If Val(Utilfile0.CompanyNum0) = 3 Then
                LoadNetPath(Trim(Utilfile0.Bpath30))
                bizName = Trim(Utilfile0.Bname30)
            End If
            If Val(Utilfile0.CompanyNum0) = 4 Then
                LoadNetPath(Trim(Utilfile0.Bpath40))
                bizName = Trim(Utilfile0.Bname40)
            End If
            If Val(Utilfile0.CompanyNum0) = 5 Then
                LoadNetPath(Trim(Utilfile0.Bpath50))
                bizName = Trim(Utilfile0.Bname50)
            End If
            If Val(Utilfile0.CompanyNum0) = 6 Then
                LoadNetPath(Trim(Utilfile0.Bpath60))
                bizName = Trim(Utilfile0.Bname60)
            End If
            If Val(Utilfile0.CompanyNum0) = 7 Then
                LoadNetPath(Trim(Utilfile0.Bpath70))
                bizName = Trim(Utilfile0.Bname70)
            End If
            If Val(Utilfile0.CompanyNum0) = 8 Then
                LoadNetPath(Trim(Utilfile0.Bpath80))
                bizName = Trim(Utilfile0.Bname80)
            End If
            If Val(Utilfile0.CompanyNum0) = 9 Then
                LoadNetPath(Trim(Utilfile0.Bpath90))
                bizName = Trim(Utilfile0.Bname90)
            End If
            If Val(Utilfile0.CompanyNum0) = 10 Then
                LoadNetPath(Trim(Utilfile0.Bpath100))
                bizName = Trim(Utilfile0.Bname100)
            End If

            '   set startup flag to self
            tagCompany = 1

        End If


        ' A memo company of 0, which is also what Val returns for blank or non-numeric text, falls
        ' back to the main company. For example, a blank memo with CompanyNum0 "3" gives memoPath
        ' = Bpath30. This change is made to Utilfile0 in memory.
        If Val(Utilfile0.memoCompanyNum0) = 0 Then
            Utilfile0.memoCompanyNum0 = Utilfile0.CompanyNum0
        End If

        If Val(Utilfile0.memoCompanyNum0) = 1 Then
            memoPath = Trim(Utilfile0.Bpath10)
        End If
        If Val(Utilfile0.memoCompanyNum0) = 2 Then
            memoPath = Trim(Utilfile0.Bpath20)
        End If
        If Val(Utilfile0.memoCompanyNum0) = 3 Then
            memoPath = Trim(Utilfile0.Bpath30)
        End If
        If Val(Utilfile0.memoCompanyNum0) = 4 Then
            memoPath = Trim(Utilfile0.Bpath40)
        End If
        If Val(Utilfile0.memoCompanyNum0) = 5 Then
            memoPath = Trim(Utilfile0.Bpath50)
        End If
        If Val(Utilfile0.memoCompanyNum0) = 6 Then
            memoPath = Trim(Utilfile0.Bpath60)
        End If
        If Val(Utilfile0.memoCompanyNum0) = 7 Then
            memoPath = Trim(Utilfile0.Bpath70)
        End If
        If Val(Utilfile0.memoCompanyNum0) = 8 Then
            memoPath = Trim(Utilfile0.Bpath80)
        End If
        If Val(Utilfile0.memoCompanyNum0) = 9 Then
            memoPath = Trim(Utilfile0.Bpath90)
        End If

        If Val(Utilfile0.memoCompanyNum0) = 10 Then
            memoPath = Trim(Utilfile0.Bpath100)
        End If

        Me.Text = CurDir() + "\ BwViewer - " + bizName + " - " + NetPath + filefolder

        'load date info
        loaddate()
        ' taxyear is read later to name the sales file, so these calls must run before that check.
        TaxYearSet()

        '   load the net path zone info
        Dim NetChkdir As DirectoryInfo
        ' Creates the folder when it is missing, so that FileListBox.Path is given a directory
        ' that exists.
        NetChkdir = New DirectoryInfo(NetPath + filefolder)
        If NetChkdir.Exists = False Then MkDir(NetPath + filefolder)
        NetChkdir = Nothing
        Cursor = Cursors.WaitCursor

        FileListBox.Path = NetPath + filefolder
        FileListBox.Pattern = "*.XML "

        loadone("pinSetup" + computer + ".fil", 0, 1, 26, pinsetupln)
        loadone("AllSetup.fil", 0, 1, 6, SUln)
        loadone("InvSetup" + computer + ".fil", 0, 1, 7, compsetupln)
        loadone("xmlUtilfil.fil", 0, 1, 33, utln)

        ' These three boxes are only ever set to checked, with no Else, so a value other than 1
        ' leaves them as they already were. The print, kill and devdock boxes below are set in
        ' both directions.
        If Val(xmlUtilfil0.Invtyp0) = 1 Then
            OptCk1.Checked = True
        End If
        If Val(xmlUtilfil0.Jobtyp0) = 1 Then
            OptCk2.Checked = True
        End If
        If Val(xmlUtilfil0.Qottyp0) = 1 Then
            OptCk3.Checked = True
        End If
        prefixBox.Text = xmlUtilfil0.xmlPrefix0
        stockfileBox.Text = xmlUtilfil0.xmlstockfile0

        If Val(xmlUtilfil0.printord0) = 1 Then
            pntCk.Checked = True
        Else
            pntCk.Checked = False
        End If

        If Val(xmlUtilfil0.killord0) = 1 Then
            KillCk.Checked = True
        Else
            KillCk.Checked = False
        End If

        If Val(xmlUtilfil0.devdock0) = 1 Then
            devdockCh.Checked = True
        Else
            devdockCh.Checked = False
        End If

        ' now loadcustomer file
        loadone("Anamedata.bw3", H, 0, 0, custln)
        ' Loadcust runs only when H is greater than custendi and subfind is 0.
        If H > custendi And subfind = 0 Then
            Loadcust("Anamedata.bw3", custendi, custln)
        End If

        LOADHEAD()

        LOADpartFile(Trim(xmlUtilfil0.xmlstockfile0) + ".Pbr", partarayENDI, 448)
        Dim salesfil As System.IO.FileInfo
        ' The sales file name is NetPath + the trimmed stock file name + taxyear + ".Pbs". For
        ' example, a stockfile of " Parts " gives NetPath & "Parts" & taxyear & ".Pbs".
        salesfil = New System.IO.FileInfo(NetPath + Trim(xmlUtilfil0.xmlstockfile0) + taxyear + ".Pbs")
        If salesfil.Exists = False Then
            MsgBox("Starting a new Sales file for this year. This may take a minute or two ", vbInformation)
            Cursor = Cursors.WaitCursor
            resetsalesFile(Trim(xmlUtilfil0.xmlstockfile0) + ".Pbr", FILENAME + taxyear + ".Pbs", 0, 0, saleLn)
        End If

        salesfil = Nothing
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The loop runs from 1 to Count and passes i - 1 because list indices start at zero. An empty
    ''' list runs no passes.
    ''' </summary>
    Sub selectBut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles selectBut.Click
        Dim i, j As Integer
        j = FileListBox.Items.Count
        For i = 1 To j
            FileListBox.SetSelected(i - 1, True)
        Next i
    End Sub

    Private Sub delBut_Click(sender As Object, e As EventArgs) Handles DelBut.Click
        If FileListBox.SelectedIndex = -1 Or Trim(FileListBox.Text) = "" Then MsgBox("No File was selected", vbCritical) : Exit Sub
        ' vbDefaultButton2 makes Cancel the default, so pressing Enter does not delete anything.
        If MsgBox("DANGER Selected Files will be DELETED", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + vbDefaultButton2) = vbCancel Then
            Exit Sub
        End If

        FileListBox.Focus()
        Cursor = Cursors.WaitCursor
        loadnote.Visible = True
        ' The form stays disabled until the loop ends, which blocks clicks while the files are
        ' being removed.
        Enabled = False

        Dim i As Integer
        Dim filnam As String
        ' With Resume Next, a file that cannot be deleted is passed over without a message, and
        ' the loop goes on to the next selected index.
        On Error Resume Next
        For Each i In FileListBox.SelectedIndices
            filnam = FileListBox.Items(i).ToString()
            Kill(NetPath + filefolder + filnam)
        Next
        Enabled = True
        loadnote.Visible = False
        ' Refresh redraws the list once the deletions are done.
        FileListBox.Refresh()
        Activate()
        BringToFront()
        Cursor = Cursors.Default

    End Sub

    Private Sub makeBut_Click(sender As Object, e As EventArgs) Handles makeBut.Click

        If FileListBox.SelectedIndex = -1 Or Trim(FileListBox.Text) = "" Then MsgBox("No File was selected", vbCritical) : Exit Sub

        FileListBox.Focus()
        Cursor = Cursors.WaitCursor
        loadnote.Visible = True
        Enabled = False
        Dim filnam As String
        Dim i As Integer


        ' Errors from reading a file or from the getxml and getWebXml calls move on to the next
        ' statement instead of stopping the batch.
        On Error Resume Next

        For Each i In FileListBox.SelectedIndices
            filnam = FileListBox.Items(i).ToString()
            ' The last four characters are dropped to remove the extension before BCaseF is
            ' applied: "po_1234.xml" gives "po_1234".
            xmlName = BCaseF(Mid(filnam, 1, Len(filnam) - 4))  'get the po name and capitalize only the first letter
            ' Reset before each read so that if ReadAllText fails under Resume Next, textstr holds
            ' " " and not the previous file's text, and the file is passed over with a message.
            textstr = " "
            textstr = My.Computer.FileSystem.ReadAllText(NetPath + filefolder + filnam)
            If textstr = " " Then MsgBox(filnam & " could not be Read", vbCritical) : Continue For

            ' UCase makes the check case-blind. "Po_55" and "PO_55" both go to getxml, while a
            ' name such as "Web_55" goes to getWebXml.
            If UCase(Mid(xmlName, 1, 3)) = "PO_" Then
                getxml(filnam)
            Else
                getWebXml(filnam)
            End If
        Next

        ' The form is enabled again only after every selected file has been handled.
        Enabled = True
        loadnote.Visible = False
        FileListBox.Refresh()
        Activate()
        BringToFront()
        Cursor = Cursors.Default

    End Sub

End Class
