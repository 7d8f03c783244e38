Imports System.IO
Imports System.Net.Configuration
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web

Public Class GenFunction

    ' AES-256 with a key made from the given key text; the random IV goes in front of the cipher text, all as Base64.
    Public Function GetEncriptData(ByVal PlainText As String, ByVal Key As String) As String
        Using aes As Aes = Aes.Create()
            Using sha As SHA256 = SHA256.Create()
                ' Hashing the key text with SHA-256 turns key text of any length into exactly the
                ' 32 bytes AES-256 needs.
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(Key))
            End Using
            ' A fresh IV on every call means the same text and key give a different result each
            ' time, so a decryptor must take the first 16 decoded bytes as the IV.
            aes.GenerateIV()
            Dim data As Byte() = Encoding.UTF8.GetBytes(PlainText)
            Using enc As ICryptoTransform = aes.CreateEncryptor()
                Dim cipher As Byte() = enc.TransformFinalBlock(data, 0, data.Length)
                ' Example: 10 bytes of UTF-8 text pad to one 16-byte block under the default PKCS7
                ' padding, so the Base64 decodes to 32 bytes, 16 of IV followed by 16 of cipher
                ' text.
                Return Convert.ToBase64String(aes.IV.Concat(cipher).ToArray())
            End Using
        End Using
    End Function

    Public Function GetDateString(ByVal Value As Date, ByVal Format As String) As String
        ' Format follows .NET date format strings and the current culture.
        Return Value.ToString(Format)
    End Function

    Public Function ReadFile(ByVal FilePath As String) As String
        Return File.ReadAllText(FilePath)
    End Function

    ' Sends an HTML mail through the SMTP server of Web.config's system.net/mailSettings.
    Public Function SendMail(ByVal ToAddress As String, ByVal Subject As String, ByVal Body As String, ByVal CcAddress As String, ByVal BccAddress As String) As Boolean
        Try
            Dim settings As SmtpSection = CType(Global.System.Configuration.ConfigurationManager.GetSection("system.net/mailSettings/smtp"), SmtpSection)
            ' The sender is the From attribute of mailSettings, and the SmtpClient made without
            ' arguments reads its host and port from that same section.
            Using mail As New MailMessage(settings.From, ToAddress, Subject, Body), client As New SmtpClient()
                mail.IsBodyHtml = True
                ' In VB a Nothing string equals "", so a Nothing CC or BCC address is skipped just
                ' like an empty one.
                If CcAddress <> "" Then mail.CC.Add(CcAddress)
                If BccAddress <> "" Then mail.Bcc.Add(BccAddress)
                client.Send(mail)
            End Using
            Return True
        Catch ex As Exception
            AddToLogFile("Method : SendMail , Exception: " & ex.Message, ex, "", "")
            Return False
        End Try
    End Function

    ' Appends the message and the exception to App_Data/ErrorLog.log.
    Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception, ByVal PageName As String, ByVal UserName As String)
        ' The timestamp is local time, and the page and user parts are added only when they are
        ' non-empty.
        Dim line As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message
        If PageName <> "" Then line &= " Page : " & PageName
        If UserName <> "" Then line &= " User : " & UserName
        ' AppendAllText creates the log file when it is absent but not the App_Data folder; when
        ' an exception is given, its full text follows the message line.
        File.AppendAllText(Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data", "ErrorLog.log"), line & Environment.NewLine & If(ex Is Nothing, "", ex.ToString() & Environment.NewLine))
    End Sub

End Class
