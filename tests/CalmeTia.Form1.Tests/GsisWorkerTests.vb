Imports System.Reflection
Imports System.Windows.Forms
Imports CalmeTia
Imports Xunit

' Form1's GSIS data worker (GetPlayGSISDataClass).
Partial Public Class Form1HandlerTests
    ' A run over a play-list row that holds no play fails, and the worker's error flag says so when it finishes.
    <Fact>
    Public Sub GsisWorkerRunOverARowWithoutAPlayEndsWithTheErrorSet()
        Dim workerType = GetType(Form1).GetNestedType("GetPlayGSISDataClass", BindingFlags.NonPublic)
        Dim worker = Activator.CreateInstance(workerType, True)
        workerType.GetField("arrPlayItems", AnyMember).SetValue(worker, New ArrayList From {New ListViewItem("no play")})
        workerType.GetMethod("GetGSISDataForPlays", AnyMember).Invoke(worker, Nothing)
        Assert.True(CBool(Member(worker, "mError")))
    End Sub
End Class
