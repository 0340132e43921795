' The jobs of the TimeCard Importer, run through frmMain as the program joins it, on a company file
' and time-card exports that each test writes itself.
Public Class JobTests
    Implements IDisposable

    Private Shared ReadOnly PayrollItems As String() = {"Hourly", "Overtime (x1.5) hourly", "Double-time hourly", "Triple-time hourly", "Hourly Vacation", "Hourly Holiday", "Hourly Sick", "Hourly Personal"}
    Private Const Header As String = "Employee Name,Employee Number,Date,Total Hours,Regular Hours,Overtime 1 Hours,Overtime 2 Hours,Overtime 3 Hours,Vacation Hours,Holiday Hours,Sick Hours,Personal Hours"
    Private Const JaneRow As String = """Smith, Jane"",101,03/12/2026,8.75,7.5,1.25,0,0,0,0,0,0"
    Private Const JohnRow As String = """Doe, John"",102,12/12/2026,8,8,0,0,0,0,0,0,0"
    Private Const GhostRow As String = """Nobody, Ghost"",103,12/12/2026,4,4,0,0,0,0,0,0,0"

    ''' <summary>
    ''' Each test gets a fresh instance under xUnit, so every test has its own random folder for the
    ''' company file and exports, and Dispose removes it.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
    Private ReadOnly CompanyFile As String = Path.Combine(Folder, "company.xml")
    Private ReadOnly Main As New frmMain

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' The company file is rebuilt for every test. Cher is listed first and has no LastName, so
        ' the employee list starts with Jane. Each payroll item's ListID comes from its index in
        ' PayrollItems: "Hourly" is 90000001-1 and "Hourly Personal" is 90000008-1, which the send
        ' test looks up.
        File.WriteAllText(CompanyFile, "<Company>" &
            "<Employee ListID='80000003-1' FirstName='Cher' /><Employee ListID='80000001-1' FirstName='Jane' LastName='Smith' /><Employee ListID='80000002-1' FirstName='John' LastName='Doe' />" &
            String.Concat(PayrollItems.Select(Function(name, i) $"<PayrollItemWage ListID='9000000{i + 1}-1' Name='{name}' />")) &
            "<Customer ListID='70000001-1' Name='Acme Corp' /><ItemService ListID='60000001-1' Name='Consulting' /></Company>")
        ' The QBFC stub's BeginSession reads this variable when it is given an empty file name, so
        ' it must point at this test's file before the form is shown.
        Environment.SetEnvironmentVariable("QB_COMPANY_FILE", CompanyFile)
        ' These lists are shared across tests, so they are cleared before Show. Without this, one
        ' test's employees and payroll items would still be there in the next.
        QBDAddTime.QBDEmployeeList.Clear()
        QBDAddTime.QBDPayrollItemWageList.Clear()
        QBDAddTime.QBDCustomerList.Clear()
        QBDAddTime.QBDServiceItemList.Clear()
        Main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' CloseEndsTheSessionAndClosesTheConnection may already have closed the window through
        ' butClose. Closing a disposed form again would throw.
        If Not Main.IsDisposed Then Main.Close()
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Runs a job that may open modal windows. Each message box is closed and its text returned;
    ''' any other modal window is handed to reply, which closes it.
    ''' </summary>
    Private Shared Function Run(job As Action, Optional reply As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        ' HashSet.Add returns False for a window already handled. Each modal window is therefore
        ' answered once, though the timer keeps ticking every 50 ms while it closes.
        Dim answered As New HashSet(Of Form)
        ' A Windows Forms timer ticks on the UI thread. Its ticks only run while a modal loop
        ' started by job is pumping messages, which is when those windows exist.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each window In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso answered.Add(f)).ToList
                        ' A message box is recognised by its private msgbox_text field, read by
                        ' reflection. Any other modal window goes to reply.
                        Dim text = window.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                        If text Is Nothing Then
                            reply(window)
                        Else
                            messages.Add(text.GetValue(window))
                            window.Close()
                        End If
                    Next
                End Sub
            timer.Start()
            job()
        End Using
        Return messages
    End Function

    Private Function Export(ParamArray rows As String()) As String
        ' Naming by file count gives every export a new name. With only company.xml in the folder,
        ' the first export is export1.csv and the next is export2.csv.
        Return Write("export" & Directory.GetFiles(Folder).Length & ".csv", {Header}.Concat(rows).ToArray)
    End Function

    Private Function Write(name As String, ParamArray lines As String()) As String
        Dim fileName = Path.Combine(Folder, name)
        File.WriteAllLines(fileName, lines)
        Return fileName
    End Function

    ''' <summary>
    ''' Drops files on the main window as Windows Forms does.
    ''' </summary>
    Private Function Drop(ParamArray files As String()) As List(Of String)
        ' The data object carries the paths under FileDrop, as Explorer supplies them. OnDragDrop
        ' is protected, so it is invoked by reflection on Control, and that raises the form's
        ' DragDrop handling.
        Dim args As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        Return Run(Sub() GetType(Control).GetMethod("OnDragDrop", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {args}))
    End Function

    <Fact>
    Sub StartLoadsEmployeesAndPayrollItemsFromQuickBooks()
        ' Cher, with no last name, is skipped.
        Assert.Equal({"smith, jane", "doe, john"}, QBDAddTime.QBDEmployeeList.Select(Function(e) e.Name))
        ' The employee list keeps the company file's order, and each name is lower-cased.
        Assert.Equal("80000001-1", QBDAddTime.QBDEmployeeList(0).ListID)
        Assert.Equal(PayrollItems.Select(Function(name) name.ToLower), QBDAddTime.QBDPayrollItemWageList.Select(Function(p) p.Name))
    End Sub

    <Fact>
    Sub DroppedExportFillsTheGridAndEnablesSend()
        ' An empty result means no message box was shown.
        Assert.Empty(Drop(Export(JaneRow, JohnRow)))
        Assert.Equal(2, Main.grdTimeCards.Rows.Count)
        Assert.True(Main.butSendToQuickBooks.Enabled)
    End Sub

    <Fact>
    Sub BrowseReadsTheChosenExport()
        Dim fileName = Export(JaneRow)
        Run(Sub() Main.butBrowse.PerformClick(),
            Sub(dialog)
                ' These are non-public FileDialog fields, read by reflection. Typing the path into
                ' the name box and pressing the open button accepts the dialog as a user would.
                Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Main.ofdBrowse)
                field("fileNameComboBox").Text = fileName
                field("openSaveButton").PerformClick()
            End Sub)
        Assert.Equal(1, Main.grdTimeCards.Rows.Count)
        Assert.True(Main.butSendToQuickBooks.Enabled)

        ' Cancelling the dialog after a send reads nothing again.
        Run(Sub() Main.butSendToQuickBooks.PerformClick())
        ' Closing the dialog without choosing a file counts as cancelling.
        Run(Sub() Main.butBrowse.PerformClick(), Sub(dialog) dialog.Close())
        Assert.False(Main.butSendToQuickBooks.Enabled)
    End Sub

    <Fact>
    Sub BadExportsGiveTheirMessageAndLeaveSendDisabled()
        ' The columns match in number but not in header names, so the file is refused. The next
        ' drop has the right header but a .txt extension and is refused too.
        Assert.Equal({"This does not appear to be the time card export from ZenlaNor.com"}, Drop(Write("wrong.csv", "Name,Number,Date,Total,Regular,OT1,OT2,OT3,Vacation,Holiday,Sick,Personal", JaneRow)))
        Assert.False(Main.butSendToQuickBooks.Enabled)
        Assert.Equal({"Please select a csv(excel) file"}, Drop(Write("export.txt", Header, JaneRow)))
        Assert.False(Main.butSendToQuickBooks.Enabled)

        ' A malformed line, read after a good file, disables Send again.
        Drop(Export(JaneRow))
        ' The second row opens a quote that never closes.
        Assert.Equal({"There was a problem reading the time cards export file, please download again from ZenlaNor.com and retry"}, Drop(Export(JaneRow, """Doe, John,102,12/12/2026,8,8,0,0,0,0,0,0")))
        Assert.False(Main.butSendToQuickBooks.Enabled)

        ' A row short of fields, read after a good file, disables Send again.
        Drop(Export(JaneRow))
        ' Only the start of this message is fixed, so StartsWith is used.
        Assert.StartsWith("Sorry, there was a problem importing the file", Drop(Export("""Smith, Jane"",101,12/12/2026")).Single)
        Assert.False(Main.butSendToQuickBooks.Enabled)
    End Sub

    <Fact>
    Sub EmployeeMissingFromQuickBooksIsNamedInTheWarning()
        Dim warning = Drop(Export(JaneRow, GhostRow)).Single
        Assert.Contains("The following 1 employee(s) have time cards, but were not found in QuickBooks.", warning)
        Assert.Contains("Nobody, Ghost", warning)
        Assert.DoesNotContain("Smith, Jane", warning)
        Assert.True(Main.butSendToQuickBooks.Enabled)
    End Sub

    <Fact>
    Sub DroppingTwoFilesReadsNone()
        Assert.Equal({"Please only drag 1 file"}, Drop(Export(JaneRow), Export(JohnRow)))
        Assert.Equal(0, Main.grdTimeCards.Rows.Count)
    End Sub

    <Fact>
    Sub SendSavesEachHourColumnAsATimeEntryInTheCompanyFile()
        ' Jane is in QuickBooks, Ghost never is, and John is removed below, after the file has
        ' been read.
        Drop(Export(JaneRow, GhostRow, JohnRow))
        ' John is deleted from QuickBooks after the file is read, so QuickBooks refuses each of his entries.
        Dim company = XDocument.Load(CompanyFile)
        company.Root.Elements("Employee").Single(Function(employee) employee.@FirstName = "John").Remove()
        company.Save(CompanyFile)
        ' John's card gives eight refused entries, one per hour column, from the stub's
        ' invalid-reference check. If Ghost's card were sent, it would add eight more errors, so
        ' eight means Ghost was not sent.
        Dim errors = Run(Sub() Main.butSendToQuickBooks.PerformClick())
        Assert.Equal(8, errors.Count)
        Assert.All(errors, Sub(message) Assert.Contains("invalid reference", message))

        ' Ghost is not in QuickBooks, so only Jane's card adds its eight entries, on her day-first date.
        Dim entries = XDocument.Load(CompanyFile).Root.Elements("TimeTracking").ToList
        ' Jane's card adds all eight entries, zero columns included. Her 03/12/2026 becomes
        ' 2026-12-03, so the date is read day-first.
        Assert.Equal(8, entries.Count)
        Assert.All(entries, Sub(entry)
                                Assert.Equal("2026-12-03", entry.@TxnDate)
                                Assert.Equal("80000001-1", entry.@EntityListID)
                            End Sub)
        Dim duration = Function(payrollItem As String) entries.Single(Function(entry) entry.@PayrollItemWageListID = payrollItem).@Duration
        ' 7.5 regular hours is 7 h 30 min, written as PT7H30M0S. 1.25 overtime hours is 1 h 15
        ' min. Personal hours of 0 give PT0H0M0S.
        Assert.Equal("PT7H30M0S", duration("90000001-1"))
        Assert.Equal("PT1H15M0S", duration("90000002-1"))
        Assert.Equal("PT0H0M0S", duration("90000008-1"))
        ' The progress count is all three cards read, even though only Jane's entries were saved.
        Assert.Equal("Done, 3 time cards sent to QuickBooks", Main.lblProgress.Text)
    End Sub

    <Fact>
    Sub SettingsListsCustomersServiceItemsAndPayrollItems()
        Dim settings As frmSettings = Nothing
        Run(Sub() Main.butSettings.PerformClick(),
            Sub(dialog)
                settings = dialog
                dialog.Close()
            End Sub)
        ' Customers and service items are shown as "ListID-name". Payroll items put spaces around
        ' the dash. All names are lower-cased.
        Assert.Equal({"70000001-1-acme corp"}, settings.lstQBDCustomers.Items.Cast(Of String))
        Assert.Equal({"60000001-1-consulting"}, settings.lstQBDServiceItems.Items.Cast(Of String))
        Assert.Equal(8, settings.lstQBDPayrollItems.Items.Count)
        Assert.Equal("90000001-1 - hourly", settings.lstQBDPayrollItems.Items(0))
    End Sub

    <Fact>
    Sub CloseEndsTheSessionAndClosesTheConnection()
        Main.butClose.PerformClick()
        ' In the stub, EndSession clears the company file, so DoRequests throws. CloseConnection
        ' clears the connected flag, so a new BeginSession throws as well.
        Assert.Throws(Of Runtime.InteropServices.COMException)(Sub() QBDMain.qbSessionManager.DoRequests(QBDMain.msgSetRequest))
        Assert.Throws(Of Runtime.InteropServices.COMException)(Sub() QBDMain.qbSessionManager.BeginSession("", Interop.QBFC13.ENOpenMode.omDontCare))
    End Sub
End Class
