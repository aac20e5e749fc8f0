Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmdPredesignedlists = New System.Windows.Forms.Button()
        Me.cmdPredesignedanalyses = New System.Windows.Forms.Button()
        Me.cmdGenerateanalysis = New System.Windows.Forms.Button()
        Me.cmdDocdesign = New System.Windows.Forms.Button()
        Me.cmdDocPrinting = New System.Windows.Forms.Button()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cpp1 = New C1.Win.C1PrintPreview.C1PrintPreview()
        Me.grdAnalysis = New FlexCell.Grid()
        Me.grdStudents = New FlexCell.Grid()
        Me.grdHold = New FlexCell.Grid()
        Me.grdSummary = New FlexCell.Grid()
        Me.grdLitnum = New FlexCell.Grid()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lstLists = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lstYears = New System.Windows.Forms.ListBox()
        Me.optOrder1 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.optFormat1 = New System.Windows.Forms.RadioButton()
        Me.optFormat2 = New System.Windows.Forms.RadioButton()
        Me.optFormat4 = New System.Windows.Forms.RadioButton()
        Me.optFormat3 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.optDest1 = New System.Windows.Forms.RadioButton()
        Me.optDest2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.optApptments1 = New System.Windows.Forms.RadioButton()
        Me.optApptments2 = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.dtp3 = New System.Windows.Forms.DateTimePicker()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.dtp4 = New System.Windows.Forms.DateTimePicker()
        Me.cmdPrintLists = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lstAnalyses = New System.Windows.Forms.ListBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lstYears2 = New System.Windows.Forms.ListBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.optInterests = New System.Windows.Forms.RadioButton()
        Me.optSkills = New System.Windows.Forms.RadioButton()
        Me.optFavsubs = New System.Windows.Forms.RadioButton()
        Me.optBestsubs = New System.Windows.Forms.RadioButton()
        Me.optValues = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.dtp1 = New System.Windows.Forms.DateTimePicker()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.dtp2 = New System.Windows.Forms.DateTimePicker()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbUsers = New System.Windows.Forms.ComboBox()
        Me.optGender = New System.Windows.Forms.RadioButton()
        Me.optPurpose = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdPrintAnalyses = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.grdFields = New FlexCell.Grid()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.grdList = New FlexCell.Grid()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.grdUDLists = New FlexCell.Grid()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtListtitle = New System.Windows.Forms.TextBox()
        Me.cmdNewlist = New System.Windows.Forms.Button()
        Me.cmdDeletelist = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optPortrait = New System.Windows.Forms.RadioButton()
        Me.optLandscape = New System.Windows.Forms.RadioButton()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.optAllstudents = New System.Windows.Forms.RadioButton()
        Me.optBy_year = New System.Windows.Forms.RadioButton()
        Me.optBy_class = New System.Windows.Forms.RadioButton()
        Me.optBy_group = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lstClass = New System.Windows.Forms.ListBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.otAllinone = New System.Windows.Forms.RadioButton()
        Me.optSeparate = New System.Windows.Forms.RadioButton()
        Me.cmdGenerate = New System.Windows.Forms.Button()
        Me.cmd2csv = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.grdData = New FlexCell.Grid()
        Me.grdTables = New FlexCell.Grid()
        Me.rtbDoc = New System.Windows.Forms.RichTextBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.cmbFontname = New System.Windows.Forms.ComboBox()
        Me.cmbFontsize = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.grdDocs = New FlexCell.Grid()
        Me.cmdNewdoc = New System.Windows.Forms.Button()
        Me.cmdDeldoc = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.optPortrait2 = New System.Windows.Forms.RadioButton()
        Me.optLandscape2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.optStudent = New System.Windows.Forms.RadioButton()
        Me.optEmployer = New System.Windows.Forms.RadioButton()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.rtb2 = New System.Windows.Forms.RichTextBox()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lstDocs = New System.Windows.Forms.ListBox()
        Me.cmdProcPrint = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.lstStudents = New System.Windows.Forms.ListBox()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lstIDs = New System.Windows.Forms.ListBox()
        Me.lblWhichkid = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.optYearlevels = New System.Windows.Forms.RadioButton()
        Me.optByClass = New System.Windows.Forms.RadioButton()
        Me.optByGroup = New System.Windows.Forms.RadioButton()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lstPrintGroup = New System.Windows.Forms.ListBox()
        Me.optByYear = New System.Windows.Forms.GroupBox()
        Me.optFIDetails = New System.Windows.Forms.RadioButton()
        Me.optNZQADetails = New System.Windows.Forms.RadioButton()
        Me.optBoth = New System.Windows.Forms.RadioButton()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.optYearCurrent = New System.Windows.Forms.RadioButton()
        Me.optYearAll = New System.Windows.Forms.RadioButton()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.cpd1 = New C1.C1PrintDocument.C1PrintDocument()
        Me.c1pBtnFileOpen1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnFileSave1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnFilePrint1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnPageSetup1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnReflow1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnStop1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnDocInfo1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnSeparator1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnShowNavigationBar1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnSeparator2 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnMouseHand1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnMouseZoom1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnMouseZoomOut1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnMouseSelect1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnFindText1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnSeparator3 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnGoFirst1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnGoPrev1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnGoNext1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnGoLast1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnSeparator4 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnHistoryPrev1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnHistoryNext1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnSeparator5 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnZoomOut1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnZoomIn1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnSeparator6 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnViewActualSize1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnViewFullPage1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnViewPageWidth1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnViewTwoPages1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnViewFourPages1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnSeparator7 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.c1pBtnHelp1 = New C1.Win.C1PrintPreview.PreviewToolBarButton()
        Me.sfg1 = New System.Windows.Forms.SaveFileDialog()
        Me.cdl1 = New System.Windows.Forms.ColorDialog()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.optOrder1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.optByYear.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Size = New System.Drawing.Size(1000, 640)
        Me.SplitContainer1.SplitterDistance = 136
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel6)
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Controls.Add(Me.cmdPredesignedlists)
        Me.Panel1.Controls.Add(Me.cmdPredesignedanalyses)
        Me.Panel1.Controls.Add(Me.cmdGenerateanalysis)
        Me.Panel1.Controls.Add(Me.cmdDocdesign)
        Me.Panel1.Controls.Add(Me.cmdDocPrinting)
        Me.Panel1.Controls.Add(Me.cmdExport)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Size = New System.Drawing.Size(136, 100)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.TabIndex = 1
        Me.Panel2.Name = "Panel2"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.Name = "PictureBox1"
        '
        'cmdPredesignedlists
        '
        Me.cmdPredesignedlists.Location = New System.Drawing.Point(6, 10)
        Me.cmdPredesignedlists.Size = New System.Drawing.Size(118, 40)
        Me.cmdPredesignedlists.Text = "Lists"
        Me.cmdPredesignedlists.UseVisualStyleBackColor = True
        Me.cmdPredesignedlists.TabIndex = 0
        Me.cmdPredesignedlists.Name = "cmdPredesignedlists"
        '
        'cmdPredesignedanalyses
        '
        Me.cmdPredesignedanalyses.Location = New System.Drawing.Point(6, 56)
        Me.cmdPredesignedanalyses.Size = New System.Drawing.Size(118, 40)
        Me.cmdPredesignedanalyses.Text = "Analyses"
        Me.cmdPredesignedanalyses.UseVisualStyleBackColor = True
        Me.cmdPredesignedanalyses.TabIndex = 1
        Me.cmdPredesignedanalyses.Name = "cmdPredesignedanalyses"
        '
        'cmdGenerateanalysis
        '
        Me.cmdGenerateanalysis.Location = New System.Drawing.Point(6, 102)
        Me.cmdGenerateanalysis.Size = New System.Drawing.Size(118, 40)
        Me.cmdGenerateanalysis.Text = "User designed lists"
        Me.cmdGenerateanalysis.UseVisualStyleBackColor = True
        Me.cmdGenerateanalysis.TabIndex = 2
        Me.cmdGenerateanalysis.Name = "cmdGenerateanalysis"
        '
        'cmdDocdesign
        '
        Me.cmdDocdesign.Location = New System.Drawing.Point(6, 148)
        Me.cmdDocdesign.Size = New System.Drawing.Size(118, 40)
        Me.cmdDocdesign.Text = "Document design"
        Me.cmdDocdesign.UseVisualStyleBackColor = True
        Me.cmdDocdesign.TabIndex = 3
        Me.cmdDocdesign.Name = "cmdDocdesign"
        '
        'cmdDocPrinting
        '
        Me.cmdDocPrinting.Location = New System.Drawing.Point(6, 194)
        Me.cmdDocPrinting.Size = New System.Drawing.Size(118, 40)
        Me.cmdDocPrinting.Text = "Document printing"
        Me.cmdDocPrinting.UseVisualStyleBackColor = True
        Me.cmdDocPrinting.TabIndex = 4
        Me.cmdDocPrinting.Name = "cmdDocPrinting"
        '
        'cmdExport
        '
        Me.cmdExport.Location = New System.Drawing.Point(6, 240)
        Me.cmdExport.Size = New System.Drawing.Size(118, 40)
        Me.cmdExport.Text = "Export details"
        Me.cmdExport.UseVisualStyleBackColor = True
        Me.cmdExport.TabIndex = 5
        Me.cmdExport.Name = "cmdExport"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 286)
        Me.Button1.Size = New System.Drawing.Size(124, 40)
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        Me.Button1.TabIndex = 6
        Me.Button1.Name = "Button1"
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage11)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.Name = "TabControl1"
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Size = New System.Drawing.Size(850, 23)
        Me.Panel6.Controls.Add(Me.Label1)
        Me.Panel6.TabIndex = 1
        Me.Panel6.Name = "Panel6"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Text = "Reports"
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.TabIndex = 0
        Me.Label1.Name = "Label1"
        '
        'TabPage1
        '
        Me.TabPage1.Text = "Start"
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.TabPage1.Controls.Add(Me.Panel4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        '
        'TabPage2
        '
        Me.TabPage2.Text = "Preview"
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        '
        'TabPage3
        '
        Me.TabPage3.Text = "Workings"
        Me.TabPage3.UseVisualStyleBackColor = True
        Me.TabPage3.Controls.Add(Me.grdAnalysis)
        Me.TabPage3.Controls.Add(Me.grdStudents)
        Me.TabPage3.Controls.Add(Me.grdHold)
        Me.TabPage3.Controls.Add(Me.grdSummary)
        Me.TabPage3.Controls.Add(Me.grdLitnum)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        '
        'TabPage4
        '
        Me.TabPage4.Text = "Lists"
        Me.TabPage4.UseVisualStyleBackColor = True
        Me.TabPage4.Controls.Add(Me.Panel7)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        '
        'TabPage5
        '
        Me.TabPage5.Text = "Analyses"
        Me.TabPage5.UseVisualStyleBackColor = True
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.lstAnalyses)
        Me.TabPage5.Controls.Add(Me.Label37)
        Me.TabPage5.Controls.Add(Me.Label22)
        Me.TabPage5.Controls.Add(Me.lstYears2)
        Me.TabPage5.Controls.Add(Me.GroupBox6)
        Me.TabPage5.Controls.Add(Me.GroupBox5)
        Me.TabPage5.Controls.Add(Me.cmdPrintAnalyses)
        Me.TabPage5.Controls.Add(Me.Button3)
        Me.TabPage5.Controls.Add(Me.Button2)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        '
        'TabPage8
        '
        Me.TabPage8.Text = "User designed lists"
        Me.TabPage8.UseVisualStyleBackColor = True
        Me.TabPage8.Controls.Add(Me.Panel8)
        Me.TabPage8.Controls.Add(Me.Panel9)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        '
        'TabPage6
        '
        Me.TabPage6.Text = "Document design"
        Me.TabPage6.UseVisualStyleBackColor = True
        Me.TabPage6.Controls.Add(Me.SplitContainer2)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        '
        'TabPage7
        '
        Me.TabPage7.Text = "Document printing"
        Me.TabPage7.UseVisualStyleBackColor = True
        Me.TabPage7.Controls.Add(Me.Panel15)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        '
        'TabPage11
        '
        Me.TabPage11.Text = "Export"
        Me.TabPage11.UseVisualStyleBackColor = True
        Me.TabPage11.Controls.Add(Me.Label26)
        Me.TabPage11.Controls.Add(Me.GroupBox9)
        Me.TabPage11.Controls.Add(Me.Label32)
        Me.TabPage11.Controls.Add(Me.lstPrintGroup)
        Me.TabPage11.Controls.Add(Me.optByYear)
        Me.TabPage11.Controls.Add(Me.GroupBox10)
        Me.TabPage11.Controls.Add(Me.Label29)
        Me.TabPage11.Controls.Add(Me.Label36)
        Me.TabPage11.Controls.Add(Me.Button7)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.TabIndex = 0
        Me.Panel4.Name = "Panel4"
        '
        'Panel5
        '
        Me.Panel5.Location = New System.Drawing.Point(20, 20)
        Me.Panel5.Size = New System.Drawing.Size(640, 200)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.TabIndex = 0
        Me.Panel5.Name = "Panel5"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Size = New System.Drawing.Size(600, 17)
        Me.Label2.Text = "Reports"
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold)
        Me.Label2.Size = New System.Drawing.Size(600, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 40)
        Me.Label3.Size = New System.Drawing.Size(600, 17)
        Me.Label3.Text = "Choose a kind of report with the buttons at the left."
        Me.Label3.TabIndex = 1
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 70)
        Me.Label4.Size = New System.Drawing.Size(600, 17)
        Me.Label4.Text = "Each report is shown on the Preview page, from which it can be printed."
        Me.Label4.TabIndex = 2
        Me.Label4.Name = "Label4"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Controls.Add(Me.cpp1)
        Me.Panel3.TabIndex = 0
        Me.Panel3.Name = "Panel3"
        '
        'cpp1
        '
        Me.cpp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cpp1.Document = Me.cpd1
        Me.cpp1.TabIndex = 0
        Me.cpp1.Name = "cpp1"
        '
        'grdAnalysis
        '
        Me.grdAnalysis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdAnalysis.TabIndex = 0
        Me.grdAnalysis.Name = "grdAnalysis"
        '
        'grdStudents
        '
        Me.grdStudents.Location = New System.Drawing.Point(0, 0)
        Me.grdStudents.Size = New System.Drawing.Size(300, 150)
        Me.grdStudents.Visible = False
        Me.grdStudents.TabIndex = 1
        Me.grdStudents.Name = "grdStudents"
        '
        'grdHold
        '
        Me.grdHold.Location = New System.Drawing.Point(0, 0)
        Me.grdHold.Size = New System.Drawing.Size(300, 150)
        Me.grdHold.Visible = False
        Me.grdHold.TabIndex = 2
        Me.grdHold.Name = "grdHold"
        '
        'grdSummary
        '
        Me.grdSummary.Location = New System.Drawing.Point(0, 0)
        Me.grdSummary.Size = New System.Drawing.Size(300, 150)
        Me.grdSummary.Visible = False
        Me.grdSummary.TabIndex = 3
        Me.grdSummary.Name = "grdSummary"
        '
        'grdLitnum
        '
        Me.grdLitnum.Location = New System.Drawing.Point(0, 0)
        Me.grdLitnum.Size = New System.Drawing.Size(300, 150)
        Me.grdLitnum.Visible = False
        Me.grdLitnum.TabIndex = 4
        Me.grdLitnum.Name = "grdLitnum"
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Controls.Add(Me.Label7)
        Me.Panel7.Controls.Add(Me.lstLists)
        Me.Panel7.Controls.Add(Me.Label5)
        Me.Panel7.Controls.Add(Me.lstYears)
        Me.Panel7.Controls.Add(Me.optOrder1)
        Me.Panel7.Controls.Add(Me.GroupBox3)
        Me.Panel7.Controls.Add(Me.GroupBox4)
        Me.Panel7.Controls.Add(Me.Label16)
        Me.Panel7.Controls.Add(Me.dtp3)
        Me.Panel7.Controls.Add(Me.Label17)
        Me.Panel7.Controls.Add(Me.dtp4)
        Me.Panel7.Controls.Add(Me.cmdPrintLists)
        Me.Panel7.TabIndex = 0
        Me.Panel7.Name = "Panel7"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(20, 15)
        Me.Label7.Size = New System.Drawing.Size(300, 17)
        Me.Label7.Text = "Lists"
        Me.Label7.TabIndex = 0
        Me.Label7.Name = "Label7"
        '
        'lstLists
        '
        Me.lstLists.Location = New System.Drawing.Point(20, 35)
        Me.lstLists.Size = New System.Drawing.Size(300, 80)
        Me.lstLists.TabIndex = 1
        Me.lstLists.Name = "lstLists"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(20, 130)
        Me.Label5.Size = New System.Drawing.Size(140, 17)
        Me.Label5.Text = "Years"
        Me.Label5.TabIndex = 2
        Me.Label5.Name = "Label5"
        '
        'lstYears
        '
        Me.lstYears.Location = New System.Drawing.Point(20, 150)
        Me.lstYears.Size = New System.Drawing.Size(140, 150)
        Me.lstYears.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstYears.FormattingEnabled = True
        Me.lstYears.Items.AddRange(New Object() {"Year 7", "Year 8", "Year 9", "Year 10", "Year 11", "Year 12", "Year 13", "Year 14"})
        Me.lstYears.TabIndex = 3
        Me.lstYears.Name = "lstYears"
        '
        'optOrder1
        '
        Me.optOrder1.Location = New System.Drawing.Point(180, 130)
        Me.optOrder1.Size = New System.Drawing.Size(150, 120)
        Me.optOrder1.Controls.Add(Me.Label6)
        Me.optOrder1.Controls.Add(Me.optFormat1)
        Me.optOrder1.Controls.Add(Me.optFormat2)
        Me.optOrder1.Controls.Add(Me.optFormat4)
        Me.optOrder1.Controls.Add(Me.optFormat3)
        Me.optOrder1.TabIndex = 4
        Me.optOrder1.Name = "optOrder1"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Size = New System.Drawing.Size(150, 17)
        Me.Label6.Text = "Arrange"
        Me.Label6.TabIndex = 0
        Me.Label6.Name = "Label6"
        '
        'optFormat1
        '
        Me.optFormat1.Location = New System.Drawing.Point(0, 20)
        Me.optFormat1.Size = New System.Drawing.Size(150, 22)
        Me.optFormat1.Text = "By class"
        Me.optFormat1.UseVisualStyleBackColor = True
        Me.optFormat1.Checked = True
        Me.optFormat1.TabStop = True
        Me.optFormat1.TabIndex = 1
        Me.optFormat1.Name = "optFormat1"
        '
        'optFormat2
        '
        Me.optFormat2.Location = New System.Drawing.Point(0, 44)
        Me.optFormat2.Size = New System.Drawing.Size(150, 22)
        Me.optFormat2.Text = "By year"
        Me.optFormat2.UseVisualStyleBackColor = True
        Me.optFormat2.TabIndex = 2
        Me.optFormat2.Name = "optFormat2"
        '
        'optFormat4
        '
        Me.optFormat4.Location = New System.Drawing.Point(0, 68)
        Me.optFormat4.Size = New System.Drawing.Size(150, 22)
        Me.optFormat4.Text = "By group"
        Me.optFormat4.UseVisualStyleBackColor = True
        Me.optFormat4.TabIndex = 3
        Me.optFormat4.Name = "optFormat4"
        '
        'optFormat3
        '
        Me.optFormat3.Location = New System.Drawing.Point(0, 92)
        Me.optFormat3.Size = New System.Drawing.Size(150, 22)
        Me.optFormat3.Text = "All together"
        Me.optFormat3.UseVisualStyleBackColor = True
        Me.optFormat3.TabIndex = 4
        Me.optFormat3.Name = "optFormat3"
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(350, 130)
        Me.GroupBox3.Size = New System.Drawing.Size(200, 75)
        Me.GroupBox3.Text = "Destinations"
        Me.GroupBox3.Controls.Add(Me.optDest1)
        Me.GroupBox3.Controls.Add(Me.optDest2)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.Name = "GroupBox3"
        '
        'optDest1
        '
        Me.optDest1.Location = New System.Drawing.Point(10, 20)
        Me.optDest1.Size = New System.Drawing.Size(180, 22)
        Me.optDest1.Text = "This year's"
        Me.optDest1.UseVisualStyleBackColor = True
        Me.optDest1.Checked = True
        Me.optDest1.TabStop = True
        Me.optDest1.TabIndex = 0
        Me.optDest1.Name = "optDest1"
        '
        'optDest2
        '
        Me.optDest2.Location = New System.Drawing.Point(10, 45)
        Me.optDest2.Size = New System.Drawing.Size(180, 22)
        Me.optDest2.Text = "Final"
        Me.optDest2.UseVisualStyleBackColor = True
        Me.optDest2.TabIndex = 1
        Me.optDest2.Name = "optDest2"
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(350, 215)
        Me.GroupBox4.Size = New System.Drawing.Size(200, 75)
        Me.GroupBox4.Text = "Appointments in order of"
        Me.GroupBox4.Controls.Add(Me.optApptments1)
        Me.GroupBox4.Controls.Add(Me.optApptments2)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.Name = "GroupBox4"
        '
        'optApptments1
        '
        Me.optApptments1.Location = New System.Drawing.Point(10, 20)
        Me.optApptments1.Size = New System.Drawing.Size(180, 22)
        Me.optApptments1.Text = "Staff"
        Me.optApptments1.UseVisualStyleBackColor = True
        Me.optApptments1.Checked = True
        Me.optApptments1.TabStop = True
        Me.optApptments1.TabIndex = 0
        Me.optApptments1.Name = "optApptments1"
        '
        'optApptments2
        '
        Me.optApptments2.Location = New System.Drawing.Point(10, 45)
        Me.optApptments2.Size = New System.Drawing.Size(180, 22)
        Me.optApptments2.Text = "Student"
        Me.optApptments2.UseVisualStyleBackColor = True
        Me.optApptments2.TabIndex = 1
        Me.optApptments2.Name = "optApptments2"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(350, 305)
        Me.Label16.Size = New System.Drawing.Size(45, 17)
        Me.Label16.Text = "From"
        Me.Label16.TabIndex = 7
        Me.Label16.Name = "Label16"
        '
        'dtp3
        '
        Me.dtp3.Location = New System.Drawing.Point(400, 302)
        Me.dtp3.Size = New System.Drawing.Size(150, 20)
        Me.dtp3.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtp3.TabIndex = 8
        Me.dtp3.Name = "dtp3"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(350, 335)
        Me.Label17.Size = New System.Drawing.Size(45, 17)
        Me.Label17.Text = "To"
        Me.Label17.TabIndex = 9
        Me.Label17.Name = "Label17"
        '
        'dtp4
        '
        Me.dtp4.Location = New System.Drawing.Point(400, 332)
        Me.dtp4.Size = New System.Drawing.Size(150, 20)
        Me.dtp4.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtp4.TabIndex = 10
        Me.dtp4.Name = "dtp4"
        '
        'cmdPrintLists
        '
        Me.cmdPrintLists.Location = New System.Drawing.Point(20, 320)
        Me.cmdPrintLists.Size = New System.Drawing.Size(140, 35)
        Me.cmdPrintLists.Text = "Print list"
        Me.cmdPrintLists.UseVisualStyleBackColor = True
        Me.cmdPrintLists.TabIndex = 11
        Me.cmdPrintLists.Name = "cmdPrintLists"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(26, 10)
        Me.Label21.Size = New System.Drawing.Size(260, 17)
        Me.Label21.Text = "Analyses"
        Me.Label21.TabIndex = 0
        Me.Label21.Name = "Label21"
        '
        'lstAnalyses
        '
        Me.lstAnalyses.Location = New System.Drawing.Point(26, 30)
        Me.lstAnalyses.Size = New System.Drawing.Size(260, 70)
        Me.lstAnalyses.TabIndex = 1
        Me.lstAnalyses.Name = "lstAnalyses"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(26, 110)
        Me.Label37.Size = New System.Drawing.Size(270, 17)
        Me.Label37.Text = "Students: choose the years and what to analyse."
        Me.Label37.TabIndex = 2
        Me.Label37.Name = "Label37"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(310, 10)
        Me.Label22.Size = New System.Drawing.Size(120, 17)
        Me.Label22.Text = "Years"
        Me.Label22.TabIndex = 3
        Me.Label22.Name = "Label22"
        '
        'lstYears2
        '
        Me.lstYears2.Location = New System.Drawing.Point(310, 30)
        Me.lstYears2.Size = New System.Drawing.Size(120, 160)
        Me.lstYears2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstYears2.FormattingEnabled = True
        Me.lstYears2.Items.AddRange(New Object() {"Year 7", "Year 8", "Year 9", "Year 10", "Year 11", "Year 12", "Year 13", "Year 14"})
        Me.lstYears2.TabIndex = 4
        Me.lstYears2.Name = "lstYears2"
        '
        'GroupBox6
        '
        Me.GroupBox6.Location = New System.Drawing.Point(450, 10)
        Me.GroupBox6.Size = New System.Drawing.Size(190, 160)
        Me.GroupBox6.Text = "Analyse"
        Me.GroupBox6.Controls.Add(Me.optInterests)
        Me.GroupBox6.Controls.Add(Me.optSkills)
        Me.GroupBox6.Controls.Add(Me.optFavsubs)
        Me.GroupBox6.Controls.Add(Me.optBestsubs)
        Me.GroupBox6.Controls.Add(Me.optValues)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.Name = "GroupBox6"
        '
        'optInterests
        '
        Me.optInterests.Location = New System.Drawing.Point(10, 20)
        Me.optInterests.Size = New System.Drawing.Size(170, 22)
        Me.optInterests.Text = "Interests"
        Me.optInterests.UseVisualStyleBackColor = True
        Me.optInterests.Checked = True
        Me.optInterests.TabStop = True
        Me.optInterests.TabIndex = 0
        Me.optInterests.Name = "optInterests"
        '
        'optSkills
        '
        Me.optSkills.Location = New System.Drawing.Point(10, 45)
        Me.optSkills.Size = New System.Drawing.Size(170, 22)
        Me.optSkills.Text = "Skills"
        Me.optSkills.UseVisualStyleBackColor = True
        Me.optSkills.TabIndex = 1
        Me.optSkills.Name = "optSkills"
        '
        'optFavsubs
        '
        Me.optFavsubs.Location = New System.Drawing.Point(10, 70)
        Me.optFavsubs.Size = New System.Drawing.Size(170, 22)
        Me.optFavsubs.Text = "Favourite subjects"
        Me.optFavsubs.UseVisualStyleBackColor = True
        Me.optFavsubs.TabIndex = 2
        Me.optFavsubs.Name = "optFavsubs"
        '
        'optBestsubs
        '
        Me.optBestsubs.Location = New System.Drawing.Point(10, 95)
        Me.optBestsubs.Size = New System.Drawing.Size(170, 22)
        Me.optBestsubs.Text = "Best subjects"
        Me.optBestsubs.UseVisualStyleBackColor = True
        Me.optBestsubs.TabIndex = 3
        Me.optBestsubs.Name = "optBestsubs"
        '
        'optValues
        '
        Me.optValues.Location = New System.Drawing.Point(10, 120)
        Me.optValues.Size = New System.Drawing.Size(170, 22)
        Me.optValues.Text = "Values"
        Me.optValues.UseVisualStyleBackColor = True
        Me.optValues.TabIndex = 4
        Me.optValues.Name = "optValues"
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(26, 200)
        Me.GroupBox5.Size = New System.Drawing.Size(480, 150)
        Me.GroupBox5.Text = "Appointments"
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.dtp1)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.dtp2)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.cmbUsers)
        Me.GroupBox5.Controls.Add(Me.optGender)
        Me.GroupBox5.Controls.Add(Me.optPurpose)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.Name = "GroupBox5"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 25)
        Me.Label18.Size = New System.Drawing.Size(55, 17)
        Me.Label18.Text = "From"
        Me.Label18.TabIndex = 0
        Me.Label18.Name = "Label18"
        '
        'dtp1
        '
        Me.dtp1.Location = New System.Drawing.Point(70, 22)
        Me.dtp1.Size = New System.Drawing.Size(150, 20)
        Me.dtp1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtp1.TabIndex = 1
        Me.dtp1.Name = "dtp1"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(10, 55)
        Me.Label19.Size = New System.Drawing.Size(55, 17)
        Me.Label19.Text = "To"
        Me.Label19.TabIndex = 2
        Me.Label19.Name = "Label19"
        '
        'dtp2
        '
        Me.dtp2.Location = New System.Drawing.Point(70, 52)
        Me.dtp2.Size = New System.Drawing.Size(150, 20)
        Me.dtp2.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtp2.TabIndex = 3
        Me.dtp2.Name = "dtp2"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(10, 85)
        Me.Label20.Size = New System.Drawing.Size(55, 17)
        Me.Label20.Text = "Advisor"
        Me.Label20.TabIndex = 4
        Me.Label20.Name = "Label20"
        '
        'cmbUsers
        '
        Me.cmbUsers.Location = New System.Drawing.Point(70, 82)
        Me.cmbUsers.Size = New System.Drawing.Size(200, 21)
        Me.cmbUsers.TabIndex = 5
        Me.cmbUsers.Name = "cmbUsers"
        '
        'optGender
        '
        Me.optGender.Location = New System.Drawing.Point(290, 22)
        Me.optGender.Size = New System.Drawing.Size(180, 22)
        Me.optGender.Text = "By gender / ethnicity"
        Me.optGender.UseVisualStyleBackColor = True
        Me.optGender.Checked = True
        Me.optGender.TabStop = True
        Me.optGender.TabIndex = 6
        Me.optGender.Name = "optGender"
        '
        'optPurpose
        '
        Me.optPurpose.Location = New System.Drawing.Point(290, 47)
        Me.optPurpose.Size = New System.Drawing.Size(180, 22)
        Me.optPurpose.Text = "By purpose"
        Me.optPurpose.UseVisualStyleBackColor = True
        Me.optPurpose.TabIndex = 7
        Me.optPurpose.Name = "optPurpose"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 115)
        Me.Label8.Size = New System.Drawing.Size(460, 17)
        Me.Label8.Text = "Appointments between the two dates (both included)."
        Me.Label8.TabIndex = 8
        Me.Label8.Name = "Label8"
        '
        'cmdPrintAnalyses
        '
        Me.cmdPrintAnalyses.Location = New System.Drawing.Point(26, 365)
        Me.cmdPrintAnalyses.Size = New System.Drawing.Size(140, 35)
        Me.cmdPrintAnalyses.Text = "Print analysis"
        Me.cmdPrintAnalyses.UseVisualStyleBackColor = True
        Me.cmdPrintAnalyses.TabIndex = 7
        Me.cmdPrintAnalyses.Name = "cmdPrintAnalyses"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(180, 365)
        Me.Button3.Size = New System.Drawing.Size(140, 35)
        Me.Button3.Text = "Clear analysis grid"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.TabIndex = 8
        Me.Button3.Name = "Button3"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(340, 365)
        Me.Button2.Size = New System.Drawing.Size(140, 35)
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        Me.Button2.TabIndex = 9
        Me.Button2.Name = "Button2"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Controls.Add(Me.Label9)
        Me.Panel8.Controls.Add(Me.grdFields)
        Me.Panel8.Controls.Add(Me.Label10)
        Me.Panel8.Controls.Add(Me.grdList)
        Me.Panel8.Controls.Add(Me.Label11)
        Me.Panel8.Controls.Add(Me.grdUDLists)
        Me.Panel8.Controls.Add(Me.Label12)
        Me.Panel8.TabIndex = 0
        Me.Panel8.Name = "Panel8"
        '
        'Panel9
        '
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel9.Size = New System.Drawing.Size(300, 500)
        Me.Panel9.Controls.Add(Me.GroupBox1)
        Me.Panel9.Controls.Add(Me.GroupBox2)
        Me.Panel9.Controls.Add(Me.GroupBox11)
        Me.Panel9.Controls.Add(Me.GroupBox12)
        Me.Panel9.Controls.Add(Me.cmdGenerate)
        Me.Panel9.Controls.Add(Me.cmd2csv)
        Me.Panel9.Controls.Add(Me.Label15)
        Me.Panel9.TabIndex = 1
        Me.Panel9.Name = "Panel9"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(5, 5)
        Me.Label9.Size = New System.Drawing.Size(250, 17)
        Me.Label9.Text = "Fields"
        Me.Label9.TabIndex = 0
        Me.Label9.Name = "Label9"
        '
        'grdFields
        '
        Me.grdFields.Location = New System.Drawing.Point(5, 25)
        Me.grdFields.Size = New System.Drawing.Size(250, 260)
        Me.grdFields.TabIndex = 1
        Me.grdFields.Name = "grdFields"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(265, 5)
        Me.Label10.Size = New System.Drawing.Size(250, 17)
        Me.Label10.Text = "Columns of the list"
        Me.Label10.TabIndex = 2
        Me.Label10.Name = "Label10"
        '
        'grdList
        '
        Me.grdList.Location = New System.Drawing.Point(265, 25)
        Me.grdList.Size = New System.Drawing.Size(200, 160)
        Me.grdList.TabIndex = 3
        Me.grdList.Name = "grdList"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(5, 295)
        Me.Label11.Size = New System.Drawing.Size(250, 17)
        Me.Label11.Text = "Saved lists"
        Me.Label11.TabIndex = 4
        Me.Label11.Name = "Label11"
        '
        'grdUDLists
        '
        Me.grdUDLists.Location = New System.Drawing.Point(5, 315)
        Me.grdUDLists.Size = New System.Drawing.Size(250, 150)
        Me.grdUDLists.TabIndex = 5
        Me.grdUDLists.Name = "grdUDLists"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(265, 195)
        Me.Label12.Size = New System.Drawing.Size(200, 17)
        Me.Label12.Text = ""
        Me.Label12.TabIndex = 6
        Me.Label12.Name = "Label12"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(290, 90)
        Me.GroupBox1.Text = "List"
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.txtListtitle)
        Me.GroupBox1.Controls.Add(Me.cmdNewlist)
        Me.GroupBox1.Controls.Add(Me.cmdDeletelist)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Name = "GroupBox1"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(10, 23)
        Me.Label13.Size = New System.Drawing.Size(45, 17)
        Me.Label13.Text = "Title"
        Me.Label13.TabIndex = 0
        Me.Label13.Name = "Label13"
        '
        'txtListtitle
        '
        Me.txtListtitle.Location = New System.Drawing.Point(60, 20)
        Me.txtListtitle.Size = New System.Drawing.Size(220, 20)
        Me.txtListtitle.TabIndex = 1
        Me.txtListtitle.Name = "txtListtitle"
        '
        'cmdNewlist
        '
        Me.cmdNewlist.Location = New System.Drawing.Point(10, 50)
        Me.cmdNewlist.Size = New System.Drawing.Size(100, 28)
        Me.cmdNewlist.Text = "New list"
        Me.cmdNewlist.UseVisualStyleBackColor = True
        Me.cmdNewlist.TabIndex = 2
        Me.cmdNewlist.Name = "cmdNewlist"
        '
        'cmdDeletelist
        '
        Me.cmdDeletelist.Location = New System.Drawing.Point(120, 50)
        Me.cmdDeletelist.Size = New System.Drawing.Size(100, 28)
        Me.cmdDeletelist.Text = "Delete list"
        Me.cmdDeletelist.UseVisualStyleBackColor = True
        Me.cmdDeletelist.TabIndex = 3
        Me.cmdDeletelist.Name = "cmdDeletelist"
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(5, 100)
        Me.GroupBox2.Size = New System.Drawing.Size(290, 50)
        Me.GroupBox2.Text = "Orientation"
        Me.GroupBox2.Controls.Add(Me.optPortrait)
        Me.GroupBox2.Controls.Add(Me.optLandscape)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Name = "GroupBox2"
        '
        'optPortrait
        '
        Me.optPortrait.Location = New System.Drawing.Point(10, 20)
        Me.optPortrait.Size = New System.Drawing.Size(110, 22)
        Me.optPortrait.Text = "Portrait"
        Me.optPortrait.UseVisualStyleBackColor = True
        Me.optPortrait.Checked = True
        Me.optPortrait.TabStop = True
        Me.optPortrait.TabIndex = 0
        Me.optPortrait.Name = "optPortrait"
        '
        'optLandscape
        '
        Me.optLandscape.Location = New System.Drawing.Point(130, 20)
        Me.optLandscape.Size = New System.Drawing.Size(110, 22)
        Me.optLandscape.Text = "Landscape"
        Me.optLandscape.UseVisualStyleBackColor = True
        Me.optLandscape.TabIndex = 1
        Me.optLandscape.Name = "optLandscape"
        '
        'GroupBox11
        '
        Me.GroupBox11.Location = New System.Drawing.Point(5, 155)
        Me.GroupBox11.Size = New System.Drawing.Size(290, 200)
        Me.GroupBox11.Text = "Students"
        Me.GroupBox11.Controls.Add(Me.optAllstudents)
        Me.GroupBox11.Controls.Add(Me.optBy_year)
        Me.GroupBox11.Controls.Add(Me.optBy_class)
        Me.GroupBox11.Controls.Add(Me.optBy_group)
        Me.GroupBox11.Controls.Add(Me.Label14)
        Me.GroupBox11.Controls.Add(Me.lstClass)
        Me.GroupBox11.TabIndex = 2
        Me.GroupBox11.Name = "GroupBox11"
        '
        'optAllstudents
        '
        Me.optAllstudents.Location = New System.Drawing.Point(10, 20)
        Me.optAllstudents.Size = New System.Drawing.Size(120, 22)
        Me.optAllstudents.Text = "All students"
        Me.optAllstudents.UseVisualStyleBackColor = True
        Me.optAllstudents.Checked = True
        Me.optAllstudents.TabStop = True
        Me.optAllstudents.TabIndex = 0
        Me.optAllstudents.Name = "optAllstudents"
        '
        'optBy_year
        '
        Me.optBy_year.Location = New System.Drawing.Point(10, 44)
        Me.optBy_year.Size = New System.Drawing.Size(120, 22)
        Me.optBy_year.Text = "By year"
        Me.optBy_year.UseVisualStyleBackColor = True
        Me.optBy_year.TabIndex = 1
        Me.optBy_year.Name = "optBy_year"
        '
        'optBy_class
        '
        Me.optBy_class.Location = New System.Drawing.Point(10, 68)
        Me.optBy_class.Size = New System.Drawing.Size(120, 22)
        Me.optBy_class.Text = "By class"
        Me.optBy_class.UseVisualStyleBackColor = True
        Me.optBy_class.TabIndex = 2
        Me.optBy_class.Name = "optBy_class"
        '
        'optBy_group
        '
        Me.optBy_group.Location = New System.Drawing.Point(10, 92)
        Me.optBy_group.Size = New System.Drawing.Size(120, 22)
        Me.optBy_group.Text = "By group"
        Me.optBy_group.UseVisualStyleBackColor = True
        Me.optBy_group.TabIndex = 3
        Me.optBy_group.Name = "optBy_group"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(140, 20)
        Me.Label14.Size = New System.Drawing.Size(140, 17)
        Me.Label14.Text = "Choose"
        Me.Label14.TabIndex = 4
        Me.Label14.Name = "Label14"
        '
        'lstClass
        '
        Me.lstClass.Location = New System.Drawing.Point(140, 40)
        Me.lstClass.Size = New System.Drawing.Size(140, 150)
        Me.lstClass.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstClass.TabIndex = 5
        Me.lstClass.Name = "lstClass"
        '
        'GroupBox12
        '
        Me.GroupBox12.Location = New System.Drawing.Point(5, 360)
        Me.GroupBox12.Size = New System.Drawing.Size(290, 50)
        Me.GroupBox12.Text = "Pages"
        Me.GroupBox12.Controls.Add(Me.otAllinone)
        Me.GroupBox12.Controls.Add(Me.optSeparate)
        Me.GroupBox12.TabIndex = 3
        Me.GroupBox12.Name = "GroupBox12"
        '
        'otAllinone
        '
        Me.otAllinone.Location = New System.Drawing.Point(10, 20)
        Me.otAllinone.Size = New System.Drawing.Size(110, 22)
        Me.otAllinone.Text = "All in one"
        Me.otAllinone.UseVisualStyleBackColor = True
        Me.otAllinone.Checked = True
        Me.otAllinone.TabStop = True
        Me.otAllinone.TabIndex = 0
        Me.otAllinone.Name = "otAllinone"
        '
        'optSeparate
        '
        Me.optSeparate.Location = New System.Drawing.Point(130, 20)
        Me.optSeparate.Size = New System.Drawing.Size(150, 22)
        Me.optSeparate.Text = "Separate pages"
        Me.optSeparate.UseVisualStyleBackColor = True
        Me.optSeparate.TabIndex = 1
        Me.optSeparate.Name = "optSeparate"
        '
        'cmdGenerate
        '
        Me.cmdGenerate.Location = New System.Drawing.Point(5, 420)
        Me.cmdGenerate.Size = New System.Drawing.Size(140, 35)
        Me.cmdGenerate.Text = "Print list"
        Me.cmdGenerate.UseVisualStyleBackColor = True
        Me.cmdGenerate.TabIndex = 4
        Me.cmdGenerate.Name = "cmdGenerate"
        '
        'cmd2csv
        '
        Me.cmd2csv.Location = New System.Drawing.Point(150, 420)
        Me.cmd2csv.Size = New System.Drawing.Size(140, 35)
        Me.cmd2csv.Text = "Export to CSV"
        Me.cmd2csv.UseVisualStyleBackColor = True
        Me.cmd2csv.TabIndex = 5
        Me.cmd2csv.Name = "cmd2csv"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(5, 460)
        Me.Label15.Size = New System.Drawing.Size(290, 17)
        Me.Label15.Text = ""
        Me.Label15.TabIndex = 6
        Me.Label15.Name = "Label15"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.SplitterDistance = 193
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl3)
        Me.SplitContainer2.Panel2.Controls.Add(Me.rtbDoc)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel13)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel10)
        Me.SplitContainer2.Panel2.Controls.Add(Me.rtb2)
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'TabControl3
        '
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.Controls.Add(Me.TabPage9)
        Me.TabControl3.Controls.Add(Me.TabPage10)
        Me.TabControl3.TabIndex = 0
        Me.TabControl3.Name = "TabControl3"
        '
        'TabPage9
        '
        Me.TabPage9.Text = "Fields"
        Me.TabPage9.UseVisualStyleBackColor = True
        Me.TabPage9.Controls.Add(Me.grdData)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        '
        'TabPage10
        '
        Me.TabPage10.Text = "Tables"
        Me.TabPage10.UseVisualStyleBackColor = True
        Me.TabPage10.Controls.Add(Me.grdTables)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        '
        'grdData
        '
        Me.grdData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdData.TabIndex = 0
        Me.grdData.Name = "grdData"
        '
        'grdTables
        '
        Me.grdTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTables.TabIndex = 0
        Me.grdTables.Name = "grdTables"
        '
        'rtbDoc
        '
        Me.rtbDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbDoc.TabIndex = 0
        Me.rtbDoc.Name = "rtbDoc"
        '
        'Panel13
        '
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Size = New System.Drawing.Size(600, 33)
        Me.Panel13.Controls.Add(Me.Panel14)
        Me.Panel13.TabIndex = 1
        Me.Panel13.Name = "Panel13"
        '
        'Panel10
        '
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Size = New System.Drawing.Size(600, 150)
        Me.Panel10.Controls.Add(Me.Label23)
        Me.Panel10.Controls.Add(Me.grdDocs)
        Me.Panel10.Controls.Add(Me.cmdNewdoc)
        Me.Panel10.Controls.Add(Me.cmdDeldoc)
        Me.Panel10.Controls.Add(Me.Label25)
        Me.Panel10.Controls.Add(Me.txtTitle)
        Me.Panel10.Controls.Add(Me.GroupBox7)
        Me.Panel10.Controls.Add(Me.GroupBox8)
        Me.Panel10.Controls.Add(Me.Label28)
        Me.Panel10.Controls.Add(Me.picLogo)
        Me.Panel10.Controls.Add(Me.Label24)
        Me.Panel10.Controls.Add(Me.Label31)
        Me.Panel10.TabIndex = 2
        Me.Panel10.Name = "Panel10"
        '
        'Panel14
        '
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Controls.Add(Me.Label27)
        Me.Panel14.Controls.Add(Me.cmbFontname)
        Me.Panel14.Controls.Add(Me.cmbFontsize)
        Me.Panel14.Controls.Add(Me.Button4)
        Me.Panel14.Controls.Add(Me.Button9)
        Me.Panel14.Controls.Add(Me.Button11)
        Me.Panel14.Controls.Add(Me.Button5)
        Me.Panel14.TabIndex = 0
        Me.Panel14.Name = "Panel14"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(5, 8)
        Me.Label27.Size = New System.Drawing.Size(40, 17)
        Me.Label27.Text = "Font"
        Me.Label27.TabIndex = 0
        Me.Label27.Name = "Label27"
        '
        'cmbFontname
        '
        Me.cmbFontname.Location = New System.Drawing.Point(45, 5)
        Me.cmbFontname.Size = New System.Drawing.Size(180, 21)
        Me.cmbFontname.TabIndex = 1
        Me.cmbFontname.Name = "cmbFontname"
        '
        'cmbFontsize
        '
        Me.cmbFontsize.Location = New System.Drawing.Point(230, 5)
        Me.cmbFontsize.Size = New System.Drawing.Size(50, 21)
        Me.cmbFontsize.TabIndex = 2
        Me.cmbFontsize.Name = "cmbFontsize"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(290, 4)
        Me.Button4.Size = New System.Drawing.Size(30, 25)
        Me.Button4.Text = "B"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.TabIndex = 3
        Me.Button4.Name = "Button4"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(322, 4)
        Me.Button9.Size = New System.Drawing.Size(30, 25)
        Me.Button9.Text = "I"
        Me.Button9.UseVisualStyleBackColor = True
        Me.Button9.TabIndex = 4
        Me.Button9.Name = "Button9"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(354, 4)
        Me.Button11.Size = New System.Drawing.Size(30, 25)
        Me.Button11.Text = "U"
        Me.Button11.UseVisualStyleBackColor = True
        Me.Button11.TabIndex = 5
        Me.Button11.Name = "Button11"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(390, 4)
        Me.Button5.Size = New System.Drawing.Size(70, 25)
        Me.Button5.Text = "Colour"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.TabIndex = 6
        Me.Button5.Name = "Button5"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(5, 5)
        Me.Label23.Size = New System.Drawing.Size(250, 17)
        Me.Label23.Text = "Documents"
        Me.Label23.TabIndex = 0
        Me.Label23.Name = "Label23"
        '
        'grdDocs
        '
        Me.grdDocs.Location = New System.Drawing.Point(5, 25)
        Me.grdDocs.Size = New System.Drawing.Size(250, 118)
        Me.grdDocs.TabIndex = 1
        Me.grdDocs.Name = "grdDocs"
        '
        'cmdNewdoc
        '
        Me.cmdNewdoc.Location = New System.Drawing.Point(265, 25)
        Me.cmdNewdoc.Size = New System.Drawing.Size(130, 28)
        Me.cmdNewdoc.Text = "Start a new document"
        Me.cmdNewdoc.UseVisualStyleBackColor = True
        Me.cmdNewdoc.TabIndex = 2
        Me.cmdNewdoc.Name = "cmdNewdoc"
        '
        'cmdDeldoc
        '
        Me.cmdDeldoc.Location = New System.Drawing.Point(265, 58)
        Me.cmdDeldoc.Size = New System.Drawing.Size(130, 28)
        Me.cmdDeldoc.Text = "Delete document"
        Me.cmdDeldoc.UseVisualStyleBackColor = True
        Me.cmdDeldoc.TabIndex = 3
        Me.cmdDeldoc.Name = "cmdDeldoc"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(405, 5)
        Me.Label25.Size = New System.Drawing.Size(250, 17)
        Me.Label25.Text = "Title"
        Me.Label25.TabIndex = 4
        Me.Label25.Name = "Label25"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(405, 25)
        Me.txtTitle.Size = New System.Drawing.Size(250, 20)
        Me.txtTitle.TabIndex = 5
        Me.txtTitle.Name = "txtTitle"
        '
        'GroupBox7
        '
        Me.GroupBox7.Location = New System.Drawing.Point(405, 50)
        Me.GroupBox7.Size = New System.Drawing.Size(250, 45)
        Me.GroupBox7.Text = "Orientation"
        Me.GroupBox7.Controls.Add(Me.optPortrait2)
        Me.GroupBox7.Controls.Add(Me.optLandscape2)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.Name = "GroupBox7"
        '
        'optPortrait2
        '
        Me.optPortrait2.Location = New System.Drawing.Point(10, 16)
        Me.optPortrait2.Size = New System.Drawing.Size(110, 22)
        Me.optPortrait2.Text = "Portrait"
        Me.optPortrait2.UseVisualStyleBackColor = True
        Me.optPortrait2.TabIndex = 0
        Me.optPortrait2.Name = "optPortrait2"
        '
        'optLandscape2
        '
        Me.optLandscape2.Location = New System.Drawing.Point(130, 16)
        Me.optLandscape2.Size = New System.Drawing.Size(110, 22)
        Me.optLandscape2.Text = "Landscape"
        Me.optLandscape2.UseVisualStyleBackColor = True
        Me.optLandscape2.TabIndex = 1
        Me.optLandscape2.Name = "optLandscape2"
        '
        'GroupBox8
        '
        Me.GroupBox8.Location = New System.Drawing.Point(405, 98)
        Me.GroupBox8.Size = New System.Drawing.Size(250, 45)
        Me.GroupBox8.Text = "For"
        Me.GroupBox8.Controls.Add(Me.optStudent)
        Me.GroupBox8.Controls.Add(Me.optEmployer)
        Me.GroupBox8.TabIndex = 7
        Me.GroupBox8.Name = "GroupBox8"
        '
        'optStudent
        '
        Me.optStudent.Location = New System.Drawing.Point(10, 16)
        Me.optStudent.Size = New System.Drawing.Size(110, 22)
        Me.optStudent.Text = "Students"
        Me.optStudent.UseVisualStyleBackColor = True
        Me.optStudent.Checked = True
        Me.optStudent.TabStop = True
        Me.optStudent.TabIndex = 0
        Me.optStudent.Name = "optStudent"
        '
        'optEmployer
        '
        Me.optEmployer.Location = New System.Drawing.Point(130, 16)
        Me.optEmployer.Size = New System.Drawing.Size(110, 22)
        Me.optEmployer.Text = "Employers"
        Me.optEmployer.UseVisualStyleBackColor = True
        Me.optEmployer.TabIndex = 1
        Me.optEmployer.Name = "optEmployer"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(665, 5)
        Me.Label28.Size = New System.Drawing.Size(120, 17)
        Me.Label28.Text = "Logo"
        Me.Label28.TabIndex = 8
        Me.Label28.Name = "Label28"
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(665, 25)
        Me.picLogo.Size = New System.Drawing.Size(120, 80)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogo.TabStop = False
        Me.picLogo.TabIndex = 9
        Me.picLogo.Name = "picLogo"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(665, 110)
        Me.Label24.Size = New System.Drawing.Size(200, 17)
        Me.Label24.Text = ""
        Me.Label24.TabIndex = 10
        Me.Label24.Name = "Label24"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(665, 128)
        Me.Label31.Size = New System.Drawing.Size(200, 17)
        Me.Label31.Text = ""
        Me.Label31.TabIndex = 11
        Me.Label31.Name = "Label31"
        '
        'rtb2
        '
        Me.rtb2.Location = New System.Drawing.Point(0, 0)
        Me.rtb2.Size = New System.Drawing.Size(100, 50)
        Me.rtb2.Visible = False
        Me.rtb2.TabIndex = 3
        Me.rtb2.Name = "rtb2"
        '
        'Panel15
        '
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel15.Controls.Add(Me.Label33)
        Me.Panel15.Controls.Add(Me.lstDocs)
        Me.Panel15.Controls.Add(Me.cmdProcPrint)
        Me.Panel15.Controls.Add(Me.Label34)
        Me.Panel15.Controls.Add(Me.CheckBox8)
        Me.Panel15.Controls.Add(Me.CheckBox1)
        Me.Panel15.Controls.Add(Me.CheckBox7)
        Me.Panel15.Controls.Add(Me.CheckBox2)
        Me.Panel15.Controls.Add(Me.CheckBox6)
        Me.Panel15.Controls.Add(Me.CheckBox3)
        Me.Panel15.Controls.Add(Me.CheckBox5)
        Me.Panel15.Controls.Add(Me.CheckBox4)
        Me.Panel15.Controls.Add(Me.lstStudents)
        Me.Panel15.Controls.Add(Me.cmdSelect)
        Me.Panel15.Controls.Add(Me.Label35)
        Me.Panel15.Controls.Add(Me.Label30)
        Me.Panel15.Controls.Add(Me.lstIDs)
        Me.Panel15.Controls.Add(Me.lblWhichkid)
        Me.Panel15.TabIndex = 0
        Me.Panel15.Name = "Panel15"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(10, 10)
        Me.Label33.Size = New System.Drawing.Size(200, 17)
        Me.Label33.Text = "Documents"
        Me.Label33.TabIndex = 0
        Me.Label33.Name = "Label33"
        '
        'lstDocs
        '
        Me.lstDocs.Location = New System.Drawing.Point(10, 30)
        Me.lstDocs.Size = New System.Drawing.Size(200, 200)
        Me.lstDocs.TabIndex = 1
        Me.lstDocs.Name = "lstDocs"
        '
        'cmdProcPrint
        '
        Me.cmdProcPrint.Location = New System.Drawing.Point(10, 240)
        Me.cmdProcPrint.Size = New System.Drawing.Size(200, 35)
        Me.cmdProcPrint.Text = "Print documents"
        Me.cmdProcPrint.UseVisualStyleBackColor = True
        Me.cmdProcPrint.TabIndex = 2
        Me.cmdProcPrint.Name = "cmdProcPrint"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(230, 10)
        Me.Label34.Size = New System.Drawing.Size(200, 17)
        Me.Label34.Text = "Students of"
        Me.Label34.TabIndex = 3
        Me.Label34.Name = "Label34"
        '
        'CheckBox8
        '
        Me.CheckBox8.Location = New System.Drawing.Point(410, 52)
        Me.CheckBox8.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox8.Text = "Yr 14"
        Me.CheckBox8.UseVisualStyleBackColor = True
        Me.CheckBox8.TabIndex = 4
        Me.CheckBox8.Name = "CheckBox8"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(230, 30)
        Me.CheckBox1.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox1.Text = "Yr 7"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.TabIndex = 5
        Me.CheckBox1.Name = "CheckBox1"
        '
        'CheckBox7
        '
        Me.CheckBox7.Location = New System.Drawing.Point(350, 52)
        Me.CheckBox7.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox7.Text = "Yr 13"
        Me.CheckBox7.UseVisualStyleBackColor = True
        Me.CheckBox7.TabIndex = 6
        Me.CheckBox7.Name = "CheckBox7"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(290, 30)
        Me.CheckBox2.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox2.Text = "Yr 8"
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.TabIndex = 7
        Me.CheckBox2.Name = "CheckBox2"
        '
        'CheckBox6
        '
        Me.CheckBox6.Location = New System.Drawing.Point(290, 52)
        Me.CheckBox6.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox6.Text = "Yr 12"
        Me.CheckBox6.UseVisualStyleBackColor = True
        Me.CheckBox6.TabIndex = 8
        Me.CheckBox6.Name = "CheckBox6"
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(350, 30)
        Me.CheckBox3.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox3.Text = "Yr 9"
        Me.CheckBox3.UseVisualStyleBackColor = True
        Me.CheckBox3.TabIndex = 9
        Me.CheckBox3.Name = "CheckBox3"
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(230, 52)
        Me.CheckBox5.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox5.Text = "Yr 11"
        Me.CheckBox5.UseVisualStyleBackColor = True
        Me.CheckBox5.TabIndex = 10
        Me.CheckBox5.Name = "CheckBox5"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(410, 30)
        Me.CheckBox4.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox4.Text = "Yr 10"
        Me.CheckBox4.UseVisualStyleBackColor = True
        Me.CheckBox4.TabIndex = 11
        Me.CheckBox4.Name = "CheckBox4"
        '
        'lstStudents
        '
        Me.lstStudents.Location = New System.Drawing.Point(230, 80)
        Me.lstStudents.Size = New System.Drawing.Size(200, 280)
        Me.lstStudents.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstStudents.TabIndex = 12
        Me.lstStudents.Name = "lstStudents"
        '
        'cmdSelect
        '
        Me.cmdSelect.Location = New System.Drawing.Point(440, 150)
        Me.cmdSelect.Size = New System.Drawing.Size(90, 28)
        Me.cmdSelect.Text = "Select >"
        Me.cmdSelect.UseVisualStyleBackColor = True
        Me.cmdSelect.TabIndex = 13
        Me.cmdSelect.Name = "cmdSelect"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(540, 10)
        Me.Label35.Size = New System.Drawing.Size(200, 17)
        Me.Label35.Text = "Chosen students"
        Me.Label35.TabIndex = 14
        Me.Label35.Name = "Label35"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(540, 370)
        Me.Label30.Size = New System.Drawing.Size(200, 17)
        Me.Label30.Text = ""
        Me.Label30.TabIndex = 15
        Me.Label30.Name = "Label30"
        '
        'lstIDs
        '
        Me.lstIDs.Location = New System.Drawing.Point(540, 30)
        Me.lstIDs.Size = New System.Drawing.Size(200, 330)
        Me.lstIDs.TabIndex = 16
        Me.lstIDs.Name = "lstIDs"
        '
        'lblWhichkid
        '
        Me.lblWhichkid.Location = New System.Drawing.Point(10, 380)
        Me.lblWhichkid.Size = New System.Drawing.Size(400, 17)
        Me.lblWhichkid.Text = ""
        Me.lblWhichkid.TabIndex = 17
        Me.lblWhichkid.Name = "lblWhichkid"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(20, 10)
        Me.Label26.Size = New System.Drawing.Size(600, 17)
        Me.Label26.Text = "Export student details to a text file"
        Me.Label26.TabIndex = 0
        Me.Label26.Name = "Label26"
        '
        'GroupBox9
        '
        Me.GroupBox9.Location = New System.Drawing.Point(20, 40)
        Me.GroupBox9.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox9.Text = "Students by"
        Me.GroupBox9.Controls.Add(Me.optYearlevels)
        Me.GroupBox9.Controls.Add(Me.optByClass)
        Me.GroupBox9.Controls.Add(Me.optByGroup)
        Me.GroupBox9.TabIndex = 1
        Me.GroupBox9.Name = "GroupBox9"
        '
        'optYearlevels
        '
        Me.optYearlevels.Location = New System.Drawing.Point(10, 20)
        Me.optYearlevels.Size = New System.Drawing.Size(180, 22)
        Me.optYearlevels.Text = "Year level"
        Me.optYearlevels.UseVisualStyleBackColor = True
        Me.optYearlevels.TabIndex = 0
        Me.optYearlevels.Name = "optYearlevels"
        '
        'optByClass
        '
        Me.optByClass.Location = New System.Drawing.Point(10, 45)
        Me.optByClass.Size = New System.Drawing.Size(180, 22)
        Me.optByClass.Text = "Class"
        Me.optByClass.UseVisualStyleBackColor = True
        Me.optByClass.TabIndex = 1
        Me.optByClass.Name = "optByClass"
        '
        'optByGroup
        '
        Me.optByGroup.Location = New System.Drawing.Point(10, 70)
        Me.optByGroup.Size = New System.Drawing.Size(180, 22)
        Me.optByGroup.Text = "Group"
        Me.optByGroup.UseVisualStyleBackColor = True
        Me.optByGroup.TabIndex = 2
        Me.optByGroup.Name = "optByGroup"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(240, 40)
        Me.Label32.Size = New System.Drawing.Size(150, 17)
        Me.Label32.Text = "Choose"
        Me.Label32.TabIndex = 2
        Me.Label32.Name = "Label32"
        '
        'lstPrintGroup
        '
        Me.lstPrintGroup.Location = New System.Drawing.Point(240, 60)
        Me.lstPrintGroup.Size = New System.Drawing.Size(150, 200)
        Me.lstPrintGroup.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstPrintGroup.TabIndex = 3
        Me.lstPrintGroup.Name = "lstPrintGroup"
        '
        'optByYear
        '
        Me.optByYear.Location = New System.Drawing.Point(410, 40)
        Me.optByYear.Size = New System.Drawing.Size(220, 100)
        Me.optByYear.Text = "Details"
        Me.optByYear.Controls.Add(Me.optFIDetails)
        Me.optByYear.Controls.Add(Me.optNZQADetails)
        Me.optByYear.Controls.Add(Me.optBoth)
        Me.optByYear.TabIndex = 4
        Me.optByYear.Name = "optByYear"
        '
        'optFIDetails
        '
        Me.optFIDetails.Location = New System.Drawing.Point(10, 20)
        Me.optFIDetails.Size = New System.Drawing.Size(200, 22)
        Me.optFIDetails.Text = "Careers details"
        Me.optFIDetails.UseVisualStyleBackColor = True
        Me.optFIDetails.TabIndex = 0
        Me.optFIDetails.Name = "optFIDetails"
        '
        'optNZQADetails
        '
        Me.optNZQADetails.Location = New System.Drawing.Point(10, 45)
        Me.optNZQADetails.Size = New System.Drawing.Size(200, 22)
        Me.optNZQADetails.Text = "NZQA details"
        Me.optNZQADetails.UseVisualStyleBackColor = True
        Me.optNZQADetails.TabIndex = 1
        Me.optNZQADetails.Name = "optNZQADetails"
        '
        'optBoth
        '
        Me.optBoth.Location = New System.Drawing.Point(10, 70)
        Me.optBoth.Size = New System.Drawing.Size(200, 22)
        Me.optBoth.Text = "Both"
        Me.optBoth.UseVisualStyleBackColor = True
        Me.optBoth.Checked = True
        Me.optBoth.TabStop = True
        Me.optBoth.TabIndex = 2
        Me.optBoth.Name = "optBoth"
        '
        'GroupBox10
        '
        Me.GroupBox10.Location = New System.Drawing.Point(410, 150)
        Me.GroupBox10.Size = New System.Drawing.Size(220, 75)
        Me.GroupBox10.Text = "Years"
        Me.GroupBox10.Controls.Add(Me.optYearCurrent)
        Me.GroupBox10.Controls.Add(Me.optYearAll)
        Me.GroupBox10.TabIndex = 5
        Me.GroupBox10.Name = "GroupBox10"
        '
        'optYearCurrent
        '
        Me.optYearCurrent.Location = New System.Drawing.Point(10, 20)
        Me.optYearCurrent.Size = New System.Drawing.Size(200, 22)
        Me.optYearCurrent.Text = "Current year only"
        Me.optYearCurrent.UseVisualStyleBackColor = True
        Me.optYearCurrent.Checked = True
        Me.optYearCurrent.TabStop = True
        Me.optYearCurrent.TabIndex = 0
        Me.optYearCurrent.Name = "optYearCurrent"
        '
        'optYearAll
        '
        Me.optYearAll.Location = New System.Drawing.Point(10, 45)
        Me.optYearAll.Size = New System.Drawing.Size(200, 22)
        Me.optYearAll.Text = "All years"
        Me.optYearAll.UseVisualStyleBackColor = True
        Me.optYearAll.TabIndex = 1
        Me.optYearAll.Name = "optYearAll"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(410, 235)
        Me.Label29.Size = New System.Drawing.Size(300, 17)
        Me.Label29.Text = ""
        Me.Label29.TabIndex = 6
        Me.Label29.Name = "Label29"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(20, 270)
        Me.Label36.Size = New System.Drawing.Size(600, 17)
        Me.Label36.Text = ""
        Me.Label36.TabIndex = 7
        Me.Label36.Name = "Label36"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(20, 300)
        Me.Button7.Size = New System.Drawing.Size(140, 35)
        Me.Button7.Text = "Export"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.TabIndex = 8
        Me.Button7.Name = "Button7"
        '
        'cpd1
        '
        Me.cpd1.DefaultUnit = C1.C1PrintDocument.UnitTypeEnum.Inch
        '
        'c1pBtnFileOpen1
        '
        Me.c1pBtnFileOpen1.Name = "c1pBtnFileOpen1"
        Me.c1pBtnFileOpen1.Visible = False
        '
        'c1pBtnFileSave1
        '
        Me.c1pBtnFileSave1.Name = "c1pBtnFileSave1"
        Me.c1pBtnFileSave1.Visible = False
        '
        'c1pBtnFilePrint1
        '
        Me.c1pBtnFilePrint1.Name = "c1pBtnFilePrint1"
        Me.c1pBtnFilePrint1.Visible = False
        '
        'c1pBtnPageSetup1
        '
        Me.c1pBtnPageSetup1.Name = "c1pBtnPageSetup1"
        Me.c1pBtnPageSetup1.Visible = False
        '
        'c1pBtnReflow1
        '
        Me.c1pBtnReflow1.Name = "c1pBtnReflow1"
        Me.c1pBtnReflow1.Visible = False
        '
        'c1pBtnStop1
        '
        Me.c1pBtnStop1.Name = "c1pBtnStop1"
        Me.c1pBtnStop1.Visible = False
        '
        'c1pBtnDocInfo1
        '
        Me.c1pBtnDocInfo1.Name = "c1pBtnDocInfo1"
        Me.c1pBtnDocInfo1.Visible = False
        '
        'c1pBtnSeparator1
        '
        Me.c1pBtnSeparator1.Name = "c1pBtnSeparator1"
        Me.c1pBtnSeparator1.Visible = False
        '
        'c1pBtnShowNavigationBar1
        '
        Me.c1pBtnShowNavigationBar1.Name = "c1pBtnShowNavigationBar1"
        Me.c1pBtnShowNavigationBar1.Visible = False
        '
        'c1pBtnSeparator2
        '
        Me.c1pBtnSeparator2.Name = "c1pBtnSeparator2"
        Me.c1pBtnSeparator2.Visible = False
        '
        'c1pBtnMouseHand1
        '
        Me.c1pBtnMouseHand1.Name = "c1pBtnMouseHand1"
        Me.c1pBtnMouseHand1.Visible = False
        '
        'c1pBtnMouseZoom1
        '
        Me.c1pBtnMouseZoom1.Name = "c1pBtnMouseZoom1"
        Me.c1pBtnMouseZoom1.Visible = False
        '
        'c1pBtnMouseZoomOut1
        '
        Me.c1pBtnMouseZoomOut1.Name = "c1pBtnMouseZoomOut1"
        Me.c1pBtnMouseZoomOut1.Visible = False
        '
        'c1pBtnMouseSelect1
        '
        Me.c1pBtnMouseSelect1.Name = "c1pBtnMouseSelect1"
        Me.c1pBtnMouseSelect1.Visible = False
        '
        'c1pBtnFindText1
        '
        Me.c1pBtnFindText1.Name = "c1pBtnFindText1"
        Me.c1pBtnFindText1.Visible = False
        '
        'c1pBtnSeparator3
        '
        Me.c1pBtnSeparator3.Name = "c1pBtnSeparator3"
        Me.c1pBtnSeparator3.Visible = False
        '
        'c1pBtnGoFirst1
        '
        Me.c1pBtnGoFirst1.Name = "c1pBtnGoFirst1"
        Me.c1pBtnGoFirst1.Visible = False
        '
        'c1pBtnGoPrev1
        '
        Me.c1pBtnGoPrev1.Name = "c1pBtnGoPrev1"
        Me.c1pBtnGoPrev1.Visible = False
        '
        'c1pBtnGoNext1
        '
        Me.c1pBtnGoNext1.Name = "c1pBtnGoNext1"
        Me.c1pBtnGoNext1.Visible = False
        '
        'c1pBtnGoLast1
        '
        Me.c1pBtnGoLast1.Name = "c1pBtnGoLast1"
        Me.c1pBtnGoLast1.Visible = False
        '
        'c1pBtnSeparator4
        '
        Me.c1pBtnSeparator4.Name = "c1pBtnSeparator4"
        Me.c1pBtnSeparator4.Visible = False
        '
        'c1pBtnHistoryPrev1
        '
        Me.c1pBtnHistoryPrev1.Name = "c1pBtnHistoryPrev1"
        Me.c1pBtnHistoryPrev1.Visible = False
        '
        'c1pBtnHistoryNext1
        '
        Me.c1pBtnHistoryNext1.Name = "c1pBtnHistoryNext1"
        Me.c1pBtnHistoryNext1.Visible = False
        '
        'c1pBtnSeparator5
        '
        Me.c1pBtnSeparator5.Name = "c1pBtnSeparator5"
        Me.c1pBtnSeparator5.Visible = False
        '
        'c1pBtnZoomOut1
        '
        Me.c1pBtnZoomOut1.Name = "c1pBtnZoomOut1"
        Me.c1pBtnZoomOut1.Visible = False
        '
        'c1pBtnZoomIn1
        '
        Me.c1pBtnZoomIn1.Name = "c1pBtnZoomIn1"
        Me.c1pBtnZoomIn1.Visible = False
        '
        'c1pBtnSeparator6
        '
        Me.c1pBtnSeparator6.Name = "c1pBtnSeparator6"
        Me.c1pBtnSeparator6.Visible = False
        '
        'c1pBtnViewActualSize1
        '
        Me.c1pBtnViewActualSize1.Name = "c1pBtnViewActualSize1"
        Me.c1pBtnViewActualSize1.Visible = False
        '
        'c1pBtnViewFullPage1
        '
        Me.c1pBtnViewFullPage1.Name = "c1pBtnViewFullPage1"
        Me.c1pBtnViewFullPage1.Visible = False
        '
        'c1pBtnViewPageWidth1
        '
        Me.c1pBtnViewPageWidth1.Name = "c1pBtnViewPageWidth1"
        Me.c1pBtnViewPageWidth1.Visible = False
        '
        'c1pBtnViewTwoPages1
        '
        Me.c1pBtnViewTwoPages1.Name = "c1pBtnViewTwoPages1"
        Me.c1pBtnViewTwoPages1.Visible = False
        '
        'c1pBtnViewFourPages1
        '
        Me.c1pBtnViewFourPages1.Name = "c1pBtnViewFourPages1"
        Me.c1pBtnViewFourPages1.Visible = False
        '
        'c1pBtnSeparator7
        '
        Me.c1pBtnSeparator7.Name = "c1pBtnSeparator7"
        Me.c1pBtnSeparator7.Visible = False
        '
        'c1pBtnHelp1
        '
        Me.c1pBtnHelp1.Name = "c1pBtnHelp1"
        Me.c1pBtnHelp1.Visible = False
        '
        'sfg1
        '
        Me.sfg1.DefaultExt = "csv"
        '
        'frmFIPrints
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmFIPrints"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Reports"
        Me.GroupBox10.ResumeLayout(False)
        Me.optByYear.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.optOrder1.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
