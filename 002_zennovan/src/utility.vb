Imports QBXMLRPLib
Imports System.Threading
''' <summary>
''' Holds one process-wide QuickBooks connection and session ticket. An empty ticket means no
''' session is open.
''' </summary>
Public Module utility
    'the quickbooks request processor
    Public g_RP As RequestProcessor
    Public g_application As application
    Dim _ticket As String
    Dim _companyfilename As String
    Public g_stopping As Boolean = False
    
    Sub StartQBSession(ByVal v_filename As String)
        
        Dim appID As String
        Dim appName As String
        'start a session with quickbooks and store the ticket
        If _ticket = "" Then
            appID = My.Settings.QuickBooksApplicationId
            appName = My.Settings.QuickBooksApplicationName

            _companyfilename = v_filename
            'start 
            If g_RP Is Nothing Then
                g_RP = New RequestProcessor
                Try
                    g_RP.OpenConnection(appID, appName)
                    _ticket = g_RP.BeginSession(_companyfilename, QBFileMode.qbFileOpenDoNotCare)
                Catch
                    ' A failed start leaves no processor behind, so the next call starts again.
                    g_RP = Nothing
                    Throw
                End Try


            End If

        End If
    End Sub

    Public Function EndQBSession() As Boolean
        'close the real quickbooks connection
        Dim ticket As String
        Try

            ' The ticket is cleared before ending the session, so CheckTicket reports no session
            ' even if EndSession throws.
            ticket = _ticket
            _ticket = ""
            If ticket <> "" Then
                Try
                    g_RP.EndSession(ticket)
                Finally
                    g_RP.CloseConnection()
                End Try
            End If

        Catch ex As Exception
            g_application.LogError(ex)
        Finally
            g_RP = Nothing
        End Try

    End Function

    Public Sub DoRequest(ByRef v_requestxml As String, ByRef v_responsexml As String)

        Try
            ' Polls every 100 ms for up to 30 seconds for a ticket before trying to start a
            ' session itself.
            Dim BusyTime As Date = DateAdd(DateInterval.Second, 30, Date.Now)
            Threading.Thread.Sleep(100)
            While _ticket = ""
                'timeout 30 seconds
                If DateDiff(DateInterval.Second, Date.Now, BusyTime) > 0 Then
                    Threading.Thread.Sleep(100)
                Else
                    StartQBSession(g_application.QuickBooksFilePath)
                    ' A start that leaves the ticket empty ends the wait.
                    If _ticket <> "" Then
                        Threading.Thread.Sleep(100)
                    Else
                        Throw New Exception("QuickBooks Session Could not be started")
                    End If

                End If

            End While

            v_responsexml = g_RP.ProcessRequest(_ticket, v_requestxml)
        Catch ex As Exception
            ' Only an invalid-ticket error reopens the session, and the request is sent again on
            ' it. Any other error is logged and passed on.
            If ex.Message = "The ticket parameter is invalid." Then
                EndQBSession()
                g_application.LogError(ex)
                StartQBSession(g_application.QuickBooksFilePath)
                v_responsexml = g_RP.ProcessRequest(_ticket, v_requestxml)
            Else
                g_application.LogError(ex)
                Throw
            End If

        End Try

    End Sub
    Public Function CheckTicket() As Boolean
        Return (_ticket <> "")
    End Function

End Module
