''' <summary>
''' Shows the QBDAddTime payroll item, service item and customer lists as ListID and name lines in
''' three list boxes on load; it only reads those lists, so empty lists leave the boxes empty.
''' </summary>
Public Class frmSettings

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'put in QBD Payroll Items
        For Each qbdPayrollItemWage In QBDAddTime.QBDPayrollItemWageList
            ' Payroll items are joined with " - " (with spaces), while the other two boxes use a
            ' bare hyphen.
            lstQBDPayrollItems.Items.Add(qbdPayrollItemWage.ListID & " - " & qbdPayrollItemWage.Name)
        Next
        'put in the QBD Service Items
        For Each qbdServiceItem In QBDAddTime.QBDServiceItemList
            lstQBDServiceItems.Items.Add(qbdServiceItem.ListID & "-" & qbdServiceItem.Name)
        Next
        'put in the customers list
        For Each qbdCustomer In QBDAddTime.QBDCustomerList
            lstQBDCustomers.Items.Add(qbdCustomer.ListID & "-" & qbdCustomer.Name)
        Next
    End Sub
End Class
