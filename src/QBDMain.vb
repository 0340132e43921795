Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports Interop.QBFC13

Module QBDMain


    ''' <summary>
    ''' Set only after BeginSession returns. Both cleanup paths test it so that EndSession is called
    ''' only for a session that was actually begun.
    ''' </summary>
    Private booSessionBegun As Boolean
    Public qbSessionManager As QBSessionManager
    Public msgSetRequest As IMsgSetRequest


    ''' <summary>
    ''' Every failure path here, including a missing qbXML 2.0, shows a message and then stops the
    ''' whole process with End instead of returning to the caller.
    ''' </summary>
    Sub OpenConnectionBeginSession()

        'Set the flag to false so we don't try to close it later if we don't open it.  This is a global variable 
        'in this module
        booSessionBegun = False

        Try


            'Create the session Manager object
            qbSessionManager = New QBSessionManager

            'Connect to QuickBooks and begin a session
            qbSessionManager.OpenConnection("", "ZenlaNor.com Importer")
            ' The empty file name means the company file already open in QuickBooks. omDontCare
            ' accepts that file in either single-user or multi-user mode.
            qbSessionManager.BeginSession("", ENOpenMode.omDontCare)

            'Set the flag to true now that we begin a session successfully
            booSessionBegun = True

            'Find out what request formats the current version of QuickBooks supports.
            'Pick the most recent version that this application supports and set the
            'message set request object to that version.


            'do this by looping through the supported versions and see what version of qbXML is supported
            'if we find 2.0 then make a msgsetrequest, otherwise we quit
            Dim arrQBXMLVersions As String()
            arrQBXMLVersions = qbSessionManager.QBXMLVersionsForSession
            Dim booFound20 As Boolean = False

            ' The first "2.0" entry found creates msgSetRequest and ends the loop, so any entries
            ' after it are not checked.
            For i As Long = LBound(arrQBXMLVersions) To UBound(arrQBXMLVersions)
                If arrQBXMLVersions(i) = "2.0" Then
                    'set the flag to true we support it
                    booFound20 = True
                    'create the message set request object
                    msgSetRequest = qbSessionManager.CreateMsgSetRequest("US", 2, 0)
                    Exit For
                End If
            Next
            If Not booFound20 Then
                MsgBox("This program only runs against QuickBooks installations which support the 2.0 qbXML spec.  Your version of QuickBooks does not support qbXML 2.0")
                End
            End If


        Catch ex As Exception
            'create an error message to display to user
            Dim strErrorMsg As String = "There was a problem connecting to QuickBooks" & vbCrLf & vbCrLf
            'Check to see if we opened the connection.  This will affect how we handle the error.
            If Err.Number = -2147220457 Or Err.Number = -2147220472 Then
                'QuickBooks was not running.  We will tell the user to open it and exit the program
                strErrorMsg = strErrorMsg & "You must have QuickBooks running with the company file open to use this program." & vbCrLf & vbCrLf
                ' Inside a Catch block, Err is filled from the caught exception, so Number and
                ' Description describe the same failure.
                strErrorMsg = strErrorMsg & "Error: " & Err.Number & ", " & Err.Description
                MsgBox(strErrorMsg, MsgBoxStyle.Critical, "Error connececting to QuickBooks")
                'close the connection that was opened but not the session
                qbSessionManager.CloseConnection()

                'End the program
                End
                'Check to see if the user did not give us permission to log into the company file
                'This is a very rare error, but can happen if you try to automate QuickBooks while it is in single user mode
                'and another user is using the company file.
            ElseIf Err.Number = -2147220446 Then
                strErrorMsg = strErrorMsg & "This QuickBooks company file is open in single user mode and another application is already accessing it.  Please exit the other application and run this application again." & vbCrLf & vbCrLf
                strErrorMsg = strErrorMsg & "Error: " & Err.Number & ", " & Err.Description
                MsgBox(strErrorMsg, MsgBoxStyle.Critical, "Error connececting to QuickBooks")
                'close the connection that was opened but not the session
                qbSessionManager.CloseConnection()
                End
            Else
                'An error occured.  As a general rule if you log into QuickBooks the first time you ask for
                'company file info and you ask to always allow programs access that in combination with being
                'an open file multi-user application pretty much makes logging in at this step impossible except in a few
                'rare circumstances.  So at this point we assume an error occurred that prevented us from logging into
                'the company file.  We will tell the user to make sure they are using the company file, have QuickBooks
                'open the file, and then try running the program again
                strErrorMsg = strErrorMsg & "Error: " & Err.Number & ", " & Err.Description
                MsgBox(strErrorMsg, MsgBoxStyle.Critical, "Error connececting to QuickBooks")

                'Since the session and possibly the connection were both opened we will to close them both now
                'before we return.
                If booSessionBegun Then qbSessionManager.EndSession()
                ' Only EndSession depends on the flag here. CloseConnection runs on this path
                ' whether or not a session was begun, once the session manager was created.
                If qbSessionManager IsNot Nothing Then qbSessionManager.CloseConnection()
                End
            End If

        End Try
    End Sub

    Sub EndSessionCloseConnection()

        'Close the session and connection with QuickBooks

        Try
            'if we began a session then end it
            If booSessionBegun Then
                ' Both calls sit inside the flag check, so nothing runs if
                ' OpenConnectionBeginSession never reached BeginSession or was never called.
                qbSessionManager.EndSession()
                qbSessionManager.CloseConnection()
            End If
        Catch ex As Exception
            'create an error message to display to user
            Dim strErrorMsg As String = ""
            strErrorMsg = strErrorMsg & "There was a problem disconnecting from QuickBooks" & vbCrLf & vbCrLf
            strErrorMsg = strErrorMsg & "Error: " & Err.Number & ", " & Err.Description
            MsgBox(strErrorMsg, MsgBoxStyle.Critical, "Error connececting to QuickBooks")
            End
        End Try

    End Sub

End Module
