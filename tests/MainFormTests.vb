Imports System.Drawing

''' <summary>
''' Drives MainForm through its buttons and the eDoc printer's spool folder, then checks the list,
''' the viewer, the folders and the page widths of the saved files.
''' </summary>
Public Class MainFormTests
    <Fact>
    Public Sub StartRefusesAnUnauthorizedMachine()
        Dim App As New eDoc.My.MyApplication
        ' OnStartup is protected, so it is reached by reflection. It returns False when a Startup
        ' handler sets e.Cancel.
        Dim OnStartup = GetType(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnStartup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Startup shows a message box and then the Settings dialog, and these two answers go to
        ' them in that order. Cancel stores nothing, so the machine stays unauthorized.
        Answer("OK", "Cancel")
        Dim Args As New Microsoft.VisualBasic.ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New String() {}))
        ' False means startup was cancelled because the second Authorized check still failed.
        Assert.False(CBool(OnStartup.Invoke(App, New Object() {Args})))
    End Sub

    <Fact>
    Public Sub OpensWithItsFoldersAndWhereItWasClosed()
        Dim AppData As String = NewAppData()
        Dim Form As New MainForm
        Form.Show()
        ' Showing the form must create both the Outbox and Sent folders under the application data
        ' folder.
        Assert.True(Directory.Exists(Path.Combine(AppData, "eDoc", "Outbox")))
        Assert.True(Directory.Exists(Path.Combine(AppData, "eDoc", "Sent")))
        ' A new MainForm shown after this one closes must come back with exactly these bounds.
        Form.DesktopBounds = New Rectangle(40, 50, 500, 420)
        Form.Close()

        Form = New MainForm
        Form.Show()
        Assert.Equal(New Rectangle(40, 50, 500, 420), Form.DesktopBounds)
        Form.Close()
    End Sub

    <Fact>
    Public Sub PrintedJobsBecomePartsAndFinishMergesThemInListOrder()
        Dim AppData As String = NewAppData()
        Dim Form As New MainForm
        Form.Show()
        Click(Form, "StartBtn")
        Dim List As ListBox = Find(Of ListBox)(Form, "ListBox")
        Print("One", 1, 100)
        ' The spooler polls on a background thread and orders jobs by write time, so each job is
        ' waited for before the next is printed. This keeps the list order the same as the print
        ' order.
        WaitFor(Function() List.Items.Count = 1)
        Print("Two", 2, 200)
        WaitFor(Function() List.Items.Count = 2)
        Print("Three", 3, 300)
        WaitFor(Function() List.Items.Count = 3)
        ' The newest part is selected and is what the viewer shows; the viewer's text begins with
        ' the part's file name.
        Assert.Equal(2, List.SelectedIndex)
        Assert.EndsWith(": Three", List.Items(2).ToString())
        Assert.StartsWith(Path.GetFileName(CType(List.Items(2), ListItem).FileName), Find(Of Control)(Form, "Viewer").Text)

        ' The last part moves up between the other two.
        Click(Form, "UpBtn")
        ' Up moves Three from index 2 to index 1, giving One, Three, Two. The merged widths are
        ' therefore 100, then 300 three times, then 200 twice.
        Click(Form, "FinishBtn")
        ' Finish empties the list once the parts are merged.
        Assert.Empty(List.Items)
        Answer("Merged")
        Click(Form, "SaveBtn")
        Assert.Equal({100, 300, 300, 300, 200, 200}, PageWidths(Path.Combine(AppData, "eDoc", "Outbox", "Merged.pdf")))
        Form.Close()
    End Sub

    <Fact>
    Public Sub UnreadablePrintJobLeavesNoPartAndNoTempFile()
        NewAppData()
        Dim Form As New MainForm
        Form.Show()
        Click(Form, "StartBtn")
        Dim TempFiles As String() = Directory.GetFiles(Path.GetTempPath())
        ' Directory.GetFiles lists only the top level of the temp folder, so this job inside the
        ' spool subfolder does not count. The unreadable file must end in a cancel message, with
        ' no part added and no temp file left behind.
        File.WriteAllText(Path.Combine(PXCComLib5.CPXCPrinter.SpoolFolder("eDoc"), "Broken.pdf"), "not a PDF")
        WaitFor(Function() Find(Of Label)(Form, "PrintStatusLabel").Text.StartsWith("Document print canceled."))
        Assert.Empty(Find(Of ListBox)(Form, "ListBox").Items)
        Assert.Equal(TempFiles, Directory.GetFiles(Path.GetTempPath()))
        Answer("Yes")
        Form.Close()
    End Sub

    <Fact>
    Public Sub AddCopiesAPermittedPdfAndPrintsARestrictedOneOnOK()
        NewAppData()
        Dim Plain As String = MakePdf(Path.Combine(Path.GetTempPath(), "Plain.pdf"), 1, 100)
        Dim Restricted As String = Path.Combine(Path.GetTempPath(), "Restricted.pdf")
        Using Pdf As New PdfSharp.Pdf.PdfDocument
            Pdf.AddPage().Width = PdfSharp.Drawing.XUnit.FromPoint(400)
            Pdf.AddPage().Width = PdfSharp.Drawing.XUnit.FromPoint(400)
            ' The owner password makes the security settings apply on save, so the assembly
            ' restriction reaches the file. The viewer then reports IsOperationGranted as 0.
            Pdf.SecuritySettings.OwnerPassword = "owner"
            Pdf.SecuritySettings.PermitAssembleDocument = False
            Pdf.Save(Restricted)
        End Using
        Dim Form As New MainForm
        Form.Show()
        Click(Form, "StartBtn")
        Dim List As ListBox = Find(Of ListBox)(Form, "ListBox")
        Answer(Plain)
        Click(Form, "AddBtn")
        Assert.Equal(1, List.Items.Count)
        ' A permitted PDF is added straight away as a part with the same pages.
        Assert.Equal({100}, PageWidths(CType(List.Items(0), ListItem).FileName))

        ' For a restricted file the form asks first: Cancel adds nothing, while OK sends the file
        ' through the printer. That is why the second part is waited for rather than checked at
        ' once.
        Answer(Restricted, "Cancel")
        Click(Form, "AddBtn")
        Assert.Equal(1, List.Items.Count)
        Answer(Restricted, "OK")
        Click(Form, "AddBtn")
        WaitFor(Function() List.Items.Count = 2)
        Assert.EndsWith(": Restricted.pdf", List.Items(1).ToString())
        Assert.Equal({400, 400}, PageWidths(CType(List.Items(1), ListItem).FileName))
        Answer("Yes")
        Form.Close()
    End Sub

    <Fact>
    Public Sub SaveRefusesANameTakenInTheOutboxOrSent()
        Dim AppData As String = NewAppData()
        Dim Form As New MainForm
        Form.Show()
        ' The file is made after Show, once the form has created the Outbox and Sent folders.
        Dim Taken As String = MakePdf(Path.Combine(AppData, "eDoc", "Outbox", "Taken.pdf"), 1, 50)
        MakePdf(Path.Combine(AppData, "eDoc", "Sent", "Gone.pdf"), 1, 50)
        Click(Form, "StartBtn")
        Print("Part", 1, 100)
        WaitFor(Function() Find(Of ListBox)(Form, "ListBox").Items.Count = 1)
        Click(Form, "FinishBtn")
        ' Taken is refused because it exists in the Outbox, and Gone because it exists in Sent.
        ' The Outbox file keeps its 50-point page, no Gone.pdf appears, and Save stays enabled.
        Answer("Taken", "OK", "Gone", "OK")
        Click(Form, "SaveBtn")
        Click(Form, "SaveBtn")
        Assert.Equal({50}, PageWidths(Taken))
        Assert.False(File.Exists(Path.Combine(AppData, "eDoc", "Outbox", "Gone.pdf")))
        Assert.True(Find(Of Button)(Form, "SaveBtn").Enabled)
        Answer("No")
        Form.Close()
    End Sub
End Class
