' Stand-in for Solid Edge: plays the running program. Usage:
'   mono SolidEdge.exe PROGRAM.exe [--closed | DOCUMENT [SAVE-AS]]
' starts Solid Edge with DOCUMENT open (none when left out; not running at all with --closed), takes
' SAVE-AS as the user's answer to Save As (left out: the user cancels) and runs PROGRAM in this process.
' Mono has no COM, so Marshal.GetActiveObject and Marshal.ReleaseComObject are patched with Harmony.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports HarmonyLib

Public Class Launcher

    <STAThread>
    Public Shared Sub Main(args As String())
        Dim patcher As New Harmony("SolidEdge.StandIn")
        If Not Harmony.HasAnyPatches(patcher.Id) Then
            patcher.Patch(GetType(Marshal).GetMethod("GetActiveObject"), New HarmonyMethod(GetType(Launcher).GetMethod("GetActiveObject")))
            patcher.Patch(GetType(Marshal).GetMethod("ReleaseComObject"), New HarmonyMethod(GetType(Launcher).GetMethod("ReleaseComObject")))
        End If
        SolidEdgeFramework.Application.Running = Nothing
        If args.Length = 1 OrElse args(1) <> "--closed" Then
            SolidEdgeFramework.Application.Running = New SolidEdgeFramework.Application()
            If args.Length > 1 Then SolidEdgeFramework.Application.Running.Documents.Open(args(1))
            If args.Length > 2 Then SolidEdgeFramework.Application.Running.SaveAsFile = args(2)
        End If
        Assembly.LoadFrom(args(0)).EntryPoint.Invoke(Nothing, {New String() {}})
    End Sub

    ''' <summary>Harmony prefix: answers the running stand-in for "SolidEdge.Application".</summary>
    Public Shared Function GetActiveObject(__0 As String, ByRef __result As Object) As Boolean
        If __0 <> "SolidEdge.Application" Then Return True
        If SolidEdgeFramework.Application.Running Is Nothing Then Throw New COMException("Solid Edge is not running.", &H800401E3)
        __result = SolidEdgeFramework.Application.Running
        Return False
    End Function

    ''' <summary>Harmony prefix: releasing a stand-in object does nothing.</summary>
    Public Shared Function ReleaseComObject(__0 As Object, ByRef __result As Integer) As Boolean
        If __0 Is Nothing OrElse __0.GetType().Assembly IsNot GetType(Launcher).Assembly Then Return True
        __result = 0
        Return False
    End Function
End Class
