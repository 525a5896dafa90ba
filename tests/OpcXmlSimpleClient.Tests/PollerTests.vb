Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Threading
Imports OpcXmlSimpleClient.Tests.TestSupport

''' <summary>The built program itself, its config pointed at a test port, read for a few seconds.</summary>
Public Class PollerTests

    Private Shared Function Run(url As String, seconds As Integer) As List(Of String)
        Dim source As String = Path.Combine(StandIn.Root, "001_OpcXmlSimpleClient/src/bin/Debug/net48")
        Dim copy As String = Path.Combine(Path.GetTempPath(), "poller-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(copy)
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(copy, Path.GetFileName(f)))
        Next
        Dim config As String = Path.Combine(copy, "OpcXmlSimpleClient.exe.config")
        File.WriteAllText(config, File.ReadAllText(config).Replace("http://localhost:8087/OpcDaGateway.asmx", url))
        Dim lines As New List(Of String)
        Using p As Process = StandIn.Start("mono", Path.Combine(copy, "OpcXmlSimpleClient.exe"))
            AddHandler p.OutputDataReceived, Sub(s, e)
                                                 SyncLock lines
                                                     If e.Data IsNot Nothing Then lines.Add(e.Data)
                                                 End SyncLock
                                             End Sub
            p.BeginOutputReadLine()
            Thread.Sleep(seconds * 1000)
            Assert.False(p.HasExited)
            p.Kill()
            p.WaitForExit()
        End Using
        Return lines
    End Function

    <Fact>
    Public Sub PrintsTheStatusThenBothTagsEveryTwoSeconds()
        Using server As New StandIn()
            Dim lines As List(Of String) = Run(server.Url, 5)
            Assert.Contains("OPC XML-DA Server:   Vendor:  OPC XML-DA stand-in server (not a real server)", lines)
            Assert.Contains(lines, Function(l) l.StartsWith("                     Version: 1.0.0"))
            Assert.Contains(lines, Function(l) l.StartsWith("                     Status:  Running"))
            Assert.True(lines.Where(Function(l) l = "Channel_1.Device_1.Bool_1 = False").Count() >= 2, String.Join("|", lines))
            Assert.True(lines.Where(Function(l) l = "Channel_1.Device_1.Tag_1 = 0").Count() >= 2, String.Join("|", lines))
            Assert.DoesNotContain(lines, Function(l) l.StartsWith("Error:"))
        End Using
    End Sub

    <Fact>
    Public Sub WithNoServerItPrintsErrorsAndKeepsPolling()
        Dim lines As List(Of String) = Run("http://localhost:" & StandIn.FreePort() & "/OpcDaGateway.asmx", 4)
        Assert.DoesNotContain(lines, Function(l) l.Contains("Vendor:"))
        Assert.True(lines.Where(Function(l) l.StartsWith("Error:  ") AndAlso Not l.Contains("   at ")).Count() >= 3, String.Join("|", lines))
    End Sub
End Class
