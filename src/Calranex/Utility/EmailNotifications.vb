Imports System.Net.Mail

Namespace Global.Calranex.Utility

    Public NotInheritable Class EmailNotifications

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Sends one message through the given SMTP server. Credentials are used only when a user
        ''' name is given, and cc only when it is not empty. Returns False with the reason in
        ''' pError when the message cannot be sent.
        ''' </summary>
        Public Shared Function SendMail(ByVal pSmtpServer As String, ByVal pUserName As String, ByVal pPassword As String, ByVal pPort As Integer,
                                        ByVal pToAddress As String, ByVal pSubject As String, ByVal pBody As String, ByVal pFromAddress As String,
                                        ByVal pCcAddress As String, ByRef pError As String, ByVal pUseSsl As Boolean, ByVal pIsBodyHtml As Boolean) As Boolean
            pError = ""
            Try
                Using oMessage As New MailMessage(pFromAddress, pToAddress, pSubject, pBody)
                    If Len(pCcAddress) > 0 Then oMessage.CC.Add(pCcAddress)
                    oMessage.IsBodyHtml = pIsBodyHtml
                    Using oClient As New SmtpClient(pSmtpServer, pPort)
                        oClient.EnableSsl = pUseSsl
                        If Len(pUserName) > 0 Then
                            oClient.Credentials = New System.Net.NetworkCredential(pUserName, pPassword)
                        End If
                        oClient.Send(oMessage)
                    End Using
                End Using
            Catch ex As Exception
                pError = ex.Message
                If ex.InnerException IsNot Nothing Then pError &= " " & ex.InnerException.Message
                Return False
            End Try
            Return True
        End Function

    End Class

End Namespace
