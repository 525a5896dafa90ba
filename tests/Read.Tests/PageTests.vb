Imports System.Net
Imports System.Threading
Imports Read.Tests.TestSupport

Public NotInheritable Class HostFixture
    Implements IDisposable

    Public ReadOnly Server As New StandIn()
    Public ReadOnly Page As New PageHost("003_Read/src", Server.Url)

    Public Sub Dispose() Implements IDisposable.Dispose
        Page.Dispose()
        Server.Dispose()
    End Sub
End Class

''' <summary>The read page in its host, against the stand-in server.</summary>
Public Class PageTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly fixture As HostFixture

    Public Sub New(f As HostFixture)
        fixture = f
    End Sub

    <Fact>
    Public Sub EachLoadAndRefreshReadsTheThreeItems()
        Dim page As PageHost = fixture.Page
        page.Get()
        Assert.Equal(HttpStatusCode.OK, page.StatusCode)
        Dim names As String() = {"SimulatedData.Ramp", "SimulatedData.Random", "SimulatedData.Sine"}
        For n As Integer = 1 To 3
            Assert.Equal(names(n - 1), page.Label("Item" & n & "Name"))
            Assert.Matches("^-?[0-9.]+$", page.Label("Item" & n & "Value"))
            Assert.Equal("good", page.Label("Item" & n & "Quality"))
            Assert.NotEqual("", page.Label("Item" & n & "Timestamp"))
        Next
        Assert.Equal("", page.Label("ErrText"))
        Dim ramp As Double = Double.Parse(page.Label("Item1Value"))

        Thread.Sleep(300)
        page.Refresh(fixture.Server.Url)
        Assert.NotEqual(ramp, Double.Parse(page.Label("Item1Value")))
    End Sub

    <Fact>
    Public Sub AServerThatDoesNotAnswerGivesTheErrorPage()
        Dim page As PageHost = fixture.Page
        page.Get()
        page.Refresh(StandIn.Unreachable)
        Assert.Equal(HttpStatusCode.InternalServerError, page.StatusCode)
        Assert.DoesNotContain("Item1Name", page.Html)
    End Sub

    <Fact>
    Public Sub AServerNotInTheServersSettingIsRefused()
        Dim page As PageHost = fixture.Page
        page.Get()
        page.Refresh(fixture.Server.Url.Replace("/OpcDaGateway.asmx", "/Other.asmx"))
        Assert.Equal(HttpStatusCode.InternalServerError, page.StatusCode)
        Assert.Contains("The server is not one of the servers this page may call.", page.Html)
    End Sub
End Class
