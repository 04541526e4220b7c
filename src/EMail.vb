Imports System.Net.Mail
Public Class EMail
    Private msSMTPServer As String
    Private mnPort As Integer
    Private msToAddress As String
    Private msFrom As String
    Private msBody As String
    Private mbHTML As Boolean
    Private mbUseDefaultCredentials As Boolean
    Private msSubject As String
    Private mnPriority As Integer
    ''' <summary>
    ''' msCC and msAttach start as empty arrays with upper bound -1, so the first append through CC
    ''' or Attachment grows each one to a single element at index 0.
    ''' </summary>
    Private msCC(-1) As String
    Private msAttach(-1) As String
    Public Property SMTPServer() As String
        Get
            Return msSMTPServer
        End Get
        Set(ByVal value As String)
            msSMTPServer = value
        End Set
    End Property
    Public Property Port() As Integer
        Get
            Return mnPort
        End Get
        Set(ByVal value As Integer)
            ' An Integer tested as a Boolean is True when nonzero, so assigning 0 stores port 25,
            ' while a value such as 587 is stored unchanged; a port that is never assigned stays
            ' 0.
            If value Then
                mnPort = value
            Else
                mnPort = 25
            End If
        End Set
    End Property
    Public Property ToAddress() As String
        Get
            Return msToAddress
        End Get
        Set(ByVal value As String)
            msToAddress = value
        End Set
    End Property
    Public Property From() As String
        Get
            Return msFrom
        End Get
        Set(ByVal value As String)
            msFrom = value
        End Set
    End Property
    Public Property Body() As String
        Get
            Return msBody
        End Get
        Set(ByVal value As String)
            msBody = value
        End Set
    End Property
    Public Property BodyIsHTML() As Boolean
        Get
            Return mbHTML
        End Get
        Set(ByVal value As Boolean)
            mbHTML = value
        End Set
    End Property
    Public Property Priority() As Integer
        Get
            Return mnPriority
        End Get
        Set(ByVal value As Integer)
            mnPriority = value
        End Set
    End Property
    Public Property Subject() As String
        Get
            Return msSubject
        End Get
        Set(ByVal value As String)
            msSubject = value
        End Set
    End Property
    ''' <summary>
    ''' The stored flag is passed unchanged to SmtpClient.UseDefaultCredentials when Send runs.
    ''' </summary>
    Public Property SecurityRequiredAtSMTPServer() As Boolean
        Get
            Return mbUseDefaultCredentials
        End Get
        Set(ByVal value As Boolean)
            mbUseDefaultCredentials = value
        End Set
    End Property
    ''' <summary>
    ''' Each assignment appends another address rather than replacing the previous one. The array
    ''' grows by one each time, duplicates are kept, and there is no getter or way to clear the
    ''' list.
    ''' </summary>
    Public WriteOnly Property CC() As String
        Set(ByVal value As String)
            ReDim Preserve msCC(msCC.GetUpperBound(0) + 1)
            msCC(msCC.GetUpperBound(0)) = value
        End Set
    End Property
    ''' <summary>
    ''' Appends a file path in the same way as CC; the path is first used when Send creates the
    ''' Attachment from it.
    ''' </summary>
    Public WriteOnly Property Attachment() As String
        Set(ByVal value As String)
            ReDim Preserve msAttach(msAttach.GetUpperBound(0) + 1)
            msAttach(msAttach.GetUpperBound(0)) = value
        End Set
    End Property
    Public Sub Send()
        Dim smtp As SmtpClient
        ' The message is built before the Try, so a missing or malformed From or To address throws
        ' to the caller instead of reaching the error log.
        Dim msg As MailMessage = New MailMessage(msFrom, msToAddress)
        Dim s As String

        smtp = New SmtpClient(msSMTPServer)
        Try
            With msg
                .Body = msBody
                .IsBodyHtml = mbHTML
                .Subject = msSubject
                If msCC.Length Then
                    For Each s In msCC
                        .CC.Add(s)
                    Next
                End If
                For Each s In msAttach
                    ' Null or empty paths are skipped, so only non-empty entries become
                    ' attachments.
                    If Not String.IsNullOrEmpty(s) Then
                        .Attachments.Add(New Attachment(s))
                    End If
                Next
                ' A Priority of 1 maps to Low and 3 maps to High; any other value, including the
                ' default 0 and 2, gives Normal.
                Select Case mnPriority
                    Case 1
                        .Priority = MailPriority.Low
                    Case 3
                        .Priority = MailPriority.High
                    Case Else
                        .Priority = MailPriority.Normal
                End Select
            End With

            ' Port and credentials are applied to the client only after the message is fully
            ' built, just before sending.
            smtp.Port = mnPort
            smtp.UseDefaultCredentials = mbUseDefaultCredentials
            smtp.Send(msg)
        Catch ex As Exception
            ' Any failure while building or sending is passed to WriteError with the server and
            ' port and is not rethrown, so Send returns normally either way.
            WriteError("Email.Send   " & ex.Message & vbCrLf & "SMTP: " & msSMTPServer & "Port: " & mnPort)
        Finally
            ' Disposing the message closes its attachment files.
            msg.Dispose()
            smtp.Dispose()
        End Try
    End Sub
End Class
