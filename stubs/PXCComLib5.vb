' Stand-in for PXCComLib5, the driver of the virtual PDF printer "eDoc" (a device, not rebuilt
' here). A print job is a PDF file put into the printer's spool folder (SpoolFolder: the temp folder's
' "eDoc-spool"). While the printer is the default printer, a background thread takes each job in
' the order it came and raises the driver's events in their order: OnStartDoc, OnDocSpooled, then,
' once the pages are written to the path that Option("Save.File") holds after OnDocSpooled,
' OnEndDoc and OnFileSaved. A job it cannot read or write ends in OnError and OnEndDoc with bOK = 0.
Imports System.IO
Imports System.Threading
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace PXCComLib5

    Public Interface CPXCControlEx
        Sub RemoveOrphanPrinters(ByVal Server As String, ByVal Name As String)
        Function Printer(ByVal Server As String, ByVal Name As String, ByVal RegKey As String, ByVal DevCode As String) As CPXCPrinter
    End Interface

    Public Class CPXCControlExClass
        Implements CPXCControlEx

        ''' <summary>
        ''' Drops the jobs that a former printer of this name left in its spool folder.
        ''' </summary>
        Public Sub RemoveOrphanPrinters(ByVal Server As String, ByVal Name As String) Implements CPXCControlEx.RemoveOrphanPrinters
            Dim Folder As String = CPXCPrinter.SpoolFolder(Name)
            If Directory.Exists(Folder) Then
                For Each Job As String In Directory.GetFiles(Folder)
                    File.Delete(Job)
                Next
            End If
        End Sub

        Public Function Printer(ByVal Server As String, ByVal Name As String, ByVal RegKey As String, ByVal DevCode As String) As CPXCPrinter Implements CPXCControlEx.Printer
            Return New CPXCPrinter(Name)
        End Function
    End Class

    Public Class CPXCPrinter
        Public Event OnStartDoc(ByVal JobID As Long, ByVal lpszDocName As String, ByVal lpszAppName As String)
        Public Event OnDocSpooled(ByVal JobID As Long, ByVal lpszDocName As String, ByVal lpszAppName As String)
        Public Event OnEndDoc(ByVal JobID As Long, ByVal bOK As Long)
        Public Event OnFileSaved(ByVal JobID As Long, ByVal lpszFileName As String)
        Public Event OnError(ByVal JobID As Long, ByVal dwErrorCode As Long)

        ''' <summary>
        ''' The name of the default printer; SetAsDefaultPrinter keeps the one it replaces.
        ''' </summary>
        Private Shared DefaultPrinter As String = ""
        Private Shared LastJobID As Long = 0

        Private ReadOnly Name As String
        Private ReadOnly Options As New Dictionary(Of String, Object)
        Private PreviousDefault As String
        Private Spooling As Boolean = False

        Public Shared Function SpoolFolder(ByVal Name As String) As String
            Return Path.Combine(Path.GetTempPath(), Name & "-spool")
        End Function

        Friend Sub New(ByVal Name As String)
            Me.Name = Name
            Directory.CreateDirectory(SpoolFolder(Name))
        End Sub

        Public Property [Option](ByVal OptionName As String) As Object
            Get
                SyncLock Options
                    Dim Value As Object = Nothing
                    Options.TryGetValue(OptionName, Value)
                    Return Value
                End SyncLock
            End Get
            Set(ByVal Value As Object)
                SyncLock Options
                    Options(OptionName) = Value
                End SyncLock
            End Set
        End Property

        ''' <summary>
        ''' The options are read as each job needs them, so there is nothing more to apply.
        ''' </summary>
        Public Sub ApplyOptions(ByVal Flags As Integer)
        End Sub

        ''' <summary>
        ''' Makes this printer the default one, so that the jobs put into its spool folder are
        ''' printed until RestoreDefaultPrinter.
        ''' </summary>
        Public Sub SetAsDefaultPrinter()
            If Not Spooling Then
                PreviousDefault = DefaultPrinter
                DefaultPrinter = Name
                Spooling = True
                Dim Spooler As New Thread(AddressOf Spool)
                Spooler.IsBackground = True
                Spooler.Start()
            End If
        End Sub

        Public Sub RestoreDefaultPrinter()
            If Spooling Then
                Spooling = False
                DefaultPrinter = PreviousDefault
            End If
        End Sub

        Private Sub Spool()
            While Spooling
                ' A file written in the last half second may still be being copied in.
                Dim Jobs = From Job In New DirectoryInfo(SpoolFolder(Name)).GetFiles("*.pdf")
                           Where Job.LastWriteTimeUtc < DateTime.UtcNow.AddMilliseconds(-500)
                           Order By Job.LastWriteTimeUtc, Job.Name
                For Each Job As FileInfo In Jobs.ToList()
                    If Not Spooling Then
                        Exit For
                    End If
                    Try
                        Print(Job.FullName)
                    Catch
                        ' The events' handler is gone (its window closed); the job is dropped.
                    End Try
                    File.Delete(Job.FullName)
                Next
                Thread.Sleep(250)
            End While
        End Sub

        ''' <summary>
        ''' Prints one job: its document name is the PDF's title (else its file name) and its
        ''' application the PDF's creator.
        ''' </summary>
        Private Sub Print(ByVal SpoolFile As String)
            Dim JobID As Long = Interlocked.Increment(LastJobID)
            Dim DocName As String = Path.GetFileNameWithoutExtension(SpoolFile)
            Dim AppName As String = "Unknown"
            Dim Source As PdfDocument = Nothing
            Try
                Source = PdfReader.Open(SpoolFile, PdfDocumentOpenMode.Import)
                If Source.Info.Title <> "" Then DocName = Source.Info.Title
                If Source.Info.Creator <> "" Then AppName = Source.Info.Creator
            Catch
            End Try
            RaiseEvent OnStartDoc(JobID, DocName, AppName)
            RaiseEvent OnDocSpooled(JobID, DocName, AppName)
            Dim SaveFile As String = CStr([Option]("Save.File"))
            Try
                If Source Is Nothing Then
                    Throw New IOException("The job is not a PDF file that can be read.")
                End If
                Using Output As New PdfDocument
                    For Each Page As PdfPage In Source.Pages
                        Output.AddPage(Page)
                    Next
                    Output.Save(SaveFile)
                End Using
            Catch
                RaiseEvent OnError(JobID, 1)
                RaiseEvent OnEndDoc(JobID, 0)
                Return
            End Try
            RaiseEvent OnEndDoc(JobID, 1)
            RaiseEvent OnFileSaved(JobID, SaveFile)
        End Sub
    End Class
End Namespace
