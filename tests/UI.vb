Imports PdfSharp.Pdf

' The tests drive windows, which Mono's Windows Forms cannot do from several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a running window's controls, waiting with the message loop running,
''' answering the modal dialogs the program opens, and PDFs of known pages.
''' </summary>
Module UI
    ''' <summary>
    ''' Points %AppData% at a new empty folder, so the test has an Outbox and Sent of its own.
    ''' </summary>
    Public Function NewAppData() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("AppData", Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' Prints a PDF to the eDoc printer, as a program printing to it would.
    ''' </summary>
    Public Sub Print(ByVal Name As String, ByVal Pages As Integer, ByVal Width As Integer)
        MakePdf(Path.Combine(PXCComLib5.CPXCPrinter.SpoolFolder("eDoc"), Name & ".pdf"), Pages, Width)
    End Sub

    Public Function Find(Of T As Control)(ByVal Form As Form, ByVal Name As String) As T
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    Public Sub Click(ByVal Form As Form, ByVal Name As String)
        Find(Of Button)(Form, Name).PerformClick()
    End Sub

    Public Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 30)
        Dim Deadline As DateTime = DateTime.Now.AddSeconds(Seconds)
        While Not Condition()
            If DateTime.Now > Deadline Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Answers the modal dialogs that open next, in order: each reply is the text of the button
    ''' to press or, for a dialog that asks for a text or a file, what to enter before accepting.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray Replies() As String)
        Dim Pending As New Queue(Of String)(Replies)
        Dim Timer As New Timer With {.Interval = 200}
        AddHandler Timer.Tick,
            Sub()
                Dim Dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                If Dialog Is Nothing OrElse Pending.Count = 0 Then Return
                Dim Reply As String = Pending.Dequeue()
                Dim Box As Control = Dialog.ActiveControl
                If Not (TypeOf Box Is TextBox OrElse TypeOf Box Is ComboBox) Then Box = Nothing
                If Box IsNot Nothing Then
                    Box.Text = Reply
                    CType(Dialog.AcceptButton, Button).PerformClick()
                Else
                    Dialog.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Reply).PerformClick()
                End If
                If Pending.Count = 0 Then Timer.Stop()
            End Sub
        Timer.Start()
    End Sub

    ''' <summary>
    ''' Writes a PDF whose pages are Width points wide, one for each page wanted.
    ''' </summary>
    Public Function MakePdf(ByVal FileName As String, ByVal Pages As Integer, ByVal Width As Integer) As String
        Using Pdf As New PdfDocument
            For i As Integer = 1 To Pages
                Pdf.AddPage().Width = PdfSharp.Drawing.XUnit.FromPoint(Width)
            Next
            Pdf.Save(FileName)
        End Using
        Return FileName
    End Function

    Public Function PageWidths(ByVal FileName As String) As Integer()
        Using Pdf As PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(FileName, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Return Pdf.Pages.Cast(Of PdfPage).Select(Function(p) CInt(p.Width.Point)).ToArray()
        End Using
    End Function
End Module
