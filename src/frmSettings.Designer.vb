<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lstQBDCustomers = New System.Windows.Forms.ListBox
        Me.lstQBDPayrollItems = New System.Windows.Forms.ListBox
        Me.lstQBDServiceItems = New System.Windows.Forms.ListBox
        Me.butClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 392)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(106, 13)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "QBD Payroll Item List"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 201)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(111, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "QBD Service Item List"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "QBD Customers"
        '
        'lstQBDCustomers
        '
        Me.lstQBDCustomers.FormattingEnabled = True
        Me.lstQBDCustomers.Location = New System.Drawing.Point(12, 29)
        Me.lstQBDCustomers.Name = "lstQBDCustomers"
        Me.lstQBDCustomers.Size = New System.Drawing.Size(205, 160)
        Me.lstQBDCustomers.TabIndex = 31
        '
        'lstQBDPayrollItems
        '
        Me.lstQBDPayrollItems.FormattingEnabled = True
        Me.lstQBDPayrollItems.Location = New System.Drawing.Point(12, 408)
        Me.lstQBDPayrollItems.Name = "lstQBDPayrollItems"
        Me.lstQBDPayrollItems.Size = New System.Drawing.Size(205, 160)
        Me.lstQBDPayrollItems.TabIndex = 30
        '
        'lstQBDServiceItems
        '
        Me.lstQBDServiceItems.FormattingEnabled = True
        Me.lstQBDServiceItems.Location = New System.Drawing.Point(12, 217)
        Me.lstQBDServiceItems.Name = "lstQBDServiceItems"
        Me.lstQBDServiceItems.Size = New System.Drawing.Size(205, 160)
        Me.lstQBDServiceItems.TabIndex = 29
        '
        'butClose
        '
        Me.butClose.Location = New System.Drawing.Point(354, 538)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(75, 23)
        Me.butClose.TabIndex = 35
        Me.butClose.Text = "Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(805, 661)
        Me.Controls.Add(Me.butClose)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lstQBDCustomers)
        Me.Controls.Add(Me.lstQBDPayrollItems)
        Me.Controls.Add(Me.lstQBDServiceItems)
        Me.Name = "frmSettings"
        Me.Text = "frmSettings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lstQBDCustomers As System.Windows.Forms.ListBox
    Friend WithEvents lstQBDPayrollItems As System.Windows.Forms.ListBox
    Friend WithEvents lstQBDServiceItems As System.Windows.Forms.ListBox
    Friend WithEvents butClose As System.Windows.Forms.Button
End Class
