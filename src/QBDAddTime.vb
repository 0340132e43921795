Imports Interop.QBFC13

Module QBDAddTime

    'this stores an employee name and list ID for a QBD Employee
    Public Class QBDEmployee
        Public Property ListID As String
        Public Property Name As String
    End Class
    Public QBDEmployeeList As New List(Of QBDEmployee)

    'this stores an payroll item wage name and list ID for a QBD Payroll Item Wage
    Public Class QBDPayrollItemWage
        Public Property ListID As String
        Public Property Name As String
    End Class
    Public QBDPayrollItemWageList As New List(Of QBDPayrollItemWage)

    'this stores an service item name and list ID for a QBD Service Item
    Public Class QBDServiceItem
        Public Property ListID As String
        Public Property Name As String
    End Class
    Public QBDServiceItemList As New List(Of QBDServiceItem)

    'this stores job types (I think this is customer types) name and list ID
    Public Class QBDJobType
        Public Property ListID As String
        Public Property Name As String
    End Class
    Public QBDJobTypeList As New List(Of QBDJobType)

    'this stores customer name and list ID for a QBD Customer
    Public Class QBDCustomer
        Public Property ListID As String
        Public Property Name As String
    End Class
    Public QBDCustomerList As New List(Of QBDCustomer)

    ''' <summary>
    ''' Needs an open session in qbSessionManager. If either the employee or the wage item has no
    ''' match, nothing is sent and no message is shown.
    ''' </summary>
    Public Sub AddTimeEntry(ByVal TimeEntryDate As Date, ByVal SELLATIXEmployeeName As String, ByVal Hours As Decimal, ByVal QBDPayrollItemWageName As String, ByVal CustomerListID As Long)
        Try
            'this takes elements and adds a time entry to the timesheet for the employee

            Dim EmployeeListID As String = ""
            Dim PayrollItemWageListID As String = ""

            For Each Employee As QBDEmployee In QBDEmployeeList
                ' Only the input is trimmed and lowercased, so a stored name matches only if it is
                ' already lowercase. The loop does not stop at a match, so with duplicate names
                ' the last ListID wins.
                If Employee.Name = SELLATIXEmployeeName.Trim.ToLower Then
                    EmployeeListID = Employee.ListID
                End If
            Next

            For Each PayrollItemWage In QBDPayrollItemWageList
                If PayrollItemWage.Name = QBDPayrollItemWageName.Trim.ToLower Then
                    PayrollItemWageListID = PayrollItemWage.ListID
                End If
            Next

            If EmployeeListID.Length > 0 And PayrollItemWageListID.Length > 0 Then
                ' Splits decimal hours into whole hours and minutes. For example, 7.5 gives 7 h 30
                ' min and 1.25 gives 1 h 15 min. A value too large for Int16 throws and ends in
                ' the message box.
                Dim intHours As Int16 = Convert.ToInt16(Math.Truncate(Hours))
                Dim intMinutes As Int16 = Convert.ToInt16((Hours - Math.Truncate(Hours)) * 60)

                ' This builds its own qbXML 12.0 request set instead of using the 2.0
                ' msgSetRequest from QBDMain.
                Dim MsgSet As IMsgSetRequest = qbSessionManager.CreateMsgSetRequest("US", 12, 0)

                Dim TimeTrackingAddRq As ITimeTrackingAdd = MsgSet.AppendTimeTrackingAddRq()

                TimeTrackingAddRq.TxnDate.SetValue(TimeEntryDate)
                TimeTrackingAddRq.EntityRef.ListID.SetValue(EmployeeListID)
                TimeTrackingAddRq.Duration.SetValue(intHours, intMinutes, 0, False)
                TimeTrackingAddRq.PayrollItemWageRef.ListID.SetValue(PayrollItemWageListID)
                TimeTrackingAddRq.Notes.SetValue("SELLATIX added")
                TimeTrackingAddRq.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)

                MsgSet.Attributes.OnError = ENRqOnError.roeContinue

                ' A request that QuickBooks refuses is reported in the message box below, like an
                ' exception.
                Dim Response = qbSessionManager.DoRequests(MsgSet).ResponseList.GetAt(0)
                If Response.StatusSeverity = "Error" Then Throw New Exception(Response.StatusMessage)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub
End Module
