<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportOptions))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPageSetup = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkPrintHeader = New System.Windows.Forms.CheckBox()
        Me.txtHeader1 = New System.Windows.Forms.TextBox()
        Me.txtHeader2 = New System.Windows.Forms.TextBox()
        Me.txtHeader3 = New System.Windows.Forms.TextBox()
        Me.txtHeader4 = New System.Windows.Forms.TextBox()
        Me.chkPrintFooter = New System.Windows.Forms.CheckBox()
        Me.chkLinkHeader = New System.Windows.Forms.CheckBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(280, 344)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblNotes
        '
        Me.lblNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNotes.BackColor = System.Drawing.SystemColors.Info
        Me.lblNotes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpProvider1.SetHelpString(Me.lblNotes, "Read this to learn about configuring report options.")
        Me.lblNotes.Location = New System.Drawing.Point(8, 8)
        Me.lblNotes.Name = "lblNotes"
        Me.HelpProvider1.SetShowHelp(Me.lblNotes, True)
        Me.lblNotes.Size = New System.Drawing.Size(424, 120)
        Me.lblNotes.TabIndex = 0
        Me.lblNotes.Text = resources.GetString("lblNotes.Text")
        Me.lblNotes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(360, 344)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPageSetup
        '
        Me.btnPageSetup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpString(Me.btnPageSetup, resources.GetString("btnPageSetup.HelpString"))
        Me.btnPageSetup.Location = New System.Drawing.Point(8, 344)
        Me.btnPageSetup.Name = "btnPageSetup"
        Me.HelpProvider1.SetShowHelp(Me.btnPageSetup, True)
        Me.btnPageSetup.Size = New System.Drawing.Size(88, 24)
        Me.btnPageSetup.TabIndex = 2
        Me.btnPageSetup.Text = "&Page Setup..."
        Me.btnPageSetup.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkPrintHeader)
        Me.GroupBox2.Controls.Add(Me.txtHeader1)
        Me.GroupBox2.Controls.Add(Me.txtHeader2)
        Me.GroupBox2.Controls.Add(Me.txtHeader3)
        Me.GroupBox2.Controls.Add(Me.txtHeader4)
        Me.GroupBox2.Controls.Add(Me.chkPrintFooter)
        Me.GroupBox2.Controls.Add(Me.chkLinkHeader)
        Me.HelpProvider1.SetHelpString(Me.GroupBox2, "Enter up to four lines of a report header that will appear at the top of the first" & _
                " page of your report.")
        Me.GroupBox2.Location = New System.Drawing.Point(8, 136)
        Me.GroupBox2.Name = "GroupBox2"
        Me.HelpProvider1.SetShowHelp(Me.GroupBox2, True)
        Me.GroupBox2.Size = New System.Drawing.Size(424, 200)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Report Header && Footer"
        '
        'chkPrintHeader
        '
        Me.chkPrintHeader.AutoSize = True
        Me.chkPrintHeader.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpString(Me.chkPrintHeader, "Check this if you want the above header lines included in the reports.")
        Me.chkPrintHeader.Location = New System.Drawing.Point(8, 152)
        Me.chkPrintHeader.Name = "chkPrintHeader"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintHeader, True)
        Me.chkPrintHeader.Size = New System.Drawing.Size(206, 18)
        Me.chkPrintHeader.TabIndex = 5
        Me.chkPrintHeader.Text = "Print all non-blank report &header lines"
        '
        'txtHeader1
        '
        Me.txtHeader1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpString(Me.txtHeader1, "Enter up to four lines of a report header that will appear at the top of the first" & _
                " page of your report.")
        Me.txtHeader1.Location = New System.Drawing.Point(8, 48)
        Me.txtHeader1.Name = "txtHeader1"
        Me.HelpProvider1.SetShowHelp(Me.txtHeader1, True)
        Me.txtHeader1.Size = New System.Drawing.Size(408, 20)
        Me.txtHeader1.TabIndex = 1
        Me.txtHeader1.Text = "TextBox1"
        '
        'txtHeader2
        '
        Me.txtHeader2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpString(Me.txtHeader2, "Enter up to four lines of a report header that will appear at the top of the first" & _
                " page of your report.")
        Me.txtHeader2.Location = New System.Drawing.Point(8, 72)
        Me.txtHeader2.Name = "txtHeader2"
        Me.HelpProvider1.SetShowHelp(Me.txtHeader2, True)
        Me.txtHeader2.Size = New System.Drawing.Size(408, 20)
        Me.txtHeader2.TabIndex = 2
        Me.txtHeader2.Text = "TextBox1"
        '
        'txtHeader3
        '
        Me.txtHeader3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpString(Me.txtHeader3, "Enter up to four lines of a report header that will appear at the top of the first" & _
                " page of your report.")
        Me.txtHeader3.Location = New System.Drawing.Point(8, 96)
        Me.txtHeader3.Name = "txtHeader3"
        Me.HelpProvider1.SetShowHelp(Me.txtHeader3, True)
        Me.txtHeader3.Size = New System.Drawing.Size(408, 20)
        Me.txtHeader3.TabIndex = 3
        Me.txtHeader3.Text = "TextBox1"
        '
        'txtHeader4
        '
        Me.txtHeader4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider1.SetHelpString(Me.txtHeader4, "Enter up to four lines of a report header that will appear at the top of the first" & _
                " page of your report.")
        Me.txtHeader4.Location = New System.Drawing.Point(8, 120)
        Me.txtHeader4.Name = "txtHeader4"
        Me.HelpProvider1.SetShowHelp(Me.txtHeader4, True)
        Me.txtHeader4.Size = New System.Drawing.Size(408, 20)
        Me.txtHeader4.TabIndex = 4
        Me.txtHeader4.Text = "TextBox1"
        '
        'chkPrintFooter
        '
        Me.chkPrintFooter.AutoSize = True
        Me.chkPrintFooter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpString(Me.chkPrintFooter, "Check this if you want footer items included in reports.")
        Me.chkPrintFooter.Location = New System.Drawing.Point(8, 176)
        Me.chkPrintFooter.Name = "chkPrintFooter"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintFooter, True)
        Me.chkPrintFooter.Size = New System.Drawing.Size(278, 18)
        Me.chkPrintFooter.TabIndex = 6
        Me.chkPrintFooter.Text = "Print all report &footer items (notes, scale factors, etc.)"
        '
        'chkLinkHeader
        '
        Me.chkLinkHeader.AutoSize = True
        Me.chkLinkHeader.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpString(Me.chkLinkHeader, "Check this if you want the above header lines included in the reports.")
        Me.chkLinkHeader.Location = New System.Drawing.Point(8, 24)
        Me.chkLinkHeader.Name = "chkLinkHeader"
        Me.HelpProvider1.SetShowHelp(Me.chkLinkHeader, True)
        Me.chkLinkHeader.Size = New System.Drawing.Size(333, 18)
        Me.chkLinkHeader.TabIndex = 0
        Me.chkLinkHeader.Text = "&Make Report Header be the same as Model Version Description"
        '
        'frmReportOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(442, 376)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPageSetup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report Options"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
