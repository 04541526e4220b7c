' Works both as a settings dialog and as a command-line mailer. On load it makes sure the RunData
' and Errors folders exist, fills the controls from the saved XML settings, then splits the
' command line on carets. If that gives more than one piece, SendMail builds an EMail from the
' controls plus the arguments, sends it, and the form closes. Otherwise the form stays open, and
' OK writes the edited settings back to the same XML file. Failures are caught and passed to
' WriteError, not shown.
Imports System.Net.Mail
Imports System.IO
Imports System.Xml

Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Caret-separated pieces of the command line, filled in Form1_Load and read by SendMail; the
    ''' first piece is whatever comes before the first caret, often empty.
    ''' </summary>
    Dim Args() As String
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try


            If My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\RunData") = False Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\RunData")
            End If

            If My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\Errors") = False Then
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\Errors")
            End If

            ' Must run before GetCommandLineArgs and SendMail, since both read the controls it
            ' fills: chkLog decides command logging and the text boxes give the mail defaults.
            ReadSettings()

            Args = GetCommandLineArgs()
            ' Split always returns at least one piece, so bound 0 means no caret was given and the
            ' form stays open, even for "TO a@b". For "^TO a@b^SJ Hi" the pieces are "", "TO a@b"
            ' and "SJ Hi", the bound is 2, and mail is sent.
            If Args.GetUpperBound(0) > 0 Then

                SendMail()
                Me.Close()


            End If

        Catch ex As Exception
            WriteError("Form1_Load   " & ex.Message)
        End Try

    End Sub

   
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Nothing is validated, so whatever text is in the boxes is what ReadSettings reloads next
    ''' run.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        WriteSettings()
        Me.Close()

    End Sub

    Private Sub ReadSettings()

        Try


            Dim XMLRead As XmlTextReader
            XMLRead = New XmlTextReader(Application.StartupPath & "\RunData\OlMail.xml")
            XMLRead.XmlResolver = Nothing

            ' On the node named Settings, each attribute with a known name is copied into its
            ' control and other names are ignored. A missing file, or a flag CBool cannot parse,
            ' throws and is logged, and the remaining controls keep their current values.
            While XMLRead.Read()

                If XMLRead.Name = "Settings" Then
                    While XMLRead.MoveToNextAttribute()

                        Select Case XMLRead.Name
                            Case "SMTPServer"
                                txtSMTP.Text = XMLRead.Value

                            Case "Port"
                                txtPort.Text = XMLRead.Value

                            Case "FromAddress"
                                txtFrom.Text = XMLRead.Value

                            Case "UseSecurity"
                                chkSecurity.Checked = CBool(XMLRead.Value)

                            Case "Log"
                                chkLog.Checked = CBool(XMLRead.Value)


                        End Select

                    End While

                End If

            End While

            XMLRead.Close()


        Catch ex As Exception
            WriteError("ReadSettings   " & ex.Message)
        End Try

    End Sub

    Private Sub WriteSettings()

        Try


            Dim XMLWrite As XmlTextWriter
            ' Creating the writer replaces any existing file; a Nothing encoding makes it write
            ' UTF-8.
            XMLWrite = New XmlTextWriter(Application.StartupPath & "\RunData\OlMail.xml", Nothing)

            With XMLWrite

                'Set up for indenting and start document
                .Formatting = Formatting.Indented
                .WriteStartDocument(False)

                .WriteDocType("OlMailSettings", Nothing, Nothing, Nothing)

                'Make an initial comment
                .WriteComment("This file saves the settings for the SOLVETOR OlMail program")

                'Write the root element.
                .WriteStartElement("Settings")

                'Write 1st record
                .WriteAttributeString("SMTPServer", Nothing, txtSMTP.Text)
                ' Attribute names must match the Select Case labels in ReadSettings, or the value
                ' is not restored.
                .WriteAttributeString("Port", Nothing, txtPort.Text)
                .WriteAttributeString("FromAddress", Nothing, txtFrom.Text)
                .WriteAttributeString("UseSecurity", Nothing, CStr(chkSecurity.Checked))
                .WriteAttributeString("Log", Nothing, CStr(chkLog.Checked))

                .WriteEndElement()


                .Flush()

                'Close the XML document
                .Close()

            End With


        Catch ex As Exception
            WriteError("WriteSettings  " & ex.Message)
        End Try

    End Sub

    Private Sub SendMail()

        Dim SOLVETORMail As New EMail
        Dim ArgType As String
        Dim SingleAddress As String
        Dim MultipleAddress As String
        Dim toCount As Integer
        Dim aCnt As Integer


        Try

            With SOLVETORMail
                ' Control values are only defaults; the SR, FR and SM arguments read later
                ' override them.
                .SecurityRequiredAtSMTPServer = chkSecurity.Checked
                .From = txtFrom.Text
                .SMTPServer = txtSMTP.Text
                ' An empty or non-numeric port reads as 0, which Port turns into 25.
                .Port = Val(txtPort.Text)

                ' Each piece is handled on its own, so for single-value keys such as SJ or BO a
                ' later piece overwrites an earlier one.
                For aCnt = 0 To Args.GetUpperBound(0)
                    If String.IsNullOrEmpty(Args(aCnt)) = False Then
                        ' The key is taken after trimming, so a space after a caret is allowed. An
                        ' argument under two characters throws and ends parsing.
                        ArgType = Args(aCnt).Trim.ToUpperInvariant.Substring(0, 2)

                     
                        Select Case ArgType
                            Case "TO"
                                ' Substring(3) skips the two-letter key and one separator
                                ' character, so "SJ Hello" gives "Hello". A trimmed piece of
                                ' exactly two characters makes Substring(3) throw, which ends
                                ' parsing.
                                If String.IsNullOrEmpty(Args(aCnt).Trim.Substring(3)) = False Then
                                    MultipleAddress = Args(aCnt).Trim.Substring(3)
                                    If String.IsNullOrEmpty(MultipleAddress) = False Then
                                        ' Empty entries are dropped, and toCount is never reset
                                        ' between pieces. Only the first address across all TO
                                        ' pieces becomes ToAddress and every later one goes to CC.
                                        ' For "TO a@x;;b@y", a@x is To and b@y is CC.
                                        For Each SingleAddress In MultipleAddress.Trim.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
                                            toCount += 1
                                            If toCount = 1 Then
                                                .ToAddress = SingleAddress
                                            Else
                                                .CC = SingleAddress

                                            End If
                                        Next
                                    End If

                                End If

                            Case "AT"
                                If String.IsNullOrEmpty(Args(aCnt).Trim.Substring(3)) = False Then
                                    MultipleAddress = Args(aCnt).Trim.Substring(3)
                                    ' Empty entries are kept here, so a trailing comma passes an
                                    ' empty string to Attachment.
                                    For Each SingleAddress In MultipleAddress.Trim.Split(","c)
                                        .Attachment = SingleAddress
                                    Next
                                End If

                            Case "FR"
                                If String.IsNullOrEmpty(Args(aCnt).Trim.Substring(3)) = False Then
                                    .From = Args(aCnt).Trim.Substring(3)
                                End If

                            Case "SJ"
                                If String.IsNullOrEmpty(Args(aCnt).Trim.Substring(3)) = False Then
                                    .Subject = Args(aCnt).Trim.Substring(3)
                                End If

                            Case "BO"
                                If String.IsNullOrEmpty(Args(aCnt).Trim.Substring(3)) = False Then
                                    .Body = Args(aCnt).Trim.Substring(3)
                                End If

                            Case "SM"
                                If String.IsNullOrEmpty(Args(aCnt).Trim.Substring(3)) = False Then
                                    .SMTPServer = Args(aCnt).Trim.Substring(3)
                                End If

                            Case "PR"
                                If String.IsNullOrEmpty(Args(aCnt).Trim.Substring(3)) = False Then
                                    ' CInt throws on non-numeric text, which skips any remaining
                                    ' pieces.
                                    .Priority = CInt(Args(aCnt).Trim.Substring(3))
                                End If

                            Case "HT"
                                If String.IsNullOrEmpty(Args(aCnt).Trim.Substring(3)) = False Then
                                    .BodyIsHTML = CBool(Args(aCnt).Trim.Substring(3))
                                End If
                            Case "SR"
                                If String.IsNullOrEmpty(Args(aCnt).Trim.Substring(3)) = False Then
                                    .SecurityRequiredAtSMTPServer = CBool(Args(aCnt).Trim.Substring(3))
                                End If

                        End Select
                    End If

                Next
            End With


        Catch ex As Exception
            ' A parsing error is only logged, and the separate Try below still sends with the
            ' fields set so far.
            WriteError("SendEmail1  " & ex.Message)
        End Try

        Try
            SOLVETORMail.Send()
        Catch ex As Exception

            WriteError("SendEmail2  " & ex.Message)
        End Try

    End Sub


    Private Function GetCommandLineArgs() As String()

        Dim CmdLine As String
        Dim Delimiter As String = "^"
        CmdLine = Command()

        If chkLog.Checked = True Then
            ' WriteError adds Command() to the line, so this records the raw command line.
            WriteError("Log Commands ")
        End If

        GetCommandLineArgs = CmdLine.Split(Delimiter.ToCharArray)

    End Function

    


End Class
