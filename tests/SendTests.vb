Imports Microsoft.Win32

''' <summary>
''' Send Outbox against the FTP server that the test command starts on this machine: user alice,
''' password secret, its root in EDOC_FTP_ROOT.
''' </summary>
Public Class SendTests
    ''' <summary>
    ''' Folder where the FTP server keeps what alice uploads; the tests read the uploaded files from
    ''' here.
    ''' </summary>
    Private ReadOnly Remote As String = Path.Combine(Environment.GetEnvironmentVariable("EDOC_FTP_ROOT"), "Users", "alice", "eDoc")

    ''' <summary>
    ''' Sets the server, account and transfer mode, gives the run its own AppData, writes one PDF
    ''' per name into the Outbox (the n-th has n pages, 100 points wide), presses Send and returns
    ''' the log once the send has ended.
    ''' </summary>
    Private Function Send(ByVal Password As String, ByVal Passive As Boolean, ByVal ParamArray Names() As String) As String
        Registry.CurrentUser.CreateSubKey("Software\RACE\eDoc\Settings").SetValue("ServerAddress", "127.0.0.1")
        Settings.SetUserId("alice")
        Settings.SetPassword(Password)
        Settings.SetPassive(Passive)
        Dim AppData As String = NewAppData()
        Dim Form As New MainForm
        Form.Show()
        For i As Integer = 0 To Names.Length - 1
            MakePdf(Path.Combine(AppData, "eDoc", "Outbox", Names(i)), i + 1, 100)
        Next
        Dim Log As TextBox = Find(Of TextBox)(Form, "FTPTextBox")
        Click(Form, "SendBtn")
        WaitFor(Function() Log.Text.Contains("Done") OrElse Log.Text.Contains("Error:"))
        ' The button reading Send Outbox again is taken as the end of the send, so Close does not
        ' run before it.
        WaitFor(Function() Find(Of Button)(Form, "SendBtn").Text = "Send Outbox")
        Form.Close()
        Return Log.Text
    End Function

    <Fact>
    Public Sub SendsTheOutboxWholeAndMovesItToSent()
        Dim Log As String = Send("secret", False, "A.pdf", "B.pdf")
        Assert.Contains("Done", Log)
        Dim AppData As String = Environment.GetEnvironmentVariable("AppData")
        For Each Name As String In {"A.pdf", "B.pdf"}
            Assert.False(File.Exists(Path.Combine(AppData, "eDoc", "Outbox", Name)))
            ' The copy moved to Sent must match the uploaded file byte for byte.
            Assert.Equal(File.ReadAllBytes(Path.Combine(AppData, "eDoc", "Sent", Name)), File.ReadAllBytes(Path.Combine(Remote, Name)))
        Next
    End Sub

    <Fact>
    Public Sub WrongPasswordLeavesTheOutboxAndLogsTheError()
        ' Passive mode with a bad password: the Outbox file stays and nothing reaches the server.
        Dim Log As String = Send("wrong", True, "C.pdf")
        Assert.Contains("Error: ", Log)
        Assert.True(File.Exists(Path.Combine(Environment.GetEnvironmentVariable("AppData"), "eDoc", "Outbox", "C.pdf")))
        Assert.False(File.Exists(Path.Combine(Remote, "C.pdf")))
    End Sub
End Class
