Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports HarmonyLib
Imports Xunit

''' <summary>
''' Each test starts the program as the README does, through the Solid Edge stand-in's launcher with a
''' file of its own as the document, clicks the button and checks what came out. MsgBox is patched to
''' record its text and answer OK, since no one can answer a message box here.
''' </summary>
Public Class KopieeinesTeilesTests
    Implements IDisposable
    Private Const Author As String = "Programmiert von Max Mustermann! Kontakt: max.mustermann@firma.example"
    Private Shared ReadOnly Shown As New List(Of String)
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName

    Shared Sub New()
        Dim patcher As New Harmony("KopieeinesTeiles.Tests")
        patcher.Patch(GetType(Interaction).GetMethod("MsgBox"), New HarmonyMethod(GetType(KopieeinesTeilesTests).GetMethod("RecordMsgBox")))
    End Sub

    Public Shared Function RecordMsgBox(__0 As Object, ByRef __result As MsgBoxResult) As Boolean
        Shown.Add(CStr(__0))
        __result = MsgBoxResult.Ok
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>Writes a document of the given extension into the test's folder.</summary>
    Private Function Source(extension As String) As String
        Dim file = Path.Combine(folder, "quelle" & extension)
        IO.File.WriteAllBytes(file, {1, 2, 0, 255})
        Return file
    End Function

    ''' <summary>Starts the program with the stand-in's arguments, hands its window to act and waits until it ends.</summary>
    Private Shared Sub Run(act As Action(Of Form), ParamArray arguments As String())
        Shown.Clear()
        Dim program As New Thread(Sub() Launcher.Main({GetType(Kopie_eines_Teiles.SE_Kopie_eines_Teiles).Assembly.Location}.Concat(arguments).ToArray()))
        program.SetApartmentState(ApartmentState.STA)
        program.Start()
        Dim deadline = Date.Now.AddSeconds(20)
        Do While Application.OpenForms.Count = 0 AndAlso Date.Now < deadline
            Thread.Sleep(50)
        Loop
        Dim window = Application.OpenForms(0)
        window.Invoke(Sub() act(window))
        Assert.True(program.Join(20000), "the program did not end")
        Assert.True(window.IsDisposed, "the window did not close")
    End Sub

    Private Shared Sub ClickButton(window As Form)
        CType(window.Controls("Button1"), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsTheWindowWithItsButton()
        Run(Sub(window)
                Assert.Equal("SolidEdge-Makro: Teilekopie", window.Text)
                Assert.Equal("Teil oder Blech kopieren", window.Controls("Button1").Text)
                window.Close()
            End Sub)
    End Sub

    <Theory>
    <InlineData(".par")>
    <InlineData(".psm")>
    Public Sub PartAndSheetMetalAreCopiedAndSaved(extension As String)
        Dim original = Source(extension), copy = Path.Combine(folder, "kopie" & extension)
        Run(AddressOf ClickButton, original, copy)
        Assert.Equal(IO.File.ReadAllBytes(original), IO.File.ReadAllBytes(copy))
        Assert.Equal({Author}, Shown)
    End Sub

    <Theory>
    <InlineData(".asm", "Es ist ein Baugruppe geöffnet, Baugruppen werden in dieser Version nicht unterstüzt!")>
    <InlineData(".dft", "Es ist eine Draft geöffnet, Drafts werden in dieser Version nicht unterstüzt!")>
    <InlineData(".txt", "Ein unbekanntes Dokument ist geöffnet, diese wird nicht unterstützt!")>
    Public Sub AssemblyDraftAndUnknownAreRefused(extension As String, refusal As String)
        Run(AddressOf ClickButton, Source(extension), Path.Combine(folder, "kopie"))
        Assert.Equal(refusal, Shown.First())
        Assert.Equal(Author, Shown.Last())
        Assert.False(IO.File.Exists(Path.Combine(folder, "kopie")))
    End Sub

    <Theory>
    <InlineData("Solid Edge ist geschlossen", "--closed")>
    <InlineData("Es ist kein Dokument in Solid Edge geöffnet")>
    <InlineData("Das Dokument wurde nicht gespeichert!", ".par")>
    Public Sub ClosedNoDocumentAndCancelledSaveAreReported(message As String, ParamArray arguments As String())
        ' ".par" stands for a part document of the test's own, with no answer to Save As.
        If arguments.Contains(".par") Then arguments = {Source(".par")}
        Run(AddressOf ClickButton, arguments)
        Assert.Equal(message, Shown.First())
        Assert.Equal(Author, Shown.Last())
        ' Alerts that the copy switched off are back on after it failed.
        Assert.True(If(SolidEdgeFramework.Application.Running?.DisplayAlerts, True))
    End Sub
End Class
