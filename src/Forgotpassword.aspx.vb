Imports System.IO
Imports System.Web
Imports System.Web.Services
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core

Partial Class PP_Forgotpassword
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The handler looks up the typed email among all portal users, builds an encrypted ID, mails a
    ''' reset link built from a template, and stores that ID only if the mail was sent; each outcome
    ''' is reported through divMessage.
    ''' </summary>
    Protected Sub btnreset_ServerClick(sender As Object, e As EventArgs) Handles btnreset.ServerClick

#Disable Warning IDE0059 ' Unnecessary assignment of a value

        ' An empty DisplayName marks that no user was found; it gates the mail step below.
        Dim DisplayName As String = ""
        Dim PUN_SLNo As Long
        Dim ActiveID As String = ""

#Enable Warning IDE0059 ' Unnecessary assignment of a value

        Dim Func As New GenFunction
        Dim objPortalUserBLL As New PortalUserBLL

        Try


            ' Input made only of spaces counts as empty and gets the "Please Enter" message.
            If txtemail.Value.Trim().Length > 0 Then

                ' get user details
                Dim dt As DataTable = objPortalUserBLL.GetAllPortalUsers

                If Not IsNothing(dt) Then
                    If dt.Rows.Count > 0 Then

                        ' Single quotes are doubled for the filter expression, so O'Neil becomes
                        ' O''Neil and stays inside the quoted literal.
                        Dim dr As DataRow() = dt.Select("[PUC_EMAIL]='" & txtemail.Value.Trim.Replace("'", "''") & "'")

                        ' With no matching row the message is shown and the handler exits before
                        ' any mail work.
                        If dr.Count <= 0 Then
                            divMessage.InnerText = "There is No User in this Email ID"
                            divMessage.Style.Add("display", "block")
                            Exit Sub
                        Else
                            DisplayName = dr(0)("PUC_DISPLAYNAME").ToString()
                            ' Val yields 0 when the value is not numeric, so such a row gives
                            ' PUN_SLNo 0.
                            PUN_SLNo = CLng(Val(dr(0)("PUN_SLNO").ToString()))
                            ' For serial 42 the plain text is "42|" plus a 14-digit ddMMyyyyhhmmss
                            ' timestamp, which is then encrypted; hh is the 12-hour clock.
                            ActiveID = Func.GetEncriptData(PUN_SLNo & "|" & Func.GetDateString(Date.Now, "ddMMyyyyhhmmss"), "ENCRYPTION_KEY_PLACEHOLDER")
                        End If

                    End If
                End If

                ' If the user table was Nothing or empty, or the display name is blank, no mail is
                ' sent and no message is shown.
                If DisplayName <> "" Then

                    Dim hosp As HospitalDto
                    Dim objhosp As New HospitalBLL
                    Dim Crt As New Criteria
                    Dim PasswordLink As String = ""

                    ' get hospitalname from db

                    hosp = objhosp.Retrieve(Crt)(0)


                    ' read file and re place lines for body of email

                    Dim MailBody As String = ""
                    ' Server.MapPath(".") maps the current request's folder, so the template is
                    ' read from an html folder beside this page.
                    MailBody = Func.ReadFile(Server.MapPath(".") & "\html\ResetPassword.htm")
                    MailBody = MailBody.Replace("[@UserName]", DisplayName)
                    MailBody = MailBody.Replace("[@Hospital]", hosp.HospitalName)

                    ' Because PathAndQuery starts with a slash, only the scheme and host of
                    ' PortalUrl are kept. The whole link is lowercased, so
                    ' "/PP/Forgotpassword.aspx?a=B" becomes "/pp/resetpassword.aspx" after the
                    ' replace and the query removal below.
                    PasswordLink = New Uri(New Uri(System.Configuration.ConfigurationManager.AppSettings("PortalUrl")), Request.Url.PathAndQuery).AbsoluteUri.ToLower()
                    PasswordLink = PasswordLink.Replace("/forgotpassword.aspx", "/resetpassword.aspx")
                    If Request.Url.Query.Length > 0 Then
                        PasswordLink = PasswordLink.Replace(Request.Url.Query.ToLower(), "")
                    End If
                    PasswordLink = PasswordLink & "?Id=" & ActiveID
                    MailBody = MailBody.Replace("[@ActivationLink]", PasswordLink)

                    ' UpdateActivationID runs only after a successful send, so the stored ID
                    ' always matches a link that was actually mailed.
                    If Func.SendMail(txtemail.Value, "Reset Password ", MailBody, "", "") Then
                        divMessage.InnerText = "Password reset link has been sent to your registered email id"
                        divMessage.Style.Add("display", "block")
                        objPortalUserBLL.UpdateActivationID(PUN_SLNo, ActiveID)
                    Else
                        divMessage.InnerText = "Password reset link could not be sent, please try again later"
                        divMessage.Style.Add("display", "block")
                    End If

                End If

            Else
                divMessage.InnerText = "Please Enter Your Email ID"
                divMessage.Style.Add("display", "block")
            End If
        Catch ex As Exception
            ' Any failure in the steps above is logged with the method name and raw URL, and the
            ' same generic failure message is shown.
            Func.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            divMessage.InnerText = "Password reset link could not be sent, please try again later"
            divMessage.Style.Add("display", "block")
        End Try


    End Sub

End Class
