<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFIEmployers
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFIEmployers))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.grdEmployers = New FlexCell.Grid()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.txtEmployer = New System.Windows.Forms.TextBox()
        Me.txtPhysAddress1 = New System.Windows.Forms.TextBox()
        Me.txtPostAddress3 = New System.Windows.Forms.TextBox()
        Me.txtPostAddress2 = New System.Windows.Forms.TextBox()
        Me.txtPostAddress1 = New System.Windows.Forms.TextBox()
        Me.txtPhysAddress4 = New System.Windows.Forms.TextBox()
        Me.txtPhysAddress3 = New System.Windows.Forms.TextBox()
        Me.txtPhysAddress2 = New System.Windows.Forms.TextBox()
        Me.txtContact = New System.Windows.Forms.TextBox()
        Me.txtWebsite = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.txtCell = New System.Windows.Forms.TextBox()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.txtPostAddress4 = New System.Windows.Forms.TextBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.rtf1 = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(234, 354)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Website"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(234, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Contact"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(234, 302)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Cell phone"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(234, 175)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 26)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Address" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Postal)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(234, 328)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Email"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(234, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 26)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Address" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Physical)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(234, 276)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Phone"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(234, 29)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(50, 13)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Employer"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(485, 29)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(35, 13)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "Notes"
        '
        'grdEmployers
        '
        Me.grdEmployers.AutoSize = True
        Me.grdEmployers.CheckedImage = CType(resources.GetObject("grdEmployers.CheckedImage"), System.Drawing.Bitmap)
        Me.grdEmployers.Location = New System.Drawing.Point(26, 29)
        Me.grdEmployers.Name = "grdEmployers"
        Me.grdEmployers.ScrollBars = FlexCell.ScrollBarsEnum.Vertical
        Me.grdEmployers.Size = New System.Drawing.Size(188, 342)
        Me.grdEmployers.TabIndex = 14
        Me.grdEmployers.UncheckedImage = CType(resources.GetObject("grdEmployers.UncheckedImage"), System.Drawing.Bitmap)
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(488, 231)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(167, 27)
        Me.cmdAdd.TabIndex = 15
        Me.cmdAdd.TabStop = False
        Me.cmdAdd.Text = "Add a new employer"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(488, 261)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(167, 27)
        Me.cmdDelete.TabIndex = 16
        Me.cmdDelete.TabStop = False
        Me.cmdDelete.Text = "Delete the selected employer"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'txtEmployer
        '
        Me.txtEmployer.Location = New System.Drawing.Point(302, 26)
        Me.txtEmployer.Name = "txtEmployer"
        Me.txtEmployer.Size = New System.Drawing.Size(142, 20)
        Me.txtEmployer.TabIndex = 1
        '
        'txtPhysAddress1
        '
        Me.txtPhysAddress1.Location = New System.Drawing.Point(302, 80)
        Me.txtPhysAddress1.Name = "txtPhysAddress1"
        Me.txtPhysAddress1.Size = New System.Drawing.Size(142, 20)
        Me.txtPhysAddress1.TabIndex = 3
        '
        'txtPostAddress3
        '
        Me.txtPostAddress3.Location = New System.Drawing.Point(302, 216)
        Me.txtPostAddress3.Name = "txtPostAddress3"
        Me.txtPostAddress3.Size = New System.Drawing.Size(142, 20)
        Me.txtPostAddress3.TabIndex = 9
        '
        'txtPostAddress2
        '
        Me.txtPostAddress2.Location = New System.Drawing.Point(302, 194)
        Me.txtPostAddress2.Name = "txtPostAddress2"
        Me.txtPostAddress2.Size = New System.Drawing.Size(142, 20)
        Me.txtPostAddress2.TabIndex = 8
        '
        'txtPostAddress1
        '
        Me.txtPostAddress1.Location = New System.Drawing.Point(302, 172)
        Me.txtPostAddress1.Name = "txtPostAddress1"
        Me.txtPostAddress1.Size = New System.Drawing.Size(142, 20)
        Me.txtPostAddress1.TabIndex = 7
        '
        'txtPhysAddress4
        '
        Me.txtPhysAddress4.Location = New System.Drawing.Point(302, 146)
        Me.txtPhysAddress4.Name = "txtPhysAddress4"
        Me.txtPhysAddress4.Size = New System.Drawing.Size(142, 20)
        Me.txtPhysAddress4.TabIndex = 6
        '
        'txtPhysAddress3
        '
        Me.txtPhysAddress3.Location = New System.Drawing.Point(302, 124)
        Me.txtPhysAddress3.Name = "txtPhysAddress3"
        Me.txtPhysAddress3.Size = New System.Drawing.Size(142, 20)
        Me.txtPhysAddress3.TabIndex = 5
        '
        'txtPhysAddress2
        '
        Me.txtPhysAddress2.Location = New System.Drawing.Point(302, 102)
        Me.txtPhysAddress2.Name = "txtPhysAddress2"
        Me.txtPhysAddress2.Size = New System.Drawing.Size(142, 20)
        Me.txtPhysAddress2.TabIndex = 4
        '
        'txtContact
        '
        Me.txtContact.Location = New System.Drawing.Point(302, 50)
        Me.txtContact.Name = "txtContact"
        Me.txtContact.Size = New System.Drawing.Size(142, 20)
        Me.txtContact.TabIndex = 2
        '
        'txtWebsite
        '
        Me.txtWebsite.Location = New System.Drawing.Point(302, 351)
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(142, 20)
        Me.txtWebsite.TabIndex = 14
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(302, 325)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(142, 20)
        Me.txtEmail.TabIndex = 13
        '
        'txtCell
        '
        Me.txtCell.Location = New System.Drawing.Point(302, 299)
        Me.txtCell.Name = "txtCell"
        Me.txtCell.Size = New System.Drawing.Size(142, 20)
        Me.txtCell.TabIndex = 12
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(302, 273)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(142, 20)
        Me.txtPhone.TabIndex = 11
        '
        'txtPostAddress4
        '
        Me.txtPostAddress4.Location = New System.Drawing.Point(302, 238)
        Me.txtPostAddress4.Name = "txtPostAddress4"
        Me.txtPostAddress4.Size = New System.Drawing.Size(142, 20)
        Me.txtPostAddress4.TabIndex = 10
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(488, 53)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(167, 161)
        Me.txtNotes.TabIndex = 15
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(570, 347)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 27)
        Me.Button1.TabIndex = 17
        Me.Button1.TabStop = False
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'rtf1
        '
        Me.rtf1.Location = New System.Drawing.Point(228, 129)
        Me.rtf1.Name = "rtf1"
        Me.rtf1.Size = New System.Drawing.Size(36, 36)
        Me.rtf1.TabIndex = 19
        Me.rtf1.Text = ""
        Me.rtf1.Visible = False
        '
        'frmFIEmployers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(741, 389)
        Me.Controls.Add(Me.rtf1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.txtPostAddress4)
        Me.Controls.Add(Me.txtPhone)
        Me.Controls.Add(Me.txtCell)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtWebsite)
        Me.Controls.Add(Me.txtContact)
        Me.Controls.Add(Me.txtPhysAddress2)
        Me.Controls.Add(Me.txtPhysAddress3)
        Me.Controls.Add(Me.txtPhysAddress4)
        Me.Controls.Add(Me.txtPostAddress1)
        Me.Controls.Add(Me.txtPostAddress2)
        Me.Controls.Add(Me.txtPostAddress3)
        Me.Controls.Add(Me.txtPhysAddress1)
        Me.Controls.Add(Me.txtEmployer)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.grdEmployers)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Name = "frmFIEmployers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Work Experience Employers"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents grdEmployers As FlexCell.Grid
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents txtEmployer As System.Windows.Forms.TextBox
    Friend WithEvents txtPhysAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPostAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents txtPostAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPostAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPhysAddress4 As System.Windows.Forms.TextBox
    Friend WithEvents txtPhysAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents txtPhysAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtContact As System.Windows.Forms.TextBox
    Friend WithEvents txtWebsite As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtCell As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtPostAddress4 As System.Windows.Forms.TextBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents rtf1 As System.Windows.Forms.RichTextBox
End Class
