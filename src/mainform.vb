<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the main window's layout. The constructor runs InitializeComponent, which creates a
    ''' multi-select file list, six action buttons, and an options group. The group holds three
    ''' radio choices, three check boxes and two upper-casing text boxes. InitializeComponent also
    ''' creates a hidden barcode control and a print document. Layout is suspended while properties
    ''' are set and resumed at the end, so controls are arranged once. Dispose releases the
    ''' components container before the base form.
    ''' </summary>
    Dim printCond As Integer

    'get path to folder where files will be supplied
    Public filefolder As String = "XML-In/"

    ''' <summary>
    ''' InitializeComponent must run first, before any control or handler is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from the finalizer, so managed objects must
            ' not be touched; components stays Nothing if the designer added no container-based
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                ' PrintDoc1 is created directly with New rather than through this container, so
                ' this call does not dispose it.
                components.Dispose()
            End If
        Finally
            ' Base disposal runs in Finally so the form still releases its window handle even if
            ' disposing the component list throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mainform))
        Me.FileListBox = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.biznamelabel = New System.Windows.Forms.Label()
        Me.makeBut = New System.Windows.Forms.Button()
        Me.loadnote = New System.Windows.Forms.Label()
        Me.selectBut = New System.Windows.Forms.Button()
        Me.DelBut = New System.Windows.Forms.Button()
        Me.PrintBut = New System.Windows.Forms.Button()
        Me.viewBut = New System.Windows.Forms.Button()
        Me.PrintDoc1 = New System.Drawing.Printing.PrintDocument()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.devdockCh = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.stockfileBox = New System.Windows.Forms.TextBox()
        Me.KillCk = New System.Windows.Forms.CheckBox()
        Me.pntCk = New System.Windows.Forms.CheckBox()
        Me.OptCk3 = New System.Windows.Forms.RadioButton()
        Me.OptCk2 = New System.Windows.Forms.RadioButton()
        Me.OptCk1 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.prefixBox = New System.Windows.Forms.TextBox()
        Me.refreshBut = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.C1BarCode1 = New C1.Win.C1BarCode.C1BarCode()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FileListBox
        '
        Me.FileListBox.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FileListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileListBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.FileListBox.FormattingEnabled = True
        Me.FileListBox.IntegralHeight = False
        Me.FileListBox.Location = New System.Drawing.Point(31, 59)
        Me.FileListBox.Name = "FileListBox"
        Me.FileListBox.Pattern = "*.*"
        Me.FileListBox.ScrollAlwaysVisible = True
        Me.FileListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.FileListBox.Size = New System.Drawing.Size(299, 606)
        Me.FileListBox.TabIndex = 1
        Me.FileListBox.Tag = "Select the Stock file you wish to open."
        '
        'biznamelabel
        '
        Me.biznamelabel.BackColor = System.Drawing.Color.Lavender
        Me.biznamelabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.biznamelabel.Font = New System.Drawing.Font("Times New Roman", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.biznamelabel.ForeColor = System.Drawing.Color.Indigo
        Me.biznamelabel.Location = New System.Drawing.Point(0, 0)
        Me.biznamelabel.Margin = New System.Windows.Forms.Padding(0)
        Me.biznamelabel.Name = "biznamelabel"
        Me.biznamelabel.Size = New System.Drawing.Size(936, 36)
        Me.biznamelabel.TabIndex = 30
        Me.biznamelabel.Text = "Northwind Trade Tools"
        Me.biznamelabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'makeBut
        '
        Me.makeBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SkyBlue
        Me.makeBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Azure
        Me.makeBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.makeBut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.makeBut.Image = CType(resources.GetObject("makeBut.Image"), System.Drawing.Image)
        Me.makeBut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.makeBut.Location = New System.Drawing.Point(693, 538)
        Me.makeBut.Name = "makeBut"
        Me.makeBut.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.makeBut.Size = New System.Drawing.Size(194, 81)
        Me.makeBut.TabIndex = 31
        Me.makeBut.Text = "  Make Invoice"
        Me.makeBut.UseVisualStyleBackColor = True
        '
        'loadnote
        '
        Me.loadnote.BackColor = System.Drawing.Color.DarkOrange
        Me.loadnote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.loadnote.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadnote.ForeColor = System.Drawing.Color.Black
        Me.loadnote.Location = New System.Drawing.Point(21, 338)
        Me.loadnote.Name = "loadnote"
        Me.loadnote.Size = New System.Drawing.Size(319, 109)
        Me.loadnote.TabIndex = 152
        Me.loadnote.Text = "Importing Files " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please Wait !"
        Me.loadnote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.loadnote.Visible = False
        '
        'selectBut
        '
        Me.selectBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SkyBlue
        Me.selectBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Azure
        Me.selectBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.selectBut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.selectBut.Image = CType(resources.GetObject("selectBut.Image"), System.Drawing.Image)
        Me.selectBut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.selectBut.Location = New System.Drawing.Point(693, 82)
        Me.selectBut.Name = "selectBut"
        Me.selectBut.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.selectBut.Size = New System.Drawing.Size(194, 81)
        Me.selectBut.TabIndex = 153
        Me.selectBut.Text = "Select All"
        Me.selectBut.UseVisualStyleBackColor = True
        '
        'DelBut
        '
        Me.DelBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SkyBlue
        Me.DelBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Azure
        Me.DelBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DelBut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DelBut.Image = CType(resources.GetObject("DelBut.Image"), System.Drawing.Image)
        Me.DelBut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DelBut.Location = New System.Drawing.Point(693, 196)
        Me.DelBut.Name = "DelBut"
        Me.DelBut.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.DelBut.Size = New System.Drawing.Size(194, 81)
        Me.DelBut.TabIndex = 154
        Me.DelBut.Text = "   Delete Selected"
        Me.DelBut.UseVisualStyleBackColor = True
        '
        'PrintBut
        '
        Me.PrintBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SkyBlue
        Me.PrintBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Azure
        Me.PrintBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintBut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PrintBut.Image = CType(resources.GetObject("PrintBut.Image"), System.Drawing.Image)
        Me.PrintBut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PrintBut.Location = New System.Drawing.Point(693, 310)
        Me.PrintBut.Name = "PrintBut"
        Me.PrintBut.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.PrintBut.Size = New System.Drawing.Size(194, 81)
        Me.PrintBut.TabIndex = 155
        Me.PrintBut.Text = "   Print Selected"
        Me.PrintBut.UseVisualStyleBackColor = True
        '
        'viewBut
        '
        Me.viewBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SkyBlue
        Me.viewBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Azure
        Me.viewBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.viewBut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.viewBut.Image = CType(resources.GetObject("viewBut.Image"), System.Drawing.Image)
        Me.viewBut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.viewBut.Location = New System.Drawing.Point(693, 424)
        Me.viewBut.Name = "viewBut"
        Me.viewBut.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.viewBut.Size = New System.Drawing.Size(194, 81)
        Me.viewBut.TabIndex = 156
        Me.viewBut.Text = "View Order"
        Me.viewBut.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.GroupBox1.Controls.Add(Me.devdockCh)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.stockfileBox)
        Me.GroupBox1.Controls.Add(Me.KillCk)
        Me.GroupBox1.Controls.Add(Me.pntCk)
        Me.GroupBox1.Controls.Add(Me.OptCk3)
        Me.GroupBox1.Controls.Add(Me.OptCk2)
        Me.GroupBox1.Controls.Add(Me.OptCk1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.prefixBox)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(357, 230)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(308, 332)
        Me.GroupBox1.TabIndex = 157
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " OPTIONS "
        '
        'devdockCh
        '
        Me.devdockCh.AutoSize = True
        Me.devdockCh.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.devdockCh.Location = New System.Drawing.Point(22, 183)
        Me.devdockCh.Name = "devdockCh"
        Me.devdockCh.Size = New System.Drawing.Size(253, 22)
        Me.devdockCh.TabIndex = 12
        Me.devdockCh.Text = "Print Delivery Docket After Invoice "
        Me.devdockCh.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 269)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 18)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Stock File Name "
        '
        'stockfileBox
        '
        Me.stockfileBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.stockfileBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stockfileBox.Location = New System.Drawing.Point(144, 267)
        Me.stockfileBox.MaxLength = 8
        Me.stockfileBox.Name = "stockfileBox"
        Me.stockfileBox.Size = New System.Drawing.Size(148, 22)
        Me.stockfileBox.TabIndex = 10
        Me.stockfileBox.Tag = "Input Book Prefix"
        Me.stockfileBox.Text = "A"
        Me.stockfileBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'KillCk
        '
        Me.KillCk.AutoSize = True
        Me.KillCk.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KillCk.Location = New System.Drawing.Point(22, 239)
        Me.KillCk.Name = "KillCk"
        Me.KillCk.Size = New System.Drawing.Size(270, 22)
        Me.KillCk.TabIndex = 9
        Me.KillCk.Text = "Auto Delete Order After Invoice Made"
        Me.KillCk.UseVisualStyleBackColor = True
        '
        'pntCk
        '
        Me.pntCk.AutoSize = True
        Me.pntCk.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pntCk.Location = New System.Drawing.Point(22, 211)
        Me.pntCk.Name = "pntCk"
        Me.pntCk.Size = New System.Drawing.Size(258, 22)
        Me.pntCk.TabIndex = 8
        Me.pntCk.Text = "Auto Print Order After Invoice Made"
        Me.pntCk.UseVisualStyleBackColor = True
        '
        'OptCk3
        '
        Me.OptCk3.AutoSize = True
        Me.OptCk3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCk3.Location = New System.Drawing.Point(22, 98)
        Me.OptCk3.Name = "OptCk3"
        Me.OptCk3.Size = New System.Drawing.Size(128, 22)
        Me.OptCk3.TabIndex = 7
        Me.OptCk3.TabStop = True
        Me.OptCk3.Text = "Make as Quote"
        Me.OptCk3.UseVisualStyleBackColor = True
        '
        'OptCk2
        '
        Me.OptCk2.AutoSize = True
        Me.OptCk2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCk2.Location = New System.Drawing.Point(22, 60)
        Me.OptCk2.Name = "OptCk2"
        Me.OptCk2.Size = New System.Drawing.Size(148, 22)
        Me.OptCk2.TabIndex = 6
        Me.OptCk2.TabStop = True
        Me.OptCk2.Text = "Make as Job Card"
        Me.OptCk2.UseVisualStyleBackColor = True
        '
        'OptCk1
        '
        Me.OptCk1.AutoSize = True
        Me.OptCk1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCk1.Location = New System.Drawing.Point(22, 24)
        Me.OptCk1.Name = "OptCk1"
        Me.OptCk1.Size = New System.Drawing.Size(133, 22)
        Me.OptCk1.TabIndex = 5
        Me.OptCk1.TabStop = True
        Me.OptCk1.Text = "Make as Invoice"
        Me.OptCk1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 138)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Make in Invoice Book "
        '
        'prefixBox
        '
        Me.prefixBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.prefixBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prefixBox.Location = New System.Drawing.Point(173, 131)
        Me.prefixBox.MaxLength = 1
        Me.prefixBox.Name = "prefixBox"
        Me.prefixBox.Size = New System.Drawing.Size(31, 29)
        Me.prefixBox.TabIndex = 3
        Me.prefixBox.Tag = "Input Book Prefix"
        Me.prefixBox.Text = "A"
        Me.prefixBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'refreshBut
        '
        Me.refreshBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SkyBlue
        Me.refreshBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Azure
        Me.refreshBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.refreshBut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.refreshBut.Image = CType(resources.GetObject("refreshBut.Image"), System.Drawing.Image)
        Me.refreshBut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.refreshBut.Location = New System.Drawing.Point(357, 584)
        Me.refreshBut.Name = "refreshBut"
        Me.refreshBut.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.refreshBut.Size = New System.Drawing.Size(194, 81)
        Me.refreshBut.TabIndex = 158
        Me.refreshBut.Text = "  Refresh List"
        Me.refreshBut.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label3.Location = New System.Drawing.Point(448, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(171, 50)
        Me.Label3.TabIndex = 159
        Me.Label3.Text = "XML Files to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Invoice Module"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Location = New System.Drawing.Point(326, 59)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(151, 155)
        Me.PictureBox1.TabIndex = 160
        Me.PictureBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(801, 662)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 161
        Me.Label4.Text = "Version 24.00"
        '
        'C1BarCode1
        '
        Me.C1BarCode1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.C1BarCode1.BarHeight = 45
        Me.C1BarCode1.BarWide = 3
        Me.C1BarCode1.CodeType = CType(2, C1.Win.C1BarCode.CodeTypeEnum)
        Me.C1BarCode1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1BarCode1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.C1BarCode1.Location = New System.Drawing.Point(443, -12)
        Me.C1BarCode1.Name = "C1BarCode1"
        Me.C1BarCode1.ShowText = True
        Me.C1BarCode1.Size = New System.Drawing.Size(370, 48)
        Me.C1BarCode1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.C1BarCode1.TabIndex = 162
        Me.C1BarCode1.Text = "(400)(90)"
        Me.C1BarCode1.Visible = False
        '
        'mainform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.CornflowerBlue
        Me.ClientSize = New System.Drawing.Size(936, 692)
        Me.Controls.Add(Me.C1BarCode1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.refreshBut)
        Me.Controls.Add(Me.viewBut)
        Me.Controls.Add(Me.PrintBut)
        Me.Controls.Add(Me.DelBut)
        Me.Controls.Add(Me.selectBut)
        Me.Controls.Add(Me.loadnote)
        Me.Controls.Add(Me.makeBut)
        Me.Controls.Add(Me.biznamelabel)
        Me.Controls.Add(Me.FileListBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "mainform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mainForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' These WithEvents fields stay Nothing until InitializeComponent assigns them, and each
    ''' assignment is what wires any Handles clauses to the control.
    ''' </summary>
    Friend WithEvents FileListBox As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Friend WithEvents biznamelabel As System.Windows.Forms.Label
    Friend WithEvents makeBut As System.Windows.Forms.Button
    ''' <summary>
    ''' Starts hidden with a two-line wait message; when shown, it sits over the middle of the file
    ''' list.
    ''' </summary>
    Friend WithEvents loadnote As System.Windows.Forms.Label
    Friend WithEvents selectBut As System.Windows.Forms.Button
    Friend WithEvents DelBut As System.Windows.Forms.Button
    Friend WithEvents PrintBut As System.Windows.Forms.Button
    Friend WithEvents viewBut As System.Windows.Forms.Button
    Friend WithEvents PrintDoc1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' The control upper-cases input and limits it to one character, defaulting to "A".
    ''' </summary>
    Friend WithEvents prefixBox As System.Windows.Forms.TextBox
    Friend WithEvents OptCk3 As System.Windows.Forms.RadioButton
    Friend WithEvents OptCk2 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' The three radio buttons share GroupBox1, so checking one clears the others; none is set as
    ''' checked at start.
    ''' </summary>
    Friend WithEvents OptCk1 As System.Windows.Forms.RadioButton
    Friend WithEvents KillCk As System.Windows.Forms.CheckBox
    Friend WithEvents pntCk As System.Windows.Forms.CheckBox
    Friend WithEvents refreshBut As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Upper-cased, at most eight characters, defaulting to "A".
    ''' </summary>
    Friend WithEvents stockfileBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Hidden, and placed at y = -12, so the top 12 pixels of its 48-pixel height lie above the
    ''' form's client area.
    ''' </summary>
    Friend WithEvents C1BarCode1 As C1.Win.C1BarCode.C1BarCode
    Friend WithEvents devdockCh As System.Windows.Forms.CheckBox

End Class
