<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ofdBrowse = New System.Windows.Forms.OpenFileDialog()
        Me.butBrowse = New System.Windows.Forms.Button()
        Me.grdTimeCards = New System.Windows.Forms.DataGridView()
        Me.EmployeeName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EmployeeNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EntryDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalHours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RegularHours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Overtime1Hours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Overtime2Hours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Overtime3Hours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VacationHours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HolidayHours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SickHours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PersonalHours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.butSendToQuickBooks = New System.Windows.Forms.Button()
        Me.lblStep1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.butClose = New System.Windows.Forms.Button()
        Me.importProgress = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.butSettings = New System.Windows.Forms.Button()
        CType(Me.grdTimeCards, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(692, 702)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'butBrowse
        '
        Me.butBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butBrowse.Location = New System.Drawing.Point(89, 152)
        Me.butBrowse.Name = "butBrowse"
        Me.butBrowse.Size = New System.Drawing.Size(212, 33)
        Me.butBrowse.TabIndex = 4
        Me.butBrowse.Text = "Browse For File"
        Me.butBrowse.UseVisualStyleBackColor = True
        '
        'grdTimeCards
        '
        Me.grdTimeCards.AllowUserToAddRows = False
        Me.grdTimeCards.AllowUserToDeleteRows = False
        Me.grdTimeCards.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTimeCards.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.EmployeeName, Me.EmployeeNumber, Me.EntryDate, Me.TotalHours, Me.RegularHours, Me.Overtime1Hours, Me.Overtime2Hours, Me.Overtime3Hours, Me.VacationHours, Me.HolidayHours, Me.SickHours, Me.PersonalHours})
        Me.grdTimeCards.Location = New System.Drawing.Point(12, 216)
        Me.grdTimeCards.MultiSelect = False
        Me.grdTimeCards.Name = "grdTimeCards"
        Me.grdTimeCards.ReadOnly = True
        Me.grdTimeCards.Size = New System.Drawing.Size(837, 150)
        Me.grdTimeCards.TabIndex = 6
        '
        'EmployeeName
        '
        Me.EmployeeName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.EmployeeName.DataPropertyName = "EmployeeName"
        Me.EmployeeName.HeaderText = "Employee"
        Me.EmployeeName.Name = "EmployeeName"
        Me.EmployeeName.ReadOnly = True
        '
        'EmployeeNumber
        '
        Me.EmployeeNumber.DataPropertyName = "EmployeeNumber"
        Me.EmployeeNumber.HeaderText = "#"
        Me.EmployeeNumber.Name = "EmployeeNumber"
        Me.EmployeeNumber.ReadOnly = True
        Me.EmployeeNumber.Width = 50
        '
        'EntryDate
        '
        Me.EntryDate.DataPropertyName = "EntryDate"
        Me.EntryDate.HeaderText = "Date"
        Me.EntryDate.Name = "EntryDate"
        Me.EntryDate.ReadOnly = True
        Me.EntryDate.Width = 75
        '
        'TotalHours
        '
        Me.TotalHours.DataPropertyName = "TotalHours"
        Me.TotalHours.HeaderText = "TOT"
        Me.TotalHours.Name = "TotalHours"
        Me.TotalHours.ReadOnly = True
        Me.TotalHours.Width = 75
        '
        'RegularHours
        '
        Me.RegularHours.DataPropertyName = "RegularHours"
        Me.RegularHours.HeaderText = "REG"
        Me.RegularHours.Name = "RegularHours"
        Me.RegularHours.ReadOnly = True
        Me.RegularHours.Width = 50
        '
        'Overtime1Hours
        '
        Me.Overtime1Hours.DataPropertyName = "Overtime1Hours"
        Me.Overtime1Hours.HeaderText = "OT1"
        Me.Overtime1Hours.Name = "Overtime1Hours"
        Me.Overtime1Hours.ReadOnly = True
        Me.Overtime1Hours.Width = 50
        '
        'Overtime2Hours
        '
        Me.Overtime2Hours.DataPropertyName = "Overtime2Hours"
        Me.Overtime2Hours.HeaderText = "OT2"
        Me.Overtime2Hours.Name = "Overtime2Hours"
        Me.Overtime2Hours.ReadOnly = True
        Me.Overtime2Hours.Width = 50
        '
        'Overtime3Hours
        '
        Me.Overtime3Hours.DataPropertyName = "Overtime3Hours"
        Me.Overtime3Hours.HeaderText = "OT3"
        Me.Overtime3Hours.Name = "Overtime3Hours"
        Me.Overtime3Hours.ReadOnly = True
        Me.Overtime3Hours.Width = 50
        '
        'VacationHours
        '
        Me.VacationHours.DataPropertyName = "VacationHours"
        Me.VacationHours.HeaderText = "VAC"
        Me.VacationHours.Name = "VacationHours"
        Me.VacationHours.ReadOnly = True
        Me.VacationHours.Width = 50
        '
        'HolidayHours
        '
        Me.HolidayHours.DataPropertyName = "HolidayHours"
        Me.HolidayHours.HeaderText = "HOL"
        Me.HolidayHours.Name = "HolidayHours"
        Me.HolidayHours.ReadOnly = True
        Me.HolidayHours.Width = 50
        '
        'SickHours
        '
        Me.SickHours.DataPropertyName = "SickHours"
        Me.SickHours.HeaderText = "SIC"
        Me.SickHours.Name = "SickHours"
        Me.SickHours.ReadOnly = True
        Me.SickHours.Width = 50
        '
        'PersonalHours
        '
        Me.PersonalHours.DataPropertyName = "PersonalHours"
        Me.PersonalHours.HeaderText = "PER"
        Me.PersonalHours.Name = "PersonalHours"
        Me.PersonalHours.ReadOnly = True
        Me.PersonalHours.Width = 50
        '
        'butSendToQuickBooks
        '
        Me.butSendToQuickBooks.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butSendToQuickBooks.Location = New System.Drawing.Point(310, 416)
        Me.butSendToQuickBooks.Name = "butSendToQuickBooks"
        Me.butSendToQuickBooks.Size = New System.Drawing.Size(266, 68)
        Me.butSendToQuickBooks.TabIndex = 7
        Me.butSendToQuickBooks.Text = "Send to QuickBooks"
        Me.butSendToQuickBooks.UseVisualStyleBackColor = True
        '
        'lblStep1
        '
        Me.lblStep1.AutoSize = True
        Me.lblStep1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep1.Location = New System.Drawing.Point(61, 9)
        Me.lblStep1.Name = "lblStep1"
        Me.lblStep1.Size = New System.Drawing.Size(544, 25)
        Me.lblStep1.TabIndex = 9
        Me.lblStep1.Text = "Step 1: Export time card file from ZenlaNor.com"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(86, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(464, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "- Log into zenlanor.com using your administrator or manager email address"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(86, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(251, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "- Click 'TimeCards' on the top of the page"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(86, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "- Click 'Export'"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(86, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(215, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "- Select the appropriate pay period"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(61, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(645, 25)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Step 2: Click 'Browse for file' OR drag the file onto this form."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(86, 133)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(715, 16)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "- Look for 'export' or 'export.csv', the file may have an Excel icon. The file wa" &
    "s most likely saved to your downloads folder"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(61, 188)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(444, 25)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Step 3: Review time cards to be imported"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(61, 379)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(659, 25)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Step 4: After reviewing time cards, click 'Send to QuickBooks'"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(1, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(51, 56)
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'butClose
        '
        Me.butClose.Location = New System.Drawing.Point(391, 567)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(75, 23)
        Me.butClose.TabIndex = 19
        Me.butClose.Text = "Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'importProgress
        '
        Me.importProgress.Location = New System.Drawing.Point(310, 510)
        Me.importProgress.Name = "importProgress"
        Me.importProgress.Size = New System.Drawing.Size(266, 23)
        Me.importProgress.TabIndex = 21
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.Location = New System.Drawing.Point(306, 487)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(98, 20)
        Me.lblProgress.TabIndex = 22
        Me.lblProgress.Text = "lblProgress"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butSettings
        '
        Me.butSettings.Location = New System.Drawing.Point(750, 9)
        Me.butSettings.Name = "butSettings"
        Me.butSettings.Size = New System.Drawing.Size(75, 23)
        Me.butSettings.TabIndex = 29
        Me.butSettings.Text = "Settings"
        Me.butSettings.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(862, 611)
        Me.Controls.Add(Me.butSettings)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.importProgress)
        Me.Controls.Add(Me.butClose)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblStep1)
        Me.Controls.Add(Me.butSendToQuickBooks)
        Me.Controls.Add(Me.grdTimeCards)
        Me.Controls.Add(Me.butBrowse)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "ZenlaNor.com QuickBooks TimeCard Importer"
        CType(Me.grdTimeCards, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ofdBrowse As System.Windows.Forms.OpenFileDialog
    Friend WithEvents butBrowse As System.Windows.Forms.Button
    Friend WithEvents grdTimeCards As System.Windows.Forms.DataGridView
    Friend WithEvents butSendToQuickBooks As System.Windows.Forms.Button
    Friend WithEvents lblStep1 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents butClose As Button
    Friend WithEvents importProgress As ProgressBar
    Friend WithEvents lblProgress As Label
    Friend WithEvents butSettings As Button
    Friend WithEvents EmployeeName As DataGridViewTextBoxColumn
    Friend WithEvents EmployeeNumber As DataGridViewTextBoxColumn
    Friend WithEvents EntryDate As DataGridViewTextBoxColumn
    Friend WithEvents TotalHours As DataGridViewTextBoxColumn
    Friend WithEvents RegularHours As DataGridViewTextBoxColumn
    Friend WithEvents Overtime1Hours As DataGridViewTextBoxColumn
    Friend WithEvents Overtime2Hours As DataGridViewTextBoxColumn
    Friend WithEvents Overtime3Hours As DataGridViewTextBoxColumn
    Friend WithEvents VacationHours As DataGridViewTextBoxColumn
    Friend WithEvents HolidayHours As DataGridViewTextBoxColumn
    Friend WithEvents SickHours As DataGridViewTextBoxColumn
    Friend WithEvents PersonalHours As DataGridViewTextBoxColumn
End Class
