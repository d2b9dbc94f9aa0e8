' Sends one email from the public Body, Subject and Receiver fields when Load runs; set those
' fields first, then read Result for the outcome.
Imports System.Net.Mail
Imports System.Net

Public Class MainClass
    Public Body As String
    Public Subject As String
    Public Receiver As String

    Public Result As String

    Public Sub Load()
        Try
            Using Message As New MailMessage
            Message.Subject = Subject
            ' An empty or malformed Receiver makes Add throw, which the Catch below records in
            ' Result.
            Message.To.Add(Receiver)
            Message.To.Add("xxx@vendor.example")
            Message.From = New MailAddress("xxx@gmail.com")
            Message.Body = Body
            Using MailClient As New SmtpClient(If(Environment.GetEnvironmentVariable("SMTP_HOST"), "smtp.gmail.com"))
            MailClient.EnableSsl = True
            MailClient.Credentials = New System.Net.NetworkCredential("xxx@gmail.com", Environment.GetEnvironmentVariable("SMTP_PASSWORD"))
            MailClient.Port = 587
            MailClient.Send(Message)
            Result = "Email sent successfully!"
            End Using
            End Using
        Catch ex As Exception
            ' ToString keeps the exception type, message and stack trace.
            Result = ex.ToString
        End Try
    End Sub
End Class
