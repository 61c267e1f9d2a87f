Imports System.IO
Imports System.Reflection

' Live update, the main program's side. The SofVer path itself logs out and ends the
' process, so it is run by hand; LiveUpdate's side is in LiveUpdateTests.
Public Class UpdateStartupTests
    ' My/MyApplication.vb Startup: tmp\LiveUpdate.exe replaces LiveUpdate.exe only when newer, and
    ' is deleted either way. Needs MONO_IOMAP=all: the paths are joined with "\".
    <Fact>
    Public Sub StartupCopiesOnlyANewerTmpLiveUpdateAndDeletesTheTmpCopy()
        Dim d As String = Path.Combine(Path.GetTempPath(), "upd" & Guid.NewGuid().ToString("N")), od As String = CurDir()
        Dim cur As String = Path.Combine(d, "LiveUpdate.exe"), tmp As String = Path.Combine(d, "tmp", "LiveUpdate.exe")
        Directory.CreateDirectory(Path.Combine(d, "tmp"))
        File.WriteAllText(Path.Combine(d, "FutureLearning.exe"), "")
        Dim app As Object = Activator.CreateInstance(GetType(JalnoTro.JalnoTro).Assembly.GetType("JalnoTro.My.MyApplication"), True)
        Dim startup = Sub(tmpDays As Integer)
                          File.WriteAllText(cur, "old") : File.SetLastWriteTime(cur, Now)
                          File.WriteAllText(tmp, "new") : File.SetLastWriteTime(tmp, Now.AddDays(tmpDays))
                          app.GetType().GetMethod("MyApplication_Startup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, {Nothing, Nothing})
                      End Sub
        ChDir(d)
        Try
            startup(1)
            Assert.Equal("new", File.ReadAllText(cur))
            Assert.False(File.Exists(tmp))
            startup(-1)
            Assert.Equal("old", File.ReadAllText(cur))
            Assert.False(File.Exists(tmp))
        Finally
            ChDir(od)
            Directory.Delete(d, True)
        End Try
    End Sub
End Class
