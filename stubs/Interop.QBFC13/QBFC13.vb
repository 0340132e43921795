' Stands in for QuickBooks Desktop and its QBFC 13 SDK, which no registry serves and which cannot
' run here; only the members that src/ calls. "The company file open in QuickBooks" is a small XML
' file named by the environment variable QB_COMPANY_FILE: each query returns its records of one
' kind, and each time entry added is saved into it.

Public Enum ENOpenMode
    omDontCare
End Enum

Public Enum ENRqOnError
    roeContinue
End Enum

Public Enum ENBillableStatus
    bsNotBillable
End Enum

Public Class QBSessionManager
    Private Connected As Boolean
    ''' <summary>
    ''' The company file of the session begun, Nothing while none is.
    ''' </summary>
    Private CompanyFile As String

    Public Sub OpenConnection(appID As String, appName As String)
        Connected = True
    End Sub

    ''' <summary>
    ''' An empty file name means the company file open in QuickBooks: the one QB_COMPANY_FILE names.
    ''' </summary>
    Public Sub BeginSession(qbFile As String, openMode As ENOpenMode)
        If Not Connected Then Throw New COMException("No connection to QuickBooks is open.")
        If qbFile = "" Then qbFile = Environment.GetEnvironmentVariable("QB_COMPANY_FILE")
        ' -2147220472 is the HRESULT of "Could not start QuickBooks".
        If qbFile = "" OrElse Not IO.File.Exists(qbFile) Then Throw New COMException("QuickBooks is not running with a company file open.", -2147220472)
        CompanyFile = qbFile
    End Sub

    Public ReadOnly Property QBXMLVersionsForSession As String()
        Get
            Return {"1.0", "1.1", "2.0", "2.1", "3.0", "4.0", "4.1", "5.0", "6.0", "7.0", "8.0", "9.0", "10.0", "11.0", "12.0", "13.0"}
        End Get
    End Property

    Public Function CreateMsgSetRequest(country As String, majorVersion As Short, minorVersion As Short) As IMsgSetRequest
        Return New MsgSetRequest
    End Function

    ''' <summary>
    ''' Answers every appended request in order, from the company file as it is now. A query that
    ''' finds no records answers with no list; a time entry whose employee or payroll item is not
    ''' in the file is refused with an error status.
    ''' </summary>
    Public Function DoRequests(request As IMsgSetRequest) As MsgSetResponse
        If CompanyFile Is Nothing Then Throw New COMException("No session with QuickBooks has been begun.")
        Dim company = XDocument.Load(CompanyFile)
        Dim response As New MsgSetResponse
        Dim added As Boolean = False
        For Each rq In CType(request, MsgSetRequest).Requests
            Dim timeAdd = TryCast(rq, TimeTrackingAdd)
            If timeAdd Is Nothing Then
                Dim records = company.Root.Elements(CStr(rq)).ToList
                response.ResponseList.Add(New Response With {.Detail = If(records.Count = 0, Nothing, New RetList(records))})
            ElseIf Not company.Root.Elements("Employee").Any(Function(e) e.@ListID = timeAdd.EntityRef.ListID.GetValue) OrElse
                   Not company.Root.Elements("PayrollItemWage").Any(Function(p) p.@ListID = timeAdd.PayrollItemWageRef.ListID.GetValue) Then
                response.ResponseList.Add(New Response With {.StatusSeverity = "Error", .StatusMessage = "The time entry has an invalid reference to an employee or payroll item."})
            Else
                company.Root.Add(timeAdd.ToElement)
                response.ResponseList.Add(New Response)
                added = True
            End If
        Next
        If added Then company.Save(CompanyFile)
        Return response
    End Function

    Public Sub EndSession()
        CompanyFile = Nothing
    End Sub

    Public Sub CloseConnection()
        Connected = False
    End Sub
End Class

Public Interface IMsgSetRequest
    ReadOnly Property Attributes As MsgSetAttributes
    Sub ClearRequests()
    Sub AppendEmployeeQueryRq()
    Sub AppendPayrollItemWageQueryRq()
    Sub AppendCustomerQueryRq()
    Sub AppendItemServiceQueryRq()
    Function AppendTimeTrackingAddRq() As ITimeTrackingAdd
End Interface

Public Class MsgSetAttributes
    Public Property OnError As ENRqOnError
End Class

Friend Class MsgSetRequest
    Implements IMsgSetRequest

    ''' <summary>
    ''' In the order appended: the element name that a query reads, or the TimeTrackingAdd to save.
    ''' </summary>
    Friend ReadOnly Requests As New List(Of Object)

    Public ReadOnly Property Attributes As New MsgSetAttributes Implements IMsgSetRequest.Attributes

    Public Sub ClearRequests() Implements IMsgSetRequest.ClearRequests
        Requests.Clear()
    End Sub

    Public Sub AppendEmployeeQueryRq() Implements IMsgSetRequest.AppendEmployeeQueryRq
        Requests.Add("Employee")
    End Sub

    Public Sub AppendPayrollItemWageQueryRq() Implements IMsgSetRequest.AppendPayrollItemWageQueryRq
        Requests.Add("PayrollItemWage")
    End Sub

    Public Sub AppendCustomerQueryRq() Implements IMsgSetRequest.AppendCustomerQueryRq
        Requests.Add("Customer")
    End Sub

    Public Sub AppendItemServiceQueryRq() Implements IMsgSetRequest.AppendItemServiceQueryRq
        Requests.Add("ItemService")
    End Sub

    Public Function AppendTimeTrackingAddRq() As ITimeTrackingAdd Implements IMsgSetRequest.AppendTimeTrackingAddRq
        Dim timeAdd As New TimeTrackingAdd
        Requests.Add(timeAdd)
        Return timeAdd
    End Function
End Class

Public Class MsgSetResponse
    Public ReadOnly Property ResponseList As New ResponseList
End Class

Public Class ResponseList
    Inherits List(Of Response)

    Public Function GetAt(index As Integer) As Response
        Return Me(index)
    End Function
End Class

Public Class Response
    Public Property Detail As Object
    Public Property StatusSeverity As String = "Info"
    Public Property StatusMessage As String = "Status OK"
End Class

''' <summary>
''' One field of a request or a record.
''' </summary>
Public Class QBValue(Of T)
    Private Value As T

    Public Function GetValue() As T
        Return Value
    End Function

    Public Sub SetValue(value As T)
        Me.Value = value
    End Sub
End Class

''' <summary>
''' A duration, kept as qbXML writes it: 7 h 30 min is PT7H30M0S.
''' </summary>
Public Class QBDuration
    Inherits QBValue(Of String)

    Public Overloads Sub SetValue(hours As Short, minutes As Short, seconds As Short, isNegative As Boolean)
        SetValue(If(isNegative, "-", "") & "PT" & hours & "H" & minutes & "M" & seconds & "S")
    End Sub
End Class

Public Class QBRef
    Public ReadOnly Property ListID As New QBValue(Of String)
End Class

Public Interface ITimeTrackingAdd
    ReadOnly Property TxnDate As QBValue(Of Date)
    ReadOnly Property EntityRef As QBRef
    ReadOnly Property Duration As QBDuration
    ReadOnly Property PayrollItemWageRef As QBRef
    ReadOnly Property Notes As QBValue(Of String)
    ReadOnly Property BillableStatus As QBValue(Of ENBillableStatus)
End Interface

Friend Class TimeTrackingAdd
    Implements ITimeTrackingAdd

    Public ReadOnly Property TxnDate As New QBValue(Of Date) Implements ITimeTrackingAdd.TxnDate
    Public ReadOnly Property EntityRef As New QBRef Implements ITimeTrackingAdd.EntityRef
    Public ReadOnly Property Duration As New QBDuration Implements ITimeTrackingAdd.Duration
    Public ReadOnly Property PayrollItemWageRef As New QBRef Implements ITimeTrackingAdd.PayrollItemWageRef
    Public ReadOnly Property Notes As New QBValue(Of String) Implements ITimeTrackingAdd.Notes
    Public ReadOnly Property BillableStatus As New QBValue(Of ENBillableStatus) Implements ITimeTrackingAdd.BillableStatus

    ''' <summary>
    ''' The time entry as the company file keeps it.
    ''' </summary>
    Function ToElement() As XElement
        Return New XElement("TimeTracking",
                            New XAttribute("TxnDate", TxnDate.GetValue.ToString("yyyy-MM-dd")),
                            New XAttribute("EntityListID", EntityRef.ListID.GetValue),
                            New XAttribute("PayrollItemWageListID", PayrollItemWageRef.ListID.GetValue),
                            New XAttribute("Duration", Duration.GetValue),
                            New XAttribute("Notes", Notes.GetValue),
                            New XAttribute("BillableStatus", BillableStatus.GetValue.ToString))
    End Function
End Class

Public Interface IEmployeeRet
    ReadOnly Property ListID As QBValue(Of String)
    ReadOnly Property FirstName As QBValue(Of String)
    ReadOnly Property LastName As QBValue(Of String)
End Interface

Public Interface IPayrollItemWageRet
    ReadOnly Property ListID As QBValue(Of String)
    ReadOnly Property Name As QBValue(Of String)
End Interface

Public Interface ICustomerRet
    ReadOnly Property ListID As QBValue(Of String)
    ReadOnly Property Name As QBValue(Of String)
End Interface

Public Interface IItemServiceRet
    ReadOnly Property ListID As QBValue(Of String)
    ReadOnly Property Name As QBValue(Of String)
End Interface

''' <summary>
''' One record of the company file: each attribute of its element is a field, Nothing when absent.
''' </summary>
Friend Class ListRet
    Implements IEmployeeRet, IPayrollItemWageRet, ICustomerRet, IItemServiceRet

    Private ReadOnly Record As XElement

    Sub New(record As XElement)
        Me.Record = record
    End Sub

    Private Function Field(name As String) As QBValue(Of String)
        If Record.Attribute(name) Is Nothing Then Return Nothing
        Dim value As New QBValue(Of String)
        value.SetValue(Record.Attribute(name).Value)
        Return value
    End Function

    Public ReadOnly Property ListID As QBValue(Of String) Implements IEmployeeRet.ListID, IPayrollItemWageRet.ListID, ICustomerRet.ListID, IItemServiceRet.ListID
        Get
            Return Field("ListID")
        End Get
    End Property

    Public ReadOnly Property Name As QBValue(Of String) Implements IPayrollItemWageRet.Name, ICustomerRet.Name, IItemServiceRet.Name
        Get
            Return Field("Name")
        End Get
    End Property

    Public ReadOnly Property FirstName As QBValue(Of String) Implements IEmployeeRet.FirstName
        Get
            Return Field("FirstName")
        End Get
    End Property

    Public ReadOnly Property LastName As QBValue(Of String) Implements IEmployeeRet.LastName
        Get
            Return Field("LastName")
        End Get
    End Property
End Class

Public Interface IEmployeeRetList
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IEmployeeRet
End Interface

Public Interface IPayrollItemWageRetList
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IPayrollItemWageRet
End Interface

Public Interface ICustomerRetList
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As ICustomerRet
End Interface

Public Interface IItemServiceRetList
    ReadOnly Property Count As Integer
    Function GetAt(index As Integer) As IItemServiceRet
End Interface

''' <summary>
''' The records of one kind that a query returns.
''' </summary>
Friend Class RetList
    Implements IEmployeeRetList, IPayrollItemWageRetList, ICustomerRetList, IItemServiceRetList

    Private ReadOnly Rets As List(Of ListRet)

    Sub New(records As IEnumerable(Of XElement))
        Rets = records.Select(Function(r) New ListRet(r)).ToList
    End Sub

    Public ReadOnly Property Count As Integer Implements IEmployeeRetList.Count, IPayrollItemWageRetList.Count, ICustomerRetList.Count, IItemServiceRetList.Count
        Get
            Return Rets.Count
        End Get
    End Property

    Private Function EmployeeAt(index As Integer) As IEmployeeRet Implements IEmployeeRetList.GetAt
        Return Rets(index)
    End Function

    Private Function PayrollItemWageAt(index As Integer) As IPayrollItemWageRet Implements IPayrollItemWageRetList.GetAt
        Return Rets(index)
    End Function

    Private Function CustomerAt(index As Integer) As ICustomerRet Implements ICustomerRetList.GetAt
        Return Rets(index)
    End Function

    Private Function ItemServiceAt(index As Integer) As IItemServiceRet Implements IItemServiceRetList.GetAt
        Return Rets(index)
    End Function
End Class
