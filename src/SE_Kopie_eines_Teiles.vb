' Copies the part or sheet-metal document that is active in a running Solid Edge session into a
' new document of the same type and saves the new document. All the work happens in one button
' handler. It attaches to the running application through COM and branches on the type of the
' active document. It then builds the source file's full path from its folder and name and passes
' that path to AddCopiedPart. Assemblies, drafts and unknown types only show a message, every path
' ends by closing the form, and Finally turns alerts back on and releases the application
' reference.
Imports SolidEdgeFramework
Imports SolidEdgeConstants
Imports SolidEdgePart
Imports SolidEdgeDraft
Imports SolidEdgeAssembly
Imports System.IO
Imports System.Runtime.InteropServices


''' <summary>
''' The form's only behavior is the button handler below, and the form closes itself after one run.
''' </summary>
Public Class SE_Kopie_eines_Teiles
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim application As SolidEdgeFramework.Application = Nothing
        Dim document As SolidEdgeDocument = Nothing
        Dim Documents As SolidEdgeFramework.Documents = Nothing
        Dim Par As PartDocument = Nothing
        Dim dokumentname As String
        Dim ordnerpfad As String
        Dim voller_pfad As String
        Dim app As RevisionManager.Application = Nothing
        Dim doc As RevisionManager.Document = Nothing
        Dim draftDoc As DraftDocument = Nothing
        Dim sheetmetalDoc As SheetMetalDocument = Nothing
        Dim model As SolidEdgePart.Model
        Dim assemblyDocument As AssemblyDocument = Nothing


        ' GetActiveObject only attaches to an instance that is already running and throws when
        ' none is registered; that failure, and an absent active document, are both handled in the
        ' Catch below.
        Try
            ' See if Solid Edge is currently running and get a reference to the running instance.
            application = CType(Marshal.GetActiveObject("SolidEdge.Application"), SolidEdgeFramework.Application)
            ' Get a reference to the active document.
            document = CType(application.ActiveDocument, SolidEdgeFramework.SolidEdgeDocument)
            ' This is captured before the branches because both copy branches create the new
            ' document through this collection.
            Documents = application.Documents
            Select Case document.Type
                Case SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument
                    MsgBox("Es ist ein Baugruppe geöffnet, Baugruppen werden in dieser Version nicht unterstüzt!")
                    assemblyDocument = CType(application.ActiveDocument, AssemblyDocument)
                    MsgBox("Programmiert von Max Mustermann! Kontakt: max.mustermann@firma.example")
                    Me.Close()
                    Exit Sub
                Case SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
                    MsgBox("Es ist eine Draft geöffnet, Drafts werden in dieser Version nicht unterstüzt!")
                    draftDoc = CType(application.ActiveDocument, SolidEdgeDraft.DraftDocument)
                    MsgBox("Programmiert von Max Mustermann! Kontakt: max.mustermann@firma.example")
                    Me.Close()
                    Exit Sub

                Case SolidEdgeFramework.DocumentTypeConstants.igPartDocument
                    ' Alerts are switched off so that adding and saving run without prompts; they
                    ' are switched back on once the save is done, or in Finally when it fails.
                    application.DisplayAlerts = False
                    Par = CType(application.ActiveDocument, SolidEdgePart.PartDocument)
                    dokumentname = Par.Name
                    ordnerpfad = Par.Path
                    ' The full path of the source file is built from its folder and name; for
                    ' example, Path "C:\Teile" and Name "Welle.par" give "C:\Teile\Welle.par".
                    voller_pfad = ordnerpfad & "\" & dokumentname

                    ' The new document replaces the source in Par, so the source document is not
                    ' used again after this line.
                    Par = CType(Documents.Add("SolidEdge.PartDocument"), SolidEdgePart.PartDocument)
                    model = Par.Models.AddCopiedPart(voller_pfad)

                    ' Par is read again from the active document before saving, so the save goes
                    ' to whichever document Solid Edge now reports as active.
                    Par = CType(application.ActiveDocument, SolidEdgePart.PartDocument)
                    Par.Save()
                    application.DisplayAlerts = True

                Case SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument
                    application.DisplayAlerts = False
                    sheetmetalDoc = CType(application.ActiveDocument, SolidEdgePart.SheetMetalDocument)
                    dokumentname = sheetmetalDoc.Name
                    ordnerpfad = sheetmetalDoc.Path
                    voller_pfad = ordnerpfad & "\" & dokumentname

                    sheetmetalDoc = CType(Documents.Add("SolidEdge.SheetMetalDocument"), SolidEdgePart.SheetMetalDocument)
                    model = sheetmetalDoc.Models.AddCopiedPart(voller_pfad)

                    ' Unlike the part branch, this saves the newly added document directly without
                    ' asking for the active one.
                    sheetmetalDoc.Save()
                    application.DisplayAlerts = True

                Case SolidEdgeFramework.DocumentTypeConstants.igUnknownDocument
                    MsgBox("Ein unbekanntes Dokument ist geöffnet, diese wird nicht unterstützt!")
                    MsgBox("Programmiert von Max Mustermann! Kontakt: max.mustermann@firma.example")
                    Me.Close()
                    Exit Sub
                ' Any other document type does nothing here and falls through to the closing
                ' message after the Try.
                Case Else


            End Select

        Catch ex As Exception
            'Wenn ein Ausnahmefehler auftreten sollte, diesen anzeigen
            If ex.HResult = "-2147221021" Then
                MsgBox("Solid Edge ist geschlossen")
                MsgBox("Programmiert von Max Mustermann! Kontakt: max.mustermann@firma.example")
                ' Exit Sub inside Catch still runs Finally, so alerts are turned back on and the
                ' reference is released before the handler leaves.
                Me.Close()
                Exit Sub
            Else
                If ex.HResult = "-2147467259" Then
                    MsgBox("Es ist kein Dokument in Solid Edge geöffnet")
                    MsgBox("Programmiert von Max Mustermann! Kontakt: max.mustermann@firma.example")
                    Me.Close()
                    Exit Sub
                Else
                    If ex.HResult = "-2147467260" Then
                        MsgBox("Das Dokument wurde nicht gespeichert!")
                        MsgBox("Programmiert von Max Mustermann! Kontakt: max.mustermann@firma.example")
                        Me.Close()
                        Exit Sub
                    Else
                        ' Any error other than the three compared codes only shows its message;
                        ' the handler then continues past Finally to the closing message and
                        ' Close.
                        MsgBox(ex.Message)
                    End If
                End If
            End If
        Finally
            ' This runs in Finally so that alerts are back on and the COM reference is released
            ' on every path.
            If (Not application Is Nothing) Then
                application.DisplayAlerts = True
                ' This drops the handler's reference to the running application, and the variable
                ' is cleared so the released object cannot be used afterwards.
                Marshal.ReleaseComObject(application)
                application = Nothing
            End If

        End Try
        ' This is reached after a successful copy, after an unhandled type falls through, or after
        ' a generic error message.
        MsgBox("Programmiert von Max Mustermann! Kontakt: max.mustermann@firma.example")
        Me.Close()

    End Sub

    ''' <summary>
    ''' The load handler is empty, so nothing is prepared before the button is clicked.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
