' Declares part of a Windows Forms window: its controls as WithEvents fields, two string tables
' kept at form level, a constructor that builds the controls, and a key handler. The WithEvents
' fields let any Handles clause in the class bind to a control's events, and the constructor must
' run InitializeComponent before those fields refer to anything.
Imports System.Windows.Forms
Imports JRO

Partial Public Class frmFIStudents
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents means that assigning a new control to a field moves its Handles-bound event
    ''' handlers to that control; until it is assigned, each such field is Nothing.
    ''' </summary>
    Friend WithEvents grdHold As FlexCell.Grid
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents cmdAch7 As System.Windows.Forms.Button
    Friend WithEvents cmbAch7 As System.Windows.Forms.ComboBox
    Friend WithEvents lblAch7 As System.Windows.Forms.Label
    Friend WithEvents cmdAch8 As System.Windows.Forms.Button
    Friend WithEvents cmbAch8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label168 As System.Windows.Forms.Label
    Friend WithEvents cmdAch10 As System.Windows.Forms.Button
    Friend WithEvents cmbAch10 As System.Windows.Forms.ComboBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents cmdAch11 As System.Windows.Forms.Button
    Friend WithEvents cmbAch11 As System.Windows.Forms.ComboBox
    Friend WithEvents Label169 As System.Windows.Forms.Label
    Friend WithEvents cmdAch12 As System.Windows.Forms.Button
    Friend WithEvents cmbAch12 As System.Windows.Forms.ComboBox
    Friend WithEvents Label170 As System.Windows.Forms.Label
    Friend WithEvents cmdAch13 As System.Windows.Forms.Button
    Friend WithEvents cmbAch13 As System.Windows.Forms.ComboBox
    Friend WithEvents Label171 As System.Windows.Forms.Label
    Friend WithEvents cmdAch14 As System.Windows.Forms.Button
    Friend WithEvents cmbAch14 As System.Windows.Forms.ComboBox
    Friend WithEvents Label173 As System.Windows.Forms.Label
    Friend WithEvents Label172 As System.Windows.Forms.Label
    Friend WithEvents cmbAch9 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAch9 As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblPhotograph As System.Windows.Forms.Label
    Friend WithEvents ofd1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtCG2Relationship As System.Windows.Forms.TextBox
    Friend WithEvents txtCG1Relationship As System.Windows.Forms.TextBox
    Friend WithEvents Label175 As System.Windows.Forms.Label
    Friend WithEvents Label174 As System.Windows.Forms.Label
    Friend WithEvents txtDocphone As System.Windows.Forms.TextBox
    Friend WithEvents txtDoctor As System.Windows.Forms.TextBox
    Friend WithEvents Label177 As System.Windows.Forms.Label
    Friend WithEvents Label176 As System.Windows.Forms.Label
    Friend WithEvents txtGroup As System.Windows.Forms.TextBox
    Friend WithEvents Label178 As System.Windows.Forms.Label
    Friend WithEvents chkRights As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' VB dimensions are upper bounds, so this holds 3 by 51 slots, indexed 0 to 2 and 0 to 50.
    ''' </summary>
    Dim sSensitive(2, 50) As String '0 student's name; 1 student's school; 3 language, me.caption, pub_rights.txt_stemail1
    ''' <summary>
    ''' This holds 401 rows by 3 columns, indexed 0 to 400 and 0 to 2; a row index above 400 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Dim sLinks(400, 2) As String 'getting address information from the main table....0 field new; 2 field old; 1 format for masks

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keys.Menu is the Alt key, so pressing Alt sounds the system beep. When a child control has
    ''' focus, the form receives the key only if KeyPreview is on.
    ''' </summary>
    Private Sub frmFIStudents_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Menu Then
            Beep()
        End If

    End Sub
End Class
