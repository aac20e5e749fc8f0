Partial Class frmFIStudents
    Inherits System.Windows.Forms.Form

    ' Controls the form's code uses that the other designer files do not declare.
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdYear7 As System.Windows.Forms.Button
    Friend WithEvents cmdYear8 As System.Windows.Forms.Button
    Friend WithEvents cmdYear9 As System.Windows.Forms.Button
    Friend WithEvents cmdYear10 As System.Windows.Forms.Button
    Friend WithEvents cmdYear11 As System.Windows.Forms.Button
    Friend WithEvents cmdYear12 As System.Windows.Forms.Button
    Friend WithEvents cmdYear13 As System.Windows.Forms.Button
    Friend WithEvents cmdYear14 As System.Windows.Forms.Button
    Friend WithEvents cmdAllyears As System.Windows.Forms.Button
    Friend WithEvents cmdAppointments As System.Windows.Forms.Button
    Friend WithEvents cmdSubjects As System.Windows.Forms.Button
    Friend WithEvents cmdNotes As System.Windows.Forms.Button
    Friend WithEvents cmdCaregivers As System.Windows.Forms.Button
    Friend WithEvents cmdWork As System.Windows.Forms.Button
    Friend WithEvents cmdEvents As System.Windows.Forms.Button
    Friend WithEvents cmdSensitive As System.Windows.Forms.Button
    Friend WithEvents cmdDestination As System.Windows.Forms.Button
    Friend WithEvents cmdPhotos As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdEmail As System.Windows.Forms.Button
    Friend WithEvents cmdShowpassword As System.Windows.Forms.Button
    Friend WithEvents cmdMUSACUpdate As System.Windows.Forms.Button
    Friend WithEvents cmdAdddestinations As System.Windows.Forms.Button
    Friend WithEvents cmdPrintStandards As System.Windows.Forms.Button
    Friend WithEvents cmdEmailelse As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage19 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage20 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage21 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage22 As System.Windows.Forms.TabPage
    Friend WithEvents txtClass As System.Windows.Forms.TextBox
    Friend WithEvents txtDateofbirth As System.Windows.Forms.TextBox
    Friend WithEvents txtNSID As System.Windows.Forms.TextBox
    Friend WithEvents txtSMSnumber As System.Windows.Forms.TextBox
    Friend WithEvents txtHomephone As System.Windows.Forms.TextBox
    Friend WithEvents txtCellphone As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress4 As System.Windows.Forms.TextBox
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents cmbGender As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEthnicity As System.Windows.Forms.ComboBox
    Friend WithEvents vsfAll As FlexCell.Grid
    Friend WithEvents vsfApps As FlexCell.Grid
    Friend WithEvents wb1 As System.Windows.Forms.WebBrowser
    Friend WithEvents lstInterests7 As System.Windows.Forms.ListBox
    Friend WithEvents lstSkills7 As System.Windows.Forms.ListBox
    Friend WithEvents lstFavsubs7 As System.Windows.Forms.ListBox
    Friend WithEvents lstBestsubs7 As System.Windows.Forms.ListBox
    Friend WithEvents lstValues7 As System.Windows.Forms.ListBox
    Friend WithEvents txtQualities7 As System.Windows.Forms.TextBox
    Friend WithEvents txtIdeas7 As System.Windows.Forms.TextBox
    Friend WithEvents lstInterests8 As System.Windows.Forms.ListBox
    Friend WithEvents lstSkills8 As System.Windows.Forms.ListBox
    Friend WithEvents lstFavsubs8 As System.Windows.Forms.ListBox
    Friend WithEvents lstBestsubs8 As System.Windows.Forms.ListBox
    Friend WithEvents lstValues8 As System.Windows.Forms.ListBox
    Friend WithEvents txtQualities8 As System.Windows.Forms.TextBox
    Friend WithEvents txtIdeas8 As System.Windows.Forms.TextBox
    Friend WithEvents lstInterests9 As System.Windows.Forms.ListBox
    Friend WithEvents lstSkills9 As System.Windows.Forms.ListBox
    Friend WithEvents lstFavsubs9 As System.Windows.Forms.ListBox
    Friend WithEvents lstBestsubs9 As System.Windows.Forms.ListBox
    Friend WithEvents lstValues9 As System.Windows.Forms.ListBox
    Friend WithEvents txtQualities9 As System.Windows.Forms.TextBox
    Friend WithEvents txtIdeas9 As System.Windows.Forms.TextBox
    Friend WithEvents lstInterests10 As System.Windows.Forms.ListBox
    Friend WithEvents lstSkills10 As System.Windows.Forms.ListBox
    Friend WithEvents lstFavsubs10 As System.Windows.Forms.ListBox
    Friend WithEvents lstBestsubs10 As System.Windows.Forms.ListBox
    Friend WithEvents lstValues10 As System.Windows.Forms.ListBox
    Friend WithEvents txtQualities10 As System.Windows.Forms.TextBox
    Friend WithEvents txtIdeas10 As System.Windows.Forms.TextBox
    Friend WithEvents lstInterests11 As System.Windows.Forms.ListBox
    Friend WithEvents lstSkills11 As System.Windows.Forms.ListBox
    Friend WithEvents lstFavsubs11 As System.Windows.Forms.ListBox
    Friend WithEvents lstBestsubs11 As System.Windows.Forms.ListBox
    Friend WithEvents txtQualities11 As System.Windows.Forms.TextBox
    Friend WithEvents txtIdeas11 As System.Windows.Forms.TextBox
    Friend WithEvents lstInterests12 As System.Windows.Forms.ListBox
    Friend WithEvents lstSkills12 As System.Windows.Forms.ListBox
    Friend WithEvents lstFavsubs12 As System.Windows.Forms.ListBox
    Friend WithEvents lstBestsubs12 As System.Windows.Forms.ListBox
    Friend WithEvents lstValues12 As System.Windows.Forms.ListBox
    Friend WithEvents txtQualities12 As System.Windows.Forms.TextBox
    Friend WithEvents txtIdeas12 As System.Windows.Forms.TextBox
    Friend WithEvents lstInterests13 As System.Windows.Forms.ListBox
    Friend WithEvents lstSkills13 As System.Windows.Forms.ListBox
    Friend WithEvents lstFavsubs13 As System.Windows.Forms.ListBox
    Friend WithEvents lstBestsubs13 As System.Windows.Forms.ListBox
    Friend WithEvents lstValues13 As System.Windows.Forms.ListBox
    Friend WithEvents txtQualities13 As System.Windows.Forms.TextBox
    Friend WithEvents txtIdeas13 As System.Windows.Forms.TextBox
    Friend WithEvents lstInterests14 As System.Windows.Forms.ListBox
    Friend WithEvents lstSkills14 As System.Windows.Forms.ListBox
    Friend WithEvents lstFavsubs14 As System.Windows.Forms.ListBox
    Friend WithEvents lstBestsubs14 As System.Windows.Forms.ListBox
    Friend WithEvents lstValues14 As System.Windows.Forms.ListBox
    Friend WithEvents txtQualities14 As System.Windows.Forms.TextBox
    Friend WithEvents txtIdeas14 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Builds the form: the student list on the left of SplitContainer1; on the right the student's
    ''' details, the page buttons, the heading, TabControl1 and the session notes panel at the
    ''' bottom. TabControl1's pages are in the order the code's indices use: years 7 to 13 (0 to
    ''' 6), All years (7), Appointments (8), Subjects (9), General notes (10), Caregivers (11),
    ''' Standards (12), Year 14 (13), then Work, Events, Sensitive, Destination and Photos.
    ''' </summary>
    Private Sub InitializeComponent()
        Dim i As Integer

        ' Every control is made before any is placed, so handlers that run while the layout is
        ' built (Resize, TextChanged) find them all.
        Me.grdEvents = New FlexCell.Grid
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Label56 = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label57 = New System.Windows.Forms.Label
        Me.cmdStar = New System.Windows.Forms.Button
        Me.cmdGateway = New System.Windows.Forms.Button
        Me.grdStar = New FlexCell.Grid
        Me.grdGateway = New FlexCell.Grid
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.grdGWCourses = New FlexCell.Grid
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.rtbSensitive = New System.Windows.Forms.RichTextBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.cmdViewothers = New System.Windows.Forms.Button
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.grd14opts = New FlexCell.Grid
        Me.grd13opts = New FlexCell.Grid
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Label66 = New System.Windows.Forms.Label
        Me.cmdImp13opts = New System.Windows.Forms.Button
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.Label65 = New System.Windows.Forms.Label
        Me.cmdImp12opts = New System.Windows.Forms.Button
        Me.grd12opts = New FlexCell.Grid
        Me.grd11opts = New FlexCell.Grid
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.Label64 = New System.Windows.Forms.Label
        Me.cmdImp11opts = New System.Windows.Forms.Button
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Label63 = New System.Windows.Forms.Label
        Me.cmdImp10opts = New System.Windows.Forms.Button
        Me.grd10opts = New FlexCell.Grid
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.Label62 = New System.Windows.Forms.Label
        Me.cmdImp9opts = New System.Windows.Forms.Button
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.Label61 = New System.Windows.Forms.Label
        Me.cmdImp14opts = New System.Windows.Forms.Button
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Label68 = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Label67 = New System.Windows.Forms.Label
        Me.grd9opts = New FlexCell.Grid
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.Label69 = New System.Windows.Forms.Label
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.txtMailto = New System.Windows.Forms.TextBox
        Me.txtCG2Email = New System.Windows.Forms.TextBox
        Me.txtCG2Cphone = New System.Windows.Forms.TextBox
        Me.txtCG2Wphone = New System.Windows.Forms.TextBox
        Me.txtCG2Hphone = New System.Windows.Forms.TextBox
        Me.txtCG2Add4 = New System.Windows.Forms.TextBox
        Me.txtCG2Add3 = New System.Windows.Forms.TextBox
        Me.txtCG2Add2 = New System.Windows.Forms.TextBox
        Me.txtCG2Add1 = New System.Windows.Forms.TextBox
        Me.txtCG2Name = New System.Windows.Forms.TextBox
        Me.txtCG1Email = New System.Windows.Forms.TextBox
        Me.txtCG1Cphone = New System.Windows.Forms.TextBox
        Me.txtCG1Wphone = New System.Windows.Forms.TextBox
        Me.txtCG1Hphone = New System.Windows.Forms.TextBox
        Me.txtCG1Add4 = New System.Windows.Forms.TextBox
        Me.txtCG1Add3 = New System.Windows.Forms.TextBox
        Me.txtCG1Add2 = New System.Windows.Forms.TextBox
        Me.txtCG1Add1 = New System.Windows.Forms.TextBox
        Me.txtCG1Name = New System.Windows.Forms.TextBox
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.grdCGComments = New FlexCell.Grid
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel22 = New System.Windows.Forms.Panel
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage17 = New System.Windows.Forms.TabPage
        Me.TabPage18 = New System.Windows.Forms.TabPage
        Me.cmdCopyx106 = New System.Windows.Forms.Button
        Me.cmdCopyx105 = New System.Windows.Forms.Button
        Me.cmdCopyx104 = New System.Windows.Forms.Button
        Me.cmdCopyx103 = New System.Windows.Forms.Button
        Me.cmdCopyx102 = New System.Windows.Forms.Button
        Me.grdHold = New FlexCell.Grid
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.cmdAch7 = New System.Windows.Forms.Button
        Me.cmbAch7 = New System.Windows.Forms.ComboBox
        Me.lblAch7 = New System.Windows.Forms.Label
        Me.cmdAch8 = New System.Windows.Forms.Button
        Me.cmbAch8 = New System.Windows.Forms.ComboBox
        Me.Label168 = New System.Windows.Forms.Label
        Me.cmdAch10 = New System.Windows.Forms.Button
        Me.cmbAch10 = New System.Windows.Forms.ComboBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.cmdAch11 = New System.Windows.Forms.Button
        Me.cmbAch11 = New System.Windows.Forms.ComboBox
        Me.Label169 = New System.Windows.Forms.Label
        Me.cmdAch12 = New System.Windows.Forms.Button
        Me.cmbAch12 = New System.Windows.Forms.ComboBox
        Me.Label170 = New System.Windows.Forms.Label
        Me.cmdAch13 = New System.Windows.Forms.Button
        Me.cmbAch13 = New System.Windows.Forms.ComboBox
        Me.Label171 = New System.Windows.Forms.Label
        Me.cmdAch14 = New System.Windows.Forms.Button
        Me.cmbAch14 = New System.Windows.Forms.ComboBox
        Me.Label173 = New System.Windows.Forms.Label
        Me.Label172 = New System.Windows.Forms.Label
        Me.cmbAch9 = New System.Windows.Forms.ComboBox
        Me.cmdAch9 = New System.Windows.Forms.Button
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.lblPhotograph = New System.Windows.Forms.Label
        Me.ofd1 = New System.Windows.Forms.OpenFileDialog
        Me.txtCG2Relationship = New System.Windows.Forms.TextBox
        Me.txtCG1Relationship = New System.Windows.Forms.TextBox
        Me.Label175 = New System.Windows.Forms.Label
        Me.Label174 = New System.Windows.Forms.Label
        Me.txtDocphone = New System.Windows.Forms.TextBox
        Me.txtDoctor = New System.Windows.Forms.TextBox
        Me.Label177 = New System.Windows.Forms.Label
        Me.Label176 = New System.Windows.Forms.Label
        Me.txtGroup = New System.Windows.Forms.TextBox
        Me.Label178 = New System.Windows.Forms.Label
        Me.chkRights = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.cmdImport = New System.Windows.Forms.Button
        Me.lstUpdate = New System.Windows.Forms.ListBox
        Me.txtlook = New System.Windows.Forms.TextBox
        Me.vsfStudents = New FlexCell.Grid
        Me.txtFamilyname = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.txtYear = New System.Windows.Forms.TextBox
        Me.txtPreferredname = New System.Windows.Forms.TextBox
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdExport4CV = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.txtChangeddata = New System.Windows.Forms.TextBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.txtFirstnames = New System.Windows.Forms.TextBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.rtbNotes = New System.Windows.Forms.RichTextBox
        Me.rtbContact = New System.Windows.Forms.RichTextBox
        Me.grdEmployments = New FlexCell.Grid
        Me.grdAchievements = New FlexCell.Grid
        Me.cmbDestination = New System.Windows.Forms.ComboBox
        Me.txtDateleft = New System.Windows.Forms.TextBox
        Me.lstValues11 = New System.Windows.Forms.ListBox
        Me.grdGoals7 = New FlexCell.Grid
        Me.grdGoals8 = New FlexCell.Grid
        Me.grdGoals10 = New FlexCell.Grid
        Me.grdGoals9 = New FlexCell.Grid
        Me.txtDest7 = New System.Windows.Forms.TextBox
        Me.txtDest8 = New System.Windows.Forms.TextBox
        Me.txtDest10 = New System.Windows.Forms.TextBox
        Me.txtDest11 = New System.Windows.Forms.TextBox
        Me.txtdest12 = New System.Windows.Forms.TextBox
        Me.txtDest13 = New System.Windows.Forms.TextBox
        Me.txtDest9 = New System.Windows.Forms.TextBox
        Me.txtDest14 = New System.Windows.Forms.TextBox
        Me.lblYeartop = New System.Windows.Forms.Label
        Me.TabPage14 = New System.Windows.Forms.TabPage
        Me.cmdStandards = New System.Windows.Forms.Button
        Me.grdUnits = New FlexCell.Grid
        Me.cmdNZQAUpdate = New System.Windows.Forms.Button
        Me.Label127 = New System.Windows.Forms.Label
        Me.Label126 = New System.Windows.Forms.Label
        Me.grdSummary = New FlexCell.Grid
        Me.grdLitNum = New FlexCell.Grid
        Me.cmbDisplay = New System.Windows.Forms.ComboBox
        Me.rtbGeneralNotes = New System.Windows.Forms.RichTextBox
        Me.cpd1 = New C1.C1PrintDocument.C1PrintDocument
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.cmdYear7 = New System.Windows.Forms.Button
        Me.cmdYear8 = New System.Windows.Forms.Button
        Me.cmdYear9 = New System.Windows.Forms.Button
        Me.cmdYear10 = New System.Windows.Forms.Button
        Me.cmdYear11 = New System.Windows.Forms.Button
        Me.cmdYear12 = New System.Windows.Forms.Button
        Me.cmdYear13 = New System.Windows.Forms.Button
        Me.cmdYear14 = New System.Windows.Forms.Button
        Me.cmdAllyears = New System.Windows.Forms.Button
        Me.cmdAppointments = New System.Windows.Forms.Button
        Me.cmdSubjects = New System.Windows.Forms.Button
        Me.cmdNotes = New System.Windows.Forms.Button
        Me.cmdCaregivers = New System.Windows.Forms.Button
        Me.cmdWork = New System.Windows.Forms.Button
        Me.cmdEvents = New System.Windows.Forms.Button
        Me.cmdSensitive = New System.Windows.Forms.Button
        Me.cmdDestination = New System.Windows.Forms.Button
        Me.cmdPhotos = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdEmail = New System.Windows.Forms.Button
        Me.cmdShowpassword = New System.Windows.Forms.Button
        Me.cmdMUSACUpdate = New System.Windows.Forms.Button
        Me.cmdAdddestinations = New System.Windows.Forms.Button
        Me.cmdPrintStandards = New System.Windows.Forms.Button
        Me.cmdEmailelse = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.TabPage11 = New System.Windows.Forms.TabPage
        Me.TabPage12 = New System.Windows.Forms.TabPage
        Me.TabPage13 = New System.Windows.Forms.TabPage
        Me.TabPage15 = New System.Windows.Forms.TabPage
        Me.TabPage16 = New System.Windows.Forms.TabPage
        Me.TabPage19 = New System.Windows.Forms.TabPage
        Me.TabPage20 = New System.Windows.Forms.TabPage
        Me.TabPage21 = New System.Windows.Forms.TabPage
        Me.TabPage22 = New System.Windows.Forms.TabPage
        Me.txtClass = New System.Windows.Forms.TextBox
        Me.txtDateofbirth = New System.Windows.Forms.TextBox
        Me.txtNSID = New System.Windows.Forms.TextBox
        Me.txtSMSnumber = New System.Windows.Forms.TextBox
        Me.txtHomephone = New System.Windows.Forms.TextBox
        Me.txtCellphone = New System.Windows.Forms.TextBox
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtAddress1 = New System.Windows.Forms.TextBox
        Me.txtAddress2 = New System.Windows.Forms.TextBox
        Me.txtAddress3 = New System.Windows.Forms.TextBox
        Me.txtAddress4 = New System.Windows.Forms.TextBox
        Me.txtPostcode = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.cmbGender = New System.Windows.Forms.ComboBox
        Me.cmbEthnicity = New System.Windows.Forms.ComboBox
        Me.vsfAll = New FlexCell.Grid
        Me.vsfApps = New FlexCell.Grid
        Me.wb1 = New System.Windows.Forms.WebBrowser
        Me.lstInterests7 = New System.Windows.Forms.ListBox
        Me.lstSkills7 = New System.Windows.Forms.ListBox
        Me.lstFavsubs7 = New System.Windows.Forms.ListBox
        Me.lstBestsubs7 = New System.Windows.Forms.ListBox
        Me.lstValues7 = New System.Windows.Forms.ListBox
        Me.txtQualities7 = New System.Windows.Forms.TextBox
        Me.txtIdeas7 = New System.Windows.Forms.TextBox
        Me.lstInterests8 = New System.Windows.Forms.ListBox
        Me.lstSkills8 = New System.Windows.Forms.ListBox
        Me.lstFavsubs8 = New System.Windows.Forms.ListBox
        Me.lstBestsubs8 = New System.Windows.Forms.ListBox
        Me.lstValues8 = New System.Windows.Forms.ListBox
        Me.txtQualities8 = New System.Windows.Forms.TextBox
        Me.txtIdeas8 = New System.Windows.Forms.TextBox
        Me.lstInterests9 = New System.Windows.Forms.ListBox
        Me.lstSkills9 = New System.Windows.Forms.ListBox
        Me.lstFavsubs9 = New System.Windows.Forms.ListBox
        Me.lstBestsubs9 = New System.Windows.Forms.ListBox
        Me.lstValues9 = New System.Windows.Forms.ListBox
        Me.txtQualities9 = New System.Windows.Forms.TextBox
        Me.txtIdeas9 = New System.Windows.Forms.TextBox
        Me.lstInterests10 = New System.Windows.Forms.ListBox
        Me.lstSkills10 = New System.Windows.Forms.ListBox
        Me.lstFavsubs10 = New System.Windows.Forms.ListBox
        Me.lstBestsubs10 = New System.Windows.Forms.ListBox
        Me.lstValues10 = New System.Windows.Forms.ListBox
        Me.txtQualities10 = New System.Windows.Forms.TextBox
        Me.txtIdeas10 = New System.Windows.Forms.TextBox
        Me.lstInterests11 = New System.Windows.Forms.ListBox
        Me.lstSkills11 = New System.Windows.Forms.ListBox
        Me.lstFavsubs11 = New System.Windows.Forms.ListBox
        Me.lstBestsubs11 = New System.Windows.Forms.ListBox
        Me.txtQualities11 = New System.Windows.Forms.TextBox
        Me.txtIdeas11 = New System.Windows.Forms.TextBox
        Me.lstInterests12 = New System.Windows.Forms.ListBox
        Me.lstSkills12 = New System.Windows.Forms.ListBox
        Me.lstFavsubs12 = New System.Windows.Forms.ListBox
        Me.lstBestsubs12 = New System.Windows.Forms.ListBox
        Me.lstValues12 = New System.Windows.Forms.ListBox
        Me.txtQualities12 = New System.Windows.Forms.TextBox
        Me.txtIdeas12 = New System.Windows.Forms.TextBox
        Me.lstInterests13 = New System.Windows.Forms.ListBox
        Me.lstSkills13 = New System.Windows.Forms.ListBox
        Me.lstFavsubs13 = New System.Windows.Forms.ListBox
        Me.lstBestsubs13 = New System.Windows.Forms.ListBox
        Me.lstValues13 = New System.Windows.Forms.ListBox
        Me.txtQualities13 = New System.Windows.Forms.TextBox
        Me.txtIdeas13 = New System.Windows.Forms.TextBox
        Me.lstInterests14 = New System.Windows.Forms.ListBox
        Me.lstSkills14 = New System.Windows.Forms.ListBox
        Me.lstFavsubs14 = New System.Windows.Forms.ListBox
        Me.lstBestsubs14 = New System.Windows.Forms.ListBox
        Me.lstValues14 = New System.Windows.Forms.ListBox
        Me.txtQualities14 = New System.Windows.Forms.TextBox
        Me.txtIdeas14 = New System.Windows.Forms.TextBox

        Me.ClientSize = New System.Drawing.Size(1180, 760)
        Me.KeyPreview = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmFIStudents"
        Me.Text = "Students"

        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer1.SplitterDistance = 290

        '
        'Student list
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Dim w As Integer = Me.Panel1.Width
        Dim h As Integer = Me.Panel1.Height
        Put(Me.PictureBox1, Me.Panel1, w - 16, 0, 16, h, AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right)
        Put(Me.vsfStudents, Me.Panel1, 0, 0, w - 16, h - 186)
        Put(Me.lstUpdate, Me.Panel1, 0, 0, w - 16, h - 186)
        Me.lstUpdate.Visible = False
        Dim aBottom As AnchorStyles = AnchorStyles.Bottom Or AnchorStyles.Left
        Put(Me.cmdImport, Me.Panel1, 12, h - 180, 175, 26, aBottom)
        Me.cmdImport.Text = "Import students"
        Put(Me.txtlook, Me.Panel1, 193, h - 177, 74, 20, aBottom)
        Put(Me.cmdAdd, Me.Panel1, 12, h - 146, 125, 26, aBottom)
        Me.cmdAdd.Text = "Add a student"
        Put(Me.cmdDelete, Me.Panel1, 142, h - 146, 125, 26, aBottom)
        Me.cmdDelete.Text = "Delete this student"
        Put(Me.cmdBack, Me.Panel1, 12, h - 114, 60, 26, aBottom)
        Me.cmdBack.Text = "< Back"
        Put(Me.cmdNext, Me.Panel1, 77, h - 114, 60, 26, aBottom)
        Me.cmdNext.Text = "Next >"
        Put(Me.cmdExport4CV, Me.Panel1, 142, h - 114, 125, 26, aBottom)
        Me.cmdExport4CV.Text = "Export for CV"
        Me.cmdDelete.Visible = False
        Me.cmdBack.Visible = False
        Me.cmdNext.Visible = False
        Me.cmdExport4CV.Visible = False

        '
        'The right side: details, page buttons, heading, pages and session notes
        '
        Dim pRight As System.Windows.Forms.Control = Me.SplitContainer1.Panel2
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        pRight.Controls.Add(Me.TabControl1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Height = 24
        pRight.Controls.Add(Me.Panel4)
        Me.lblYeartop.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblYeartop.Height = 24
        Me.lblYeartop.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblYeartop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        pRight.Controls.Add(Me.lblYeartop)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Height = 62
        pRight.Controls.Add(Me.Panel8)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Height = 138
        pRight.Controls.Add(Me.Panel2)

        '
        'Panel2: the student's details
        '
        Put(Me.txtFamilyname, Me.Panel2, 82, 6, 120, 20, , "Family name")
        Put(Me.txtFirstnames, Me.Panel2, 292, 6, 120, 20, , "First names")
        Put(Me.txtPreferredname, Me.Panel2, 490, 6, 100, 20, , "Preferred")
        Put(Me.txtYear, Me.Panel2, 632, 6, 30, 20, , "Year")
        Put(Me.txtClass, Me.Panel2, 706, 6, 50, 20, , "Class")
        Put(Me.txtGroup, Me.Panel2, 806, 6, 60, 20, , "Group", Me.Label178)
        Put(Me.cmbGender, Me.Panel2, 82, 32, 120, 21, , "Gender")
        Me.cmbGender.Items.AddRange(New Object() {"Male", "Female"})
        Put(Me.txtDateofbirth, Me.Panel2, 292, 32, 120, 20, , "Date of birth")
        Put(Me.cmbEthnicity, Me.Panel2, 490, 32, 100, 21, , "Ethnicity")
        Me.cmbEthnicity.Items.AddRange(New Object() {"European", "Maori", "Pasifika", "Asian", "Other"})
        Put(Me.txtNSID, Me.Panel2, 632, 32, 74, 20, , "NSID")
        Put(Me.txtSMSnumber, Me.Panel2, 772, 32, 94, 20, , "SMS no.")
        Put(Me.txtHomephone, Me.Panel2, 82, 58, 120, 20, , "Home phone")
        Put(Me.txtCellphone, Me.Panel2, 292, 58, 120, 20, , "Cell phone")
        Put(Me.txtEmail, Me.Panel2, 490, 58, 250, 20, , "Email")
        Put(Me.cmdEmail, Me.Panel2, 746, 56, 60, 24)
        Me.cmdEmail.Text = "Email"
        Put(Me.txtAddress1, Me.Panel2, 82, 84, 120, 20, , "Address")
        Put(Me.txtAddress2, Me.Panel2, 206, 84, 120, 20)
        Put(Me.txtAddress3, Me.Panel2, 330, 84, 120, 20)
        Put(Me.txtAddress4, Me.Panel2, 454, 84, 120, 20)
        Put(Me.txtPostcode, Me.Panel2, 650, 84, 50, 20, , "Postcode")
        Put(Me.txtPassword, Me.Panel2, 82, 110, 80, 20, , "Password")
        Me.txtPassword.PasswordChar = "*"c
        Put(Me.cmdShowpassword, Me.Panel2, 166, 108, 50, 24)
        Me.cmdShowpassword.Text = "Show"
        Put(Me.chkRights, Me.Panel2, 230, 110, 200, 20)
        Me.chkRights.AutoSize = True
        Me.chkRights.Text = "Student may update own record"
        Put(Me.cmdMUSACUpdate, Me.Panel2, 490, 108, 150, 24)
        Me.cmdMUSACUpdate.Text = "Update from MUSAC"
        Me.cmdMUSACUpdate.Visible = (sCMPath <> "")
        ' Kept out of sight: the encoded password, the changed-data text and the mail handler.
        Put(Me.lblPassword, Me.Panel2, 600, 112, 60, 16)
        Me.lblPassword.Visible = False
        Put(Me.txtChangeddata, Me.Panel2, 670, 110, 60, 20)
        Me.txtChangeddata.Visible = False
        Put(Me.wb1, Me.Panel2, 740, 110, 20, 20)
        Me.wb1.Visible = False

        '
        'Panel8: the page buttons
        '
        NavButton(Me.cmdYear7, "Year 7", 0, 0)
        NavButton(Me.cmdYear8, "Year 8", 1, 0)
        NavButton(Me.cmdYear9, "Year 9", 2, 0)
        NavButton(Me.cmdYear10, "Year 10", 3, 0)
        NavButton(Me.cmdYear11, "Year 11", 4, 0)
        NavButton(Me.cmdYear12, "Year 12", 5, 0)
        NavButton(Me.cmdYear13, "Year 13", 6, 0)
        NavButton(Me.cmdYear14, "Year 14", 7, 0)
        NavButton(Me.cmdAllyears, "All years", 8, 0)
        NavButton(Me.cmdAppointments, "Appointments", 9, 0)
        NavButton(Me.cmdSubjects, "Subjects", 0, 1)
        NavButton(Me.cmdStandards, "Standards", 1, 1)
        NavButton(Me.cmdNotes, "Notes", 2, 1)
        NavButton(Me.cmdCaregivers, "Caregivers", 3, 1)
        NavButton(Me.cmdWork, "Work", 4, 1)
        NavButton(Me.cmdEvents, "Events", 5, 1)
        NavButton(Me.cmdSensitive, "Sensitive", 6, 1)
        NavButton(Me.cmdDestination, "Destination", 7, 1)
        NavButton(Me.cmdPhotos, "Photos", 8, 1)

        '
        'Panel4: session notes, 24 high until Button7 opens it
        '
        w = Me.Panel4.Width
        Put(Me.Button7, Me.Panel4, 0, 0, 120, 24)
        Me.Button7.Text = "Session Notes"
        Put(Me.rtbNotes, Me.Panel4, 0, 28, w, 332, AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)
        Put(Me.Button8, Me.Panel4, 10, 370, 80, 26)
        Me.Button8.Text = "Print"
        Put(Me.Button9, Me.Panel4, 100, 370, 160, 26)
        Me.Button9.Text = "Save to general notes"
        Put(Me.Button10, Me.Panel4, 270, 370, 110, 26)
        Me.Button10.Text = "Email student"
        Put(Me.cmdEmailelse, Me.Panel4, 390, 370, 140, 26)
        Me.cmdEmailelse.Text = "Email someone else"

        '
        'TabControl1's pages, in the order of the code's indices
        '
        NewPage(Me.TabPage1, "Year 7")
        NewPage(Me.TabPage2, "Year 8")
        NewPage(Me.TabPage3, "Year 9")
        NewPage(Me.TabPage4, "Year 10")
        NewPage(Me.TabPage5, "Year 11")
        NewPage(Me.TabPage6, "Year 12")
        NewPage(Me.TabPage7, "Year 13")
        NewPage(Me.TabPage8, "All years")
        NewPage(Me.TabPage9, "Appointments")
        NewPage(Me.TabPage11, "Subjects")
        NewPage(Me.TabPage12, "General notes")
        NewPage(Me.TabPage13, "Caregivers")
        NewPage(Me.TabPage14, "Standards")
        NewPage(Me.TabPage15, "Year 14")
        NewPage(Me.TabPage16, "Work")
        NewPage(Me.TabPage19, "Events")
        NewPage(Me.TabPage20, "Sensitive")
        NewPage(Me.TabPage21, "Destination")
        NewPage(Me.TabPage22, "Photos")

        '
        'Year pages: one list per chosen topic, the two written topics, achievements and goals
        '
        YearList(Me.lstInterests7, Me.TabPage1, 0, "Interests")
        YearList(Me.lstSkills7, Me.TabPage1, 1, "Skills")
        YearList(Me.lstFavsubs7, Me.TabPage1, 2, "Favourite subjects")
        YearList(Me.lstBestsubs7, Me.TabPage1, 3, "Best subjects")
        YearList(Me.lstValues7, Me.TabPage1, 4, "Values")
        YearText(Me.txtQualities7, Me.TabPage1, 0, "Qualities")
        YearText(Me.txtIdeas7, Me.TabPage1, 1, "Ideas")
        YearMore(Me.TabPage1, Me.lblAch7, Me.cmbAch7, Me.cmdAch7, Me.grdGoals7)

        YearList(Me.lstInterests8, Me.TabPage2, 0, "Interests")
        YearList(Me.lstSkills8, Me.TabPage2, 1, "Skills")
        YearList(Me.lstFavsubs8, Me.TabPage2, 2, "Favourite subjects")
        YearList(Me.lstBestsubs8, Me.TabPage2, 3, "Best subjects")
        YearList(Me.lstValues8, Me.TabPage2, 4, "Values")
        YearText(Me.txtQualities8, Me.TabPage2, 0, "Qualities")
        YearText(Me.txtIdeas8, Me.TabPage2, 1, "Ideas")
        YearMore(Me.TabPage2, Me.Label168, Me.cmbAch8, Me.cmdAch8, Me.grdGoals8)

        YearList(Me.lstInterests9, Me.TabPage3, 0, "Interests")
        YearList(Me.lstSkills9, Me.TabPage3, 1, "Skills")
        YearList(Me.lstFavsubs9, Me.TabPage3, 2, "Favourite subjects")
        YearList(Me.lstBestsubs9, Me.TabPage3, 3, "Best subjects")
        YearList(Me.lstValues9, Me.TabPage3, 4, "Values")
        YearText(Me.txtQualities9, Me.TabPage3, 0, "Qualities")
        YearText(Me.txtIdeas9, Me.TabPage3, 1, "Ideas")
        YearMore(Me.TabPage3, Me.Label172, Me.cmbAch9, Me.cmdAch9, Me.grdGoals9)

        YearList(Me.lstInterests10, Me.TabPage4, 0, "Interests")
        YearList(Me.lstSkills10, Me.TabPage4, 1, "Skills")
        YearList(Me.lstFavsubs10, Me.TabPage4, 2, "Favourite subjects")
        YearList(Me.lstBestsubs10, Me.TabPage4, 3, "Best subjects")
        YearList(Me.lstValues10, Me.TabPage4, 4, "Values")
        YearText(Me.txtQualities10, Me.TabPage4, 0, "Qualities")
        YearText(Me.txtIdeas10, Me.TabPage4, 1, "Ideas")
        YearMore(Me.TabPage4, Me.Label59, Me.cmbAch10, Me.cmdAch10, Me.grdGoals10)

        YearList(Me.lstInterests11, Me.TabPage5, 0, "Interests")
        YearList(Me.lstSkills11, Me.TabPage5, 1, "Skills")
        YearList(Me.lstFavsubs11, Me.TabPage5, 2, "Favourite subjects")
        YearList(Me.lstBestsubs11, Me.TabPage5, 3, "Best subjects")
        YearList(Me.lstValues11, Me.TabPage5, 4, "Values")
        YearText(Me.txtQualities11, Me.TabPage5, 0, "Qualities")
        YearText(Me.txtIdeas11, Me.TabPage5, 1, "Ideas")
        YearMore(Me.TabPage5, Me.Label169, Me.cmbAch11, Me.cmdAch11, Nothing)

        YearList(Me.lstInterests12, Me.TabPage6, 0, "Interests")
        YearList(Me.lstSkills12, Me.TabPage6, 1, "Skills")
        YearList(Me.lstFavsubs12, Me.TabPage6, 2, "Favourite subjects")
        YearList(Me.lstBestsubs12, Me.TabPage6, 3, "Best subjects")
        YearList(Me.lstValues12, Me.TabPage6, 4, "Values")
        YearText(Me.txtQualities12, Me.TabPage6, 0, "Qualities")
        YearText(Me.txtIdeas12, Me.TabPage6, 1, "Ideas")
        YearMore(Me.TabPage6, Me.Label170, Me.cmbAch12, Me.cmdAch12, Nothing)

        YearList(Me.lstInterests13, Me.TabPage7, 0, "Interests")
        YearList(Me.lstSkills13, Me.TabPage7, 1, "Skills")
        YearList(Me.lstFavsubs13, Me.TabPage7, 2, "Favourite subjects")
        YearList(Me.lstBestsubs13, Me.TabPage7, 3, "Best subjects")
        YearList(Me.lstValues13, Me.TabPage7, 4, "Values")
        YearText(Me.txtQualities13, Me.TabPage7, 0, "Qualities")
        YearText(Me.txtIdeas13, Me.TabPage7, 1, "Ideas")
        YearMore(Me.TabPage7, Me.Label171, Me.cmbAch13, Me.cmdAch13, Nothing)

        YearList(Me.lstInterests14, Me.TabPage15, 0, "Interests")
        YearList(Me.lstSkills14, Me.TabPage15, 1, "Skills")
        YearList(Me.lstFavsubs14, Me.TabPage15, 2, "Favourite subjects")
        YearList(Me.lstBestsubs14, Me.TabPage15, 3, "Best subjects")
        YearList(Me.lstValues14, Me.TabPage15, 4, "Values")
        YearText(Me.txtQualities14, Me.TabPage15, 0, "Qualities")
        YearText(Me.txtIdeas14, Me.TabPage15, 1, "Ideas")
        YearMore(Me.TabPage15, Me.Label173, Me.cmbAch14, Me.cmdAch14, Nothing)

        '
        'All years: the topics of every year, and the achievements
        '
        w = Me.TabPage8.Width
        h = Me.TabPage8.Height
        Dim aAll As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Dim aLow As AnchorStyles = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Put(Me.vsfAll, Me.TabPage8, 6, 6, w - 12, h - 206, aAll)
        Me.vsfAll.Cols = 3
        Me.vsfAll.ExtendLastCol = True
        Caption(Me.TabPage8, "Achievements", 6, h - 194, aBottom)
        Put(Me.grdAchievements, Me.TabPage8, 6, h - 176, w - 12, 170, aLow)

        '
        'Appointments
        '
        Put(Me.vsfApps, Me.TabPage9, 8, 8, Me.TabPage9.Width - 16, Me.TabPage9.Height - 16, aAll)

        '
        'Subjects: the options of years 9 to 14
        '
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage11.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Height = 26
        Me.TabPage11.Controls.Add(Me.Panel10)
        Caption(Me.Panel10, "Subject options by year", 6, 6, , Me.Label67)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel11.Height = 22
        Me.TabPage11.Controls.Add(Me.Panel11)
        Caption(Me.Panel11, "Options are imported from the school's student records", 6, 4, , Me.Label68)
        With Me.TableLayoutPanel2
            .ColumnCount = 3
            .RowCount = 4
            For i = 1 To 3
                .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33!))
            Next
            .RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0!))
            .RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
            .RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0!))
            .RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        End With
        OptionsYear(Me.Panel13, Me.Label62, Me.cmdImp9opts, Me.grd9opts, "Year 9", 0, 0)
        OptionsYear(Me.Panel14, Me.Label63, Me.cmdImp10opts, Me.grd10opts, "Year 10", 1, 0)
        OptionsYear(Me.Panel15, Me.Label64, Me.cmdImp11opts, Me.grd11opts, "Year 11", 2, 0)
        OptionsYear(Me.Panel16, Me.Label65, Me.cmdImp12opts, Me.grd12opts, "Year 12", 0, 2)
        OptionsYear(Me.Panel17, Me.Label66, Me.cmdImp13opts, Me.grd13opts, "Year 13", 1, 2)
        OptionsYear(Me.Panel12, Me.Label61, Me.cmdImp14opts, Me.grd14opts, "Year 14", 2, 2)
        ' Copy button 10k heads the k-th grid, years 10 to 14, and copies in the year before's.
        Dim pCopy() As Panel = {Me.Panel14, Me.Panel15, Me.Panel16, Me.Panel17, Me.Panel12}
        Dim bCopy() As Button = {Me.cmdCopyx102, Me.cmdCopyx103, Me.cmdCopyx104, Me.cmdCopyx105, Me.cmdCopyx106}
        For i = 0 To 4
            bCopy(i).Text = "Copy year " & (i + 9).ToString
            bCopy(i).Width = 100
            bCopy(i).Dock = DockStyle.Right
            pCopy(i).Controls.Add(bCopy(i))
        Next

        '
        'General notes
        '
        w = Me.TabPage12.Width
        h = Me.TabPage12.Height
        Put(Me.rtbGeneralNotes, Me.TabPage12, 8, 10, w - 16, h - 60, aAll)
        Put(Me.Button3, Me.TabPage12, 8, h - 40, 110, 28, aBottom)
        Me.Button3.Text = "Date stamp"

        '
        'Caregivers: mail and doctor, caregiver 1, caregiver 2
        '
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.RowCount = 1
        For i = 1 To 3
            Me.TableLayoutPanel3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33!))
        Next
        Me.TableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TabPage13.Controls.Add(Me.TableLayoutPanel3)
        For Each p As System.Windows.Forms.Panel In New System.Windows.Forms.Panel() {Me.Panel18, Me.Panel19, Me.Panel20}
            p.Dock = System.Windows.Forms.DockStyle.Fill
            Me.TableLayoutPanel3.Controls.Add(p)
        Next
        w = Me.Panel18.Width
        h = Me.Panel18.Height
        Put(Me.txtMailto, Me.Panel18, 100, 6, w - 106, 20, AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, "Mail to", Me.Label69)
        Put(Me.txtDoctor, Me.Panel18, 100, 32, w - 106, 20, AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, "Doctor", Me.Label176)
        Put(Me.txtDocphone, Me.Panel18, 100, 58, w - 106, 20, AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, "Doctor's phone", Me.Label177)
        Caption(Me.Panel18, "Comments", 6, 88, , Me.Label84)
        Put(Me.grdCGComments, Me.Panel18, 6, 106, w - 12, h - 112, aAll)
        Caregiver(Me.Panel19, "Caregiver 1", New System.Windows.Forms.Label() {Me.Label70, Me.Label71, Me.Label174, Me.Label72, Me.Label73, Me.Label74, Me.Label75, Me.Label76}, _
            New System.Windows.Forms.TextBox() {Me.txtCG1Name, Me.txtCG1Relationship, Me.txtCG1Add1, Me.txtCG1Add2, Me.txtCG1Add3, Me.txtCG1Add4, Me.txtCG1Hphone, Me.txtCG1Wphone, Me.txtCG1Cphone, Me.txtCG1Email}, Me.Button1)
        Caregiver(Me.Panel20, "Caregiver 2", New System.Windows.Forms.Label() {Me.Label77, Me.Label78, Me.Label175, Me.Label79, Me.Label80, Me.Label81, Me.Label82, Me.Label83}, _
            New System.Windows.Forms.TextBox() {Me.txtCG2Name, Me.txtCG2Relationship, Me.txtCG2Add1, Me.txtCG2Add2, Me.txtCG2Add3, Me.txtCG2Add4, Me.txtCG2Hphone, Me.txtCG2Wphone, Me.txtCG2Cphone, Me.txtCG2Email}, Me.Button2)

        '
        'Standards: the standards taken, and the credits summary
        '
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage14.Controls.Add(Me.TabControl2)
        Me.TabPage17.Text = "Standards"
        Me.TabPage18.Text = "Summary"
        Me.TabControl2.TabPages.Add(Me.TabPage17)
        Me.TabControl2.TabPages.Add(Me.TabPage18)
        Me.TabPage17.Bounds = Me.TabControl2.DisplayRectangle
        Me.TabPage18.Bounds = Me.TabControl2.DisplayRectangle
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TabPage17.Controls.Add(Me.TableLayoutPanel4)
        Me.Panel21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Controls.Add(Me.Panel21, 0, 0)
        Me.grdUnits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Controls.Add(Me.grdUnits, 0, 1)
        Caption(Me.Panel21, "Standards for", 6, 10, , Me.Label126)
        Put(Me.cmbDisplay, Me.Panel21, 90, 6, 100, 21)
        Put(Me.cmdNZQAUpdate, Me.Panel21, 200, 4, 240, 26)
        Me.cmdNZQAUpdate.Visible = False
        Put(Me.cmdPrintStandards, Me.Panel21, 450, 4, 80, 26)
        Me.cmdPrintStandards.Text = "Print"
        ' A working grid the code fills and reads, never shown.
        Put(Me.grdHold, Me.Panel21, 540, 4, 20, 20)
        Me.grdHold.Visible = False
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New RowStyle(SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TabPage18.Controls.Add(Me.TableLayoutPanel5)
        Me.Panel22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Controls.Add(Me.Panel22, 0, 0)
        Me.grdSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Controls.Add(Me.grdSummary, 0, 1)
        Me.grdLitNum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdLitNum.Cols = 4
        Me.grdLitNum.Rows = 3
        Me.TableLayoutPanel5.Controls.Add(Me.grdLitNum, 0, 2)
        Caption(Me.Panel22, "Credits summary", 6, 10, , Me.Label127)

        '
        'Work: employments, Star and Gateway
        '
        w = Me.TabPage16.Width
        h = Me.TabPage16.Height
        Caption(Me.TabPage16, "Work experience and employment", 6, 4)
        Put(Me.grdEmployments, Me.TabPage16, 6, 22, w - 12, 170, AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)
        Put(Me.TableLayoutPanel1, Me.TabPage16, 6, 198, w - 12, h - 204, aAll)
        With Me.TableLayoutPanel1
            .ColumnCount = 2
            .RowCount = 3
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
            .RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0!))
            .RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
            .RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        End With
        OptionsYear(Me.Panel6, Me.Label56, Me.cmdStar, Me.grdStar, "Star courses", 0, 0, Me.TableLayoutPanel1)
        Me.TableLayoutPanel1.SetRowSpan(Me.grdStar, 2)
        Me.cmdStar.Text = "Update"
        Me.cmdStar.Visible = True
        OptionsYear(Me.Panel7, Me.Label57, Me.cmdGateway, Me.grdGateway, "Gateway", 1, 0, Me.TableLayoutPanel1)
        Me.cmdGateway.Text = "Update"
        Me.cmdGateway.Visible = True
        Me.grdGWCourses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Controls.Add(Me.grdGWCourses, 1, 2)

        '
        'Events
        '
        Put(Me.grdEvents, Me.TabPage19, 6, 6, Me.TabPage19.Width - 12, Me.TabPage19.Height - 12, aAll)

        '
        'Sensitive
        '
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage20.Controls.Add(Me.Panel9)
        w = Me.Panel9.Width
        h = Me.Panel9.Height
        Caption(Me.Panel9, "Sensitive information", 6, 6, , Me.Label58)
        Put(Me.rtbSensitive, Me.Panel9, 6, 24, w - 12, h - 64, aAll)
        Caption(Me.Panel9, "Notes kept by others", 6, h - 30, aBottom, Me.Label60)
        Put(Me.cmdViewothers, Me.Panel9, 130, h - 34, 110, 26, aBottom)
        Me.cmdViewothers.Text = "View others"

        '
        'Destination: where the student went, and what each year's plan was
        '
        h = Me.TabPage21.Height
        w = Me.TabPage21.Width
        Put(Me.cmbDestination, Me.TabPage21, 100, 6, 220, 21, , "Destination")
        Put(Me.cmdAdddestinations, Me.TabPage21, 326, 4, 100, 26)
        Me.cmdAdddestinations.Text = "Edit list"
        Put(Me.txtDateleft, Me.TabPage21, 100, 36, 100, 20, , "Date left")
        Caption(Me.TabPage21, "Contact details", 6, 64)
        Put(Me.rtbContact, Me.TabPage21, 6, 82, 420, h - 88, AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left)
        Caption(Me.TabPage21, "Plans by year", 450, 10)
        Dim aWide As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Put(Me.txtDest7, Me.TabPage21, 510, 36, w - 516, 20, aWide, "Year 7")
        Put(Me.txtDest8, Me.TabPage21, 510, 62, w - 516, 20, aWide, "Year 8")
        Put(Me.txtDest9, Me.TabPage21, 510, 88, w - 516, 20, aWide, "Year 9")
        Put(Me.txtDest10, Me.TabPage21, 510, 114, w - 516, 20, aWide, "Year 10")
        Put(Me.txtDest11, Me.TabPage21, 510, 140, w - 516, 20, aWide, "Year 11")
        Put(Me.txtdest12, Me.TabPage21, 510, 166, w - 516, 20, aWide, "Year 12")
        Put(Me.txtDest13, Me.TabPage21, 510, 192, w - 516, 20, aWide, "Year 13")
        Put(Me.txtDest14, Me.TabPage21, 510, 218, w - 516, 20, aWide, "Year 14")

        '
        'Photos
        '
        Put(Me.PictureBox3, Me.TabPage22, 6, 6, 240, 300)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Caption(Me.TabPage22, "No photograph", 6, 312, , Me.lblPhotograph)

        '
        'Components
        '
        Me.ofd1.Filter = "Pictures|*.jpg;*.jpeg;*.png;*.bmp;*.gif|All files|*.*"

    End Sub

    ''' <summary>
    ''' Sets a control's place, size and anchor and adds it to its parent, with a caption to its
    ''' left when one is given (lbl, when the code names that caption).
    ''' </summary>
    Private Function Put(Of T As Control)(ByVal c As T, ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, _
        Optional ByVal a As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left, Optional ByVal sCaption As String = "", Optional ByVal lbl As Label = Nothing) As T
        If sCaption <> "" Then
            ' The caption ends just before the control.
            Caption(parent, sCaption, Math.Max(x - TextRenderer.MeasureText(sCaption, parent.Font).Width - 4, 4), y + 3, , lbl)
        End If
        c.SetBounds(x, y, w, h)
        c.Anchor = a
        c.TabIndex = parent.Controls.Count
        parent.Controls.Add(c)
        Return c
    End Function

    Private Sub Caption(ByVal parent As Control, ByVal sText As String, ByVal x As Integer, ByVal y As Integer, _
        Optional ByVal a As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left, Optional ByVal lbl As Label = Nothing)
        If lbl Is Nothing Then lbl = New Label
        lbl.AutoSize = True
        lbl.Text = sText
        lbl.Location = New Point(x, y)
        lbl.Anchor = a
        parent.Controls.Add(lbl)
    End Sub

    Private Sub NavButton(ByVal b As Button, ByVal sText As String, ByVal iCol As Integer, ByVal iRow As Integer)
        Put(b, Me.Panel8, 2 + iCol * 88, 2 + iRow * 30, 86, 28)
        b.Text = sText
    End Sub

    Private Sub NewPage(ByVal p As TabPage, ByVal sText As String)
        p.Text = sText
        Me.TabControl1.TabPages.Add(p)
        ' Sized now so that what is placed on it is anchored to its real size.
        p.Bounds = Me.TabControl1.DisplayRectangle
    End Sub

    ''' <summary>
    ''' One of a year page's five lists, in column iCol of the top row.
    ''' </summary>
    Private Sub YearList(ByVal lst As ListBox, ByVal page As TabPage, ByVal iCol As Integer, ByVal sCaption As String)
        Caption(page, sCaption, 6 + iCol * 174, 4)
        Put(lst, page, 6 + iCol * 174, 20, 168, 110)
    End Sub

    Private Sub YearText(ByVal t As TextBox, ByVal page As TabPage, ByVal iCol As Integer, ByVal sCaption As String)
        Caption(page, sCaption, 6 + iCol * 348, 136)
        Put(t, page, 6 + iCol * 348, 152, 342, 60)
        t.Multiline = True
        t.ScrollBars = ScrollBars.Vertical
    End Sub

    ''' <summary>
    ''' A year page's achievements and, for the years that have one, its goals grid.
    ''' </summary>
    Private Sub YearMore(ByVal page As TabPage, ByVal lbl As Label, ByVal cmb As ComboBox, ByVal cmd As Button, ByVal grdGoals As FlexCell.Grid)
        Caption(page, "Achievements", 702, 136, , lbl)
        Put(cmb, page, 702, 152, 168, 21)
        Put(cmd, page, 702, 180, 168, 26)
        cmd.Text = "Edit list"
        If grdGoals IsNot Nothing Then
            Caption(page, "Goals", 6, 218)
            Put(grdGoals, page, 6, 234, page.Width - 12, page.Height - 240, AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right)
            grdGoals.Cols = 6
            grdGoals.ExtendLastCol = True
        End If
    End Sub

    ''' <summary>
    ''' A heading panel (caption and a hidden import button) over its grid, in a table cell; the
    ''' table is the Subjects page's unless another is given.
    ''' </summary>
    Private Sub OptionsYear(ByVal pnl As Panel, ByVal lbl As Label, ByVal cmd As Button, ByVal grd As FlexCell.Grid, ByVal sCaption As String, _
        ByVal iCol As Integer, ByVal iRow As Integer, Optional ByVal tlp As TableLayoutPanel = Nothing)
        If tlp Is Nothing Then tlp = Me.TableLayoutPanel2
        pnl.Dock = DockStyle.Fill
        tlp.Controls.Add(pnl, iCol, iRow)
        Caption(pnl, sCaption, 4, 8, , lbl)
        cmd.Text = "Import"
        cmd.Width = 80
        cmd.Dock = DockStyle.Right
        cmd.Visible = False
        pnl.Controls.Add(cmd)
        grd.Dock = DockStyle.Fill
        tlp.Controls.Add(grd, iCol, iRow + 1)
    End Sub

    ''' <summary>
    ''' A caregiver's column: heading, then name, relationship, four address lines, three phones
    ''' and email, and the caregiver's button.
    ''' </summary>
    Private Sub Caregiver(ByVal pnl As Panel, ByVal sHead As String, ByVal lbls() As Label, ByVal txts() As TextBox, ByVal cmd As Button)
        Dim sCaps() As String = {"Name", "Relationship", "Address", "", "", "", "Home phone", "Work phone", "Cell phone", "Email"}
        Dim i As Integer
        Dim iLbl As Integer = 1
        Dim w As Integer = pnl.Width
        Caption(pnl, sHead, 6, 6, , lbls(0))
        lbls(0).Font = New Font(lbls(0).Font, FontStyle.Bold)
        For i = 0 To txts.Length - 1
            If sCaps(i) <> "" Then
                Put(txts(i), pnl, 100, 28 + i * 26, w - 106, 20, AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right, sCaps(i), lbls(iLbl))
                iLbl = iLbl + 1
            Else
                Put(txts(i), pnl, 100, 28 + i * 26, w - 106, 20, AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)
            End If
        Next
        Put(cmd, pnl, 100, 32 + txts.Length * 26, 140, 26)
        cmd.Text = "Email " & LCase(sHead)
    End Sub

End Class
