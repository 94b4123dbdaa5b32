' Runs a form that collects PDF parts, merges them into one file, saves that file to a local
' Outbox folder and uploads the Outbox by FTP. A session starts by installing a virtual printer
' named "eDoc" and making it the default printer. Its job events arrive possibly off the UI thread
' and are passed to the UI thread with Invoke. Each job is tracked in PrintDictionary by job ID
' and, once saved to a random temp path, becomes a part in the ListBox. Finish releases the
' printer and merges the parts, in list order, through the viewer into one temp file held in
' FileName until it is saved. Send runs a background thread that shares the connection, the thread
' reference and a cancel flag with the UI, each guarded by its own lock.
Imports PXCComLib5

Public Class MainForm

    ''' <summary>
    ''' Registration values passed to the printer factory in InitPrinter (driver) and to the viewer
    ''' in InitView (viewer); DevCode is passed to both.
    ''' </summary>
    Private Const RegKeyDriver = "YOUR-DRIVER-REGISTRATION-KEY"
    Private Const RegKeyViewer = "YOUR-VIEWER-REGISTRATION-KEY"

    Private Const DevCode = "YOUR-DEVELOPER-CODE"

    ''' <summary>
    ''' Delegate types used to re-enter the handlers below on the UI thread when a printer event or
    ''' the FTP worker calls them from another thread.
    ''' </summary>
    Public Delegate Sub AddToFTPLogDelegate(ByVal s As String)
    Public Delegate Sub FTPDoneDelegate()
    Public Delegate Sub InitFTPProgressBarDelegate(ByVal Count As Integer)
    Public Delegate Sub OnDocSpooledDelegate(ByVal JobID As Long, ByVal lpszDocName As String, ByVal lpszAppName As String)
    Public Delegate Sub OnEndDocDelegate(ByVal JobID As Long, ByVal bOK As Long)
    Public Delegate Sub OnErrorDelegate(ByVal JobID As Long, ByVal dwErrorCode As Long)
    Public Delegate Sub OnFileSavedDelegate(ByVal JobID As Long, ByVal lpszFileName As String)
    Public Delegate Sub OnStartDocDelegate(ByVal JobID As Long, ByVal lpszDocName As String, ByVal lpszAppName As String)
    Public Delegate Sub UpdateFTPProgressBarDelegate(ByVal Count As Integer)

    ''' <summary>
    ''' The factory and the printer exist only while a print session is open; InitPrinter sets both
    ''' and UninitPrinter clears both, so PDFPrinter IsNot Nothing is the test for an open session
    ''' throughout the form.
    ''' </summary>
    Private PDFPFactory As CPXCControlEx
    Private WithEvents PDFPrinter As CPXCPrinter

    ''' <summary>
    ''' Temp path of the merged PDF made by Combine; an empty string means there is no unsaved
    ''' merged document, and several handlers use that to decide whether to ask about saving.
    ''' </summary>
    Private FileName As String

    ''' <summary>
    ''' Set only inside SyncLock FTPThreadLock; non-Nothing means an upload is running, which Send
    ''' uses to toggle between starting and canceling and FormClosing uses to refuse to close.
    ''' </summary>
    Private FTPThread As System.Threading.Thread

    ''' <summary>
    ''' Created once in MainForm_Load so the worker thread can hand them to Me.Invoke without
    ''' allocating a delegate on each log line or progress update.
    ''' </summary>
    Private dAddToFTPLog As AddToFTPLogDelegate
    Private dInitFTPProgressBarDelegate
    Private dUpdateFTPProgressBarDelegate
    Private dFTPDone As FTPDoneDelegate

    ''' <summary>
    ''' The live connection, shared by the worker and CancelSend under FTPLock so that CancelSend
    ''' never sees it half-created or after it was set back to Nothing.
    ''' </summary>
    Private FTP As EnterpriseDT.Net.Ftp.FTPConnection
    ''' <summary>
    ''' Written by CancelSend and reset by the worker at the start of each run; always read through
    ''' FTPCanceled under bFTPCanceledLock.
    ''' </summary>
    Private bFTPCanceled As Boolean = False

    Private FTPThreadLock As New Object
    Private FTPLock As New Object
    Private bFTPCanceledLock As New Object

    ''' <summary>
    ''' Print jobs that have started but whose file is not yet saved, keyed by job ID; any entry
    ''' here blocks Finish and closing the form.
    ''' </summary>
    Private PrintDictionary As New Dictionary(Of Long, ListItem)

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Restores the saved form state first; the matching save happens in FormClosing only when
        ' the close goes ahead.
        DEWForm.LoadFormState(Me)

        dAddToFTPLog = AddressOf AddToFTPLog
        dInitFTPProgressBarDelegate = New InitFTPProgressBarDelegate(AddressOf InitFTPProgressBar)
        dUpdateFTPProgressBarDelegate = New UpdateFTPProgressBarDelegate(AddressOf UpdateFTPProgressBar)
        dFTPDone = AddressOf FTPDone

        'this shouldn't be necessary, but just in case
        FinishBtn.Enabled = False
        SaveBtn.Enabled = False
        AddBtn.Enabled = False
        UpdateListboxButtons()
        PrintStatusLabel.Text = ""

        ' Creates the Outbox and Sent folders before anything can write to them, then applies the
        ' viewer's global settings.
        InitApp()
        InitView()
    End Sub

    ''' <summary>
    ''' FormClosing has already passed every check by now, so the printer is released and the
    ''' previous default printer restored on every close.
    ''' </summary>
    Private Sub MainForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clean up the printer if we're closing
        UninitPrinter()
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order and each later one is skipped once e.Cancel is set: an
    ''' upload in progress, then print jobs still pending, then an open printer session, then an
    ''' unsaved merged file.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim bFTPThread As Boolean
        SyncLock FTPThreadLock
            bFTPThread = (FTPThread IsNot Nothing)
        End SyncLock

        If bFTPThread Then
            e.Cancel = True
            MsgBox("eDoc is currently sending files.  Either wait for the transfer to finish and then exit or cancel the transfer and then exit.")
        End If

        If Not e.Cancel AndAlso PrintDictionary.Count > 0 Then
            MsgBox("A document is current printing to the eDoc printer.  Please wait for the document to finish before exiting.")
            e.Cancel = True
        End If

        If Not e.Cancel Then

            ' An open session means parts may still be collected; confirming discards them through
            ' CancelDocument, which also deletes their temp files.
            If PDFPrinter IsNot Nothing Then
                If MsgBox("Document is not finished.  Are you sure you want to exit?", vbYesNo) = vbYes Then
                    CancelDocument()
                Else
                    e.Cancel = True
                End If
            End If

            If Not e.Cancel Then
                ' Yes saves and cancels the close if Save fails (empty name or rejected name); No
                ' falls through without cancelling; Cancel stops the close.
                If FileName <> "" Then
                    Select Case MsgBox("Document has not been saved.  Save?", vbYesNoCancel)
                        Case vbYes
                            If Not Save() Then
                                e.Cancel = True
                            End If
                        Case vbCancel
                            e.Cancel = True
                    End Select
                Else
                    ' With no merged file pending, ClearUnsaved returns at once because FileName
                    ' is empty.
                    ClearUnsaved()
                End If
            End If

            If Not e.Cancel Then
                ' Reached only when the close really proceeds, so a cancelled close does not
                ' overwrite the stored form state.
                DEWForm.SaveFormState(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Printer events may be raised on another thread; each handler re-invokes itself synchronously
    ''' on the UI thread so that PrintDictionary and the controls are only touched there.
    ''' </summary>
    Sub OnStartDoc(ByVal JobID As Long, ByVal lpszDocName As System.String, ByVal lpszAppName As System.String) Handles PDFPrinter.OnStartDoc
        If Me.InvokeRequired Then
            Me.Invoke(New OnStartDocDelegate(AddressOf OnStartDoc), JobID, lpszDocName, lpszAppName)
        Else
            ' Starts tracking the job with an empty file path; OnDocSpooled fills the path in
            ' later. A repeated job ID would make Dictionary.Add throw.
            PrintDictionary.Add(JobID, New ListItem(lpszAppName & ": " & lpszDocName, ""))
            PrintStatusLabel.Text = "Printing"
        End If
    End Sub

    Sub OnEndDoc(ByVal JobID As Long, ByVal bOK As Long) Handles PDFPrinter.OnEndDoc
        If Me.InvokeRequired Then
            Me.Invoke(New OnEndDocDelegate(AddressOf OnEndDoc), JobID, bOK)
        Else
            ' A zero bOK is handled as a cancelled job: its temp file, if one was assigned, is
            ' deleted and the job is forgotten. For a nonzero bOK nothing is done here, and the
            ' entry stays until OnFileSaved moves it to the list.
            If bOK = 0 Then
                Dim li As ListItem = Nothing
                PrintDictionary.TryGetValue(JobID, li)
                If li IsNot Nothing Then
                    If li.FileName <> "" Then
                        IO.File.Delete(li.FileName)
                    End If
                    PrintDictionary.Remove(JobID)
                End If
                PrintStatusLabel.Text = "Document print canceled." & vbCrLf & "Print or add your next document."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses where the printer saves this job: a random name in the temp folder with a .pdf
    ''' extension, set through the "Save.File" option. It must run before the file is written for
    ''' the output to land at that path.
    ''' </summary>
    Sub OnDocSpooled(ByVal JobID As Long, ByVal lpszDocName As System.String, ByVal lpszAppName As System.String) Handles PDFPrinter.OnDocSpooled
        If Me.InvokeRequired Then
            Me.Invoke(New OnDocSpooledDelegate(AddressOf OnDocSpooled), JobID, lpszDocName, lpszAppName)
        Else
            Dim li As ListItem = Nothing
            PrintDictionary.TryGetValue(JobID, li)

            ' For a tracked job, li is the same object stored in PrintDictionary, so setting
            ' FileName here updates the entry that OnFileSaved, OnEndDoc and OnError later read.
            If li Is Nothing Then
                li = New ListItem(lpszAppName & ": " & lpszDocName, "")
            End If
            li.FileName = IO.Path.ChangeExtension(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName), ".pdf")
            PDFPrinter.Option("Save.File") = li.FileName
        End If
    End Sub

    ''' <summary>
    ''' Moves a finished job from PrintDictionary into the list of parts and selects it; the
    ''' selection change loads the new file into the viewer through ListBox_SelectedIndexChanged.
    ''' </summary>
    Sub OnFileSaved(ByVal JobID As Long, ByVal lpszFileName As System.String) Handles PDFPrinter.OnFileSaved
        If Me.InvokeRequired Then
            Me.Invoke(New OnFileSavedDelegate(AddressOf OnFileSaved), JobID, lpszFileName)
        Else
            Dim li As ListItem = Nothing
            PrintDictionary.TryGetValue(JobID, li)
            If li IsNot Nothing Then
                PrintDictionary.Remove(JobID)
                ListBox.Items.Add(li)
                ListBox.SelectedIndex = ListBox.Items.Count - 1
            End If
            PrintStatusLabel.Text = "Document printed." & vbCrLf & "Print or add your next document."
        End If
    End Sub

    ''' <summary>
    ''' Handled the same way as a cancelled OnEndDoc: the temp file is deleted and the job is
    ''' dropped, so a failed job never becomes a part.
    ''' </summary>
    Sub OnError(ByVal JobID As Long, ByVal dwErrorCode As Long) Handles PDFPrinter.OnError
        If Me.InvokeRequired Then
            Me.Invoke(New OnEndDocDelegate(AddressOf OnError), JobID, dwErrorCode)
        Else
            Dim li As ListItem = Nothing
            PrintDictionary.TryGetValue(JobID, li)
            If li IsNot Nothing Then
                If li.FileName <> "" Then
                    IO.File.Delete(li.FileName)
                End If
                PrintDictionary.Remove(JobID)
            End If
            PrintStatusLabel.Text = "Document print canceled." & vbCrLf & "Print or add your next document."
        End If
    End Sub

    ''' <summary>
    ''' Shows the selected part by pointing the viewer at its temp file, or closes the viewer when
    ''' nothing is selected. The per-document view settings and the button states are then refreshed
    ''' in either case.
    ''' </summary>
    Private Sub ListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox.SelectedIndexChanged
        Dim idx As Integer = ListBox.SelectedIndex

        If idx = -1 Then
            CloseViewerDocuments()
        Else
            Viewer.Src = CType(ListBox.Items(idx), ListItem).FileName
        End If
        InitDocumentView()
        UpdateListboxButtons()
    End Sub

    ''' <summary>
    ''' Deletes every part's temp file before emptying the list. Parts are temp copies owned by this
    ''' form, so an original file chosen in AddPDFFile is never touched.
    ''' </summary>
    Private Sub ClearList()
        For k As Integer = ListBox.Items.Count - 1 To 0 Step -1
            IO.File.Delete(CType(ListBox.Items(k), ListItem).FileName)
        Next
        ListBox.Items.Clear()
        UpdateListboxButtons()
    End Sub

    ''' <summary>
    ''' Starting a new session offers to save a pending merged file first. If Save fails, the
    ''' session is not started and the merged file is kept. Answering No discards it.
    ''' </summary>
    Private Sub StartBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartBtn.Click
        Dim bError As Boolean = False

        If FileName <> "" Then
            If MsgBox("Document has not been saved.  Save?", vbYesNo) = vbYes Then
                If Not Save() Then bError = True
            Else
                ClearUnsaved()
            End If
        End If
        If Not bError Then

            ' InitPrinter rethrows on failure, so in that case the buttons below keep their
            ' previous state.
            InitPrinter()

            PrintStatusLabel.Text = "Print or add your first document."

            FinishBtn.Enabled = True
            StartBtn.Enabled = False
            SaveBtn.Enabled = False
            AddBtn.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Creates the printer only once per session. Printers named "eDoc" left over from an earlier
    ''' run are removed first, and the new one is then configured.
    ''' </summary>
    Private Sub InitPrinter()
        If PDFPrinter Is Nothing Then
            PDFPFactory = New CPXCControlExClass
            Try
                PDFPFactory.RemoveOrphanPrinters("", "eDoc")
                PDFPrinter = PDFPFactory.Printer("", "eDoc", RegKeyDriver, DevCode)

                ' Makes the printer save each job straight to the path chosen in OnDocSpooled.
                ' There is no save dialog, an existing file is overwritten, and no application is
                ' launched and no progress is shown afterwards.
                PDFPrinter.Option("Save.SaveType") = "Save"
                PDFPrinter.Option("Save.ShowSaveDialog") = False
                PDFPrinter.Option("Save.WhenExists") = "Overwrite"
                PDFPrinter.Option("Save.RunApp") = False
                PDFPrinter.Option("Saver.ShowProgress") = False
                PDFPrinter.Option("DevMode.PapSize") = 1

                ' Commits the options, then makes this printer the system default so documents
                ' printed from other programs arrive here; UninitPrinter undoes the default.
                PDFPrinter.ApplyOptions(0)
                PDFPrinter.SetAsDefaultPrinter()
            Catch e As Exception
                ' Clears both fields before rethrowing, so a failed start leaves the form with no
                ' open session.
                PDFPrinter = Nothing
                PDFPFactory = Nothing
                Throw e
            End Try
        End If
    End Sub

    Private Sub UninitPrinter()
        If PDFPrinter IsNot Nothing Then
            ' Restores the previous default printer before the references are dropped. GC.Collect
            ' then lets the runtime reclaim the dropped COM wrappers straight away instead of at
            ' some later collection.
            PDFPrinter.RestoreDefaultPrinter()
            PDFPrinter = Nothing
            PDFPFactory = Nothing
            GC.Collect()
        End If
    End Sub

    Private Sub FinishBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishBtn.Click
        FinishDocument()
    End Sub

    ''' <summary>
    ''' Refuses to finish while jobs are pending, because their files are not yet in the list.
    ''' Otherwise it closes the session and merges the parts.
    ''' </summary>
    Private Sub FinishDocument()
        If PrintDictionary.Count > 0 Then
            MsgBox("A document is current printing to the eDoc printer.  Please wait for the document to finish before finishing.")
        Else
            UninitPrinter()
            Combine()
            PrintStatusLabel.Text = "Document finished."
            StartBtn.Enabled = True
            FinishBtn.Enabled = False
            ' Combine sets FileName only when the list has items, so finishing with no parts
            ' leaves Save disabled. For example, with zero parts FileName stays empty and
            ' SaveBtn.Enabled is False.
            SaveBtn.Enabled = (Not FileName = "")
            AddBtn.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Discards the current session and every collected part along with its temp file; does nothing
    ''' when no session is open.
    ''' </summary>
    Private Sub CancelDocument()
        If PDFPrinter IsNot Nothing Then
            UninitPrinter()
            CloseViewerDocuments()
            ClearList()
            StartBtn.Enabled = True
            FinishBtn.Enabled = False
            SaveBtn.Enabled = False
            AddBtn.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Global viewer settings. Combine calls this again after merging to restore them. The two
    ''' toolbar commands are switched to the "Offline" state, and LockedView is turned on.
    ''' </summary>
    Private Sub InitView()
        Viewer.SetDevInfo(RegKeyViewer, DevCode)
        Viewer.SetProperty("General.DenyProgressDisplaying", 1)
        Viewer.SetProperty("View.Bars[""Zoom""].Visible", 1)
        Viewer.SetProperty("PageDisplay.DefaultView", "PageOnly")

        'set up toolbar
        Viewer.SetProperty("Commands[#32316].State", "Offline")
        Viewer.SetProperty("Commands[#32317].State", "Offline")

        Viewer.LockedView = True
    End Sub

    ''' <summary>
    ''' Applies layout, zoom and navigation bars to the active document only; with no document open
    ''' it does nothing, so it is safe to call after CloseViewerDocuments.
    ''' </summary>
    Private Sub InitDocumentView()
        Dim idActive As Integer
        Dim DocumentsCount As Integer

        Viewer.GetDocumentsCount(DocumentsCount)
        If DocumentsCount > 0 Then
            Viewer.GetActiveDocument(idActive)

            Viewer.SetDocumentProperty(idActive, "View.Bars[""PagesNavigation""].Visible", 1)
            Viewer.SetDocumentProperty(idActive, "View.Bars[""PagesLayout""].Visible", 1)
            Viewer.SetDocumentProperty(idActive, "Pages.Layout", "Continuous")
            Viewer.SetDocumentProperty(idActive, "Pages.Zoom", "FitPage")
        End If
    End Sub

    ''' <summary>
    ''' Closes every open document without saving them; skipped when none are open.
    ''' </summary>
    Private Sub CloseViewerDocuments()
        Dim cDocuments As Integer
        Viewer.GetDocumentsCount(cDocuments)
        If cDocuments > 0 Then
            Viewer.CloseAllDocuments(False)
        End If
    End Sub

    ''' <summary>
    ''' Merges the parts in their list order into a new blank Letter-sized document, saves it to a
    ''' new random temp .pdf stored in FileName, then deletes the part files. Does nothing when the
    ''' list is empty.
    ''' </summary>
    Private Sub Combine()
        If ListBox.Items.Count > 0 Then
            CloseViewerDocuments()
            FileName = IO.Path.ChangeExtension(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName), ".pdf")

            Dim idTarget As Integer
            Dim k As Integer
            Dim iInsert As Integer

            Viewer.SetProperty("Operations.NewDocument.FromBlank.PaperMode", "Standard")
            Viewer.SetProperty("Operations.NewDocument.FromBlank.PaperName", "Letter/ANSI A")

            Viewer.DoVerb("", "CreateNewBlankDocument", Nothing, idTarget)

            InitDocumentView()

            ' Each pass reads the target's current page count and uses it as the insert position,
            ' so each file's position depends on the pages already inserted by earlier passes.
            For k = 0 To ListBox.Items.Count - 1
                Viewer.SetProperty("Operations.InsertPages.FromExternal", 1)
                Viewer.SetProperty("Operations.InsertPages.File", CType(ListBox.Items(k), ListItem).FileName)
                Viewer.GetDocumentProperty(idTarget, "Pages.Count", iInsert)
                Viewer.SetProperty("Operations.InsertPages.InsertBefore", iInsert)
                Viewer.DoDocumentVerb(idTarget, Nothing, "InsertPages", Nothing, Nothing)
            Next
            ' After all inserts, deletes exactly page 1 of the active document.
            Viewer.SetProperty("Operations.DeletePages.RangeType", "Exact")
            Viewer.SetProperty("Operations.DeletePages.RangeText", "1")

            Viewer.DoVerb("", "DeleteDocumentPages")


            ' The parts are deleted only after the merged file has been saved, and InitView then
            ' reapplies the global viewer settings.
            Viewer.SaveDocument(idTarget, FileName)
            Viewer.Refresh()
            ClearList()
            InitView()
        End If
    End Sub

    ''' <summary>
    ''' Makes sure both working folders exist; CreateDirectory also creates the missing "eDoc"
    ''' parent under the roaming AppData folder.
    ''' </summary>
    Private Sub InitApp()
        If Not IO.Directory.Exists(OutboxPath) Then
            IO.Directory.CreateDirectory(OutboxPath)
        End If

        If Not IO.Directory.Exists(SentPath) Then
            IO.Directory.CreateDirectory(SentPath)
        End If
    End Sub

    ''' <summary>
    ''' Outbox holds saved files waiting for upload; the worker thread moves each uploaded file from
    ''' here to SentPath.
    ''' </summary>
    Private Function OutboxPath() As String
        Dim path As String
        path = Environment.ExpandEnvironmentVariables("%AppData%")
        path = IO.Path.Combine(path, "eDoc\Outbox")
        Return path
    End Function

    Private Function SentPath() As String
        Dim path As String
        path = Environment.ExpandEnvironmentVariables("%AppData%")
        path = IO.Path.Combine(path, "eDoc\Sent")
        Return path
    End Function

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub OutboxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutboxToolStripMenuItem.Click
        ' Opens the folder in Explorer, quoting the path so spaces in the AppData path do not
        ' split the argument.
        Shell("explorer """ & OutboxPath() & """", AppWinStyle.NormalFocus)
    End Sub

    Private Sub SentItemsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SentItemsToolStripMenuItem.Click
        Shell("explorer """ & SentPath() & """", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' Asks for a name without extension. An empty entry, which is also what InputBox returns on
    ''' Cancel, fails without saving. On success the temp merged file is deleted through
    ''' ClearUnsaved.
    ''' </summary>
    Private Function Save() As Boolean
        Dim FName As String
        Dim rval As Boolean = False
        FName = InputBox("Enter filename (example: R13456, Smith, Closing):")
        If FName <> "" Then
            If SaveToOutbox(FName) Then
                rval = True
                ClearUnsaved()
            End If
        End If
        Return rval
    End Function
    ''' <summary>
    ''' Closes the viewer before deleting, since the merged file may still be open there, then marks
    ''' that no unsaved merged file remains.
    ''' </summary>
    Private Sub ClearUnsaved()
        If FileName <> "" Then
            CloseViewerDocuments()
            IO.File.Delete(FileName)
            FileName = ""
            SaveBtn.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' The name gets ".pdf" and must be a valid file name and must not exist in either Outbox or
    ''' Sent, so a name is never reused across both folders. For example, "Smith" is rejected if
    ''' Sent already holds "Smith.pdf".
    ''' </summary>
    Private Function SaveToOutbox(ByVal Name As String) As Boolean
        Dim rval As Boolean = False
        Name &= ".pdf"
        Dim OutboxFileName As String
        Dim SentFileName As String

        OutboxFileName = IO.Path.Combine(OutboxPath, Name)
        SentFileName = IO.Path.Combine(SentPath, Name)

        If DEWFile.InvalidFilename(Name) Then
            MsgBox("The name is invalid.  The name cannot be the name of a windows device or contain the following characters: ""*/:<>?\|")
        ElseIf IO.File.Exists(OutboxFileName) Then
            MsgBox("A file by this name already exists in the Outbox.")
        ElseIf IO.File.Exists(SentFileName) Then
            MsgBox("A file by this name already exists in the Sent items.")
        Else
            ' FileName is the merged temp file, which the caller deletes afterwards through
            ' ClearUnsaved, so the Outbox copy is the only one kept.
            IO.File.Copy(FileName, OutboxFileName, True)

            rval = True
        End If
        Return rval
    End Function

    Private Sub SaveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBtn.Click
        Save()
    End Sub

    ''' <summary>
    ''' Delete needs a selection, Up needs one that is not first, and Down needs one that is not
    ''' last. With two items and index 1 selected, Delete and Up are enabled and Down is disabled.
    ''' </summary>
    Private Sub UpdateListboxButtons()
        DeleteBtn.Enabled = Not (ListBox.SelectedIndex = -1)
        UpBtn.Enabled = (ListBox.SelectedIndex > 0)
        DownBtn.Enabled = (ListBox.SelectedIndex < ListBox.Items.Count - 1)
    End Sub

    Private Sub DeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBtn.Click
        DeleteDocumentPart()
    End Sub

    ''' <summary>
    ''' Closes the viewer before deleting the part's temp file, then selects the same position, or
    ''' the new last item when the last one was removed. For example, deleting index 2 of 3 selects
    ''' index 1, and deleting the only item leaves index -1.
    ''' </summary>
    Private Sub DeleteDocumentPart()
        Dim idx As Integer = ListBox.SelectedIndex

        If idx <> -1 Then
            CloseViewerDocuments()
            IO.File.Delete(CType(ListBox.Items(idx), ListItem).FileName)
            ListBox.Items.RemoveAt(idx)
            If idx >= ListBox.Items.Count Then
                idx = ListBox.Items.Count - 1
            End If

            ' If the selected index is not going to change
            ' the even if a part is deleted (like deleting the last item)
            ' then the currently selected item in the viewer has to be changed
            ListBox.SelectedIndex = idx
            ' Called directly because setting SelectedIndex to the value it already has raises no
            ' change event.
            ListBox_SelectedIndexChanged(Nothing, Nothing)
        End If

    End Sub

    Private Sub UpBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpBtn.Click
        MoveDocumentPartUp()
    End Sub

    ''' <summary>
    ''' Swaps the selected part with the one above and keeps it selected; the new selection reloads
    ''' the viewer, and the new list order is the order Combine merges in.
    ''' </summary>
    Private Sub MoveDocumentPartUp()
        Dim tmp As Object
        Dim idx As Integer = ListBox.SelectedIndex

        If idx > 0 Then
            tmp = ListBox.Items(idx)
            ListBox.Items(idx) = ListBox.Items(idx - 1)
            ListBox.Items(idx - 1) = tmp
            ListBox.SelectedIndex = idx - 1
        End If
    End Sub

    Private Sub DownBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownBtn.Click
        MoveDocumentPartDown()
    End Sub

    Private Sub MoveDocumentPartDown()
        Dim tmp As Object
        Dim idx As Integer = ListBox.SelectedIndex

        ' The idx <> -1 test keeps a missing selection from swapping item 0 with item -1 when the
        ' list is not empty.
        If idx <> -1 AndAlso idx < ListBox.Items.Count - 1 Then
            tmp = ListBox.Items(idx)
            ListBox.Items(idx) = ListBox.Items(idx + 1)
            ListBox.Items(idx + 1) = tmp
            ListBox.SelectedIndex = idx + 1
        End If
    End Sub

    Private Sub SendBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendBtn.Click
        Send()
    End Sub

    ''' <summary>
    ''' One button both starts and cancels. The thread reference is tested and set under
    ''' FTPThreadLock so that two quick clicks cannot start two uploads. Cancel runs after the lock
    ''' has been released.
    ''' </summary>
    Private Sub Send()
        Dim bCancelSend As Boolean = False
        SyncLock FTPThreadLock
            If FTPThread Is Nothing Then
                ClearFTPLog()

                FTPThread = New System.Threading.Thread(AddressOf FTPThreadMethod)
                FTPThread.IsBackground = True
                FTPThread.Start()

                ' IsBackground lets the process end even while the upload thread is still running.
                SendBtn.Text = "Cancel Send"
            Else
                bCancelSend = True
            End If
        End SyncLock
        If bCancelSend Then
            CancelSend()
        End If
    End Sub

    ''' <summary>
    ''' Disables the button until FTPDone resets it. The flag is set while FTPLock is held, so the
    ''' connection cannot be closed and cleared in between. Errors from cancelling the transfer are
    ''' ignored, because the worker reports its own errors.
    ''' </summary>
    Private Sub CancelSend()
        SendBtn.Text = "Canceling..."
        SendBtn.Enabled = False
        Try
            SyncLock FTPLock
                If FTP IsNot Nothing Then
                    SyncLock bFTPCanceledLock
                        bFTPCanceled = True
                    End SyncLock
                    AddToFTPLog("Canceling")
                    If FTP.IsTransferring Then
                        FTP.CancelTransfer()
                    End If
                End If
            End SyncLock
        Catch e As Exception
        End Try
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        Dim frm As New SettingsForm
        frm.ShowDialog()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frm As New AboutForm
        frm.ShowDialog()
    End Sub

    Private Sub AddBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddBtn.Click
        AddPDFFile()
    End Sub

    ''' <summary>
    ''' Loads the chosen PDF into the viewer first to ask whether its pages may be used in a merge.
    ''' A result of 1 accepts it as a part; otherwise the user can print it through the "eDoc"
    ''' printer or skip it.
    ''' </summary>
    Private Sub AddPDFFile()
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Viewer.Src = OpenFileDialog.FileName

            Dim idActive As Integer

            Viewer.GetActiveDocument(idActive)

            Dim retv As Object
            retv = 0
            Viewer.DoDocumentVerb(idActive, "", "IsOperationGranted", New Object() {1, 5}, retv)

            If retv = 1 Then
                CloseViewerDocuments()
                Dim li As New ListItem
                li.Name = OpenFileDialog.FileName
                ' The part is a private temp copy, so deleting or merging parts never removes the
                ' user's original file.
                li.FileName = IO.Path.ChangeExtension(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName), ".pdf")

                IO.File.Copy(OpenFileDialog.FileName, li.FileName)

                ListBox.Items.Add(li)
                ListBox.SelectedIndex = ListBox.Items.Count - 1
                PrintStatusLabel.Text = "Print or add your next document."
            ElseIf MsgBox("The PDF document you are adding does not allow it's pages to be merged with other documents.  If you have the orignal source document you should print the original to eDoc.  Otherwise, you can print the PDF file into eDoc (though this can increase the size of the generated PDF file).  Press Ok the print the PDF into eDoc or Cancel to skip this file.", vbOKCancel) = vbOK Then
                ' The printed copy comes back through OnStartDoc, OnDocSpooled and OnFileSaved
                ' like any other job. This needs an open session, and AddBtn is only enabled
                ' during one.
                Viewer.SetProperty("Print.PrinterName", "eDoc")
                Viewer.PrintDocument(idActive)
            Else
                ' On skip, closes the rejected file and shows the current selection again.
                CloseViewerDocuments()
                ListBox_SelectedIndexChanged(Nothing, Nothing)
            End If
        End If

    End Sub

    Private Sub ClearFTPLog()
        FTPTextBox.Clear()
    End Sub

    ''' <summary>
    ''' Called from the worker thread. Invoke blocks until the UI thread has appended the line, then
    ''' the caret is moved to the end so the newest line stays in view.
    ''' </summary>
    Private Sub AddToFTPLog(ByVal s As String)
        If FTPTextBox.InvokeRequired Then
            Me.Invoke(dAddToFTPLog, s)
        Else
            FTPTextBox.Text &= s & vbCrLf
            FTPTextBox.SelectionLength = 0
            FTPTextBox.SelectionStart = FTPTextBox.TextLength
            FTPTextBox.ScrollToCaret()
        End If
    End Sub

    ''' <summary>
    ''' Called once per file with its length in bytes, so the bar runs from 0 to that file's size;
    ''' FTPDone calls it with 0 to empty the bar.
    ''' </summary>
    Private Sub InitFTPProgressBar(ByVal Count As Integer)
        If FTPProgressBar.InvokeRequired Then
            Me.Invoke(dInitFTPProgressBarDelegate, New Object() {Count})
        Else
            FTPProgressBar.Value = 0
            FTPProgressBar.Maximum = Count
        End If
    End Sub

    Private Sub UpdateFTPProgressBar(ByVal Count As Integer)
        If FTPProgressBar.InvokeRequired Then
            Me.Invoke(dUpdateFTPProgressBarDelegate, Count)
        Else
            FTPProgressBar.Value = Count
        End If
    End Sub

    ''' <summary>
    ''' Sets the bar from the byte count in the transfer event, converted with CInt. For example,
    ''' after 4096 bytes of a 10000-byte file the bar shows 4096 of 10000.
    ''' </summary>
    Private Sub FTP_BytesTransferred(ByVal sender As Object, ByVal e As EnterpriseDT.Net.Ftp.BytesTransferredEventArgs)
        UpdateFTPProgressBar(CInt(e.ByteCount))
    End Sub

    Private Function FTPCanceled() As Boolean
        Dim rval As Boolean
        SyncLock bFTPCanceledLock
            rval = bFTPCanceled
        End SyncLock
        Return rval
    End Function

    ''' <summary>
    ''' Upload pass run on the worker thread. Connect, log in, change to the user's folder, then
    ''' upload each Outbox .pdf and move it to Sent. The cancel flag is checked before each step, so
    ''' a cancel stops at the next check.
    ''' </summary>
    Private Sub FTPThreadMethod()
        Try
            AddToFTPLog("Connecting")
            ' Reset here, not in Send, so a cancel left from the previous run does not stop this
            ' one.
            SyncLock bFTPCanceledLock
                bFTPCanceled = False
            End SyncLock
            SyncLock FTPLock
                FTP = New EnterpriseDT.Net.Ftp.FTPConnection
            End SyncLock
            Try
                AddHandler FTP.BytesTransferred, AddressOf FTP_BytesTransferred

                FTP.ServerAddress = Settings.GetServerAddress()
                If Settings.GetPassive Then
                    FTP.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.PASV
                Else
                    FTP.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.ACTIVE
                End If

                FTP.UserName = Settings.GetUserId()
                FTP.Password = Settings.GetPassword()

                FTP.Connect()
                Try

                    If Not FTPCanceled() Then
                        AddToFTPLog("Connected")
                        AddToFTPLog("Logging in")
                        FTP.Login()

                        If Not FTPCanceled() Then
                            AddToFTPLog("Logged in")
                            ' The remote folder is built from the user ID: \Users\<user ID>\eDoc.
                            FTP.ChangeWorkingDirectory("\Users\" & Settings.GetUserId() & "\eDoc")
                            FTP.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.BINARY

                            Dim dir As New IO.DirectoryInfo(OutboxPath)

                            Dim dfiles = dir.GetFiles("*.pdf", IO.SearchOption.TopDirectoryOnly)

                            Dim files As New List(Of IO.FileInfo)
                            For Each file As IO.FileInfo In dfiles
                                ' The "*.pdf" pattern can also match longer extensions such as
                                ' ".pdfx", because a three-character extension pattern also checks
                                ' the short 8.3 names. Checking the length keeps only true ".pdf"
                                ' files, whose extension including the dot is 4 characters.
                                If file.Extension.Length = 4 Then
                                    files.Add(file)
                                End If
                            Next
                            If Not FTPCanceled() Then
                                For i As Integer = 0 To files.Count - 1
                                    AddToFTPLog("Sending file " & CStr(i + 1) & " of " & CStr(files.Count))

                                    InitFTPProgressBar(CInt(files(i).Length))

                                    Try
                                        ' Any existing remote file with the same name is removed
                                        ' first; errors are ignored, for example when no such file
                                        ' exists.
                                        If Not FTPCanceled() Then FTP.DeleteFile(IO.Path.GetFileName(files(i).FullName))
                                    Catch
                                    End Try

                                    ' Uploads under a ".tmp" name and renames only when the upload
                                    ' is complete, so the final name on the server never points to
                                    ' a partial file.
                                    If Not FTPCanceled() Then FTP.UploadFile(files(i).FullName, IO.Path.GetFileName(files(i).FullName) & ".tmp")
                                    If Not FTPCanceled() Then FTP.RenameFile(IO.Path.GetFileName(files(i).FullName) & ".tmp", IO.Path.GetFileName(files(i).FullName))

                                    ' A file is moved from Outbox to Sent only when no cancel was
                                    ' seen; after a cancel it and every later file stay in the
                                    ' Outbox for the next Send.
                                    If FTPCanceled() Then
                                        Exit For
                                    Else
                                        IO.File.Copy(files(i).FullName, IO.Path.Combine(SentPath, IO.Path.GetFileName(files(i).FullName)), True)
                                        IO.File.Delete(files(i).FullName)
                                    End If
                                Next
                            End If
                        End If
                    End If
                    AddToFTPLog("Closing connection")
                Finally
                    FTP.Close()
                End Try
            Finally
                SyncLock FTPLock
                    FTP = Nothing
                End SyncLock
            End Try
            AddToFTPLog("Done")
        Catch e As Exception
            AddToFTPLog("Error: " & e.Message)
        End Try

        ' Cleared before FTPDone so Send can start a new upload as soon as the button is reset,
        ' and FormClosing lets the form close again.
        SyncLock FTPThreadLock
            FTPThread = Nothing
        End SyncLock
        FTPDone()
    End Sub

    ''' <summary>
    ''' Resets the Send button and empties the progress bar. InitFTPProgressBar is outside the If,
    ''' so it also runs on the worker's own path after Invoke returns.
    ''' </summary>
    Private Sub FTPDone()
        If SendBtn.InvokeRequired Then
            Me.Invoke(dFTPDone)
        Else
            SendBtn.Text = "Send Outbox"
            SendBtn.Enabled = True
        End If
        InitFTPProgressBar(0)
    End Sub
End Class
