' Declares the controls and private state of a Windows Forms form that combines FlexCell grids,
' list boxes, option and check boxes, date pickers, rich text boxes, file and colour dialogs, and
' a C1 print document shown through a C1 preview control with its toolbar buttons. The class is
' Partial, so the compiler joins it with any other Partial part of the same name into one type.
' Controls are Friend WithEvents fields, so Handles clauses in this class can bind to their
' events. The Dim fields are private flags, record numbers, strings and arrays that carry state
' from one handler to the next.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFIPrints
    Inherits System.Windows.Forms.Form

    'Flexcell grids 
    'The complete report
    Friend WithEvents grdData As FlexCell.Grid
    'Documents - list of available and list of designed/printed
    Friend WithEvents grdDocs As FlexCell.Grid
    'Tables within the database for design
    Friend WithEvents grdTables As FlexCell.Grid
    'For printing lists
    'Lits of available fields
    Friend WithEvents grdFields As FlexCell.Grid
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new Grid to it detaches Handles-bound handlers
    ''' from the old instance and attaches them to the new one, while setting it to Nothing leaves
    ''' those handlers unbound.
    ''' </summary>
    Friend WithEvents grdList As FlexCell.Grid
    'List of previously designed lists
    Friend WithEvents grdUDLists As FlexCell.Grid
    'For printing analyses
    'Available analysed fields
    Friend WithEvents grdAnalysis As FlexCell.Grid
    ''' <summary>
    ''' Like the other grids, this Grid is Friend rather than Private, so any code in the same
    ''' assembly can read it or replace it, not only this form.
    ''' </summary>
    Friend WithEvents grdStudents As FlexCell.Grid
    Friend WithEvents grdHold As FlexCell.Grid
    Friend WithEvents grdSummary As FlexCell.Grid
    Friend WithEvents grdLitnum As FlexCell.Grid

    ''' <summary>
    ''' Typed as the IContainer interface and, unlike the controls, Private. It stays Nothing until
    ''' a container is assigned, so code that adds components to it cannot assume an instance
    ''' exists.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' cpd1 is a C1PrintDocument held WithEvents, so its document events can be handled in this
    ''' class. It is a separate object from cpp1, the C1PrintPreview control declared below.
    ''' </summary>
    Friend WithEvents cpd1 As C1.C1PrintDocument.C1PrintDocument
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' One TabControl hosts the numbered TabPage fields. The numbers in their names set nothing:
    ''' page order comes from the order pages are added to the control's TabPages collection.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Each c1pBtn field that follows is a PreviewToolBarButton. The separators are declared with
    ''' the same type as the action buttons, so only their names tell them apart here.
    ''' </summary>
    Friend WithEvents cpp1 As C1.Win.C1PrintPreview.C1PrintPreview
    Friend WithEvents c1pBtnFileOpen1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnFileSave1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnFilePrint1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnPageSetup1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnReflow1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnStop1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnDocInfo1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnShowNavigationBar1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator2 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnMouseHand1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnMouseZoom1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnMouseZoomOut1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnMouseSelect1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnFindText1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator3 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnGoFirst1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnGoPrev1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnGoNext1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnGoLast1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator4 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnHistoryPrev1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnHistoryNext1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator5 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnZoomOut1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnZoomIn1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator6 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewActualSize1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewFullPage1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewPageWidth1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewTwoPages1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewFourPages1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator7 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnHelp1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdGenerateanalysis As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents cmdPredesignedlists As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' With the default SelectionMode of One, a single year at most can be chosen. SelectedIndex is
    ''' -1 when nothing is selected, and any handler reading it has to allow for that.
    ''' </summary>
    Friend WithEvents lstYears As System.Windows.Forms.ListBox
    ''' <summary>
    ''' optFormat1 to optFormat4 are separate fields. WinForms makes radio buttons mutually
    ''' exclusive only among siblings in the same parent container, so they act as one choice only
    ''' if they share a panel or group box.
    ''' </summary>
    Friend WithEvents optFormat2 As System.Windows.Forms.RadioButton
    Friend WithEvents optFormat1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPrintLists As System.Windows.Forms.Button
    Friend WithEvents cmdPredesignedanalyses As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lstLists As System.Windows.Forms.ListBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmd2csv As System.Windows.Forms.Button
    Friend WithEvents cmdGenerate As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtListtitle As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdDeletelist As System.Windows.Forms.Button
    Friend WithEvents cmdNewlist As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents optPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents Label15 As System.Windows.Forms.Label
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when the user confirms a file name. Checking that
    ''' result before reading FileName keeps a cancelled dialog from leading to a write to a stale
    ''' or empty path.
    ''' </summary>
    Friend WithEvents sfg1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents optFormat3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents optDest2 As System.Windows.Forms.RadioButton
    Friend WithEvents optDest1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents optApptments2 As System.Windows.Forms.RadioButton
    Friend WithEvents optApptments1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' A DateTimePicker Value carries a time of day as well as the date. That matters whenever two
    ''' of dtp1 to dtp4 bound a range, because a later time on the same day compares as greater.
    ''' </summary>
    Friend WithEvents dtp4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite its opt prefix this is a Panel, not a RadioButton, so it has no Checked property.
    ''' Any radio buttons placed inside it form their own exclusive group.
    ''' </summary>
    Friend WithEvents optOrder1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lstAnalyses As System.Windows.Forms.ListBox
    Friend WithEvents cmdPrintAnalyses As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lstYears2 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents optValues As System.Windows.Forms.RadioButton
    Friend WithEvents optBestsubs As System.Windows.Forms.RadioButton
    Friend WithEvents optFavsubs As System.Windows.Forms.RadioButton
    Friend WithEvents optSkills As System.Windows.Forms.RadioButton
    Friend WithEvents optInterests As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtp2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp1 As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' With the default DropDown style, the user can type text that matches no item. That leaves
    ''' SelectedIndex at -1 while Text is non-empty.
    ''' </summary>
    Friend WithEvents cmbUsers As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents optLandscape2 As System.Windows.Forms.RadioButton
    Friend WithEvents optPortrait2 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' The Rtf property of a RichTextBox holds the formatted content, while Text returns only the
    ''' plain characters. Storing Text therefore loses fonts, sizes and colours.
    ''' </summary>
    Friend WithEvents rtb2 As System.Windows.Forms.RichTextBox
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cmdDeldoc As System.Windows.Forms.Button
    Friend WithEvents cmdNewdoc As System.Windows.Forms.Button
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents rtbDoc As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The font size arrives as ComboBox text, so converting it to a number fails on a blank or
    ''' non-numeric entry unless it is checked first.
    ''' </summary>
    Friend WithEvents cmbFontsize As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents cmbFontname As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents cmdDocPrinting As System.Windows.Forms.Button
    Friend WithEvents cmdDocdesign As System.Windows.Forms.Button
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents cmdProcPrint As System.Windows.Forms.Button
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents lstIDs As System.Windows.Forms.ListBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lstStudents As System.Windows.Forms.ListBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents lstDocs As System.Windows.Forms.ListBox
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    ''' <summary>
    ''' The eight CheckBox fields are independent of one another, unlike the radio buttons, so any
    ''' number of them can be checked at once.
    ''' </summary>
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents optEmployer As System.Windows.Forms.RadioButton
    Friend WithEvents optStudent As System.Windows.Forms.RadioButton
    Friend WithEvents Label28 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Color property keeps its value between showings of the same dialog. Reading it after a
    ''' Cancel result gives the colour from before the dialog opened.
    ''' </summary>
    Friend WithEvents cdl1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents optFormat4 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents optByGroup As System.Windows.Forms.RadioButton
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lstPrintGroup As System.Windows.Forms.ListBox
    Friend WithEvents optYearlevels As System.Windows.Forms.RadioButton
    Friend WithEvents optByClass As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Despite its opt prefix this is a GroupBox that holds radio buttons rather than being one.
    ''' The buttons inside it are exclusive only among themselves.
    ''' </summary>
    Friend WithEvents optByYear As System.Windows.Forms.GroupBox
    Friend WithEvents optNZQADetails As System.Windows.Forms.RadioButton
    Friend WithEvents optFIDetails As System.Windows.Forms.RadioButton
    Friend WithEvents optBoth As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents optYearCurrent As System.Windows.Forms.RadioButton
    Friend WithEvents optYearAll As System.Windows.Forms.RadioButton
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lblWhichkid As System.Windows.Forms.Label
    Friend WithEvents optPurpose As System.Windows.Forms.RadioButton
    Friend WithEvents optGender As System.Windows.Forms.RadioButton
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents lstClass As System.Windows.Forms.ListBox
    ''' <summary>
    ''' optBy_group, optBy_class, optBy_year and optAllstudents are separate controls from
    ''' optByGroup and optByClass declared above. The underscore is the only difference in some of
    ''' these names, so each handler must bind to the intended field.
    ''' </summary>
    Friend WithEvents optBy_group As System.Windows.Forms.RadioButton
    Friend WithEvents optBy_class As System.Windows.Forms.RadioButton
    Friend WithEvents optBy_year As System.Windows.Forms.RadioButton
    Friend WithEvents optAllstudents As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents optSeparate As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Declared without the opt prefix the other radio buttons use; code has to refer to it as
    ''' otAllinone.
    ''' </summary>
    Friend WithEvents otAllinone As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' A class-level Dim declares a Private field. This Boolean starts False for every new instance
    ''' of the form.
    ''' </summary>
    Dim bStarted As Boolean
    'Recordset items
    'Information about the user lists
    Dim lUDListrec As Long
    'Purpose of individual report
    Dim iPurpose As Integer
    ''' <summary>
    ''' Starts False. It is a plain Boolean with no link to cpd1, so it keeps whatever value was
    ''' last assigned, whatever the print document itself is doing.
    ''' </summary>
    Dim cpdactive As Boolean

    'Total fields during the report printing so that we can calculate it
    Dim sTotals() As Single
    'This determines if we are going to calculate totals
    Dim bTotals As Boolean

    'Exporting
    Dim sExportfilename As String
    ''' <summary>
    ''' Starts at 0 and is Private to this form. It is never reset automatically between exports, so
    ''' a handler that relies on it must assign it before use.
    ''' </summary>
    Dim iFexport As Integer
    ''' <summary>
    ''' Nothing until assigned. Len(sHeadmessage) returns 0 in that state, but calling
    ''' sHeadmessage.Length throws a NullReferenceException.
    ''' </summary>
    Dim sHeadmessage As String
    
    ''' <summary>
    ''' Both bSetting and bLoading start False. A guard flag like these holds only if it is set
    ''' before the work it covers and cleared afterwards, including on an exception path, or it
    ''' stays True and blocks later handlers.
    ''' </summary>
    Dim bSetting As Boolean
    ''' <summary>
    ''' Starts at 0, which is also a valid index in a zero-based collection. On its own, a 0 cannot
    ''' show that no row has been chosen.
    ''' </summary>
    Dim iDocrow As Integer
    Dim bLoading As Boolean

    ''' <summary>
    ''' Long here is the 64-bit Int64. Assigning it to an Integer needs a narrowing conversion,
    ''' which throws OverflowException for values above 2,147,483,647.
    ''' </summary>
    Dim lDocrec As Long
    'Format 1=students, 2=staff
    Dim iType As Integer
    Dim sf As Single
    Dim hf As Single
    ''' <summary>
    ''' A String field that stays Nothing until a handler assigns it.
    ''' </summary>
    Dim sDocument As String
    'Format 1=rtb, 2=grid
    Dim iFormat As Integer
    ''' <summary>
    ''' Starts False and, like the other flags, keeps its last value for the life of the form
    ''' instance.
    ''' </summary>
    Dim bDocstarted As Boolean
    ''' <summary>
    ''' A dynamic array that is Nothing until ReDim sizes it, so UBound or Length before then
    ''' throws. ReDim without Preserve discards the earlier elements. For example, ReDim
    ''' sStandards(4) gives five elements with indices 0 to 4.
    ''' </summary>
    Dim sStandards() As String
    
    ''' <summary>
    ''' The four numeracy and literacy strings all start as Nothing. Len treats each as length 0,
    ''' but their instance members such as Length or Trim throw until a value is assigned.
    ''' </summary>
    Dim sNumeracy1 As String
    Dim sNumeracy2 As String
    Dim sLiteracy1 As String
    Dim sLiteracy2 As String
End Class
