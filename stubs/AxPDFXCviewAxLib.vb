' Stand-in for AxPDFXCviewAxLib.AxCoPDFXCview, the PDF viewer control (a renderer, not rebuilt
' here). It keeps the open documents and does their page work for real through PDFsharp: open,
' count, create, insert, delete, save, print into the eDoc printer's spool folder. Instead of
' rendering pages it shows the active document's file name and page count as text.
Imports System.IO
Imports System.Windows.Forms
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace AxPDFXCviewAxLib

    Public Class AxCoPDFXCview
        Inherits Label
        Implements System.ComponentModel.ISupportInitialize

        Private Class Document
            Public FileName As String
            Public Pdf As PdfDocument
        End Class

        Private ReadOnly Documents As New Dictionary(Of Integer, Document)
        Private ReadOnly Properties As New Dictionary(Of String, Object)
        Private ActiveDocument As Integer = -1
        Private LastDocumentID As Integer = 0

        Public Property OcxState As AxHost.State
        Public Property LockedView As Boolean

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Sub SetDevInfo(ByVal RegKey As String, ByVal DevCode As String)
        End Sub

        Public Sub SetProperty(ByVal Name As String, ByVal Value As Object)
            Properties(Name) = Value
        End Sub

        ''' <summary>
        ''' A document's view settings (bars, layout, zoom) matter to a renderer only.
        ''' </summary>
        Public Sub SetDocumentProperty(ByVal ID As Integer, ByVal Name As String, ByVal Value As Object)
        End Sub

        Public Sub GetDocumentProperty(ByVal ID As Integer, ByVal Name As String, ByRef Value As Object)
            If Name <> "Pages.Count" Then
                Throw New ArgumentException("Unknown document property " & Name)
            End If
            Value = Documents(ID).Pdf.PageCount
        End Sub

        Public Sub GetDocumentsCount(ByRef Count As Integer)
            Count = Documents.Count
        End Sub

        Public Sub GetActiveDocument(ByRef ID As Integer)
            ID = ActiveDocument
        End Sub

        ''' <summary>
        ''' Opens a file, or makes it the active document if it is open already.
        ''' </summary>
        Public WriteOnly Property Src As String
            Set(ByVal Value As String)
                Dim Found = Documents.Where(Function(d) d.Value.FileName = Value).ToList()
                If Found.Count > 0 Then
                    Activate(Found(0).Key)
                Else
                    Open(Value, PdfReader.Open(Value, PdfDocumentOpenMode.Import))
                End If
            End Set
        End Property

        Private Function Open(ByVal FileName As String, ByVal Pdf As PdfDocument) As Integer
            LastDocumentID += 1
            Documents.Add(LastDocumentID, New Document With {.FileName = FileName, .Pdf = Pdf})
            Activate(LastDocumentID)
            Return LastDocumentID
        End Function

        Private Sub Activate(ByVal ID As Integer)
            ActiveDocument = ID
            If ID = -1 Then
                Text = ""
            Else
                Text = If(Documents(ID).FileName = "", "New document", Path.GetFileName(Documents(ID).FileName)) & vbCrLf & Documents(ID).Pdf.PageCount & " page(s)"
            End If
        End Sub

        Public Sub CloseAllDocuments(ByVal AskSave As Boolean)
            Documents.Clear()
            Activate(-1)
        End Sub

        ''' <summary>
        ''' CreateNewBlankDocument: a new document of one blank page of the paper that
        ''' Operations.NewDocument.FromBlank.PaperName names (Letter, A4, ...), its ID in Result.
        ''' DeleteDocumentPages: deletes the pages of Operations.DeletePages.RangeText (page
        ''' numbers and ranges such as "1,3-4") from the active document.
        ''' </summary>
        Public Sub DoVerb(ByVal Target As String, ByVal Verb As String, Optional ByVal Args As Object = Nothing, Optional ByRef Result As Object = Nothing)
            Select Case Verb
                Case "CreateNewBlankDocument"
                    Dim Pdf As New PdfDocument
                    Dim PaperName As String = CStr(Properties("Operations.NewDocument.FromBlank.PaperName")).Split("/"c)(0)
                    Pdf.AddPage().Size = CType([Enum].Parse(GetType(PdfSharp.PageSize), PaperName, True), PdfSharp.PageSize)
                    Result = Open("", Pdf)
                Case "DeleteDocumentPages"
                    Dim Pages As PdfPages = Documents(ActiveDocument).Pdf.Pages
                    Dim Numbers As New List(Of Integer)
                    For Each Range As String In CStr(Properties("Operations.DeletePages.RangeText")).Split(","c)
                        Dim Ends As String() = Range.Split("-"c)
                        For n As Integer = CInt(Ends(0)) To CInt(Ends(Ends.Length - 1))
                            Numbers.Add(n)
                        Next
                    Next
                    For Each n As Integer In Numbers.Distinct().OrderByDescending(Function(k) k)
                        Pages.RemoveAt(n - 1)
                    Next
                    Activate(ActiveDocument)
                Case Else
                    Throw New NotSupportedException(Verb)
            End Select
        End Sub

        ''' <summary>
        ''' IsOperationGranted: Result is 1 when the document's permissions let its pages go into
        ''' another document, else 0. InsertPages: inserts all pages of Operations.InsertPages.File
        ''' before the page whose zero-based index is Operations.InsertPages.InsertBefore.
        ''' </summary>
        Public Sub DoDocumentVerb(ByVal ID As Integer, ByVal Target As String, ByVal Verb As String, ByVal Args As Object, ByRef Result As Object)
            Select Case Verb
                Case "IsOperationGranted"
                    Result = If(Documents(ID).Pdf.SecuritySettings.PermitAssembleDocument, 1, 0)
                Case "InsertPages"
                    Dim Before As Integer = CInt(Properties("Operations.InsertPages.InsertBefore"))
                    Dim Source As PdfDocument = PdfReader.Open(CStr(Properties("Operations.InsertPages.File")), PdfDocumentOpenMode.Import)
                    For i As Integer = 0 To Source.PageCount - 1
                        Documents(ID).Pdf.Pages.Insert(Before + i, Source.Pages(i))
                    Next
                    Activate(ActiveDocument)
                Case Else
                    Throw New NotSupportedException(Verb)
            End Select
        End Sub

        Public Sub SaveDocument(ByVal ID As Integer, ByVal FileName As String)
            Documents(ID).Pdf.Save(FileName)
            Documents(ID).FileName = FileName
        End Sub

        ''' <summary>
        ''' Prints the document's pages to the printer that Print.PrinterName names: they go into
        ''' that printer's spool folder as a new job, titled with the document's file name.
        ''' </summary>
        Public Sub PrintDocument(ByVal ID As Integer)
            Dim Job As String = Path.Combine(PXCComLib5.CPXCPrinter.SpoolFolder(CStr(Properties("Print.PrinterName"))), Path.GetRandomFileName())
            Using Output As New PdfDocument
                Output.Info.Title = Path.GetFileName(Documents(ID).FileName)
                Output.Info.Creator = Application.ProductName
                For Each Page As PdfPage In Documents(ID).Pdf.Pages
                    Output.AddPage(Page)
                Next
                Output.Save(Job)
            End Using
            ' Renamed once written, so the printer never takes a job that is half written.
            File.Move(Job, Job & ".pdf")
        End Sub
    End Class
End Namespace
