' Stand-in for Solid Edge: the few types and members of its type libraries that the macro uses,
' holding documents in memory and reading and writing their files as plain bytes.
Imports System.IO
Imports System.Runtime.InteropServices
Imports SolidEdgeAssembly
Imports SolidEdgeDraft
Imports SolidEdgePart

Namespace SolidEdgeFramework

    Public Enum DocumentTypeConstants
        igUnknownDocument
        igPartDocument
        igDraftDocument
        igAssemblyDocument
        igSheetMetalDocument
    End Enum

    Public Class Application
        ''' <summary>The running instance that GetActiveObject answers; Nothing when Solid Edge is closed.</summary>
        Public Shared Running As Application
        ''' <summary>The user's answer to Save As; Nothing when the user cancels.</summary>
        Public SaveAsFile As String
        Public DisplayAlerts As Boolean = True
        Public ReadOnly Documents As New Documents(Me)
        Friend Active As SolidEdgeDocument

        Public ReadOnly Property ActiveDocument As SolidEdgeDocument
            Get
                If Active Is Nothing Then Throw New COMException("No document is open.", &H80004005)
                Return Active
            End Get
        End Property
    End Class

    Public Class Documents
        Private ReadOnly app As Application

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>Adds a new empty part or sheet-metal document, which becomes the active one.</summary>
        Public Function Add(progId As String) As SolidEdgeDocument
            app.Active = If(progId = "SolidEdge.SheetMetalDocument", New SheetMetalDocument(), CType(New PartDocument(), SolidEdgeDocument))
            app.Active.App = app
            Return app.Active
        End Function

        ''' <summary>Opens the file as the active document, its kind following the file's extension.</summary>
        Public Function Open(fileName As String) As SolidEdgeDocument
            Select Case IO.Path.GetExtension(fileName).ToLowerInvariant()
                Case ".par" : app.Active = New PartDocument()
                Case ".psm" : app.Active = New SheetMetalDocument()
                Case ".asm" : app.Active = New AssemblyDocument()
                Case ".dft" : app.Active = New DraftDocument()
                Case Else : app.Active = New SolidEdgeDocument(DocumentTypeConstants.igUnknownDocument)
            End Select
            app.Active.App = app
            app.Active.Name = IO.Path.GetFileName(fileName)
            app.Active.Path = IO.Path.GetDirectoryName(IO.Path.GetFullPath(fileName))
            app.Active.Content = File.ReadAllBytes(fileName)
            Return app.Active
        End Function
    End Class

    Public Class SolidEdgeDocument
        Public ReadOnly Type As DocumentTypeConstants
        Public Name As String
        Public Path As String
        Friend App As Application
        Friend Content As Byte() = {}

        Public Sub New(type As DocumentTypeConstants)
            Me.Type = type
        End Sub

        ''' <summary>Writes the document to its file; one without a file yet asks the user where (Save As).</summary>
        Public Sub Save()
            If Name Is Nothing Then
                If App.SaveAsFile Is Nothing Then Throw New COMException("Save As was cancelled.", &H80004004)
                Name = IO.Path.GetFileName(App.SaveAsFile)
                Path = IO.Path.GetDirectoryName(IO.Path.GetFullPath(App.SaveAsFile))
            End If
            File.WriteAllBytes(IO.Path.Combine(Path, Name), Content)
        End Sub
    End Class
End Namespace

Namespace SolidEdgePart

    Public Class PartDocument
        Inherits SolidEdgeFramework.SolidEdgeDocument
        Public ReadOnly Models As New Models(Me)

        Public Sub New()
            MyBase.New(SolidEdgeFramework.DocumentTypeConstants.igPartDocument)
        End Sub
    End Class

    Public Class SheetMetalDocument
        Inherits SolidEdgeFramework.SolidEdgeDocument
        Public ReadOnly Models As New Models(Me)

        Public Sub New()
            MyBase.New(SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument)
        End Sub
    End Class

    Public Class Models
        Private ReadOnly document As SolidEdgeFramework.SolidEdgeDocument

        Friend Sub New(document As SolidEdgeFramework.SolidEdgeDocument)
            Me.document = document
        End Sub

        ''' <summary>Reads the file at fileName into the document.</summary>
        Public Function AddCopiedPart(fileName As String) As Model
            document.Content = File.ReadAllBytes(fileName)
            Return New Model()
        End Function
    End Class

    Public Class Model
    End Class
End Namespace

Namespace SolidEdgeDraft
    Public Class DraftDocument
        Inherits SolidEdgeFramework.SolidEdgeDocument

        Public Sub New()
            MyBase.New(SolidEdgeFramework.DocumentTypeConstants.igDraftDocument)
        End Sub
    End Class
End Namespace

Namespace SolidEdgeAssembly
    Public Class AssemblyDocument
        Inherits SolidEdgeFramework.SolidEdgeDocument

        Public Sub New()
            MyBase.New(SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument)
        End Sub
    End Class
End Namespace

Namespace RevisionManager
    Public Class Application
    End Class

    Public Class Document
    End Class
End Namespace
