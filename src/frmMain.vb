Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Public Class frmMain

    'ZenlaNor.com Timecard Export File Schema
    'Employee Name(string)
    'Employee Number(string)
    'Date(date, dd / mm / YYYY)
    'Total Hours(float, decimal)
    'Regular Hours(float, decimal)
    'Overtime 1 Hours(float, decimal)
    'Overtime 2 Hours(float, decimal)
    'Overtime 3 Hours(float, decimal)
    'Vacation Hours(float, decimal)
    'Holiday Hours(float, decimal)
    'Sick Hours(float, decimal)
    'Personal Hours(float, decimal)

    Public SELLATIXTimeCardEntryList As List(Of SELLATIXTimeCardEntry)
    ''' <summary>
    ''' Both lists are replaced on each file read.
    ''' </summary>
    Public SELLATIXTimeCardEmployeeList As List(Of SELLATIXTimeCardEmployee)

    ''' <summary>
    ''' One entry per distinct employee name in the file.
    ''' </summary>
    Public Class SELLATIXTimeCardEmployee
        Public Property EmployeeNumber As String
        Public Property EmployeeName As String
    End Class

    ''' <summary>
    ''' One data row of the export, in file column order.
    ''' </summary>
    Public Class SELLATIXTimeCardEntry
        Public Property EmployeeName As String
        Public Property EmployeeNumber As String
        Public Property EntryDate As DateTime
        Public Property TotalHours As Double
        Public Property RegularHours As Double
        Public Property Overtime1Hours As Double
        Public Property Overtime2Hours As Double
        Public Property Overtime3Hours As Double
        Public Property VacationHours As Double
        Public Property HolidayHours As Double
        Public Property SickHours As Double
        Public Property PersonalHours As Double
    End Class

    ''' <summary>
    ''' The session must be open before the queries. Employees must be loaded before any file is
    ''' read, because ReadExportFile checks names against QBDEmployeeList.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblProgress.Visible = False
        lblProgress.Text = ""

        importProgress.Visible = False

        'disable the send button until a file is selected
        butSendToQuickBooks.Enabled = False

        'open up a session to QuickBooks for time entry manipulations
        QBDMain.OpenConnectionBeginSession()

        'get employees, payroll items, customers and service items from QuickBooks
        GetEmployees()
        GetPayrollItems()
        GetCustomers()
        GetServiceItems()

    End Sub

    ''' <summary>
    ''' Each call appends to QBDCustomerList without clearing it, so calling it twice duplicates
    ''' entries. The same holds for the other Get methods.
    ''' </summary>
    Public Sub GetCustomers()
        QBDMain.msgSetRequest.ClearRequests()
        QBDMain.msgSetRequest.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
        QBDMain.msgSetRequest.AppendCustomerQueryRq()
        ' Only one request was appended, so its response is at index 0.
        Dim qbCustomerList As Interop.QBFC13.ICustomerRetList = QBDMain.qbSessionManager.DoRequests(QBDMain.msgSetRequest).ResponseList.GetAt(0).Detail
        Dim x As Interop.QBFC13.ICustomerRet
        ' A query that finds no records returns no list.
        If qbCustomerList Is Nothing Then Exit Sub
        For i As Long = 0 To qbCustomerList.Count - 1
            x = qbCustomerList.GetAt(i)

            ' Entries without a Name or ListID are skipped.
            If x Is Nothing Or x.Name Is Nothing Or x.ListID Is Nothing Then
                Continue For
            Else
                Dim qbCustomer As New QBDAddTime.QBDCustomer
                ' Values are trimmed and lowercased so later lookups can compare without regard to
                ' case.
                qbCustomer.ListID = x.ListID.GetValue.Trim.ToLower
                qbCustomer.Name = x.Name.GetValue.Trim.ToLower
                QBDAddTime.QBDCustomerList.Add(qbCustomer)
            End If

        Next
    End Sub

    Public Sub GetServiceItems()
        QBDMain.msgSetRequest.ClearRequests()
        QBDMain.msgSetRequest.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
        QBDMain.msgSetRequest.AppendItemServiceQueryRq()
        Dim qbServiceItemList As Interop.QBFC13.IItemServiceRetList = QBDMain.qbSessionManager.DoRequests(QBDMain.msgSetRequest).ResponseList.GetAt(0).Detail
        Dim x As Interop.QBFC13.IItemServiceRet
        ' A query that finds no records returns no list.
        If qbServiceItemList Is Nothing Then Exit Sub
        For i As Long = 0 To qbServiceItemList.Count - 1
            x = qbServiceItemList.GetAt(i)

            If x Is Nothing Or x.Name Is Nothing Or x.ListID Is Nothing Then
                Continue For
            Else
                Dim qbServiceItem As New QBDAddTime.QBDServiceItem
                qbServiceItem.ListID = x.ListID.GetValue.Trim.ToLower
                qbServiceItem.Name = x.Name.GetValue.Trim.ToLower
                QBDAddTime.QBDServiceItemList.Add(qbServiceItem)
            End If

        Next
    End Sub

    Public Sub GetPayrollItems()
        QBDMain.msgSetRequest.ClearRequests()
        QBDMain.msgSetRequest.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
        QBDMain.msgSetRequest.AppendPayrollItemWageQueryRq()
        Dim qbPayrollItemWageList As Interop.QBFC13.IPayrollItemWageRetList = QBDMain.qbSessionManager.DoRequests(QBDMain.msgSetRequest).ResponseList.GetAt(0).Detail
        Dim x As Interop.QBFC13.IPayrollItemWageRet
        ' A query that finds no records returns no list.
        If qbPayrollItemWageList Is Nothing Then Exit Sub
        For i As Long = 0 To qbPayrollItemWageList.Count - 1
            x = qbPayrollItemWageList.GetAt(i)

            If x Is Nothing Or x.Name Is Nothing Or x.ListID Is Nothing Then
                Continue For
            Else
                Dim qbPayrollItemWage As New QBDAddTime.QBDPayrollItemWage
                qbPayrollItemWage.ListID = x.ListID.GetValue.Trim.ToLower
                qbPayrollItemWage.Name = x.Name.GetValue.Trim.ToLower
                QBDAddTime.QBDPayrollItemWageList.Add(qbPayrollItemWage)
            End If

        Next
    End Sub

    Public Sub GetEmployees()
        QBDMain.msgSetRequest.ClearRequests()
        QBDMain.msgSetRequest.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
        QBDMain.msgSetRequest.AppendEmployeeQueryRq()
        Dim qbEmployeeList As Interop.QBFC13.IEmployeeRetList = QBDMain.qbSessionManager.DoRequests(QBDMain.msgSetRequest).ResponseList.GetAt(0).Detail
        Dim x As Interop.QBFC13.IEmployeeRet
        ' A query that finds no records returns no list.
        If qbEmployeeList Is Nothing Then Exit Sub
        For i As Long = 0 To qbEmployeeList.Count - 1
            x = qbEmployeeList.GetAt(i)

            ' An employee is skipped when FirstName, LastName or ListID is missing. The name is
            ' then built as "last, first".
            If x Is Nothing Or x.FirstName Is Nothing Or x.LastName Is Nothing Or x.ListID Is Nothing Then
                Continue For
            Else
                Dim qbEmployee As New QBDAddTime.QBDEmployee
                qbEmployee.ListID = x.ListID.GetValue.Trim.ToLower
                ' For example, LastName "Smith" and FirstName "Jane" give "smith, jane". A
                ' time-card name must have this form to be found.
                qbEmployee.Name = x.LastName.GetValue.Trim.ToLower & ", " & x.FirstName.GetValue.Trim.ToLower
                QBDAddTime.QBDEmployeeList.Add(qbEmployee)
            End If

        Next

    End Sub

    ''' <summary>
    ''' The session opened in Load is ended here, however the form is closed.
    ''' </summary>
    Private Sub frmMain_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        QBDMain.EndSessionCloseConnection()
    End Sub

    Private Sub butBrowse_Click(sender As Object, e As EventArgs) Handles butBrowse.Click
        'this code gets the downloads folder
        Dim DownloadsFolder As String = ""
        Try
            Dim pPath As New StringBuilder(128)

            'Retrieves the full path to the folder specified by a known folder ID.
            SHGetKnownFolderPath(New Guid("374DE290-123F-4565-9164-39C4925E467B"), 0, IntPtr.Zero, pPath)
            'GUID "374DE290-123F-4565-9164-39C4925E467B" is the known folder ID of the Downloads folder

            'Let's use it
            DownloadsFolder = pPath.ToString
            ' The path is used only if it names an existing folder, since it may be empty after a
            ' failed call.
            If Directory.Exists(DownloadsFolder) Then
                ofdBrowse.InitialDirectory = DownloadsFolder
            End If
        Catch ex As Exception

        End Try

        'open the time cards export file
        ofdBrowse.Filter = "csv files (*.csv)|*.csv"
        ' A cancelled dialog keeps the last file name, so only a file chosen with OK is read.
        If ofdBrowse.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' A non-zero length converts to True.
        If ofdBrowse.FileName.Length Then
            ReadExportFile(ofdBrowse.FileName)
        End If
    End Sub

    ''' <summary>
    ''' This rebuilds both lists and the grid from one export file and checks every name against
    ''' QuickBooks. Send is enabled only when the whole file parses. The early exits, except the one
    ''' for a malformed line, leave Send as it was.
    ''' </summary>
    Private Sub ReadExportFile(FileName As String)
        Try
            importProgress.Visible = False
            importProgress.Value = 0

            lblProgress.Visible = False

            'ZenlaNor.com Timecard Export File Schema
            'Employee Name(string)
            'Employee Number(string)
            'Date(date, dd / mm / YYYY)
            'Total Hours(float, decimal)
            'Regular Hours(float, decimal)
            'Overtime 1 Hours(float, decimal)
            'Overtime 2 Hours(float, decimal)
            'Overtime 3 Hours(float, decimal)
            'Vacation Hours(float, decimal)
            'Holiday Hours(float, decimal)
            'Sick Hours(float, decimal)
            'Personal Hours(float, decimal)
            SELLATIXTimeCardEntryList = New List(Of SELLATIXTimeCardEntry)
            SELLATIXTimeCardEmployeeList = New List(Of SELLATIXTimeCardEmployee)

            ' The grid is cleared first and only rebound after a full parse, so it never shows a
            ' partial file.
            grdTimeCards.DataSource = Nothing

            If FileName.Length <= 0 Then
                MsgBox("Please select the export file")
                Exit Sub
            End If

            ' The extension check ignores case and also covers dropped files, which skip the
            ' dialog filter.
            If Path.GetExtension(FileName).ToLower <> ".csv" Then
                MsgBox("Please select a csv(excel) file")
                Exit Sub
            End If

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                MyReader.SetDelimiters(",")
                Dim lineNum As Long = 0
                Dim EmployeeName As String
                Dim EmployeeNumber As String
                Dim EntryDate As String
                Dim TotalHours As String
                Dim RegularHours As String
                Dim Overtime1Hours As String
                Dim Overtime2Hours As String
                Dim Overtime3Hours As String
                Dim VacationHours As String
                Dim HolidayHours As String
                Dim SickHours As String
                Dim PersonalHours As String
                While Not MyReader.EndOfData
                    Try
                        ' A row with fewer than 12 fields throws IndexOutOfRange rather than
                        ' MalformedLineException. It lands in the outer handler, which disables
                        ' Send.
                        Dim CurrentRow As String() = MyReader.ReadFields()
                        EmployeeName = CurrentRow(0)
                        EmployeeNumber = CurrentRow(1)
                        EntryDate = CurrentRow(2)
                        TotalHours = CurrentRow(3)
                        RegularHours = CurrentRow(4)
                        Overtime1Hours = CurrentRow(5)
                        Overtime2Hours = CurrentRow(6)
                        Overtime3Hours = CurrentRow(7)
                        VacationHours = CurrentRow(8)
                        HolidayHours = CurrentRow(9)
                        SickHours = CurrentRow(10)
                        PersonalHours = CurrentRow(11)


                        ' The first row must match every header text exactly, with the same case.
                        ' Any difference aborts before a data row is read.
                        If lineNum = 0 Then
                            'this is the header row
                            'Verify this is the SELLATIX Export file and not something else
                            If Not (EmployeeName = "Employee Name" And
                                EmployeeNumber = "Employee Number" And
                                    EntryDate = "Date" And
                                    TotalHours = "Total Hours" And
                                    RegularHours = "Regular Hours" And
                                    Overtime1Hours = "Overtime 1 Hours" And
                                    Overtime2Hours = "Overtime 2 Hours" And
                                    Overtime3Hours = "Overtime 3 Hours" And
                                    VacationHours = "Vacation Hours" And
                                    HolidayHours = "Holiday Hours" And
                                    SickHours = "Sick Hours" And
                                    PersonalHours = "Personal Hours") Then
                                MsgBox("This does not appear to be the time card export from ZenlaNor.com")
                                Exit Sub
                            End If
                        Else
                            'Create a New row
                            Dim SELLATIXTimeCardEntry As New SELLATIXTimeCardEntry
                            SELLATIXTimeCardEntry.EmployeeName = EmployeeName
                            SELLATIXTimeCardEntry.EmployeeNumber = EmployeeNumber
                            ' The date is read day-first, as the export writes it, whatever the
                            ' Windows culture. An unparsable date throws to the outer handler.
                            SELLATIXTimeCardEntry.EntryDate = Date.ParseExact(EntryDate, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture)
                            ' Val always reads a period as the decimal point and stops at the
                            ' first non-numeric character. "7.5" gives 7.5, "8h" gives 8, and an
                            ' empty field gives 0.
                            SELLATIXTimeCardEntry.TotalHours = Val(TotalHours)
                            SELLATIXTimeCardEntry.RegularHours = Val(RegularHours)
                            SELLATIXTimeCardEntry.Overtime1Hours = Val(Overtime1Hours)
                            SELLATIXTimeCardEntry.Overtime2Hours = Val(Overtime2Hours)
                            SELLATIXTimeCardEntry.Overtime3Hours = Val(Overtime3Hours)
                            SELLATIXTimeCardEntry.VacationHours = Val(VacationHours)
                            SELLATIXTimeCardEntry.HolidayHours = Val(HolidayHours)
                            SELLATIXTimeCardEntry.SickHours = Val(SickHours)
                            SELLATIXTimeCardEntry.PersonalHours = Val(PersonalHours)
                            SELLATIXTimeCardEntryList.Add(SELLATIXTimeCardEntry)
                        End If
                        lineNum += 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("There was a problem reading the time cards export file, please download again from ZenlaNor.com and retry")
                        butSendToQuickBooks.Enabled = False
                        Exit Sub
                    End Try
                End While

            End Using

            'Get the distinct employee list from the time cards
            For Each SELLATIXTimeCardEntry As SELLATIXTimeCardEntry In SELLATIXTimeCardEntryList
                ' Employees are distinct by name only. If one name carries several numbers, the
                ' number from its first row is kept.
                If IsNothing(SELLATIXTimeCardEmployeeList.Find(Function(i) i.EmployeeName = SELLATIXTimeCardEntry.EmployeeName)) Then
                    'we did not find this employee so add it
                    Dim NewSELLATIXEmployee As New SELLATIXTimeCardEmployee
                    NewSELLATIXEmployee.EmployeeNumber = SELLATIXTimeCardEntry.EmployeeNumber
                    NewSELLATIXEmployee.EmployeeName = SELLATIXTimeCardEntry.EmployeeName
                    SELLATIXTimeCardEmployeeList.Add(NewSELLATIXEmployee)
                End If
            Next

            grdTimeCards.DataSource = SELLATIXTimeCardEntryList

            Dim SELLATIXNotFoundInQB As New List(Of String)

            For Each sellatixEmployee As SELLATIXTimeCardEmployee In SELLATIXTimeCardEmployeeList
                'does this time card name exist in QuickBooks?
                If IsNothing(QBDAddTime.QBDEmployeeList.Find(Function(i) i.Name.Trim.ToLower = sellatixEmployee.EmployeeName.Trim.ToLower)) Then
                    SELLATIXNotFoundInQB.Add(sellatixEmployee.EmployeeName)
                Else
                    'we found this employee in QuickBooks so it is OK with us
                End If
            Next

            'now, do we have any employees that are not found in QuickBooks?
            If SELLATIXNotFoundInQB.Count > 0 Then
                Dim notFound As String = ""
                For Each notFoundEmployee As String In SELLATIXNotFoundInQB
                    notFound &= "    " & Chr(149) & notFoundEmployee & vbCrLf
                Next

                'ouch, it appears there are some employees that are not in QuickBooks
                MsgBox("" &
                       "The following " & SELLATIXNotFoundInQB.Count & " employee(s) have time cards, but were not found in QuickBooks." & vbCrLf &
                       notFound &
                       "The employees may need to be added to QuickBooks, or the names do not match.  First AND Last names must match between ZenlaNor.com and QuickBooks" & vbCrLf, MsgBoxStyle.Critical)
            End If
            butSendToQuickBooks.Enabled = True

        Catch ex As Exception
            MsgBox("Sorry, there was a problem importing the file, please export the file again from zenlanor.com again, then re-import" & vbCrLf & ex.Message)
            butSendToQuickBooks.Enabled = False
        End Try
    End Sub

    Private Sub frmMain_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' Exactly one file is accepted. Anything else gets a message, and nothing is read.
        If files.Length = 1 Then
            'only deal with a single file
            ReadExportFile(files(0))
        Else
            'drag drop multiple files
            MsgBox("Please only drag 1 file")

        End If
    End Sub

    Private Sub frmMain_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Posts every entry in the list to QuickBooks, one call per hours column.
    ''' </summary>
    Private Sub butSendToQuickBooks_Click(sender As Object, e As EventArgs) Handles butSendToQuickBooks.Click

        'ZenlaNor.com Timecard Export File Schema
        'Employee Name(string)
        'Employee Number(string)
        'Date(date, dd / mm / YYYY)
        'Total Hours(float, decimal)
        'Regular Hours(float, decimal)
        'Overtime 1 Hours(float, decimal)
        'Overtime 2 Hours(float, decimal)
        'Overtime 3 Hours(float, decimal)
        'Vacation Hours(float, decimal)
        'Holiday Hours(float, decimal)
        'Sick Hours(float, decimal)
        'Personal Hours(float, decimal)

        'disable the buttons
        butBrowse.Enabled = False
        butClose.Enabled = False
        butSendToQuickBooks.Enabled = False

        importProgress.Value = 0
        ' Each time card makes exactly eight AddTimeEntry calls below, each followed by one step,
        ' so 25 cards give a maximum of 200. Adding or removing a call means changing the 8.
        importProgress.Maximum = SELLATIXTimeCardEntryList.Count * 8
        importProgress.Visible = True

        lblProgress.Visible = True

        Dim NumTimeCardsSuccess As Long = 0
        Dim StartRow As Long = 0
        For Each SELLATIXTimeCardEntry As SELLATIXTimeCardEntry In SELLATIXTimeCardEntryList
            ' Each CSV hours column is posted under a fixed payroll item name, one call per
            ' column. Every column is sent even when its hours are 0. StartRow is 0 here and
            ' passed to every call.
            QBDAddTime.AddTimeEntry(SELLATIXTimeCardEntry.EntryDate, SELLATIXTimeCardEntry.EmployeeName, SELLATIXTimeCardEntry.RegularHours, "Hourly", StartRow)
            importProgress.Value += 1
            QBDAddTime.AddTimeEntry(SELLATIXTimeCardEntry.EntryDate, SELLATIXTimeCardEntry.EmployeeName, SELLATIXTimeCardEntry.Overtime1Hours, "Overtime (x1.5) hourly", StartRow)
            importProgress.Value += 1
            QBDAddTime.AddTimeEntry(SELLATIXTimeCardEntry.EntryDate, SELLATIXTimeCardEntry.EmployeeName, SELLATIXTimeCardEntry.Overtime2Hours, "Double-time hourly", StartRow)
            importProgress.Value += 1
            QBDAddTime.AddTimeEntry(SELLATIXTimeCardEntry.EntryDate, SELLATIXTimeCardEntry.EmployeeName, SELLATIXTimeCardEntry.Overtime3Hours, "Triple-time hourly", StartRow)
            importProgress.Value += 1
            QBDAddTime.AddTimeEntry(SELLATIXTimeCardEntry.EntryDate, SELLATIXTimeCardEntry.EmployeeName, SELLATIXTimeCardEntry.VacationHours, "Hourly Vacation", StartRow)
            importProgress.Value += 1
            QBDAddTime.AddTimeEntry(SELLATIXTimeCardEntry.EntryDate, SELLATIXTimeCardEntry.EmployeeName, SELLATIXTimeCardEntry.HolidayHours, "Hourly Holiday", StartRow)
            importProgress.Value += 1
            QBDAddTime.AddTimeEntry(SELLATIXTimeCardEntry.EntryDate, SELLATIXTimeCardEntry.EmployeeName, SELLATIXTimeCardEntry.SickHours, "Hourly Sick", StartRow)
            importProgress.Value += 1
            QBDAddTime.AddTimeEntry(SELLATIXTimeCardEntry.EntryDate, SELLATIXTimeCardEntry.EmployeeName, SELLATIXTimeCardEntry.PersonalHours, "Hourly Personal", StartRow)
            importProgress.Value += 1
            ' This counts cards whose eight calls returned. No result from AddTimeEntry is checked
            ' here.
            NumTimeCardsSuccess += 1
            lblProgress.Text = NumTimeCardsSuccess.ToString & " of " & SELLATIXTimeCardEntryList.Count.ToString & " timecards sent to QuickBooks"
            ' DoEvents lets the label and bar repaint between cards. The three buttons were
            ' disabled first, so clicks during the loop cannot start a second read or send.
            Application.DoEvents() 'release control to the buttons
        Next

        ' This reports the list size, not the success count.
        lblProgress.Text = "Done, " & SELLATIXTimeCardEntryList.Count & " time cards sent to QuickBooks"
        ' Send stays disabled after a run, so the same list cannot be posted twice without reading
        ' a file again.
        butBrowse.Enabled = True
        butClose.Enabled = True
    End Sub

    Private Sub butClose_Click(sender As Object, e As EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click

    End Sub

    Private Sub butSettings_Click(sender As Object, e As EventArgs) Handles butSettings.Click
        Dim frmsettings As New frmSettings
        frmsettings.ShowDialog()
    End Sub

    'Needed to find the Download folder
    <DllImport("shell32.dll")>
    Private Shared Function SHGetKnownFolderPath(<MarshalAs(UnmanagedType.LPStruct)> rfid As Guid, dwFlags As UInteger, hToken As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByRef pszPath As StringBuilder) As Integer
    End Function

End Class
