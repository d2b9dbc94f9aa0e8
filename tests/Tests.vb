' Loads two builds of the DralaLio script through Host and checks Result and the tags. The email
' test deletes /tmp/smtp-stub.txt first, so only a Load with a receiver may create that file.
Imports Xunit

Public Class Tests
    <Fact>
    Public Sub EmailArrivesOnlyWithReceiver()
        Environment.SetEnvironmentVariable("SMTP_HOST", "localhost")
        IO.File.Delete("/tmp/smtp-stub.txt")
        Dim Script = Host.Part("../../../../001_DralaLio/src/bin/Debug/net48/DralaLio.dll")
        Script.Body = "Body"
        Script.Subject = "Hello"
        Script.Receiver = ""
        Script.Load()
        Assert.Contains("Exception", Script.Result)
        Assert.False(IO.File.Exists("/tmp/smtp-stub.txt"))
        Script.Receiver = "you@example.com"
        Script.Load()
        Assert.Equal("Email sent successfully!", Script.Result)
        Dim Text = IO.File.ReadAllText("/tmp/smtp-stub.txt")
        Assert.Contains("To: you@example.com, xxx@vendor.example" & vbCrLf & "Subject: Hello", Text)
        Assert.Contains(vbCrLf & vbCrLf & Script.Body, Text)
    End Sub

    ''' <summary>
    ''' Returns true only if typing into the box at Index reset the Result tag from "x" to an empty
    ''' string.
    ''' </summary>
    Private Shared Function Clears(Script As Object, Index As Integer) As Boolean
        Script.RWTagValue("Result") = "x"
        Script.ObjectOfActiveScreen(Index).Text = "typed"
        Return Script.RWTagValue("Result") = ""
    End Function

    <Fact>
    Public Sub EachBoxClearsResult()
        Dim Script = Host.Part("../../../../002_DralaLio/src/bin/Debug/net48/DralaLio.dll")
        Host.Screen(Script, "TextBox_1", "TextBox_3", "TextBox_5")
        ' And, not AndAlso, so all three boxes are typed into even if an earlier one fails.
        Assert.True(Clears(Script, 0) And Clears(Script, 1) And Clears(Script, 2))
        ' A second Screen call replaces the tags and reloads the same instance with only two
        ' boxes.
        Host.Screen(Script, "TextBox_1", "TextBox_3")
        Assert.Contains("ArgumentOutOfRangeException", Script.Result)
        Assert.True(Clears(Script, 0))
        Assert.False(Clears(Script, 1))
    End Sub
End Class
