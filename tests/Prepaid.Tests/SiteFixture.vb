''' <summary>
''' Runs IxvoLor/src/Prepaid/start.sh for the tests: waits for the address it prints, and at the
''' end sends it SIGTERM so that it stops MariaDB, fastcgi-mono-server4 and nginx.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    Public ReadOnly BaseUrl As String
    Private ReadOnly mProcess As Diagnostics.Process
    Private ReadOnly mOutput As New Text.StringBuilder

    Public Sub New()
        Dim dir As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Climbs from the test output folder to the folder that holds start.sh. If none does,
        ' dir.Parent eventually becomes Nothing and the next check throws.
        Do Until IO.File.Exists(IO.Path.Combine(dir.FullName, "IxvoLor/src/Prepaid/start.sh"))
            dir = dir.Parent
        Loop
        Dim info As New Diagnostics.ProcessStartInfo("bash", """" & IO.Path.Combine(dir.FullName, "IxvoLor/src/Prepaid/start.sh") & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        mProcess = Diagnostics.Process.Start(info)
        ' Standard error is collected on another thread, so appends are locked. The text is used
        ' only in the failure message.
        AddHandler mProcess.ErrorDataReceived, Sub(s, e)
                                                   SyncLock mOutput
                                                       mOutput.AppendLine(e.Data)
                                                   End SyncLock
                                               End Sub
        mProcess.BeginErrorReadLine()
        Dim found As Match = Match.Empty
        Dim reader = mProcess.StandardOutput.ReadLineAsync()
        Do While reader.Wait(TimeSpan.FromMinutes(3)) AndAlso reader.Result IsNot Nothing
            found = Regex.Match(reader.Result, "http://127\.0\.0\.1:\d+/")
            If found.Success Then Exit Do
            reader = mProcess.StandardOutput.ReadLineAsync()
        Loop
        If Not found.Success Then
            ' Dispose stops the script before the constructor throws, because xUnit never disposes
            ' a fixture whose constructor failed.
            Dispose()
            Throw New InvalidOperationException("start.sh printed no address: " & mOutput.ToString())
        End If
        BaseUrl = found.Value
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not mProcess.HasExited Then
            ' SIGTERM lets start.sh shut down its own services. The fixture then waits up to 60
            ' seconds for the script to exit.
            Diagnostics.Process.Start("kill", "-TERM " & mProcess.Id).WaitForExit()
            mProcess.WaitForExit(60000)
        End If
    End Sub
End Class

''' <summary>
''' xUnit creates one SiteFixture for every test class in the "site" collection and disposes it
''' after the last of them.
''' </summary>
<CollectionDefinition("site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of SiteFixture)
End Class
