Imports System.IO
Imports System.Net
Imports System.Reflection
Imports LiveUpdate

Public Class LiveUpdateTests
    ''' <summary>
    ''' Builds a zip in memory with one entry under the program's shared password, as both tests
    ''' need.
    ''' </summary>
    Private Shared Function MakeZip(name As String, data As Byte()) As Byte()
        Using z As New Ionic.Zip.ZipFile(), ms As New MemoryStream()
            z.Password = globalVars.commonPWD
            z.AddEntry(name, data)
            z.Save(ms)
            Return ms.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub UpdateZipWithProgramPasswordUnzipsToSameBytes()
        Dim data As Byte() = {77, 90, 0, 1, 2, 255, 13, 10}
        Dim fn As String = Path.GetTempFileName()
        File.WriteAllBytes(fn, MakeZip("miscDLL.dll", data))
        ' Given the same password, Unzip2 returns the entry's bytes unchanged.
        Assert.Equal(data, globalVars.Unzip2(fn, globalVars.commonPWD))
        File.Delete(fn)
    End Sub

    ' Needs MONO_IOMAP=all (as .ci/run sets): the program joins paths with "\".
    <Fact>
    Public Sub NamesInLUtxtAreDownloadedAndCopiedUnderThoseNames()
        Dim d As String = Path.Combine(Path.GetTempPath(), "lu" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(d, "tmp"))
        ' A comma-separated list of file names with a trailing comma; each name is fetched as a
        ' zip of its stem.
        File.WriteAllText(Path.Combine(d, "tmp", "LU.txt"), "FutureLearning.exe,miscDLL.dll,")
        Dim asked As New List(Of String)
        Dim port As Integer = New Random().Next(20000, 40000)
        Using http As New HttpListener()
            http.Prefixes.Add("http://127.0.0.1:" & port & "/")
            http.Start()
            ' Serves exactly two requests on a background task. Each reply is a zip whose entry is
            ' named after the requested file's stem and holds that stem's ASCII bytes, so each
            ' written file shows which download it came from.
            Dim serve = Threading.Tasks.Task.Run(Sub()
                                                     For i = 1 To 2
                                                         Dim c = http.GetContext()
                                                         Dim nm As String = Path.GetFileNameWithoutExtension(c.Request.Url.AbsolutePath)
                                                         asked.Add(c.Request.Url.AbsolutePath)
                                                         Dim b = MakeZip(nm, Text.Encoding.ASCII.GetBytes(nm))
                                                         c.Response.OutputStream.Write(b, 0, b.Length)
                                                         c.Response.Close()
                                                     Next
                                                 End Sub)
            globalVars.serverHostName = "127.0.0.1"
            globalVars.portServ = port
            Dim od As String = CurDir()
            ' The form is constructed with d as the current directory, and the old directory is
            ' restored right after.
            ChDir(d)
            Dim f As New Global.LiveUpdate.liveupdate()
            ChDir(od)
            f.FLlogDir = d : f.FLlogFN = "Log.txt"
            ' getprogramfile is private, so it is called through reflection; it downloads from the
            ' serverHostName and portServ set above.
            GetType(Global.LiveUpdate.liveupdate).GetMethod("getprogramfile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
            ' Waits at most 5 seconds for the two requests before the form is disposed.
            serve.Wait(5000)
            f.Dispose()
        End Using
        Assert.Equal({"/liveupdate2/FutureLearning/FutureLearning.zip", "/liveupdate2/FutureLearning/miscDLL.zip"}, asked)
        ' Each download is unzipped and written under its listed name, extension included.
        Assert.Equal("FutureLearning", File.ReadAllText(Path.Combine(d, "FutureLearning.exe")))
        Assert.Equal("miscDLL", File.ReadAllText(Path.Combine(d, "miscDLL.dll")))
        Directory.Delete(d, True)
    End Sub
End Class
